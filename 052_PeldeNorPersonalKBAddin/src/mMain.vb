' Drives the add-in's Outlook-side actions: startup and shutdown, turning selected mail into
' knowledge-base items, replying to mail with a chosen article, and opening help, licence and
' settings dialogs. subMain must run first, because it starts the Redemption and RDO sessions,
' reads the current user and checks the licence that later routines rely on. Ribbon handlers turn
' the active explorer or inspector into an item and a folder, then hand off: PublishItems_Ribbon
' flows through subPublishItems to ProcessKBAction and GenerateKBFromEmail, while the reply path
' ends in ReplyEmailWithKB2. Errors are passed to subGlobalErrorHandler with a routine label.
Imports Microsoft.Office.Interop
Imports PeldeNor.PersonalKBHelper

Public Module mMain

    ''' <summary>
    ''' Ribbon button identifier strings; whatever compares control IDs against these constants
    ''' depends on the exact values, so changing one changes what it matches.
    ''' </summary>
    Public Const CONST_LIST_NAME_RIBBON_INSPECTOR As String = "cmdRibbonButtonSPListI"
    Public Const CONST_LIST_NAME_RIBBON_EXPLORER As String = "cmdRibbonButtonSPListE"
    Public Const CONST_NEW_KB_FOLDER_RIBBON_EXPLORER As String = "cmdRibbonButtonNewKBFolderE"
    Public Const CONST_NAVIGATE_KB_FOLDER_RIBBON_EXPLORER As String = "cmdRibbonButtonNavigateKBFolderE"
    Public Const CONST_NAVIGATE_KB_FOLDER_RIBBON_EXPLORER_CONTACT As String = "cmdRibbonButtonNavigateKBFolderContactE"
    Public Const CONST_VIEWS_DROP_DOWN_RIBBON_EXPLORER As String = "cmdRibbonButtonViewsE"


    Public SelectedViewID As String = ""

    ''' <summary>
    ''' Despite the constant's name, the value is a PDF file name; OpenHelpManual appends it to the
    ''' add-in folder and opens it only if that file exists.
    ''' </summary>
    Public Const HELPCHM As String = "PersonalKnowledgebaseHelp.pdf"

    Public Const PRODUCTNAME As String = "Personal KnowledgeBase"
    ''' <summary>
    ''' Sent as the App query value by subCheckSupportSubscription.
    ''' </summary>
    Public Const APP_CODE As String = "PKB"
    Public Const PRODUCT_SITE As String = "PersonalKnowledgeBase"

#Region "End Client"



#End Region

#Region "Open client and check installation"

    Public Enum enKBOpenOrAdd
        OpenKBToEdit = 0
        AddToKB = 1
    End Enum

    Public dicDraftMailsToDelete As New Dictionary(Of String, String)


#End Region

    ''' <summary>
    ''' Created with the module; subMain hides it and may enable its update-check timer, and
    ''' subEndClient closes, disposes and clears it.
    ''' </summary>
    Public fSilentForm As New fSilent

    ''' <summary>
    ''' Errors are suppressed so shutdown continues even if closing or disposing fails; setting the
    ''' field to Nothing makes a second call skip the block.
    ''' </summary>
    Public Sub subEndClient()
        On Error Resume Next

        If fSilentForm IsNot Nothing Then
            fSilentForm.Close()
            fSilentForm.Dispose()
            fSilentForm = Nothing
        End If

        Err.Clear()
    End Sub


    ''' <summary>
    ''' Order matters: the popup form is created before the later steps, Redemption is started
    ''' before the RDO session that uses it, and the user, views and licence are loaded before the
    ''' ribbon controls are refreshed. A non-zero intCheckNewVersion turns on the silent form's
    ''' update timer; any other value leaves it off.
    ''' </summary>
    Public Sub subMain()
        On Error GoTo L0

        Bit64App = IsOutlook64Bit()

        fPopupMessage = New frmPopupMessage
        fPopupMessage.Visible = False

        If fSilentForm IsNot Nothing Then
            fSilentForm.Hide()
        End If

        Call PopulatedOutlookPredefinedFieldsDictionary()
        Call WriteSettingToRegistry("", "intOutlookVersion", intOutlookVersion)
        Call funcStartRedemption()
        Call StartRdoSession()
        Call GetOutlookCurrentUser()
        Call PopulateTPOViews()
        Call subGetLicense()

        If objTeamSettings.intCheckNewVersion <> 0 Then
            fSilentForm.timerUpdateCheck.Enabled = True
        End If

        Call RefreshRibbonControls()
        Exit Sub
L0:
        Call subGlobalErrorHandler(Err, Erl, "Main.StartingPoint")
    End Sub
    ''' <summary>
    ''' Despite the name, returns True for posts and contacts as well as mail items, so
    ''' ReplyEmailWithKB accepts all three; anything else, including Nothing, gives False.
    ''' </summary>
    Public Function IsMailItem(ByVal objEmail As Object) As Boolean
        On Error GoTo L0

        If TypeOf objEmail Is Outlook.MailItem Or TypeOf objEmail Is Outlook.PostItem Or TypeOf objEmail Is Outlook.ContactItem Then
            IsMailItem = True
        Else
            IsMailItem = False
        End If

        Exit Function
L0:
        Call subGlobalErrorHandler(Err, Erl, "mMain.IsMailItem")
    End Function

#Region "RIBBON NEW KB FOLDER"

    ''' <summary>
    ''' Resolves the path with funcFolderFromPath and, if a folder comes back, selects it in the
    ''' active explorer. Errors while selecting are ignored, so a missing explorer leaves the view
    ''' unchanged with no message; an unknown path does nothing.
    ''' </summary>
    Public Sub NavigateToKBFolder_Ribbon(ByVal KBFolderPath As String)
        On Error GoTo L0
        If subGetLicense() = False Then
            Exit Sub
        End If

        Dim objMailItem As Object = Nothing
        Dim Selection As Outlook.MAPIFolder = Nothing

        Selection = funcFolderFromPath(KBFolderPath)

        If Selection IsNot Nothing Then
            On Error Resume Next
            objMailItem = oua.ActiveExplorer
            objMailItem.SelectFolder(Selection)
            Err.Clear()
        End If

        Selection = Nothing
        If intOutlookVersion > 14 Then
            ReleaseCOM(objMailItem)
        End If
        objMailItem = Nothing
        Exit Sub
L0:
        Call subGlobalErrorHandler(Err, Erl, "mMain.NavigateToKBFolder_Ribbon")
    End Sub

#End Region

#Region "Publish "

    ''' <summary>
    ''' Picks what to publish and the folder it sits in. From an inspector, the open item and its
    ''' Parent folder are used; from an explorer, a single selected item is passed on its own, while
    ''' several are passed as the whole Selection collection so subPublishItems takes its loop
    ''' branch. KBFolderPath is passed both as the target folder and as the list caption.
    ''' </summary>
    Public Sub PublishItems_Ribbon(ByVal blnExplorer As Boolean, ByVal KBFolderPath As String)
        On Error GoTo L0

        Dim objMailItem As Object = Nothing
        Dim Selection As Outlook.MAPIFolder = Nothing
        Dim oInspector As Outlook.Inspector = Nothing
        Dim ActiveExplorer As Outlook.Explorer = Nothing
        Dim blnFormRegion As Boolean = False

        ' Later steps read team settings, so without them nothing is done.
        If objTeamSettings Is Nothing Then
            Exit Sub
        End If

        If subGetLicense() = False Then
            Exit Sub
        End If


        If blnFormRegion = False Then
            If blnExplorer = False Then
                ' Resume Next stays in force through the Parent read, so with no inspector or item
                ' both values stay Nothing and the test below skips publishing.
                On Error Resume Next
                oInspector = oua.ActiveInspector()
                objMailItem = oInspector.CurrentItem
                Err.Clear()
                Selection = objMailItem.Parent
            Else
                ActiveExplorer = oua.ActiveExplorer()
                If ActiveExplorer.Selection.Count = 1 Then
                    objMailItem = ActiveExplorer.Selection.Item(1)
                Else
                    objMailItem = ActiveExplorer.Selection
                End If
                Selection = ActiveExplorer.CurrentFolder
            End If
        Else
            ActiveExplorer = oua.ActiveExplorer()
            Selection = ActiveExplorer.CurrentFolder
            objMailItem = ActiveExplorer.CurrentFolder
        End If

        ' An item and a source folder are both required, since subPublishItems reads the folder's
        ' path and ProcessKBAction its store ID.
        If Not objMailItem Is Nothing And Not Selection Is Nothing Then
            Call subPublishItems(Selection, KBFolderPath, objMailItem, KBFolderPath)
        End If

        ' objMailItem is released for every version; the inspector and explorer only for versions
        ' above 14.
        Call ReleaseCOM(objMailItem)
        objMailItem = Nothing
        If intOutlookVersion > 14 Then
            Call ReleaseCOM(oInspector)
        End If
        oInspector = Nothing

        Selection = Nothing

        If intOutlookVersion > 14 Then
            Call ReleaseCOM(ActiveExplorer)
        End If
        ActiveExplorer = Nothing

        Exit Sub
L0:
        Call subGlobalErrorHandler(Err, Erl, "mMain.PublishItems_Ribbon")
    End Sub


    ''' <summary>
    ''' Sorts the selection into items to open for manual editing and items to convert silently.
    ''' Only items for which IsUnSupportedEmailFormat returns True are handled; the rest are
    ''' skipped. When prefill is allowed, up to intMultipleTicketsPreFillingCount items of a
    ''' multi-selection are opened through RaiseTicketFromEmail and the rest are queued; for a
    ''' single item, the prefill setting alone decides. Queued entry IDs are joined with CRLF and
    ''' sent as one batch to ProcessKBAction.
    ''' </summary>
    Public Sub subPublishItems(ByVal oufFolder As Outlook.MAPIFolder, ByVal KBFolderPath As String, ByVal objSelections As Object, Optional ByVal SelectedListCaption As String = "", Optional ByVal blnSkipProcessedItem As Boolean = False)
        On Error GoTo L0

        If objSelections Is Nothing Then
            Exit Sub
        End If

        Dim strNewItemURL As String = ""
        Dim strRootFolderPath As String = ""
        Dim blnPrepareForUpload As Boolean = False
        Dim strEmails As String = ""
        Dim strAttachmentNameOriginal As String = ""
        Dim strPath As String = ""
        Dim strAttachmentName As String = ""
        Dim strSectionDiscriminator As String = ""
        Dim strAttachmentNameAllDiscriminator As String = ""
        Dim strAttachmentNameDiscriminatorOriginal As String = ""
        Dim strAttachmentNameDiscriminator As String = ""
        Dim strErrDescription As String = ""
        Dim dblAttachmentSize As Double = 0

        Dim strFolderPath As String = ""

        On Error Resume Next
        ' The path is read only to confirm the folder is reachable; a failing read leaves it empty
        ' and ends the routine.
        strFolderPath = Replace(oufFolder.FolderPath, " ", "*")
        Err.Clear()
        If strFolderPath = "" Then Exit Sub

        On Error GoTo L0
        ' A folder passed as the selection falls through with nothing queued, so no KB item is
        ' created.
        If TypeOf objSelections Is Outlook.MAPIFolder Then

        ElseIf TypeOf objSelections Is Outlook.Selection Then
            Dim lngUnsupportedTicket As Integer = 0
            Dim lngPreFilledTicket As Integer = 0

            Dim lngSelectionCount As Integer = 0

            If objSelections IsNot Nothing Then
                blnPrepareForUpload = True

                On Error Resume Next
                lngSelectionCount = objSelections.Count
                Err.Clear()

                On Error GoTo L0

                If lngSelectionCount > 0 Then
                    For Each objEmail As Object In objSelections
                        If IsUnSupportedEmailFormat(objEmail) Then
                            lngUnsupportedTicket = lngUnsupportedTicket + 1

                            ' Worked example: with prefill on and a limit of 2, five qualifying
                            ' items open items 1 and 2 as editable drafts and queue the entry IDs
                            ' of items 3 to 5 as three CRLF-separated lines. With prefill off, or
                            ' a limit of 0, all five are queued.
                            If objTeamSettings.intAllowPreFillOnTicketFromMail <> 0 And objTeamSettings.intMultipleTicketsPreFillingCount > 0 Then
                                If objTeamSettings.intMultipleTicketsPreFillingCount >= lngUnsupportedTicket Then
                                    lngPreFilledTicket = lngPreFilledTicket + 1
                                    RaiseTicketFromEmail(objEmail, KBFolderPath)
                                Else
                                    If strEmails = "" Then
                                        strEmails = objEmail.EntryID
                                    Else
                                        strEmails = strEmails & vbCrLf & objEmail.EntryID
                                    End If
                                End If

                            Else
                                If strEmails = "" Then
                                    strEmails = objEmail.EntryID
                                Else
                                    strEmails = strEmails & vbCrLf & objEmail.EntryID
                                End If
                            End If
                        End If

                    Next
                End If
            End If

        Else

            ' Single item: with prefill on it is opened for editing and nothing is queued, so
            ' blnPrepareForUpload stays False and ProcessKBAction is not called.
            If objSelections IsNot Nothing Then
                If IsUnSupportedEmailFormat(objSelections) Then
                    If objTeamSettings.intAllowPreFillOnTicketFromMail <> 0 Then
                        RaiseTicketFromEmail(objSelections, KBFolderPath)
                    Else

                        blnPrepareForUpload = True

                        ' Resume Next stays in effect to the end of the routine, so a failed
                        ' EntryID read leaves strEmails empty and the batch step below is skipped.
                        On Error Resume Next
                        strEmails = objSelections.EntryID
                    End If
                End If
            End If

        End If

        ' Both tests are needed: the flag is set for any non-empty selection even when every item
        ' was prefilled or skipped, so an empty ID list must also stop the call.
        If blnPrepareForUpload = True And strEmails <> "" Then
            Call ProcessKBAction(eAdminSections.NEW_KB_FOLDER, oufFolder, strEmails, KBFolderPath)
        End If
        Exit Sub
L0:
        Call subGlobalErrorHandler(Err, Erl, "mMain.subPublishItems")
    End Sub

    ''' <summary>
    ''' Records the source folder's path, store ID and entry ID in variables declared outside this
    ''' routine, then reloads team settings from the registry. For NEW_KB_FOLDER, each
    ''' CRLF-separated entry ID becomes a KB item in the folder named by SelectedKey; each mail is
    ''' looked up in the source folder's store, so all IDs must come from that store. ENSURE_IDS
    ''' opens the ID dialog, and other modes do nothing.
    ''' </summary>
    Public Sub ProcessKBAction(ByVal ActionMode As eAdminSections, ByVal oufFolder As Outlook.MAPIFolder, Optional ByVal strEmails As String = "", Optional ByVal SelectedKey As String = "")
        On Error GoTo L2

        If subGetLicense() = False Then
            Exit Sub
        End If

        ' If the folder cannot be read, the recorded path and IDs keep their previous values
        ' rather than raising.
        On Error Resume Next
        strRootFolderPath = oufFolder.FolderPath
        RootFolderStoreID = oufFolder.StoreID
        RootFolderEntryID = oufFolder.EntryID

        Dim arrEmails As Object = Split(strEmails, vbCrLf)

        On Error GoTo L2

        ' Replaces the shared objTeamSettings with a fresh copy from the registry;
        ' GenerateKBFromEmail reads its default category, type and subject-ID setting.
        objTeamSettings = New cTeamSettings
        objTeamSettings.ReadSettingsFromRegistry()

        Dim strEMailSelected As String

        If ActionMode = eAdminSections.ENSURE_IDS Then
            Call EnsureIDs(strRootFolderPath)
        ElseIf ActionMode = eAdminSections.NEW_KB_FOLDER Then
            ' An empty strEmails splits into one empty entry, and doubled or trailing CRLFs also
            ' give empty entries; all are skipped.
            For Each strEMailSelected In arrEmails
                If strEMailSelected <> "" Then
                    Call GenerateKBFromEmail(RootFolderStoreID, strEMailSelected, SelectedKey)
                End If
            Next
        End If

        Exit Sub
L2:
        Call subGlobalErrorHandler(Err, Erl, "Client.Main")
    End Sub

    ''' <summary>
    ''' Builds a KB item through RDO: it opens the KB folder and the source mail, adds an item of
    ''' class KB_MESSAGE_CLASSS, copies the subject, sets folder, default category and type, author
    ''' and editor, hands both items to CopyHTMLCIDImagesFromItemToItemRDO, and saves. If either the
    ''' folder or the mail cannot be found, nothing is created. objMessage holds the folder.
    ''' </summary>
    Public Sub GenerateKBFromEmail(ByVal strMailStoreID As String, ByVal strMailEntryID As String, ByVal KBFolderPath As String)
        On Error GoTo L0

        Dim objItem As Object = Nothing
        Dim objMsgEmail As Object = Nothing
        Dim SuccessfulCreate_KB As Boolean
        Dim intNewKBID As Integer = 0
        Dim objMessage As Object = Nothing

        Dim strKBSubjectWithoutID As String = ""

        objMessage = funcFolderFromPathRDO(KBFolderPath)

        If objMessage IsNot Nothing Then
            objMsgEmail = GetItemFromID_RDO(strMailEntryID, strMailStoreID)

            If objMsgEmail IsNot Nothing Then
                strKBSubjectWithoutID = objMsgEmail.Subject

                objItem = objMessage.Items.Add(KB_MESSAGE_CLASSS)

                objItem.Subject = strKBSubjectWithoutID

                subSetUserDefinedFieldValueRDO(objItem, "KB.FolderPath", KBFolderPath)
                subSetUserDefinedFieldValueRDO(objItem, "KB.ProblemCategory", objTeamSettings.strDefaultProblemCategory)
                subSetUserDefinedFieldValueRDO(objItem, "KB.ProblemType", objTeamSettings.strDefaultProblemType)
                subSetUserDefinedFieldValueRDO(objItem, "KB.Author", OutlookCurrentUserName)
                subSetUserDefinedFieldValueRDO(objItem, "KB.Editor", OutlookCurrentUserName)
                CopyHTMLCIDImagesFromItemToItemRDO(objMsgEmail, objItem, True, , , , , , SuccessfulCreate_KB)

                ' A zero ID from GetNewKBID leaves the item without KB.ID, KB.IDS or an ID in its
                ' subject, but it is still saved.
                intNewKBID = GetNewKBID()

                If intNewKBID <> 0 Then
                    subSetUserDefinedFieldValueRDO(objItem, "KB.ID", intNewKBID)
                    ' KB.IDS offsets the ID by 100000000, so 42 becomes "100000042"; IDs below
                    ' 900000000 all get the same nine-digit width and therefore compare in numeric
                    ' order as text.
                    subSetUserDefinedFieldValueRDO(objItem, "KB.IDS", CStr(intNewKBID + 100000000L))
                    If objTeamSettings.intAddIdToKBSubject <> 0 Then
                        objItem.Subject = GetKBSubjectWithID(intNewKBID, strKBSubjectWithoutID)
                    End If
                End If

                objItem.Save()

                Call ReleaseCOM(objItem)
                objItem = Nothing

                Call ReleaseCOM(objMsgEmail)
                objMsgEmail = Nothing

            End If
        End If

        objMessage = Nothing

        Exit Sub
L0:
        Call subGlobalErrorHandler(Err, Erl, "StandardTB.GenerateKBFromEmail")
    End Sub

    ''' <summary>
    ''' The folder path is set on the form before it is shown modally and on top.
    ''' </summary>
    Private Sub EnsureIDs(ByVal strFolderPath As String)
        On Error GoTo L0

        Dim fEnsureID As New frmEnsureIDs
        fEnsureID.strFolderPath = strFolderPath
        fEnsureID.TopMost = True
        fEnsureID.ShowDialog()
        Exit Sub
L0:
        Call subGlobalErrorHandler(Err, Erl, "Addin.EnsureIDs")
    End Sub

#End Region

#Region "Explorer "

    ''' <summary>
    ''' Returns the selected item when one is selected, or the first one when several are selected
    ''' and blnAllowSelection is False; with several selected and blnAllowSelection True it returns
    ''' the Selection collection itself, so callers must check the type. With nothing selected or no
    ''' explorer, all errors are ignored and Nothing is returned.
    ''' </summary>
    Public Function GetCurrentSelectedItemExplorer(Optional ByVal blnAllowSelection As Boolean = False) As Object
        Dim objEmail As Object = Nothing
        Dim oEx As Object = Nothing

        On Error Resume Next
        oEx = oua.ActiveExplorer
        If oEx.Selection.Count > 0 Then
            If oEx.Selection.Count = 1 Then
                objEmail = oEx.Selection(1)
            Else
                If blnAllowSelection = False Then
                    objEmail = oEx.Selection(1)
                Else
                    objEmail = oEx.Selection
                End If
            End If
        End If
        Err.Clear()
        If intOutlookVersion > 14 Then
            Call ReleaseCOM(oEx)
        End If
        oEx = Nothing

        Return objEmail
        Exit Function
        Call subGlobalErrorHandler(Err, Erl, "Main.GetCurrentSelectedItemExplorer")
    End Function

    ''' <summary>
    ''' Classifies the active window by its runtime type name: "Inspector" gives False and any other
    ''' name gives True. With no active window the function keeps its default of False.
    ''' </summary>
    Public Function IsExplorerWindow() As Boolean
        On Error Resume Next


        'used to distinguished between appointment view and folder view

        Dim objView As Object = Nothing
        objView = oua.ActiveWindow()
        If objView IsNot Nothing Then
            Dim strClassName As String = Trim(TypeName(objView))

            If strClassName = "ExplorerClass" Then
                'if explorer view
                IsExplorerWindow = True
            ElseIf strClassName = "Inspector" Then
                'Inspector window
                IsExplorerWindow = False
            Else
                IsExplorerWindow = True
            End If
        End If

        Err.Clear()
        objView = Nothing
    End Function

#End Region


    ''' <summary>
    ''' Closes the first open inspector whose item has the given entry ID, discarding unsaved
    ''' changes, and stops searching. An item that was never saved has an empty EntryID, so an empty
    ''' argument would match such a window.
    ''' </summary>
    Public Sub CloseInspector(ByVal strItemEntryID As String)
        On Error GoTo L0

        Dim objItem As Outlook.Inspector

        If oua.Inspectors.Count > 0 Then
            For Each objItem In oua.Inspectors
                If objItem.CurrentItem.EntryID = strItemEntryID Then
                    CType(objItem, Outlook._Inspector).Close(Outlook.OlInspectorClose.olDiscard)

                    Exit For
                End If

            Next
        End If

        objItem = Nothing
        Exit Sub
L0:
        Call subGlobalErrorHandler(Err, Erl, "Main.CloseInspector")
    End Sub

    ''' <summary>
    ''' Removes each bracketed segment, from a "[" up to the next "]", from the item's Subject and
    ''' writes the result back. Example: "[KB#12] Printer [x] fails" splits on "[" into "", "KB#12]
    ''' Printer " and "x] fails"; the second piece yields "KB#12]", which removes "[KB#12]", and the
    ''' third removes "[x]", leaving " Printer  fails" with its spaces kept. A "[" with no later "]"
    ''' stays.
    ''' </summary>
    Public Sub EmptyTicketIDEntryInSubject(ByRef objOutlookItem As Object)
        On Error GoTo L0

        Dim strTicketSubject As String = ""
        Dim arrStrings As Object = Nothing
        Dim strItem As Object = Nothing
        Dim strBefore As String = Nothing
        Dim intBackBetIndex As Integer = 0

        On Error Resume Next
        strTicketSubject = objOutlookItem.Subject
        Err.Clear()


        ' An empty or unreadable subject is left alone; otherwise Subject is reassigned even when
        ' nothing was removed.
        If strTicketSubject <> "" Then
            arrStrings = Split(strTicketSubject, "[")
            If UBound(arrStrings) > 0 Then
                For Each strItem In arrStrings
                    intBackBetIndex = InStr(strItem, "]")

                    If intBackBetIndex > 0 Then
                        strBefore = Left(strItem, intBackBetIndex)

                        strTicketSubject = Replace(strTicketSubject, "[" & strBefore, "")

                    End If
                Next
            End If
            objOutlookItem.Subject = strTicketSubject
        End If

        Exit Sub
L0:
        Call subGlobalErrorHandler(Err, Erl, "EmailManager.EmptyTicketIDEntryInSubject")
    End Sub

#Region "REPLY KB"

    ''' <summary>
    ''' With an entry ID, the item is fetched from the current namespace using the given store ID,
    ''' and lookup errors are ignored. Without one, the explorer selection is used, but only when
    ''' exactly one item is selected; zero or several selected items end the routine without a
    ''' reply.
    ''' </summary>
    Public Sub ReplyEmailWithKBContextual(ByVal strEntryID As String, ByVal strStoreID As String)
        On Error GoTo L0

        Dim objMailItem As Object = Nothing

        If strEntryID <> "" Then
            On Error Resume Next
            objMailItem = ounCurrNameSpace.GetItemFromID(strEntryID, strStoreID)
            If objMailItem IsNot Nothing Then
                Call ReplyEmailWithKB2(objMailItem)
            End If

            Call ReleaseCOM(objMailItem)
            objMailItem = Nothing
        Else

            Dim iSelectCount As Long = 0
            Dim ActiveExplorer As Outlook.Explorer = Nothing
            Dim Selection As Outlook.Selection = Nothing

            ActiveExplorer = oua.ActiveExplorer
            Selection = ActiveExplorer.Selection
            iSelectCount = Selection.Count

            ' GoTo ExitSub skips the release calls below, so the explorer and selection references
            ' are only dropped.
            If iSelectCount = 0 Then
                GoTo ExitSub
            ElseIf iSelectCount = 1 Then

                objMailItem = Selection.Item(1)
                If objMailItem Is Nothing Then
                    GoTo ExitSub

                End If

                Call ReplyEmailWithKB2(objMailItem)
            End If
            objMailItem = Nothing

            Call ReleaseCOM(Selection)
            Selection = Nothing

            If intOutlookVersion > 14 Then
                Call ReleaseCOM(ActiveExplorer)
            End If
            ActiveExplorer = Nothing

        End If
ExitSub:
        Exit Sub
L0:
        Call subGlobalErrorHandler(Err, Erl, "mMain.ReplyEmailWithSharePointKB")
    End Sub
    ''' <summary>
    ''' Accepts only items that pass IsMailItem. An item with no EntryID, such as one still being
    ''' composed, is saved first so it gets an ID and a parent store; if either is still empty, no
    ''' reply is started. The IDs act only as this gate, because ReplyEmailWithKB2 receives the item
    ''' itself.
    ''' </summary>
    Public Sub ReplyEmailWithKB(ByVal blnExplorer As Boolean)

        On Error GoTo L0
        If subGetLicense() = False Then
            Exit Sub
        End If

        Dim strParentFolderStoreID As String = ""
        Dim strEntryID As String = ""

        Dim objMailItem As Object = Nothing
        On Error Resume Next
        objMailItem = GetSelectedOutlookItem(blnExplorer, False)
        Err.Clear()
        If objMailItem IsNot Nothing Then
            If IsMailItem(objMailItem) = True Then
                On Error Resume Next
                strParentFolderStoreID = objMailItem.Parent.StoreID
                strEntryID = objMailItem.EntryID

                If strEntryID = "" Then
                    objMailItem.save()
                    strParentFolderStoreID = objMailItem.Parent.StoreID
                    strEntryID = objMailItem.EntryID
                End If
                On Error GoTo L0

                If strParentFolderStoreID <> "" And strEntryID <> "" Then

                    Call ReplyEmailWithKB2(objMailItem)
                End If

            End If
        End If

        objMailItem = Nothing

        Exit Sub
L0:
        Call subGlobalErrorHandler(Err, Erl, "mMain.ReplyEmailWithSharePointKB")
    End Sub


    ''' <summary>
    ''' Lets the user pick an article in frmSelectKB, loads it from its folder, and then either
    ''' attaches it to objMailItem as a file or embeds its HTML. The dialog's choices are copied out
    ''' before the form is closed. Reply-all comes from the intReplyAll team setting, not from the
    ''' dialog. Cancelling, or returning no entry ID, does nothing.
    ''' </summary>
    Public Sub ReplyEmailWithKB2(ByVal objMailItem As Object)

        On Error GoTo L0

        If subGetLicense() = False Then
            Exit Sub
        End If

        Dim objEmailToSubmitRDO As Object = Nothing
        Dim objItem As Object = Nothing
        Dim blnSendDirectly As Boolean
        Dim intSelectedFormatEmbed As Integer
        Dim intNamingScheme As Integer
        Dim strSelectedEntryID As String = ""
        Dim intSelectedKBID As Integer = 0
        Dim strAttachmentName As String = ""
        Dim strSelectedKBSubject As String = ""
        Dim strSelectedKBFolderPath As String = ""
        Dim strFileToAttachHTML As String = ""
        Dim blnReplyAll As Boolean = False

        Dim objKB As cKB = Nothing
        Dim fSelectKB As New frmSelectKB


        fSelectKB.TopMost = True

        EndProgressDialog()
        If fSelectKB.ShowDialog() = Windows.Forms.DialogResult.OK Then

            blnSendDirectly = fSelectKB.blnSendDirectly
            intSelectedFormatEmbed = fSelectKB.intSelectedFormatEmbed
            intNamingScheme = fSelectKB.intSelectedNamingScheme
            strSelectedEntryID = fSelectKB.strSelectedEntryID
            strSelectedKBSubject = fSelectKB.KBSubject
            strSelectedKBFolderPath = fSelectKB.strSelectedKBFolderPath
            intSelectedKBID = fSelectKB.SelectedKBID

            On Error Resume Next
            fSelectKB.Close()
            fSelectKB = Nothing
            Err.Clear()

            On Error GoTo L0

            If strSelectedEntryID <> "" Then

                If objTeamSettings.intReplyAll = 0 Then
                    blnReplyAll = False
                Else
                    blnReplyAll = True
                End If

                Dim fdFolder As Outlook.MAPIFolder = Nothing
                fdFolder = funcFolderFromPath(strSelectedKBFolderPath)
                Dim strSPStoreID As String = ""

                ' The saved folder path must still resolve; if it does not, this line raises and
                ' control goes to the global handler.
                strSPStoreID = fdFolder.StoreID

                Dim KBItem As Outlook.PostItem

                On Error Resume Next
                ' A failed lookup leaves KBItem as Nothing, which the next test treats as no
                ' article.
                KBItem = ounCurrNameSpace.GetItemFromID(strSelectedEntryID, strSPStoreID)
                Err.Clear()

                On Error GoTo L0
                If KBItem IsNot Nothing Then
                    objKB = New cKB
                    objKB.FromPostItem(KBItem)

                    'Attach files
                    If intSelectedFormatEmbed <> 2 Then

                        ' Naming schemes: 0 gives "KB#" plus the ID, 1 gives the subject, and any
                        ' other value gives both, with any ID already in the subject stripped.
                        ' Example: ID 15 and subject "VPN setup" under scheme 2 give "KB#15 VPN
                        ' setup". An empty ID drops the "KB#" prefix and leaves a leading space,
                        ' which the Trim below removes.
                        If intNamingScheme = 0 Then
                            On Error Resume Next
                            strAttachmentName = objKB.ID
                            If strAttachmentName <> "" Then
                                strAttachmentName = "KB#" & strAttachmentName
                            End If
                            Err.Clear()
                        ElseIf intNamingScheme = 1 Then
                            strAttachmentName = objKB.Subject
                        Else
                            On Error Resume Next
                            strAttachmentName = objKB.ID
                            If strAttachmentName <> "" Then
                                strAttachmentName = "KB#" & strAttachmentName
                            End If
                            strAttachmentName = strAttachmentName & " " & StripExistingIDFromSubject(objKB.Subject)
                        End If

                        Err.Clear()
                        On Error GoTo L0

                        ' The name is cleaned by GetValidFileName and trimmed; if nothing is left,
                        ' "UnnamedAttachment" is used, so a file name is never empty.
                        If Trim(strAttachmentName) <> "" Then
                            strAttachmentName = Trim(GetValidFileName(strAttachmentName))
                        End If

                        If Trim(strAttachmentName) = "" Then
                            strAttachmentName = "UnnamedAttachment"
                        End If

                        ' Converts the dialog's position into the format code passed on: 0 stays
                        ' 0, 1 becomes 9, 3 becomes 17, 4 becomes 18 and 5 becomes 24. Values
                        ' outside 0 to 5 pass through unchanged.
                        Select Case intSelectedFormatEmbed
                            Case 0
                                intSelectedFormatEmbed = 0
                            Case 1
                                intSelectedFormatEmbed = 9
                            Case 2
                                intSelectedFormatEmbed = 10
                            Case 3
                                intSelectedFormatEmbed = 17
                            Case 4
                                intSelectedFormatEmbed = 18
                            Case 5
                                intSelectedFormatEmbed = 24
                        End Select

                        Dim blnAttachAsOutlookItem As Boolean = False
                        ' Only code 24 attaches the article as an Outlook item file from
                        ' GetMSGFileFromEmail; every other code goes to
                        ' SaveOutlookItemToWordDocuments with that code.
                        If intSelectedFormatEmbed = 24 Then
                            blnAttachAsOutlookItem = True
                            strFileToAttachHTML = GetMSGFileFromEmail(KBItem, strAttachmentName)
                        Else
                            strFileToAttachHTML = SaveOutlookItemToWordDocuments(KBItem, intSelectedFormatEmbed, strAttachmentName)

                        End If


                        ' The file is attached only when a path came back and the file exists on
                        ' disk, so a failed export leaves the mail unchanged without a message.
                        If strFileToAttachHTML <> "" Then
                            If My.Computer.FileSystem.FileExists(strFileToAttachHTML) = True Then
                                objMailItem = subAttachFileToOutlookItem(objKB, KBItem, objMailItem, strFileToAttachHTML, blnSendDirectly, blnReplyAll, blnAttachAsOutlookItem)

                            End If
                        End If
                    Else
                        ' Format position 2 embeds the article's HTML in the item instead of
                        ' attaching a file.
                        Dim blnIsBodyEmpty As Boolean = False
                        objMailItem = subEmbedArticleHTMLToOutlookItem(objKB, KBItem, objMailItem, blnSendDirectly, blnReplyAll, blnIsBodyEmpty)

                    End If

                    Call ReleaseCOM(KBItem)
                    KBItem = Nothing

                End If

            End If
        End If

        Exit Sub
L0:
        Call subGlobalErrorHandler(Err, Erl, "App.ReplyEmailWithKB")
    End Sub


#End Region

#Region "HELP"

    Public Sub OpenHelpManual()
        On Error GoTo L0

        Dim strPDFFilePath As String = GetAppFolderPath()
        strPDFFilePath = fncClearEndSlash(strPDFFilePath) & "\" & HELPCHM

        ' A missing help file is ignored silently.
        If My.Computer.FileSystem.FileExists(strPDFFilePath) = True Then
            ExecuteShell(strPDFFilePath)
        End If

        Exit Sub
L0:
        Call subGlobalErrorHandler(Err, Erl, "Toolbar.OpenHelpManual")
    End Sub
    Public Sub ShowRegister()
        On Error GoTo L0

        Dim fSupportSubscription As New fLicense
        fSupportSubscription.ShowDialog()

        Exit Sub
L0:
        Call subGlobalErrorHandler(Err, Erl, "Toolbar.ShowRegister")
    End Sub
#End Region

#Region "LICENSE"

    ''' <summary>
    ''' Opens the support subscription page. The address carries only the app code unless the user
    ''' is registered and both the registered email and licence key are set, in which case both are
    ''' added as query values.
    ''' </summary>
    Public Sub subCheckSupportSubscription()
        On Error GoTo L0
        Dim strURL As String = "https://www.vendor.example/help/AppSupportSubscription.php?App=PKB"

        If blnRegistered = True Then
            If strRegisteredEmail <> "" And strLicensedKey <> "" Then
                Dim strApp As String = ""
                strApp = APP_CODE

                strURL = "https://www.vendor.example/help/AppSupportSubscription.php?App=" & strApp & "&Email=" & strRegisteredEmail & "&Key=" & strLicensedKey
            End If
        End If

        ExecuteShell(strURL)

        Exit Sub
L0:
        Call subGlobalErrorHandler(Err, Erl, "License.ShowSupportSubscription")
    End Sub
#End Region

    Public Sub subVideoTours()
        VideoUrl()
    End Sub


    Public Sub subVisitProductPage()
        ProductUrl()
    End Sub

    Public Sub subKBSite()
        Dim strKBSiteURL As String = "https://www.vendor.example/kb/"
        ExecuteShell(strKBSiteURL)
    End Sub

    Public Sub showAboutDialog()
        Dim fAboutDialog As fAbout = New fAbout
        fAboutDialog.ShowDialog()

    End Sub

    ''' <summary>
    ''' Creates a KB item in the folder at KBFolderPath through the Outlook object model, sets
    ''' subject, folder, default category and type, author and editor, and copies the mail's HTML
    ''' and CID images, then displays it for the user to finish. Unlike GenerateKBFromEmail it
    ''' assigns no KB ID. It saves only when embedded images were copied: the item then goes through
    ''' MoveToDraftAndBackToOpenFolder and the returned item is displayed instead. An unresolved
    ''' path does nothing.
    ''' </summary>
    Public Sub RaiseTicketFromEmail(ByVal objEmail As Object, ByVal KBFolderPath As String)
        On Error GoTo L0

        Dim objMailItem As Object = Nothing
        Dim objKBItem As Outlook.PostItem = Nothing
        Dim objUserProperties As Outlook.UserProperties = Nothing
        Dim blnHasEmbeddedImages As Boolean

        Dim strSubject As String = ""
        strSubject = objEmail.Subject
        Dim fdFolder As Outlook.MAPIFolder = Nothing
        fdFolder = funcFolderFromPath(KBFolderPath)

        If fdFolder IsNot Nothing Then
            objKBItem = fdFolder.Items.Add(KB_MESSAGE_CLASSS)
            objUserProperties = objKBItem.UserProperties
            objKBItem.Subject = strSubject
            subSetUserDefinedFieldValue(objUserProperties, "KB.FolderPath", KBFolderPath)
            subSetUserDefinedFieldValue(objUserProperties, "KB.ProblemCategory", objTeamSettings.strDefaultProblemCategory)
            subSetUserDefinedFieldValue(objUserProperties, "KB.ProblemType", objTeamSettings.strDefaultProblemType)
            subSetUserDefinedFieldValue(objUserProperties, "KB.Author", OutlookCurrentUserName)
            subSetUserDefinedFieldValue(objUserProperties, "KB.Editor", OutlookCurrentUserName)
            CopyHTMLCIDImagesFromItemToItem(objEmail, objKBItem, True, , , , , , blnHasEmbeddedImages)

            If blnHasEmbeddedImages Then
                Dim objMovedItem As Outlook.PostItem = Nothing
                objKBItem.Save()
                objMovedItem = MoveToDraftAndBackToOpenFolder(objKBItem)
                objMovedItem.Display()
                Call ReleaseCOM(objMovedItem)
                objMovedItem = Nothing
            Else
                objKBItem.Display()
            End If

            Call ReleaseCOM(objUserProperties)
            objUserProperties = Nothing
            Call ReleaseCOM(objKBItem)
            objKBItem = Nothing
        End If

        fdFolder = Nothing
        Exit Sub
L0:
        Call subGlobalErrorHandler(Err, Erl, "StandardTB.RaiseTicketFromEmail")
    End Sub

    ''' <summary>
    ''' Opens a new, empty, unsaved KB item in the folder at KBFolderPath, with author and editor
    ''' set to the current user. At least one configured mail list is required; otherwise a message
    ''' points the user to the settings and nothing is created.
    ''' </summary>
    Public Sub AddNewEmptyToKBFolde(ByVal KBFolderPath As String)
        On Error GoTo L0
        If subGetLicense() = False Then
            Exit Sub
        End If

        Dim intListCount As Integer = 0
        intListCount = objTeamSettings.objConfiguredListsMail.DicList.Count
        If intListCount = 0 Then
            PopupMessage("There are no Chosen KB Folders. Goto 'My Settings > Chosen KB Folders' to add one", "Personal Knowledgebase Add-in")
            Exit Sub
        End If

        Dim objKBItem As Outlook.PostItem = Nothing
        Dim objUserProperties As Outlook.UserProperties = Nothing
        Dim fdFolder As Outlook.MAPIFolder = Nothing
        fdFolder = funcFolderFromPath(KBFolderPath)

        If fdFolder IsNot Nothing Then
            objKBItem = fdFolder.Items.Add(KB_MESSAGE_CLASSS)
            objUserProperties = objKBItem.UserProperties
            objKBItem.HTMLBody = ""
            subSetUserDefinedFieldValue(objUserProperties, "KB.Author", OutlookCurrentUserName)
            subSetUserDefinedFieldValue(objUserProperties, "KB.Editor", OutlookCurrentUserName)

            ' KB.FolderPath is taken from the first configured list's key, not from KBFolderPath.
            If objTeamSettings.objConfiguredListsMail.DicList.Count > 0 Then
                Dim objFirstList As cConfiguredList = Nothing
                Dim strKey As String = ""
                objFirstList = objTeamSettings.objConfiguredListsMail.GetFirst()
                strKey = GetKeyFromConfiguredListObject(objFirstList)
                subSetUserDefinedFieldValue(objUserProperties, "KB.FolderPath", strKey)
            End If

            objKBItem.Display()
            Call ReleaseCOM(objUserProperties)
            objUserProperties = Nothing
            Call ReleaseCOM(objKBItem)
            objKBItem = Nothing
        End If

        Exit Sub
L0:
        Call subGlobalErrorHandler(Err, Erl, "StandardTB.AddNewEmptyToKBFolde")
    End Sub

    ''' <summary>
    ''' Opens the modal, top-most form that matches the section; section values with no Case here,
    ''' such as NEW_KB_FOLDER or ENSURE_IDS, do nothing. Team settings must already be loaded and
    ''' the licence must be valid.
    ''' </summary>
    Public Sub subLoadSectionAdmin(ByVal iLocalAdminSections As eAdminSections)
        On Error GoTo L0

        If objTeamSettings Is Nothing Then
            Exit Sub
        End If
        If subGetLicense() = False Then
            Exit Sub
        End If

        Select Case iLocalAdminSections
            Case eAdminSections.COMMON_LISTS
                Dim fCommonLists As New fChooseCommonLists
                fCommonLists.TopMost = True
                fCommonLists.ShowDialog()
            Case eAdminSections.LIST_MANAGER
                Dim fListManager As New frmListManager
                fListManager.TopMost = True
                fListManager.ShowDialog()
            Case eAdminSections.TEMPLATES
                Dim fTemplates As New frmTemplates
                fTemplates.TopMost = True
                fTemplates.ShowDialog()
            Case eAdminSections.REPLY_TEMPLATES
                Dim fReplyTemplates As New frmReplyTemplates
                fReplyTemplates.TopMost = True
                fReplyTemplates.ShowDialog()
            Case eAdminSections.CUSTOM_FIELDS
                Dim fCustomFields As New frmCustomFields
                fCustomFields.TopMost = True
                fCustomFields.ShowDialog()
            Case eAdminSections.SETTINGS
                Dim fSettings As New frmSettings
                fSettings.TopMost = True
                fSettings.ShowDialog()
        End Select

        Exit Sub
L0:
        Call subGlobalErrorHandler(Err, Erl, "Main.subLoadSection")
    End Sub

End Module
