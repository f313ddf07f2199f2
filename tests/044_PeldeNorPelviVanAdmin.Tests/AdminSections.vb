Imports System.IO
Imports PeldeNor.PelviVanAdmin

''' <summary>
''' The admin program's other sections, each opened through modMain.subLoadSection on a team
''' database and answered as a person would.
''' </summary>
<Collection("registry")>
Public Class AdminSectionJobs

    <Fact>
    Public Sub AdminConfiguresTheKBFolders()
        OpenTeamDatabase()
        RunSection(Of fChooseCommonLists)(eAdminSections.eAS_CommonLists,
            Sub(f)
                f.txtFolderName.Text = "Network KB"
                f.txtFolderPath.Text = "\\Mailbox - Team\KB\Network"
                CType(f.Controls.Find("cmdNew", True)(0), Button).PerformClick()
            End Sub, "cbSave")
        Dim objRead As cTeamSettings = ReadBack()
        Assert.Equal("Network KB", objRead.GetCommonConfigureListFromKey("\\Mailbox - Team\KB\Network").FolderName)
        Assert.Empty(ErrorReports)
    End Sub

    <Fact>
    Public Sub AdminDefinesCustomFields()
        OpenTeamDatabase()
        RunSection(Of frmCustomFields)(eAdminSections.eAS_Fields,
            Sub(f)
                Assert.True(f.AddField("Product", "Text"))
                Assert.True(f.AddField("Fixed in", "Date/Time"))
            End Sub, "cmdOK")
        Dim objRead As cTeamSettings = ReadBack()
        Assert.Equal("Text", objRead.objCustomFields.dicList("Product").Type)
        Assert.Equal("Date/Time", objRead.objCustomFields.dicList("Fixed in").Type)
        Assert.Empty(ErrorReports)
    End Sub

    <Fact>
    Public Sub AdminEditsTheNewKBNotification()
        OpenTeamDatabase()
        Const NEW_TEXT As String = "<p>New article #[KB_ID]: [KB_SUBJECT]</p>"
        RunSection(Of frmTemplates)(eAdminSections.eAS_Templates,
            Sub(f) f.txtTemplate.Text = NEW_TEXT, "cmdSave")
        Dim objRead As cTeamSettings = ReadBack()
        Assert.Equal(NEW_TEXT, objRead.MessageTemplates.GetValue(LANG_TEMPLATE_NOTIFY_ALL_TECHNICIANS_ON_NEW_KB_PUBLICATION))
        Assert.Empty(ErrorReports)
    End Sub

    <Fact>
    Public Sub AdminSetsTheAdvancedOptions()
        OpenTeamDatabase()
        RunSection(Of frmSettings)(eAdminSections.eAS_Settings,
            Sub(f)
                CType(f.Controls.Find("chkDontAllowUsersToGenerateKBs", True)(0), CheckBox).Checked = True
                CType(f.Controls.Find("optPlacementOfIDEnd", True)(0), RadioButton).Checked = True
            End Sub, "cmdOK")
        ' kept in the team settings cache the clients read
        Dim objRead As New cTeamSettings
        objRead.ReadSettingsFromRegistry()
        Assert.NotEqual(0, objRead.intDontAllowUsersToGenerateKBs)
        Assert.Equal(1, objRead.intIDPlacement)
        Assert.Empty(ErrorReports)
    End Sub
End Class
