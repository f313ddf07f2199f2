Imports System.Reflection
Imports Microsoft.SharePoint.Client.LocalStore

''' <summary>
''' A fresh local SharePoint store and registry key for each test, and the admin's first step:
''' choosing the site that holds the team settings list.
''' </summary>
Public Class TestSite
    Implements IDisposable

    Public ReadOnly StoreRoot As String = IO.Path.Combine(IO.Path.GetTempPath(), "spp-store-" & Guid.NewGuid.ToString("N"))
    Public ReadOnly SiteUrl As String = "http://127.0.0.1/sites/team" & Guid.NewGuid.ToString("N").Substring(0, 6)

    Public Sub New()
        SiteStore.RootFolder = StoreRoot
        mCommonCodes.strRegistryRoot = "Software\PeldeNor\SharePointPublisherTests\" & Guid.NewGuid.ToString("N")
        mGenericLang.InitializeLanguagePhrases()
        mVariables.objMySettings = New cMySettings
        mVariables.objTeamSettings = New cTeamSettings
        mLicense.strLicenseXML = ""
    End Sub

    ''' <summary>
    ''' What the admin does in the settings data-source panel: Browse (the settings list is made on
    ''' the site) and Save.
    ''' </summary>
    Public Sub ConnectSettingsList()
        Dim f As New fChooseSharePointList With {.blnSelectSettingsList = True, .blnManagerMode = True}
        Assert.True(f.SelectSettingsList(SiteUrl))
        Dim uc As New ucSettingsData
        SetField(uc, "SettingsURL", f.SelectedSiteURL)
        SetField(uc, "SettingsListGUID", f.SelectedListGUID)
        Assert.True(uc.SaveGlobalSettings())
    End Sub

    Public Shared Sub SetField(obj As Object, strName As String, value As Object)
        obj.GetType.GetField(strName, BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public).SetValue(obj, value)
    End Sub

    ''' <summary>A control of a form or user control (the designer's Friend WithEvents fields).</summary>
    Public Shared Function Ctl(Of T)(obj As Object, strName As String) As T
        Dim p = obj.GetType.GetProperty(strName, BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public)
        If p IsNot Nothing Then Return DirectCast(p.GetValue(obj), T)
        Return DirectCast(obj.GetType.GetField(strName, BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public).GetValue(obj), T)
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        mCommonCodes.DeleteRootKey()
        Try
            IO.Directory.Delete(StoreRoot, True)
        Catch
        End Try
    End Sub
End Class
