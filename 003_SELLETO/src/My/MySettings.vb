Option Strict On
Option Explicit On

Namespace My

    ''' <summary>
    ''' The program's user settings (My.Settings), saved per user by the settings framework.
    ''' ReuseEnumeration: the Power Export wizard's "use this enumeration" choice, read when the
    ''' temporary enumeration databases are cleaned up.
    ''' </summary>
    Partial Friend NotInheritable Class MySettings
        Inherits Global.System.Configuration.ApplicationSettingsBase

        Private Shared defaultInstance As MySettings = CType(Global.System.Configuration.ApplicationSettingsBase.Synchronized(New MySettings), MySettings)

        Public Shared ReadOnly Property [Default]() As MySettings
            Get
                Return defaultInstance
            End Get
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("False")> _
        Public Property ReuseEnumeration() As Boolean
            Get
                Return CType(Me("ReuseEnumeration"), Boolean)
            End Get
            Set(ByVal value As Boolean)
                Me("ReuseEnumeration") = value
            End Set
        End Property
    End Class

    <Global.Microsoft.VisualBasic.HideModuleNameAttribute()> _
    Friend Module MySettingsProperty
        <Global.System.ComponentModel.Design.HelpKeywordAttribute("My.Settings")> _
        Friend ReadOnly Property Settings() As Global.SELLETO.My.MySettings
            Get
                Return Global.SELLETO.My.MySettings.Default
            End Get
        End Property
    End Module

End Namespace
