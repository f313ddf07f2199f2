Imports AddinExpress.MSO
Imports Outlook = Microsoft.Office.Interop.Outlook

''' <summary>
''' The jobs of the SharePoint Publisher add-in as a person starts them in Outlook (the ribbon of
''' the main window), then the rules they rest on.
''' </summary>
Public Class PublisherAddinTests
    Implements IClassFixture(Of AddinFixture)

    Private ReadOnly F As AddinFixture

    Sub New(objFixture As AddinFixture)
        F = objFixture
        F.Settle()
        UiThread.DialogHandler = Nothing
        UiThread.SeenWindows.Clear()
    End Sub

    ' ---- jobs ----

    <Fact>
    Public Sub PublishTo_CommonList_PublishesTheSelectedMailThroughTheClientProgram()
        UiThread.Run(Sub()
                         Dim objExplorer = F.SelectItem(F.Inbox, F.Mail)
                         Dim dnPublishToM = F.Ctl(Of ADXRibbonMenu)("dnPublishToM")
                         Dim objButton = dnPublishToM.OpenMenu(objExplorer).OfType(Of ADXRibbonButton)().Single()
                         Assert.Equal("Common List - Published Mail (" & F.SiteUrl & ")", objButton.Caption)
                         objButton.PerformClick(objExplorer)
                     End Sub)
        Dim objItem = Assert.Single(F.WaitForListItems(F.Subject, 1))
        Assert.Equal("Please find our offer below.", CStr(objItem("MailBody")))
    End Sub

    <Fact>
    Public Sub PublishFolderTo_PublishesEveryItemOfTheFolder()
        Dim strSubject = "Folder item " & Guid.NewGuid().ToString("N").Substring(0, 6)
        UiThread.Run(Sub()
                         F.NewMail(strSubject, "Published with its folder.")
                         Dim objExplorer = F.SelectItem(F.Inbox, Nothing)
                         Dim objButton = F.Ctl(Of ADXRibbonMenu)("dnPublishToFolderM").OpenMenu(objExplorer).OfType(Of ADXRibbonButton)().Single()
                         Assert.StartsWith("*COMMON**FOLDER*", objButton.SuperTip)
                         objButton.PerformClick(objExplorer)
                     End Sub)
        Assert.Equal("Published with its folder.", CStr(Assert.Single(F.WaitForListItems(strSubject, 1))("MailBody")))
    End Sub

    <Fact>
    Public Sub Update_PublishesTheChangedItemOverItsSharePointItem()
        Dim strSubject = "Update " & Guid.NewGuid().ToString("N").Substring(0, 6)
        Dim intID As Integer
        UiThread.Run(Sub()
                         Dim objMail = F.PublishedMail(strSubject)
                         intID = CInt(objMail.UserProperties.Find("SharePointItemID").Value)
                         objMail.Body = "Second version."
                         objMail.Save()
                         Dim objExplorer = F.SelectItem(F.Inbox, objMail)
                         Dim cmdUpdateM = F.Ctl(Of ADXRibbonButton)("cmdUpdateM")
                         Assert.Equal("Update #" & intID, cmdUpdateM.Caption)
                         cmdUpdateM.PerformClick(objExplorer)
                     End Sub)
        Dim objWatch = Stopwatch.StartNew()
        Do While CStr(Assert.Single(F.WaitForListItems(strSubject, 1))("MailBody")) <> "Second version." And objWatch.ElapsedMilliseconds < 60000
            Threading.Thread.Sleep(500)
        Loop
        Dim objItem = Assert.Single(F.WaitForListItems(strSubject, 1))
        Assert.Equal(intID, objItem.Id)
        Assert.Equal("Second version.", CStr(objItem("MailBody")))
    End Sub

    <Fact>
    Public Sub Delete_WithdrawsThePublishedItemFromSharePoint()
        Dim strSubject = "Withdraw " & Guid.NewGuid().ToString("N").Substring(0, 6)
        UiThread.Run(Sub()
                         objTeamSettings.intDeleteSharePointItemWhenOutlookItemIsDeleted = -1
                         Dim objMail = F.PublishedMail(strSubject)
                         Dim objExplorer = F.SelectItem(F.Inbox, objMail)
                         Dim cmdDeleteM = F.Ctl(Of ADXRibbonButton)("cmdDeleteM")
                         Assert.True(cmdDeleteM.Visible)
                         cmdDeleteM.PerformClick(objExplorer)
                     End Sub)
        Assert.Empty(F.WaitForListItems(strSubject, 0))
    End Sub

    <Fact>
    Public Sub Untag_RemovesThePublishedTagsFromTheItem()
        UiThread.Run(Sub()
                         Dim objMail = F.PublishedMail("Untag " & Guid.NewGuid().ToString("N").Substring(0, 6))
                         Dim objExplorer = F.SelectItem(F.Inbox, objMail)
                         Dim cmdUntagM = F.Ctl(Of ADXRibbonButton)("cmdUntagM")
                         Assert.True(cmdUntagM.Visible)
                         cmdUntagM.PerformClick(objExplorer)
                         Assert.Null(objMail.UserProperties.Find("SharePointItemID"))
                         Assert.Null(objMail.UserProperties.Find("SharePointList"))
                     End Sub)
    End Sub

    <Fact>
    Public Sub CurrentView_PublisherView_IsAppliedToTheFolder()
        UiThread.Run(Sub()
                         Dim objExplorer = F.SelectItem(F.Inbox, F.Mail)
                         Dim objButton = F.Ctl(Of ADXRibbonMenu)("dnViewsM").OpenMenu(objExplorer).OfType(Of ADXRibbonButton)().First(Function(b) b.Caption = "Items grouped by SharePoint List")
                         objButton.PerformClick(objExplorer)
                         Assert.Equal("Items grouped by SharePoint List", F.Inbox.CurrentView.Name)
                         Assert.Contains("SharePointList", F.Inbox.CurrentView.XML)
                     End Sub)
    End Sub

    <Fact>
    Public Sub AutomaticPublishing_SavesTheMonitoredFolderAndPublishesItsItems()
        UiThread.DialogHandler = Function(frm)
                                     If TypeOf frm Is frmAuto Then
                                         ' Outlook's part: its folder picker (Pick Folder...) answers with the Inbox.
                                         CType(Field(frm, "txtFolder"), TextBox).Text = F.Inbox.FolderPath
                                         CType(Field(frm, "cmdAddFolder"), Button).Enabled = True
                                         CType(Field(frm, "cmdAddFolder"), Button).PerformClick()
                                         CType(Field(frm, "FPS"), FarPoint.Win.Spread.FpSpread).ActiveSheet.SetText(0, 1, "Common List - Published Mail (" & F.SiteUrl & ")")
                                         ' Saved after this window check returns: saving opens the next window.
                                         frm.BeginInvoke(New MethodInvoker(Sub() CType(Field(frm, "cmdSave"), Button).PerformClick()))
                                         Return True
                                     ElseIf TypeOf frm Is frmProcessAllItems Then
                                         ' The items already in the new folder are published now.
                                         frm.BeginInvoke(New MethodInvoker(Sub() CType(Field(frm, "cmdProcess"), Button).PerformClick()))
                                         Return True
                                     End If
                                     Return False
                                 End Function
        Dim strSubject = "Existing item " & Guid.NewGuid().ToString("N").Substring(0, 6)
        UiThread.Run(Sub()
                         F.NewMail(strSubject, "Was in the folder before.")
                         F.Ctl(Of ADXRibbonButton)("cmdAutomationM").PerformClick(F.SelectItem(F.Inbox, Nothing))
                     End Sub)
        Assert.Equal("Was in the folder before.", CStr(Assert.Single(F.WaitForListItems(strSubject, 1))("MailBody")))
        Dim objList As New cMonitoredFolderDataList
        objList.FromText(ReadSettingFromRegistry("", "PersonalMonitoredFoldersList", ""))
        Dim objData = Assert.Single(objList.dicList.Values)
        Assert.Equal(F.Inbox.EntryID, objData.EntryID)
        Assert.Equal("*COMMON*" & GetKeyName(F.SiteUrl, "Published Mail"), objData.ListKey)
        Assert.True(objData.blnActive)
        ' the Inbox stays unwatched for the other tests
        UiThread.Run(Sub() StopAutomatedMonitoring())
    End Sub

    <Fact>
    Public Sub PersonalSettings_AreSavedForTheClientProgram()
        UiThread.DialogHandler = Function(frm)
                                     If TypeOf frm Is frmPersonalSettings Then
                                         CType(Field(frm, "chkOpenPublishedList"), CheckBox).Checked = True
                                         CType(Field(frm, "cmdOK"), Button).PerformClick()
                                         Return True
                                     End If
                                     Return False
                                 End Function
        UiThread.Run(Sub() F.Ctl(Of ADXRibbonButton)("cmdPersonalSettingsM").PerformClick(F.SelectItem(F.Inbox, Nothing)))
        Assert.Equal("1", ReadSettingFromRegistry("", "OpenPublishedItemInWebBrowser", ""))
    End Sub

    <Fact>
    Public Sub SyncSettings_ReadsTheTeamSettingsAgainFromTheSettingsList()
        ' The administrator changed a team option on the settings list; this user's copy lacks it.
        UiThread.Run(Sub()
                         objTeamSettings.intUpgradeDisplayMessage = -1
                         Assert.True(objTeamSettings.SaveOtherSettingsToSharePointItem())
                     End Sub)
        Using k = Microsoft.Win32.Registry.CurrentUser.OpenSubKey(mCommonCodes.strRegistryRoot, True)
            k.DeleteValue("intUpgradeDisplayMessage", False)
        End Using
        UiThread.Run(Sub() F.Ctl(Of ADXRibbonButton)("cmdSyncSettingsM").PerformClick(F.SelectItem(F.Inbox, Nothing)))
        Dim objWatch = Stopwatch.StartNew()
        Do While ReadSettingFromRegistry("", "intUpgradeDisplayMessage", "") = "" And objWatch.ElapsedMilliseconds < 60000
            Threading.Thread.Sleep(500)
        Loop
        Assert.Equal("-1", ReadSettingFromRegistry("", "intUpgradeDisplayMessage", ""))
    End Sub

    Private Shared Function Field(obj As Object, strName As String) As Object
        Dim f = obj.GetType().GetField(strName, Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Public)
        If f IsNot Nothing Then Return f.GetValue(obj)
        Return obj.GetType().GetProperty(strName, Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Public).GetValue(obj)
    End Function

    ' ---- rules ----

    <Fact>
    Public Sub PublishMenus_AreShownOnlyForFoldersWithAConfiguredList()
        UiThread.Run(Sub()
                         Dim objExplorer = F.SelectItem(F.Inbox, F.Mail)
                         Assert.Equal(1, GetAllConfiguredSharePointListsCountForOutlookFolder(F.Inbox))
                         Dim objCalendar = F.App.GetNamespace("MAPI").GetDefaultFolder(Outlook.OlDefaultFolders.olFolderCalendar)
                         Assert.Equal(0, GetAllConfiguredSharePointListsCountForOutlookFolder(objCalendar))
                     End Sub)
    End Sub

    <Fact>
    Public Sub ClientMessage_ThroughThePipe_IsShownAsANotice()
        subSendMessage("100042")
        Dim strShown As String = ""
        UiThread.Run(Sub()
                         UiThread.Pump(8000, Function() fPopupMessage IsNot Nothing AndAlso UiThread.Texts(fPopupMessage).Contains("#42"))
                         strShown = UiThread.Texts(fPopupMessage)
                     End Sub)
        Assert.Contains("The item has been published to SharePoint as #42.", strShown)
    End Sub

End Class
