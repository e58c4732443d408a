''' <summary>
''' Holds the process-wide state shared by the startup code: the connection string, the error
''' marker, the logged-in user's details, license data, the user's client table and miscellaneous
''' flags. ClassInit and clsLicense write these values, and ERROR_INIT carries the marker of the
''' latest startup failure.
''' </summary>
Module modCurrent

    Public Property MyConnectionString As String
    Public Property ERROR_INIT As String = ""

#Region "User Details"
    Public Property USER_USERNAME As String = ""
    Public Property USER_GUID As Integer
    Public Property USER_HAS_LICENSE As Boolean
    Public Property USERS_LOGGED_IN As Integer
    Public Property USER_LANGUAGE As String = ""
    Public Property USER_IS_ADMIN As Boolean
#End Region

#Region "Licence"
    Public Property LICENSE_COUNT As Integer
    Public Property LICENSE_DATE As Date
    Public Property LICENSE_EXPIRED As Boolean

#End Region


#Region "Client Details"
    Public Property DT_CLIENT_USER As DataTable
#End Region


#Region "Diverses"
    Public Property LANGUAGE_FORCE As String = ""
    Public Property WD_UNICODE As Boolean
    Public Property ESC_Hidden As Boolean
    Public Property LogErrorsOnly As Boolean
#End Region

End Module
