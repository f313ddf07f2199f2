' Turns user actions inside Outlook into pipe-delimited command strings and hands them to the
' PeldeNor.IssueTrackerClient process through mFileHandling.subExecute. It also has small helpers
' that open web pages, dialogs and draft KB post items. Each command starts with a numeric code,
' then the encoded Outlook user name and email from mRedemption, then fields specific to the
' action, and every field ends with a pipe; most callers then replace spaces with asterisks before
' sending. Most actions first need CheckIfConnectedToExistingSettings to return True, and ticket
' or KB actions also need a selected configured list or a KB site URL, otherwise they show a
' message worded by admin mode. The numbered labels feed Erl, so each error handler reports the
' failing label and method name to subGlobalErrorHandler.
Imports Microsoft.Office.Interop
Imports System.Windows.Forms
Imports Microsoft.Office.Interop.Outlook
Imports PeldeNor.IssueTrackerHelper

Partial Public Module mMain

    ''' <summary>
    ''' Sends command code 18 with only the user's name and email, and sends nothing when settings
    ''' are not connected. Spaces that remain after EncodeValue become "*", so the whole string
    ''' reaches the helper as one token.
    ''' </summary>
    Public Sub subLicenseInformationClient()
10:     On Error GoTo ErrHandler

20:     If CheckIfConnectedToExistingSettings() = False Then
            Exit Sub
        End If

30:     Dim strCommand As String = CStr(18) & "|" & mCommonCodes.EncodeValue(mRedemption.OutlookCurrentUserName) & "|" & mCommonCodes.EncodeValue(mRedemption.OutlookCurrentUserEmail) & "|"

50:     mFileHandling.subExecute("PeldeNor.IssueTrackerClient", Replace(strCommand, " ", "*"))

60:     Exit Sub

' Erl gives the numbered label of the failing statement, for example 50 when subExecute raises.
ErrHandler:
70:     subGlobalErrorHandler(Err, Erl, "mMain.subLicenseInformationClient", "")
    End Sub

    ''' <summary>
    ''' Same shape as the license request but with command code 19; this string goes to subExecute
    ''' as built, without the space-to-asterisk replacement the other commands use.
    ''' </summary>
    Public Sub subCheckSupportSubscription()
10:     On Error GoTo ErrHandler

20:     If CheckIfConnectedToExistingSettings() = False Then
            Exit Sub
        End If

30:
40:     Dim strCommand As String = CStr(19) & "|" & mCommonCodes.EncodeValue(mRedemption.OutlookCurrentUserName) & "|" & mCommonCodes.EncodeValue(mRedemption.OutlookCurrentUserEmail) & "|"

50:     mFileHandling.subExecute("PeldeNor.IssueTrackerClient", strCommand)

60:     Exit Sub

ErrHandler:
70:     subGlobalErrorHandler(Err, Erl, "mMain.subCheckSupportSubscription", "")
    End Sub


    ''' <summary>
    ''' These four wrappers only delegate to mUrl and have no error handler, so any exception goes
    ''' to the caller.
    ''' </summary>
    Public Sub subPurchaseLicenseNow()
        mUrl.PurchaseUrl()
    End Sub

    Public Sub subVideoTours()
        mUrl.VideoUrl()
    End Sub

    Public Sub subVisitProductPage()
        mUrl.ProductUrl()
    End Sub

    Public Sub subKBSite()
        mUrl.KbUrl()
    End Sub

    ''' <summary>
    ''' ShowDialog blocks until the user closes the about form.
    ''' </summary>
    Public Sub showAboutDialog()
        Dim objAbout As New fAbout

        objAbout.ShowDialog()
    End Sub

    ''' <summary>
    ''' Takes the item GetSelectedOutlookItem returns for blnExplorer. If it is a mail item with a
    ''' readable Parent folder and its subject yields a positive GetIssueID, it asks
    ''' subReplyToCallerOfTicket to reply for that ticket. Parent is read under Resume Next, so an
    ''' item whose folder can't be read leaves ParentFolder as Nothing and the method just ends. The
    ''' subject's prefix code picks the configured mail list; an empty prefix or no matching list
    ''' leaves ConfiguredListKey as "" and the reply is still sent with the ID alone. The Resume
    ''' Next from label 210 is still in force when the reply is sent.
    ''' </summary>
    Public Sub ReplyToCallerOfTicket(ByVal blnExplorer As Boolean)
10:     On Error GoTo ErrHandler

20:     If CheckIfConnectedToExistingSettings() = False Then
            Exit Sub
        End If

30:     Dim OutlookItem As Object = Nothing
40:     Dim ConfiguredListKey As String = ""
50:     Dim ParentFolder As MAPIFolder = Nothing
60:     Dim TicketID As Integer = 0

70:     OutlookItem = mOutlookCode.GetSelectedOutlookItem(blnExplorer, False)
80:     If (OutlookItem IsNot Nothing) Then
90:         If (IsMailItem(OutlookItem)) Then
100:            On Error Resume Next
110:            ParentFolder = OutlookItem.Parent
120:            Err.Clear()
130:            On Error GoTo ErrHandler
140:            If ParentFolder IsNot Nothing Then
150:                TicketID = mCommonCodes.GetIssueID(OutlookItem.Subject)
160:                If TicketID > 0 Then
170:                    'find which Configured list we are on to get the list key
180:                    Dim strPrefixCode As String = mCommonCodes.GetIssuePrefixCode(OutlookItem.Subject, False)
190:                    If strPrefixCode <> "" Then
200:                        Dim itmCL As cConfiguredList

210:                        On Error Resume Next
220:                        itmCL = mVariables.objTeamSettings.objConfiguredListsMail.GetConfiguredListForPrefixCode(strPrefixCode)
230:                        If (itmCL IsNot Nothing) Then
                                'this is the configured list it resides in
240:                            ConfiguredListKey = mVariables.GetKeyName(itmCL.ListSiteURL, itmCL.ListName)
250:                        End If

260:                        itmCL = Nothing
270:                    End If
                        'pass the ticket ID to auto-reply to the creator of the ticket
280:                    subReplyToCallerOfTicket(ConfiguredListKey, TicketID)
290:                End If
300:            End If
310:        End If
320:        ParentFolder = Nothing
330:    End If
340:    OutlookItem = Nothing

350:    Exit Sub

' Errors from this method are reported under the name "Main.ReplyToCallerOfTicket", not "mMain.".
ErrHandler:
360:    subGlobalErrorHandler(Err, Erl, "Main.ReplyToCallerOfTicket", "")
    End Sub


    ''' <summary>
    ''' Builds command code 9 for ticket SP_ID in the list named by ConfiguredListKey. The store ID,
    ''' encrypted body, mail store ID and entry ID variables are always empty here, but they are
    ''' still emitted so the encoded key lands in the eighth field and SP_ID in the ninth, followed
    ''' by two empty fields.
    ''' </summary>
    Public Sub subReplyToCallerOfTicket(ByVal ConfiguredListKey As String, ByVal SP_ID As Integer)
10:     On Error GoTo ErrHandler

20:     Dim strStoreID As String = ""
30:     Dim strKey As String = ""
40:     Dim TicketMailBodyEncrypted As String = ""
50:     Dim strMailStoreID As String = ""
60:     Dim strMailEntryId As String = ""

        ' Field order is positional, so inserting or removing a field shifts every later one for
        ' the receiving helper.
        Dim strNewTicketCommand As String

70:     strKey = ConfiguredListKey

80:     On Error GoTo ErrHandler
90:     strNewTicketCommand = CStr(9) & "|" & mCommonCodes.EncodeValue(mRedemption.OutlookCurrentUserName) & "|" & mCommonCodes.EncodeValue(mRedemption.OutlookCurrentUserEmail) & "|" & mCommonCodes.EncodeValue(strStoreID) & "|" & TicketMailBodyEncrypted & "|" & strMailStoreID & "|" & strMailEntryId & "|" & mCommonCodes.EncodeValue(strKey) & "|" & SP_ID & "|" & "|" & "|"

110:    mFileHandling.subExecute("PeldeNor.IssueTrackerClient", Replace(strNewTicketCommand, " ", "*"))

120:    Exit Sub

ErrHandler:
130:    subGlobalErrorHandler(Err, Erl, "mMain.subReplyToCallerOfTicket", "")
    End Sub

    ''' <summary>
    ''' Sends command code 10 to raise a ticket from a ticket post item and its source mail. Nothing
    ''' is sent without connected settings, without a selected configured list (a message is shown),
    ''' when ouiTicketPostItem is Nothing, or when the MSG file from GetTicketMSGFile is not on
    ''' disk. The three Boolean options pass through CInt, so True goes out as -1 and False as 0.
    ''' strStoreID and strMessageEntryID stay empty; the two MSG paths in the last fields are not
    ''' encoded, so a path such as "C:\My Files\a.msg" is sent as "C:\My*Files\a.msg".
    ''' </summary>
    Public Sub RaiseNewTicketInSharePointFromOutlookEmail(ByVal strKey As String, ByRef ouiTicketPostItem As Outlook.PostItem, ByVal strMailStoreID As String, ByVal strMailEntryID As String, Optional ByVal blnDirectMode As Boolean = False, Optional ByVal blnSendAlert As Boolean = False, Optional ByVal blnInstantAlert As Boolean = False)
10:     On Error GoTo ErrHandler

20:     If CheckIfConnectedToExistingSettings() = False Then
            Exit Sub
        End If

30:     If (mVariables.objSelectedConfigureList Is Nothing) Then
40:         If Not mIsAdminMode.AdminMode Then
50:             PopupMessage(mLanguages.LANG_NO_SHAREPOINT_LISTS_CONFIGURED_YET_IN_ADMIN, "PeldeNor Issue Tracker")
60:         Else
70:             PopupMessage(mLanguages.LANG_NO_SHAREPOINT_LISTS_CONFIGURED_YET_FOR_ADMIN, "PeldeNor Issue Tracker")
80:         End If
90:         Exit Sub
        End If

110:    Dim strStoreID As String = ""
120:    Dim strMessageEntryID As String = ""

        '
        ' Get the file location of this ticket email
        '
130:    If ouiTicketPostItem IsNot Nothing Then

140:        Dim TicketMSGFile As String = ""
150:        TicketMSGFile = mOutlookCode.GetTicketMSGFile(ouiTicketPostItem)
160:        Dim TicketMailMSGFile As String = ""
170:        TicketMailMSGFile = mOutlookCode.GetMailMSGFile(strMailEntryID, strMailStoreID)

            'could have been deleted by admin user?
180:        On Error GoTo ErrHandler
190:        If My.Computer.FileSystem.FileExists(TicketMSGFile) Then
200:            On Error GoTo ErrHandler
                '
                ' Send to PeldeNor Helper which is the main communications
                ' for all outlook, and SharePoint so that to prevent
                ' allowing either or items to be blocked from OM and EDM
                '
210:
220:            Dim RaiseNewTicketCommand As String = CStr(10) & "|" & mCommonCodes.EncodeValue(mRedemption.OutlookCurrentUserName) & "|" & mCommonCodes.EncodeValue(mRedemption.OutlookCurrentUserEmail) & "|" & strStoreID & "|" & strMessageEntryID & "|" & strMailStoreID & "|" & strMailEntryID & "|" & mCommonCodes.EncodeValue(strKey) & "|" & CInt(blnDirectMode) & "|" & CInt(blnSendAlert) & "|" & CInt(blnInstantAlert) & "|" & TicketMSGFile & "|" & TicketMailMSGFile & "|"

230:            mFileHandling.subExecute("PeldeNor.IssueTrackerClient", Replace(RaiseNewTicketCommand, " ", "*"))
240:        End If
250:    End If

260:    Exit Sub

ErrHandler:
270:    subGlobalErrorHandler(Err, Erl, "mMain.RaiseNewTicketInSharePointFromOutlookEmail", "")
    End Sub

    ''' <summary>
    ''' Sends command code 11 for TicketID in the list named by strKey, after the same settings and
    ''' selected-list checks used for raising a ticket. TicketID must be above zero and strKey must
    ''' not be empty; if either fails, the call does nothing and shows no message. Four empty fields
    ''' keep the key in the eighth position and the ID in the ninth, as in command 9.
    ''' </summary>
    Public Sub DeleteTicketFromSharePointList(ByVal TicketID As Integer, ByVal strKey As String)
10:     On Error GoTo ErrHandler
20:     If CheckIfConnectedToExistingSettings() = False Then
            Exit Sub
        End If

30:     If (mVariables.objSelectedConfigureList Is Nothing) Then
40:         If Not mIsAdminMode.AdminMode Then
50:             PopupMessage(mLanguages.LANG_NO_SHAREPOINT_LISTS_CONFIGURED_YET_IN_ADMIN, "PeldeNor Issue Tracker")
60:         Else
70:             PopupMessage(mLanguages.LANG_NO_SHAREPOINT_LISTS_CONFIGURED_YET_FOR_ADMIN, "PeldeNor Issue Tracker")
80:         End If
90:         Exit Sub
        End If


        '
        ' Raise the delete event to send to PeldeNor Helper
        '

190:    On Error GoTo ErrHandler
200:    If TicketID > 0 And strKey <> "" Then

210:        On Error GoTo ErrHandler
            '
            ' Send to PeldeNor Helper which is the main communications
            ' for all outlook, and SharePoint so that to prevent
            ' allowing either or items to be blocked from OM and EDM
            '

220:        Dim RaiseNewTicketCommand As String = CStr(11) & "|" & mCommonCodes.EncodeValue(mRedemption.OutlookCurrentUserName) & "|" & mCommonCodes.EncodeValue(mRedemption.OutlookCurrentUserEmail) & "|" & "|" & "|" & "|" & "|" & mCommonCodes.EncodeValue(strKey) & "|" & TicketID & "|"

240:        mFileHandling.subExecute("PeldeNor.IssueTrackerClient", Replace(RaiseNewTicketCommand, " ", "*"))
250:    End If

270:    Exit Sub

ErrHandler:
280:    subGlobalErrorHandler(Err, Erl, "mMain.DeleteTicketFromSharePointList", "")
    End Sub

    ''' <summary>
    ''' Sends command code 12 for KBId. It checks connected settings and a non-empty KBListSiteURL
    ''' in the team settings instead of a selected ticket list. A KBId of zero or less is ignored
    ''' silently. No list key is sent: fields four to eight are empty and KBId is the ninth, the
    ''' same position as the ticket ID in command 11.
    ''' </summary>
    Public Sub DeleteKBFromSharePointList(ByVal KBId As Integer)
10:     On Error GoTo ErrHandler
20:     If CheckIfConnectedToExistingSettings() = False Then
            Exit Sub
        End If

30:     If mVariables.objTeamSettings.KBListSiteURL = "" Then
40:         If Not mIsAdminMode.AdminMode Then
50:             PopupMessage(mLanguages.LANG_NO_KB_SHAREPOINT_LIST_CONFIGURED_YET, "PeldeNor Issue Tracker")
60:         Else
70:             PopupMessage(mLanguages.LANG_NO_KB_SHAREPOINT_LIST_CONFIGURED_YET_FOR_ADMIN, "PeldeNor Issue Tracker")
80:         End If
90:         Exit Sub
        End If

        '
        ' Raise the delete event to send to PeldeNor Helper
        '

110:    On Error GoTo ErrHandler
120:    If KBId > 0 Then

130:        On Error GoTo ErrHandler
            '
            ' Send to PeldeNor Helper which is the main communications
            ' for all outlook, and SharePoint so that to prevent
            ' allowing either or items to be blocked from OM and EDM
            '
140:
150:        Dim RaiseDeleteKBCommand As String = CStr(12) & "|" & mCommonCodes.EncodeValue(mRedemption.OutlookCurrentUserName) & "|" & mCommonCodes.EncodeValue(mRedemption.OutlookCurrentUserEmail) & "|" & "|" & "|" & "|" & "|" & "|" & KBId & "|"

160:        mFileHandling.subExecute("PeldeNor.IssueTrackerClient", Replace(RaiseDeleteKBCommand, " ", "*"))
170:    End If

180:    Exit Sub

ErrHandler:
190:    subGlobalErrorHandler(Err, Erl, "mMain.DeleteKBFromSharePointList", "")
    End Sub

    ''' <summary>
    ''' Shows frmOpenKBID modally; any further work happens inside the form. This method only closes
    ''' the form on OK and doesn't check connected settings first.
    ''' </summary>
    Public Sub EditKBArticleInOutlook()
10:     On Error GoTo ErrHandler

20:     Dim objForm As New frmOpenKBID

30:     If objForm.ShowDialog() = DialogResult.OK Then
40:         objForm.Close()
50:     End If

60:     objForm = Nothing

70:     Exit Sub
ErrHandler:
80:     subGlobalErrorHandler(Err, Erl, "Addin.EditKBArticleInOutlook", "")
    End Sub

    ''' <summary>
    ''' Same pattern as the KB editor, using frmOpenTicketID.
    ''' </summary>
    Public Sub EditTicketInOutlook()
10:     On Error GoTo ErrHandler

20:     Dim objForm As New frmOpenTicketID

        ' Set before ShowDialog so the value is in place when the form loads.
        objForm.TicketOpenAdd = enTicketOpenAdd.OpenTicketToEdit

30:     If objForm.ShowDialog() = DialogResult.OK Then
40:         objForm.Close()
50:     End If

60:     objForm = Nothing

70:     Exit Sub
ErrHandler:
80:     subGlobalErrorHandler(Err, Erl, "Addin.EditTicketInOutlook", "")
    End Sub

    ''' <summary>
    ''' Adds an item of the KB message class to the KB draft folder, copies the selected mail's
    ''' subject into it, then calls CopyHTMLCIDImagesFromItemToItem with the mail as source and the
    ''' draft as target. When blnChanged comes back True, the reference is replaced by the item
    ''' MoveToDraftAndBackToOpenFolder returns, and that item is the one displayed. A selection that
    ''' is not a mail, or a missing draft folder, ends quietly with nothing created.
    ''' </summary>
    Public Sub ConvertEmailToSharePointKB(ByVal blnExplorer As Boolean)
10:     On Error GoTo ErrHandler

20:     Dim KBPostItem As Outlook.PostItem = Nothing

30:     Dim ParentFolder As MAPIFolder = Nothing

80:
100:
110:    If CheckIfConnectedToExistingSettings() = False Then
            Exit Sub
        End If

120:    If mVariables.objTeamSettings.KBListSiteURL = "" Then
130:        If Not mIsAdminMode.AdminMode Then
140:            PopupMessage(mLanguages.LANG_NO_KB_SHAREPOINT_LIST_CONFIGURED_YET, "PeldeNor Issue Tracker")
150:        Else
160:            PopupMessage(mLanguages.LANG_NO_KB_SHAREPOINT_LIST_CONFIGURED_YET_FOR_ADMIN, "PeldeNor Issue Tracker")
170:        End If
180:        Exit Sub
190:
        End If

200:    On Error Resume Next
210:    Dim OutlookItem As Object = mOutlookCode.GetSelectedOutlookItem(blnExplorer, False)
220:    Err.Clear()

230:    If OutlookItem IsNot Nothing Then

240:        If IsMailItem(OutlookItem) Then
                'create a draft KB in outlook from this email

250:            ParentFolder = mOutlookCode.GetTITDraftFolder(mOutlookCode.eDraftFolder.KBDraft)
260:            If ParentFolder IsNot Nothing Then
270:                KBPostItem = ParentFolder.Items.Add(mVariables.TIT_KB_MESSAGE_CLASSS)
                    ' The Resume Next from label 200 stays in effect for the rest of the method,
                    ' so an error in any later step moves on to the next statement instead of
                    ' reaching ErrHandler.
                    KBPostItem.Subject = OutlookItem.Subject

                    ' blnChanged starts False and is True only if the copy call sets it through
                    ' its last argument.
                    Dim blnChanged As Boolean
280:                mGenericBodyAttachmentCopy.CopyHTMLCIDImagesFromItemToItem(OutlookItem, KBPostItem, True, 0, "", False, "", "", blnChanged)
290:                If blnChanged Then
300:                    KBPostItem = mOutlookCode.MoveToDraftAndBackToOpenFolder(KBPostItem)
310:                End If

320:                KBPostItem.Display()
                    ' Released after Display so this method keeps no COM reference to the draft
                    ' the user now has open.
                    mRedemption.ReleaseCOM(KBPostItem)
330:                KBPostItem = Nothing
340:            End If
350:            ParentFolder = Nothing
360:        End If

370:    End If
        ' Runs whether or not the selection was a mail; with Resume Next active, a Nothing item
        ' here doesn't reach the handler.
        mRedemption.ReleaseCOM(OutlookItem)

380:    OutlookItem = Nothing

390:    Exit Sub

ErrHandler:
400:    subGlobalErrorHandler(Err, Erl, "mMain.ConvertEmailToSharePointKB", "")
    End Sub


    ''' <summary>
    ''' Runs the same settings and KB URL checks, then adds an item of the KB message class with an
    ''' empty HTML body to the KB draft folder and displays it. There is no source mail and no image
    ''' copy, and the item is only set to Nothing, not passed to ReleaseCOM.
    ''' </summary>
    Public Sub CreateNewEmptySharePointKB()

10:     On Error GoTo ErrHandler

20:     Dim KBPostItem As Outlook.PostItem = Nothing

30:     Dim ParentFolder As MAPIFolder = Nothing

40:     If CheckIfConnectedToExistingSettings() = False Then
            Exit Sub
        End If

50:     If mVariables.objTeamSettings.KBListSiteURL = "" Then
60:         If Not mIsAdminMode.AdminMode Then
70:             PopupMessage(mLanguages.LANG_NO_KB_SHAREPOINT_LIST_CONFIGURED_YET, "PeldeNor Issue Tracker")
80:         Else
90:             PopupMessage(mLanguages.LANG_NO_KB_SHAREPOINT_LIST_CONFIGURED_YET_FOR_ADMIN, "PeldeNor Issue Tracker")
100:        End If
110:        Exit Sub
        End If

130:    ParentFolder = mOutlookCode.GetTITDraftFolder(mOutlookCode.eDraftFolder.KBDraft)
140:    If ParentFolder IsNot Nothing Then
150:        KBPostItem = ParentFolder.Items.Add(mVariables.TIT_KB_MESSAGE_CLASSS)
160:        KBPostItem.HTMLBody = ""

170:        KBPostItem.Display()
            KBPostItem = Nothing
180:    End If
190:    ParentFolder = Nothing

200:    Exit Sub

ErrHandler:
210:    subGlobalErrorHandler(Err, Erl, "mMain.CreateNewEmptySharePointKB", "")
    End Sub

    ''' <summary>
    ''' Reads the draft's parent StoreID and EntryID, saves it if unsaved, writes its MSG file,
    ''' releases it, then sends command code 6 with both IDs and the encoded MSG path. The reads run
    ''' under Resume Next, so a Parent or EntryID that can't be read leaves an ID empty, and the
    ''' final check then skips sending. The parameter is ByRef and set to Nothing, which also clears
    ''' the caller's variable.
    ''' </summary>
    Public Sub CreateKBSharePoint(ByRef ouiKBDraftPostItem As Outlook.PostItem)

10:     On Error GoTo ErrHandler

20:     If CheckIfConnectedToExistingSettings() = False Then
            Exit Sub
        End If

30:     If mVariables.objTeamSettings.KBListSiteURL = "" Then
40:         If Not mIsAdminMode.AdminMode Then
50:             PopupMessage(mLanguages.LANG_NO_KB_SHAREPOINT_LIST_CONFIGURED_YET, "PeldeNor Issue Tracker")
60:         Else
70:             PopupMessage(mLanguages.LANG_NO_KB_SHAREPOINT_LIST_CONFIGURED_YET_FOR_ADMIN, "PeldeNor Issue Tracker")
80:         End If
90:         Exit Sub
100:
        End If

110:    Dim strStoreID As String = ""
120:    Dim strMessageEntryID As String = ""
130:    If ouiKBDraftPostItem IsNot Nothing Then

140:        On Error Resume Next
150:        strStoreID = ouiKBDraftPostItem.Parent.StoreID
160:        strMessageEntryID = ouiKBDraftPostItem.EntryID
            ' EntryID was read above, before this Save; Outlook gives an item no EntryID until it
            ' is first saved, so a never-saved draft leaves strMessageEntryID empty and no command
            ' is sent on this call.
            If Not ouiKBDraftPostItem.Saved Then
170:            ouiKBDraftPostItem.Save()
1701:       End If
            Dim KBMSGFile As String = ""
            ' The ticket MSG routine is reused for the KB draft; this path is passed through
            ' EncodeValue, unlike the raw paths in command 10.
            KBMSGFile = mOutlookCode.GetTicketMSGFile(ouiKBDraftPostItem)
            ' Both IDs and the file path are captured before release because the item must not be
            ' used after ReleaseCOM.
            mRedemption.ReleaseCOM(ouiKBDraftPostItem)

180:        ouiKBDraftPostItem = Nothing
190:        On Error GoTo ErrHandler
200:        If strStoreID <> "" And strMessageEntryID <> "" Then

210:            On Error GoTo ErrHandler

220:            Dim strCreateKBCommand As String = 6 & "|" & mCommonCodes.EncodeValue(mRedemption.OutlookCurrentUserName) & "|" & mCommonCodes.EncodeValue(mRedemption.OutlookCurrentUserEmail) & "|" & strStoreID & "|" & strMessageEntryID & "|" & mCommonCodes.EncodeValue(KBMSGFile) & "|"

240:            mFileHandling.subExecute("PeldeNor.IssueTrackerClient", Replace(strCreateKBCommand, " ", "*"))
250:        End If
260:    End If

270:    Exit Sub

ErrHandler:
280:    subGlobalErrorHandler(Err, Erl, "mMain.CreateKBSharePoint", "")
    End Sub

End Module
