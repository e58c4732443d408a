''' <summary>
''' The top-level windows of the desktop, as the processes that own them.
''' </summary>
Public Class clsWindowApi
    Public Function GetTopLevelWindows() As List(Of Process)
        Return Process.GetProcesses().Where(Function(p) p.MainWindowHandle <> IntPtr.Zero).ToList()
    End Function
End Class
