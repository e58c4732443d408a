''' <summary>
''' Process-wide shared settings for error-only logging and the user's language.
''' </summary>
Public Class clsCURRENT
    Public Shared LOG_ERRORS_ONLY As Boolean = True
    Public Shared USER_LANGUAGE As String = "de-DE"
End Class
