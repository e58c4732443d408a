Imports System.Windows.Forms

''' <summary>Test helper: answers the message boxes the program shows, and keeps their texts; the
''' system's opener (xdg-open) is replaced by one that notes what it was asked to open.</summary>
Module Dialogs
    ''' <summary>
    ''' Holds one "title: text" entry per answered box; it is written from the watcher thread and
    ''' read by tests, hence the SyncLock around every use.
    ''' </summary>
    Public ReadOnly Shown As New List(Of String)
    ''' <summary>
    ''' The button caption to click, compared without its "&amp;" accelerator marks.
    ''' </summary>
    Public Answer As String = "Yes"
    Private _watcher As Threading.Thread
    ''' <summary>
    ''' A per-run folder holding the replacement opener script and its "opened" log.
    ''' </summary>
    Private ReadOnly Opener As String = Path.Combine(Path.GetTempPath(), "opener-" & Guid.NewGuid.ToString("N"))

    Public Sub Watch()
        ' Every call resets the texts and the open log, but the script, the PATH change and the
        ' thread are set up only once per process.
        Shown.Clear()
        File.Delete(Path.Combine(Opener, "opened"))
        If _watcher IsNot Nothing Then Return
        Directory.CreateDirectory(Opener)
        ' Each run of the script appends its first argument as one line to the "opened" file.
        File.WriteAllText(Path.Combine(Opener, "xdg-open"), "#!/bin/sh" & vbLf & "echo ""$1"" >> """ & Path.Combine(Opener, "opened") & """" & vbLf)
        Process.Start("chmod", "+x " & Path.Combine(Opener, "xdg-open")).WaitForExit()
        ' Putting the folder first on PATH makes the script win over the system opener.
        Environment.SetEnvironmentVariable("PATH", Opener & ":" & Environment.GetEnvironmentVariable("PATH"))
        ' As a background thread, the watcher does not keep the test process alive.
        _watcher = New Threading.Thread(AddressOf AnswerMessageBoxes) With {.IsBackground = True}
        _watcher.Start()
    End Sub

    Private Sub AnswerMessageBoxes()
        Do
            Threading.Thread.Sleep(100)
            Try
                ' Every 100 ms, takes a ToList snapshot of the visible message-box forms, because
                ' closing them changes OpenForms. Invoke runs Close on the form's own thread, and
                ' an InvalidOperationException during the scan is ignored until the next pass.
                For Each box In Application.OpenForms.Cast(Of Form).Where(Function(f) f.GetType.Name = "MessageBoxForm" AndAlso f.Visible).ToList()
                    box.Invoke(Sub() Close(box))
                Next
            Catch ex As InvalidOperationException
            End Try
        Loop
    End Sub

    Private Sub Close(box As Form)
        ' The message text comes from a private field; if that field is absent, "?." gives Nothing
        ' and CStr turns it into an empty string.
        Dim text = box.GetType.GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)?.GetValue(box)
        SyncLock Shown
            Shown.Add(box.Text & ": " & CStr(text))
        End SyncLock
        Dim buttons = box.Controls.OfType(Of Button)().ToList()
        ' Clicks the button whose caption equals Answer, else the first button, and closes the
        ' form when it has no buttons.
        Dim wanted = If(buttons.FirstOrDefault(Function(b) b.Text.Replace("&", "") = Answer), buttons.FirstOrDefault())
        If wanted IsNot Nothing Then wanted.PerformClick() Else box.Close()
    End Sub

    Public Function Opened() As String()
        Dim file As String = Path.Combine(Opener, "opened")
        ' Returns an empty array until the opener has run at least once.
        Return If(IO.File.Exists(file), IO.File.ReadAllLines(file), {})
    End Function

    Public Function Texts() As String
        SyncLock Shown
            Return String.Join(vbLf, Shown)
        End SyncLock
    End Function
End Module
