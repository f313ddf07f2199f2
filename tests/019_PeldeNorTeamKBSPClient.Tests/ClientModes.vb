Imports System.IO
Imports System.IO.Pipes
Imports TIT = PeldeNor.TeamIssueTrackerHelper
Imports Outlook = Microsoft.Office.Interop.Outlook

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' The client's modes as the add-in (027) starts them ("mode|user|e-mail|..."), run through the
''' client's own start (mMain.RunCommand) on a WinForms thread whose dialogs the person answers:
''' the team's settings list and KB list "Team KB" in the SharePoint stand-in, the member's mail
''' in the mail store.
''' </summary>
Public Class ClientModes

    Private ReadOnly strRoot As String = Path.Combine(Path.GetTempPath(), "tkbsp-client-" & Guid.NewGuid.ToString("N"))

    Sub New()
        UiThread.DialogHandler = Nothing
        UiThread.SeenWindows.Clear()
    End Sub

    Private Shared Function Find(Of T As Control)(objForm As Form, strName As String) As T
        Return CType(objForm.Controls.Find(strName, True).First(), T)
    End Function

    Friend Shared ReadOnly strUser As String = TIT.mCommonCodes.EncodeValue("Ann Tech") & "|" & TIT.mCommonCodes.EncodeValue("ann@example.com") & "|"

    ''' <summary>The team's site as the admin (033) leaves it: settings list, KB list "Team KB" (subject, body, category, type, not-ready flag mapped).</summary>
    Friend Function NewTeamKBSite() As String
        Microsoft.SharePoint.Client.LocalStore.SiteStore.RootFolder = Path.Combine(strRoot, "sp")
        Environment.SetEnvironmentVariable("PELDENOR_SHAREPOINT_STORE", Path.Combine(strRoot, "sp"))
        Environment.SetEnvironmentVariable("MAILSTORE_ROOT", Path.Combine(strRoot, "mail"))
        LocalMailStore.StoreManager.Reset()
        TIT.mCommonCodes.DeleteRootKey()
        Dim strSite As String = "http://127.0.0.1/sites/kb" & Guid.NewGuid.ToString("N").Substring(0, 6)
        TIT.mCommonCodes.WriteSettingToRegistry("", "SharePointSettingsSiteURL", strSite)
        TIT.mGenericLang.InitializeLanguagePhrases()
        TIT.mVariables.objMySettings = New TIT.cMySettings
        TIT.mVariables.objMySettings.ReadSettings()
        TIT.mVariables.objSettingsDataSharePoint = Nothing
        TIT.mVariables.objUISettings = New TIT.cUISettings
        TIT.mSharePoint.SettingsItemID = 0
        TIT.mVariables.objTeamSettings = New TIT.cTeamSettings
        Assert.True(TIT.mVariables.objTeamSettings.ReadSettingsData())
        Dim objConnection As New TIT.cSharePointConnection With {.ServerPath = strSite}
        Assert.True(objConnection.CreateNewList("Team KB", "Team knowledge base", Microsoft.SharePoint.Client.ListTemplateType.GenericList))
        objConnection.ListName = "Team KB"
        Assert.True(objConnection.AddNewFields(New Collection From {TIT.mSharePoint.NewFieldSP(False, "KBBody", Microsoft.SharePoint.Client.FieldType.Note, False, TIT.mSharePoint.SPNoteFieldType.RichTextFullHtml),
                                                                    TIT.mSharePoint.NewFieldSP(False, "KBCategory", Microsoft.SharePoint.Client.FieldType.Text),
                                                                    TIT.mSharePoint.NewFieldSP(False, "KBType", Microsoft.SharePoint.Client.FieldType.Text),
                                                                    TIT.mSharePoint.NewFieldSP(False, "KBNotReady", Microsoft.SharePoint.Client.FieldType.Boolean)}))
        Dim objList As New TIT.cConfiguredList With {.ListSiteURL = strSite, .ListName = "Team KB", .ListGUID = "", .PrefixCode = "KB", .Mappings = New TIT.cMappings}
        objList.Mappings.dicList.Add("Subject", New TIT.cMapping With {.OutlookField = "Subject", .SharePointField = "Title"})
        objList.Mappings.dicList.Add("HTMLBody", New TIT.cMapping With {.OutlookField = "HTMLBody", .SharePointField = "KBBody"})
        objList.Mappings.dicList.Add("ProblemCategory", New TIT.cMapping With {.OutlookField = "ProblemCategory", .SharePointField = "KBCategory"})
        objList.Mappings.dicList.Add("ProblemType", New TIT.cMapping With {.OutlookField = "ProblemType", .SharePointField = "KBType"})
        objList.Mappings.dicList.Add("NotReadyForUse", New TIT.cMapping With {.OutlookField = "NotReadyForUse", .SharePointField = "KBNotReady"})
        Dim strKey As String = TIT.mCommonCodes.GetKeyFromConfiguredListObject(objList)
        TIT.mVariables.objTeamSettings.objConfiguredListsMail.DicList.Add(strKey, objList)
        Assert.True(TIT.mVariables.objTeamSettings.SaveConfiguredList("strTPS1", TIT.mVariables.objTeamSettings.objConfiguredListsMail.ToStringValues))
        Return strKey
    End Function

    ''' <summary>The add-in's end of the pipe (its PipeServer): the first line the client sends, waited for up to 10 s.</summary>
    Friend Shared Function ListenAsTheAddin() As Func(Of String)
        Dim strLine As String = ""
        Dim thServer As New Threading.Thread(Sub()
                                                 Using pipe As New NamedPipeServerStream("PeldeNor.TIT", PipeDirection.In)
                                                     pipe.WaitForConnection()
                                                     Using sr As New StreamReader(pipe)
                                                         strLine = sr.ReadLine()
                                                     End Using
                                                 End Using
                                             End Sub) With {.IsBackground = True}
        thServer.Start()
        Return Function()
                   thServer.Join(10000)
                   Return strLine
               End Function
    End Function

    Friend Sub CleanUp()
        UiThread.DialogHandler = Nothing
        TIT.mCommonCodes.DeleteRootKey()
        Try : Directory.Delete(strRoot, True) : Catch : End Try
    End Sub

    ''' <summary>Mode 3: the picker lists the team's KBs, the person picks one, and the reply holds it; the add-in is told to show the draft.</summary>
    <Fact>
    Public Sub ReplyModeAnswersTheMailWithTheKBPickedInThePicker()
        Try
            NewTeamKBSite()
            Dim objReply As Object = ReplyWithTheTonerKB()
            Assert.StartsWith("RE:", CStr(objReply.Subject), StringComparison.OrdinalIgnoreCase)
            Assert.Contains("Replace the toner cartridge and run a cleaning page.", CStr(objReply.HTMLBody))
        Finally
            CleanUp()
        End Try
    End Sub

    ''' <summary>Mode 10 then mode 3: the inline template the member edits in the template editor is the one the KB reply is written with.</summary>
    <Fact>
    Public Sub ReplyModeUsesTheInlineTemplateEditedInTheTemplateEditor()
        Try
            NewTeamKBSite()
            EditTheInlineTemplate("<p>From the help desk, on KB_SUBJECT:</p>KB_BODY")
            Dim strBody As String = CStr(ReplyWithTheTonerKB().HTMLBody)
            Assert.Contains("<p>From the help desk, on Toner smears:</p>", strBody)
            Assert.Contains("Replace the toner cartridge and run a cleaning page.", strBody)
        Finally
            CleanUp()
        End Try
    End Sub

    ''' <summary>Mode 3 on a new mail, answered with the KB "Toner smears" picked in the picker (inserted as HTML): the draft the add-in is told to show.</summary>
    Private Function ReplyWithTheTonerKB() As Object
        Dim ctx As New Microsoft.SharePoint.Client.ClientContext(TIT.mVariables.objMySettings.SharePointSettingsSiteURL)
        Dim objItem = ctx.Web.Lists.GetByTitle("Team KB").AddItem(New Microsoft.SharePoint.Client.ListItemCreationInformation)
        objItem("Title") = "Toner smears"
        objItem("KBBody") = "<p>Replace the toner cartridge and run a cleaning page.</p>"
        objItem.Update()
        ctx.ExecuteQuery()
        Dim app As New Outlook.Application
        Dim ns = app.GetNamespace("MAPI")
        Dim fld As Outlook.MAPIFolder = ns.GetDefaultFolder(Outlook.OlDefaultFolders.olFolderInbox)
        Dim mail As Outlook.MailItem = fld.Items.Add(Outlook.OlItemType.olMailItem)
        mail.Subject = "Prints are smeared"
        mail.Body = "Every page has grey lines."
        mail.SenderName = "Carl Caller"
        mail.Save()

        UiThread.DialogHandler = Function(objForm)
                                     If objForm.GetType().Name <> "frmSelectKB" Then Return False
                                     ' answered once its Load (which lets other events run first) has listed the KB lists
                                     Dim tmrLoaded As New Timer With {.Interval = 200}
                                     AddHandler tmrLoaded.Tick, Sub()
                                                                    If Find(Of CheckComboBoxTest.CheckedComboBox)(objForm, "cmbSharePointLists").Items.Count = 0 Then Exit Sub
                                                                    tmrLoaded.Stop()
                                                                    Try
                                                                        PickTheKB(objForm, objItem.Id)
                                                                    Catch ex As Exception
                                                                        UiThread.SeenWindows.Add("picker not answered: " & ex.ToString())
                                                                        objForm.Close()
                                                                    End Try
                                                                End Sub
                                     tmrLoaded.Start()
                                     Return True
                                     End Function
            Dim fncHandedBack As Func(Of String) = ListenAsTheAddin()
            ' as the add-in's ReplyEmailWithKB2 builds it: mode|user|e-mail|store|entry|
            UiThread.Run(Sub() PeldeNor.TeamKBSPClient.mMain.RunCommand("3|" & strUser & fld.StoreID & "|" & mail.EntryID & "|"))
            Dim strHandedBack As String = fncHandedBack()
            Dim strSeen As String = String.Join(vbLf, UiThread.SeenWindows)
            Assert.True(strHandedBack <> "", "nothing handed back: " & strSeen)
            ' "display the draft mail|its entry ID|"
            Return ns.GetItemFromID(Split(strHandedBack, "|")(1), ns.GetDefaultFolder(Outlook.OlDefaultFolders.olFolderDrafts).StoreID)
    End Function

    ''' <summary>The person ticks the team's KB list, searches, clicks the article and inserts it as HTML.</summary>
    Private Shared Sub PickTheKB(objForm As Form, intID As Integer)
        Find(Of CheckComboBoxTest.CheckedComboBox)(objForm, "cmbSharePointLists").SetItemChecked(0, True)
        Find(Of Button)(objForm, "cbSearch").PerformClick()
        Dim tvKB = Find(Of TreeView)(objForm, "tvKB")
        Dim fncArticle = Function() tvKB.Nodes.Cast(Of TreeNode)().SelectMany(Function(n) n.Nodes.Cast(Of TreeNode)()).FirstOrDefault(Function(n) CStr(n.Tag) = CStr(intID))
        UiThread.Pump(20000, Function() fncArticle() IsNot Nothing)
        Dim objNode = fncArticle()
        If objNode Is Nothing Then Throw New Exception("no article listed: " & UiThread.Texts(objForm) & " / " & String.Join(", ", tvKB.Nodes.Cast(Of TreeNode)().Select(Function(n) n.Text & "(" & n.Nodes.Count & ")")))
        objForm.GetType().GetMethod("tvKB_NodeMouseClick", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(objForm, {tvKB, New TreeNodeMouseClickEventArgs(objNode, MouseButtons.Left, 1, 0, 0)})
        Find(Of RadioButton)(objForm, "optHTML").Checked = True
        Find(Of CheckBox)(objForm, "chkSendDirectly").Checked = False
        Find(Of Button)(objForm, "cmdInsert").PerformClick()
    End Sub

    ''' <summary>Mode 10: the reply-template editor shows the member's templates and saves the edited one to the local cache.</summary>
    <Fact>
    Public Sub ReplyTemplatesModeSavesTheEditedTemplate()
        Try
            NewTeamKBSite()
            EditTheInlineTemplate("<p>Dear KB_SENDER_NAME, see KB_ID below.</p>")
            Dim objSaved As New TIT.cReplyTemplates
            objSaved.FromString(TIT.mCommonCodes.ReadSettingFromRegistry("", "ReplyTemplates", ""))
            Assert.True(objSaved.dicList.Values.Contains("<p>Dear KB_SENDER_NAME, see KB_ID below.</p>"), String.Join(vbLf, UiThread.SeenWindows) & vbLf & String.Join(vbLf, objSaved.dicList.Keys))
        Finally
            CleanUp()
        End Try
    End Sub

    ''' <summary>Mode 10: the person picks the second template (KB inline) in the editor, writes it and saves.</summary>
    Private Shared Sub EditTheInlineTemplate(strHTML As String)
        UiThread.DialogHandler = Function(objForm)
                                     If objForm.GetType().Name <> "frmTemplates" Then Return False
                                     Find(Of ComboBox)(objForm, "cmbTemplate").SelectedIndex = 1
                                     Dim objEditor As Object = Find(Of Control)(objForm, "HTMLEditor")
                                     objEditor.HTML = strHTML
                                     CType(objForm.GetType().GetProperty("cmdSave", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Public).GetValue(objForm), ToolStripButton).PerformClick()
                                     Return True
                                 End Function
        ' as the add-in's LoadTeamDataSourcePanel(ReplyTemplates) builds it: mode|user|e-mail|
        UiThread.Run(Sub() PeldeNor.TeamKBSPClient.mMain.RunCommand("10|" & strUser))
    End Sub

    ''' <summary>Mode 10: Reset to Original, confirmed, puts the shipped default of the chosen template (KB inline) back in the editor.</summary>
    <Fact>
    Public Sub ReplyTemplatesModeResetGivesBackTheDefaultTemplate()
        Try
            NewTeamKBSite()
            Dim strAfterReset As String = Nothing
            UiThread.DialogHandler = Function(objForm)
                                         If objForm.GetType().Name = "frmTemplates" Then
                                             Find(Of ComboBox)(objForm, "cmbTemplate").SelectedIndex = 1
                                             Dim objEditor As Object = Find(Of Control)(objForm, "HTMLEditor")
                                             objEditor.HTML = "<p>mine</p>"
                                             CType(objForm.GetType().GetProperty("cmdReset", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Public).GetValue(objForm), ToolStripButton).PerformClick()
                                             strAfterReset = CStr(objEditor.HTML)
                                             objForm.Close()
                                             Return True
                                         End If
                                         ' the confirmation: OK
                                         Dim objOK As Button = objForm.Controls.OfType(Of Button)().FirstOrDefault(Function(b) b.Text.Replace("&", "") = "OK")
                                         If objOK Is Nothing Then Return False
                                         objOK.PerformClick()
                                         Return True
                                     End Function
            UiThread.Run(Sub() PeldeNor.TeamKBSPClient.mMain.RunCommand("10|" & strUser))
            Assert.Contains("KB_BODY", strAfterReset)
        Finally
            CleanUp()
        End Try
    End Sub

    ''' <summary>The licence rule: once the team's trial is over, the client opens no job (here the template editor) and saves nothing.</summary>
    <Fact>
    Public Sub ExpiredTrial_ReplyTemplatesModeOpensNothing()
        Try
            NewTeamKBSite()
            ' the team's trial record (the licence module's own) as it stands 40 days after the settings list was made
            Dim strTrial As String = "<License><Type>Trial</Type><Start>" & Format(Today.AddDays(-40), "yyyy-MM-dd") & "</Start><Days>30</Days></License>"
            TIT.mVariables.objTeamSettings.objGeneralSettings.SetValue("titLinfo", TIT.PeldeNor.OLAP.Helper.mEncrypt.fncEncrypt(strTrial))
            Assert.True(TIT.mVariables.objTeamSettings.SaveConfiguredList("strTPS0", TIT.mVariables.objTeamSettings.objGeneralSettings.ToStringText))
            Dim blnEditorShown As Boolean = False
            UiThread.DialogHandler = Function(objForm)
                                         If objForm.GetType().Name = "frmTemplates" Then blnEditorShown = True
                                         Return False
                                     End Function
            Dim fncToldAddin As Func(Of String) = ListenAsTheAddin()
            UiThread.Run(Sub() PeldeNor.TeamKBSPClient.mMain.RunCommand("10|" & strUser))
            Assert.False(blnEditorShown)
            Assert.Contains("trial", fncToldAddin())
            Assert.Equal("", TIT.mCommonCodes.ReadSettingFromRegistry("", "ReplyTemplates", ""))
        Finally
            CleanUp()
        End Try
    End Sub

End Class
