''' <summary>
''' Holds one setting name and its value as text for ClassLayout.
''' </summary>
Public Class ClassSetting
    Public _name As String
    Public _value As String

    Public Sub New(ByVal name As String, ByVal value As String)
        _name = name
        _value = value
    End Sub
End Class
