Option Strict On
Option Explicit On

Namespace My

    <Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute(),  _
     Global.System.Configuration.SettingsProviderAttribute(GetType(Global.System.Configuration.LocalFileSettingsProvider))>  _
    Partial Friend NotInheritable Class MySettings
        Inherits Global.System.Configuration.ApplicationSettingsBase

        Private Shared defaultInstance As MySettings = CType(Global.System.Configuration.ApplicationSettingsBase.Synchronized(New MySettings()), MySettings)

        Public Shared ReadOnly Property [Default]() As MySettings
            Get
                Return defaultInstance
            End Get
        End Property

        ''' <summary>
        ''' Mono writes a setting that was never assigned as an empty value, which then reads back as
        ''' "" instead of its default, so each setting is assigned before the save.
        ''' </summary>
        Public Overrides Sub Save()
            For Each setting As Global.System.Configuration.SettingsProperty In Me.Properties
                Me(setting.Name) = Me(setting.Name)
            Next
            MyBase.Save()
        End Sub

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("")>  _
        Public Property IDComputer() As String
            Get
                Return CType(Me("IDComputer"), String)
            End Get
            Set(ByVal value As String)
                Me("IDComputer") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("0")>  _
        Public Property handle() As Long
            Get
                Return CType(Me("handle"), Long)
            End Get
            Set(ByVal value As Long)
                Me("handle") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("en")>  _
        Public Property language() As String
            Get
                Return CType(Me("language"), String)
            End Get
            Set(ByVal value As String)
                Me("language") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property AutoStopVidWhenWndCover() As Boolean
            Get
                Return CType(Me("AutoStopVidWhenWndCover"), Boolean)
            End Get
            Set(ByVal value As Boolean)
                Me("AutoStopVidWhenWndCover") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property AutoHideIcon() As Boolean
            Get
                Return CType(Me("AutoHideIcon"), Boolean)
            End Get
            Set(ByVal value As Boolean)
                Me("AutoHideIcon") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property AutoPlayVideo() As Boolean
            Get
                Return CType(Me("AutoPlayVideo"), Boolean)
            End Get
            Set(ByVal value As Boolean)
                Me("AutoPlayVideo") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property AutoStopVideo() As Boolean
            Get
                Return CType(Me("AutoStopVideo"), Boolean)
            End Get
            Set(ByVal value As Boolean)
                Me("AutoStopVideo") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("True")>  _
        Public Property ShowTrackbar() As Boolean
            Get
                Return CType(Me("ShowTrackbar"), Boolean)
            End Get
            Set(ByVal value As Boolean)
                Me("ShowTrackbar") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property TransparentIcon() As Boolean
            Get
                Return CType(Me("TransparentIcon"), Boolean)
            End Get
            Set(ByVal value As Boolean)
                Me("TransparentIcon") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("255")>  _
        Public Property ValueTransparentIcon() As Integer
            Get
                Return CType(Me("ValueTransparentIcon"), Integer)
            End Get
            Set(ByVal value As Integer)
                Me("ValueTransparentIcon") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("0")>  _
        Public Property timeslideshow() As Integer
            Get
                Return CType(Me("timeslideshow"), Integer)
            End Get
            Set(ByVal value As Integer)
                Me("timeslideshow") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("30")>  _
        Public Property SecondIdleSystem() As Integer
            Get
                Return CType(Me("SecondIdleSystem"), Integer)
            End Get
            Set(ByVal value As Integer)
                Me("SecondIdleSystem") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("0")>  _
        Public Property fpsindex() As Integer
            Get
                Return CType(Me("fpsindex"), Integer)
            End Get
            Set(ByVal value As Integer)
                Me("fpsindex") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("4000")>  _
        Public Property bitratevideo() As Integer
            Get
                Return CType(Me("bitratevideo"), Integer)
            End Get
            Set(ByVal value As Integer)
                Me("bitratevideo") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property showcursor() As Boolean
            Get
                Return CType(Me("showcursor"), Boolean)
            End Get
            Set(ByVal value As Boolean)
                Me("showcursor") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("-1")>  _
        Public Property IndexItemSelected() As Integer
            Get
                Return CType(Me("IndexItemSelected"), Integer)
            End Get
            Set(ByVal value As Integer)
                Me("IndexItemSelected") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("")>  _
        Public Property URLVIDEO() As String
            Get
                Return CType(Me("URLVIDEO"), String)
            End Get
            Set(ByVal value As String)
                Me("URLVIDEO") = value
            End Set
        End Property
    End Class
End Namespace

Namespace My

    <Global.Microsoft.VisualBasic.HideModuleNameAttribute(),  _
     Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute()>  _
    Friend Module MySettingsProperty

        <Global.System.ComponentModel.Design.HelpKeywordAttribute("My.Settings")>  _
        Friend ReadOnly Property Settings() As Global.My.MySettings
            Get
                Return Global.My.MySettings.Default
            End Get
        End Property
    End Module
End Namespace
