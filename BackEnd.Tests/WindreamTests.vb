Imports System.Globalization
Imports System.Threading

''' <summary>The windream jobs of BeldaNo, run on the windream stand-in.</summary>
Public Class WindreamTests
    Public Sub New()
        ' xUnit builds a new instance for each test, so each test starts on a freshly emptied
        ' archive.
        Archive.Fresh()
    End Sub

    <Fact>
    Public Sub Logins_RefuseAWrongPasswordAndLogInTheCurrentUser()
        ' A wrong password returns False and leaves a log line naming the user.
        Assert.False(clsWindream.CreateSession_AsUser("CORP", "wdserver", "svc", "wrong"))
        Assert.Contains("Login failed for user 'svc'", clsLogger.LOGG_MSG)
        ' With no arguments, the session is opened for the current user.
        Assert.True(clsWindream.Create_Session())
        Assert.True(clsWindream.MY_WDSESSION.aLoggedin)
        Assert.Contains("Akte", clsWD_GET.GetObjecttypesAsObjects().Cast(Of WINDREAMLib.WMObject).Select(Function(o) o.aName))
    End Sub

    <Fact>
    Public Sub StreamFile_ImportsTheContentUnderTheTarget()
        ' Import returns the drive path that the other calls take, and writes "content of " plus
        ' the given path as the file's text.
        Dim doc = Archive.Import("In\a.txt")
        Assert.Equal("content of In\a.txt", File.ReadAllText(Path.Combine("W:", "In", "a.txt")))
        Assert.True(clsWD_GET.WDFile_exists(doc))
        ' A source that cannot be read leaves no locked, partly imported document behind.
        Assert.False(clsWD_SET.Stream_File("missing.txt", "W:\b.txt"))
        ' The target is also checked on disk, so no file remains at the drive path.
        Assert.False(File.Exists(Path.Combine("W:", "b.txt")))
    End Sub

    <Fact>
    Public Sub IndexFile_ConvertsEachValueTypeAndMergesVectorValues()
        Dim doc = Archive.Import("a.txt")
        Assert.True(clsWD_SET.IndexFile(doc, "Text", "ACME", "Akte"))
        ' The integer branch of RunIndexing strips spaces, so "1 250" is stored as 1250.
        Assert.True(clsWD_SET.IndexFile(doc, "Number", "1 250", "Akte"))
        Assert.True(clsWD_SET.IndexFile(doc, "Day", "2026-12-15", "Akte"))
        Assert.True(clsWD_SET.IndexFile(doc, "Time", "14:30", "Akte"))
        ' A vector index that holds an empty list takes new values as well.
        Dim document = clsWindream.MY_WDSESSION.GetWMObjectByPath(WINDREAMLib.WMEntity.WMEntityDocument, "\a.txt")
        ' The document is unlocked again after the save, because RunIndexing returns False for a
        ' locked document.
        document.lock()
        document.SetVariableValue("Tags", New Object() {})
        document.Save()
        document.unlock()
        Assert.True(clsWD_SET.IndexFile(doc, "Tags", "blue", "Akte"))
        Assert.True(clsWD_SET.IndexFile(doc, "Tags", "red", "Akte"))
        ' Indexing "blue" a second time leaves the vector at two entries, as the assertion below
        ' expects.
        Assert.True(clsWD_SET.IndexFile(doc, "Tags", "blue", "Akte"))
        ' The value "1 234" goes through the integer-vector conversion, which strips spaces and
        ' gives 1234.
        Assert.True(clsWD_SET.IndexFile(doc, "Numbers", "1 234", "Akte"))
        Assert.Equal("ACME", Archive.Value(doc, "Text"))
        Assert.Equal(1250, Archive.Value(doc, "Number"))
        Assert.Equal(#12/15/2026#, Archive.Value(doc, "Day"))
        Assert.Equal(#2:30:00 PM#, Archive.Value(doc, "Time"))
        Assert.Equal(New Object() {"blue", "red"}, Archive.Value(doc, "Tags"))
        Assert.Equal(New Object() {1234}, Archive.Value(doc, "Numbers"))
        ' The first IndexFile call moved the document from "Standard" to "Akte".
        Assert.Equal("Akte", clsWindream.MY_WDSESSION.GetWMObjectByPath(WINDREAMLib.WMEntity.WMEntityDocument, "\a.txt").aObjectType.aName)
    End Sub

    <Fact>
    Public Sub IndexFile_FailsForAMissingFileOrANonNumber()
        ' Looking up a missing document throws, and IndexFile returns False.
        Assert.False(clsWD_SET.IndexFile("W:\missing.txt", "Text", "x", "Akte"))
        Dim doc = Archive.Import("a.txt")
        ' CInt("abc") throws inside RunIndexing. Its Catch returns False, so nothing is written.
        ' Before that, the document was already moved to "Akte" and saved.
        Assert.False(clsWD_SET.IndexFile(doc, "Number", "abc", "Akte"))
        Assert.Null(Archive.Value(doc, "Number"))
        Dialogs.Watch()
        ' The document is now typed "Akte", so asking for "Rechnung" takes the mismatch path. That
        ' path shows a MsgBox, logs, saves and unlocks.
        Assert.False(clsWD_SET.IndexFile(doc, "Text", "x", "Rechnung"))
        Assert.Contains("is not matching the passed objecttype (Rechnung)", Dialogs.Texts())
        ' The mismatch path unlocks the document before it returns.
        Assert.False(clsWindream.MY_WDSESSION.GetWMObjectByPath(WINDREAMLib.WMEntity.WMEntityDocument, "\a.txt").aLocked)
    End Sub

    <Fact>
    Public Sub RemoveVektorLink_RemovesOnlyAPresentValue()
        Dim doc = Archive.Import("a.txt")
        clsWD_SET.IndexFile(doc, "Tags", "blue", "Akte")
        clsWD_SET.IndexFile(doc, "Tags", "red", "Akte")
        Assert.True(clsWD_SET.REMOVE_VEKTOR_LINK(doc, "Tags", "blue"))
        Assert.Equal(New Object() {"red"}, Archive.Value(doc, "Tags"))
        ' "green" is not in the vector, so the document is left untouched and the call returns
        ' False.
        Assert.False(clsWD_SET.REMOVE_VEKTOR_LINK(doc, "Tags", "green"))
        ' "Text" has no value yet, and an index without a value counts as success.
        Assert.True(clsWD_SET.REMOVE_VEKTOR_LINK(doc, "Text", "x"))
        clsWD_SET.IndexFile(doc, "Text", "x", "Akte")
        ' Now "Text" holds a string, not an object array, so the call takes the "not a vector"
        ' path and returns False.
        Assert.False(clsWD_SET.REMOVE_VEKTOR_LINK(doc, "Text", "x"))
    End Sub

    <Fact>
    Public Sub FileSetBooleanIndex_SetsTheIndex()
        Dim doc = Archive.Import("a.txt")
        clsWD_SET.IndexFile(doc, "Text", "x", "Akte")
        Dim document = clsWindream.MY_WDSESSION.GetWMObjectByPath(WINDREAMLib.WMEntity.WMEntityDocument, "\a.txt")
        ' "Done" is unset, and CBool(Nothing) is False, which differs from True, so RunIndexing
        ' writes the index.
        clsWD_SET.File_SetBooleanIndex(True, document, "Done")
        Assert.Equal(True, Archive.Value(doc, "Done"))
    End Sub

    <Fact>
    Public Sub CreateVersion_KeepsTheContentAndFailsForAMissingFile()
        Dim doc = Archive.Import("a.txt")
        Assert.True(clsWD_SET.Create_Version(doc, "first"))
        ' Single requires exactly one version file below W:\.versions.
        Assert.Equal("content of a.txt", File.ReadAllText(Directory.GetFiles(Path.Combine("W:", ".versions"), "*", SearchOption.AllDirectories).Single()))
        Assert.False(clsWD_SET.Create_Version("W:\missing.txt", "x"))
    End Sub

    <Fact>
    Public Sub GetFileRights_JoinsReadWriteAdminOfTheMatchingUser()
        Dim doc = Archive.Import("a.txt")
        ' The assertions show that user names match without regard to case and that "Reader" does
        ' not match "readers". A missing document gives Nothing, not an empty string.
        Assert.Equal("RWA", clsWD_GET.Get_File_Rights(doc, "SVC"))
        Assert.Equal("R", clsWD_GET.Get_File_Rights(doc, "readers"))
        Assert.Equal("RW", clsWD_GET.Get_File_Rights(doc, "Editors"))
        Assert.Equal("", clsWD_GET.Get_File_Rights(doc, "nobody"))
        Assert.Equal("", clsWD_GET.Get_File_Rights(doc, "Reader"))
        Assert.Null(clsWD_GET.Get_File_Rights("W:\missing.txt", "svc"))
    End Sub

    <Fact>
    Public Sub GetIndicesByObjecttype_ListsTheTypesAttributes()
        Assert.Equal({"Text", "Number", "Day", "Tags", "Numbers", "Done", "Time"}, clsWD_GET.GetIndicesByObjecttype("Akte"))
        ' 4097 is &H1001, the vector bit plus the string type. An unknown name gives 0.
        Assert.Equal(4097, clsWD_GET.GetTypeOfIndexAsIntByName("Tags"))
        Assert.Equal(0, clsWD_GET.GetTypeOfIndexAsIntByName("Missing"))
    End Sub

    <Fact>
    Public Sub FileAndPathExist_TakeDriveAndArchivePaths()
        Archive.Import("Folder\a.txt")
        Assert.True(clsWD_GET.WDFile_exists("W:\Folder\a.txt"))
        ' An archive path without the drive also matches, and case is ignored.
        Assert.True(clsWD_GET.WDFile_exists("\folder\A.TXT"))
        Assert.False(clsWD_GET.WDFile_exists("W:\Folder\b.txt"))
        Assert.False(clsWD_GET.WDFile_exists("x"))
        Assert.Equal(True, clsWD_GET.WD_PATH_EXISTS("\Folder"))
        Assert.Equal(False, clsWD_GET.WD_PATH_EXISTS("\Other"))
    End Sub

    <Fact>
    Public Sub GetSearchDocuments_ReturnsTheDocumentsOfTheProfile()
        Dim a = Archive.Import("In\a.txt")
        Dim b = Archive.Import("In\b.txt")
        clsWD_SET.IndexFile(a, "Text", "ACME", "Akte")
        clsWD_SET.IndexFile(b, "Text", "Other", "Akte")
        Directory.CreateDirectory(Path.Combine("W:", "Profiles"))
        ' The profile limits the search to \In and to Text equal to "acme". "ACME" matches it and
        ' "Other" does not.
        Call <WMSearchProfile TargetProgID="wmosrch.wmindexsearch"><Folder>\In</Folder><Index name="Text">acme</Index></WMSearchProfile>.Save(Path.Combine("W:", "Profiles", "p.wdf"))
        Dim hits = clsWD_GET.GetSearchDocuments("W:\Profiles\p.wdf")
        Assert.Equal({"a.txt"}, CType(hits, IEnumerable).Cast(Of WINDREAMLib.WMObject).Select(Function(o) o.aName))
        Assert.Null(clsWD_GET.GetSearchDocuments("W:\Profiles\missing.wdf"))
    End Sub

    <Fact>
    Public Sub DeleteWDFile_RemovesTheDocumentOnce()
        Dim doc = Archive.Import("a.txt")
        Assert.True(clsWD_SET.Delete_WDFile(doc))
        Assert.False(File.Exists(Path.Combine("W:", "a.txt")))
        ' Once the document is gone, the lookup throws, so a second delete returns False.
        Assert.False(clsWD_SET.Delete_WDFile(doc))
    End Sub

    <Fact>
    Public Sub ConvertVectorType_ReadsNumbersTheWayTheIndexerWritesThem()
        Dim before = Thread.CurrentThread.CurrentCulture
        ' Under de-DE the comma is the decimal separator. The culture is put back in Finally, so
        ' later tests on this thread keep their own culture.
        Thread.CurrentThread.CurrentCulture = New CultureInfo("de-DE")
        Try
            Assert.Equal(1234.5, clsWindream.Convert_VectorType(4099, "1 234.5"))
            Assert.Equal(1234, clsWindream.Convert_VectorType(4098, "1 234"))
            ' 4107 is &H100B. The value 5000000000 is above Int32.MaxValue, so it comes back as a
            ' Long.
            Assert.Equal(5000000000L, clsWindream.Convert_VectorType(4107, "5000000000"))
            Assert.Equal("x", clsWindream.Convert_VectorType(4097, "x"))
            Assert.Throws(Of InvalidCastException)(Function() clsWindream.Convert_VectorType(4098, "abc"))
        Finally
            Thread.CurrentThread.CurrentCulture = before
        End Try
    End Sub
End Class
