' Runs ribbon actions on the selected Outlook item that tie a mail to a SharePoint issue ticket:
' pushing an update, marking the ticket complete or rejected, opening it in a browser, adding a
' comment, and removing ticket tags. Each entry point first calls
' CheckIfConnectedToExistingSettings and gets the selection through GetSelectedOutlookItem. The
' ticket ID and prefix code are parsed from the subject, and objTeamSettings maps the prefix to a
' configured list whose site URL and list name give the list key. Updates go to
' subUpdateSharePointIssueItem in-process. Completion and comments become pipe-delimited commands
' that mFileHandling.subExecute launches in an external client process.
Imports AddinExpress.MSO
Imports AddinExpress.OL
Imports PeldeNor.IssueTrackerHelper
Imports Microsoft.Office.Interop
Imports Microsoft.Office.Interop.Outlook

Partial Public Module mMain

    ''' <summary>
    ''' Needs three things before anything is sent: a parent folder, a subject ID above zero, and a
    ''' prefix that resolves to a configured list. If the ID or folder is missing, nothing is shown;
    ''' if the key cannot be built, the user gets the invalid-prefix message.
    ''' </summary>
    Public Sub UpdatePublishedItemToSharePoint(blnExplorer As Boolean)
        On Error GoTo ErrHandler

        If CheckIfConnectedToExistingSettings() = False Then Exit Sub

        Dim objOutlookSelectedItem As Object = Nothing
        Dim strKeyName As String = ""
        Dim objParentFolder As Outlook.MAPIFolder = Nothing
        Dim intSPID As Integer = 0
        Dim bln_ExceedsMaxSubjectLength As Boolean = False

        objOutlookSelectedItem = GetSelectedOutlookItem(blnExplorer, False)
        If Not objOutlookSelectedItem Is Nothing Then
            If IsMailItem(objOutlookSelectedItem) = True Then
                ' Reading Parent can raise for some items, so the error is cleared and
                ' objParentFolder stays Nothing, which skips the whole update.
                On Error Resume Next
                objParentFolder = objOutlookSelectedItem.Parent
                Err.Clear()
                On Error GoTo ErrHandler
                If Not objParentFolder Is Nothing Then
                    intSPID = mCommonCodes.GetIssueID(objOutlookSelectedItem.Subject)
                    If intSPID > 0 Then
                        Dim strPrefix As String = mCommonCodes.GetIssuePrefixCode(objOutlookSelectedItem.Subject, bln_ExceedsMaxSubjectLength)
                        ' When the subject exceeds the maximum length, the lookup is skipped,
                        ' strKeyName stays empty and the invalid-prefix popup appears even though
                        ' a prefix was found.
                        If strPrefix <> "" And bln_ExceedsMaxSubjectLength = False Then
                            On Error Resume Next
                            ' An unknown prefix yields Nothing or an error under Resume Next;
                            ' either way strKeyName stays empty.
                            Dim clist As cConfiguredList = objTeamSettings.objConfiguredListsMail.GetConfiguredListForPrefixCode(strPrefix)
                            If Not clist Is Nothing Then
                                strKeyName = GetKeyName(clist.ListSiteURL, clist.ListName)
                            End If
                            clist = Nothing

                        End If

                        If strKeyName = "" Then
                            PopupMessage("'" & strPrefix & "' prefix code is invalid!", "PeldeNor Issue Tracker")
                        Else
                            subUpdateSharePointIssueItem(objParentFolder, strKeyName, objOutlookSelectedItem, intSPID, mThreading.EmailThreadEntries.None, "")
                        End If
                    End If
                End If
                objParentFolder = Nothing
            End If
        End If
        objOutlookSelectedItem = Nothing

        Exit Sub
ErrHandler:
        subGlobalErrorHandler(Err, Erl(), "Main.UpdatePublishedItemToSharePoint", "")
    End Sub

    ''' <summary>
    ''' Resolves a ticket, or rejects it when blnRejectMode is True. The ticket is found from the
    ''' subject and prefix as in UpdatePublishedItemToSharePoint, but the subject-length flag is not
    ''' checked here. The command is then sent through MarkCompleteTicket2, with an optional
    ''' confirmation dialog first.
    ''' </summary>
    Public Sub MarkCompleteTicket(blnExplorer As Boolean, blnRejectMode As Boolean)
        On Error GoTo ErrHandler

        If CheckIfConnectedToExistingSettings() = False Then Exit Sub

        Dim objOutlookSelectedItem As Object = Nothing
        Dim strKeyName As String = ""
        Dim intSPID As Integer = 0
        Dim bln_ExceedsMaxSubjectLength As Boolean = False
        ' These flags stay False unless the dialog is shown. With no prompt the command therefore
        ' carries direct-resolve off, send-alert off and instant-alert on.
        Dim bln_DirectResolve As Boolean
        Dim bln_SendResolveAlert As Boolean
        Dim bln_InstantAlert As Boolean = True
        Dim clist As cConfiguredList = Nothing

        objOutlookSelectedItem = GetSelectedOutlookItem(blnExplorer, False)
        If Not objOutlookSelectedItem Is Nothing Then
            If IsMailItem(objOutlookSelectedItem) = True Then
                On Error GoTo ErrHandler
                intSPID = mCommonCodes.GetIssueID(objOutlookSelectedItem.Subject)
                If intSPID > 0 Then
                    Dim strPrefix As String = mCommonCodes.GetIssuePrefixCode(objOutlookSelectedItem.Subject, bln_ExceedsMaxSubjectLength)
                    If strPrefix <> "" Then
                        On Error Resume Next
                        clist = objTeamSettings.objConfiguredListsMail.GetConfiguredListForPrefixCode(strPrefix)
                        If Not clist Is Nothing Then
                            strKeyName = GetKeyName(clist.ListSiteURL, clist.ListName)
                        End If
                    End If

                    If strKeyName = "" Then
                        PopupMessage("'" & strPrefix & "' prefix code is invalid!", "PeldeNor Issue Tracker")
                    Else
                        Dim bln_ShowResolveConfirmPrompt As Boolean = False
                        If blnRejectMode = False Then
                            ' Separate team settings control the prompt for closure and for
                            ' rejection; any non-zero value turns it on.
                            If objTeamSettings.intPromptToCustomizeAlertOnTicketClosure <> 0 Then
                                bln_ShowResolveConfirmPrompt = True
                            End If
                        Else
                            If objTeamSettings.intPromptToCustomizeAlertOnTicketRejection <> 0 Then
                                bln_ShowResolveConfirmPrompt = True
                            End If
                        End If

                        If bln_ShowResolveConfirmPrompt = True Then
                            ' Direct mode is set as soon as the dialog is shown, before its result
                            ' is known. If the user cancels, the ticket is still marked, with the
                            ' default alert flags.
                            bln_DirectResolve = True

                            Dim objfrmResolveAll As New frmMarkResolve
                            objfrmResolveAll.Setup(intSPID, clist, blnRejectMode)
                            If objfrmResolveAll.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
                                bln_SendResolveAlert = objfrmResolveAll.chkSendAlert.Checked
                                ' Instant alert is the opposite of the customize checkbox, so
                                ' ticking customize sends the alert as not instant.
                                bln_InstantAlert = Not objfrmResolveAll.chkCustomizeAlert.Checked
                            End If

                            On Error Resume Next
                            ' Close runs under Resume Next so a form that has already gone away
                            ' does not reach ErrHandler.
                            objfrmResolveAll.Close()
                            Err.Clear()
                        End If

                        MarkCompleteTicket2(strKeyName, intSPID, bln_DirectResolve, bln_SendResolveAlert, bln_InstantAlert, blnRejectMode)

                    End If
                End If
            End If
        End If
        objOutlookSelectedItem = Nothing
        clist = Nothing

        Exit Sub
ErrHandler:
        subGlobalErrorHandler(Err, Erl(), "mMain.MarkCompleteTicket", "")
    End Sub

    ''' <summary>
    ''' Builds the completion command for the external client. Opcode 2 resolves and opcode 13
    ''' rejects. Booleans go through CInt, so True becomes -1. Example: resolve, direct True, alert
    ''' False, instant True, list key k, ID 42 gives "2|name|email|-1|0|-1||k|42|||". The empty
    ''' fields keep later positions fixed.
    ''' </summary>
    Public Sub MarkCompleteTicket2(ConfiguredListKey As String, SP_ID As Integer, blnDirectResolvedMode As Boolean, blnSendAlert As Boolean, blnInstantAlert As Boolean, blnRejectMode As Boolean)
        On Error GoTo ErrHandler

        Dim strCommand As String = ""

        If blnRejectMode = False Then
            strCommand = 2 & "|"
        Else
            strCommand = 13 & "|"
        End If

        strCommand = strCommand & mCommonCodes.EncodeValue(mRedemption.OutlookCurrentUserName) & "|" & mCommonCodes.EncodeValue(mRedemption.OutlookCurrentUserEmail) & "|" & CInt(blnDirectResolvedMode) & "|" & CInt(blnSendAlert) & "|" & CInt(blnInstantAlert) & "||" & mCommonCodes.EncodeValue(ConfiguredListKey) & "|" & SP_ID & "|||"
        ' Every space, including those inside encoded values, is replaced with "*" before launch,
        ' so the command line carries no spaces.
        mFileHandling.subExecute("PeldeNor.IssueTrackerClient", Replace(strCommand, " ", "*"))

        Exit Sub
ErrHandler:
        subGlobalErrorHandler(Err, Erl(), "mMain.MarkCompleteTicket2", "")
    End Sub

    ''' <summary>
    ''' Prefers the ticket properties stored on the item: TicketID, TicketList2 or else TicketList,
    ''' and TicketSite. It falls back to parsing the subject and looking up the prefix. Unlike the
    ''' other actions, it does not require a mail item.
    ''' </summary>
    Public Sub OpenTicketFromSharePointInWebBrowser(blnExplorer As Boolean)
        Dim intSPID As Integer = 0
        Dim strList As String = ""
        Dim strSite As String = ""
        Dim strURL As String = ""
        Dim objOutlookSelectedItem As Object = Nothing

        If CheckIfConnectedToExistingSettings() = False Then Exit Sub

        On Error Resume Next
        objOutlookSelectedItem = GetSelectedOutlookItem(blnExplorer, False)
        Err.Clear()
        If objOutlookSelectedItem Is Nothing Then Exit Sub

        On Error GoTo ErrHandler
        ' fncNZ turns the string property into an Integer. Any result of zero or less sends
        ' control to the subject-based fallback.
        intSPID = mCommonCodes.fncNZ(mRedemption.GetFieldValueFromItem(objOutlookSelectedItem, "TicketID", VariantType.String, False), VariantType.Integer)
        If intSPID > 0 Then
            ' TicketList2 wins whenever it is non-blank after trimming; TicketList is read only as
            ' a fallback.
            strList = Trim(mRedemption.GetFieldValueFromItem(objOutlookSelectedItem, "TicketList2", VariantType.String, False))
            If strList = "" Then
                strList = Trim(mRedemption.GetFieldValueFromItem(objOutlookSelectedItem, "TicketList", VariantType.String, False))
            End If
            strSite = Trim(mRedemption.GetFieldValueFromItem(objOutlookSelectedItem, "TicketSite", VariantType.String, False))
            strURL = mCommonCodes.GetTicketURLToEmbedToMail(intSPID, strSite, strList)
        Else
            intSPID = mCommonCodes.GetIssueID(objOutlookSelectedItem.Subject)
            If intSPID > 0 Then
                ' The literal False fills the length-flag argument, so the length result is
                ' discarded and never blocks the lookup.
                Dim strPrefix As String = mCommonCodes.GetIssuePrefixCode(objOutlookSelectedItem.Subject, False)
                If strPrefix <> "" Then
                    On Error Resume Next
                    Dim clist As cConfiguredList = objTeamSettings.objConfiguredListsMail.GetConfiguredListForPrefixCode(strPrefix)
                    If Not clist Is Nothing Then
                        strList = clist.ListName
                        strSite = clist.ListSiteURL
                        strURL = mCommonCodes.GetTicketURLToEmbedToMail(intSPID, clist.ListSiteURL, clist.ListName)
                    End If
                    clist = Nothing
                End If
            End If
        End If

        ' Only spaces are percent-encoded. An empty URL, from an unresolved prefix or a zero ID,
        ' opens nothing and shows no message.
        strURL = Replace(strURL, " ", "%20")
        If strURL <> "" Then
            mFileHandling.ExecuteShell(strURL)
        End If

        Exit Sub
ErrHandler:
        subGlobalErrorHandler(Err, Erl(), "Main.OpenTicketFromSharePointInWebBrowser", "")
    End Sub

    ''' <summary>
    ''' Collects what the external client needs to attach the mail as a comment. That means the item
    ''' EntryID, the parent folder's EntryID and StoreID, and the MSG file path from GetMailMSGFile.
    ''' Nothing is sent unless the prefix resolves and the parent folder can be read.
    ''' </summary>
    Public Sub AddCommentToPublishedSharePointItem(blnExplorer As Boolean)
        Dim objOutlookSelectedItem As Object = Nothing
        Dim strKeyName As String = ""
        Dim intSPID As Integer = 0
        Dim bln_ExceedsMaxSubjectLength As Boolean

        'Check for connected to settings
        If CheckIfConnectedToExistingSettings() = False Then Exit Sub

        On Error Resume Next
        objOutlookSelectedItem = GetSelectedOutlookItem(blnExplorer, False)
        Err.Clear()

        On Error GoTo ErrHandler
        If Not objOutlookSelectedItem Is Nothing Then
            If IsMailItem(objOutlookSelectedItem) = True Then
                intSPID = mCommonCodes.GetIssueID(objOutlookSelectedItem.Subject)
                If intSPID > 0 Then
                    Dim strPrefix As String = mCommonCodes.GetIssuePrefixCode(objOutlookSelectedItem.Subject, bln_ExceedsMaxSubjectLength)
                    If strPrefix <> "" Then
                        On Error Resume Next
                        Dim clist As cConfiguredList = objTeamSettings.objConfiguredListsMail.GetConfiguredListForPrefixCode(strPrefix)
                        Err.Clear()

                        On Error GoTo ErrHandler
                        If Not clist Is Nothing Then
                            strKeyName = GetKeyName(clist.ListSiteURL, clist.ListName)

                            'Init variables
                            Dim strFolderStoreID As String
                            Dim strFolderEntryID As String
                            Dim strEntry As String

                            On Error Resume Next
                            ' Parent is read under Resume Next; if it fails, objParentFolder is
                            ' Nothing and the command is never built.
                            Dim objParentFolder As Outlook.MAPIFolder = objOutlookSelectedItem.Parent
                            Err.Clear()
                            If Not objParentFolder Is Nothing Then
                                strFolderEntryID = objParentFolder.EntryID
                                strFolderStoreID = objParentFolder.StoreID

                                'Get selected outlook mail EntryID
                                strEntry = objOutlookSelectedItem.EntryID

                                Dim strMsgFile As String = ""
                                strMsgFile = mOutlookCode.GetMailMSGFile(objOutlookSelectedItem)

                                'Init command to Publish to SharePoint
                                AddCommentToPublishedSharePointItemCommandline(strKeyName, intSPID, strEntry, strFolderEntryID, strFolderStoreID, strMsgFile)
                            End If
                        End If
                    End If
                End If
            End If
        End If
        objOutlookSelectedItem = Nothing

        Exit Sub
ErrHandler:
        subGlobalErrorHandler(Err, Erl(), "Main.AddCommentToPublishedSharePointItem", "")
    End Sub

    ''' <summary>
    ''' Builds opcode 5. Field order is user name, email, MSG path, store ID, folder entry ID, item
    ''' entry ID, list key and ticket ID. The store and entry IDs are inserted as they are, while
    ''' the other text fields go through EncodeValue. The optional parameters default to empty, so
    ''' callers without an item still send every field position.
    ''' </summary>
    Public Sub AddCommentToPublishedSharePointItemCommandline(ConfiguredListKey As String, SP_ID As Integer, Optional strEntry As String = "", Optional strFolderEntryID As String = "", Optional strFolderStoreID As String = "", Optional strEmailMsgFile As String = "")
        On Error GoTo ErrHandler

        On Error Resume Next
        Dim objList As cConfiguredList = objTeamSettings.objConfiguredListsMail.DicList(ConfiguredListKey)
        Err.Clear()

        On Error GoTo ErrHandler

        Dim strCommand As String = 5 & "|" & mCommonCodes.EncodeValue(mRedemption.OutlookCurrentUserName) & "|" & mCommonCodes.EncodeValue(mRedemption.OutlookCurrentUserEmail) & "|" & mCommonCodes.EncodeValue(strEmailMsgFile) & "|" & strFolderStoreID & "|" & strFolderEntryID & "|" & strEntry & "|" & mCommonCodes.EncodeValue(ConfiguredListKey) & "|" & SP_ID & "|"
        mFileHandling.subExecute("PeldeNor.IssueTrackerClient", Replace(strCommand, " ", "*"))
        Exit Sub
ErrHandler:
        subGlobalErrorHandler(Err, Erl(), "mMain.AddCommentToPublishedSharePointItemCommandline", "")
    End Sub


    ''' <summary>
    ''' Removes ticket tags from the selection after a Yes/No confirmation. For a multi-item
    ''' Selection, [COUNT] in the prompt is replaced by the number of selected items. Only items
    ''' whose ticket ID is above zero are untagged. The ribbon is refreshed afterwards so
    ''' ticket-dependent controls update.
    ''' </summary>
    Public Sub subEmptyPublishedTagsFromOutlookItems(blnExplorer As Boolean)
        On Error GoTo ErrHandler

        Dim objOutlookSelectedItems, objOutlookSelectedItem As Object
        Dim lngResult As Microsoft.VisualBasic.MsgBoxResult
        Dim intSPID As Integer = 0

        If CheckIfConnectedToExistingSettings() = False Then Exit Sub
        ' If GetSelectedOutlookItem fails, the variable stays Nothing and the next line exits.
        On Error Resume Next
        objOutlookSelectedItems = GetSelectedOutlookItem(blnExplorer, False)
        If objOutlookSelectedItems Is Nothing Then Exit Sub

        On Error GoTo ErrHandler
        If TypeOf objOutlookSelectedItems Is Outlook.Selection Then
            If objOutlookSelectedItems Is Nothing Then Exit Sub
            If objOutlookSelectedItems.Count > 0 Then
                lngResult = MsgBox(Replace(LANG_UNTAG_REFERENCES_FROM_EMAILS, "[COUNT]", objOutlookSelectedItems.Count), MsgBoxStyle.Information Or MsgBoxStyle.YesNo, "PeldeNor Issue Tracker")
                If lngResult = vbYes Then
                    For Each objOutlookSelectedItem In objOutlookSelectedItems
                        intSPID = GetTicketIDFromEmail(objOutlookSelectedItem)
                        If intSPID > 0 Then
                            subEmptyPublishedTagsFromOutlookItem(objOutlookSelectedItem)
                        End If
                        On Error Resume Next
                        ' Runs for every selected item, tagged or not, and discards unsaved edits
                        ' in any open window for it. The single-item branch never closes
                        ' inspectors.
                        CloseInspector(objOutlookSelectedItem.EntryID)
                    Next
                End If
            End If
        Else
            lngResult = MsgBox(LANG_UNTAG_REFERENCES_FROM_EMAIL, MsgBoxStyle.Information Or MsgBoxStyle.YesNo, "PeldeNor Issue Tracker")
            If lngResult = vbYes Then
                intSPID = GetTicketIDFromEmail(objOutlookSelectedItems)
                If intSPID > 0 Then
                    subEmptyPublishedTagsFromOutlookItem(objOutlookSelectedItems)
                End If
            End If
        End If

        RefreshRibbonControls()
        objOutlookSelectedItems = Nothing

        Exit Sub
ErrHandler:
        subGlobalErrorHandler(Err, Erl(), "Main.subEmptyPublishedTagsFromOutlookItems", "")
    End Sub


    ''' <summary>
    ''' InvalidateRibbon makes the ribbon query its callbacks again, so button states follow the
    ''' changed tags. The check skips this when no add-in instance is set.
    ''' </summary>
    Public Sub RefreshRibbonControls()
        On Error GoTo ErrHandler

        If Not objAddinInstance Is Nothing Then
            objAddinInstance.InvalidateRibbon()
        End If

        Exit Sub
ErrHandler:
        subGlobalErrorHandler(Err, Erl(), "Main.DeleteItemsFromSharePoint", "")
    End Sub

    ''' <summary>
    ''' Closes the first open inspector whose current item has the given EntryID, discarding unsaved
    ''' changes. If no inspector is open, the loop is skipped, and only one window is closed even if
    ''' several show the same item.
    ''' </summary>
    Public Sub CloseInspector(ByVal strItemEntryID As String)
        On Error GoTo ErrHandler

        Dim objInspector As Outlook.Inspector

        If mOutlookCode.oua.Inspectors.Count > 0 Then
            For Each objInspector In mOutlookCode.oua.Inspectors
                If objInspector.CurrentItem.EntryID = strItemEntryID Then
                    ' The cast to _Inspector calls the Close method directly, because on Inspector
                    ' the name Close is shared by a method and an event in the Outlook interop.
                    CType(objInspector, Outlook._Inspector).Close(Outlook.OlInspectorClose.olDiscard)
                    Exit For
                End If
            Next
        End If

        objInspector = Nothing

        Exit Sub
ErrHandler:
        subGlobalErrorHandler(Err, Erl(), "Main.CloseInspector", "")
    End Sub

End Module
