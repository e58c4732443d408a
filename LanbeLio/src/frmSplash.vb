Imports BeldaNo


Public NotInheritable Class frmSplash
    ''' <summary>
    ''' Number of steps that CalcProgress divides 100 by.
    ''' </summary>
    Private InitSteps As Integer = 6
    Private bw As New System.ComponentModel.BackgroundWorker
    Private mainForm As Form
    Private Sub frmSplash_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
    End Sub
    Private Sub frmSplash_KeyUp(sender As Object, e As KeyEventArgs) Handles Me.KeyUp
        'ESC key
        If e.KeyCode = Keys.Escape Then
            ESC_Hidden = True
        End If
    End Sub

    Private Sub frmSplash_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Set the title of the form.

        If My.Application.Info.Title <> "" Then
            ApplicationTitle.Text = My.Application.Info.Title
        Else
            ApplicationTitle.Text = System.IO.Path.GetFileNameWithoutExtension(My.Application.Info.AssemblyName)
        End If
        Version.Text = System.String.Format("Version {0}", My.Application.Info.Version.ToString)
        Copyright.Text = My.Application.Info.Copyright & " " & My.Application.Info.CompanyName
        Me.BringToFront()

        ' Starts initialization only after the labels are filled, so they are shown while the
        ' worker runs.
        InitProgram()
    End Sub


    Private Sub InitProgram()
        ' Must be True before RunWorkerAsync, or ReportProgress in bw_DoWork throws.
        bw.WorkerReportsProgress = True

        AddHandler bw.DoWork, AddressOf bw_DoWork

        AddHandler bw.ProgressChanged, AddressOf bw_ProgressChanged

        AddHandler bw.RunWorkerCompleted, AddressOf bw_RunWorkerCompleted

        ' Returns at once; bw_DoWork runs on a pool thread while the progress and completion
        ' handlers are raised back on the UI thread.
        bw.RunWorkerAsync()
    End Sub
    ''' <summary>
    ''' Scales a step to a percentage: with six steps, step 2 gives 2 * 16.67 = 33.33, which becomes
    ''' 33 when passed as ReportProgress's integer, and step 6 gives 100.
    ''' </summary>
    Private Function CalcProgress(_step As Integer)
        Return _step * (100 / InitSteps)
    End Function

    Private Sub bw_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs)
        Try
            Dim clsInit As New ClassInit
            'Initialisieren des loggers
            bw.ReportProgress(CalcProgress(1), "Initializing Logger")
            clsInit.InitLogger()
            System.Threading.Thread.Sleep(500)     'Pausing
            'initialize the Database
            bw.ReportProgress(CalcProgress(2), "Initializing Database")
            clsInit.InitBasics()
            ' User login is only attempted when database initialization returns True; otherwise
            ' ERROR_INIT records "DATABASE".
            If clsInit.InitDatabase = True Then
                System.Threading.Thread.Sleep(500)     'Pausing
                'initialize the User
                bw.ReportProgress(CalcProgress(4), "Initializing User-Configuration")

                If ClassInit.InitUserLogin("") = False Then
                    ERROR_INIT = "INVALID USER"
                End If
                System.Threading.Thread.Sleep(500)     'Pausing
                'initialize the Frontend
                bw.ReportProgress(CalcProgress(6), "Initializing Frontend")
                System.Threading.Thread.Sleep(500)     'Pausing
            Else
                ERROR_INIT = "DATABASE"
            End If

        Catch ex As Exception
            ' Exceptions are caught here, so the worker still completes normally and the splash
            ' closes after the message.
            MsgBox("Unexpected Error in bw_DoWork: " & vbCrLf & ex.Message, MsgBoxStyle.Critical)
        End Try

    End Sub

    Private Sub bw_ProgressChanged(ByVal sender As Object, ByVal e As System.ComponentModel.ProgressChangedEventArgs)
        Me.pbStatus.Value = e.ProgressPercentage
        ' UserState carries the status text passed as the second argument of ReportProgress.
        Me.lblStatus.Text = e.UserState.ToString

    End Sub

    Private Sub bw_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs)
        If e.Error IsNot Nothing Then
            MsgBox(e.Error.Message, MsgBoxStyle.Critical, "Unexpected Error in frmSplash")
            Application.Exit()
        End If
        ' Closes the splash whether or not initialization set ERROR_INIT.
        Me.Close()
    End Sub
End Class
