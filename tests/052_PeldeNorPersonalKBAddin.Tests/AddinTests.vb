Imports Outlook = Microsoft.Office.Interop.Outlook
Imports PeldeNor.PersonalKBAddin

''' <summary>
''' The add-in's jobs, each started as a person starts it in Outlook (a ribbon button or menu
''' item), on the mailbox of the fixture, then the rules they rest on.
''' </summary>
<Collection("Outlook with the add-in")>
Public Class AddinTests

    Private ReadOnly F As AddinFixture

    Sub New(objFixture As AddinFixture)
        F = objFixture
        UiThread.DialogHandler = Nothing
        UiThread.SeenWindows.Clear()
    End Sub

    Private Shared Function Find(Of T As Control)(objForm As Form, strName As String) As T
        Return CType(objForm.Controls.Find(strName, True).First(), T)
    End Function

    Private Shared Sub Click(objForm As Form, strButton As String)
        Find(Of Button)(objForm, strButton).PerformClick()
    End Sub

    ''' <summary>An article as "Raise KB In..." leaves it in the KB folder.</summary>
    Private Function NewArticle(strSubject As String, strBody As String, intID As Integer) As Object
        Dim objKB As Object = F.KBFolder.Items.Add(KB_MESSAGE_CLASSS)
        objKB.Subject = strSubject
        objKB.Body = strBody
        If intID > 0 Then objKB.UserProperties.Add(KB_ID, Outlook.OlUserPropertyType.olText).Value = CStr(intID)
        objKB.UserProperties.Add(KB_SHAREPOINTLIST, Outlook.OlUserPropertyType.olText).Value = F.KBFolderPath
        objKB.Save()
        Return objKB
    End Function

    <Fact>
    Public Sub RaiseKBIn_SavesTheSelectedMailAsAnArticleWithTheNextID()
        Dim lstArticles As List(Of Object) = Nothing
        UiThread.Run(Sub()
                         F.SelectNewMail("Printer offline after sleep", "Switch off the sleep mode of the printer.")
                         F.ClickMenuItem("dnPublishToE", "My KB")
                         lstArticles = F.Articles()
                     End Sub)
        Dim objKB = lstArticles.FirstOrDefault(Function(x) CStr(x.Subject).EndsWith("Printer offline after sleep"))
        Assert.True(objKB IsNot Nothing, String.Join(vbLf, UiThread.SeenWindows))
        Assert.Equal(KB_MESSAGE_CLASSS, CStr(objKB.MessageClass))
        Assert.Equal("Switch off the sleep mode of the printer.", CStr(objKB.Body))
        Dim intID As Integer = CInt(objKB.UserProperties.Find(KB_ID).Value)
        Assert.True(intID > 1000)
        ' the ID sorts as text (KB.IDS) and stands in the subject (the option is on by default)
        Assert.Equal(CStr(intID + 100000000L), CStr(objKB.UserProperties.Find(KB_IDS).Value))
        Assert.Equal("[KB-" & intID & "] Printer offline after sleep", CStr(objKB.Subject))
        Assert.Equal(F.KBFolderPath, CStr(objKB.UserProperties.Find(KB_SHAREPOINTLIST).Value))
    End Sub

    <Fact>
    Public Sub ReplyWithKB_SearchesTheKBAndEmbedsTheChosenArticleInTheReply()
        Dim objReply As Object = Nothing
        Dim intNodes As Integer = -1
        UiThread.DialogHandler = Function(objForm)
                                     If objForm.GetType().Name <> "frmSelectKB" Then Return False
                                     ' the person ticks the KB folder, searches for "toner", clicks the article
                                     Dim cmbFolders = Find(Of CheckComboBoxTest.CheckedComboBox)(objForm, "cmbFolders")
                                     cmbFolders.SetItemChecked(0, True)
                                     Find(Of TextBox)(objForm, "tbKeywords").Text = "toner"
                                     Click(objForm, "cbSearch")
                                     Dim tvKB = Find(Of TreeView)(objForm, "tvKB")
                                     ' the search marks the articles that hold the words
                                     Dim colArticles = tvKB.Nodes.Cast(Of TreeNode)().SelectMany(Function(n) AllNodes(n)).Where(Function(n) CStr(n.Tag) <> "category" AndAlso CStr(n.Tag) <> "type" AndAlso CStr(n.Tag) <> "parent" AndAlso n.BackColor = Color.MistyRose).ToList()
                                     intNodes = colArticles.Count
                                     Dim objNode = colArticles.First()
                                     tvKB.SelectedNode = objNode
                                     objForm.GetType().GetMethod("tvKB_NodeMouseClick", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(objForm, {tvKB, New TreeNodeMouseClickEventArgs(objNode, MouseButtons.Left, 1, 0, 0)})
                                     Find(Of RadioButton)(objForm, "optHTML").Checked = True
                                     Find(Of CheckBox)(objForm, "chkSendDirectly").Checked = False
                                     Click(objForm, "cmdInsert")
                                     Return True
                                 End Function
        UiThread.Run(Sub()
                         NewArticle("Toner smears", "Replace the toner cartridge and run a cleaning page.", 2001)
                         NewArticle("VPN drops", "Renew the VPN certificate.", 2002)
                         F.SelectNewMail("Prints are smeared", "Every page has grey lines.")
                         Dim intBefore As Integer = F.App.Inspectors.Count
                         F.Control("cmdReplyWithKBE2").PerformClick(F.App.ActiveExplorer())
                         If F.App.Inspectors.Count > intBefore Then objReply = F.App.Inspectors(F.App.Inspectors.Count).CurrentItem
                     End Sub)
        Assert.True(objReply IsNot Nothing, String.Join(vbLf, UiThread.SeenWindows))
        Assert.Equal(1, intNodes)
        Assert.StartsWith("RE:", CStr(objReply.Subject), StringComparison.OrdinalIgnoreCase)
        Assert.Contains("Replace the toner cartridge and run a cleaning page.", CStr(objReply.HTMLBody))
        Assert.DoesNotContain("Renew the VPN certificate.", CStr(objReply.HTMLBody))
        ' marked as the add-in's reply: left unsent, its draft is removed when its window closes
        Assert.Equal(CONST_TIT_REPLY, CStr(objReply.BillingInformation))
    End Sub

    Private Shared Function AllNodes(objNode As TreeNode) As IEnumerable(Of TreeNode)
        Return {objNode}.Concat(objNode.Nodes.Cast(Of TreeNode)().SelectMany(Function(n) AllNodes(n)))
    End Function

    <Fact>
    Public Sub NewEmptyKB_OpensANewArticleOfTheFolderForEditing()
        Dim objItem As Object = Nothing
        Dim intSaved As Integer
        UiThread.Run(Sub()
                         Dim intBefore As Integer = F.App.Inspectors.Count
                         Dim intArticles As Integer = F.Articles().Count
                         F.ClickMenuItem("dnNewKBE", "My KB")
                         If F.App.Inspectors.Count > intBefore Then objItem = F.App.Inspectors(F.App.Inspectors.Count).CurrentItem
                         intSaved = F.Articles().Count - intArticles
                     End Sub)
        Assert.True(objItem IsNot Nothing, String.Join(vbLf, UiThread.SeenWindows))
        Assert.Equal(KB_MESSAGE_CLASSS, CStr(objItem.MessageClass))
        Assert.Equal(F.KBFolderPath, CStr(objItem.UserProperties.Find(KB_SHAREPOINTLIST).Value))
        Assert.Equal(F.KBFolderPath, CStr(objItem.Parent.FolderPath))
        ' shown unsaved: closing it without saving leaves nothing behind
        Assert.Equal(0, intSaved)
    End Sub

    <Fact>
    Public Sub NavigateToKBFolder_ShowsTheKBFolderInTheExplorer()
        Dim strShown As String = ""
        UiThread.Run(Sub()
                         Dim objExplorer = F.Inbox.GetExplorer()
                         F.ClickMenuItem("dnKBFolders", "My KB")
                         strShown = CStr(F.App.ActiveExplorer().CurrentFolder.FolderPath)
                         F.Inbox.GetExplorer()
                     End Sub)
        Assert.Equal(F.KBFolderPath, strShown)
    End Sub

    <Fact>
    Public Sub EnsureIDs_GivesTheArticlesWithoutAnIDTheNextIDs()
        Dim objOld As Object = Nothing
        Dim objNew As Object = Nothing
        UiThread.DialogHandler = Function(objForm) objForm.GetType().Name = "frmEnsureIDs" ' it runs and closes itself
        UiThread.Run(Sub()
                         objOld = NewArticle("Old article", "Kept from before the IDs.", 0)
                         objNew = NewArticle("Numbered article", "Has its ID.", 3001)
                         Dim objExplorer = F.KBFolder.GetExplorer()
                         F.Control("cbEnsureIDs").PerformClick(F.App.ActiveExplorer())
                         F.Inbox.GetExplorer()
                         objOld = F.Articles().First(Function(x) CStr(x.Subject).EndsWith("Old article"))
                         objNew = F.Articles().First(Function(x) CStr(x.Subject).EndsWith("Numbered article"))
                     End Sub)
        Dim objID = objOld.UserProperties.Find(KB_ID)
        Assert.True(objID IsNot Nothing, String.Join(vbLf, UiThread.SeenWindows))
        Assert.True(CInt(objID.Value) > 1000)
        Assert.Equal(CStr(CInt(objID.Value) + 100000000L), CStr(objOld.UserProperties.Find(KB_IDS).Value))
        Assert.Equal("3001", CStr(objNew.UserProperties.Find(KB_ID).Value))
    End Sub

    <Fact>
    Public Sub AdvancedOptions_SavesTheIDInSubjectChoice()
        UiThread.DialogHandler = Function(objForm)
                                     If objForm.GetType().Name <> "frmSettings" Then Return False
                                     Find(Of CheckBox)(objForm, "chkAddIdInSubject").Checked = False
                                     Click(objForm, "cmdOK")
                                     Return True
                                 End Function
        Dim strSaved As String = ""
        Dim lstArticles As List(Of Object) = Nothing
        Try
            UiThread.Run(Sub()
                             F.Control("cmdAdminConfigureSettingsE").PerformClick(F.App.ActiveExplorer())
                             strSaved = mCommonCodes.ReadSettingFromRegistry("", "intAddIdToKBSubject", "")
                             ' the next article keeps the mail's subject as it is
                             F.SelectNewMail("Scanner needs calibration", "Run the calibration wizard.")
                             F.ClickMenuItem("dnPublishToE", "My KB")
                             lstArticles = F.Articles()
                         End Sub)
        Finally
            UiThread.Run(Sub()
                             objTeamSettings.intAddIdToKBSubject = 1
                             objTeamSettings.SaveSettingsToRegistry(mVariables.eAdminSections.Settings)
                         End Sub)
        End Try
        Assert.Equal("0", strSaved)
        Assert.Contains(lstArticles, Function(x) CStr(x.Subject) = "Scanner needs calibration")
    End Sub

    ''' <summary>The article's form region, shown as Outlook shows it when the article opens.</summary>
    Private Function OpenInKBForm(objKB As Object) As Form
        objKB.Display()
        Dim objItem As AddinExpress.OL.ADXOlFormsCollectionItem = F.Control("KBForm")
        Return objItem.ShowForm(F.App, Nothing, objKB.GetInspector, F.KBFolder)
    End Function

    <Fact>
    Public Sub KBForm_SavesTheCategoryTypeAndGivesANewArticleItsID()
        Dim objSaved As Object = Nothing
        UiThread.Run(Sub()
                         Dim objKB = NewArticle("Laptop does not charge", "Try another power adapter.", 0)
                         Dim objForm = OpenInKBForm(objKB)
                         Find(Of ComboBox)(objForm, "cboProblemCategory").Text = "Hardware"
                         Find(Of ComboBox)(objForm, "cboProblemType").Text = "Power"
                         Click(objForm, "cbSaveKB")
                         objForm.Hide()
                         objSaved = F.Articles().First(Function(x) CStr(x.Subject).EndsWith("Laptop does not charge"))
                     End Sub)
        Dim intID As Integer = CInt(objSaved.UserProperties.Find(KB_ID).Value)
        Assert.True(intID > 1000, String.Join(vbLf, UiThread.SeenWindows))
        Assert.Equal("[KB-" & intID & "] Laptop does not charge", CStr(objSaved.Subject))
        Assert.Equal("Hardware", CStr(objSaved.UserProperties.Find(KB_PROBLEMCATEGORY).Value))
        Assert.Equal("Power", CStr(objSaved.UserProperties.Find(KB_PROBLEMTYPE).Value))
    End Sub

    <Fact>
    Public Sub KBForm_DeletesTheArticleWhenConfirmed()
        Dim blnLeft As Boolean = True
        UiThread.DialogHandler = Function(objForm)
                                     ' the question before deleting: the person answers Yes
                                     For Each objButton In objForm.Controls.Cast(Of Control)().SelectMany(Function(c) {c}.Concat(c.Controls.Cast(Of Control)())).OfType(Of Button)()
                                         If objButton.Text.Replace("&", "") = "Yes" Then objButton.PerformClick() : Return True
                                     Next
                                     Return False
                                 End Function
        UiThread.Run(Sub()
                         Dim objKB = NewArticle("Outdated article", "No longer true.", 4001)
                         Dim objForm = OpenInKBForm(objKB)
                         Click(objForm, "cbDeleteKB")
                         blnLeft = F.Articles().Any(Function(x) CStr(x.Subject) = "Outdated article")
                     End Sub)
        Assert.Contains(UiThread.SeenWindows, Function(w) w.Contains("delete this KB permanently"))
        Assert.False(blnLeft)
    End Sub
End Class
