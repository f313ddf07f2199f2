' Handles the ticket form inside the Outlook add-in. It resizes the combo drop-downs, and it
' changes ticket status through the complete, reopen, accept and reject buttons. It also routes
' reply actions, opens admin sections and mapping, switches the form layout, edits associated
' users, applies default technicians and SLAs, and starts the related-issue search on a background
' worker. The status buttons share one sequence: set blnExplicitUpdate, write the Ticket.*
' user-defined fields into objFields, save ouiPostItem, then close ouiCurrInspector with save.
' Most handlers exit early while blnJustLoaded is set, so control changes made during loading do
' not write fields.
Option Explicit On

Imports Microsoft.Office.Interop
Imports PeldeNor.IssueTrackerHelper.mLanguages
Imports PeldeNor.IssueTrackerHelper

Partial Public Class adxTicketForm
    Inherits AddinExpress.OL.ADXOlForm

#Region " Public Events "

#End Region

    ''' <summary>
    ''' Gives each combo a DropDownWidth equal to its current Width. With Resume Next, a failure on
    ''' one combo still lets the following combos be sized.
    ''' </summary>
    Private Sub ResizeDropDownWidths()
        ' ***************************************************************
        ' DATE  : 10/19/2004
        ' KEYWORDS: CONFIGURED_LISTS
        ' PURPOSE : Handles on screen resize - If screen changes we like to maintain relative width of combo
        ' ***************************************************************
10:     On Error Resume Next
20:     cboLists.DropDownWidth = cboLists.Width
30:     cboProblemCategory.DropDownWidth = cboProblemCategory.Width
40:     cboProblemType.DropDownWidth = cboProblemType.Width
50:     cboProblemCategoryOwn.DropDownWidth = cboProblemCategoryOwn.Width
60:     cboProblemTypeOwn.DropDownWidth = cboProblemTypeOwn.Width
70:     cmbServiceLevel.DropDownWidth = cmbServiceLevel.Width
80:     cmbImportance.DropDownWidth = cmbImportance.Width
90:     cboProblemStatus.DropDownWidth = cboProblemStatus.Width
100:    cboProblemStatusOwn.DropDownWidth = cboProblemStatusOwn.Width
110:    Err.Clear()

    End Sub

    ''' <summary>
    ''' Fires on every form resize, so the drop-down widths follow the combos' new widths.
    ''' </summary>
    Private Sub adxTicketForm_SizeChanged(sender As Object, e As EventArgs) Handles Me.SizeChanged
        ResizeDropDownWidths()
    End Sub


#Region "Class Instances"

#End Region


    ''' <summary>
    ''' Double-clicking the caller email is a shortcut to the same template reply as the reply
    ''' menu's template item.
    ''' </summary>
    Private Sub txtCallerEmail_DoubleClick(sender As Object, e As EventArgs) Handles txtCallerEmail.DoubleClick
        ReplyToCallerUsingTemplate()
    End Sub


    ''' <summary>
    ''' Opens cmsReply at the button. Its items, handled further down, pick a template reply,
    ''' ReplyToCaller(True), ReplyToCaller(False) or a KB reply.
    ''' </summary>
    Private Sub cmdReplyToCaller_Click(sender As Object, e As EventArgs) Handles cmdReplyToCaller.Click
        ShowPopUpMenuButton(cmsReply, cmdReplyToCaller)
    End Sub
    ''' <summary>
    ''' Proceeds by default only when a caller email is present. For a saved ticket (TicketID &gt;
    ''' 0) with the team prompt enabled, the dialog decides instead: OK proceeds and sets
    ''' blnDirectMode, blnSendAlert and blnInstantAlert from its checkboxes, and Cancel stops. For
    ''' example, with an empty email and the prompt off, nothing happens; with an empty email, the
    ''' prompt on and OK pressed, the ticket is resolved.
    ''' </summary>
    Private Sub cmdMarkComplete_Click(sender As Object, e As EventArgs) Handles cmdMarkComplete.Click

10:     On Error GoTo L0
20:     Dim blnProceed As Boolean = False
30:     If txtCallerEmail.Text <> "" Then
40:         blnProceed = True
50:     End If
        'show frmMarkCompelte if requierd

60:     If TicketID > 0 And objTeamSettings.intPromptToCustomizeAlertOnTicketClosure <> 0 Then
70:         Dim ffrmMarkCompelte As New frmMarkResolve
80:         ffrmMarkCompelte.Setup(TicketID, objConfiguredList, False)
90:         If ffrmMarkCompelte.ShowDialog = Windows.Forms.DialogResult.OK Then
100:            blnDirectMode = True
110:            blnSendAlert = ffrmMarkCompelte.chkSendAlert.Checked
120:            blnInstantAlert = Not ffrmMarkCompelte.chkCustomizeAlert.Checked
130:            blnProceed = True
140:        Else
150:            blnProceed = False
160:        End If

170:        On Error Resume Next
180:        ffrmMarkCompelte.Close()
190:        Err.Clear()
200:    End If
210:    If blnProceed Then
220:        blnExplicitUpdate = True
230:        subSetUserDefinedFieldValue(objFields, "Ticket.Resolved", True, VariantType.Boolean, False, False)
240:        subSetUserDefinedFieldValue(objFields, "Ticket.Draft", False, VariantType.Boolean, False, False)
250:        On Error Resume Next
260:        ouiPostItem.Save()
270:        CType(ouiCurrInspector, Outlook._Inspector).Close(Outlook.OlInspectorClose.olSave)
            ' Resume Next is in force here, so a failed save or close is cleared instead of
            ' reaching the global handler.
            Err.Clear()
280:    End If
290:    Exit Sub
' Only errors raised before the Resume Next sections arrive here, reported with the numeric line
' label from Erl.
L0:
300:    subGlobalErrorHandler(Err, Erl, "adxTicketForm.cmdMarkComplete_Click", "")

    End Sub
    ''' <summary>
    ''' Reopens with no dialog and no caller-email check: Resolved and Draft become False, then the
    ''' item is saved and the inspector closed.
    ''' </summary>
    Private Sub cmdReOpen_Click(sender As Object, e As EventArgs) Handles cmdReOpen.Click
10:     On Error GoTo L0
20:     subSetUserDefinedFieldValue(objFields, "Ticket.Resolved", False, VariantType.Boolean, False, False)

30:     blnExplicitUpdate = True

40:     subSetUserDefinedFieldValue(objFields, "Ticket.Draft", False, VariantType.Boolean, False, False)
        ' From here on, errors are swallowed so the inspector close is still attempted if the save
        ' fails.
        On Error Resume Next
50:     ouiPostItem.Save()
60:     CType(ouiCurrInspector, Outlook._Inspector).Close(Outlook.OlInspectorClose.olSave)
        ' Clears any save or close error so it does not linger in Err after the handler returns.
        Err.Clear()
70:     Exit Sub
' Reached only by errors in the field writes above.
L0:
80:     subGlobalErrorHandler(Err, Erl, "adxTicketForm.cmdReOpen_Click", "")

    End Sub
    ''' <summary>
    ''' Accepting clears the Rejected flag and leaves Resolved alone. It uses the same
    ''' save-and-close sequence as reopen, with no dialog.
    ''' </summary>
    Private Sub cmdAccept_Click(sender As Object, e As EventArgs) Handles cmdAccept.Click

10:     On Error GoTo L0
20:     subSetUserDefinedFieldValue(objFields, "Ticket.Rejected", False, VariantType.Boolean, False, False)

30:     blnExplicitUpdate = True

40:     subSetUserDefinedFieldValue(objFields, "Ticket.Draft", False, VariantType.Boolean, False, False)
        ' Errors in save or close are ignored from this point.
        On Error Resume Next
50:     ouiPostItem.Save()
60:     CType(ouiCurrInspector, Outlook._Inspector).Close(Outlook.OlInspectorClose.olSave)
        ' Drops any error left by the save or close.
        Err.Clear()
70:     Exit Sub
' Reached only by errors raised before the Resume Next switch.
L0:
80:     subGlobalErrorHandler(Err, Erl, "adxTicketForm.cmdAccept_Click", "")

    End Sub
    ''' <summary>
    ''' Unlike completion, rejection proceeds by default whatever the caller email. The dialog
    ''' appears only when the team's rejection prompt is on, and it is set up with True as the third
    ''' argument, where completion passes False.
    ''' </summary>
    Private Sub cmdReject_Click(sender As Object, e As EventArgs) Handles cmdReject.Click
10:     On Error GoTo L0
        ' An unsaved ticket (ID 0) cannot be rejected, so nothing is written.
        If TicketID = 0 Then Exit Sub
20:     Dim blnProceed As Boolean = True
        'show frmMarkCompelte if requierd
        Dim ffrmMarkReject As frmMarkResolve
        ' With the prompt setting at 0, no dialog is shown and blnProceed stays True.
        If objTeamSettings.intPromptToCustomizeAlertOnTicketRejection <> 0 Then
30:         ffrmMarkReject = New frmMarkResolve
40:         ffrmMarkReject.Setup(TicketID, objConfiguredList, True)
50:         If ffrmMarkReject.ShowDialog = Windows.Forms.DialogResult.OK Then

70:             blnDirectMode = True
80:             blnSendAlert = ffrmMarkReject.chkSendAlert.Checked
90:             blnInstantAlert = Not ffrmMarkReject.chkCustomizeAlert.Checked
100:            blnProceed = True
            Else
                ' Cancelling the dialog leaves every field and the inspector untouched.
                blnProceed = False
110:        End If
120:        On Error Resume Next
130:        ffrmMarkReject.Close()
140:        Err.Clear()
        End If
150:    If blnProceed Then
160:        blnExplicitUpdate = True
60:         subSetUserDefinedFieldValue(objFields, "Ticket.Rejected", True, VariantType.Boolean, False, False)
170:        subSetUserDefinedFieldValue(objFields, "Ticket.Draft", False, VariantType.Boolean, False, False)
            ' Save and close failures are ignored from here.
            On Error Resume Next
180:        ouiPostItem.Save()
190:        CType(ouiCurrInspector, Outlook._Inspector).Close(Outlook.OlInspectorClose.olSave)
            ' Clears any error from the save or close before the handler leaves.
            Err.Clear()
200:    End If
210:    Exit Sub
' Receives errors raised before the Resume Next switch.
L0:
220:    subGlobalErrorHandler(Err, Erl, "adxTicketForm.cmdReject_Click", "")

    End Sub
    Private Sub lbCF_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lbCF.LinkClicked
        ' Opens the custom-fields admin section.
        subLoadSection(eAdminSections.CustomFields)
    End Sub

    Private Sub lbCL_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lbCL.LinkClicked
        ' Opens the custom-lists admin section.
        subLoadSection(eAdminSections.CustomLists)
    End Sub

    ''' <summary>
    ''' Adds the team's custom list count to its custom field count. For example, 0 lists and 2
    ''' fields give 2, so mapping launches with the field type taken from lblNoCustomFields.Tag. A
    ''' total of 0 shows a message with [LIST_NAME] replaced by the configured list name.
    ''' </summary>
    Private Sub lbMapFields_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lbMapFields.LinkClicked
        ' ***************************************************************
        ' DATE  : 10/19/2004
        ' KEYWORDS: MAPPING_FIELDS
        ' PURPOSE : Handles the click event of the mapping unmapped fields link label.  Figures out what fields are mapped and what are not.
        ' ***************************************************************
10:     On Error GoTo L0
20:     Dim lngCount As Integer = 0
30:     lngCount = objTeamSettings.objCustomLists.DicList.Count
40:     lngCount = lngCount + objTeamSettings.objCustomFields.dicList.Count
60:     If lngCount > 0 Then
70:         Dim strCustomFieldType As String = ""
80:         strCustomFieldType = lblNoCustomFields.Tag
90:         Call LaunchMappingForUnamppedField(strCustomFieldType)
100:    Else
110:        PopupMessage(LANG_MAPPING & ":" & Replace(LANG_NO_CUSTOM_FIELDS_DEFINED, "[LIST_NAME]", objConfiguredList.ListName), "PeldeNor Issue Tracker")
120:    End If
130:    Exit Sub
' Sends any failure in counting or launching to the global handler.
L0:
140:    subGlobalErrorHandler(Err, Erl, "adxTicketForm.lbMapFields_LinkClicked", "")
    End Sub

    ''' <summary>
    ''' CheckedChanged fires on both check and uncheck, so layout 0 is requested either way. The
    ''' call goes through CObj, so setTicketFormLayOut is resolved at run time.
    ''' </summary>
    Private Sub cbLeft_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbLeft.CheckedChanged
10:     On Error GoTo L0
20:     Call CObj(Me.AddinModule).setTicketFormLayOut(0)
30:     Exit Sub
' Reports a failed layout switch to the global handler.
L0:
40:     subGlobalErrorHandler(Err, Erl, "adxTicketForm.cbLeft_CheckedChanged", "")
    End Sub

    ''' <summary>
    ''' Same as cbLeft, but requests layout 1.
    ''' </summary>
    Private Sub cbRight_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbRight.CheckedChanged
10:     On Error GoTo L0
20:     Call CObj(Me.AddinModule).setTicketFormLayOut(1)
30:     Exit Sub
' Reports a failed layout switch to the global handler.
L0:
40:     subGlobalErrorHandler(Err, Erl, "adxTicketForm.cbRight_CheckedChanged", "")
    End Sub

    ''' <summary>
    ''' Appends the addresses picked from the address list to the existing text with a "; "
    ''' separator. For example, "a@x" plus a picked "b@y" gives "a@x; b@y". The result is then
    ''' stored in Ticket.AssociatedUsers. If the picker returns Nothing, the text and the field stay
    ''' unchanged.
    ''' </summary>
    Private Sub cmdChooseCCUsers_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdChooseCCUsers.Click
10:     On Error GoTo L0
20:
30:     Dim objUsers As cContacts = mPickContactsFromGAL.GetUsersFromGAL_RDO(False)
40:     If Not objUsers Is Nothing Then
50:         If Trim(tbCCUsers.Text) = "" Then
60:             tbCCUsers.Text = objUsers.Emails
70:         Else
80:             tbCCUsers.Text = Trim(tbCCUsers.Text) & "; " & objUsers.Emails
90:         End If
100:        subSetUserDefinedFieldValue(objFields, "Ticket.AssociatedUsers", tbCCUsers.Text, VariantType.String, False, False)
110:    End If
120:    objUsers = Nothing
130:    Exit Sub
' Reports failures in picking or storing users.
L0:
140:    subGlobalErrorHandler(Err, Erl, "adxTicketForm.cmdChooseTechnicians_Click", "")
    End Sub

    ''' <summary>
    ''' Writes the field only when the trimmed text differs from the trimmed strAssociatedUsers, so
    ''' tabbing through the box without editing does not write it.
    ''' </summary>
    Private Sub tbCCUsers_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles tbCCUsers.Leave
        ' Skipped during loading, so focus changes while the form fills do not write the field.
        If blnJustLoaded Then Exit Sub
10:     On Error Resume Next
20:     If Trim(tbCCUsers.Text) <> Trim(strAssociatedUsers) Then
30:         subSetUserDefinedFieldValue(objFields, "Ticket.AssociatedUsers", tbCCUsers.Text, VariantType.String, False, False)
40:     End If
50:     Err.Clear()
    End Sub
    ''' <summary>
    ''' Replies only when at least one associated user is listed; blank or whitespace-only text does
    ''' nothing.
    ''' </summary>
    Private Sub cbReplyAssociatedUsers_Click(sender As Object, e As EventArgs) Handles cbReplyAssociatedUsers.Click
10:     On Error GoTo L0
20:     If Trim(tbCCUsers.Text) <> "" Then
30:         ReplyToAssociatedUsers()
40:     End If
50:     Exit Sub
' Reports reply failures to the global handler.
L0:
60:     subGlobalErrorHandler(Err, Erl, "adxTicketForm.cbReplyAssociatedUsers_Click", "")

    End Sub

    Private Sub cbEdit_Click(sender As Object, e As EventArgs) Handles cbEdit.Click
        ' Passes the current inspector so its post item can be edited.
        mOutlookCode.EditPostItem(ouiCurrInspector)
    End Sub
    ''' <summary>
    ''' Applies the technician tied to the caller each time the box is clicked.
    ''' </summary>
    Private Sub chkDefaultTechnicianCaller_Click(sender As Object, e As EventArgs) Handles chkDefaultTechnicianCaller.Click
10:     On Error GoTo L0

        ' This check comes after the error handler is set, so it still returns before any default
        ' is applied during loading.
        If blnJustLoaded Then Exit Sub
30:     ApplyDefaultTechnicianAssociatedWithCaller()
50:     Exit Sub
' Reports failures in applying the caller's technician.
L0:
60:     subGlobalErrorHandler(Err, Erl, "adxTicketForm.chkDefaultTechnicianCaller.Click", "")

    End Sub

    ''' <summary>
    ''' Looks up the company by its lowercased name, so "ACME" finds the key "acme". A non-empty SLA
    ''' on the found company is shown in the combo, applied to the case, then stored. An empty
    ''' company name or a missing key changes nothing.
    ''' </summary>
    Private Sub chkDefaultSLACaller_Click(sender As Object, e As EventArgs) Handles chkDefaultSLACaller.Click
10:     On Error GoTo L0
        ' Clicks during loading do not override the stored SLA.
        If blnJustLoaded Then Exit Sub
20:
30:
40:
60:     Dim strCompany As String = LCase(cmbCompany.Text)
70:     If strCompany <> "" Then
80:         If objTeamSettings.dicCompanies.dicList.ContainsKey(strCompany) Then
90:             On Error Resume Next
100:            Dim objCompany As cCompany = objTeamSettings.dicCompanies.dicList.Item(strCompany)
110:            Err.Clear()
120:            On Error GoTo L0
130:            If Not objCompany Is Nothing Then
140:                Dim strSLA As String = objCompany.SLA
150:                If strSLA <> "" Then

170:                    cmbServiceLevel.Text = strSLA
180:                    Call ApplySLAToCase(strSLA, True)
                        ' Stores the SLA in the ticket after it has been applied, keeping the
                        ' field and the combo in step.
                        subSetUserDefinedFieldValue(objFields, "Ticket.ServiceLevel", strSLA, VariantType.String, False, False)
190:                End If
200:            End If
210:            objCompany = Nothing
220:        End If
230:    End If

250:    Exit Sub
' Reports lookup or apply failures.
L0:
260:    subGlobalErrorHandler(Err, Erl, "adxTicketForm.chkDefaultSLACaller.Click", "")

    End Sub
    ''' <summary>
    ''' Applies the technician tied to the selected problem type each time the box is clicked.
    ''' </summary>
    Private Sub chkDefaultTechnicianProblem_Click(sender As Object, e As EventArgs) Handles chkDefaultTechnicianProblem.Click
10:     On Error GoTo L0

        ' Returns during loading so the stored technician is kept.
        If blnJustLoaded Then Exit Sub
30:     ApplyDefaultTechnicianAssociatedWithProblemType()
50:     Exit Sub
' Reports failures in applying the problem type's technician.
L0:
60:     subGlobalErrorHandler(Err, Erl, "adxTicketForm.chkDefaultTechnicianProblem.Click", "")

    End Sub


    ''' <summary>
    ''' A team setting of 0 reads the standard category and type combos; any other value reads the
    ''' Own combos. Both texts must be non-empty. If the SLA lookup returns an empty string, nothing
    ''' changes; otherwise the SLA is shown, applied and stored, as for the company default.
    ''' </summary>
    Private Sub chkDefaultSLAProblem_Click(sender As Object, e As EventArgs) Handles chkDefaultSLAProblem.Click

10:     On Error GoTo L0
20:     If blnJustLoaded Then Exit Sub
30:     Dim strProblemTitle As String = ""
40:     Dim strIssueType As String = ""
50:     Dim strSLA As String = ""

70:     If objTeamSettings.intAllowOwnProblemCategoryTypeValue = 0 Then
80:         strProblemTitle = cboProblemCategory.Text
90:         strIssueType = cboProblemType.Text
100:    Else
110:        strProblemTitle = cboProblemCategoryOwn.Text
120:        strIssueType = cboProblemTypeOwn.Text
130:    End If
140:    If strProblemTitle <> "" And strIssueType <> "" Then
150:        strSLA = mCommonCodes.GetDefaultSLAForProblemType(objTeamSettings, strProblemTitle, strIssueType)
160:        If strSLA <> "" Then
180:            cmbServiceLevel.Text = strSLA
190:            Call ApplySLAToCase(strSLA, True)
200:            subSetUserDefinedFieldValue(objFields, "Ticket.ServiceLevel", strSLA, VariantType.String, False, False)
210:        End If
220:    End If


240:    Exit Sub
' Reports lookup or apply failures.
L0:
250:    subGlobalErrorHandler(Err, Erl, "adxTicketForm.chkDefaultSLAProblem.Click", "")

    End Sub
    Private Sub cmsReplyTemplate_Click(sender As Object, e As EventArgs) Handles cmsReplyTemplate.Click
        ' Same template reply as double-clicking the caller email.
        ReplyToCallerUsingTemplate()
    End Sub
    Private Sub cmsReplyInclude_Click(sender As Object, e As EventArgs) Handles cmsReplyInclude.Click
        ' Calls ReplyToCaller with True.
        ReplyToCaller(True)
    End Sub
    Private Sub cmsReplyDontInclude_Click(sender As Object, e As EventArgs) Handles cmsReplyDontInclude.Click
        ' Calls ReplyToCaller with False.
        ReplyToCaller(False)
    End Sub

    Private Sub cmsReplyWithAKb_Click(sender As Object, e As EventArgs) Handles cmsReplyWithAKb.Click
        ' Starts the knowledge-base reply.
        ReplyWithKB()
    End Sub

    ''' <summary>
    ''' Needs a prefix, otherwise it returns. The subject gets " [prefix]" only when the prefix is
    ''' not already in it. For example, subject "Printer down" and prefix "T-12" give "Re: Printer
    ''' down [T-12]". Nothing is sent without a caller email.
    ''' </summary>
    Private Sub ReplyWithKB()
10:     On Error GoTo L0
20:     Dim strPrefix As String = txtPrefix.Text
30:     If strPrefix = "" Then Exit Sub


40:     Dim strSubject As String = "Re: " & ouiPostItem.Subject
50:     If InStr(strSubject, strPrefix) = 0 Then
60:         strSubject = strSubject & " [" & strPrefix & "]"
70:     End If
80:     Dim strSenderTo As String = txtCallerEmail.Text
90:     If strSenderTo <> "" Then
            ' Passes the caller name along with the address to the KB search dialog.
            Dim strSenderName As String = txtCallerName.Text
110:        ReplyEmailWithKB_FromSearchDialog2(strSubject, strSenderTo, strSenderName)
120:    End If
130:    Exit Sub
' Reports reply failures to the global handler.
L0:
150:    subGlobalErrorHandler(Err, Erl, "TicketForm.ReplyWithKB", "")

    End Sub

    ''' <summary>
    ''' Skips the search while the form is loading. A call made while the worker is busy is dropped,
    ''' not queued, so only one search runs at a time.
    ''' </summary>
    Private Sub ShowRelatedIssuesInit()
        ' *************************************************************
        ' DATE:   8/14/2012
        ' DETAILS: N/A
        '
        ' PURPOSE: inittializes the search
        '   Search related tickets with same caller email or same company name which are not closed.
        '
        ' RETURNS: N/A
        ' ************************************************************
10:     On Error GoTo L0
        ' Returns before the worker is started while the form is still loading.
        If blnJustLoaded Then Exit Sub

20:     If BackgroundWorker1.IsBusy = False Then
30:         BackgroundWorker1.RunWorkerAsync()
40:     End If
50:     Exit Sub
' Reports a failure to start the worker.
L0:
60:     subGlobalErrorHandler(Err, Erl, "TicketForm.ShowRelatedIssuesInit", "")

    End Sub

    ''' <summary>
    ''' Runs on the worker thread and passes the event arguments on to ShowRelatedIssues.
    ''' </summary>
    Private Sub BackgroundWorker1_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles BackgroundWorker1.DoWork
10:     On Error GoTo L0
        ' Any error raised inside ShowRelatedIssues is caught by the handler below, which also
        ' runs on the worker thread.
        ShowRelatedIssues(e)
130:    Exit Sub
' Reports worker failures through the same global handler as the UI events.
L0:
140:    subGlobalErrorHandler(Err, Erl, "adxSummary.BackgroundWorker1_DoWork", "")

    End Sub

End Class
