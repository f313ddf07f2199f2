' Routes messages passed in from other processes to Outlook actions, ribbon refreshes or tray
' balloon popups. InterProcessMessages is the entry point. A message with at least three
' pipe-separated fields is an action code plus an entry ID, and it opens an item or sends a saved
' email. Any other message becomes a return code or text that is shown through PopupMessage.
' Numeric codes without a fixed meaning are turned into localized text by
' getMessageToDisplayOnSharePointAction, which reads a four-character token prefix followed by an
' ID. Every popup depends on the shared objTeamSettings and fPopupMessage objects.
Imports Microsoft.Office.Interop
Imports PeldeNor.TeamKBSPHelper
Imports PeldeNor.TeamKBSPHelper.mVariables
Imports PeldeNor.TeamKBSPHelper.mLanguages
Imports System.Reflection
Imports PeldeNor.TeamKBSPHelper.mNotifications

Module mPipes
    Public Const strNewItemToken As String = "9100"
    Public Const strUpdatedItemToken As String = "9200"
    Public Const strResolvedItemToken As String = "9300"
    Public Const strCommentAddedToken As String = "9400"
    Public Const strNewKBToken As String = "9500"
    Public Const strReopeningItemToken As String = "9600"
    Public Const strRejectedItemToken As String = "9700"
    Public Const strTicketIDNoLongerExist As String = "9900"

    'INTER PROCESS Handling
    Public Sub PopupMessage(ByVal strMsg As String, Optional ByVal strTitle As String = "Team Knowledgebase")
10:     On Error GoTo L0

        ' Any nonzero HidePopupMessage setting suppresses every balloon, including the sync and
        ' licence confirmations that InterProcessMessages sends here.
        If objTeamSettings.HidePopupMessage <> 0 Then
            Exit Sub
        End If
20:     If fPopupMessage Is Nothing Then
            ' If the popup form has not been created yet, the message is dropped silently rather
            ' than raising an error.
            Exit Sub
        End If
120:    fPopupMessage.PopupSystrayBalloonInteractive(strMsg, strTitle)

150:    Exit Sub

L0:
160:    subGlobalErrorHandler(Err, Erl, "SettingsData.PopupMessage", "")
    End Sub

    ''' <summary>
    ''' Looks up the entry in the store that owns the folder returned by GetTITDraftFolder, so the
    ''' ID must belong to that store.
    ''' </summary>
    Public Sub DisplayOutlookItem(ByVal EntryID As String)
10:     On Error GoTo L0

20:     Dim objPostItem As Outlook.PostItem = Nothing
30:     Dim objFolder As Outlook.MAPIFolder = Nothing
50:     objFolder = GetTITDraftFolder()
90:     If objFolder Is Nothing Then Exit Sub

100:    On Error Resume Next
110:    objPostItem = ounCurrNameSpace.GetItemFromID(EntryID, objFolder.StoreID)
120:    If Not objPostItem Is Nothing Then
130:        objPostItem.Display()
        End If
150:    ReleaseCOM(objPostItem)
160:    objPostItem = Nothing
180:    objFolder = Nothing

190:    Exit Sub

' Because Resume Next is in force around the lookup, a bad or stale EntryID just leaves
' objPostItem as Nothing and nothing opens; this handler mostly catches failures before that
' point.
L0:
200:    subGlobalErrorHandler(Err, Erl, "SettingsData.DisplayOutlookItem", "")

    End Sub

    ''' <summary>
    ''' Same lookup as DisplayOutlookItem, but against the store of the default Drafts folder; an
    ''' entry that cannot be cast to MailItem leaves oMailItem as Nothing under Resume Next, so
    ''' nothing is shown.
    ''' </summary>
    Public Sub DisplayDraftMailItem(ByVal EntryID As String)

10:     On Error GoTo L0
20:     Dim oMailItem As Outlook.MailItem = Nothing
30:     Dim objFolder As Outlook.MAPIFolder = Nothing

40:     On Error Resume Next
50:     objFolder = ounCurrNameSpace.GetDefaultFolder(Outlook.OlDefaultFolders.olFolderDrafts)
60:     If Not objFolder Is Nothing Then
70:         On Error Resume Next
80:         oMailItem = ounCurrNameSpace.GetItemFromID(EntryID, objFolder.StoreID)
90:         If Not oMailItem Is Nothing Then
100:            oMailItem.Display()
            End If
120:        ReleaseCOM(oMailItem)
130:        oMailItem = Nothing
        End If
150:    objFolder = Nothing
160:    Exit Sub

L0:
170:    subGlobalErrorHandler(Err, Erl, "SettingsData.DisplayDraftMailItem", "")
    End Sub

    ''' <summary>
    ''' Messages with at least three pipe fields are actions, for example "action|entryID|emailID";
    ''' two-field messages use only their first field as the passed message.
    ''' </summary>
    Public Sub InterProcessMessages(ByVal iMsg As String)
        'This sub should always be called as an async callback. It should
        'never error
10:     On Error GoTo L1

20:     Dim strMsg As String = ""
30:     Dim strTitle As String = ""
50:     Dim strPassedMessage As String = ""
        Dim enAction As enPostProcessing
        Dim strEmailID As String = ""
        Dim strPelviVanInBoxID As String = ""
        Dim strStoreID As String = ""
60:     If InStr(iMsg, "|") > 0 Then
            Dim strArr() As String
80:         strArr = Split(iMsg, "|")
90:         If UBound(strArr) > 1 Then
140:            enAction = Trim(strArr(0))
150:            strPelviVanInBoxID = Trim(strArr(1))
160:            Select Case enAction
                    ' Only this action reads the third field, as the email ID, and pairs it with
                    ' the Drafts folder's store ID.
                    Case enPostProcessing.enQueueMessageInKBInBox 'This is used in the KBSP Add-in already. If queued, it will get set off here 
170:                    Dim oFldr As Outlook.MAPIFolder = Nothing
180:                    oFldr = ounCurrNameSpace.GetDefaultFolder(Outlook.OlDefaultFolders.olFolderDrafts)
190:                    strEmailID = Trim(strArr(2))
200:                    strStoreID = oFldr.StoreID
210:                    SendSavedEmail(strPelviVanInBoxID, strStoreID, strEmailID)
                        Exit Sub

                    ' For the display actions the second field is the entry ID to open.
                    Case enPostProcessing.enDisplayOutLookItem
250:                    DisplayOutlookItem(strPelviVanInBoxID)
                    Case enPostProcessing.enDisplayDraftMailItem
270:                    DisplayDraftMailItem(strPelviVanInBoxID)
                    Case enPostProcessing.enRefreshMasterCategories
310:                    ClickSendReceiveButtonInOutlook()

                    ' Unknown action codes are shown raw in a message box, and the sub then exits
                    ' without a popup or ribbon refresh.
                    Case Else
                        'Code supplied from another TKB Add-in - just show the message passed back
430:                    MsgBox("NOt TRAPPED - " & iMsg)
                End Select
450:            Exit Sub
            Else
470:            strPassedMessage = strArr(0)
            End If
        End If
        ' The numeric conversion runs under Resume Next so that a value that does not fit an
        ' Integer cannot reach the handler; in that case intReturnCode keeps its previous value.
        Dim intReturnCode As Integer
        '-1001 is cancelled - already handled
500:    If IsNumeric(strPassedMessage) Then
            'Error if call being made by and add-in that has its own version of
            'StringifyErrorMessage such as Boomerang
            'PELVIVAN System Tray
510:        On Error Resume Next
520:        intReturnCode = strPassedMessage
530:        Call Err.Clear()
540:        On Error GoTo L1
550:        If intReturnCode = 555 Then
                'Update Ribbons
560:            objTeamSettings.ReadSettingsFromLocalCache()
570:            RefreshRibbonControls()
            ElseIf intReturnCode = 1 Then
                'Update from System Tray
710:            objTeamSettings.ReadSettingsFromLocalCache()
720:            strMsg = LANG_CONFIRMATION_SYNC_SUCCESSFUL
730:            strTitle = LANG_SYNC_COMPLETED
740:            PopupMessage(strMsg, strTitle)
            ElseIf intReturnCode = 999999 Then
                'File Param Changed
            ElseIf intReturnCode = 444444 Then
790:            strMsg = LANG_LICENSE_APPLIED_CONFIRMATION
800:            strTitle = LANG_LICENSE_ACTIVATED
810:            PopupMessage(strMsg, strTitle)
            ElseIf intReturnCode = 333333 Then
830:            strMsg = LANG_TRIAL_EXTENSION_CONFIRMATION
840:            strTitle = LANG_TRIAL_EXTENDED
850:            PopupMessage(strMsg, strTitle)
            Else
                'PELVIVAN Add-in
870:            strMsg = getMessageToDisplayOnSharePointAction(strPassedMessage, strTitle)
880:            If strMsg <> "" Then
890:                PopupMessage(strMsg, strTitle)
                Else
910:                On Error GoTo L1
920:                If intReturnCode = 0 Then
930:                    strPassedMessage = LANG_CHANGED_SAVED_SUCCESSFUL
940:                    PopupMessage(strPassedMessage, "Team Knowledgebase Add-in")
                    ElseIf intReturnCode = -1 Then 'Need to show in tray and save as entry
                        'Don't show anything here
                    ElseIf intReturnCode = -1001 Then
                        'Cancelled no need to do anything - already handled
                    End If
                End If
1000:           RefreshRibbonControls()
            End If
        Else
1030:       PopupMessage(strPassedMessage, "Team Knowledgebase Add-in")
        End If
1050:   Exit Sub

L1:
1060:   subGlobalErrorHandler(Err, Erl, "Main.InterProcessMessages", "")
    End Sub

    ''' <summary>
    ''' Splits the token into a four-character type prefix and an ID. For example, "9100123" gives
    ''' prefix "9100" and ID "123", and "[ID]" in the new-ticket text becomes 123. A token of four
    ''' characters or fewer returns "" and leaves strHeader untouched. "70001" has a non-empty ID of
    ''' "1", so it reaches the final exact-match branch.
    ''' </summary>
    Public Function getMessageToDisplayOnSharePointAction(ByVal strToken As String, ByRef strHeader As String) As String
        Dim strID As String
        Dim strMessage As String = ""
30:     On Error GoTo L0

40:     strID = Mid(strToken, 5)
50:     If strID = "" Then Return ""
        strHeader = "Team Knowledgebase Add-in"
60:     If Left(strToken, 4) = strNewItemToken Then
70:         strMessage = Replace(LANG_NEW_TICKET_RAISE_IN_SP, "[ID]", strID)
        ElseIf Left(strToken, 4) = strUpdatedItemToken Then
100:        strMessage = Replace(LANG_EXISTING_TICKET_UPDATED_IN_SP, "[ID]", strID)
        ElseIf Left(strToken, 4) = strResolvedItemToken Then
130:        strMessage = Replace(LANG_TICKET_COMPLETED_IN_SP, "[ID]", strID)
        ElseIf Left(strToken, 4) = strCommentAddedToken Then
160:        strMessage = Replace(LANG_NEW_COMMENT_ADDED_TO_TICKET_IN_SP, "[ID]", strID)
        ElseIf Left(strToken, 4) = strNewKBToken Then
190:        strMessage = Replace(LANG_NEW_KB_PUBLISHED_IN_SP, "[ID]", strID)
        ElseIf Left(strToken, 4) = strTicketIDNoLongerExist Then
220:        strMessage = Replace(LANG_TICKET_NO_LONGER_EXISTS_IN_SP, "[ID]", strID)
        ElseIf strToken = "70001" Then
310:        strMessage = LANG_NO_SHAREPOINT_LISTS_CONFIGURED_YET_IN_ADMIN
        End If

340:    Return strMessage

' On error nothing is returned explicitly, so the caller receives the function's default result.
L0:
360:    subGlobalErrorHandler(Err, Erl, "Main.getMessageToDisplayOnSharePointAction", "")
    End Function
End Module
