' Builds and drives parts of an Outlook ticket form: it sets localized tooltips, fills the list
' selector from the team's configured mail lists, prepares the spreadsheet grid, and brings
' technicians and callers in from SharePoint picker dialogs. Choosing an entry in cboLists passes
' its text to LoadSPListConfig, which stores the key in the ticket's user-defined fields, resolves
' the configured list and rebuilds the grid. The combobox entries must therefore be keys of that
' same configured-list dictionary. A technician import updates both the team-wide technician
' directory and AssignedTechnicians, then writes the names and status back into objFields. Each
' routine sends errors to subGlobalErrorHandler with its own name and Erl.
Imports System.Windows.Forms
Imports Microsoft.SharePoint.Client
Imports PeldeNor.IssueTrackerHelper

Partial Public Class adxTicketForm
    Inherits AddinExpress.OL.ADXOlForm

    ''' <summary>
    ''' Assigns every tooltip on the form from the language strings. Placeholders are filled from
    ''' the current control text when this runs, so tooltips go stale if those controls change
    ''' later. For example, with cboProblemCategory showing "Hardware", "[CATEGORY]" in the problem
    ''' type tooltip becomes "Hardware". The not-mapped hints depend on AdminMode, and the
    ''' raise/update wording depends on whether TicketMode is WebMode.
    ''' </summary>
    Private Sub ShowToolTips()
10:     On Error GoTo errlabel
20:     With tt
30:         .SetToolTip(cboLists, mLanguages.LANG_TICKET_SELECT_LIST)
40:         .SetToolTip(txtSite, mLanguages.LANG_SITE_LIST_TT)
50:         .SetToolTip(txtCallerName, mLanguages.LANG_CALLERNAME_TT)
60:         .SetToolTip(cmdChooseCallerfromAD, mLanguages.LANG_CHOOSE_CALLER_TT)
70:         .SetToolTip(txtCallerEmail, mLanguages.LANG_CALLER_EMAIL_TT)
80:         .SetToolTip(txtCallerPhone, mLanguages.LANG_CALLER_PHONE_TT)
90:         .SetToolTip(cmbCompany, mLanguages.LANG_CALLER_COMPANY_TT)
100:        .SetToolTip(cboProblemCategory, mLanguages.LANG_PROBLEM_CATEGORY_TT)
110:        .SetToolTip(cboProblemCategoryOwn, mLanguages.LANG_PROBLEM_CATEGORY_OWN_TT)
120:        .SetToolTip(cboProblemType, Replace(mLanguages.LANG_PROBLEM_TYPE_TT, "[CATEGORY]", cboProblemCategory.Text))
130:        .SetToolTip(cboProblemTypeOwn, Replace(mLanguages.LANG_PROBLEM_TYPE_OWN_TT, "[CATEGORY]", cboProblemCategoryOwn.Text))
140:        .SetToolTip(cboProblemStatus, mLanguages.LANG_STATUS_TT)
150:        .SetToolTip(cboProblemStatusOwn, mLanguages.LANG_STATUS_OWN_TT)
160:        .SetToolTip(lbTechnicians, mLanguages.LANG_TECHNICIAN_TT)
170:        .SetToolTip(cmdChooseTechniciansFromGAL, mLanguages.LANG_CHOOSE_TECHNICIAN_TT)
180:        .SetToolTip(cmdSelf, Replace(mLanguages.LANG_SELF_TT, "[SELF]", mRedemption.OutlookCurrentUserName))
190:        .SetToolTip(cmdClearAssignedTech, mLanguages.LANG_CLEAR_TECHNICIAN_TT)
200:        .SetToolTip(dtpDueDate, mLanguages.LANG_DUE_DATE_TT)
210:        .SetToolTip(dtpDueTime, mLanguages.LANG_DUE_TIME_TT)
220:        .SetToolTip(txtTimeSpent, Replace(mLanguages.LANG_TIME_SPENT_TT, "[TIME_FORMAT]", lblNewTime.Text))
230:        .SetToolTip(txtRate, mLanguages.LANG_RATE_TT)
240:        .SetToolTip(cmdGenerateKB, mLanguages.LANG_GENERATE_KB_TT)
250:        .SetToolTip(cbRight, mLanguages.LANG_PLACE_FORM_RIGHT_SIDE)
260:        .SetToolTip(cbLeft, mLanguages.LANG_PLACE_FORM_LEFT_SIDE)

270:        Dim strTT As String = ""
280:        If AdminMode() Then
290:            strTT = mLanguages.LANG_NOT_MAPPED_ADMIN_TT
300:        Else
310:            strTT = mLanguages.LANG_NOT_MAPPED_USER_TT
320:        End If
330:        .SetToolTip(tbPhoneNotMapped, strTT)
340:        .SetToolTip(tbCallerMobileNotMapped, strTT)
350:        .SetToolTip(tbCallerAddressNotMapped, strTT)
360:        .SetToolTip(tbCompanyNotMapped, strTT)
370:        .SetToolTip(tbSLANotMapped, strTT)
380:        .SetToolTip(tbRespondByDateNotMapped, strTT)
390:        .SetToolTip(tbImportanceNotMapped, strTT)
400:        .SetToolTip(lblNoCustomFields, strTT)

410:        If TicketMode = mSharePoint.eTicketMode.WebMode Then
420:            .SetToolTip(cbRaiseUpdateIssue, mLanguages.LANG_UPDATE_ISSUE_TT)
430:        Else
440:            .SetToolTip(cbRaiseUpdateIssue, mLanguages.LANG_RAISE_ISSUE_TT)
450:        End If
460:        .SetToolTip(txtPrefix, mLanguages.LANG_TICKET_ID_TT)
470:        .SetToolTip(cmdFromSharePoint, mLanguages.LANG_CHOOSE_TECHS_FROM_SHAREPOINT_TT)
480:        .SetToolTip(cmdChooseTechniciansFromList, mLanguages.LANG_CHOOSE_TECHS_FROM_LIST_TT)
490:        .SetToolTip(cmdClearAssignedTech, mLanguages.LANG_CLEAR_SELECTED_TECHNICIANS_TT)
500:        .SetToolTip(cmdClearAllAssignedTech, mLanguages.LANG_CLEAR_ALL_TECHNICIANS_TT)
510:        .SetToolTip(cbEmailTechnicians, mLanguages.LANG_EMAIL_TECHNICIANS_TT)
520:        .SetToolTip(cbAddDueDateTechnician, mLanguages.LANG_ADD_DUE_DATE_TO_TECH_CALENDER_TT)
530:        .SetToolTip(cbAddTaskTechnician, mLanguages.LANG_ADD_TASK_TO_TECH_CALENDER_TT)
540:        .SetToolTip(cbEmptyResponseDate, mLanguages.LANG_CLEAR_RESPONSE_DATE_TT)
550:        .SetToolTip(cbEmptyDueDate, mLanguages.LANG_CLEAR_DUE_DATE_TT)
560:        .SetToolTip(cmdChooseCallerFromSharePoint, mLanguages.LANG_CHOOSE_CALLER_FROM_SHAREPOINT_TT)
570:        .SetToolTip(cbEmailCaller, mLanguages.LANG_EMAIL_CALLER_TT)
580:        .SetToolTip(cbSaveDraft, mLanguages.LANG_SAVE_DRAFT_TT)
590:        .SetToolTip(cbDeleteIssue, mLanguages.LANG_DELETE_TICKET_TT)
600:        .SetToolTip(cbExit, mLanguages.LANG_EXIT_TT)

610:        .SetToolTip(cmdReject, mLanguages.LANG_REJECT_TT)
620:        .SetToolTip(cmdMarkComplete, mLanguages.LANG_COMPLETED_TT)
630:        .SetToolTip(cmdReOpen, mLanguages.LANG_REOPENED_TT)
640:        .SetToolTip(cmdAccept, mLanguages.LANG_ACCEPT_TT)

650:        .SetToolTip(chkDefaultTechnicianProblem, mLanguages.LANG_TECHNICIANS_TT)
660:        .SetToolTip(chkDefaultTechnicianCaller, mLanguages.LANG_TECHNICIANS_TT)
670:        .SetToolTip(chkDefaultSLAProblem, mLanguages.LANG_SLA_TT)
680:        .SetToolTip(chkDefaultSLACaller, mLanguages.LANG_SLA_TT)

690:        .SetToolTip(lblMobile, mLanguages.LANG_MOBILE_TT)
700:        .SetToolTip(tbCallerMobile, mLanguages.LANG_MOBILE_TT)
710:        .SetToolTip(lblCallerAddress, mLanguages.LANG_ADDRESS_TT)
720:        .SetToolTip(tbCallerAddress, mLanguages.LANG_ADDRESS_TT)
730:        .SetToolTip(lblCompletedBy, mLanguages.LANG_COMPLETED_BY_TT)
740:        .SetToolTip(tbCompletedBy, mLanguages.LANG_COMPLETED_BY_TT)
750:        .SetToolTip(lblCompletedOn, mLanguages.LANG_COMPLETED_ON_TT)
760:        .SetToolTip(tbCompletedOn, mLanguages.LANG_COMPLETED_ON_TT)
770:        .SetToolTip(lblModified, mLanguages.LANG_MODIFIED_TT)
780:        .SetToolTip(tbLastModified, mLanguages.LANG_MODIFIED_TT)
790:        .SetToolTip(lbFirstResponse, mLanguages.LANG_FIRST_RESPONSE_TT)
800:        .SetToolTip(tbFirstResponse, mLanguages.LANG_FIRST_RESPONSE_TT)

810:        .SetToolTip(lbRequestReceived, mLanguages.LANG_REQUEST_RECEIVED_TT)
820:        .SetToolTip(tbRequestReceived, mLanguages.LANG_REQUEST_RECEIVED_TT)
830:        .SetToolTip(lblDateCreated, mLanguages.LANG_CREATED_TT)
840:        .SetToolTip(tbDateCreated, mLanguages.LANG_CREATED_TT)
850:        .SetToolTip(lblServiceLevel, mLanguages.LANG_SERVICE_LEVEL_TT)
860:        .SetToolTip(cmbServiceLevel, mLanguages.LANG_SERVICE_LEVEL_TT)
870:        .SetToolTip(lblResponseDate, mLanguages.LANG_RESPONSE_DATE_TT)
880:        .SetToolTip(dtResponseDate, mLanguages.LANG_RESPONSE_DATE_TT)
890:        .SetToolTip(dtResponseTime, mLanguages.LANG_RESPONSE_DATE_TT)
900:        .SetToolTip(lblImportance, mLanguages.LANG_IMPORTANCE_TT)
910:        .SetToolTip(cmbImportance, mLanguages.LANG_IMPORTANCE_TT)
930:        .SetToolTip(lblTotalTimeSpent, mLanguages.LANG_TOTAL_TT)
940:        .SetToolTip(txtTotalTimeSpent, mLanguages.LANG_TOTAL_TT)
950:        .SetToolTip(cbShowRelatedIssues, mLanguages.LANG_SHOW_TT)

980:        .SetToolTip(txtTotalTimeSpent, Replace(mLanguages.LANG_TOTAL_TIME_SPENT_TT, "[TOTAL_TIME]", lblTimeSpentDurationFormat.Text))
990:    End With
1000:   Exit Sub
' Because the handler sits after the whole With block, a failing SetToolTip call leaves every
' later tooltip unset; Erl reports the numeric label of the failing statement.
errlabel:
1010:   subGlobalErrorHandler(Err, Erl, "adxTicketForm.ShowToolTips", "")
    End Sub

    ''' <summary>
    ''' Appends one item per configured mail list, using the same key string that LoadSPListConfig
    ''' later uses to index DicList. Existing items are not cleared first. With no configured lists,
    ''' the combobox is left untouched.
    ''' </summary>
    Public Sub subAddListsToComboBox()
10:     Dim i As Integer
20:     Dim objConfiguredList As cConfiguredList
30:     On Error GoTo errlabel
40:     i = objTeamSettings.objConfiguredListsMail.DicList.Count
50:     Dim objCombobox As ComboBox = Me.cboLists

60:     If i > 0 Then
80:         For Each objConfiguredList In objTeamSettings.objConfiguredListsMail.DicList.Values
90:             objCombobox.Items.Add(GetKeyFromConfiguredListObject(objConfiguredList))
100:        Next
110:    End If

120:    objCombobox = Nothing
130:    objConfiguredList = Nothing
140:    Exit Sub
' Errors raised while adding items stop the loop, so the combobox may be left partly filled.
errlabel:
150:    subGlobalErrorHandler(Err, Erl, "adxTicketForm.subAddListsToComboBox", "")
    End Sub

    ''' <summary>
    ''' Column bounds come first in this signature, but Spread's Cells takes rows first, so the
    ''' arguments are reordered here; LockCells(1, 3, 0, 0, True) locks row 0, columns 1 to 3. The
    ''' background is set to ButtonFace for both values of celllock.
    ''' </summary>
    Public Sub LockCells(ByVal Col As Long, ByVal col2 As Long, ByVal Row As Long, ByVal row2 As Long, ByVal celllock As Boolean)
10:     On Error GoTo errlabel
20:     fps.ActiveSheet.Cells(Row, Col, row2, col2).Locked = celllock
30:     fps.ActiveSheet.Cells(Row, Col, row2, col2).BackColor = SystemColors.ButtonFace
40:     Exit Sub
' Reached when the range is outside the sheet or fps has no active sheet.
errlabel:
50:     subGlobalErrorHandler(Err, Erl, "adxTicketForm.LockCells", "")
    End Sub

    ''' <summary>
    ''' Empties the grid before it is rebuilt. Cell data is cleared only when the sheet has rows,
    ''' because the final True asks ClearRange for data only. Reset then returns the control to its
    ''' defaults, so border, docking and scrollbar settings must be applied again after it.
    ''' </summary>
    Public Sub ClearFPS()
10:     On Error GoTo errlabel
30:     If fps.ActiveSheet.RowCount > 0 Then
40:         fps.ActiveSheet.ClearRange(0, 0, fps.ActiveSheet.RowCount, fps.ActiveSheet.ColumnCount, True)
50:     End If
60:     fps.Reset()
70:     With fps
80:         .BorderStyle = BorderStyle.None
90:         .Dock = DockStyle.Fill
100:        .HorizontalScrollBarPolicy = FarPoint.Win.Spread.ScrollBarPolicy.AsNeeded
110:        .VerticalScrollBarPolicy = FarPoint.Win.Spread.ScrollBarPolicy.AsNeeded
120:    End With
        ' Keeps the normal path from falling through into the error handler below.
        Exit Sub
' Any failure in ClearRange, Reset or the property settings ends up here.
errlabel:
130:    subGlobalErrorHandler(Err, Erl, "adxTicketForm.ClearFPS", "")
    End Sub

    ''' <summary>
    ''' Button entry point; all of the import work is in subImportFromSP.
    ''' </summary>
    Private Sub cmdFromSharePoint_Click(sender As Object, e As EventArgs) Handles cmdFromSharePoint.Click
10:     On Error GoTo errlabel
20:     subImportFromSP()
30:     Exit Sub
' Catches only errors that escape subImportFromSP's own handling.
errlabel:
40:     subGlobalErrorHandler(Err, Erl, "adxTicketForm.cmdFromSharePoint_Click", "")
    End Sub

    ''' <summary>
    ''' Shows the SharePoint user picker modally and merges the technicians it returns into this
    ''' ticket.
    ''' </summary>
    Private Sub subImportFromSP()
10:     Dim objTechnicians As cTechnicians = Nothing
20:     Dim objFrmImportUsersFromSP As New frmImportUsersFromSP
        ' The current assignment is handed to the dialog before it is shown, so the dialog opens
        ' with the existing technicians.
        objFrmImportUsersFromSP.objExistingTechniciansList = AssignedTechnicians

30:     If objFrmImportUsersFromSP.ShowDialog() = DialogResult.OK Then
40:         objTechnicians = objFrmImportUsersFromSP.objTechniciansList
50:     End If

        ' Close down the sharePoint from after picking the contact, as data is unloaded and objects become invalid
60:     On Error Resume Next

70:     objFrmImportUsersFromSP.Close()
80:     objFrmImportUsersFromSP = Nothing
90:     Err.Clear()
100:    On Error GoTo errlabel

110:    If objTechnicians IsNot Nothing Then
120:        If objTechnicians.dicList.Count > 0 Then
                ' Technician names are keyed in lower case, so "Ann" and "ann" count as one entry
                ' in both AssignedTechnicians and the team directory. Someone unknown to the team
                ' is added to the directory and saved before being assigned.
                Dim objTech As cTechnician
130:            For Each objTech In objTechnicians.dicList.Values
140:                If Not lbTechnicians.Items.Contains(objTech.Name) Then
150:                    lbTechnicians.Items.Add(objTech.Name)
160:                End If
170:                If Not AssignedTechnicians.dicList.ContainsKey(LCase(objTech.Name)) Then
180:                    If Not objTeamSettings.dicTechnicians.dicList.ContainsKey(LCase(objTech.Name)) Then
190:                        objTeamSettings.dicTechnicians.dicList.Add(LCase(objTech.Name), objTech)
200:                        objTeamSettings.SaveGlobalSettings(5)
210:                    End If
220:                    AssignedTechnicians.dicList.Add(LCase(objTech.Name), objTech)
                        ' Rewritten after each newly assigned technician, so the field always
                        ' holds the full current name list.
                        subSetUserDefinedFieldValue(objFields, "Ticket.Technicians", AssignedTechnicians.Names(), VariantType.String, False, False)
                        ' This check runs right after an Add, so each newly assigned technician
                        ' sets the status.
                        If AssignedTechnicians.dicList.Count > 0 Then
                            ' The status comes from the team setting for newly assigned cases.
                            subSetUserDefinedFieldValue(objFields, "Ticket.Status", objTeamSettings.strStatusForNewlyAssignedCase, VariantType.String, False, False)
                        End If
230:                End If
240:            Next
250:        End If
260:    End If
270:    objTechnicians = Nothing
280:    Exit Sub
' Errors from the merge land here; technicians added before the failure remain assigned.
errlabel:
290:    subGlobalErrorHandler(Err, Erl, "adxTicketForm.subImportFromSP", "")
    End Sub

    ''' <summary>
    ''' Button entry point for picking the caller from a SharePoint contacts list.
    ''' </summary>
    Private Sub cmdChooseCallerFromSharePoint_Click(sender As Object, e As EventArgs) Handles cmdChooseCallerFromSharePoint.Click
        ' Errors from the called routine that escape its own handler are reported under this
        ' handler's name.
        On Error GoTo errlabel
        ' All dialog handling and field filling happen in this call.
        subChooseCallerFromSharePointContactsList()
320:    Exit Sub
' Reports errors under the click handler's name.
errlabel:
330:    subGlobalErrorHandler(Err, Erl, "adxTicketForm.cmdChooseCallerFromSharePoint_Click", "")
    End Sub

    ''' <summary>
    ''' Shows the SharePoint caller picker modally. If a contact is returned, it copies name, email,
    ''' phones, address and company into the form, then calls UpdateToCallerFields. A cancelled
    ''' dialog changes nothing. Closing the dialog runs under Resume Next, so a failure to close is
    ''' discarded rather than aborting the update.
    ''' </summary>
    Private Sub subChooseCallerFromSharePointContactsList()
10:     Dim objCaller As cCaller = Nothing
20:     Dim frmImportCallerFromSP As New frmImportCallerFromSP()
30:     If frmImportCallerFromSP.ShowDialog() = DialogResult.OK Then
40:         objCaller = frmImportCallerFromSP.objCaller
50:     End If
        ' Close down the sharePoint from after picking the contact, as data is unloaded and objects become invalid
60:     On Error Resume Next

70:     frmImportCallerFromSP.Close()
80:     frmImportCallerFromSP = Nothing
90:     Err.Clear()
100:    On Error GoTo errlabel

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
' Errors while filling the caller fields or in UpdateToCallerFields are reported from here.
errlabel:
240:    subGlobalErrorHandler(Err, Erl, "adxTicketForm.subChooseCallerFromSharePointContactsList", "")
    End Sub

    ''' <summary>
    ''' Loads a tab's content lazily on its first visit. The Tag is set to "1" before any loading
    ''' work, so later visits skip the tab even if its initialisation fails. Tabs other than
    ''' tabRelatedIssues are only marked as visited.
    ''' </summary>
    Private Sub LoadDataInFormTab(ByRef objTab As TabPage)
        ' Holds the tab name used by the Select Case below.
        Dim strTabName As String
10:     On Error GoTo errlabel
20:     If objTab Is Nothing Then
            Exit Sub
        End If

30:     If objTab.Tag = "" Then
40:         objTab.Tag = "1"
50:         strTabName = objTab.Name
            ' The tab is selected by its control name, so renaming the tab in the designer would
            ' stop its data from loading.
            Select Case strTabName
                ' The related-issues tab is the only one with deferred content.
                Case "tabRelatedIssues"
60:                 ShowRelatedIssuesInit()
70:         End Select
        End If
80:     Exit Sub
' Reached when the tab's initialisation fails; the Tag is already set, so it stays marked as
' visited.
errlabel:
90:     subGlobalErrorHandler(Err, Erl, "adxTicketForm.LoadDataInFormTab", "")
    End Sub

    ''' <summary>
    ''' Switches the ticket to the configuration of the list chosen in the combobox.
    ''' </summary>
    Private Sub cboLists_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboLists.SelectedIndexChanged
10:     On Error GoTo errlabel
20:     If blnJustLoaded Then
            ' While blnJustLoaded is set, a change of selection during form setup does not reload
            ' the list configuration or rebuild the grid.
            Exit Sub
        End If
30:     LoadSPListConfig(cboLists.Text)
60:     Exit Sub
' Reports errors raised by LoadSPListConfig.
errlabel:
70:     subGlobalErrorHandler(Err, Erl, "adxTicketForm.cboLists_SelectedIndexChanged", "")
    End Sub

    ''' <summary>
    ''' Records the chosen list key in the ticket's user fields and resolves it to a configured
    ''' list. If the lookup fails, the error is cleared and the assignment does not happen. An empty
    ''' key falls back to the first configured list, and that list's key is written back so the
    ''' stored field names a real list. With no lists at all, objConfiguredList keeps its previous
    ''' value. The result becomes objSelectedConfigureList, and SetUpGrid rebuilds the grid from it.
    ''' </summary>
    Private Sub LoadSPListConfig(ByVal strList As String)
10:     On Error GoTo errlabel
20:     strConfiguredListKey = strList
30:     subSetUserDefinedFieldValue(objFields, "Ticket.SharePointListKey", strConfiguredListKey, VariantType.String, False, False)

40:     If strConfiguredListKey <> "" Then
50:         On Error Resume Next
60:         objConfiguredList = objTeamSettings.objConfiguredListsMail.DicList(strConfiguredListKey)
70:         Err.Clear()
80:     Else
90:         If objTeamSettings.objConfiguredListsMail.DicList.Count > 0 Then
100:            objConfiguredList = objTeamSettings.objConfiguredListsMail.GetFirst()
110:            strConfiguredListKey = GetKeyFromConfiguredListObject(objConfiguredList)

120:            subSetUserDefinedFieldValue(objFields, "Ticket.SharePointListKey", strConfiguredListKey, VariantType.String, False, False)
130:        End If
140:    End If

150:    objSelectedConfigureList = objConfiguredList
160:    SetUpGrid()
170:    Exit Sub
' Reached when writing the user field or SetUpGrid fails; objSelectedConfigureList may already
' have been changed by then.
errlabel:
180:    subGlobalErrorHandler(Err, Erl, "adxTicketForm.LoadSPListConfig", "")
    End Sub

End Class
