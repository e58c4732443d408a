''' <summary>
''' Holds the program-wide state as public module fields that any code can read or write directly,
''' with no locking. LoadMyConfig in modMySettings fills MyConnectionString and LogErrorsOnly. The
''' other fields keep their initial values until something assigns them: German (de-DE) as the
''' language, no admin rights, monitoring on, licence not expired, and an empty TEMP_FILES list
''' created when the module first loads.
''' </summary>
Module modCurrent
    Public CURRENT_WINDOW_NAME As String
    Public CURRENT_USER_SHORT As String
    Public USER_USERNAME As String
    Public USER_GUID As Integer
    Public USERS_LOGGED_IN As Integer
    Public LICENSE_COUNT As Integer
    Public LICENSE_DATE As Date
    Public LICENSE_EXPIRED As Boolean = False

    Public DT_CLIENT_USER As DataTable
    Public ERROR_INIT As String
    Public MyConnectionString As String = ""
    Public LogErrorsOnly As Boolean = True
    Public USER_LANGUAGE As String = "de-DE"
    Public USER_IS_ADMIN As Boolean = False

    Public START_INCOMPLETE As Boolean = False
    
    Public CURRENT_WD_TEMPSEARCH As String
    Public DT_USER_PROFILES As DataTable

    Public TEMP_FILES As New List(Of String)

    Public CONNECTION_CHANGED As Boolean = False
    Public CLIPBOARD_TEXT As String
    Public CURR_MATCH_RESULT As Object
    Public ESC_Hidden As Boolean = False
    Public WD_UNICODE As Boolean = False
    Public PROC_PID As String
    Public PROC_Name As String
    Public PROC_WindowTitle As String
    Public MONITORING_ACTIVE As Boolean = True

End Module
