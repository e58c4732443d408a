Namespace My
    ''' <summary>
    ''' The user's settings, kept by the settings provider between runs.
    ''' </summary>
    Partial Friend NotInheritable Class MySettings
        Inherits Global.System.Configuration.ApplicationSettingsBase

        ''' <summary>
        ''' The base class's Synchronized wrapper guards this single shared instance so that it can
        ''' be used from several threads. It is created the first time the class is used.
        ''' </summary>
        Private Shared defaultInstance As MySettings = CType(Global.System.Configuration.ApplicationSettingsBase.Synchronized(New MySettings()), MySettings)

        Public Shared ReadOnly Property [Default]() As MySettings
            Get
                Return defaultInstance
            End Get
        End Property

        ''' <summary>Whether a search is opened in a maximized window.</summary>
        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("False")>
        Public Property WDSearch_maximized() As Boolean
            Get
                ' The indexer returns an Object stored under the property's own name. When the
                ' user has no saved value, the attribute's "False" is used.
                Return CType(Me("WDSearch_maximized"), Boolean)
            End Get
            Set(value As Boolean)
                Me("WDSearch_maximized") = value
            End Set
        End Property
    End Class

    <Global.Microsoft.VisualBasic.HideModuleNameAttribute()>
    Friend Module MySettingsProperty
        Friend ReadOnly Property Settings() As Global.LanbeLio.My.MySettings
            Get
                ' This returns the same shared instance as MySettings.Default. HideModuleName lets
                ' callers write My.Settings without the module's name.
                Return Global.LanbeLio.My.MySettings.Default
            End Get
        End Property
    End Module
End Namespace
