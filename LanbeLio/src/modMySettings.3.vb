' Holds display and database connection settings as shared module properties. The four connection
' values are stored as given. Each *_ENCRYPTED property returns its value passed through
' clsEncryption.EncryptString on every read. SaveMyConfig writes a given list of settings to
' System.xml in the user's application data through ClassLayout, replacing the file, and always
' returns True. LoadMySystemConfig reads that file back and copies only the SERVER_NAME,
' DATABASE_NAME, USERNAME and PASSWORD entries, ignoring other names. A missing file leaves the
' properties unchanged and still returns True.
Partial Public Module modMySettings

#Region "Darstellung"

    Public Property MY_PASSWORD As String = ""
    Public Property LANGUAGE As String = ""
    Public Property LANGUAGE_FORCE As String = ""
#End Region

#Region "DB-Connection"
    Public Property SERVER_NAME As String
    Public Property DATABASE_NAME As String
    Public Property USERNAME As String
    Public Property PASSWORD As String

    Public ReadOnly Property SERVER_NAME_ENCRYPTED As String
        Get
            Return clsEncryption.EncryptString(SERVER_NAME)
        End Get
    End Property
    Public ReadOnly Property DATABASE_NAME_ENCRYPTED As String
        Get
            Return clsEncryption.EncryptString(DATABASE_NAME)
        End Get
    End Property
    Public ReadOnly Property USERNAME_ENCRYPTED As String
        Get
            Return clsEncryption.EncryptString(USERNAME)
        End Get
    End Property
    Public ReadOnly Property PASSWORD_ENCRYPTED As String
        Get
            Return clsEncryption.EncryptString(PASSWORD)
        End Get
    End Property
#End Region

    Public Function SaveMyConfig(ByVal settings As List(Of ClassSetting)) As Boolean
        Dim Layout As New ClassLayout("" & Application.UserAppDataPath & "\System.xml")

        Layout.Save(settings)
        Return True
    End Function
    Public Function LoadMySystemConfig() As Boolean
        Dim Layout As New ClassLayout("" & Application.UserAppDataPath & "\System.xml")
        Dim row As List(Of ClassSetting)

        row = Layout.Load

        For Each r In row
            Select Case r._name
                Case "SERVER_NAME"
                    SERVER_NAME = r._value
                Case "DATABASE_NAME"
                    DATABASE_NAME = r._value
                Case "USERNAME"
                    USERNAME = r._value
                Case "PASSWORD"
                    PASSWORD = r._value
            End Select
        Next
        Return True
    End Function

End Module
