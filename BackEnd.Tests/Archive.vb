' Test helper: a fresh windream stand-in archive ("W:" in a new working folder) with one object type.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Fresh changes the process-wide current directory and static session and log, which is why the
''' assembly turns off parallel test runs.
''' </summary>
Module Archive
    Public Sub Fresh()
        ' A unique folder holds a subfolder literally named "W:"; once it is the current
        ' directory, the relative path "W:" resolves there.
        Dim work As String = Path.Combine(Path.GetTempPath(), "backend-tests-" & Guid.NewGuid.ToString("N"))
        Directory.CreateDirectory(Path.Combine(work, "W:"))
        Directory.SetCurrentDirectory(work)
        ' Declares the server, a service user with domain and password, the current user, seven
        ' typed attributes, one object type using all seven, and rights for three users.
        Dim config = <windream server="wdserver">
                         <user name="svc" domain="CORP" password="pw"/>
                         <user name=<%= Environment.UserName %>/>
                         <attribute name="Text" type="1"/><attribute name="Number" type="2"/>
                         <attribute name="Day" type="5"/><attribute name="Tags" type="4097"/>
                         <attribute name="Numbers" type="4098"/><attribute name="Done" type="4"/>
                         <attribute name="Time" type="9"/>
                         <objecttype name="Akte">
                             <attribute name="Text"/><attribute name="Number"/><attribute name="Day"/>
                             <attribute name="Tags"/><attribute name="Numbers"/><attribute name="Done"/><attribute name="Time"/>
                         </objecttype>
                         <right user="Readers" rights="1"/>
                         <right user="Editors" rights="3"/>
                         <right user="svc" rights="1"/>
                     </windream>
        config.Save(Path.Combine("W:", ".windream.xml"))
        ' Clearing the static session and the log means the login below starts from nothing and
        ' the log holds only messages from this point on.
        clsWindream.MY_WDSESSION = Nothing
        clsLogger.LOGG_MSG = ""
        ' Logs in with the same domain, server, user and password that the configuration declares.
        Assert.True(clsWindream.CreateSession_AsUser("CORP", "wdserver", "svc", "pw"))
    End Sub

    ''' <summary>Imports a small file as W:/name and returns its drive path.</summary>
    Public Function Import(name As String) As String
        ' The source file sits in the current test folder and is overwritten on every import; its
        ' content includes the name, so each imported file differs.
        File.WriteAllText("source.txt", "content of " & name)
        Assert.Equal(True, clsWD_SET.Stream_File("source.txt", "W:/" & name.Replace("\", "/")))
        Return "W:\" & name
    End Function

    Public Function Value(drivePath As String, index As String) As Object
        ' Substring(2) drops the "W:" prefix, so "W:\a.txt" is looked up as "\a.txt".
        Return clsWindream.MY_WDSESSION.GetWMObjectByPath(WINDREAMLib.WMEntity.WMEntityDocument, drivePath.Substring(2)).GetVariableValue(index)
    End Function
End Module
