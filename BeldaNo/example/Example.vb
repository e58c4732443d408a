Imports BeldaNo

''' <summary>
''' Logs in on the windream stand-in, imports, indexes, versions, searches and deletes documents
''' through BeldaNo, and prints what came back. It works in a fresh folder of its own, whose
''' subfolder "W:" is the stand-in's archive root (the windream drive).
''' </summary>
Module Example
    Sub Main()
        Dim work As String = Path.Combine(Path.GetTempPath(), "beldano-example")
        ' Deleting any earlier work folder makes each run start from an empty archive.
        If Directory.Exists(work) Then Directory.Delete(work, True)
        Directory.CreateDirectory(Path.Combine(work, "W:", "Profiles"))
        ' From here on, relative paths such as "invoice1.txt" and "W:\Import\..." resolve inside
        ' the work folder.
        Directory.SetCurrentDirectory(work)

        ' The stand-in's server: users, index attributes and an object type.
        Dim config = <windream server="wdserver">
                         <user name="svc" domain="CORP" password="s3cret"/>
                         <user name=<%= Environment.UserName %>/>
                         <attribute name="Kunde" type="1"/>
                         <attribute name="Betrag" type="2"/>
                         <attribute name="Datum" type="5"/>
                         <attribute name="Tags" type="4097"/>
                         <attribute name="Bezahlt" type="4"/>
                         <objecttype name="Rechnung">
                             <attribute name="Kunde"/><attribute name="Betrag"/><attribute name="Datum"/>
                             <attribute name="Tags"/><attribute name="Bezahlt"/>
                         </objecttype>
                         <right user="Everyone" rights="1"/>
                     </windream>
        ' The type codes follow the constants in clsWD_SET: 1 string, 2 integer, 5 date, 4 boolean
        ' and 4097 string vector. The user without a password is the current user, whom
        ' Create_Session logs in.
        config.Save(Path.Combine("W:", ".windream.xml"))
        Dim profile = <WMSearchProfile TargetProgID="WMOSrch.WMIndexSearch" ExSettings="0">
                          <Folder>\Import</Folder>
                          <Index name="Kunde">ACME</Index>
                      </WMSearchProfile>
        ' The profile searches \Import for Kunde equal to ACME, so after indexing only invoice1
        ' can match.
        profile.Save(Path.Combine("W:", "Profiles", "Kunde.wdf"))
        File.WriteAllText("invoice1.txt", "Invoice 1")
        File.WriteAllText("invoice2.txt", "Invoice 2")

        Show("Login with a wrong password", clsWindream.CreateSession_AsUser("CORP", "wdserver", "svc", "wrong"))
        Show("CreateSession_AsUser", clsWindream.CreateSession_AsUser("CORP", "wdserver", "svc", "s3cret"))
        Show("Create_Session (current user)", clsWindream.Create_Session())

        ' The target uses forward slashes. Stream_File drops the first two characters, "W:", and
        ' passes the rest as the archive path.
        Show("Stream_File invoice1", clsWD_SET.Stream_File("invoice1.txt", "W:/Import/invoice1.txt"))
        Show("Stream_File invoice2", clsWD_SET.Stream_File("invoice2.txt", "W:/Import/invoice2.txt"))

        Dim doc As String = "W:\Import\invoice1.txt"
        ' The first call moves the document from "Standard" to "Rechnung", and the later calls
        ' then find the type already matching.
        Show("IndexFile Kunde", clsWD_SET.IndexFile(doc, "Kunde", "ACME", "Rechnung"))
        Show("IndexFile Betrag", clsWD_SET.IndexFile(doc, "Betrag", "1 250", "Rechnung"))
        Show("IndexFile Datum", clsWD_SET.IndexFile(doc, "Datum", "2026-12-15", "Rechnung"))
        Show("IndexFile Tags", clsWD_SET.IndexFile(doc, "Tags", "blue", "Rechnung"))
        ' The second call merges "red" into the existing vector instead of replacing "blue".
        Show("IndexFile Tags (merged)", clsWD_SET.IndexFile(doc, "Tags", "red", "Rechnung"))
        ' invoice2 gets another customer, so the search below leaves it out.
        Show("IndexFile invoice2 Kunde", clsWD_SET.IndexFile("W:\Import\invoice2.txt", "Kunde", "Other Ltd", "Rechnung"))
        PrintValues(doc)
        Show("REMOVE_VEKTOR_LINK blue", clsWD_SET.REMOVE_VEKTOR_LINK(doc, "Tags", "blue"))
        ' The archive path is the drive path without "W:".
        Dim document As WINDREAMLib.WMObject = clsWindream.MY_WDSESSION.GetWMObjectByPath(WINDREAMLib.WMEntity.WMEntityDocument, "\Import\invoice1.txt")
        ' "Bezahlt" is unset, so it reads as False and True gets written.
        clsWD_SET.File_SetBooleanIndex(True, document, "Bezahlt")
        PrintValues(doc)
        Show("Create_Version", clsWD_SET.Create_Version(doc, "first version"))
        Show("Get_File_Rights " & Environment.UserName, clsWD_GET.Get_File_Rights(doc, Environment.UserName))
        Show("GetIndicesByObjecttype Rechnung", String.Join(", ", clsWD_GET.GetIndicesByObjecttype("Rechnung")))
        Show("WDFile_exists", clsWD_GET.WDFile_exists(doc))
        Show("WD_PATH_EXISTS \Import", clsWD_GET.WD_PATH_EXISTS("\Import"))
        Dim hits = clsWD_GET.GetSearchDocuments("W:\Profiles\Kunde.wdf")
        For Each hit In hits
            Console.WriteLine("  search hit: " & hit.aName)
        Next
        ' The later WDFile_exists call then shows that the document is gone.
        Show("Delete_WDFile invoice2", clsWD_SET.Delete_WDFile("W:\Import\invoice2.txt"))
        Show("WDFile_exists invoice2", clsWD_GET.WDFile_exists("W:\Import\invoice2.txt"))
        Console.WriteLine("Library log:")
        ' The library only collects its messages in LOGG_MSG, so they are printed here.
        Console.Write(clsLogger.LOGG_MSG)
    End Sub

    Private Sub Show(what As String, result As Object)
        ' A Nothing result prints as "(Nothing)" instead of throwing on ToString.
        Console.WriteLine(what & ": " & If(result Is Nothing, "(Nothing)", result.ToString))
    End Sub

    Private Sub PrintValues(doc As String)
        ' Substring(2) turns "W:\Import\invoice1.txt" into the archive path
        ' "\Import\invoice1.txt".
        Dim document As WINDREAMLib.WMObject = clsWindream.MY_WDSESSION.GetWMObjectByPath(WINDREAMLib.WMEntity.WMEntityDocument, doc.Substring(2))
        For Each name In {"Kunde", "Betrag", "Datum", "Tags", "Bezahlt"}
            Dim value As Object = document.GetVariableValue(name)
            ' Vector values come back as object arrays and are printed in brackets, for example
            ' "[red]" once "blue" is removed.
            If TypeOf value Is Object() Then value = "[" & String.Join(", ", CType(value, Object())) & "]"
            Show("  " & name, value)
        Next
    End Sub
End Module
