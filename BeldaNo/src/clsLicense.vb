''' <summary>
''' Holds one license record: a module name, an expiry date, a type string and a profile count kept
''' as a string, all set by the constructor and replaceable through the read/write properties.
''' IsExpired is computed from the stored expiry on each read.
''' </summary>
Public Class clsLicense
    Public Sub New(modulename As String, expires As Date, _type As String, _anzprofile As String)
        Me._modulename = modulename
        Me._expires = expires
        Me._Typ = _type
        Me._anzProf = _anzprofile
    End Sub

    Private _modulename As String
    Public Property Modulename() As String
        Get
            Return Me._modulename
        End Get
        Set(ByVal value As String)
            Me._modulename = value
        End Set
    End Property

    Private _expires As Date
    Public Property Expires() As Date
        Get
            Return Me._expires
        End Get
        Set(ByVal value As Date)
            Me._expires = value
        End Set
    End Property

    ''' <summary>
    ''' Compares today's date against the expiry, so a license expiring today still reports False
    ''' until the next day; an expiry carrying a time of day later than midnight also counts as not
    ''' expired on that day.
    ''' </summary>
    Public ReadOnly Property IsExpired
        Get
            If Date.Today > Me._expires Then Return True
            Return False
        End Get
    End Property

    Private _Typ As String
    Public Property Type() As String
        Get
            Return Me._Typ
        End Get
        Set(ByVal value As String)
            Me._Typ = value
        End Set
    End Property

    Private _anzProf As String
    Public Property Anz_Profile() As String
        Get
            Return Me._anzProf
        End Get
        Set(ByVal value As String)
            Me._anzProf = value
        End Set
    End Property

End Class
