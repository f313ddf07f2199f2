' Runs the Outlook inspector pane that edits a ticket stored as a post item, and decides on close
' whether the ticket is uploaded to SharePoint, kept as a draft or deleted. When an inspector
' opens, the handler captures the post item and its inspector, reads the item's user properties
' and fills the form. The property-change and Write events together record whether the user saved
' real edits. The buttons set flags and then close the inspector. The Close handler reads those
' flags and the Draft field, acts on them, and then releases every COM reference.
Imports System.IO
Imports System.Windows.Forms
Imports PeldeNor.IssueTrackerHelper
Imports PeldeNor.IssueTrackerHelper.mVariables
Imports Outlook = Microsoft.Office.Interop.Outlook


Partial Public Class adxTicketForm
    Inherits AddinExpress.OL.ADXOlForm

    ''' <summary>
    ''' Assigned when a post-item inspector opens; its PropertyChange, CustomPropertyChange and
    ''' Write events drive the save tracking below.
    ''' </summary>
    Private WithEvents ouiPostItem As Outlook.PostItem
    Private WithEvents ouiCurrInspector As Outlook.Inspector

    ''' <summary>
    ''' A value of 0 means the ticket has no SharePoint ID yet, so Delete discards it locally
    ''' instead of asking for confirmation.
    ''' </summary>
    Dim blnJustLoaded As Boolean = False
    ''' <summary>
    ''' Counts Write events since the last custom-property change, so that only the first save after
    ''' an edit is examined.
    ''' </summary>
    Dim iUnloadCount As Integer = 0
    Dim blnNewEmptyCase As Boolean = False
    ''' <summary>
    ''' Declared as Object but only ever holds a Boolean; the comparison with True in the Write
    ''' handler works through late binding.
    ''' </summary>
    Dim blnChangedMadeByOutlookImplicit As Object = False

    Dim TicketID As Integer = 0
    Dim SelectedKBId As Integer = 0
    Dim AssignedTechnicians As New cTechnicians

    ''' <summary>
    ''' Key of the configured SharePoint list, passed with TicketID when the ticket is deleted
    ''' remotely.
    ''' </summary>
    Dim strConfiguredListKey As String = ""

    Dim GridLoaded As Boolean = False

    ''' <summary>
    ''' Lets the Close handler delete an unsubmitted ticket that the user discarded with Delete.
    ''' </summary>
    Dim blnDeleteDraft As Boolean = False
    Dim blnRaised As Boolean = False

    Dim blnInstantAlert As Boolean = True

    Public Sub New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Any user-defined field edit counts as a user change and re-arms the Write check.
    ''' </summary>
    Private Sub ouiPostItem_CustomPropertyChange(ByVal Name As String) Handles ouiPostItem.CustomPropertyChange
        blnChangedMadeByOutlookImplicit = False
        iUnloadCount = 0
    End Sub

    ''' <summary>
    ''' Outlook itself updates ReceivedTime and Unread. A following Write is therefore not treated
    ''' as a user edit; for example, only marking the item read causes no upload.
    ''' </summary>
    Private Sub ouiPostItem_PropertyChange(ByVal Name As String) Handles ouiPostItem.PropertyChange
        Select Case Name
            Case "ReceivedTime", "Unread"
                blnChangedMadeByOutlookImplicit = True
            Case Else
                blnChangedMadeByOutlookImplicit = False
        End Select
    End Sub

    ''' <summary>
    ''' Only the first uncancelled Write after a custom-property change sets the shared saved flag,
    ''' and only when the last property change was not implicit.
    ''' </summary>
    Private Sub ouiPostItem_Write(ByRef Cancel As Boolean) Handles ouiPostItem.Write
10:     On Error GoTo L0

20:     iUnloadCount = iUnloadCount + 1
30:     If iUnloadCount = 1 Then
40:         If Not Cancel Then
50:             If blnChangedMadeByOutlookImplicit = True Then
90:
                Else
100:                blnChangedMadeAndSaved = True
120:
                End If
130:
            Else
            End If
140:
        End If

150:    Exit Sub
L0:
160:    subGlobalErrorHandler(Err, Erl, "adxTicketForm.Item.Write", "")
    End Sub

    ''' <summary>
    ''' Runs for every close path. Resume Next makes sure UnloadAllControls is still reached if the
    ''' upload or delete fails.
    ''' </summary>
    Private Sub ouiCurrInspector_Close() Handles ouiCurrInspector.Close
10:     On Error Resume Next

20:     Dim blnDraftFlag As Boolean = False
30:     blnDraftFlag = funcGetUserDefinedFieldValue(objFields, "Ticket.Draft", VariantType.Boolean, "")

50:     Select Case blnDraftFlag
            ' A ticket still flagged as draft stays in the draft folder and is neither uploaded
            ' nor deleted.
            Case True
            ' An existing ticket is uploaded only when edits were saved, otherwise its local copy
            ' is removed. A new ticket is uploaded when Raise/Update was pressed or edits were
            ' saved, otherwise it is deleted. With a negative ID and no discard flag, nothing
            ' happens.
            Case Else
70:             If TicketID > 0 Then
90:                 If blnChangedMadeAndSaved Then
                        'Upload Changes
110:                    AddUpdateTicketOutlookToSharePoint()
120:
                    Else
                        'Delete permanently
140:                    DeleteItemFromOutlookPermanently(ouiPostItem)
150:
                    End If
160:
                Else
180:                If blnExplicitUpdate Or blnChangedMadeAndSaved Then
200:                    AddUpdateTicketOutlookToSharePoint()
210:
                    Else
220:                    If blnDeleteDraft Or TicketID = 0 Then
240:                        DeleteItemFromOutlookPermanently(ouiPostItem)
250:
                        End If
260:
                    End If
270:
                End If
280:
        End Select


290:    UnloadAllControls()

300:    Exit Sub
    End Sub


    ''' <summary>
    ''' For a new ticket, closing with discard leaves the delete to the Close handler through
    ''' blnDeleteDraft. For an existing ticket, the user confirms a message in which [ID] and [LIST]
    ''' are replaced.
    ''' </summary>
    Private Sub cbDeleteIssue_Click(sender As Object, e As EventArgs) Handles cbDeleteIssue.Click
10:     On Error GoTo L0
20:     If TicketID = 0 Then
30:         blnDeleteDraft = True
40:         CType(ouiCurrInspector, Outlook._Inspector).Close(Outlook.OlInspectorClose.olDiscard)
50:
        Else

60:         Select Case MsgBox(Replace(Replace(LANG_CONFIRMATION_DELETE_TICKET_FORM, "[ID]", TicketID), "[LIST]", txtSite.Text), vbYesNo + MsgBoxStyle.Question, "PeldeNor Issue Tracker")
                Case MsgBoxResult.Yes
70:
80:                 DeleteTicketFromSharePointList(TicketID, strConfiguredListKey)
90:                 CType(ouiCurrInspector, Outlook._Inspector).Close(Outlook.OlInspectorClose.olDiscard)
100:                DeleteItemFromOutlookPermanently(ouiPostItem)
110:
                Case Else
                    'Do NOTHING
            End Select
120:
        End If

130:    Exit Sub
L0:
140:    subGlobalErrorHandler(Err, Erl, "adxTicketForm.cbDeleteIssue_Click", "")
    End Sub


    ''' <summary>
    ''' Builds a knowledge-base draft from this ticket. Nothing happens unless settings are
    ''' connected and a KB list URL is configured. The ticket is saved first so its current subject
    ''' and body are copied.
    ''' </summary>
    Private Sub cmdGenerateKB_Click(sender As Object, e As EventArgs) Handles cmdGenerateKB.Click
10:     On Error GoTo L1

20:     Dim objKBPostItem As Outlook.PostItem = Nothing
30:     Dim objKBPostItemFields As Outlook.UserProperties = Nothing
40:     Dim openFolder As Outlook.MAPIFolder = Nothing
50:     Dim blnChangedMade As Boolean

60:     If Not CheckIfConnectedToExistingSettings() Then Exit Sub

70:     If objTeamSettings.KBListSiteURL = "" Then
80:         If Not mIsAdminMode.AdminMode() Then
90:             PopupMessage(LANG_NO_KB_SHAREPOINT_LIST_CONFIGURED_YET, "PeldeNor Issue Tracker")
100:
            Else
110:            PopupMessage(LANG_NO_KB_SHAREPOINT_LIST_CONFIGURED_YET_FOR_ADMIN, "PeldeNor Issue Tracker")
120:
            End If
130:        Exit Sub
140:
        End If

150:    On Error Resume Next
160:    If Not ouiPostItem.Saved Then
170:        ouiPostItem.Save()
180:
        End If

190:    openFolder = GetTITDraftFolder(eDraftFolder.KB)
200:    If openFolder Is Nothing Then
        Else

210:        objKBPostItem = openFolder.Items.Add(TIT_KB_MESSAGE_CLASSS)
220:        objKBPostItemFields = objKBPostItem.UserProperties

230:        objKBPostItem.Subject = ouiPostItem.Subject

240:        Dim cat As String = ""
250:        Dim [type] As String = ""

260:        cat = funcGetUserDefinedFieldValue(objFields, "Ticket.ProblemCategory", VariantType.String, "")
270:        [type] = funcGetUserDefinedFieldValue(objFields, "Ticket.ProblemType", VariantType.String, "")
280:        If cat = "" Then
290:            cat = objTeamSettings.strDefaultProblemCategory
300:            [type] = objTeamSettings.strDefaultProblemType
310:
            End If

320:        subSetUserDefinedFieldValue(objKBPostItemFields, "KB.ProblemCategory", cat, VariantType.String, False, False)
330:        subSetUserDefinedFieldValue(objKBPostItemFields, "KB.ProblemType", [type], VariantType.String, False, False)

340:        CopyHTMLCIDImagesFromItemToItem(ouiPostItem, objKBPostItem, True, typHTMLBodyCopy.GROUP_BODY_COPY_COPY1, "", False, "", "", blnChangedMade)

350:        If blnChangedMade Then

370:            Dim objSafeItem As Outlook.PostItem = Nothing
                ' If the save or move fails, the error is cleared and the item that was not moved
                ' is shown instead.
                On Error Resume Next
380:            objKBPostItem.Save()
390:            objSafeItem = MoveToDraftAndBackToOpenFolder(objKBPostItem)
                Call Err.Clear
                ' When image copying changed the body, the draft is shown from the object returned
                ' by the move.
                If Not objSafeItem Is Nothing Then
400:                objSafeItem.Display()
410:                ReleaseCOM(objSafeItem)
420:                objSafeItem = Nothing
                Else
                    objKBPostItem.Display()
                End If
460:
            Else
470:            objKBPostItem.Display()
480:
            End If

490:        ReleaseCOM(objKBPostItemFields)
500:        objKBPostItemFields = Nothing
510:        ReleaseCOM(objKBPostItem)
520:        objKBPostItem = Nothing
530:
        End If
540:    openFolder = Nothing
550:    Exit Sub
L1:
560:    subGlobalErrorHandler(Err, Erl, "adxTicketForm.cmdGenerateKB_Click", "")
    End Sub

    ''' <summary>
    ''' Marks the ticket as draft before saving, so the Close handler triggered by the olSave close
    ''' neither uploads nor deletes it.
    ''' </summary>
    Private Sub cbSaveDraft_Click(sender As Object, e As EventArgs) Handles cbSaveDraft.Click
10:     On Error GoTo L0

20:     Dim strSubj As String = ""
30:     On Error Resume Next
40:     strSubj = ouiPostItem.Subject
50:     Call Err.Clear()

60:     On Error GoTo L0
70:     Dim blnAlreadyDraft As Boolean = False
80:     blnAlreadyDraft = funcGetUserDefinedFieldValue(objFields, "Ticket.Draft", VariantType.Boolean, "")
90:     subSetUserDefinedFieldValue(objFields, "Ticket.Draft", True, VariantType.Boolean, False, False)

100:    Dim openFolder As Outlook.MAPIFolder = Nothing
110:    openFolder = GetTITDraftFolder(eDraftFolder.Tickets)

120:    Dim strPath As String = ""
130:    strPath = openFolder.FolderPath


140:    If Not blnAlreadyDraft Then
150:        If Not strSubj = "" Then
160:            PopupMessage(Replace(Replace(LANG_TICKET_DRAFT_SAVED_INFO, "[SUBJECT]", strSubj), "[PATH]", strPath), "PeldeNor Issue Tracker")
170:
            Else
180:            PopupMessage(Replace(LANG_TICKET_DRAFT_SAVED_INFO2, "[PATH]", strPath), "PeldeNor Issue Tracker")
190:
            End If
200:
        End If

210:    openFolder = Nothing

        ' The popup above appears only the first time a ticket becomes a draft, with the subject,
        ' or with an alternate text when the subject is empty.
        On Error Resume Next
220:    ouiPostItem.Save()

230:    CType(ouiCurrInspector, Outlook._Inspector).Close(Outlook.OlInspectorClose.olSave)
        Call Err.Clear()
240:    Exit Sub
L0:
250:    subGlobalErrorHandler(Err, Erl, "adxTicketForm.cbSaveDraft_Click", "")
    End Sub

    ''' <summary>
    ''' olPromptForSave lets Outlook ask the user, and any resulting save passes through the Write
    ''' tracking before Close decides.
    ''' </summary>
    Private Sub cbExit_Click(sender As Object, e As EventArgs) Handles cbExit.Click
10:     On Error GoTo L0

        ouiPostItem.Close(Outlook.OlInspectorClose.olPromptForSave)
20:
30:     Exit Sub
L0:
40:     subGlobalErrorHandler(Err, Erl, "adxTicketForm.cbSaveDraft_Click", "")
    End Sub

    ''' <summary>
    ''' The explicit-update flag and the cleared Draft field make the Close handler, raised by
    ''' closing with olSave, upload the ticket even without tracked edits.
    ''' </summary>
    Private Sub cbRaiseUpdateIssue_Click(sender As Object, e As EventArgs) Handles cbRaiseUpdateIssue.Click
10:     On Error GoTo L0

20:     blnExplicitUpdate = True
30:     subSetUserDefinedFieldValue(objFields, "Ticket.Draft", False, VariantType.Boolean, False, False)
50:
60:
70:
80:
90:     On Error Resume Next
41:     ouiPostItem.Save()
500:    CType(ouiCurrInspector, Outlook._Inspector).Close(Outlook.OlInspectorClose.olSave)

        Call Err.Clear()
130:    Exit Sub
' Errors here are cleared silently instead of going to the global handler.
L0:
        Call Err.Clear()
        Exit Sub
    End Sub

    ''' <summary>
    ''' Setting the WithEvents fields to Nothing also detaches their event handlers, so no later
    ''' item events reach this form.
    ''' </summary>
    Private Sub UnloadAllControls()
10:     On Error Resume Next

20:     ReleaseCOM(objFields)
30:     objFields = Nothing

40:     ReleaseCOM(ouiPostItem)
50:     ouiPostItem = Nothing

70:     ouiCurrInspector = Nothing

        Call Err.Clear
90:     Exit Sub
    End Sub

    ''' <summary>
    ''' Only post items are tracked. An item without an EntryID has never been saved, which marks
    ''' the form as a new empty case before LoadDataToForm runs.
    ''' </summary>
    Private Sub adxTicketForm_ADXNewInspector(ByVal sender As System.Object, ByVal args As AddinExpress.OL.ADXOlForm.ADXNewInspectorEventArgs) Handles Me.ADXNewInspector
10:     On Error GoTo L0

20:     If Not IsNothing(Me.InspectorObj) Then
30:         If Me.InspectorObj.CurrentItem.Class = Outlook.OlObjectClass.olPost Then
40:             ouiPostItem = Me.InspectorObj.CurrentItem
50:             ouiCurrInspector = Me.InspectorObj
60:
            End If
70:
        End If
80:     If Not ouiPostItem Is Nothing Then
90:         Dim sEntryID As String = ""
100:        On Error Resume Next
110:        sEntryID = ouiPostItem.EntryID
120:        Call Err.Clear()

130:        On Error GoTo L0
140:        If sEntryID = "" Then
150:            blnNewEmptyCase = True
160:
            Else
170:            blnNewEmptyCase = False
180:
            End If

240:        objFields = ouiPostItem.UserProperties
310:        LoadDataToForm()
320:
        End If

330:    Exit Sub
L0:
340:    subGlobalErrorHandler(Err, Erl, "adxTicketForm_ADXNewInspector.Load", "")

    End Sub

End Class
