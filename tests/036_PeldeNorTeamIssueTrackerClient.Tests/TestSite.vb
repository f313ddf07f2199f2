Imports Microsoft.SharePoint.Client
Imports Microsoft.SharePoint.Client.LocalStore

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' A fresh local SharePoint store and a clean registry key for each test, holding what the admin
''' (093) leaves behind: the team settings list and one configured ticket list "Tickets" (prefix
''' HD) with two tickets, the settings also in the registry cache the client reads.
''' </summary>
Public Class TestSite
    Implements IDisposable

    Public ReadOnly StoreRoot As String = IO.Path.Combine(IO.Path.GetTempPath(), "tit-client-" & Guid.NewGuid.ToString("N"))
    Public ReadOnly SiteUrl As String = "http://127.0.0.1/sites/helpdesk" & Guid.NewGuid.ToString("N").Substring(0, 6)
    Public ReadOnly ListKey As String
    Public ReadOnly TicketIDs As New List(Of Integer)

    ''' <summary>arrMore: further tickets of the list (a test's own subjects).</summary>
    Public Sub New(ParamArray arrMore As String())
        SiteStore.RootFolder = StoreRoot
        mCommonCodes.DeleteRootKey()
        mCommonCodes.WriteSettingToRegistry("", "SharePointSettingsSiteURL", SiteUrl)
        mGenericLang.InitializeLanguagePhrases()
        mVariables.objMySettings = New cMySettings
        mVariables.objMySettings.ReadSettings()
        mVariables.objSettingsDataSharePoint = Nothing
        mVariables.objUISettings = New cUISettings
        mSharePoint.SettingsItemID = 0
        mLicense.strLicenseXML = ""
        mVariables.objTeamSettings = New cTeamSettings
        Assert.True(mVariables.objTeamSettings.ReadSettingsData())

        ListKey = AddList("Tickets", "HD", {"Printer jams on floor 2", "New laptop for Ann"}.Concat(arrMore).ToArray(), TicketIDs)
    End Sub

    ''' <summary>A configured ticket list on the site, as the admin adds it, with its tickets.</summary>
    Public Function AddList(strName As String, strPrefix As String, arrSubjects As String(), lstIDs As List(Of Integer)) As String
        Dim objConnection As New cSharePointConnection With {.ServerPath = SiteUrl}
        Assert.True(objConnection.CreateNewList(strName, "Helpdesk tickets", ListTemplateType.GenericList))
        objConnection.ListName = strName
        Assert.True(objConnection.AddNewFields(New Collection From {mSharePoint.NewFieldSP(False, "TITBody", FieldType.Note, False, mSharePoint.SPNoteFieldType.RichTextFullHtml), mSharePoint.NewFieldSP(False, "TITResolved", FieldType.Boolean), mSharePoint.NewFieldSP(False, "TITStatus", FieldType.Text)}))
        Dim objList As New cConfiguredList With {.ListSiteURL = SiteUrl, .ListName = strName, .ListGUID = "", .PrefixCode = strPrefix, .Mappings = New cMappings}
        objList.Mappings.dicList.Add("Subject", New cMapping With {.OutlookField = "Subject", .SharePointField = "Title"})
        objList.Mappings.dicList.Add("HTMLBody", New cMapping With {.OutlookField = "HTMLBody", .SharePointField = "TITBody"})
        objList.Mappings.dicList.Add("Resolved", New cMapping With {.OutlookField = "Resolved", .SharePointField = "TITResolved"})
        objList.Mappings.dicList.Add("ProblemStatus", New cMapping With {.OutlookField = "ProblemStatus", .SharePointField = "TITStatus"})
        Dim strKey As String = GetKeyName(SiteUrl, strName)
        objTeamSettings.objConfiguredListsMail.DicList.Add(strKey, objList)
        Assert.True(objTeamSettings.SaveConfiguredList("strTPS1", objTeamSettings.objConfiguredListsMail.ToStringValues))
        objTeamSettings.SaveTeamSettingsToRegistry()

        objSelectedConfigureList = objList
        For Each strSubject As String In arrSubjects
            Dim dicFields As New Dictionary(Of String, cNameValuePair)
            dicFields.Add("Title", New cNameValuePair With {.FieldName = "Title", .FieldValue = strSubject})
            dicFields.Add("TITBody", New cNameValuePair With {.FieldName = "TITBody", .FieldValue = "<p>" & strSubject & "</p>"})
            lstIDs.Add(mSharePoint.PerformSharePointOperation(mSharePoint.OperationMode.TicketMode, mSharePoint.SharePointActionMode.CreateNewTicket, dicFields, Nothing, 0, Nothing, False))
        Next
        Assert.True(lstIDs.All(Function(i) i > 0))
        Return strKey
    End Function

    ''' <summary>A field of a ticket as the SharePoint store holds it.</summary>
    Public Function GetField(intID As Integer, strField As String) As Object
        Dim ctx As New ClientContext(SiteUrl)
        Dim objItem As ListItem = ctx.Web.Lists.GetByTitle("Tickets").GetItemById(intID)
        ctx.Load(objItem)
        ctx.ExecuteQuery()
        Return objItem(strField)
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        mCommonCodes.DeleteRootKey()
        Try
            IO.Directory.Delete(StoreRoot, True)
        Catch
        End Try
    End Sub
End Class
