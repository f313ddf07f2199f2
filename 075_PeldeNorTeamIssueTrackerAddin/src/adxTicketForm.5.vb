' Sets up the ticket form's tooltips, its list combo box, helpers for the spreadsheet control, the
' SharePoint pickers and loading of tabs on first view, all within the partial adxTicketForm
' Outlook form. Tooltip texts come from localized constants, and some have placeholders filled
' from current control values or the Outlook user name. Both SharePoint pickers open a modal
' dialog and read its result only on OK. The chosen technicians then go into the assigned and
' global technician lists, and a chosen caller goes into the caller fields. A tab is loaded only
' once, marked by its Tag, and choosing a list reloads the SharePoint list configuration unless
' blnJustLoaded is set. Errors go to subGlobalErrorHandler along with Erl, so the numbered lines
' show where a failure happened.
Imports PeldeNor.TeamIssueTrackerHelper
Imports FarPoint.Win.Spread

Partial Public Class adxTicketForm
    Inherits AddinExpress.OL.ADXOlForm

    ''' <summary>
    ''' Placeholder tooltips ([CATEGORY], [SELF], [TIME_FORMAT], [TOTAL_TIME]) take the control text
    ''' at the moment this runs, so they do not follow later edits unless this is called again.
    ''' Where a control gets two SetToolTip calls (cmdClearAssignedTech, txtTotalTimeSpent), the
    ''' later call replaces the earlier text. The "not mapped" controls all share one message, which
    ''' depends on AdminMode, and cbRaiseUpdateIssue's text depends on whether TicketMode is UPDATE.
    ''' </summary>
    Private Sub ShowToolTips()
10:     On Error GoTo vbErrorHandler

20:     With tt
30:         .SetToolTip(cboLists, LANG_TICKET_SELECT_LIST)
40:         .SetToolTip(txtSite, LANG_SITE_LIST_TT)
50:         .SetToolTip(txtCallerName, LANG_CALLERNAME_TT)
60:         .SetToolTip(cmdChooseCallerfromAD, LANG_CHOOSE_CALLER_TT)
70:         .SetToolTip(txtCallerEmail, LANG_CALLER_EMAIL_TT)
80:         .SetToolTip(txtCallerPhone, LANG_CALLER_PHONE_TT)
90:         .SetToolTip(cmbCompany, LANG_CALLER_COMPANY_TT)
100:        .SetToolTip(cboProblemCategory, LANG_PROBLEM_CATEGORY_TT)
110:        .SetToolTip(cboProblemCategoryOwn, LANG_PROBLEM_CATEGORY_OWN_TT)
120:        .SetToolTip(cboProblemType, Replace(LANG_PROBLEM_TYPE_TT, "[CATEGORY]", cboProblemCategory.Text))
130:        .SetToolTip(cboProblemTypeOwn, Replace(LANG_PROBLEM_TYPE_OWN_TT, "[CATEGORY]", cboProblemCategoryOwn.Text))
140:        .SetToolTip(cboProblemStatus, LANG_STATUS_TT)
150:        .SetToolTip(cboProblemStatusOwn, LANG_STATUS_OWN_TT)
160:        .SetToolTip(lbTechnicians, LANG_TECHNICIAN_TT)
170:        .SetToolTip(cmdChooseTechniciansFromGAL, LANG_CHOOSE_TECHNICIAN_TT)
180:        .SetToolTip(cmdSelf, Replace(LANG_SELF_TT, "[SELF]", mRedemption.OutlookCurrentUserName))
190:        .SetToolTip(cmdClearAssignedTech, LANG_CLEAR_TECHNICIAN_TT)
200:        .SetToolTip(dtpDueDate, LANG_DUE_DATE_TT)
210:        .SetToolTip(dtpDueTime, LANG_DUE_TIME_TT)
220:        .SetToolTip(txtTimeSpent, Replace(LANG_TIME_SPENT_TT, "[TIME_FORMAT]", lblNewTime.Text))
230:        .SetToolTip(txtRate, LANG_RATE_TT)
240:        .SetToolTip(cmdGenerateKB, LANG_GENERATE_KB_TT)
250:        .SetToolTip(cbRight, LANG_PLACE_FORM_RIGHT_SIDE)
260:        .SetToolTip(cbLeft, LANG_PLACE_FORM_LEFT_SIDE)

270:        Dim strMessage As String = ""

280:        If AdminMode() Then
290:            strMessage = LANG_NOT_MAPPED_ADMIN_TT
300:        Else
310:            strMessage = LANG_NOT_MAPPED_USER_TT
320:        End If

330:        .SetToolTip(tbPhoneNotMapped, strMessage)
340:        .SetToolTip(tbCallerMobileNotMapped, strMessage)
350:        .SetToolTip(tbCallerAddressNotMapped, strMessage)
360:        .SetToolTip(tbCompanyNotMapped, strMessage)
370:        .SetToolTip(tbSLANotMapped, strMessage)
380:        .SetToolTip(tbRespondByDateNotMapped, strMessage)
390:        .SetToolTip(tbImportanceNotMapped, strMessage)
400:        .SetToolTip(lblNoCustomFields, strMessage)

410:        If TicketMode = eTicketMode.UPDATE Then
420:            .SetToolTip(cbRaiseUpdateIssue, LANG_UPDATE_ISSUE_TT)
430:        Else
440:            .SetToolTip(cbRaiseUpdateIssue, LANG_RAISE_ISSUE_TT)
450:        End If

460:        .SetToolTip(txtPrefix, LANG_TICKET_ID_TT)
470:        .SetToolTip(cmdFromSharePoint, LANG_CHOOSE_TECHS_FROM_SHAREPOINT_TT)
480:        .SetToolTip(cmdChooseTechniciansFromList, LANG_CHOOSE_TECHS_FROM_LIST_TT)
490:        .SetToolTip(cmdClearAssignedTech, LANG_CLEAR_SELECTED_TECHNICIANS_TT)
500:        .SetToolTip(cmdClearAllAssignedTech, LANG_CLEAR_ALL_TECHNICIANS_TT)
510:        .SetToolTip(cbEmailTechnicians, LANG_EMAIL_TECHNICIANS_TT)
520:        .SetToolTip(cbAddDueDateTechnician, LANG_ADD_DUE_DATE_TO_TECH_CALENDER_TT)
530:        .SetToolTip(cbAddTaskTechnician, LANG_ADD_TASK_TO_TECH_CALENDER_TT)
540:        .SetToolTip(cbEmptyResponseDate, LANG_CLEAR_RESPONSE_DATE_TT)
550:        .SetToolTip(cbEmptyDueDate, LANG_CLEAR_DUE_DATE_TT)
560:        .SetToolTip(cmdChooseCallerFromSharePoint, LANG_CHOOSE_CALLER_FROM_SHAREPOINT_TT)
570:        .SetToolTip(cbEmailCaller, LANG_EMAIL_CALLER_TT)

580:        .SetToolTip(cbSaveDraft, LANG_SAVE_DRAFT_TT)
590:        .SetToolTip(cbDeleteIssue, LANG_DELETE_TICKET_TT)
600:        .SetToolTip(cbExit, LANG_EXIT_TT)

610:        .SetToolTip(cmdReject, LANG_REJECT_TT)
620:        .SetToolTip(cmdMarkComplete, LANG_COMPLETED_TT)
630:        .SetToolTip(cmdReOpen, LANG_REOPENED_TT)
640:        .SetToolTip(cmdAccept, LANG_ACCEPT_TT)

650:        .SetToolTip(chkDefaultTechnicianProblem, LANG_TECHNICIANS_TT)
660:        .SetToolTip(chkDefaultTechnicianCaller, LANG_TECHNICIANS_TT)

670:        .SetToolTip(chkDefaultSLAProblem, LANG_SLA_TT)
680:        .SetToolTip(chkDefaultSLACaller, LANG_SLA_TT)

690:        .SetToolTip(lblMobile, LANG_MOBILE_TT)
700:        .SetToolTip(tbCallerMobile, LANG_MOBILE_TT)

710:        .SetToolTip(lblCallerAddress, LANG_ADDRESS_TT)
720:        .SetToolTip(tbCallerAddress, LANG_ADDRESS_TT)

730:        .SetToolTip(lblCompletedBy, LANG_COMPLETED_BY_TT)
740:        .SetToolTip(tbCompletedBy, LANG_COMPLETED_BY_TT)

750:        .SetToolTip(lblCompletedOn, LANG_COMPLETED_ON_TT)
760:        .SetToolTip(tbCompletedOn, LANG_COMPLETED_ON_TT)

770:        .SetToolTip(lblModified, LANG_MODIFIED_TT)
780:        .SetToolTip(tbLastModified, LANG_MODIFIED_TT)

790:        .SetToolTip(lbFirstResponse, LANG_FIRST_RESPONSE_TT)
800:        .SetToolTip(tbFirstResponse, LANG_FIRST_RESPONSE_TT)

810:        .SetToolTip(lbRequestReceived, LANG_REQUEST_RECEIVED_TT)
820:        .SetToolTip(tbRequestReceived, LANG_REQUEST_RECEIVED_TT)

830:        .SetToolTip(lblDateCreated, LANG_CREATED_TT)
840:        .SetToolTip(tbDateCreated, LANG_CREATED_TT)

850:        .SetToolTip(lblServiceLevel, LANG_SERVICE_LEVEL_TT)
860:        .SetToolTip(cmbServiceLevel, LANG_SERVICE_LEVEL_TT)

870:        .SetToolTip(lblResponseDate, LANG_RESPONSE_DATE_TT)
880:        .SetToolTip(dtResponseDate, LANG_RESPONSE_DATE_TT)
890:        .SetToolTip(dtResponseTime, LANG_RESPONSE_DATE_TT)

900:        .SetToolTip(lblImportance, LANG_IMPORTANCE_TT)
910:        .SetToolTip(cmbImportance, LANG_IMPORTANCE_TT)

920:        .SetToolTip(lblPickFrom, LANG_CHOOSE_TECHNICIAN_TT)

930:        .SetToolTip(lblTotalTimeSpent, LANG_TOTAL_TT)
940:        .SetToolTip(txtTotalTimeSpent, LANG_TOTAL_TT)

950:        .SetToolTip(cbShowRelatedIssues, LANG_SHOW_TT)
960:        .SetToolTip(cbViewKB, LANG_SHOW_TT)

970:        .SetToolTip(cbReplyKBToCaller, LANG_REPLY_THIS_KB_TO_CALLER_TT)

980:        .SetToolTip(txtTotalTimeSpent, Replace(LANG_TOTAL_TIME_SPENT_TT, "[TOTAL_TIME]", lblTimeSpentDurationFormat.Text))
990:    End With

1000:   Exit Sub
' Any error skips every tooltip after the failing line, so controls further down keep whatever
' tooltip they had before.
vbErrorHandler:
1010:   subGlobalErrorHandler(Err, Erl, "adxTicketForm.ShowToolTips", "")

    End Sub

    ''' <summary>
    ''' Adds the configured lists to the lists combo box.
    ''' </summary>
    Public Sub subAddListsToComboBox()
10:     Dim count As Integer
20:     Dim TempList As cConfiguredList

30:     On Error GoTo vbErrorHandler

40:     count = mVariables.objTeamSettings.objConfiguredListsMail.DicList.Count

50:     With cboLists

60:         If count > 0 Then

80:             For Each TempList In mVariables.objTeamSettings.objConfiguredListsMail.DicList.Values
90:                 .Items.Add(GetKeyFromConfiguredListObject(TempList))
100:            Next

110:        End If

120:    End With

130:    TempList = Nothing
140:    Exit Sub
' Keys are appended without clearing cboLists first, so a second call adds each configured list
' again. When the dictionary is empty, the combo is left as it was.
vbErrorHandler:
150:    subGlobalErrorHandler(Err, Erl, "adxTicketForm.subAddListsToComboBox", "")

    End Sub

    ''' <summary>
    ''' Locks or unlocks a range of cells and sets their back color.
    ''' </summary>
    ''' <param name="Col">Start column index</param>
    ''' <param name="col2">End column index</param>
    ''' <param name="Row">Start Row index</param>
    ''' <param name="row2">End Row index</param>
    ''' <param name="celllock">True to lock the cells</param>
    Public Sub LockCells(ByVal Col As Long, ByVal col2 As Long, ByVal Row As Long, ByVal row2 As Long, ByVal celllock As Boolean)
10:     On Error GoTo vbErrorHandler

20:     fps.ActiveSheet.Cells(Row, Col, row2, col2).Locked = celllock
30:     fps.ActiveSheet.Cells(Row, Col, row2, col2).BackColor = SystemColors.ButtonFace
40:     Exit Sub
' Cells takes (row, column, row2, column2), while this method's parameters come in the order
' column, column2, row, row2. The back color is set to ButtonFace whether celllock is True or
' False.
vbErrorHandler:
50:     subGlobalErrorHandler(Err, Erl, "adxTicketForm.LockCells", "")
    End Sub

    ''' <summary>
    ''' Clears the active sheet of the spread and resets its formatting to the initial values.
    ''' </summary>
    Public Sub ClearFPS()

10:     On Error GoTo vbErrorHandler
30:     If fps.ActiveSheet.RowCount > 0 Then
40:         fps.ActiveSheet.ClearRange(0, 0, fps.ActiveSheet.RowCount, fps.ActiveSheet.ColumnCount, True)
50:     End If
60:     fps.Reset()

        'reset the formatting to intial value
70:     With fps
80:         .BorderStyle = BorderStyle.None
90:         .Dock = DockStyle.Fill
100:        .HorizontalScrollBarPolicy = ScrollBarPolicy.AsNeeded
110:        .VerticalScrollBarPolicy = ScrollBarPolicy.AsNeeded
120:    End With

        ' The RowCount guard skips ClearRange on an empty sheet. Reset returns the control to its
        ' defaults, which is why border, docking and scroll-bar policies are applied again
        ' afterwards.
        Exit Sub
vbErrorHandler:
130:    subGlobalErrorHandler(Err, Erl, "adxTicketForm.ClearFPS", "")
    End Sub

    ''' <summary>
    ''' Errors that subImportFromSP does not trap itself, such as those raised before it sets its
    ''' own handler, come back here and are reported under this handler's name.
    ''' </summary>
    Private Sub cmdFromSharePoint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdFromSharePoint.Click
10:     On Error GoTo vbErrorHandler
20:     subImportFromSP()

30:     Exit Sub
vbErrorHandler:
40:     subGlobalErrorHandler(Err, Erl, "adxTicketForm.cmdFromSharePoint_Click", "")
    End Sub

    ''' <summary>
    ''' Imports technicians from the SharePoint users list
    ''' </summary>
    Private Sub subImportFromSP()

10:     Dim objTechniciansList As cTechnicians = Nothing

20:     With New frmImportUsersFromSP

            ' The dialog gets the technicians already assigned to the ticket before it is shown.
            ' Until On Error Resume Next further down, this method has no handler of its own, so
            ' failures here go back to the caller.
            .objExistingTechniciansList = AssignedTechnicians
30:         If .ShowDialog = Windows.Forms.DialogResult.OK Then
40:             objTechniciansList = .objTechniciansList
50:         End If

60:         On Error Resume Next

70:         .Close()
80:     End With

90:     Err.Clear()

100:    On Error GoTo vbErrorHandler

110:    If objTechniciansList IsNot Nothing Then

120:        If objTechniciansList.dicList.Count > 0 Then

130:            For Each objTechnician As cTechnician In objTechniciansList.dicList.Values

140:                If lbTechnicians.Items.Contains(objTechnician.Name) = False Then
150:                    lbTechnicians.Items.Add(objTechnician.Name)
160:                End If

170:                If Not AssignedTechnicians.dicList.ContainsKey(LCase(objTechnician.Name)) Then
180:                    If Not mVariables.objTeamSettings.dicTechnicians.dicList.ContainsKey(LCase(objTechnician.Name)) Then
190:                        mVariables.objTeamSettings.dicTechnicians.dicList.Add(LCase(objTechnician.Name), objTechnician)

200:                        mVariables.objTeamSettings.SaveGlobalSettings(5)
210:                    End If

220:                    AssignedTechnicians.dicList.Add(LCase(objTechnician.Name), objTechnician)

                        ' Runs once for each newly assigned technician, rewriting the
                        ' Ticket.Technicians field with the full name list each time. Both
                        ' dictionaries use lower-cased keys, so "Ann Lee" and "ann lee" count as
                        ' one technician there. The list-box check compares the exact text,
                        ' though, so both spellings could appear in lbTechnicians. A technician
                        ' missing from the global list is added to it, and SaveGlobalSettings runs
                        ' once per addition.
                        subSetUserDefinedFieldValue(objFields, "Ticket.Technicians", AssignedTechnicians.Names, VariantType.String, False, False)
230:                End If

240:            Next

250:        End If

260:    End If

270:    objTechniciansList = Nothing

280:    Exit Sub
' Errors from the save or the field update stop the loop, so any technicians not yet handled in
' the dialog's result stay unassigned.
vbErrorHandler:
290:    subGlobalErrorHandler(Err, Erl, "adxTicketForm.subImportFromSP", "")
    End Sub

    Private Sub cmdChooseCallerFromSharePoint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdChooseCallerFromSharePoint.Click
        On Error GoTo vbErrorHandler
        ' The picker follows the same dialog pattern as the technician import. Cancel leaves the
        ' caller fields untouched. On OK, name, email, business phone, mobile, address and company
        ' are all copied before UpdateToCallerFields runs, so it sees the full set of new values.
        subChooseCallerFromSharePointContactsList()

320:    Exit Sub
vbErrorHandler:
330:    subGlobalErrorHandler(Err, Erl, "adxTicketForm.cmdChooseCallerFromSharePoint_Click", "")
    End Sub

    ''' <summary>
    ''' Browse users external contacts in SharePoint and add them as caller
    ''' </summary>
    Private Sub subChooseCallerFromSharePointContactsList()
10:     Dim objCaller As cCaller = Nothing

20:     With New frmImportCallerFromSP()

30:         If .ShowDialog = DialogResult.OK Then
40:             objCaller = .objCaller
50:         End If

60:         On Error Resume Next

70:         .Close()

80:     End With

90:     Err.Clear()

100:    On Error GoTo vbErrorHandler

110:    If objCaller IsNot Nothing Then
120:        With objCaller

130:            txtCallerName.Text = .FullName
140:            txtCallerEmail.Text = .Email
150:            txtCallerPhone.Text = .BusinessPhone
160:            tbCallerMobile.Text = .Mobile
170:            tbCallerAddress.Text = .Address
180:            cmbCompany.Text = .Company

190:        End With

200:        UpdateToCallerFields()

210:    End If

220:    objCaller = Nothing

230:    Exit Sub
' A failure while closing the dialog is ignored and cleared by the Resume Next block, so only
' errors from filling the fields or from UpdateToCallerFields reach this handler.
vbErrorHandler:
240:    subGlobalErrorHandler(Err, Erl, "adxTicketForm.subChooseCallerFromSharePointContactsList", "")
    End Sub

    ''' <summary>
    ''' Loads the data in form tab.
    ''' </summary>
    ''' <param name="objTab">The tab page to load the first time it is shown</param>
    Private Sub LoadDataInFormTab(ByRef objTab As TabPage)
10:     On Error GoTo vbErrorHandler

20:     If objTab Is Nothing Then Exit Sub

30:     If objTab.Tag = "" Then

40:         objTab.Tag = "1"

50:         Select Case objTab.Name
                ' Tag is set to "1" before loading starts, so a tab whose load fails is not tried
                ' again when shown later. Tabs whose names match neither case are still marked,
                ' and nothing is loaded for them.
                Case "tabRelatedIssues"
60:                 ShowRelatedIssues()
                ' For example, the first visit to tabKB finds an empty Tag, marks it and calls
                ' ShowRelatedKBs, while a second visit sees "1" and does nothing.
                Case "tabKB"
80:                 ShowRelatedKBs()
90:         End Select
        End If

100:    Exit Sub
vbErrorHandler:
110:    subGlobalErrorHandler(Err, Erl, "adxTicketForm.LoadDataInFormTab", "")
    End Sub

    ''' <summary>
    ''' While blnJustLoaded is True, selection changes are ignored. Otherwise the selected combo
    ''' text, which is the key added by subAddListsToComboBox, is passed to LoadSPListConfig.
    ''' </summary>
    Private Sub cboLists_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboLists.SelectedIndexChanged

10:     On Error GoTo vbErrorHandler
20:     If blnJustLoaded = True Then Exit Sub
30:     LoadSPListConfig(cboLists.Text)

60:     Exit Sub
vbErrorHandler:
70:     subGlobalErrorHandler(Err, Erl, "adxTicketForm.cboLists_SelectedIndexChanged", "")

    End Sub

End Class
