Imports PeldeNor.TeamIssueTrackerHelper
Imports Outlook = Microsoft.Office.Interop.Outlook

''' <summary>
''' The ticket form region's events that the first commit left without a handler: the post item
''' opened in the inspector (ADXNewInspector, Write, Close), the buttons of the ticket (raise or
''' update, save draft, delete, exit, generate KB, e-mail the caller), technicians (team list,
''' address book, remove, due-date appointment and task), dates, category and type, company and
''' SLA with their defaults, custom fields, related tickets and the KB tab.
''' </summary>
Partial Public Class adxTicketForm

    ''' <summary>True while the last property change was one Outlook makes by itself.</summary>
    Dim blnChangedMadeByOutlookImplicit As Boolean

#Region "Item"
    ''' <summary>The ticket post shown in the inspector: its fields are read into the form.</summary>
    Private Sub adxTicketForm_ADXNewInspector(ByVal sender As Object, ByVal args As AddinExpress.OL.ADXOlForm.ADXNewInspectorEventArgs) Handles Me.ADXNewInspector
10:     On Error GoTo L0
20:     If Me.InspectorObj Is Nothing Then Exit Sub
30:     If TypeOf Me.InspectorObj.CurrentItem Is Outlook.PostItem Then
40:         ouiCurrInspector = Me.InspectorObj
50:         ouiPostItem = Me.InspectorObj.CurrentItem
60:     End If
70:     If ouiPostItem Is Nothing Then Exit Sub
        ' a raised ticket the client opens for editing is shown before it is saved: not a new case
80:     blnNewEmptyCase = (ouiPostItem.EntryID & "" = "") And CStr(funcGetUserDefinedFieldValue(ouiPostItem.UserProperties, "Ticket.ID", VariantType.String, "") & "") = ""
90:     objFields = ouiPostItem.UserProperties
100:    LoadDataToForm()
110:    Exit Sub
L0:
120:    subGlobalErrorHandler(Err, Erl, "adxTicketForm.ADXNewInspector", "")
    End Sub

    Private Sub ouiPostItem_PropertyChange(ByVal Name As String) Handles ouiPostItem.PropertyChange
        blnChangedMadeByOutlookImplicit = (Name = "ReceivedTime" Or Name = "Unread")
    End Sub

    ''' <summary>The first uncancelled save that Outlook did not make by itself marks the ticket as changed.</summary>
    Private Sub ouiPostItem_Write(ByRef Cancel As Boolean) Handles ouiPostItem.Write
10:     On Error GoTo L0
20:     iUnloadCount = iUnloadCount + 1
30:     If iUnloadCount = 1 And Not Cancel And Not blnChangedMadeByOutlookImplicit Then
40:         blnChangedMadeAndSaved = True
50:     End If
60:     Exit Sub
L0:
70:     subGlobalErrorHandler(Err, Erl, "adxTicketForm.Item.Write", "")
    End Sub

    ''' <summary>
    ''' On closing: a draft stays in the draft folder; a raised ticket with saved changes, or one
    ''' the user raised or marked explicitly, goes to SharePoint through the client; an unsaved new
    ''' ticket, or one deleted, is removed from Outlook.
    ''' </summary>
    Private Sub ouiCurrInspector_Close() Handles ouiCurrInspector.Close
10:     On Error Resume Next
20:     Dim blnDraftFlag As Boolean = funcGetUserDefinedFieldValue(objFields, "Ticket.Draft", VariantType.Boolean, "")
30:     If Not blnDraftFlag Then
40:         If blnDeleteDraft Then
50:             DeleteItemFromOutlookPermanently(ouiPostItem)
60:         ElseIf blnExplicitUpdate Or (TicketID > 0 And blnChangedMadeAndSaved) Then
70:             AddUpdateTicketOutlookToSharePoint()
80:         ElseIf TicketID = 0 And Not blnChangedMadeAndSaved Then
90:             DeleteItemFromOutlookPermanently(ouiPostItem)
100:        End If
110:    End If
120:    UnloadAllControls()
130:    Err.Clear()
    End Sub

    ''' <summary>Deletes the post and its copy in Deleted Items.</summary>
    Private Sub DeleteItemFromOutlookPermanently(ByVal objItem As Outlook.PostItem)
10:     On Error Resume Next
20:     If objItem Is Nothing Then Exit Sub
30:     Dim strEntryID As String = objItem.EntryID
40:     objItem.Delete()
50:     If strEntryID <> "" Then
60:         Dim objDeleted As Outlook.MAPIFolder = ounCurrNameSpace.GetDefaultFolder(Outlook.OlDefaultFolders.olFolderDeletedItems)
70:         Dim objCopy As Object = ounCurrNameSpace.GetItemFromID(strEntryID, objDeleted.StoreID)
80:         If objCopy IsNot Nothing Then objCopy.Delete()
90:     End If
100:    Err.Clear()
    End Sub

    Private Sub UnloadAllControls()
10:     On Error Resume Next
20:     ReleaseCOM(objFields)
30:     objFields = Nothing
40:     ouiPostItem = Nothing
50:     ouiCurrInspector = Nothing
    End Sub
#End Region

#Region "Ticket buttons"
    ''' <summary>Raises or updates the ticket: no longer a draft, saved and closed; the close hands it to the client.</summary>
    Private Sub cbRaiseUpdateIssue_Click(sender As Object, e As EventArgs) Handles cbRaiseUpdateIssue.Click
10:     On Error GoTo L0
20:     blnExplicitUpdate = True
30:     subSetUserDefinedFieldValue(objFields, "Ticket.Draft", False, VariantType.Boolean, False, False)
40:     ouiPostItem.Save()
50:     CType(ouiCurrInspector, Outlook._Inspector).Close(Outlook.OlInspectorClose.olSave)
60:     Exit Sub
L0:
70:     subGlobalErrorHandler(Err, Erl, "adxTicketForm.cbRaiseUpdateIssue_Click", "")
    End Sub

    ''' <summary>Keeps the ticket as a draft in the ticket draft folder (the user is told where, once).</summary>
    Private Sub cbSaveDraft_Click(sender As Object, e As EventArgs) Handles cbSaveDraft.Click
10:     On Error GoTo L0
20:     Dim strSubj As String = ouiPostItem.Subject & ""
30:     Dim blnAlreadyDraft As Boolean = funcGetUserDefinedFieldValue(objFields, "Ticket.Draft", VariantType.Boolean, "")
40:     subSetUserDefinedFieldValue(objFields, "Ticket.Draft", True, VariantType.Boolean, False, False)
50:     Dim strPath As String = GetTITDraftFolder(eDraftFolder.Tickets).FolderPath
60:     If Not blnAlreadyDraft Then
70:         If strSubj <> "" Then
80:             PopupMessage(Replace(Replace(LANG_TICKET_DRAFT_SAVED_INFO, "[SUBJECT]", strSubj), "[PATH]", strPath), "Team Issue Tracker")
90:         Else
100:            PopupMessage(Replace(LANG_TICKET_DRAFT_SAVED_INFO2, "[PATH]", strPath), "Team Issue Tracker")
110:        End If
120:    End If
130:    ouiPostItem.Save()
140:    CType(ouiCurrInspector, Outlook._Inspector).Close(Outlook.OlInspectorClose.olSave)
150:    Exit Sub
L0:
160:    subGlobalErrorHandler(Err, Erl, "adxTicketForm.cbSaveDraft_Click", "")
    End Sub

    ''' <summary>A ticket not raised yet is discarded; a raised one is deleted from its list (client mode 5) after a confirmation.</summary>
    Private Sub cbDeleteIssue_Click(sender As Object, e As EventArgs) Handles cbDeleteIssue.Click
10:     On Error GoTo L0
20:     If TicketID = 0 Then
30:         blnDeleteDraft = True
40:         CType(ouiCurrInspector, Outlook._Inspector).Close(Outlook.OlInspectorClose.olDiscard)
50:     ElseIf MsgBox(Replace(Replace(LANG_CONFIRMATION_DELETE_TICKET_FORM, "[ID]", TicketID), "[LIST]", txtSite.Text), vbYesNo + MsgBoxStyle.Question, "Team Issue Tracker") = MsgBoxResult.Yes Then
60:         Dim strCommand As String = CStr(5) & "|" & EncodeValue(OutlookCurrentUserName) & "|" & EncodeValue(OutlookCurrentUserEmail) & "|||||" & EncodeValue(strConfiguredListKey) & "|" & TicketID & "|"
70:         subExecute("PeldeNor.TeamIssueTrackerClient", Replace(strCommand, " ", "*"))
80:         blnDeleteDraft = True
90:         CType(ouiCurrInspector, Outlook._Inspector).Close(Outlook.OlInspectorClose.olDiscard)
100:    End If
110:    Exit Sub
L0:
120:    subGlobalErrorHandler(Err, Erl, "adxTicketForm.cbDeleteIssue_Click", "")
    End Sub

    ''' <summary>Closes the ticket; Outlook asks whether to save, and the close acts on the answer.</summary>
    Private Sub cbExit_Click(sender As Object, e As EventArgs) Handles cbExit.Click
10:     On Error GoTo L0
20:     CType(ouiCurrInspector, Outlook._Inspector).Close(Outlook.OlInspectorClose.olPromptForSave)
30:     Exit Sub
L0:
40:     subGlobalErrorHandler(Err, Erl, "adxTicketForm.cbExit_Click", "")
    End Sub

    ''' <summary>A KB draft from the ticket: its subject, category and type, body and inline images.</summary>
    Private Sub cmdGenerateKB_Click(sender As Object, e As EventArgs) Handles cmdGenerateKB.Click
10:     On Error GoTo L1
20:     If Not CheckIfConnectedToExistingSettings() Then Exit Sub
30:     If objTeamSettings.KBListSiteURL = "" Then
40:         PopupMessage(If(AdminMode(), LANG_NO_KB_SHAREPOINT_LIST_CONFIGURED_YET_FOR_ADMIN, LANG_NO_KB_SHAREPOINT_LIST_CONFIGURED_YET), "Team Issue Tracker")
50:         Exit Sub
60:     End If
70:     If Not ouiPostItem.Saved Then ouiPostItem.Save()
80:     Dim openFolder As Outlook.MAPIFolder = GetTITDraftFolder(eDraftFolder.KB)
90:     If openFolder Is Nothing Then Exit Sub
100:    Dim objKBPostItem As Outlook.PostItem = openFolder.Items.Add(TIT_KB_MESSAGE_CLASSS)
110:    objKBPostItem.Subject = ouiPostItem.Subject
120:    Dim strCategory As String = funcGetUserDefinedFieldValue(objFields, "Ticket.ProblemCategory", VariantType.String, "")
130:    Dim strType As String = funcGetUserDefinedFieldValue(objFields, "Ticket.ProblemType", VariantType.String, "")
140:    If strCategory = "" Then
150:        strCategory = objTeamSettings.strDefaultProblemCategory
160:        strType = objTeamSettings.strDefaultProblemType
170:    End If
180:    subSetUserDefinedFieldValue(objKBPostItem.UserProperties, "KB.ProblemCategory", strCategory, VariantType.String, False, False)
190:    subSetUserDefinedFieldValue(objKBPostItem.UserProperties, "KB.ProblemType", strType, VariantType.String, False, False)
200:    Dim blnChanged As Boolean
210:    CopyHTMLCIDImagesFromItemToItem(ouiPostItem, objKBPostItem, True, typHTMLBodyCopy.copyBOF, "", False, "", "", blnChanged)
220:    objKBPostItem.Save()
230:    objKBPostItem.Display()
240:    Exit Sub
L1:
250:    subGlobalErrorHandler(Err, Erl, "adxTicketForm.cmdGenerateKB_Click", "")
    End Sub

    Private Sub cbEmailCaller_Click(sender As Object, e As EventArgs) Handles cbEmailCaller.Click
        ReplyToCaller()
    End Sub
#End Region

#Region "Technicians"
    ''' <summary>Picks technicians of the team (frmChooseAgents); those unticked are removed.</summary>
    Private Sub cmdChooseTechniciansFromList_Click(sender As Object, e As EventArgs) Handles cmdChooseTechniciansFromList.Click
10:     On Error GoTo L0
20:     If AssignedTechnicians Is Nothing Then AssignedTechnicians = New cTechnicians
30:     Dim CurrentTechs As New cSingleList
40:     For Each strTech As String In lbTechnicians.Items
50:         If Not CurrentTechs.dicList.ContainsKey(strTech) Then CurrentTechs.dicList.Add(strTech, strTech)
60:     Next
70:     Dim frmForm As New frmChooseAgents
80:     frmForm.TechniciansList = CurrentTechs
90:     If frmForm.ShowDialog = DialogResult.OK Then
100:        Dim newTechs As New cSingleList
        ' the picker joins the ticked technicians with ":"
110:        newTechs.FromString(frmForm.strTechnicians, ":")
120:        RemoveExistingTechsFromList()
130:        For Each strTech As String In newTechs.dicList.Values
140:            If Not lbTechnicians.Items.Contains(strTech) Then lbTechnicians.Items.Add(strTech)
150:            If Not AssignedTechnicians.dicList.ContainsKey(LCase(strTech)) And objTeamSettings.dicTechnicians.dicList.ContainsKey(LCase(strTech)) Then
160:                Dim objTec As cTechnician = objTeamSettings.dicTechnicians.dicList(LCase(strTech))
170:                AssignedTechnicians.dicList.Add(LCase(objTec.Name), objTec)
180:            End If
190:        Next
200:        WriteTechniciansToTicket()
210:    End If
220:    frmForm.Dispose()
230:    Exit Sub
L0:
240:    subGlobalErrorHandler(Err, Erl, "adxTicketForm.cmdChooseTechniciansFromList_Click", "")
    End Sub

    ''' <summary>Technicians from the address book; one not yet in the team is added to the team's technicians.</summary>
    Private Sub cmdChooseTechniciansFromGAL_Click(sender As Object, e As EventArgs) Handles cmdChooseTechniciansFromGAL.Click
10:     On Error GoTo L0
20:     If AssignedTechnicians Is Nothing Then AssignedTechnicians = New cTechnicians
30:     Dim objContacts As cContacts = GetUsersFromGAL_RDO(False)
40:     If objContacts Is Nothing Then Exit Sub
50:     For Each objContact As cContact In objContacts.dicList.Values
60:         Dim strKey As String = LCase(objContact.FullName)
70:         If strKey = "" Then Continue For
80:         If Not lbTechnicians.Items.Contains(objContact.FullName) Then lbTechnicians.Items.Add(objContact.FullName)
90:         If Not AssignedTechnicians.dicList.ContainsKey(strKey) Then
100:            Dim objTechnician As cTechnician
110:            If objTeamSettings.dicTechnicians.dicList.ContainsKey(strKey) Then
120:                objTechnician = objTeamSettings.dicTechnicians.dicList(strKey)
130:            Else
140:                objTechnician = New cTechnician With {.Name = objContact.FullName, .Email = objContact.Email}
150:                objTeamSettings.dicTechnicians.dicList.Add(strKey, objTechnician)
160:                objTeamSettings.SaveGlobalSettings(5)
170:            End If
180:            AssignedTechnicians.dicList.Add(strKey, objTechnician)
190:        End If
200:    Next
210:    WriteTechniciansToTicket()
220:    Exit Sub
L0:
230:    subGlobalErrorHandler(Err, Erl, "adxTicketForm.cmdChooseTechniciansFromGAL_Click", "")
    End Sub

    ''' <summary>Removes the technicians selected in the list.</summary>
    Private Sub cmdClearAssignedTech_Click(sender As Object, e As EventArgs) Handles cmdClearAssignedTech.Click
10:     On Error GoTo L0
20:     If AssignedTechnicians Is Nothing Or lbTechnicians.SelectedItems.Count = 0 Then Exit Sub
30:     For Each strTech As String In lbTechnicians.SelectedItems
40:         AssignedTechnicians.dicList.Remove(Trim(LCase(strTech)))
50:     Next
60:     lbTechnicians.Items.Clear()
70:     AssignedTechnicians.ToListbox(lbTechnicians)
80:     WriteTechniciansToTicket()
90:     Exit Sub
L0:
100:    subGlobalErrorHandler(Err, Erl, "adxTicketForm.cmdClearAssignedTech_Click", "")
    End Sub

    ''' <summary>Takes the team's technicians out of the list (names from outside the team stay).</summary>
    Private Sub RemoveExistingTechsFromList()
10:     On Error GoTo L0
20:     Dim lstRemove As New List(Of String)
30:     For Each strTech As String In lbTechnicians.Items
40:         If objTeamSettings.dicTechnicians.dicList.ContainsKey(LCase(strTech)) Then lstRemove.Add(strTech)
50:     Next
60:     For Each strTech As String In lstRemove
70:         lbTechnicians.Items.Remove(strTech)
80:         AssignedTechnicians.dicList.Remove(LCase(strTech))
90:     Next
100:    Exit Sub
L0:
110:    subGlobalErrorHandler(Err, Erl, "adxTicketForm.RemoveExistingTechsFromList", "")
    End Sub

    Private Sub WriteTechniciansToTicket()
        subSetUserDefinedFieldValue(objFields, "Ticket.Technicians", AssignedTechnicians.Names(), VariantType.String, False, False)
        subSetUserDefinedFieldValue(objFields, "Ticket.Technicians2", AssignedTechnicians.ToNameEmailList(), VariantType.String, False, False)
    End Sub

    ''' <summary>The due date as an appointment in each assigned technician's calendar.</summary>
    Private Sub cbAddDueDateTechnician_Click(sender As Object, e As EventArgs) Handles cbAddDueDateTechnician.Click
10:     On Error GoTo L0
20:     If AssignedTechnicians Is Nothing OrElse AssignedTechnicians.dicList.Count = 0 Then Exit Sub
30:     Dim objData As cDataEmpty = GetTicketDataObject()
40:     If objData Is Nothing Then Exit Sub
50:     For Each objTec As cTechnician In AssignedTechnicians.dicList.Values
60:         AddDueDateAppointmentInTechnicianPersonalCalendar(txtPrefix.Text, objData, Trim(objTec.Name), True)
70:     Next
80:     Exit Sub
L0:
90:     subGlobalErrorHandler(Err, Erl, "adxTicketForm.cbAddDueDateTechnician_Click", "")
    End Sub

    ''' <summary>The ticket as a task in each assigned technician's mailbox.</summary>
    Private Sub cbAddTaskTechnician_Click(sender As Object, e As EventArgs) Handles cbAddTaskTechnician.Click
10:     On Error GoTo L0
20:     If AssignedTechnicians Is Nothing OrElse AssignedTechnicians.dicList.Count = 0 Then Exit Sub
30:     Dim objData As cDataEmpty = GetTicketDataObject()
40:     If objData Is Nothing Then Exit Sub
50:     For Each objTec As cTechnician In AssignedTechnicians.dicList.Values
60:         AddTaskInTechnicianMailbox(txtPrefix.Text, objData, Trim(objTec.Name), True)
70:     Next
80:     Exit Sub
L0:
90:     subGlobalErrorHandler(Err, Erl, "adxTicketForm.cbAddTaskTechnician_Click", "")
    End Sub
#End Region

#Region "Dates"
    Private Sub cbEmptyDueDate_Click(sender As Object, e As EventArgs) Handles cbEmptyDueDate.Click
10:     On Error GoTo L0
20:     dtpDueDate.Format = DateTimePickerFormat.Custom : dtpDueDate.CustomFormat = " "
30:     dtpDueTime.Format = DateTimePickerFormat.Custom : dtpDueTime.CustomFormat = " "
40:     subSetUserDefinedFieldValue(objFields, "Ticket.DueDateS", "", VariantType.String, False, False)
50:     Exit Sub
L0:
60:     subGlobalErrorHandler(Err, Erl, "adxTicketForm.cbEmptyDueDate_Click", "")
    End Sub

    Private Sub cbEmptyResponseDate_Click(sender As Object, e As EventArgs) Handles cbEmptyResponseDate.Click
10:     On Error GoTo L0
20:     dtResponseDate.Format = DateTimePickerFormat.Custom : dtResponseDate.CustomFormat = " "
30:     dtResponseTime.Format = DateTimePickerFormat.Custom : dtResponseTime.CustomFormat = " "
40:     subSetUserDefinedFieldValue(objFields, "Ticket.ResponseDateS", "", VariantType.String, False, False)
50:     Exit Sub
L0:
60:     subGlobalErrorHandler(Err, Erl, "adxTicketForm.cbEmptyResponseDate_Click", "")
    End Sub

    ''' <summary>Entering a blanked picker shows its value again.</summary>
    Private Sub dtpDueDate_Enter(sender As Object, e As EventArgs) Handles dtpDueDate.Enter, dtpDueTime.Enter
        If blnJustLoaded Then Exit Sub
        dtpDueDate.Format = DateTimePickerFormat.Short
        dtpDueTime.Format = DateTimePickerFormat.Time
    End Sub

    Private Sub dtResponseDate_Enter(sender As Object, e As EventArgs) Handles dtResponseDate.Enter, dtResponseTime.Enter
        If blnJustLoaded Then Exit Sub
        dtResponseDate.Format = DateTimePickerFormat.Short
        dtResponseTime.Format = DateTimePickerFormat.Time
    End Sub

    ''' <summary>The day of dtpDueDate with the time of dtpDueTime becomes the ticket's due date.</summary>
    Private Sub dtpDueDate_ValueChanged(sender As Object, e As EventArgs) Handles dtpDueDate.ValueChanged
        If blnJustLoaded Then Exit Sub
        SetDueDate(GetCuluturedDate(FormatDateTime(dtpDueDate.Value, DateFormat.ShortDate) & " " & FormatDateTime(dtpDueTime.Value, DateFormat.LongTime)))
    End Sub

    Private Sub dtResponseDate_ValueChanged(sender As Object, e As EventArgs) Handles dtResponseDate.ValueChanged
        If blnJustLoaded Then Exit Sub
        SetRespondByDate(GetCuluturedDate(FormatDateTime(dtResponseDate.Value, DateFormat.ShortDate) & " " & FormatDateTime(dtResponseTime.Value, DateFormat.LongTime)))
    End Sub
#End Region

#Region "Category, type, company, SLA"
    ''' <summary>A team category: written to the ticket, and its types offered.</summary>
    Private Sub cboProblemCategory_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboProblemCategory.SelectedIndexChanged
10:     On Error GoTo L0
20:     If blnJustLoaded Then Exit Sub
30:     cboProblemType.Items.Clear()
40:     If objTeamSettings.problemCategoryTypes.ContainsKey(cboProblemCategory.Text) Then
50:         subSetUserDefinedFieldValue(objFields, "Ticket.ProblemCategory", cboProblemCategory.Text, VariantType.String, False, False)
60:         subAddToComboOrList(cboProblemType, objTeamSettings.problemCategoryTypes(cboProblemCategory.Text).dicList, True)
70:     End If
80:     Exit Sub
L0:
90:     subGlobalErrorHandler(Err, Erl, "adxTicketForm.cboProblemCategory_SelectedIndexChanged", "")
    End Sub

    ''' <summary>A category typed or picked where own values are allowed: written as it is.</summary>
    Private Sub cboProblemCategoryOwn_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboProblemCategoryOwn.SelectedIndexChanged
10:     On Error GoTo L0
20:     If blnJustLoaded Then Exit Sub
30:     cboProblemTypeOwn.Items.Clear()
40:     subSetUserDefinedFieldValue(objFields, "Ticket.ProblemCategory", cboProblemCategoryOwn.Text, VariantType.String, False, False)
50:     If objTeamSettings.problemCategoryTypes.ContainsKey(cboProblemCategoryOwn.Text) Then
60:         subAddToComboOrList(cboProblemTypeOwn, objTeamSettings.problemCategoryTypes(cboProblemCategoryOwn.Text).dicList, True)
70:     End If
80:     Exit Sub
L0:
90:     subGlobalErrorHandler(Err, Erl, "adxTicketForm.cboProblemCategoryOwn_SelectedIndexChanged", "")
    End Sub

    ''' <summary>The type is written; the type's default technicians and SLA follow when their boxes are ticked.</summary>
    Private Sub cboProblemType_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboProblemType.SelectedIndexChanged, cboProblemTypeOwn.SelectedIndexChanged
10:     On Error GoTo L0
20:     If blnJustLoaded Then Exit Sub
30:     subSetUserDefinedFieldValue(objFields, "Ticket.ProblemType", CType(sender, ComboBox).Text, VariantType.String, False, False)
40:     If chkDefaultTechnicianProblem.Checked Then ApplyDefaultTechnicianAssociatedWithProblemType()
50:     If chkDefaultSLAProblem.Checked Then ApplyDefaultSLAAssociatedWithProblemType()
60:     Exit Sub
L0:
70:     subGlobalErrorHandler(Err, Erl, "adxTicketForm.cboProblemType_SelectedIndexChanged", "")
    End Sub

    ''' <summary>The company is written; its default technicians and SLA follow when their boxes are ticked.</summary>
    Private Sub cmbCompany_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbCompany.SelectedIndexChanged
10:     On Error GoTo L0
20:     If blnJustLoaded Then Exit Sub
30:     subSetUserDefinedFieldValue(objFields, "Ticket.CallerCompany", cmbCompany.Text, VariantType.String, False, False)
40:     If chkDefaultTechnicianCaller.Checked Then ApplyDefaultTechnicianAssociatedWithCaller()
50:     If chkDefaultSLACaller.Checked Then ApplyDefaultSLAAssociatedWithCaller()
60:     Exit Sub
L0:
70:     subGlobalErrorHandler(Err, Erl, "adxTicketForm.cmbCompany_SelectedIndexChanged", "")
    End Sub

    Private Sub chkDefaultTechnicianCaller_CheckedChanged(sender As Object, e As EventArgs) Handles chkDefaultTechnicianCaller.CheckedChanged
        If blnJustLoaded Or Not chkDefaultTechnicianCaller.Checked Then Exit Sub
        ApplyDefaultTechnicianAssociatedWithCaller()
    End Sub

    Private Sub chkDefaultSLACaller_CheckedChanged(sender As Object, e As EventArgs) Handles chkDefaultSLACaller.CheckedChanged
        If blnJustLoaded Or Not chkDefaultSLACaller.Checked Then Exit Sub
        ApplyDefaultSLAAssociatedWithCaller()
    End Sub

    Private Sub chkDefaultTechnicianProblem_CheckedChanged(sender As Object, e As EventArgs) Handles chkDefaultTechnicianProblem.CheckedChanged
        If blnJustLoaded Or Not chkDefaultTechnicianProblem.Checked Then Exit Sub
        ApplyDefaultTechnicianAssociatedWithProblemType()
    End Sub

    Private Sub chkDefaultSLAProblem_CheckedChanged(sender As Object, e As EventArgs) Handles chkDefaultSLAProblem.CheckedChanged
        If blnJustLoaded Or Not chkDefaultSLAProblem.Checked Then Exit Sub
        ApplyDefaultSLAAssociatedWithProblemType()
    End Sub

    Private Function SelectedCategory() As String
        Return If(objTeamSettings.intAllowOwnProblemCategoryTypeValue = 0, cboProblemCategory.Text, cboProblemCategoryOwn.Text)
    End Function

    Private Function SelectedType() As String
        Return If(objTeamSettings.intAllowOwnProblemCategoryTypeValue = 0, cboProblemType.Text, cboProblemTypeOwn.Text)
    End Function

    Private Function SelectedCompany() As cCompany
        Dim strKey As String = LCase(Trim(cmbCompany.Text))
        If strKey = "" OrElse Not objTeamSettings.dicCompanies.dicList.ContainsKey(strKey) Then Return Nothing
        Return objTeamSettings.dicCompanies.dicList(strKey)
    End Function

    ''' <summary>The technicians the team gave the caller's company replace those assigned.</summary>
    Private Sub ApplyDefaultTechnicianAssociatedWithCaller()
10:     On Error GoTo L0
20:     Dim objCompany As cCompany = SelectedCompany()
30:     If objCompany Is Nothing OrElse objCompany.Technicians = "" Then Exit Sub
40:     AssignedTechnicians = objTeamSettings.dicTechnicians.FromTicketString(objCompany.Technicians)
50:     lbTechnicians.Items.Clear()
60:     AssignedTechnicians.ToListbox(lbTechnicians)
70:     WriteTechniciansToTicket()
80:     Exit Sub
L0:
90:     subGlobalErrorHandler(Err, Erl, "adxTicketForm.ApplyDefaultTechnicianAssociatedWithCaller", "")
    End Sub

    ''' <summary>The technicians the team gave the problem category and type replace those assigned.</summary>
    Private Sub ApplyDefaultTechnicianAssociatedWithProblemType()
10:     On Error GoTo L0
20:     If SelectedCategory() = "" Or SelectedType() = "" Then Exit Sub
30:     Dim strTechnicians As String = GetDefaultTechnicianForProblemType(SelectedCategory(), SelectedType())
40:     If strTechnicians = "" Then Exit Sub
50:     AssignedTechnicians = objTeamSettings.dicTechnicians.FromTicketString(strTechnicians)
60:     lbTechnicians.Items.Clear()
70:     AssignedTechnicians.ToListbox(lbTechnicians)
80:     WriteTechniciansToTicket()
90:     Exit Sub
L0:
100:    subGlobalErrorHandler(Err, Erl, "adxTicketForm.ApplyDefaultTechnicianAssociatedWithProblemType", "")
    End Sub

    Private Sub ApplyDefaultSLAAssociatedWithCaller()
        Dim objCompany As cCompany = SelectedCompany()
        If objCompany Is Nothing OrElse objCompany.SLA = "" Then Exit Sub
        cmbServiceLevel.Text = objCompany.SLA
        ApplySLAToCase(objCompany.SLA)
    End Sub

    Private Sub ApplyDefaultSLAAssociatedWithProblemType()
        If SelectedCategory() = "" Or SelectedType() = "" Then Exit Sub
        Dim strSLA As String = GetDefaultSLAForProblemType(objTeamSettings, SelectedCategory(), SelectedType())
        If strSLA = "" Then Exit Sub
        cmbServiceLevel.Text = strSLA
        ApplySLAToCase(strSLA)
    End Sub

    Private Sub cmbServiceLevel_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbServiceLevel.SelectedIndexChanged
        If blnJustLoaded Then Exit Sub
        ApplySLAToCase(cmbServiceLevel.Text)
    End Sub

    ''' <summary>
    ''' The SLA is written to the ticket with its priority, and its due and response times (in the
    ''' team's service hours) set the due and respond-by dates; a time of 0 blanks the date.
    ''' </summary>
    Private Sub ApplySLAToCase(ByVal strSLA As String)
10:     On Error GoTo L0
20:     subSetUserDefinedFieldValue(objFields, "Ticket.ServiceLevel", strSLA, VariantType.String, False, False)
30:     If Not objTeamSettings.SLAs.dicList.ContainsKey(strSLA) Then Exit Sub
40:     Dim objSLA As cSLA = objTeamSettings.SLAs.dicList(strSLA)
50:     If objSLA.Priority <> "" Then cmbImportance.Text = objSLA.Priority
60:     If objSLA.DueTimeInMinutes > 0 Then
70:         Dim dteDue As Date = mServiceHours.GetEffectiveDueDate(objSLA.DueTimeInMinutes)
80:         dtpDueDate.Value = dteDue : dtpDueTime.Value = dteDue
90:         SetDueDate(dteDue)
100:    Else
110:        cbEmptyDueDate_Click(Nothing, Nothing)
120:    End If
130:    If objSLA.ResponseTimeInMinutes > 0 Then
140:        Dim dteRespond As Date = mServiceHours.GetEffectiveDueDate(objSLA.ResponseTimeInMinutes)
150:        dtResponseDate.Value = dteRespond : dtResponseTime.Value = dteRespond
160:        SetRespondByDate(dteRespond)
170:    Else
180:        cbEmptyResponseDate_Click(Nothing, Nothing)
190:    End If
200:    Exit Sub
L0:
210:    subGlobalErrorHandler(Err, Erl, "adxTicketForm.ApplySLAToCase", strSLA)
    End Sub
#End Region

#Region "Custom fields, time and rate"
    Private Sub fps_Change(sender As Object, e As FarPoint.Win.Spread.ChangeEventArgs) Handles fps.Change
        If blnJustLoaded Then Exit Sub
        UpdateCustomFieldValueToOutlookItem(e.Row)
    End Sub

    Private Sub fps_ComboCloseUp(sender As Object, e As FarPoint.Win.Spread.EditorNotifyEventArgs) Handles fps.ComboCloseUp
        If blnJustLoaded Then Exit Sub
        UpdateCustomFieldValueToOutlookItem(e.Row)
    End Sub

    Private Sub txtTimeSpent_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txtTimeSpent.KeyPress, txtRate.KeyPress
        If blnJustLoaded Then Exit Sub
        AllowOnlyDoubleInTextBox(e.KeyChar)
    End Sub
#End Region

#Region "Related tickets and KB"
    Private Sub tabMain_SelectedIndexChanged(sender As Object, e As EventArgs) Handles tabMain.SelectedIndexChanged
        LoadDataInFormTab(tabMain.SelectedTab)
    End Sub

    Private Sub cbShowRelatedIssues_Click(sender As Object, e As EventArgs) Handles cbShowRelatedIssues.Click
        ShowRelatedIssues()
    End Sub

    Private Sub cboCasesRelatedTab_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboCasesRelatedTab.SelectedIndexChanged, cmbRelatedCaseFilter.SelectedIndexChanged
        If blnJustLoaded Or tabRelatedIssues.Tag & "" = "" Then Exit Sub
        ShowRelatedIssues()
    End Sub

    ''' <summary>Opens the related ticket picked in the list in the browser.</summary>
    Private Sub lvCallerCases_DoubleClick(sender As Object, e As EventArgs) Handles lvCallerCases.DoubleClick
10:     On Error GoTo L0
20:     If lvCallerCases.SelectedItems.Count <> 1 Or objConfiguredList Is Nothing Then Exit Sub
30:     Dim intID As Integer = CInt(fncNZ(lvCallerCases.SelectedItems(0).Tag, VariantType.Integer))
40:     If intID > 0 Then mSharePoint.OpenSharePointItemIDInWebBrowser(intID, objConfiguredList.ListSiteURL, objConfiguredList.ListName)
50:     Exit Sub
L0:
60:     subGlobalErrorHandler(Err, Erl, "adxTicketForm.lvCallerCases_DoubleClick", "")
    End Sub

    ''' <summary>Opens the KB article picked in the tree in the browser.</summary>
    Private Sub cbViewKB_Click(sender As Object, e As EventArgs) Handles cbViewKB.Click
        If SelectedKBId > 0 Then mSharePoint.OpenSharePointItemIDInWebBrowser(SelectedKBId, objTeamSettings.KBListSiteURL, objTeamSettings.KBListName)
    End Sub

    Private Sub cbKBHorizontal_CheckedChanged(sender As Object, e As EventArgs) Handles cbKBHorizontal.CheckedChanged, cbKBVertical.CheckedChanged
        tlpKBArticles.Orientation = If(cbKBHorizontal.Checked, Orientation.Horizontal, Orientation.Vertical)
    End Sub
#End Region

End Class
