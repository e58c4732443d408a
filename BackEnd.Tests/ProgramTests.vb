Imports System.Windows.Forms
Imports LanbeLio

''' <summary>The program's start, login, licence, settings and closing, on the SQL Server stand-in.</summary>
Public Class ProgramTests
    ''' <summary>
    ''' The current user is an admin with the module flag, the second user has the flag only, and
    ''' the third has neither; client 0 is where the licence column is kept.
    ''' </summary>
    Private Shared ReadOnly Users As String =
        "INSERT INTO TBDD_USER (USERNAME, NAME, MODULE_DDCBSEARCHER, RECORD_ADMIN) VALUES ('" & Environment.UserName & "', 'Admin', 1, 1);" &
        "INSERT INTO TBDD_USER (USERNAME, NAME, MODULE_DDCBSEARCHER, RECORD_ADMIN) VALUES ('bob', 'User', 1, 0);" &
        "INSERT INTO TBDD_USER (USERNAME, NAME, MODULE_DDCBSEARCHER, RECORD_ADMIN) VALUES ('carl', 'NoRight', 0, 0);" &
        "INSERT INTO TBDD_CLIENT (GUID, CLIENT_NAME) VALUES (0, 'Default');"
    Private ReadOnly _connection As String = Database.Fresh(Users)

    Public Sub New()
        Dialogs.Watch()
        ClassLogger.Init("", "", True)
        LoadMyConfig()
        MyConnectionString = _connection
        clsDatabase.Init(_connection)
        ' Both the default and the proxy connection point at the same new database.
        clsDatabase.Init(_connection, True)
        ' These statics outlive each test, so they are reset here.
        LICENSE_EXPIRED = False
        ESC_Hidden = False
    End Sub

    Private Function Scalar(sql As String) As Object
        Return clsDatabase.Execute_Scalar(sql)
    End Function

    <Fact>
    Public Sub Start_RunsTheSplashStepsAndClosingLogsOut()
        ' frmMain reads the connection from the saved configuration, and its constructor runs the
        ' start-up steps; an ERROR_INIT other than "INVALID USER" means the login was accepted.
        SaveConfigValue("MyConnectionString", _connection)
        Dim main As New frmMain
        Assert.NotEqual("INVALID USER", ERROR_INIT)
        main.Show()
        Application.DoEvents()
        Assert.Equal(Environment.UserName, main.tslblUser.Text)
        Assert.True(main.btnAdminConfig.Visible)
        Assert.Equal(1, Scalar("SELECT COUNT(*) FROM TBDD_USER_MODULE_LOG_IN"))
        Assert.Equal(True, Scalar("SELECT LOGGED_IN FROM TBDD_USER WHERE GUID = 1"))
        ' No licence is stored, so the admin login succeeds but shows this warning.
        Assert.Contains("As an admin You have exit!", Dialogs.Texts())
        ' The location set here is stored when the window closes; closing also removes the login
        ' row, clears LOGGED_IN and writes the library log into the program's log file.
        main.Location = New Drawing.Point(33, 44)
        BeldaNo.clsLogger.LOGG_MSG = "library message" & vbNewLine
        main.Close()
        Assert.Equal(0, Scalar("SELECT COUNT(*) FROM TBDD_USER_MODULE_LOG_IN"))
        Assert.Equal(False, Scalar("SELECT LOGGED_IN FROM TBDD_USER WHERE GUID = 1"))
        Assert.Contains("library message", File.ReadAllText(ClassLogger.logDateiname))
        ' A bare form named frmMain with manual placement receives the stored location, 33,44.
        Dim again As New Form With {.Name = "frmMain", .StartPosition = FormStartPosition.Manual}
        ClassWindowLocation.LoadFormLocationSize(again)
        Assert.Equal(New Drawing.Point(33, 44), again.Location)
    End Sub

    <Fact>
    Public Sub Login_RefusesUnknownUsersAndUsersWithoutTheModuleRight()
        ' An unknown user and a user without the module flag are both refused with a message, and
        ' neither writes a login row.
        Assert.False(ClassInit.InitUserLogin("nobody"))
        Assert.Contains("You are not listed in the Useradministration.", Dialogs.Texts())
        Assert.False(ClassInit.InitUserLogin("carl"))
        Assert.Contains("nicht für die Nutzung dieses Moduls freigeschaltet", Dialogs.Texts())
        Assert.Equal(0, Scalar("SELECT COUNT(*) FROM TBDD_USER_MODULE_LOG_IN"))
    End Sub

    <Fact>
    Public Sub Login_WithoutLicencesWarnsAdminsAndLogsOutOtherUsers()
        ' The upper-cased name is still accepted. With no licences, the admin gets in with "NO
        ' LICENSE", the other user is refused, and the only login row belongs to user 1.
        Assert.True(ClassInit.InitUserLogin(Environment.UserName.ToUpper))
        Assert.True(USER_IS_ADMIN)
        Assert.Equal("NO LICENSE", ERROR_INIT)
        Assert.Contains("überschreitet die Anzahl der aktuellen Lizenzen", Dialogs.Texts())
        Assert.False(ClassInit.InitUserLogin("bob"))
        Assert.Equal(1, Scalar("SELECT COUNT(*) FROM TBDD_USER_MODULE_LOG_IN"))
        Assert.Equal(1, Scalar("SELECT USER_ID FROM TBDD_USER_MODULE_LOG_IN"))
    End Sub

    <Fact>
    Public Sub Licence_AKeyOfAnotherPassphraseIsRefused()
        clsDatabase.Execute_non_Query("UPDATE TBDD_CLIENT SET LICENSE_DDCBSEARCHER = '" & New BeldaNo.clsLicenseManager("", "").EncodeLicenseKey("5#31.12.2099", "other") & "'")
        ' 7 is set beforehand so the test can see that a key encoded under another keyword leaves
        ' the count untouched and reports an error.
        LICENSE_COUNT = 7
        clsLicense.Refresh_Licence(0)
        Assert.Equal(7, LICENSE_COUNT)
        Assert.Contains("Error in licensemanager:", Dialogs.Texts())
    End Sub

    <Fact>
    Public Sub LicenceDialog_IgnoresAnEmptyAndRefusesAWrongPassword()
        Using dialog As New frmLicense
            ' An empty password shows nothing. A wrong one shows a message, keeps the licence
            ' group hidden and clears the box.
            dialog.OpenLicenseManager()
            Assert.Equal("", Dialogs.Texts())
            dialog.txtPW.Text = "wrong"
            dialog.OpenLicenseManager()
            Assert.Contains("Das eingegebene Passwort stimmt nicht überein!", Dialogs.Texts())
            Assert.False(dialog.grbBoxlicense.Visible)
            Assert.Equal("", dialog.txtPW.Text)
        End Using
    End Sub

    <Fact>
    Public Sub SettingsDialog_ListsDatabasesAndSavesTheConnectionEncrypted()
        Dim builder As New Data.SqlClient.SqlConnectionStringBuilder(_connection)
        ' Clearing the connection means any value saved later can only come from the dialog.
        MyConnectionString = ""
        Using dialog As New frmConfig_Basic
            dialog.Show()
            dialog.txtServer.Text = builder.DataSource
            dialog.txtUser.Text = builder.UserID
            dialog.txtPasswort.Text = builder.Password
            dialog.Load_Databases()
            Assert.Contains(builder.InitialCatalog, dialog.cmbDatenbank.Items.Cast(Of String))
            dialog.cmbDatenbank.Text = builder.InitialCatalog
            dialog.BtnConnect.PerformClick()
        End Using
        ' Dialogs answers Yes to the save question, so the file is written; it must not contain
        ' the plain password, yet LoadMyConfig returns it decrypted.
        Assert.Contains("Möchten Sie diese Verbindung nun in der Anwendung speichern?", Dialogs.Texts())
        Dim saved As String = File.ReadAllText(Path.Combine(Application.UserAppDataPath, "UserConfig.xml"))
        Assert.DoesNotContain(builder.Password, saved)
        MyConnectionString = ""
        Assert.True(LoadMyConfig())
        Assert.Equal(builder.Password, New Data.SqlClient.SqlConnectionStringBuilder(MyConnectionString).Password)
    End Sub

    <Fact>
    Public Sub SettingsDialog_MasksThePasswordKeepsItsChoicesAndOpensItsFolders()
        Using dialog As New frmConfig_Basic
            dialog.Show()
            Assert.DoesNotContain(Database.Password, dialog.txtActualConnection.Text)
            Assert.Contains("XXXXX", dialog.txtActualConnection.Text)
            ' Toggling the box writes the configuration at once, as the LoadMyConfig right after
            ' it shows.
            dialog.chkLogErrorsOnly.Checked = Not LogErrorsOnly
            Dim expected As Boolean = dialog.chkLogErrorsOnly.Checked
            Assert.True(LoadMyConfig())
            Assert.Equal(expected, LogErrorsOnly)
            dialog.TabControl1.SelectedIndex = 1
            ' This checkbox writes the setting at once, and Save with Reload shows the value
            ' persists.
            dialog.chkWDMaximized.Checked = Not LanbeLio.My.MySettings.Default.WDSearch_maximized
            Assert.Equal(dialog.chkWDMaximized.Checked, LanbeLio.My.MySettings.Default.WDSearch_maximized)
            LanbeLio.My.MySettings.Default.Save()
            LanbeLio.My.MySettings.Default.Reload()
            Assert.Equal(dialog.chkWDMaximized.Checked, LanbeLio.My.MySettings.Default.WDSearch_maximized)
            dialog.btnApplicationFolder.PerformClick()
            dialog.Button1.PerformClick()
            ' The opener runs as a separate process, so the test waits up to 50 × 100 ms for both
            ' folders, then compares them sorted because their order is not fixed.
            Dim waited As Integer = 0
            While Dialogs.Opened().Length < 2 AndAlso waited < 50
                Threading.Thread.Sleep(100)
                waited += 1
            End While
            Assert.Equal({Application.UserAppDataPath, ClassLogger.DateiSpeicherort}.OrderBy(Function(f) f), Dialogs.Opened().OrderBy(Function(f) f))
        End Using
    End Sub

    <Fact>
    Public Sub WindowLocation_WritesTheFirstBoundsRestoresSavedOnesAndMaximized()
        ' A unique name means no saved file exists yet, so the first load writes the form's
        ' current bounds as four settings.
        Dim name As String = "frmTest" & Guid.NewGuid.ToString("N")
        Dim saved As New ClassLayout(Path.Combine(Application.UserAppDataPath, name & "-PositionSize.xml"))
        Using form As New Form With {.Name = name, .StartPosition = FormStartPosition.Manual, .Location = New Drawing.Point(0, 20), .Size = New Drawing.Size(300, 200)}
            ClassWindowLocation.LoadFormLocationSize(form)
            Assert.Equal(New Drawing.Size(300, 200), form.Size)
            Assert.Equal({"PositionX=0", "PositionY=20", "Width=300", "Height=200"}, saved.Load().Select(Function(s) s._name & "=" & s._value))
            ' With every value set to 5000, the next load maximizes the form instead of placing
            ' it.
            saved.Save(saved.Load().Select(Function(s) New ClassSetting(s._name, "5000")).ToList())
            ClassWindowLocation.LoadFormLocationSize(form)
            Assert.Equal(FormWindowState.Maximized, form.WindowState)
        End Using
        ' A form that starts centred, as frmMain does, takes the saved bounds in its Load.
        saved.Save({New ClassSetting("PositionX", 120), New ClassSetting("PositionY", 90), New ClassSetting("Width", 320), New ClassSetting("Height", 210)}.ToList())
        Using form As New Form With {.Name = name, .StartPosition = FormStartPosition.CenterScreen}
            AddHandler form.Load, Sub() ClassWindowLocation.LoadFormLocationSize(form)
            form.Show()
            Application.DoEvents()
            Assert.Equal(New Drawing.Rectangle(120, 90, 320, 210), form.Bounds)
        End Using
    End Sub

    <Fact>
    Public Sub Logger_StartsANewFileWhenTodaysIsFull()
        Dim folder As String = Path.Combine(Path.GetTempPath(), "log-" & Guid.NewGuid.ToString("N"))
        Directory.CreateDirectory(folder)
        ' New Byte(5000001) holds 5000002 bytes; with today's file that full, Init picks the "(1)"
        ' file instead.
        File.WriteAllBytes(Path.Combine(folder, "app" & Date.Now.ToString("yyyy_MM_dd") & ".txt"), New Byte(5000001) {})
        ClassLogger.Init(folder, "app", True)
        Assert.Equal(Path.Combine(folder, "app" & Date.Now.ToString("yyyy_MM_dd") & "(1).txt"), ClassLogger.logDateiname)
        ClassLogger.Add("broken")
        ClassLogger.Add("plain", False)
        Dim lines = File.ReadAllLines(ClassLogger.logDateiname)
        ' The default Add writes the attention form, while False writes the bare text.
        Assert.Matches("^#ATTENTION# \(.+\): broken$", lines(0))
        Assert.Equal("plain", lines(1))
    End Sub
End Class
