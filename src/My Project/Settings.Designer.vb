Option Strict On
Option Explicit On

Namespace My

    'The user-scoped settings that frmSetting and modUtil read and write (all typed String).
    Partial Friend NotInheritable Class MySettings
        Inherits Global.System.Configuration.ApplicationSettingsBase

        Private Shared defaultInstance As MySettings = CType(Global.System.Configuration.ApplicationSettingsBase.Synchronized(New MySettings()), MySettings)

        Public Shared ReadOnly Property [Default]() As MySettings
            Get
                Return defaultInstance
            End Get
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("True")> _
        Public Property UpdStartup() As String
            Get
                Return CType(Me("UpdStartup"), String)
            End Get
            Set(ByVal value As String)
                Me("UpdStartup") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("True")> _
        Public Property GenSyntaxColoring() As String
            Get
                Return CType(Me("GenSyntaxColoring"), String)
            End Get
            Set(ByVal value As String)
                Me("GenSyntaxColoring") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("False")> _
        Public Property GenActionInet() As String
            Get
                Return CType(Me("GenActionInet"), String)
            End Get
            Set(ByVal value As String)
                Me("GenActionInet") = value
            End Set
        End Property

        ' Under Mono, Save writes a setting that was not set as an empty value: each is set to
        ' what it holds (its default, when the user never changed it) before it is saved
        Public Overrides Sub Save()
            For Each prpThis As Global.System.Configuration.SettingsProperty In Properties
                Me(prpThis.Name) = Me(prpThis.Name)
            Next
            MyBase.Save()
        End Sub
    End Class
End Namespace

Namespace My

    <Global.Microsoft.VisualBasic.HideModuleNameAttribute()> _
    Friend Module MySettingsProperty

        Friend ReadOnly Property Settings() As Global.CorpusStudio.My.MySettings
            Get
                Return Global.CorpusStudio.My.MySettings.Default
            End Get
        End Property
    End Module
End Namespace
