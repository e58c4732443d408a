Namespace My
    ''' <summary>
    ''' The program's start: the main window (which shows the splash itself).
    ''' </summary>
    Partial Friend Class MyApplication
        Protected Overrides Sub OnCreateMainForm()
            Me.MainForm = Global.LanbeLio.frmMain
        End Sub
    End Class
End Namespace
