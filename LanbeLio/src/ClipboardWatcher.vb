''' <summary>
''' Raises Changed on the UI thread when the text on the clipboard changes. It looks at the
''' clipboard twice a second, which works the same on every platform.
''' </summary>
Public Class ClipboardWatcher
    Implements IDisposable

    Private Shared _singleton As ClipboardWatcher
    Private WithEvents _timer As New Timer With {.Interval = 500}
    Private _lastText As String

    Public Event Changed As EventHandler

    Public Shared ReadOnly Property Singleton As ClipboardWatcher
        Get
            If _singleton Is Nothing Then _singleton = New ClipboardWatcher
            Return _singleton
        End Get
    End Property

    Private Sub New()
        _lastText = Clipboard.GetText()
        _timer.Start()
    End Sub

    Private Sub _timer_Tick(sender As Object, e As EventArgs) Handles _timer.Tick
        Dim text As String = Clipboard.GetText()
        If text <> _lastText Then
            _lastText = text
            RaiseEvent Changed(Me, EventArgs.Empty)
        End If
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        _timer.Dispose()
        _singleton = Nothing
    End Sub
End Class
