Imports System.IO

''' <summary>
''' The add-in's plain helpers that its library (014) lacks: the shared ones of the suite's
''' issue tracker helper (005) where they serve as they are, the add-in's own where the product
''' differs (the progress window and settings are 014's).
''' </summary>
Public Module mAddinCommonCodes

    ''' <summary>The messages the add-in's dialogs send when they saved something the ribbon shows.</summary>
    Public Enum eExternalMessages
        objRefreshKBMenu = 555
    End Enum

    Public Function GetValidFileName(ByVal strFileName As String) As String
        Return PeldeNor.IssueTrackerHelper.mCommonCodes.GetValidFileName(strFileName)
    End Function

    Public Function fncClearEndSlash(ByVal strPath As String) As String
        Return PeldeNor.IssueTrackerHelper.mCommonCodes.fncClearEndSlash(strPath)
    End Function

    Public Sub subAddToComboOrList(ByRef cmbCombo As Object, ByVal dicList As Object, Optional ByVal AddEmptyItem As Boolean = False)
        PeldeNor.IssueTrackerHelper.mCommonCodes.subAddToComboOrList(cmbCombo, dicList, AddEmptyItem)
    End Sub

    ''' <summary>The folder of the add-in's assembly, where its help file is installed.</summary>
    Public Function GetAppFolderPath() As String
        Return Path.GetDirectoryName(GetType(mAddinCommonCodes).Assembly.Location)
    End Function

    ''' <summary>Closes the library's progress window; may be called when none is open.</summary>
    Public Sub EndProgressDialog()
10:     On Error Resume Next
20:     If fProgressDialog IsNot Nothing Then
30:         fProgressDialog.Close()
40:         fProgressDialog = Nothing
50:     End If
60:     Err.Clear()
    End Sub

    ''' <summary>
    ''' Shutdown: closes the progress window and the popup, ends the Redemption session and lets
    ''' go of Outlook. Each step runs even when an earlier one fails.
    ''' </summary>
    Public Sub subEnd()
10:     On Error Resume Next
20:     EndProgressDialog()
30:     If fPopupMessage IsNot Nothing Then fPopupMessage.Close()
40:     fPopupMessage = Nothing
50:     objTeamSettings = Nothing
60:     Call subShutdownRdoSession()
70:     ounCurrNameSpace = Nothing
80:     oua = Nothing
90:     Err.Clear()
    End Sub

    ''' <summary>
    ''' A dialog of the add-in saved settings the ribbon shows (KB folders, categories, options):
    ''' the add-in runs in the same process, so the settings are read again and the ribbon's menus
    ''' are rebuilt at once.
    ''' </summary>
    Public Sub subSendMessage(ByVal intMessage As Integer)
10:     On Error GoTo L0
20:     If intMessage = eExternalMessages.objRefreshKBMenu Then
30:         If objTeamSettings IsNot Nothing Then objTeamSettings.ReadSettingsFromRegistry()
40:         If AddinModule.CurrentInstance IsNot Nothing Then AddinModule.CurrentInstance.InvalidateRibbon()
50:     End If
60:     Exit Sub
L0:
70:     subGlobalErrorHandler(Err, Erl, "AddinCommonCodes.subSendMessage", CStr(intMessage))
    End Sub

End Module

''' <summary>
''' Outlook's own field names, which a custom field or list of a KB article may not take.
''' </summary>
Public Module mAddinOutlookCode

    Private Const Outlook_Predefined_Fields As String = "Attachment,BCC,Body,Categories,CC,Company,Contacts,Conversation,Created,Due Date,Flag Status,Follow Up Flag,From,Importance,In Folder,Message Class,Modified,Received,Sensitivity,Sent,Size,Start Date,Subject,To,Author,Categories,Conversation Index,Expires,Icon,Read,Remote Status,Retrieval Time,Do Not AutoArchive,Mileage,Billing Information,Outlook Internal Version,Outlook Version"

    ''' <summary>Lower-cased name -> name; empty until PopulatedOutlookPredefinedFieldsDictionary runs.</summary>
    Public OutlookPredefinedFieldsDic As New Dictionary(Of String, String)

    Public Sub PopulatedOutlookPredefinedFieldsDictionary()
10:     On Error GoTo L0
20:     For Each strField As String In Split(Outlook_Predefined_Fields, ",")
30:         If Trim(strField) <> "" AndAlso Not OutlookPredefinedFieldsDic.ContainsKey(LCase(Trim(strField))) Then
40:             OutlookPredefinedFieldsDic.Add(LCase(Trim(strField)), Trim(strField))
50:         End If
60:     Next
70:     Exit Sub
L0:
80:     subGlobalErrorHandler(Err, Erl, "OutlookCode.PopulatedOutlookPredefinedFieldsDictionary", "")
    End Sub

End Module

''' <summary>
''' The add-in's four views of a KB folder (ribbon "Views" menu): by ID, by category and type, by
''' author, by status. Each is made in the folder on first use and applied.
''' </summary>
Public Module mViews

    Public objViewList As New cSingleList

    ''' <summary>Fills objViewList with the add-in's views; the folder's other views are listed apart.</summary>
    Public Sub PopulateTPOViews()
        objViewList = New cSingleList
        objViewList.ListName = "Views"
        For Each strView As String In {"KB Articles ID", "Categories and Types", "Authors", "KB Articles Status"}
            objViewList.dicList(strView) = New cPair With {.Value = strView}
        Next
    End Sub

    ''' <summary>The fields a view groups by, then the column it sorts on.</summary>
    Private Function ViewXml(ByVal strView As String) As String
        Dim strGroup As String = ""
        Select Case strView
            Case "Categories and Types" : strGroup = "<groupby><order><heading>" & KB_PROBLEMCATEGORY & "</heading></order><order><heading>" & KB_PROBLEMTYPE & "</heading></order></groupby>"
            Case "Authors" : strGroup = "<groupby><order><heading>" & KB_AUTHOR & "</heading></order></groupby>"
            Case "KB Articles Status" : strGroup = "<groupby><order><heading>" & KB_NOTREADYFORUSE & "</heading></order></groupby>"
        End Select
        Return "<view type=""table""><viewname>" & strView & "</viewname>" & strGroup &
            "<orderby><order><heading>" & KB_IDS & "</heading></order></orderby></view>"
    End Function

    ''' <summary>Applies the add-in's view of that name to the folder, making it there first.</summary>
    Public Sub LoadView(ByVal oufFolder As Outlook.MAPIFolder, ByVal strView As String)
10:     On Error GoTo L0
20:     Dim objView As Outlook.View = Nothing
30:     For Each v As Outlook.View In oufFolder.Views
40:         If v.Name = strView Then objView = v : Exit For
50:     Next
60:     If objView Is Nothing Then
70:         objView = oufFolder.Views.Add(strView, Outlook.OlViewType.olTableView, Outlook.OlViewSaveOption.olViewSaveOptionThisFolderEveryone)
80:         objView.XML = ViewXml(strView)
90:         objView.Save()
100:    End If
110:    objView.Apply()
120:    SelectedViewID = strView
130:    Exit Sub
L0:
140:    subGlobalErrorHandler(Err, Erl, "Views.LoadView", strView)
    End Sub

End Module

''' <summary>
''' The update check (ribbon "Check Update", and once after start when the option is on): asks
''' the vendor's download page; when it answers, the product page opens for the download, else
''' the user is told (unless silent) that the update server could not be reached.
''' </summary>
Public Module mUpgrade

    Public Const UPDATE_CHECK_URL As String = "https://www.kbaddins.example/knowledge-base-addins/download-setup/"

    Private Function UpdateServerAnswers() As Boolean
        Try
            Return PeldeNor.IssueTrackerHelper.mHTTPRequest.ExecuteUrl(UPDATE_CHECK_URL, True, 5000) <> ""
        Catch ex As Exception
            Return False
        End Try
    End Function

    Public Sub subCheckUpgrade(ByVal blnSilent As Boolean)
10:     On Error GoTo L0
20:     Dim strVersion As String = GetType(mUpgrade).Assembly.GetName().Version.ToString()
90:     If Not UpdateServerAnswers() Then
100:        If Not blnSilent Then PopupMessage("The update server could not be reached (version " & strVersion & " is installed). Please visit the product page to check for updates.", TOOLBARNAME)
110:        Exit Sub
120:    End If
130:    If Not blnSilent Then ProductUrl()
140:    Exit Sub
L0:
150:    If Not blnSilent Then subGlobalErrorHandler(Err, Erl, "Upgrade.subCheckUpgrade", "")
    End Sub

End Module

''' <summary>
''' Replying with a KB article: the article attached as a document or an Outlook item (.msg), or
''' its body embedded in the reply, each under the reply template chosen in the options.
''' </summary>
Public Module mAddinReply

    Private Function NewTempFile(ByVal strName As String, ByVal strExtension As String) As String
        Dim strFolder As String = Path.Combine(Path.GetTempPath(), "PersonalKB", Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(strFolder)
        Return Path.Combine(strFolder, strName & strExtension)
    End Function

    ''' <summary>The KB post saved as an Outlook item (.msg) named strName.</summary>
    Public Function GetMSGFileFromEmail(ByVal objItem As Object, ByVal strName As String) As String
10:     On Error GoTo L0
20:     Dim strFile As String = NewTempFile(strName, ".msg")
30:     objItem.SaveAs(strFile, Outlook.OlSaveAsType.olMSG)
40:     Return strFile
L0:
50:     subGlobalErrorHandler(Err, Erl, "AddinReply.GetMSGFileFromEmail", "")
60:     Return ""
    End Function

    ''' <summary>
    ''' The reply (or reply-all) to the mail, marked as the add-in's reply (a draft left unsent is
    ''' deleted when its window closes), with the reply template's text above the quoted mail when
    ''' the option is on.
    ''' </summary>
    Private Function NewReply(ByVal objKB As cKB, ByVal objMailItem As Object, ByVal blnReplyAll As Boolean, ByVal strTemplateKey As String) As Object
        Dim objReply As Object
        If blnReplyAll Then objReply = objMailItem.ReplyAll() Else objReply = objMailItem.Reply()
        objReply.BillingInformation = CONST_TIT_REPLY
        If objTeamSettings.intUseReplyTemplate <> 0 Then
            Dim strTemplate As String = CStr(fnz(objTeamSettings.ReplyTemplates.GetValue(strTemplateKey)))
            If Trim(strTemplate) <> "" Then
                objReply.HTMLBody = objKB.SubstituteVariables(strTemplate, objMailItem) & CStr(fnz(objReply.HTMLBody))
            End If
        End If
        Return objReply
    End Function

    ''' <summary>A reply to the mail with the article's file attached; sent or shown.</summary>
    Public Function subAttachFileToOutlookItem(ByVal objKB As cKB, ByVal objKBPost As Object, ByVal objMailItem As Object, ByVal strFilePath As String, ByVal blnSendDirectly As Boolean, ByVal blnReplyAll As Boolean, ByVal blnMsgFile As Boolean) As Object
10:     On Error GoTo L0
20:     Dim objReply As Object = NewReply(objKB, objMailItem, blnReplyAll, TEMPLATE_FILE)
30:     If blnMsgFile Then
40:         objReply.Attachments.Add(strFilePath, Outlook.OlAttachmentType.olEmbeddeditem)
50:     Else
60:         objReply.Attachments.Add(strFilePath)
70:     End If
80:     If blnSendDirectly Then objReply.Send() Else objReply.Display()
90:     Return objReply
L0:
100:    subGlobalErrorHandler(Err, Erl, "AddinReply.subAttachFileToOutlookItem", "")
110:    Return objMailItem
    End Function

    ''' <summary>
    ''' A reply to the mail with the article's body above the quoted mail; sent or shown.
    ''' blnIsBodyEmpty tells that the article had no text to embed.
    ''' </summary>
    Public Function subEmbedArticleHTMLToOutlookItem(ByVal objKB As cKB, ByVal objKBPost As Object, ByVal objMailItem As Object, ByVal blnSendDirectly As Boolean, ByVal blnReplyAll As Boolean, ByRef blnIsBodyEmpty As Boolean) As Object
10:     On Error GoTo L0
20:     Dim strArticle As String = CStr(fnz(objKBPost.HTMLBody))
30:     If Trim(strArticle) = "" Then strArticle = "<pre>" & Net.WebUtility.HtmlEncode(CStr(fnz(objKBPost.Body))) & "</pre>"
40:     blnIsBodyEmpty = (Trim(CStr(fnz(objKBPost.Body))) = "" AndAlso Trim(CStr(fnz(objKBPost.HTMLBody))) = "")
50:     Dim objReply As Object = NewReply(objKB, objMailItem, blnReplyAll, TEMPLATE_INLINE)
60:     objReply.HTMLBody = "<div>" & strArticle & "</div><hr/>" & CStr(fnz(objReply.HTMLBody))
70:     If blnSendDirectly Then objReply.Send() Else objReply.Display()
80:     Return objReply
L0:
90:     subGlobalErrorHandler(Err, Erl, "AddinReply.subEmbedArticleHTMLToOutlookItem", "")
100:    Return objMailItem
    End Function

End Module
