Option Strict On
Option Explicit On

Namespace My

    ''' <summary>
    ''' Application settings of the library: the address of the Lists web service used by
    ''' ListService.Lists when the caller gives none (a local server on 127.0.0.1 by default;
    ''' overridden in the program's .config).
    ''' </summary>
    <Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute(),
     Global.System.Configuration.SettingsProviderAttribute(GetType(Global.System.Configuration.LocalFileSettingsProvider))>
    Partial Friend NotInheritable Class MySettings
        Inherits Global.System.Configuration.ApplicationSettingsBase

        Private Shared defaultInstance As MySettings = CType(Global.System.Configuration.ApplicationSettingsBase.Synchronized(New MySettings()), MySettings)

        Public Shared ReadOnly Property [Default]() As MySettings
            Get
                Return defaultInstance
            End Get
        End Property

        <Global.System.Configuration.ApplicationScopedSettingAttribute(),
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.WebServiceUrl),
         Global.System.Configuration.DefaultSettingValueAttribute("http://127.0.0.1/_vti_bin/lists.asmx")>
        Public ReadOnly Property OLAPStatisticsSP_ListService_Lists() As String
            Get
                Return CType(Me("OLAPStatisticsSP_ListService_Lists"), String)
            End Get
        End Property
    End Class

End Namespace
