Namespace My

    ''' <summary>
    ''' The helper's settings (the designer file is absent): the address of SharePoint's forms
    ''' sign-in service, pointed at the local SharePoint stand-in.
    ''' </summary>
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
         Global.System.Configuration.DefaultSettingValueAttribute("http://127.0.0.1/_vti_bin/Authentication.asmx")>
        Public ReadOnly Property TeamIssueTrackerHelper_FormAuthenticationService_Authentication() As String
            Get
                Return CType(Me("TeamIssueTrackerHelper_FormAuthenticationService_Authentication"), String)
            End Get
        End Property
    End Class

End Namespace
