Imports Microsoft.SharePoint.Client.LocalStore

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' A fresh local SharePoint store and a clean registry key for each test, and the admin's first
''' step: the site that holds the team settings list (the data source the user chose).
''' </summary>
Public Class TestSite
    Implements IDisposable

    Public ReadOnly StoreRoot As String = IO.Path.Combine(IO.Path.GetTempPath(), "tit-store-" & Guid.NewGuid.ToString("N"))
    Public ReadOnly SiteUrl As String = "http://127.0.0.1/sites/helpdesk" & Guid.NewGuid.ToString("N").Substring(0, 6)

    Public Sub New()
        SiteStore.RootFolder = StoreRoot
        mCommonCodes.DeleteRootKey()
        mCommonCodes.WriteSettingToRegistry("", "SharePointSettingsSiteURL", SiteUrl)
        mGenericLang.InitializeLanguagePhrases()
        mVariables.objMySettings = New cMySettings
        mVariables.objMySettings.ReadSettings()
        mVariables.objSettingsDataSharePoint = Nothing
        mVariables.objTeamSettings = New cTeamSettings
        mVariables.objUISettings = New cUISettings
        mSharePoint.SettingsItemID = 0
        mLicense.strLicenseXML = ""
    End Sub

    ''' <summary>The team settings as the programs read them at start (the list is made on the site in admin mode).</summary>
    Public Shared Function ReadTeamSettings() As Boolean
        mVariables.objSettingsDataSharePoint = Nothing
        mVariables.objTeamSettings = New cTeamSettings
        Return mVariables.objTeamSettings.ReadSettingsData()
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        mCommonCodes.DeleteRootKey()
        Try
            IO.Directory.Delete(StoreRoot, True)
        Catch
        End Try
    End Sub
End Class
