' Event handlers and helpers of the ticket form keep its controls and the Outlook item's
' user-defined "Ticket.*" fields in step, writing each change through subSetUserDefinedFieldValue
' on the shared objFields. Technician assignment is held in three places that must agree: the
' AssignedTechnicians dictionary, keyed by lower-cased name; the lbTechnicians list box; and the
' Ticket.Technicians and Ticket.Technicians2 fields. Many handlers exit at once while
' blnJustLoaded is True, so filling the controls during loading does not write back or trigger
' follow-on logic. Each routine jumps to its EH label on error and reports through
' subGlobalErrorHandler, with Erl supplying the numeric label of the failing statement.
Option Strict Off
Option Explicit On

Imports PeldeNor.IssueTrackerHelper.mVariables
Imports PeldeNor.IssueTrackerHelper.mCommonCodes
Imports PeldeNor.IssueTrackerHelper.modErrorHandling
Imports PeldeNor.IssueTrackerHelper.mLanguages
Imports PeldeNor.IssueTrackerHelper.mOutlookCode
Imports PeldeNor.IssueTrackerHelper.mPickContactsFromGAL

Partial Public Class adxTicketForm
    Inherits AddinExpress.OL.ADXOlForm

    ''' <summary>
    ''' Uses the team-defined category list. The dependent type combo is cleared first, so an
    ''' unknown category leaves it empty rather than showing the types of the previous category.
    ''' </summary>
    Private Sub cboProblemCategory_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboProblemCategory.SelectedIndexChanged
10:     On Error GoTo EH
        If blnJustLoaded = True Then Exit Sub

30:     cboProblemType.Items.Clear()

40:     If objTeamSettings.dicProblemCategories.dicList.ContainsKey(cboProblemCategory.Text) Then
            ' The category is stored on the item only when it exists in the team's category
            ' dictionary.
            subSetUserDefinedFieldValue(objFields, "Ticket.ProblemCategory", cboProblemCategory.Text, VariantType.String, False, False)

            ' The lookup runs under Resume Next, so a category that has no type list leaves the
            ' variable Nothing and the type combo stays empty.
            Dim objProblemCategoryTypes As IssueTrackerHelper.cSingleList
50:         On Error Resume Next
60:         objProblemCategoryTypes = objTeamSettings.problemCategoryTypes(cboProblemCategory.Text)
70:         Err.Clear()


80:         If Not objProblemCategoryTypes Is Nothing Then
90:             Call subAddToComboOrList(cboProblemType, objProblemCategoryTypes.dicList, True)
100:        End If
110:    End If

120:    Exit Sub
' The routine name passed here is only a label for the error report.
EH:
130:    Call subGlobalErrorHandler(Err, Erl, "adxTicketForm.cboProblemCategory_Click", "")
    End Sub

    ''' <summary>
    ''' Handles the user-defined category combo. Unlike the team-list handler, it stores whatever
    ''' text is selected without checking it against the team's categories.
    ''' </summary>
    Private Sub cboProblemCategoryOwn_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboProblemCategoryOwn.SelectedIndexChanged
10:     On Error GoTo EH
        If blnJustLoaded = True Then Exit Sub

30:     cboProblemTypeOwn.Items.Clear()
        subSetUserDefinedFieldValue(objFields, "Ticket.ProblemCategory", cboProblemCategoryOwn.Text, VariantType.String, False, False)

        ' As in the team-list handler, a failed lookup is swallowed and leaves the type combo
        ' empty.
        Dim objProblemCategoryTypes As IssueTrackerHelper.cSingleList
50:     On Error Resume Next
60:     objProblemCategoryTypes = objTeamSettings.problemCategoryTypes(cboProblemCategoryOwn.Text)
70:     Err.Clear()


80:     If Not objProblemCategoryTypes Is Nothing Then
90:         Call subAddToComboOrList(cboProblemTypeOwn, objProblemCategoryTypes.dicList, True)
100:    End If

120:    Exit Sub
EH:
130:    Call subGlobalErrorHandler(Err, Erl, "adxTicketForm.cboProblemCategoryOwn_Click", "")
    End Sub

    ''' <summary>
    ''' Fills the custom-field grid from a contact. Column 0 of each row holds a field name and
    ''' column 1 its value. For every row whose name contains "Contact_", the marker is stripped and
    ''' the rest is asked of the contact, so "Contact_Phone" is filled with
    ''' GetContactFieldValue("Phone"). A Nothing contact or a sheet with no non-empty rows changes
    ''' nothing.
    ''' </summary>
    Public Sub LoadValesToContactCustomFields(ByVal objCaller As IssueTrackerHelper.cContact)
10:     On Error GoTo EH

20:     Dim strFieldName As String = ""

30:     Dim fieldValue As Object
        Dim i As Integer

40:     If objCaller Is Nothing Then Exit Sub

50:     If fps.ActiveSheet.NonEmptyRowCount > 0 Then
60:         For i = 0 To fps.ActiveSheet.RowCount - 1
70:             strFieldName = fps.ActiveSheet.GetText(i, 0)

80:             If InStr(strFieldName, "Contact_") > 0 Then
90:                 fieldValue = objCaller.GetContactFieldValue(Replace(strFieldName, "Contact_", ""))
100:                fps.ActiveSheet.SetText(i, 1, fieldValue)
110:            End If
120:        Next i
130:    End If

140:    Exit Sub
EH:
150:    Call subGlobalErrorHandler(Err, Erl, "adxTicketForm.LoadValesToContactCustomFields", "")
    End Sub

    ''' <summary>
    ''' Assigns the current user, represented by CONST_SELF, in addition to any existing
    ''' technicians. The lower-cased key check makes a second click do nothing.
    ''' </summary>
    Private Sub cmdSelf_Click(sender As Object, e As EventArgs) Handles cmdSelf.Click
10:     On Error GoTo EH
20:     If blnJustLoaded = True Then Exit Sub

30:     Dim objTechnician As New IssueTrackerHelper.cTechnician

40:     objTechnician.Name = IssueTrackerHelper.mVariables.CONST_SELF

50:     If objTechnician.Name <> "" Then
60:         If Not AssignedTechnicians.dicList.ContainsKey(LCase(objTechnician.Name)) Then
70:             lbTechnicians.Items.Add(objTechnician.Name)
80:             AssignedTechnicians.dicList.Add(LCase(objTechnician.Name), objTechnician)

90:             subSetUserDefinedFieldValue(objFields, "Ticket.Technicians", AssignedTechnicians.Names(), VariantType.String, False, False)
                ' Ticket.Technicians2 receives a name-and-email form of the same list that
                ' Ticket.Technicians holds as names.
                subSetUserDefinedFieldValue(objFields, "Ticket.Technicians2", AssignedTechnicians.ToNameEmailList(), VariantType.String, False, False)

                If AssignedTechnicians.dicList.Count > 0 Then
                    ' Assigning a technician also moves the ticket to the team's configured status
                    ' for newly assigned cases.
                    subSetUserDefinedFieldValue(objFields, "Ticket.Status", objTeamSettings.strStatusForNewlyAssignedCase, VariantType.String, False, False)
                End If
100:        End If
110:    End If

120:    Exit Sub
EH:
130:    Call subGlobalErrorHandler(Err, Erl, "adxTicketForm.cmdSelf_Click", "")
    End Sub

    ''' <summary>
    ''' Makes the current user the only entry in AssignedTechnicians by clearing the dictionary
    ''' before adding, then rewrites both technician fields. It does not check blnJustLoaded or
    ''' change the status.
    ''' </summary>
    Private Sub AssignSelf()
10:     On Error GoTo EH

20:     Dim objTechnician As New IssueTrackerHelper.cTechnician

30:     objTechnician.Name = IssueTrackerHelper.mVariables.CONST_SELF

40:     AssignedTechnicians.dicList.Clear()
50:     lbTechnicians.Items.Add(objTechnician.Name)
60:     AssignedTechnicians.dicList.Add(LCase(objTechnician.Name), objTechnician)

70:     subSetUserDefinedFieldValue(objFields, "Ticket.Technicians", AssignedTechnicians.Names(), VariantType.String, False, False)
80:     subSetUserDefinedFieldValue(objFields, "Ticket.Technicians2", AssignedTechnicians.ToNameEmailList(), VariantType.String, False, False)

90:     Exit Sub
EH:
100:    Call subGlobalErrorHandler(Err, Erl, "adxTicketForm.AssignSelf", "")
    End Sub

    ''' <summary>
    ''' Keystrokes in the time-spent box go through the shared AllowOnlyDoubleInTextBox filter;
    ''' while the form is loading they pass through unfiltered.
    ''' </summary>
    Private Sub txtTimeSpent_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txtTimeSpent.KeyPress
        If blnJustLoaded = True Then Exit Sub

        AllowOnlyDoubleInTextBox(e.KeyChar)
    End Sub

    ''' <summary>
    ''' Same numeric keystroke filter as the time-spent box, applied to the rate box.
    ''' </summary>
    Private Sub txtRate_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txtRate.KeyPress
        If blnJustLoaded = True Then Exit Sub

        AllowOnlyDoubleInTextBox(e.KeyChar)
    End Sub

    ''' <summary>
    ''' Removes the selected technicians from the dictionary using the trimmed, lower-cased form of
    ''' each name, matching how keys are added. The list box is then rebuilt from the dictionary as
    ''' a whole, instead of removing items while SelectedItems is still being read.
    ''' </summary>
    Private Sub cmdClearAssignedTech_Click(sender As Object, e As EventArgs) Handles cmdClearAssignedTech.Click
10:     On Error GoTo EH
20:     Dim intIndex As Integer
30:     Dim blnChanges As Boolean = False

40:     If lbTechnicians.SelectedItems Is Nothing Then Exit Sub

50:     If lbTechnicians.SelectedItems.Count > 0 Then
60:         For intIndex = 0 To lbTechnicians.SelectedItems.Count - 1
70:             blnChanges = True
80:             AssignedTechnicians.dicList.Remove(Trim(LCase(lbTechnicians.SelectedItems(intIndex))))
90:         Next intIndex

100:        If blnChanges = True Then
110:            lbTechnicians.Items.Clear()
120:            AssignedTechnicians.ToListbox(lbTechnicians)

130:            subSetUserDefinedFieldValue(objFields, "Ticket.Technicians", AssignedTechnicians.Names(), VariantType.String, False, False)
140:            subSetUserDefinedFieldValue(objFields, "Ticket.Technicians2", AssignedTechnicians.ToNameEmailList(), VariantType.String, False, False)
150:        End If
160:    End If

170:    Exit Sub
EH:
180:    Call subGlobalErrorHandler(Err, Erl, "adxTicketForm.cmdClearAssignedTech_Click", "")
    End Sub

    ''' <summary>
    ''' Adds technicians picked from the address list. Each contact is converted to a technician and
    ''' shown once in the list box, matched by exact full name. Contacts already in the team's
    ''' technician list are not saved again. New ones are added to it and the global settings are
    ''' saved right away, once per new technician inside the loop. Contacts already assigned,
    ''' matched by lower-cased full name, are skipped.
    ''' </summary>
    Private Sub cmdChooseTechniciansFromGAL_Click(sender As Object, e As EventArgs) Handles cmdChooseTechniciansFromGAL.Click
10:     On Error GoTo EH

20:     Dim objContact As IssueTrackerHelper.cContact
30:     Dim objTechnician As IssueTrackerHelper.cTechnician
40:     Dim objContacts As IssueTrackerHelper.cContacts

50:     objContacts = GetUsersFromGAL_RDO(False)

60:     If objContacts Is Nothing = False Then
            'Check the users that already exist on the form. 
70:         For Each objContact In objContacts.dicList.Values
80:             objTechnician = objContact.ToTechnician
90:             If lbTechnicians.Items.Contains(objContact.FullName) = False Then
100:                lbTechnicians.Items.Add(objContact.FullName)
110:            End If

120:            If AssignedTechnicians.dicList.ContainsKey(LCase(objContact.FullName)) = False Then
130:                If objTeamSettings.dicTechnicians.dicList.ContainsKey(LCase(objContact.FullName)) = False Then
140:                    objTeamSettings.dicTechnicians.dicList.Add(LCase(objContact.FullName), objTechnician)
150:                    Call objTeamSettings.SaveGlobalSettings(5)
160:                End If

170:                AssignedTechnicians.dicList.Add(LCase(objTechnician.Name), objTechnician)

180:                subSetUserDefinedFieldValue(objFields, "Ticket.Technicians", AssignedTechnicians.Names(), VariantType.String, False, False)
190:                subSetUserDefinedFieldValue(objFields, "Ticket.Technicians2", AssignedTechnicians.ToNameEmailList(), VariantType.String, False, False)

                    ' The status is reapplied after each newly added technician, so picking
                    ' several contacts writes it several times with the same value.
                    If AssignedTechnicians.dicList.Count > 0 Then
                        subSetUserDefinedFieldValue(objFields, "Ticket.Status", objTeamSettings.strStatusForNewlyAssignedCase, VariantType.String, False, False)
                    End If
200:            End If
210:        Next
220:    End If

230:    objContacts = Nothing

240:    Exit Sub
EH:
250:    Call subGlobalErrorHandler(Err, Erl, "adxTicketForm.cmdChooseTechnicians_Click", "")
    End Sub

    ''' <summary>
    ''' Writes the edited row of the custom-field grid back to the Outlook item. This is skipped
    ''' while the form is loading.
    ''' </summary>
    Private Sub fps_Change(sender As Object, e As FarPoint.Win.Spread.ChangeEventArgs) Handles fps.Change
10:     On Error GoTo EH
        If blnJustLoaded = True Then Exit Sub

20:     Call UpdateCustomFieldValueToOutlookItem(e.Row)

30:     Exit Sub
EH:
40:     Call subGlobalErrorHandler(Err, Erl, "adxTicketForm.fps_Change", "")
    End Sub

    ''' <summary>
    ''' Drops from the list box and from AssignedTechnicians every name that is also in the team's
    ''' technician list. The names are gathered into a separate list first, because removing items
    ''' from lbTechnicians.Items during its own For Each would break the enumeration. The team-list
    ''' and assignment checks use the lower-cased name, while the list box removal uses the name
    ''' exactly as shown.
    ''' </summary>
    Private Sub RemoveExistingTechsFromList()
10:     On Error GoTo EH
20:     Dim keyItem As String
30:     Dim objSL As New IssueTrackerHelper.cSingleList

40:     If lbTechnicians.Items.Count > 0 Then
50:         For Each keyItem In lbTechnicians.Items
60:             If objTeamSettings.dicTechnicians.dicList.ContainsKey(LCase(keyItem)) Then
70:                 objSL.dicList.Add(keyItem, keyItem)
80:             End If
90:         Next

100:        If objSL.dicList.Count > 0 Then
110:            For Each keyItem In objSL.dicList.Values
120:                lbTechnicians.Items.Remove(keyItem)
130:                AssignedTechnicians.dicList.Remove(LCase(keyItem))
140:            Next
150:        End If
160:    End If

170:    Exit Sub
EH:
180:    Call subGlobalErrorHandler(Err, Erl, "adxTicketForm.RemoveExistingTechsFromList", "")
    End Sub

    ''' <summary>
    ''' A user's choice of service level is applied with the confirmation prompt, because
    ''' ApplySLAToCase defaults blnConfirmation to True.
    ''' </summary>
    Private Sub cmbServiceLevel_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbServiceLevel.SelectedIndexChanged
10:     On Error GoTo EH
20:     If blnJustLoaded = True Then Exit Sub

30:     Call ApplySLAToCase(cmbServiceLevel.Text)

40:     Exit Sub
EH:
50:     Call subGlobalErrorHandler(Err, Erl, "adxTicketForm.cmbServiceLevel_SelectedIndexChanged", "")
    End Sub

    ''' <summary>
    ''' The SLA name is stored on the item before the prompt, so answering No still records it and
    ''' leaves priority and dates unchanged. An SLA name not in the team's SLA dictionary leaves
    ''' objSLA Nothing and changes only that field. A positive minute count is turned into a
    ''' deadline by GetEffectiveDueDate. A count of 0 or less blanks the matching pickers with a
    ''' single-space custom format and clears the stored date. Assigning dtpDueDate.Value can raise
    ''' dtpDueDate_ValueChanged, so SetDueDate is then called again with the exact computed date.
    ''' </summary>
    Private Sub ApplySLAToCase(ByVal strSLA As String, Optional ByVal blnConfirmation As Boolean = True)
40:     On Error GoTo EH

        'This procedure is for entering SLA manually and not calculating it with trigger expressions. It is used in MANUAL entry mode. 

        Dim objSLA As IssueTrackerHelper.cSLA

50:     subSetUserDefinedFieldValue(objFields, "Ticket.ServiceLevel", strSLA, VariantType.String, False, False)

60:     Dim blnApplySLA As Boolean = True
70:     If blnConfirmation = True Then
80:         Dim objResult As Microsoft.VisualBasic.MsgBoxResult = MsgBox(LANG_APPLY_SLA_CONFIRMATION, Microsoft.VisualBasic.MsgBoxStyle.Information + MsgBoxStyle.YesNo, "PeldeNor Issue Tracker")
90:         If objResult = Microsoft.VisualBasic.MsgBoxResult.Yes Then
100:            blnApplySLA = True
110:        Else
120:            blnApplySLA = False
130:        End If
140:    End If

150:    If blnApplySLA = True Then
160:        On Error Resume Next
170:        objSLA = objTeamSettings.SLAs.dicList.Item(strSLA)
180:        Err.Clear()
190:        On Error GoTo EH

200:        If Not objSLA Is Nothing Then
220:            cmbImportance.Text = objSLA.Priority

230:            If objSLA.DueTimeInMinutes > 0 Then
250:                Dim objDueDate As Date = IssueTrackerHelper.mServiceHours.GetEffectiveDueDate(objSLA.DueTimeInMinutes)
260:                dtpDueDate.Format = DateTimePickerFormat.Short
270:                dtpDueTime.Format = DateTimePickerFormat.Time
280:                dtpDueDate.Value = objDueDate
290:                dtpDueTime.Value = objDueDate
300:                SetDueDate(objDueDate)
310:            Else
320:                dtpDueDate.Format = DateTimePickerFormat.Custom
330:                dtpDueDate.CustomFormat = " "
340:                dtpDueTime.Format = DateTimePickerFormat.Custom
350:                dtpDueTime.CustomFormat = " "
360:                Call SetDueDateAsEmpty()
370:            End If

380:            If objSLA.ResponseTimeInMinutes > 0 Then
400:                Dim objRespondByDate As Date = IssueTrackerHelper.mServiceHours.GetEffectiveDueDate(objSLA.ResponseTimeInMinutes)
410:                dtResponseDate.Format = DateTimePickerFormat.Short
420:                dtResponseTime.Format = DateTimePickerFormat.Time
430:                dtResponseDate.Value = objRespondByDate
440:                dtResponseTime.Value = objRespondByDate
450:                Call SetRespondByDate(objRespondByDate)
460:            Else
470:                dtResponseDate.Format = DateTimePickerFormat.Custom
480:                dtResponseDate.CustomFormat = " "
490:                dtResponseTime.Format = DateTimePickerFormat.Custom
500:                dtResponseTime.CustomFormat = " "
510:                Call SetRespondByDateAsEmpty()
520:            End If
530:        End If

540:        objSLA = Nothing
550:    End If

560:    Exit Sub
EH:
570:    Call subGlobalErrorHandler(Err, Erl, "adxTicketForm.ApplySLAToCase", "")
    End Sub

    ''' <summary>
    ''' When intAllowOwnProblemCategoryTypeValue is 0 the team-list combos are read, otherwise the
    ''' user-defined ones. Nothing happens unless both a category and a type are chosen.
    ''' </summary>
    Private Sub ApplyDefaultTechnicianAssociatedWithProblemType()
10:     On Error GoTo EH

20:     If blnJustLoaded = True Then Exit Sub

30:     Dim strProblemCategory As String
40:     Dim strProblemType As String

60:     If objTeamSettings.intAllowOwnProblemCategoryTypeValue = 0 Then
70:         strProblemCategory = cboProblemCategory.Text
80:         strProblemType = cboProblemType.Text
90:     Else
100:        strProblemCategory = cboProblemCategoryOwn.Text
110:        strProblemType = cboProblemTypeOwn.Text
120:    End If

130:    If strProblemCategory <> "" And strProblemType <> "" Then

            ' An empty result means no default technicians are configured and the current
            ' assignment is kept. A non-empty ticket string replaces AssignedTechnicians entirely
            ' with the technicians resolved from the team list.
            Dim strTechnicians As String
140:        strTechnicians = GetDefaultTechnicianForProblemType(strProblemCategory, strProblemType)

150:        If strTechnicians <> "" Then
170:            AssignedTechnicians = objTeamSettings.dicTechnicians.FromTicketString(strTechnicians)

180:            AssignedTechnicians.ToListbox(lbTechnicians)

190:            subSetUserDefinedFieldValue(objFields, "Ticket.Technicians", AssignedTechnicians.Names(), VariantType.String, False, False)
200:            subSetUserDefinedFieldValue(objFields, "Ticket.Technicians2", AssignedTechnicians.ToNameEmailList(), VariantType.String, False, False)
210:        End If

220:    End If


230:    Exit Sub
EH:
240:    Call subGlobalErrorHandler(Err, Erl, "adxTicketForm.ApplyDefaultTechnicianAssociatedWithProblemType.Click", "")
    End Sub

    ''' <summary>
    ''' Looks up the company by its lower-cased name. When that company has a technician string, the
    ''' current assignment is replaced with it, the list box is refilled and both technician fields
    ''' are rewritten. It does not check blnJustLoaded, so it also runs while the form is loading.
    ''' </summary>
    Private Sub ApplyDefaultTechnicianAssociatedWithCaller()
10:     On Error GoTo EH

20:     Dim strCompanyKey As String = ""
30:     Dim objCompany As IssueTrackerHelper.cCompany = Nothing

40:     strCompanyKey = LCase(cmbCompany.Text)
50:     If strCompanyKey <> "" Then
60:         If objTeamSettings.dicCompanies.dicList.ContainsKey(strCompanyKey) Then
70:             On Error Resume Next
80:             objCompany = objTeamSettings.dicCompanies.dicList.Item(strCompanyKey)
90:             Err.Clear()
100:            On Error GoTo EH

110:            If objCompany Is Nothing = False Then
120:                If objCompany.Technicians <> "" Then
140:                    AssignedTechnicians = objTeamSettings.dicTechnicians.FromTicketString(objCompany.Technicians)

150:                    AssignedTechnicians.ToListbox(lbTechnicians)

160:                    subSetUserDefinedFieldValue(objFields, "Ticket.Technicians", AssignedTechnicians.Names(), VariantType.String, False, False)
170:                    subSetUserDefinedFieldValue(objFields, "Ticket.Technicians2", AssignedTechnicians.ToNameEmailList(), VariantType.String, False, False)
180:                End If
190:            End If
200:        End If

210:        objCompany = Nothing
220:    End If

230:    Exit Sub
EH:
240:    Call subGlobalErrorHandler(Err, Erl, "adxTicketForm.ApplyDefaultTechnicianAssociatedWithCaller.Click", "")
    End Sub

    ''' <summary>
    ''' Blanks the respond-by pickers in the same single-space way ApplySLAToCase does and clears
    ''' the stored respond-by date.
    ''' </summary>
    Private Sub cbEmptyResponseDate_Click(sender As Object, e As EventArgs) Handles cbEmptyResponseDate.Click
10:     On Error GoTo EH

50:     dtResponseDate.Format = DateTimePickerFormat.Custom
60:     dtResponseDate.CustomFormat = " "
70:     dtResponseTime.Format = DateTimePickerFormat.Custom
80:     dtResponseTime.CustomFormat = " "

        SetRespondByDateAsEmpty()

100:    Exit Sub
EH:
110:    Call subGlobalErrorHandler(Err, Erl, "adxTicketForm.cbEmptyRespondByDate_Click", "")
    End Sub

    ''' <summary>
    ''' Entering a blanked picker switches both due pickers back to visible date and time formats,
    ''' so the user sees a value to edit.
    ''' </summary>
    Private Sub dtpDueDate_Enter(sender As Object, e As EventArgs) Handles dtpDueDate.Enter
10:     On Error GoTo EH
20:     If blnJustLoaded = True Then Exit Sub

30:     dtpDueDate.Format = DateTimePickerFormat.Short
40:     dtpDueTime.Format = DateTimePickerFormat.Time

50:     Exit Sub
EH:
60:     Call subGlobalErrorHandler(Err, Erl, "adxTicketForm.dtpDueDate_Enter", "")
    End Sub

    ''' <summary>
    ''' Builds the due moment from the date part of dtpDueDate and the time of day of dtpDueTime. It
    ''' formats them as a short-date string plus a long-time string and parses the joined text back
    ''' through GetCuluturedDate. Restoring the visible formats first undoes any blanking made by a
    ''' single-space custom format.
    ''' </summary>
    Private Sub dtpDueDate_ValueChanged(sender As Object, e As EventArgs) Handles dtpDueDate.ValueChanged
10:     On Error GoTo EH
20:     If blnJustLoaded = True Then Exit Sub

30:     dtpDueDate.Format = DateTimePickerFormat.Short
40:     dtpDueTime.Format = DateTimePickerFormat.Time

50:     Dim objCuluturedDate As System.DateTime = IssueTrackerHelper.mFileHandling.GetCuluturedDate(FormatDateTime(dtpDueDate.Value, Microsoft.VisualBasic.DateFormat.ShortDate) & " " & FormatDateTime(dtpDueTime.Value, Microsoft.VisualBasic.DateFormat.LongTime))
60:     SetDueDate(objCuluturedDate)


70:     Exit Sub
EH:
80:     Call subGlobalErrorHandler(Err, Erl, "adxTicketForm.dtpDueDate_ValueChanged", "")
    End Sub

    ''' <summary>
    ''' Same format restore as dtpDueDate_Enter, so focusing either due picker makes both visible.
    ''' </summary>
    Private Sub dtpDueTime_Enter(sender As Object, e As EventArgs) Handles dtpDueTime.Enter
10:     On Error GoTo EH
20:     If blnJustLoaded = True Then Exit Sub

30:     dtpDueDate.Format = DateTimePickerFormat.Short
40:     dtpDueTime.Format = DateTimePickerFormat.Time

50:     Exit Sub
EH:
60:     Call subGlobalErrorHandler(Err, Erl, "adxTicketForm.dtpDueTime_Enter", "")
    End Sub

End Class
