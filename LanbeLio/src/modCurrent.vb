''' <summary>
''' Holds application-wide state shared between forms and modules: the connection string and
''' LogErrorsOnly loaded from the user config, login and license details, start-up error flags, and
''' clipboard-monitoring values.
''' </summary>
Module modCurrent
    ''' <summary>
    ''' Set by LoadMyConfig, with any stored password already decrypted.
    ''' </summary>
    Public MyConnectionString As String = ""
    Public CURRENT_WINDOW_NAME As String

    Public LogErrorsOnly As Boolean = True      'only necessary for SQL-inserts

    Public USER_LANGUAGE As String = "de-DE"
    Public CURRENT_USER_SHORT As String
    Public USER_USERNAME As String
    Public USER_GUID As Integer
    Public USER_IS_ADMIN As Boolean = False
    Public USERS_LOGGED_IN As Integer

    Public LICENSE_COUNT As Integer
    Public LICENSE_DATE As Date
    Public LICENSE_EXPIRED As Boolean = False
    Public DT_CLIENT_USER As DataTable

    Public START_INCOMPLETE As Boolean = False
    Public CONNECTION_CHANGED As Boolean = False
    ''' <summary>
    ''' Set by the splash worker to "DATABASE" or "INVALID USER" when start-up fails.
    ''' </summary>
    Public ERROR_INIT As String

    ''' <summary>
    ''' Set to True when Escape is pressed on the splash screen.
    ''' </summary>
    Public ESC_Hidden As Boolean = False

    Public TEMP_FILES As New List(Of String)
    Public CURRENT_WD_TEMPSEARCH As String      'currently searched unique id in table wd_tempsearch
    Public WD_UNICODE As Boolean = False

    '------------------------------------------------------------DD_on_top
    Public DT_USER_PROFILES As DataTable
    '-----------------------------------------------------------------------
    'CLIPBOARD_SEARCHER
    Public CLIPBOARD_TEXT As String
    Public MONITORING_ACTIVE As Boolean = True
    Public CURR_MATCH_RESULT As Object
    Public PROC_PID As String
    Public PROC_Name As String
    Public PROC_WindowTitle As String

End Module
