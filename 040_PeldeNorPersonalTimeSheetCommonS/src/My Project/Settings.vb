' The library's settings: the address of the forms sign-in web service (the proxy's default; cCSOM
' sets it to the site's /_vti_bin/authentication.asmx before each call).
Namespace My
    Partial Friend NotInheritable Class MySettings
        Inherits Global.System.Configuration.ApplicationSettingsBase

        Private Shared ReadOnly defaultInstance As MySettings = CType(Global.System.Configuration.ApplicationSettingsBase.Synchronized(New MySettings()), MySettings)

        Public Shared ReadOnly Property [Default]() As MySettings
            Get
                Return defaultInstance
            End Get
        End Property

        <Global.System.Configuration.ApplicationScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("http://127.0.0.1/_vti_bin/authentication.asmx")>
        Public ReadOnly Property TeamIssueTrackerHelper_FormAuthenticationService_Authentication() As String
            Get
                Return CType(Me("TeamIssueTrackerHelper_FormAuthenticationService_Authentication"), String)
            End Get
        End Property
    End Class
End Namespace
