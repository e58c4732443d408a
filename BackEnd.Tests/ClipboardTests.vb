Imports System.Windows.Forms
Imports LanbeLio

''' <summary>The clipboard search and the tray menu of the main window, on the SQL Server stand-in.</summary>
Public Class ClipboardTests
    ''' <summary>
    ''' Each test instance gets its own search file path, written in the constructor and stored as
    ''' the profiles' search.
    ''' </summary>
    Private ReadOnly _search As String = Path.Combine(Path.GetTempPath(), "search-" & Guid.NewGuid.ToString("N") & ".wdf")

    Public Sub New()
        Dialogs.Watch()
        ' The second Index holds three spellings of the token. The first test expects
        ' "@CLIPBOARD/@Zwischenablage/@clipboard" to become "R-4711/R-4711/@clipboard", and
        ' "@Clipboard" in the first Index to become "R-4711".
        File.WriteAllText(_search, "<WMSearchProfile TargetProgID=""WMOSrch.WMIndexSearch""><Index name=""Nr"">@Clipboard</Index><Index name=""Alt"">@CLIPBOARD/@Zwischenablage/@clipboard</Index></WMSearchProfile>")
        ' The current process name is stored upper-cased as the profile's program, and the first
        ' test still expects its copies to match.
        Dim connection As String = Database.Fresh(
            "INSERT INTO TBDD_USER (USERNAME, MODULE_DDCBSEARCHER, RECORD_ADMIN) VALUES ('" & Environment.UserName & "', 1, 1);" &
            "INSERT INTO TBDD_CLIENT (GUID, CLIENT_NAME) VALUES (0, 'Default');" &
            "INSERT INTO TBCBS_PROFILES (NAME, WD_SEARCH, REGEX_EXPRESSION) VALUES ('Invoices', '" & _search & "', 'R-\d{4}');" &
            "INSERT INTO TBCBS_USER_PROFILE (PROFILE_ID, USER_ID) VALUES (1, 1);" &
            "INSERT INTO TBCBS_PROFILE_PROCESS (PROFILE_ID, PROC_NAME) VALUES (1, '" & Process.GetCurrentProcess.ProcessName.ToUpper & "');")
        ClassLogger.Init("", "", True)
        LoadMyConfig()
        ' The connection is written to the saved configuration, so that is where a new main window
        ' reads it from.
        SaveConfigValue("MyConnectionString", connection)
        ' These globals live for the whole process, so each test resets monitoring, the last match
        ' and the temp file list.
        MONITORING_ACTIVE = True
        CURR_MATCH_RESULT = Nothing
        TEMP_FILES.Clear()
    End Sub

    Private Shared Sub Copy(text As String)
        Clipboard.SetText(text)
        ' Waits a fixed 2.5 s while pumping messages, so the main window can react to the
        ' clipboard change before the caller asserts.
        Dim until As Date = Date.Now.AddSeconds(2.5)
        While Date.Now < until
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        End While
    End Sub

    <Fact>
    Public Sub ClipboardSearch_StartsOnceForAMatchInAProfilesProgram()
        Using main As New frmMain
            main.Show()
            Application.DoEvents()
            ' The main window must be in the foreground so the active program is this process, the
            ' program linked to the profile.
            Process.Start("xdotool", "windowfocus --sync " & main.Handle.ToString).WaitForExit()
            Copy("Invoice R-4711 of today")
            Assert.Equal("R-4711", CURR_MATCH_RESULT)
            Dim temp As String = TEMP_FILES.Single()
            Assert.Equal(".wdf", Path.GetExtension(temp))
            Dim profile = XElement.Load(temp)
            Assert.Equal({"R-4711", "R-4711/R-4711/@clipboard"}, profile.Elements("Index").Select(Function(i) i.Value))
            ' Copying the same match again, or text without a match, adds no temp file.
            Copy("again R-4711")
            Copy("no number here")
            Assert.Single(TEMP_FILES)
            ' The tray item toggles monitoring; while it is off, a match adds no file.
            main.tsmiChangeState.PerformClick()
            Assert.False(MONITORING_ACTIVE)
            Copy("R-0815")
            Assert.Single(TEMP_FILES)
            main.tsmiChangeState.PerformClick()
            Assert.True(MONITORING_ACTIVE)
            ' With monitoring back on, a new match is taken and a second search file is written.
            Copy("R-0816")
            Assert.Equal("R-0816", CURR_MATCH_RESULT)
            Assert.Equal(2, TEMP_FILES.Count)
            Assert.DoesNotContain("windream-Suche", Dialogs.Texts())
            ' Each temp file was handed to the opener in creation order, with no error message
            ' shown.
            Assert.Equal(TEMP_FILES, Dialogs.Opened())
            main.Close()
            ' Closing the main window deletes every temp file it created.
            Assert.All(TEMP_FILES, Sub(f) Assert.False(File.Exists(f)))
        End Using
    End Sub

    <Fact>
    Public Sub ClipboardSearch_RunsEveryProfileOfTheProgramOnceWithTheMatchAsText()
        LoadMyConfig()
        clsDatabase.Init(MyConnectionString)
        ' The regex contains "&"; the test checks that the match text still reads "R&D-4711" after
        ' the search file is loaded back as XML.
        clsDatabase.Execute_non_Query("UPDATE TBCBS_PROFILES SET REGEX_EXPRESSION = 'R&D-\d+'")
        clsDatabase.Execute_non_Query("INSERT INTO TBCBS_PROFILES (NAME, WD_SEARCH, REGEX_EXPRESSION) VALUES ('Orders', '" & _search & "', 'R&D-\d{4}')")
        clsDatabase.Execute_non_Query("INSERT INTO TBCBS_USER_PROFILE (PROFILE_ID, USER_ID) VALUES (2, 1)")
        ' Copies the program link to profile 2, so both profiles share one program and one search
        ' file, and a single match runs both to give two files.
        clsDatabase.Execute_non_Query("INSERT INTO TBCBS_PROFILE_PROCESS (PROFILE_ID, PROC_NAME) SELECT 2, PROC_NAME FROM TBCBS_PROFILE_PROCESS")
        Using main As New frmMain
            main.Show()
            Application.DoEvents()
            Process.Start("xdotool", "windowfocus --sync " & main.Handle.ToString).WaitForExit()
            Copy("Order R&D-4711 of today")
            Copy("again R&D-4711")
            Assert.Equal(2, TEMP_FILES.Count)
            Assert.All(TEMP_FILES, Sub(f) Assert.Equal("R&D-4711", XElement.Load(f).Element("Index").Value))
            Assert.DoesNotContain("Write XmlSearch", Dialogs.Texts())
            main.Close()
        End Using
    End Sub

    <Fact>
    Public Sub ClipboardSearch_IgnoresProgramsOutsideTheProfiles()
        Using main As New frmMain
            main.Show()
            ' The program link is renamed while the first window runs; the second window, opened
            ' after the change, starts with only the renamed program.
            clsDatabase.Execute_non_Query("UPDATE TBCBS_PROFILE_PROCESS SET PROC_NAME = 'other'")
            main.Close()
        End Using
        Using main As New frmMain
            main.Show()
            Application.DoEvents()
            Process.Start("xdotool", "windowfocus --sync " & main.Handle.ToString).WaitForExit()
            Copy("R-4711")
            Assert.Empty(TEMP_FILES)
            main.Close()
        End Using
    End Sub

    <Fact>
    Public Sub RunWdSearch_RefusesAMissingSearchFile()
        ' A missing search file yields Nothing and a message, and no temp file is created.
        Assert.Null(clsSearch.RUN_WD_SEARCH(_search & ".missing"))
        Assert.Contains("Die Windream-Suche existiert nicht oder ist nicht zugreifbar!", Dialogs.Texts())
        Assert.Empty(TEMP_FILES)
    End Sub

    <Fact>
    Public Sub TrayDoubleClick_ShowsTheWindowAndHidesItAgain()
        Using main As New frmMain
            main.Show()
            Application.DoEvents()
            main.Hide()
            ' The handler is private, so it is invoked by reflection; the first call shows the
            ' window and starts a 10 s TimerClose, and the second hides the window and stops the
            ' timer.
            Dim doubleClick = GetType(frmMain).GetMethod("NotifyIcon1_DoubleClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
            doubleClick.Invoke(main, {main.NotifyIcon1, EventArgs.Empty})
            Assert.True(main.Visible)
            Assert.True(main.TimerClose.Enabled)
            Assert.Equal(10000, main.TimerClose.Interval)
            doubleClick.Invoke(main, {main.NotifyIcon1, EventArgs.Empty})
            Assert.False(main.Visible)
            Assert.False(main.TimerClose.Enabled)
            main.Close()
        End Using
    End Sub
End Class
