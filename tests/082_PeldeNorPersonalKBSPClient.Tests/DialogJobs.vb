Imports Microsoft.SharePoint.Client
Imports Outlook = Microsoft.Office.Interop.Outlook
Imports TIT = PeldeNor.TeamIssueTrackerHelper
Imports PKS = PeldeNor.PersonalKBSPHelper

''' <summary>
''' The client's jobs that a person answers in its dialogs, run through the client's own start
''' (mMain.RunCommand) on a WinForms thread (tests/052's UiThread) whose modal windows the test answers.
''' </summary>
Partial Public Class PublishKBJob

    Private Shared Function Find(objForm As Form, strName As String) As Control
        Return objForm.Controls.Find(strName, True).First()
    End Function

    ''' <summary>Command 13 (058 ReplyEmailWithKB2): the person picks a KB in frmSelectKB, inserted as HTML: the reply draft holds the article.</summary>
    <Fact>
    Public Sub ReplyToAMailHoldsTheKBPickedInThePicker()
        Environment.SetEnvironmentVariable("MAILSTORE_ROOT", strMail)
        LocalMailStore.StoreManager.Reset()
        UiThread.SeenWindows.Clear()
        Try
            Dim strKey As String = ConfigureKBList("HTMLBody", True)
            Dim con As New TIT.cSharePointConnection With {.ServerPath = strSite, .ListName = "Personal KB"}
            Dim blnAuth As Boolean
            Dim dic As New Dictionary(Of String, TIT.cNameValuePair)
            dic("Title") = New TIT.cNameValuePair With {.FieldName = "Title", .FieldValue = "VPN drops every hour"}
            dic("KBBody") = New TIT.cNameValuePair With {.FieldName = "KBBody", .FieldValue = "<p>Renew the DHCP lease: ipconfig /renew</p>"}
            Dim intID As Integer = con.AddNewListItem(dic, blnAuth)

            Dim app As New Outlook.Application
            Dim ns = app.GetNamespace("MAPI")
            Dim inbox As Outlook.MAPIFolder = ns.GetDefaultFolder(Outlook.OlDefaultFolders.olFolderInbox)
            Dim mail As Outlook.MailItem = inbox.Items.Add(Outlook.OlItemType.olMailItem)
            mail.Subject = "My VPN keeps dropping"
            mail.Body = "Every hour the VPN is gone."
            mail.SenderName = "Carl Caller"
            mail.Save()

            UiThread.DialogHandler = Function(objForm)
                                         If objForm.GetType().Name <> "frmSelectKB" Then Return False
                                         Dim tmrLoaded As New Timer With {.Interval = 200}
                                         AddHandler tmrLoaded.Tick, Sub()
                                                                        Dim cmb As Object = Find(objForm, "cmbSharePointLists")
                                                                        If cmb.Items.Count = 0 Then Exit Sub
                                                                        tmrLoaded.Stop()
                                                                        Try
                                                                            cmb.SetItemChecked(0, True)
                                                                            CType(Find(objForm, "cbSearch"), Button).PerformClick()
                                                                            Dim tvKB As TreeView = Find(objForm, "tvKB")
                                                                            Dim fncArticle = Function() tvKB.Nodes.Cast(Of TreeNode)().SelectMany(Function(n) n.Nodes.Cast(Of TreeNode)()).FirstOrDefault(Function(n) CStr(n.Tag) = CStr(intID))
                                                                            UiThread.Pump(20000, Function() fncArticle() IsNot Nothing)
                                                                            If fncArticle() Is Nothing Then Throw New Exception("no article listed: " & UiThread.Texts(objForm))
                                                                            objForm.GetType().GetMethod("tvKB_NodeMouseClick", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(objForm, {tvKB, New TreeNodeMouseClickEventArgs(fncArticle(), MouseButtons.Left, 1, 0, 0)})
                                                                            CType(Find(objForm, "optHTML"), RadioButton).Checked = True
                                                                            CType(Find(objForm, "chkSendDirectly"), CheckBox).Checked = False
                                                                            CType(Find(objForm, "cmdInsert"), Button).PerformClick()
                                                                        Catch ex As Exception
                                                                            UiThread.SeenWindows.Add("picker not answered: " & ex.ToString())
                                                                            objForm.Close()
                                                                        End Try
                                                                    End Sub
                                         tmrLoaded.Start()
                                         Return True
                                     End Function
            Dim colSent As List(Of String) = ListenAsTheAddin()
            ' 058 ReplyEmailWithKB2: 13, user, e-mail, store, entry
            UiThread.Run(Sub() PeldeNor.PersonalKBSPClient.mMain.RunCommand(Replace(String.Join("|", {"13", "Jane Doe", "jane@example.com", inbox.StoreID, mail.EntryID, ""}), " ", "*")))

            ' "4|draft's entry ID|": the add-in shows the reply draft
            Dim strSent As String = Nothing
            Dim sw = Stopwatch.StartNew()
            Do While sw.ElapsedMilliseconds < 10000 AndAlso strSent Is Nothing
                Threading.Thread.Sleep(50)
                SyncLock colSent
                    strSent = colSent.FirstOrDefault(Function(l) l.StartsWith("4|"))
                End SyncLock
            Loop
            Assert.True(strSent IsNot Nothing, String.Join(vbLf, UiThread.SeenWindows) & vbLf & String.Join(vbLf, colSent))
            Dim objReply As Object = ns.GetItemFromID(Split(strSent, "|")(1), inbox.StoreID)
            Assert.Contains("ipconfig /renew", CStr(objReply.HTMLBody))
        Finally
            UiThread.DialogHandler = Nothing
            Microsoft.Win32.Registry.CurrentUser.DeleteSubKeyTree(PKS_KEY, False)
            ' what the team tracker's dialogs (049) keep under their own key (settings, window sizes)
            TIT.mCommonCodes.DeleteRootKey()
            LocalMailStore.StoreManager.Reset()
        End Try
    End Sub

    ''' <summary>Command 118 (058 KB form's map-fields link): the mapping dialog of one list, its prefix code changed and saved: the client's settings hold the change.</summary>
    <Fact>
    Public Sub MappingOfOneListIsChangedAndStored()
        UiThread.SeenWindows.Clear()
        Try
            Dim strKey As String = ConfigureKBList("HTMLBody", True)
            UiThread.DialogHandler = Function(objForm)
                                         If objForm.GetType().Name <> "fCommonMappings" Then Return False
                                         objForm.GetType().GetMethod("MandatoryFieldsOnlyToolStripMenuItem_Click", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(objForm, {Nothing, EventArgs.Empty})
                                         Find(objForm, "txtPrefix").Text = "PKB"
                                         CType(Find(objForm, "cmdSave"), Button).PerformClick()
                                         If objForm.Visible Then UiThread.SeenWindows.Add("mapping not saved: " & UiThread.Texts(objForm)) : objForm.Close()
                                         Return True
                                     End Function
            ' 058 subShowMappingForParticularList: 118, list key, Outlook field
            UiThread.Run(Sub() PeldeNor.PersonalKBSPClient.mMain.RunCommand(Replace("118|" & TIT.mCommonCodes.EncodeValue(strKey) & "|" & TIT.mCommonCodes.EncodeValue("HTMLBody") & "|", " ", "*")))

            Dim objRead As New PKS.cTeamSettings
            objRead.ReadSettingsFromRegistry()
            Dim objList As PKS.cConfiguredList = objRead.GetCommonConfigureListFromKey(strKey)
            Assert.True("PKB" = objList?.PrefixCode, String.Join(vbLf, UiThread.SeenWindows))
            Assert.Equal("KBBody", objList.Mappings.dicList("HTMLBody").SharePointField)
        Finally
            UiThread.DialogHandler = Nothing
            Microsoft.Win32.Registry.CurrentUser.DeleteSubKeyTree(PKS_KEY, False)
            ' what the team tracker's dialogs (049) keep under their own key (settings, window sizes)
            TIT.mCommonCodes.DeleteRootKey()
            LocalMailStore.StoreManager.Reset()
        End Try
    End Sub

    ''' <summary>
    ''' Command 1 (058 "Configure KB lists"): in the chooser the person asks for a new list, picks
    ''' the site's list, maps its columns and saves; the chooser is then closed: the client's
    ''' settings hold the list with its mapping.
    ''' </summary>
    <Fact>
    Public Sub NewKBListIsAddedWithItsMappingAndStored()
        UiThread.SeenWindows.Clear()
        Try
            ConfigureKBList("HTMLBody", True)
            ' the settings start with no list: the site's list is the one to be added
            Microsoft.Win32.Registry.CurrentUser.DeleteSubKeyTree(PKS_KEY, False)
            Dim intChooser As Integer = 0
            UiThread.DialogHandler = Function(objForm)
                                         Select Case objForm.GetType().Name
                                             Case "fChooseCommonLists"
                                                 intChooser += 1
                                                 CType(Find(objForm, If(intChooser = 1, "cmdNew", "cmdClose")), Button).PerformClick()
                                             Case "fChooseSharePointList"
                                                 Find(objForm, "txtSiteURL").Text = strSite
                                                 CType(Find(objForm, "cmdRetrieveLists"), Button).PerformClick()
                                                 Dim tv As TreeView = Find(objForm, "tvSites")
                                                 Dim fncNode = Function() FlatNodes(tv.Nodes).FirstOrDefault(Function(n) n.Text = "Personal KB")
                                                 UiThread.Pump(20000, Function() fncNode() IsNot Nothing)
                                                 If fncNode() Is Nothing Then UiThread.SeenWindows.Add("no list: " & UiThread.Texts(objForm)) : objForm.Close() : Return True
                                                 objForm.GetType().GetMethod("tvSites_NodeMouseClick", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(objForm, {tv, New TreeNodeMouseClickEventArgs(fncNode(), MouseButtons.Left, 1, 0, 0)})
                                                 CType(Find(objForm, "cmdConfirm"), Button).PerformClick()
                                                 If objForm.Visible Then UiThread.SeenWindows.Add("list not chosen: " & UiThread.Texts(objForm)) : objForm.Close()
                                             Case "fCommonMappings"
                                                 Dim dicColumns As New Dictionary(Of String, String) From {{"Subject", "Title"}, {"HTMLBody", "KBBody"}, {"ProblemCategory", "KBCategory"}, {"ProblemType", "KBType"}}
                                                 Dim objSheet As Object = CType(Find(objForm, "FPS"), Object).ActiveSheet
                                                 For r As Integer = 0 To objSheet.RowCount - 1
                                                     If dicColumns.ContainsKey(CStr(objSheet.GetText(r, 2))) Then objSheet.SetText(r, 3, dicColumns(CStr(objSheet.GetText(r, 2))))
                                                 Next
                                                 ' the columns the dialog requires of every list (ticket fields) it creates and maps itself
                                                 objForm.GetType().GetMethod("MandatoryFieldsOnlyToolStripMenuItem_Click", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(objForm, {Nothing, EventArgs.Empty})
                                                 Find(objForm, "txtPrefix").Text = "PKB"
                                                 CType(Find(objForm, "cmdSave"), Button).PerformClick()
                                                 If objForm.Visible Then UiThread.SeenWindows.Add("mapping not saved: " & UiThread.Texts(objForm)) : objForm.Close()
                                             Case Else
                                                 Return False
                                         End Select
                                         Return True
                                     End Function
            ' 058 subLoadSectionClient(PersonalKBSettings): "1|||"
            UiThread.Run(Sub() PeldeNor.PersonalKBSPClient.mMain.RunCommand("1|||"))

            Dim objRead As New PKS.cTeamSettings
            objRead.ReadSettingsFromRegistry()
            Dim objList As PKS.cConfiguredList = objRead.objConfiguredListsMail.GetConfiguredListForPrefixCode("PKB")
            Assert.True(objList IsNot Nothing, String.Join(vbLf, UiThread.SeenWindows))
            Assert.Equal("Personal KB", objList.ListName)
            Assert.Equal("KBBody", objList.Mappings.dicList("HTMLBody").SharePointField)
        Finally
            UiThread.DialogHandler = Nothing
            Microsoft.Win32.Registry.CurrentUser.DeleteSubKeyTree(PKS_KEY, False)
            ' what the team tracker's dialogs (049) keep under their own key (settings, window sizes)
            TIT.mCommonCodes.DeleteRootKey()
            LocalMailStore.StoreManager.Reset()
        End Try
    End Sub

    Private Shared Function FlatNodes(col As TreeNodeCollection) As IEnumerable(Of TreeNode)
        Return col.Cast(Of TreeNode)().SelectMany(Function(n) {n}.Concat(FlatNodes(n.Nodes)))
    End Function

End Class
