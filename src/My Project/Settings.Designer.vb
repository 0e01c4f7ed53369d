'------------------------------------------------------------------------------
' Generated from Settings.settings: the plug-in's user settings, written at run time.
'------------------------------------------------------------------------------
Option Strict On
Option Explicit On

Namespace My

    <Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute()>
    Partial Friend NotInheritable Class MySettings
        Inherits Global.System.Configuration.ApplicationSettingsBase

        Private Shared defaultInstance As MySettings = CType(Global.System.Configuration.ApplicationSettingsBase.Synchronized(New MySettings()), MySettings)

        Public Shared ReadOnly Property [Default]() As MySettings
            Get
                Return defaultInstance
            End Get
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property TORTERIOAcadAppsPath() As String
            Get
                Return CType(Me("TORTERIOAcadAppsPath"), String)
            End Get
            Set
                Me("TORTERIOAcadAppsPath") = Value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("ConfigDB")>
        Public Property ConfigDB_Directory() As String
            Get
                Return CType(Me("ConfigDB_Directory"), String)
            End Get
            Set
                Me("ConfigDB_Directory") = Value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("0")>
        Public Property Language_CombListIndex() As Integer
            Get
                Return CType(Me("Language_CombListIndex"), Integer)
            End Get
            Set
                Me("Language_CombListIndex") = Value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property ConfigDB_SubDirNameLast() As String
            Get
                Return CType(Me("ConfigDB_SubDirNameLast"), String)
            End Get
            Set
                Me("ConfigDB_SubDirNameLast") = Value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property ConfigDB_SubDirTemplateDwg() As String
            Get
                Return CType(Me("ConfigDB_SubDirTemplateDwg"), String)
            End Get
            Set
                Me("ConfigDB_SubDirTemplateDwg") = Value
            End Set
        End Property
    End Class

    <Global.Microsoft.VisualBasic.HideModuleNameAttribute()>
    Friend Module MySettingsProperty
        Friend ReadOnly Property Settings() As Global.TORTERIO.ObmeTro.My.MySettings
            Get
                Return Global.TORTERIO.ObmeTro.My.MySettings.Default
            End Get
        End Property
    End Module

End Namespace
