Imports Microsoft.SharePoint.Client

''' <summary>
''' The jobs of the team library (049) that its programs rest on: the team settings kept in the
''' registry cache, a ticket written to a configured SharePoint list and read back.
''' </summary>
Public Class HelperJobs

    <Fact>
    Public Sub TeamSettingsGoToTheRegistryCacheAndBack()
        Using site As New TestSite
            Assert.True(TestSite.ReadTeamSettings())
            objTeamSettings.strCommonAccount = "cache@example.com"
            objTeamSettings.dicTechnicians.FromString(EncodeValue("Ann Tech") & ";" & "ann@example.com")
            objTeamSettings.SaveTeamSettingsToRegistry()

            Dim objCached As New cTeamSettings
            objCached.ReadSettingsFromLocalCache()
            Assert.Equal("cache@example.com", objCached.strCommonAccount)
        End Using
    End Sub

    <Fact>
    Public Sub TicketIsWrittenToTheConfiguredListAndReadBack()
        Using site As New TestSite
            Assert.True(TestSite.ReadTeamSettings())
            Dim objConnection As New cSharePointConnection With {.ServerPath = site.SiteUrl}
            Dim strGUID As String = ""
            Assert.True(objConnection.CreateNewList("Tickets", "Helpdesk tickets", ListTemplateType.GenericList, strGUID))
            objConnection.ListName = "Tickets"
            Assert.True(objConnection.AddNewFields(New Collection From {mSharePoint.NewFieldSP(False, "TITBody", FieldType.Note, False, mSharePoint.SPNoteFieldType.RichTextFullHtml), mSharePoint.NewFieldSP(False, "TITResolved", FieldType.Boolean)}))

            objSelectedConfigureList = New cConfiguredList With {.ListSiteURL = site.SiteUrl, .ListName = "Tickets", .ListGUID = "", .PrefixCode = "HD", .Mappings = New cMappings}
            objSelectedConfigureList.Mappings.dicList.Add("Subject", New cMapping With {.OutlookField = "Subject", .SharePointField = "Title"})
            objSelectedConfigureList.Mappings.dicList.Add("HTMLBody", New cMapping With {.OutlookField = "HTMLBody", .SharePointField = "TITBody"})
            objSelectedConfigureList.Mappings.dicList.Add("Resolved", New cMapping With {.OutlookField = "Resolved", .SharePointField = "TITResolved"})

            Dim dicFields As New Dictionary(Of String, cNameValuePair)
            dicFields.Add("Title", New cNameValuePair With {.FieldName = mSharePoint.GetSharePointFieldName("Subject"), .FieldValue = "Printer jams"})
            dicFields.Add("TITBody", New cNameValuePair With {.FieldName = mSharePoint.GetSharePointFieldName("HTMLBody"), .FieldValue = "<p>The printer on floor 2 jams.</p>"})
            Dim intID As Integer = mSharePoint.PerformSharePointOperation(mSharePoint.OperationMode.TicketMode, mSharePoint.SharePointActionMode.CreateNewTicket, dicFields, Nothing, 0, Nothing, False)
            Assert.True(intID > 0)

            Dim blnMissing As Boolean, blnResolved As Boolean
            Assert.Contains("floor 2 jams", mSharePoint.GetIssueBodyFromSharepointItem(intID, blnMissing, blnResolved))
            Assert.False(blnMissing)
            Assert.False(blnResolved)
            Assert.True(mSharePoint.ItemIDExistsInSharePointList(intID, mSharePoint.OperationMode.TicketMode))
        End Using
    End Sub

End Class
