Imports Microsoft.SharePoint.Client

''' <summary>
''' The admin program's jobs: the team settings list, the team options and the field mapping of a
''' list, each read back the way the client program reads them (a CAML query on the settings list).
''' </summary>
Public Class AdminJobs

    <Fact>
    Public Sub TeamOptionsAreSavedToTheSettingsListAndReadBack()
        Using site As New TestSite
            site.ConnectSettingsList()

            Dim frm As New frmSettings
            frm.Show()
            TestSite.Ctl(Of CheckBox)(frm, "chkNotAllowRePublish").Checked = True
            TestSite.Ctl(Of CheckBox)(frm, "chkUploadAttachments").Checked = False
            TestSite.Ctl(Of Button)(frm, "cmdOK").PerformClick()

            objTeamSettings = New cTeamSettings
            Assert.True(objTeamSettings.ReadTeamSettingsFromSharePoint(True))
            Assert.NotEqual(0, objTeamSettings.intDontAllowRepublish)
            Assert.Equal(0, objTeamSettings.intRetainAttachmentsInSharePoint)
            Assert.True(mLicense.blnEval)
        End Using
    End Sub

    <Fact>
    Public Sub CommonListWithNewColumnsIsMappedAndReadBack()
        Using site As New TestSite
            site.ConnectSettingsList()

            Dim chooser As New fChooseSharePointList With {.SelectedSiteURL = site.SiteUrl}
            chooser.Show()
            TestSite.Ctl(Of TextBox)(chooser, "txtNewList").Text = "Published Mail"
            TestSite.Ctl(Of Button)(chooser, "cmdNewList").PerformClick()
            Assert.Contains("Published Mail", TestSite.Ctl(Of ListBox)(chooser, "lstLists").Items.Cast(Of String))
            Assert.True(chooser.SelectList(site.SiteUrl, "Published Mail"))

            PreviousSelectedTab = Microsoft.Office.Interop.Outlook.OlItemType.olMailItem
            Dim dlg As New fCommonMappings With {.ConfigureListSetting = New cConfiguredList}
            dlg.UseChosenList(chooser.SelectedSiteURL, chooser.SelectedListName, chooser.SelectedListGUID)
            Assert.True(dlg.AddColumn("Sender", FieldType.Text))
            Assert.True(dlg.AddColumn("Received", FieldType.DateTime))
            dlg.SetMapping("Sender", "SenderName")
            dlg.SetMapping("Received", "ReceivedTime")
            Assert.True(dlg.SaveMappings())

            objTeamSettings = New cTeamSettings
            Assert.True(objTeamSettings.ReadTeamSettingsFromSharePoint(True))
            Dim objList = objTeamSettings.GetCommonConfigureListFromKeyAndItemType(Microsoft.Office.Interop.Outlook.OlItemType.olMailItem, GetKeyName(chooser.SelectedSiteURL, "Published Mail"))
            Assert.NotNull(objList)
            Assert.Equal("Subject", objList.dicMappings("Title"))
            Assert.Equal("SenderName", objList.dicMappings("Sender"))
            Assert.Equal("ReceivedTime", objList.dicMappings("Received"))
        End Using
    End Sub

End Class
