Imports System.IO
Imports Outlook = Microsoft.Office.Interop.Outlook
Imports AddinExpress.MSO
Imports PeldeNor.MSGExporter
Imports Xunit

''' <summary>
''' The jobs of the MSG Exporter add-in, each started as a person starts it in Outlook (a ribbon
''' button, a dialog of the add-in, its automation timer), then the rules they rest on.
''' </summary>
Public Class MSGExporterTests
    Implements IClassFixture(Of AddinFixture)

    Private ReadOnly F As AddinFixture

    Sub New(objFixture As AddinFixture)
        F = objFixture
        UiThread.DialogHandler = Nothing
        UiThread.SeenWindows.Clear()
        UiThread.Run(Sub()
                         objGlobalSettings.MSGNamingOption = FileNamingOptions.SubjectOnly
                         objGlobalSettings.DateFormatToUse = ""
                         objGlobalSettings.intOverwritePolicy = 0
                         objGlobalSettings.DeleteItemAfterExport = 0
                         objGlobalSettings.AllowCustomFolderByUser = 1
                     End Sub)
    End Sub

    Private Shared Function MsgFiles(strFolder As String) As String()
        Return Directory.GetFiles(strFolder, "*.msg").Select(Function(x) Path.GetFileName(x)).OrderBy(Function(x) x).ToArray()
    End Function

    ''' <summary>The subject stored in a .msg file (an Outlook message compound file).</summary>
    Private Shared Function MsgSubject(strFile As String) As String
        Using objMsg As New MsgReader.Outlook.Storage.Message(strFile)
            Return objMsg.Subject
        End Using
    End Function

    ' ---- jobs ----

    <Fact>
    Public Sub QuickExport_SavesTheSelectedMailsAsMsgFilesAndMarksThem()
        Dim strOut = F.NewFolder("quick")
        UiThread.Run(Sub()
                         objGlobalSettings.MSGGlobalFolderPath = strOut
                         F.SelectAll(F.Inbox)
                         F.AddinModule.cmdQuickExport.PerformClick(F.App.ActiveExplorer())
                         UiThread.Pump(300)
                     End Sub)
        Assert.Equal({"Invoice 4711.msg", "Meeting on Friday.msg"}, MsgFiles(strOut))
        Assert.Equal("Invoice 4711", MsgSubject(Path.Combine(strOut, "Invoice 4711.msg")))
        For Each objItem In F.Inbox.Items
            Assert.Equal("MEO", CStr(objItem.BillingInformation))
        Next
    End Sub

    <Fact>
    Public Sub ExportToMenu_RecentFolder_SavesTheSelectionThere()
        Dim strOut = F.NewFolder("recent")
        UiThread.Run(Sub()
                         objGlobalSettings.AddNewFolder(strOut)
                         F.SelectAll(F.Inbox)
                         Dim colItems = F.AddinModule.dnExportToCustomFolderMenu.OpenMenu(F.App.ActiveExplorer())
                         Assert.Equal("Choose Folder...", CType(colItems(0), ADXRibbonButton).Caption)
                         colItems.OfType(Of ADXRibbonButton)().Single(Function(b) b.SuperTip = strOut).PerformClick()
                         UiThread.Pump(300)
                     End Sub)
        Assert.Equal({"Invoice 4711.msg", "Meeting on Friday.msg"}, MsgFiles(strOut))
    End Sub

    <Fact>
    Public Sub ExportAllToFolder_BatchDialog_ExportsEveryItemOfTheFolder()
        Dim strOut = F.NewFolder("batch")
        Dim strTotal As String = ""
        UiThread.Run(Sub()
                         F.SelectAll(F.Inbox)
                         Dim frm As New frmBatchExport
                         frm.Show()
                         frm.optCustomFolder.Checked = True
                         frm.txtCustomFolder.Text = strOut
                         frm.cmdContinue.PerformClick()
                         strTotal = frm.lblTotal.Text
                         frm.Close()
                     End Sub)
        Assert.Equal("2 items exported in batch successfully!", strTotal)
        Assert.Equal({"Invoice 4711.msg", "Meeting on Friday.msg"}, MsgFiles(strOut))
    End Sub

    <Fact>
    Public Sub MsgFolderAndAutomation_OlderThan30Days_PutsOutOldItemsOnce()
        Dim strOut = F.NewFolder("archive")
        Dim intFirst, intSecond As Integer
        UiThread.Run(Sub()
                         Dim frm As New frmAttachmentFolder With {.objOutlookFolder = F.Archive, .strOutlookFolderPath = F.Archive.FolderPath}
                         frm.Show()
                         frm.optSeparate.Checked = True
                         frm.txtAttachmentFolderPathSeparate.Text = strOut
                         frm.optAutoOutputOlderDays.Checked = True
                         frm.cboDays.Text = "30"
                         frm.cmdOK.PerformClick()
                         Assert.Equal(strOut, GetAttachmentFolderPathSetByUser(F.Archive))
                         intFirst = CheckForOldItemsToOutput()
                         intSecond = CheckForOldItemsToOutput()
                         objGlobalSettings.objMonitoredFolders.dicList.Clear()
                         WriteAttachmentFolderPathToRegistry(F.Archive.FolderPath, "")
                     End Sub)
        Assert.Equal(2, intFirst)
        Assert.Equal(0, intSecond)
        Assert.Equal({"Old offer.msg", "Old order.msg"}, MsgFiles(strOut))
    End Sub

    <Fact>
    Public Sub MsgFolderAndAutomation_WhenReceived_PutsOutEachNewItem()
        Dim strOut = F.NewFolder("received")
        Dim objFolder As Outlook.MAPIFolder = Nothing
        UiThread.Run(Sub()
                         objFolder = F.Inbox.Parent.Folders.Add("Incoming " & Guid.NewGuid().ToString("N").Substring(0, 6))
                         Dim frm As New frmAttachmentFolder With {.objOutlookFolder = objFolder, .strOutlookFolderPath = objFolder.FolderPath}
                         frm.Show()
                         frm.optSeparate.Checked = True
                         frm.txtAttachmentFolderPathSeparate.Text = strOut
                         frm.optAutoOutputWhenReceived.Checked = True
                         frm.cmdOK.PerformClick()
                         Dim objMail As Object = objFolder.Items.Add(Outlook.OlItemType.olMailItem)
                         objMail.Subject = "Order 99"
                         objMail.Save()
                         UiThread.Pump(300)
                         objGlobalSettings.objMonitoredFolders.dicList.Clear()
                         RefreshMonitorMailFolders(True)
                         WriteAttachmentFolderPathToRegistry(objFolder.FolderPath, "")
                     End Sub)
        Assert.Equal({"Order 99.msg"}, MsgFiles(strOut))
        Assert.Equal("MEO", CStr(objFolder.Items(1).BillingInformation))
    End Sub

    <Fact>
    Public Sub SummaryReport_ListsTheItemsOlderThanThePeriod()
        Dim lstRows As New List(Of String)
        Dim strResult As String = ""
        UiThread.Run(Sub()
                         F.SelectAll(F.Archive)
                         Dim frm As New frmOldEmails
                         frm.Show()
                         frm.chkExcludeExportedItems.Checked = False
                         frm.cmdShow.PerformClick()
                         For Each li As ListViewItem In frm.Lv.Items
                             lstRows.Add(li.Text.Substring(li.Text.IndexOf(" ") + 1))
                         Next
                         strResult = frm.lblResult.Text
                         frm.Close()
                     End Sub)
        ' "This Year" is the default period: the two mails from 2020, not yesterday's.
        Assert.Equal({"Old offer", "Old order"}, lstRows.OrderBy(Function(x) x).ToArray())
        Assert.EndsWith(": (2)", strResult)
    End Sub

    <Fact>
    Public Sub MappedFoldersInfo_ListsEachFolderWithItsMsgFolder()
        Dim strGlobal = F.NewFolder("mapped")
        Dim dicRows As New Dictionary(Of String, String)
        UiThread.Run(Sub()
                         objGlobalSettings.MSGGlobalFolderPath = strGlobal
                         Dim frm As New frmMappedFolders
                         frm.Show()
                         frm.cmdGenerate.PerformClick()
                         For Each li As ListViewItem In frm.lv.Items
                             If li.SubItems.Count > 1 Then dicRows(li.Text) = li.SubItems(1).Text
                         Next
                         frm.Close()
                     End Sub)
        Assert.Equal(strGlobal, dicRows("\\Mailbox\Inbox"))
        Assert.True(dicRows.ContainsKey("\\Mailbox\Archive"))
    End Sub

    <Fact>
    Public Sub SettingsDialog_SavesNamingDateFormatAndOverwritePolicy()
        Dim objRead As New cSettings
        UiThread.Run(Sub()
                         Dim frm As New frmSettings
                         frm.Show()
                         frm.optNamingRDSubject.Checked = True
                         frm.cboDateFormat.SelectedItem = "yyyy-MM-dd"
                         frm.optRandom.Checked = True
                         frm.cmdOK.PerformClick()
                         frm.Close()
                         objRead.ReadSettings()
                     End Sub)
        Assert.Equal(FileNamingOptions.ReceivedDataPlusSubject, objRead.MSGNamingOption)
        Assert.Equal("yyyy-MM-dd", objRead.DateFormatToUse)
        Assert.Equal(2, objRead.intOverwritePolicy)
    End Sub

    <Fact>
    Public Sub AboutButton_ShowsVersionAndTrialDaysLeft()
        UiThread.Run(Sub()
                         F.AddinModule.cmdAbout.PerformClick()
                         UiThread.Pump(300)
                     End Sub)
        Dim strAbout = UiThread.SeenWindows.Single(Function(x) x.StartsWith("About PeldeNor MSG Exporter"))
        Assert.Contains("days left to evaluate the product", strAbout)
    End Sub

    <Fact>
    Public Sub LicenseButton_KeyIsRefusedWithoutTheLicenceServer()
        Dim strWarning As String = ""
        UiThread.DialogHandler = Function(frm As Form)
                                     Dim objLicense = TryCast(frm, fLicense)
                                     If objLicense Is Nothing Then Return False
                                     objLicense.txtEmail.Text = "someone@example.org"
                                     objLicense.txtKey.Text = "ABCD-1234-EFGH"
                                     objLicense.cmdRegister.PerformClick()
                                     strWarning = objLicense.lblWarning.Text
                                     objLicense.Close()
                                     Return True
                                 End Function
        UiThread.Run(Sub()
                         F.AddinModule.cmdRegisterRibbon.PerformClick()
                         UiThread.Pump(300)
                         Assert.False(blnRegistered)
                         Assert.True(F.AddinModule.cmdQuickExport.Visible)
                     End Sub)
        Assert.StartsWith("Invalid License Information!", strWarning)
    End Sub

    <Fact>
    Public Sub CheckForNewVersion_WithoutConnection_SaysSo()
        UiThread.Run(Sub()
                         F.AddinModule.cmdCheckNewVersion.PerformClick()
                         UiThread.Pump(300)
                     End Sub)
        Assert.Contains(UiThread.SeenWindows, Function(x) x.Contains("No Internet Connection available!"))
    End Sub

    ' ---- rules ----

    <Fact>
    Public Sub FileName_FollowsTheNamingOptionAndDateFormat()
        Dim strDate, strSender As String
        UiThread.Run(Sub()
                         Dim objItem = F.Inbox.Items.Cast(Of Object)().Single(Function(x) x.Subject = "Invoice 4711")
                         objGlobalSettings.MSGNamingOption = FileNamingOptions.ReceivedDataPlusSubject
                         objGlobalSettings.DateFormatToUse = "yyyy-MM-dd"
                         strDate = GetMSGFileName(objItem)
                         objGlobalSettings.MSGNamingOption = FileNamingOptions.SenderPlusSubject
                         strSender = GetMSGFileName(objItem)
                     End Sub)
        Assert.Equal("2026-12-01 Invoice 4711.msg", strDate)
        Assert.Equal("Anna Berg Invoice 4711.msg", strSender)
    End Sub

    <Fact>
    Public Sub ExistingFile_IsKeptOverwrittenOrSavedBesideByPolicy()
        Dim strOut = F.NewFolder("policy")
        Dim strFile = Path.Combine(strOut, "Invoice 4711.msg")
        File.WriteAllText(strFile, "older file")
        Dim blnKept, blnBeside, blnOverwritten As Boolean
        UiThread.Run(Sub()
                         Dim objItem = F.Inbox.Items.Cast(Of Object)().Single(Function(x) x.Subject = "Invoice 4711")
                         objGlobalSettings.intOverwritePolicy = 0
                         blnKept = ProcessEmail(objItem, True, strOut, False, False)
                         objGlobalSettings.intOverwritePolicy = 2
                         blnBeside = ProcessEmail(objItem, True, strOut, False, False)
                         objGlobalSettings.intOverwritePolicy = 1
                         blnOverwritten = ProcessEmail(objItem, True, strOut, False, False)
                     End Sub)
        Assert.False(blnKept)
        Assert.True(blnBeside)
        Assert.True(blnOverwritten)
        Assert.Equal("Invoice 4711", MsgSubject(strFile))
        Assert.Equal(2, MsgFiles(strOut).Length)
        Assert.Matches("^Invoice 4711_\d{6}\.msg$", MsgFiles(strOut).Single(Function(x) x <> "Invoice 4711.msg"))
    End Sub

    <Fact>
    Public Sub TrialOver_HidesTheExportButtons()
        Dim blnDuringTrialOver, blnAfterRenewedMarker As Boolean
        UiThread.Run(Sub()
                         Try
                             ' the trial marker of an installation 40 days old
                             WriteLicenseXML(fncBuildRegText(fncGetUniqueString(), Date.Now.AddDays(-40)))
                             subStartingPoint(True)
                             blnDuringTrialOver = F.AddinModule.cmdQuickExport.Visible Or F.AddinModule.dnExportToCustomFolderMenu.Visible Or blnEval
                         Finally
                             subMarkItem(False)
                             subStartingPoint(True)
                             blnAfterRenewedMarker = F.AddinModule.cmdQuickExport.Visible And blnEval
                         End Try
                     End Sub)
        Assert.False(blnDuringTrialOver)
        Assert.Contains(UiThread.SeenWindows, Function(x) x.StartsWith("License Information"))
        Assert.True(blnAfterRenewedMarker)
    End Sub

    <Fact>
    Public Sub AdminSettingsFile_AppliesTheTeamSettings()
        Dim strShare = F.NewFolder("share")
        Dim strGlobal = F.NewFolder("teamglobal")
        Dim strXml = Path.Combine(strShare, "MSGExporterSettingsInfo.xml")
        File.WriteAllText(strXml, "<?xml version=""1.0""?><MSGExporterSettings><MSGGlobalFolderPath>" & strGlobal &
                          "</MSGGlobalFolderPath><MSGNamingOption>4</MSGNamingOption><TeamSettingsPath>" & strXml & "</TeamSettingsPath></MSGExporterSettings>")
        Dim strTeamPath As String = ""
        UiThread.Run(Sub()
                         Try
                             Dim frm As New frmConnectToSettings
                             frm.Show()
                             frm.txtUNCPath.Text = strShare
                             frm.cmdOK.PerformClick()
                             Assert.Equal(strGlobal, objGlobalSettings.MSGGlobalFolderPath)
                             Assert.Equal(FileNamingOptions.SubjectOnly, objGlobalSettings.MSGNamingOption)
                             Assert.True(IsEnterpriseSetup)
                             strTeamPath = ReadSettingFromRegistry("", "TeamSettingsPath", "")
                         Finally
                             WriteSettingToRegistry("", "TeamSettingsPath", "")
                             objGlobalSettings.TeamSettingsPath = ""
                             IsEnterpriseSetup = False
                         End Try
                     End Sub)
        Assert.Equal(strXml, strTeamPath)
    End Sub
End Class
