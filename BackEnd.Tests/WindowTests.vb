Imports System.Windows.Forms
Imports LanbeLio

''' <summary>The foreground-window calls through the user32 stand-in, on the X server of the tests.</summary>
Public Class WindowTests
    ''' <summary>
    ''' Passing --sync makes xdotool wait until the window is really focused, and WaitForExit holds
    ''' the test until then, so the next query reads the new foreground window.
    ''' </summary>
    Private Shared Sub Focus(windowId As String)
        Process.Start("xdotool", "windowfocus --sync " & windowId).WaitForExit()
    End Sub

    <Fact>
    Public Sub ForegroundWindowInfo_NamesTheFocusedProgramAndTitle()
        Dim other As Process = Process.Start("xmessage", "-title ""First program"" hello")
        Try
            Dim id As String = ""
            ' The xmessage window may not be mapped yet when its process starts, so the search is
            ' retried up to 50 times, 100 ms apart, about five seconds in all.
            For i = 1 To 50
                Dim search As New ProcessStartInfo("xdotool", "search --name ""First program""") With {.RedirectStandardOutput = True, .UseShellExecute = False}
                id = Process.Start(search).StandardOutput.ReadToEnd().Trim()
                If id <> "" Then Exit For
                Threading.Thread.Sleep(100)
            Next
            ' xdotool prints one window id per line, and only the first match is focused.
            Focus(id.Split(CChar(vbLf))(0))
            clsWINDOWSApi.Get_ForegroundWindow_Info()
            Assert.Equal(other.Id.ToString, PROC_PID)
            Assert.Equal("xmessage", PROC_Name)
            Assert.Equal("First program", PROC_WindowTitle.TrimEnd(vbNullChar))
            Assert.Equal("First program", clsWINDOWSApi.GetCaption())
        Finally
            ' Killing the xmessage process in Finally closes its window even when an assertion
            ' above fails.
            other.Kill()
        End Try
        Using form As New Form With {.Text = "Second program"}
            form.Show()
            ' DoEvents lets the form handle its pending messages, so its window is shown before it
            ' gets the focus.
            Application.DoEvents()
            ' The handle's decimal text serves as the window id that xdotool takes.
            Focus(form.Handle.ToString)
            clsWINDOWSApi.Get_ForegroundWindow_Info()
            Assert.Equal(Process.GetCurrentProcess.Id.ToString, PROC_PID)
            Assert.Equal(Process.GetCurrentProcess.ProcessName, PROC_Name)
            Assert.Equal("Second program", PROC_WindowTitle.TrimEnd(vbNullChar))
        End Using
    End Sub
End Class
