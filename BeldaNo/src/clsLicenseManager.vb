''' <summary>
''' Encodes and decodes licence keys ("count#date") with the library's clsEncryption.
''' </summary>
Public Class clsLicenseManager
    Private _password As String

    ''' <summary>
    ''' The password is the one DecodeLicenseKey decodes with; the key is taken only for callers
    ''' that name one.
    ''' </summary>
    Public Sub New(ByVal password As String, ByVal key As String)
        _password = password
    End Sub

    ''' <summary>
    ''' Returns the plain licence text; a key that was not encoded with this password throws.
    ''' </summary>
    Public Function DecodeLicenseKey(ByVal licenseKey As String) As String
        Return New clsEncryption(_password).DecryptData(licenseKey)
    End Function

    Public Function EncodeLicenseKey(ByVal plainText As String, ByVal keyword As String) As String
        Return New clsEncryption(keyword).EncryptData(plainText)
    End Function
End Class
