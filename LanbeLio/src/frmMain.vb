Imports System.Reflection
Imports System.Text.RegularExpressions
Imports System.Globalization
Imports BeldaNo
Public Class frmMain
    Inherits System.Windows.Forms.Form
    Private PID As Integer

    Private WithEvents _Watcher As ClipboardWatcher

    Private Sub frmMain_Disposed(sender As System.Object, e As System.EventArgs) Handles Me.Disposed
        _Watcher.Dispose()

    End Sub

    ''' <summary>
    ''' Only profile rows whose PROC_NAME equals PROC_Name, ignoring case, are tested. A match
    ''' repeated from the copy before ends the loop early.
    ''' </summary>
    Private Sub _Watcher_Changed(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _Watcher.Changed

        If MONITORING_ACTIVE = False Then Exit Sub
        ' The program in front is the one the text was copied in.
        clsWINDOWSApi.Get_ForegroundWindow_Info()

        Dim MATCHING_FOUND As Boolean = False
        Dim LAST_MATCH_RESULT = CURR_MATCH_RESULT

        CLIPBOARD_TEXT = Clipboard.GetText
        For Each UserProfileRow As DataRow In DT_USER_PROFILES.Rows
            If PROC_Name.ToUpper = UserProfileRow("PROC_NAME").ToString.ToUpper Then

                Dim RegexExpression = UserProfileRow("REGEX_EXPRESSION")
                Dim Expr As New Regex(RegexExpression)
                Dim Match As Match = Expr.Match(CLIPBOARD_TEXT)

                If Match.Success Then

                    ' The whole match is compared with the one of the copy before, so copying the
                    ' same value again starts no new search, while every profile that matches a new
                    ' copy runs. For example, copying "4711" twice runs one search, and copying
                    ' "4712" afterwards runs another.
                    If Match.Groups(0).Value <> LAST_MATCH_RESULT Then

                        CURR_MATCH_RESULT = Match.Groups(0).Value

                        If Not IsNothing(CURR_MATCH_RESULT) Then
                            clsSearch.RUN_WD_SEARCH(UserProfileRow("WD_SEARCH"))
                            MATCHING_FOUND = True
                        End If

                    Else
                        Exit For
                    End If
                Else
                    If MATCHING_FOUND = False = True Then
                    End If
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' The splash dialog runs before InitializeComponent, so the culture from USER_LANGUAGE is in
    ''' place when the controls are built. The Default settings also cover threads created later.
    ''' </summary>
    Public Sub New()
        _Watcher = ClipboardWatcher.Singleton
        Dim splashscreen As New frmSplash
        splashscreen.ShowDialog()
        If ERROR_INIT <> "INVALID USER" Then
            'Local Culture factors settings

            Dim LocalFormat As New System.Globalization.CultureInfo(USER_LANGUAGE)

            'decimal separator
            System.Threading.Thread.CurrentThread.CurrentCulture = LocalFormat
            System.Threading.Thread.CurrentThread.CurrentUICulture = LocalFormat
            System.Globalization.CultureInfo.DefaultThreadCurrentCulture = LocalFormat
            System.Globalization.CultureInfo.DefaultThreadCurrentUICulture = LocalFormat
        End If
        InitializeComponent()

    End Sub

    Private Sub btnUserConfig_Click(sender As System.Object, e As System.EventArgs) Handles btnUserConfig.Click
        frmConfig_Basic.ShowDialog()
    End Sub

    Private Sub frmMain_FormClosing(sender As System.Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        ClassLogger.Add(">> Logout time: " & Now.ToString, False)

        ' For an invalid user only the logout time is logged, with no database update.
        If ERROR_INIT = "INVALID USER" Then
            Exit Sub
        End If

        Try
            ' Doubling single quotes keeps the name valid inside the SQL literal, so O'Neil
            ' becomes O''Neil.
            Dim QRY As String = String.Format("UPDATE TBDD_USER SET LOGGED_IN = 0, LOGGED_WHERE = '{0}' WHERE (LOWER(USERNAME) = LOWER('{1}'))", String.Empty, Replace(USER_USERNAME, "'", "''"))
            clsDatabase.Execute_non_Query(QRY, True)
            QRY = "DELETE FROM TBDD_USER_MODULE_LOG_IN WHERE USER_ID = " & USER_GUID & " AND MODULE = 'Clipboard-Searcher'"
            clsDatabase.Execute_non_Query(QRY, True)
            ClassWindowLocation.SaveFormLocationSize(Me, "")
            My.Settings.Save()

        Catch ex As Exception
            ClassLogger.Add("Unexpected error while closing: " & ex.Message)
        End Try

        Try
            ' A failing delete ends the loop, so later files stay in place.
            For Each FILE In TEMP_FILES
                IO.File.Delete(FILE)
            Next
        Catch ex As Exception
        End Try

        If clsLogger.LOGG_MSG <> String.Empty Then
            ClassLogger.Add(clsLogger.LOGG_MSG, False)
        End If
    End Sub


    Private Sub frmMain_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        Call ClassWindowLocation.LoadFormLocationSize(Me, "")

        If clsDatabase.DB_DEFAULT_INITIALIZED = True Then
            NotifyIcon1.Visible = True
            ' One row is returned per profile and process, so a profile linked to two processes
            ' appears twice.
            Dim ProfileQry As String = String.Format("SELECT T.*, T2.PROC_NAME FROM TBCBS_PROFILES T, TBCBS_USER_PROFILE T1, TBCBS_PROFILE_PROCESS T2 WHERE T.GUID = T1.PROFILE_ID AND T.GUID = T2.PROFILE_ID AND T1.USER_ID = {0}", USER_GUID)
            DT_USER_PROFILES = clsDatabase.Return_Datatable(ProfileQry, False)

            If DT_USER_PROFILES.Rows.Count = 0 Then
                MsgBox("Es wurden noch keine Profile für diesen User hinterlegt!", MsgBoxStyle.Exclamation)
            End If

        End If
        tslblUser.Text = USER_USERNAME

    End Sub

    Private Sub frmMain_Shown(sender As Object, e As EventArgs) Handles MyBase.Shown
        'Wenn in der DB für den jeweiligen User ein Clipboardprofil angelegt wurde, wird der Hauptform versteckt.
        'Wenn User als Admin auftritt, wird bei fehlenden Daten die Anwendung mittels Fehlermeldung beendet
        'Bei einem normalen User wird die Anwendung mittels Meldung im Form beendet
        If ERROR_INIT <> "INVALID USER" And LICENSE_COUNT > 0 Then
            If DT_USER_PROFILES.Rows.Count >= 1 Then
                Me.Hide()
            End If
        Else
            If USER_IS_ADMIN And ERROR_INIT = "NO LICENSE" = True Then
                MsgBox("As an admin You have exit! Please inform Contoso to add a valid license!", MsgBoxStyle.Exclamation, "")
            Else
                MsgBox("Application will close now!", MsgBoxStyle.Critical, "")
                Me.Close()
            End If
        End If
        If USER_IS_ADMIN Then
            btnAdminConfig.Visible = True
        End If
    End Sub

    Private Sub NotifyIcon1_DoubleClick(sender As Object, e As EventArgs) Handles NotifyIcon1.DoubleClick
        If Me.Visible = False Then
            Me.BringToFront()
            ' Showing the form raises VisibleChanged, which stops TimerClose, so the timer must be
            ' started after this line or it would be stopped at once.
            Me.Visible = True
            ' The form hides itself again after the 10000 ms interval, that is 10 seconds.
            TimerClose.Start()
        Else
            Me.Hide()
            NotifyIcon1.Visible = True
        End If
    End Sub

    Private Sub frmMain_KeyUp(sender As Object, e As KeyEventArgs) Handles Me.KeyUp
        If e.KeyCode = Keys.F12 And USER_IS_ADMIN Then
            frmLicense.ShowDialog()
        End If
    End Sub

    Private Sub tsmiChangeState_Click(sender As Object, e As EventArgs) Handles tsmiChangeState.Click
        ' Tag names the action the menu item performs next. The designer starts it at "stop".
        If tsmiChangeState.Tag = "stop" Then
            tsmiChangeState.Tag = "start"
            tsmiChangeState.Image = My.Resources.control_start_blue
            tsmiChangeState.Text = "Überwachung Clipboard starten"
            MONITORING_ACTIVE = False
        Else
            tsmiChangeState.Image = My.Resources.StatusAnnotations_Stop_16xLG
            tsmiChangeState.Tag = "stop"
            tsmiChangeState.Text = "Überwachung Clipboard stoppen"
            MONITORING_ACTIVE = True
        End If
    End Sub

    ''' <summary>
    ''' Monitoring is off while the admin dialog is open, so copies made there start no search.
    ''' Afterwards it is as the tray menu left it.
    ''' </summary>
    Private Sub btnAdminConfig_Click(sender As Object, e As EventArgs) Handles btnAdminConfig.Click
        TimerClose.Stop()
        MONITORING_ACTIVE = False
        frmAdministration.ShowDialog()
        TimerClose.Start()
        MONITORING_ACTIVE = (tsmiChangeState.Tag = "stop")
    End Sub

    Private Sub TimerClose_Tick(sender As Object, e As EventArgs) Handles TimerClose.Tick
        Me.Hide()
    End Sub

    ''' <summary>
    ''' Any show or hide stops a running auto-hide countdown.
    ''' </summary>
    Private Sub frmMain_VisibleChanged(sender As Object, e As EventArgs) Handles Me.VisibleChanged
        If TimerClose.Enabled = True Then
            TimerClose.Stop()
        End If
    End Sub
End Class
