Option Strict On
Option Explicit On

Namespace My

    ''' <summary>
    ''' The user's settings: FilterFile, the ignore-field list frmDB loads at start and saves on close.
    ''' </summary>
    Partial Friend NotInheritable Class MySettings
        Inherits Global.System.Configuration.ApplicationSettingsBase

        Private Shared defaultInstance As MySettings = CType(Global.System.Configuration.ApplicationSettingsBase.Synchronized(New MySettings()), MySettings)

        Public Shared ReadOnly Property [Default]() As MySettings
            Get
                Return defaultInstance
            End Get
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("")> _
        Public Property FilterFile() As String
            Get
                Return CType(Me("FilterFile"), String)
            End Get
            Set(ByVal value As String)
                Me("FilterFile") = value
            End Set
        End Property
    End Class

    <Global.Microsoft.VisualBasic.HideModuleNameAttribute()> _
    Friend Module MySettingsProperty
        Friend ReadOnly Property Settings() As Global.MDSCompare.My.MySettings
            Get
                Return Global.MDSCompare.My.MySettings.Default
            End Get
        End Property
    End Module
End Namespace
