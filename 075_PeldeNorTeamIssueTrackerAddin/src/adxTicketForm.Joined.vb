Imports PeldeNor.TeamIssueTrackerHelper
Imports Microsoft.SharePoint.Client

''' <summary>
''' Members of the ticket form region that its pieces call and the first commit holds nowhere: the
''' list choice, the due and response dates written to the post, the Self button, the related
''' tickets of the caller and the reply to the caller (through the client, 036).
''' </summary>
Partial Public Class adxTicketForm

    ''' <summary>
    ''' The key is written to the ticket first; an unknown key keeps the list already chosen, and
    ''' no key takes the first configured list.
    ''' </summary>
    Private Sub LoadSPListConfig(ByVal strList As String)
10:     On Error GoTo errlabel
20:     strConfiguredListKey = strList
30:     subSetUserDefinedFieldValue(objFields, "Ticket.SharePointListKey", strConfiguredListKey, VariantType.String, False, False)
40:     If strConfiguredListKey <> "" Then
50:         If objTeamSettings.objConfiguredListsMail.DicList.ContainsKey(strConfiguredListKey) Then
60:             objConfiguredList = objTeamSettings.objConfiguredListsMail.DicList(strConfiguredListKey)
70:         End If
80:     ElseIf objTeamSettings.objConfiguredListsMail.DicList.Count > 0 Then
90:         objConfiguredList = objTeamSettings.objConfiguredListsMail.GetFirst()
100:        strConfiguredListKey = GetKeyFromConfiguredListObject(objConfiguredList)
110:        subSetUserDefinedFieldValue(objFields, "Ticket.SharePointListKey", strConfiguredListKey, VariantType.String, False, False)
120:    End If
130:    objSelectedConfigureList = objConfiguredList
140:    SetUpGrid()
150:    Exit Sub
errlabel:
160:    subGlobalErrorHandler(Err, Erl, "adxTicketForm.LoadSPListConfig", "")
    End Sub

    ''' <summary>Writes the due date (and its text copy, which marks it as set) to the ticket post.</summary>
    Private Sub SetDueDate(ByVal dteDueDate As Date)
10:     On Error GoTo errlabel
20:     subSetUserDefinedFieldValue(objFields, "Ticket.DueDate", dteDueDate, VariantType.Date, False, False)
30:     subSetUserDefinedFieldValue(objFields, "Ticket.DueDateS", DateToString(dteDueDate), VariantType.String, False, False)
40:     dtpDueDate.Format = DateTimePickerFormat.Short
50:     dtpDueTime.Format = DateTimePickerFormat.Time
60:     Exit Sub
errlabel:
70:     subGlobalErrorHandler(Err, Erl, "adxTicketForm.SetDueDate", "")
    End Sub

    ''' <summary>Writes the respond-by date (and its text copy) to the ticket post.</summary>
    Private Sub SetRespondByDate(ByVal dteRespondBy As Date)
10:     On Error GoTo errlabel
20:     subSetUserDefinedFieldValue(objFields, "Ticket.ResponseDate", dteRespondBy, VariantType.Date, False, False)
30:     subSetUserDefinedFieldValue(objFields, "Ticket.ResponseDateS", DateToString(dteRespondBy), VariantType.String, False, False)
40:     dtResponseDate.Format = DateTimePickerFormat.Short
50:     dtResponseTime.Format = DateTimePickerFormat.Time
60:     Exit Sub
errlabel:
70:     subGlobalErrorHandler(Err, Erl, "adxTicketForm.SetRespondByDate", "")
    End Sub

    ''' <summary>Assigns the current user (CONST_SELF) as a technician of the ticket.</summary>
    Private Sub cmdSelf_Click(sender As Object, e As EventArgs) Handles cmdSelf.Click
10:     On Error GoTo EH
20:     If AssignedTechnicians Is Nothing Then AssignedTechnicians = New cTechnicians
30:     If Not AssignedTechnicians.dicList.ContainsKey(LCase(CONST_SELF)) Then
40:         Dim objTechnician As New cTechnician
50:         objTechnician.Name = CONST_SELF
60:         lbTechnicians.Items.Add(objTechnician.Name)
70:         AssignedTechnicians.dicList.Add(LCase(objTechnician.Name), objTechnician)
80:         subSetUserDefinedFieldValue(objFields, "Ticket.Technicians", AssignedTechnicians.Names(), VariantType.String, False, False)
90:         subSetUserDefinedFieldValue(objFields, "Ticket.Technicians2", AssignedTechnicians.ToNameEmailList(), VariantType.String, False, False)
110:    End If
120:    Exit Sub
EH:
130:    subGlobalErrorHandler(Err, Erl, "adxTicketForm.cmdSelf_Click", "")
    End Sub

    ''' <summary>
    ''' Lists the other tickets of the selected list that share this ticket's caller e-mail, company
    ''' or e-mail domain (cmbRelatedCaseFilter), ongoing, resolved or both (cboCasesRelatedTab):
    ''' ID, created, subject, due date, technicians, newest first; the ticket itself is left out.
    ''' </summary>
    Private Sub ShowRelatedIssues()
10:     On Error GoTo EH
20:     lvCallerCases.Items.Clear()
30:     If objConfiguredList Is Nothing Then Exit Sub
40:     objSelectedConfigureList = objConfiguredList
50:     Dim strWhere As String = ""
60:     Dim strEmailField As String = mSharePoint.GetSharePointFieldName("SenderEmailAddress")
70:     Select Case cmbRelatedCaseFilter.SelectedIndex
            Case 1
80:             If Trim(cmbCompany.Text) = "" Then Exit Sub
90:             strWhere = mSharePoint.getQueryXMLLogicalOperator(mSharePoint.GetSharePointFieldName("SenderCompanyName"), Trim(cmbCompany.Text), "Text", "Eq", False)
100:        Case 2
110:            If InStr(txtCallerEmail.Text, "@") = 0 Then Exit Sub
120:            strWhere = mSharePoint.getQueryXMLLogicalOperator(strEmailField, Mid(Trim(txtCallerEmail.Text), InStr(Trim(txtCallerEmail.Text), "@")), "Text", "Contains", False)
130:        Case Else
140:            If Trim(txtCallerEmail.Text) = "" Then Exit Sub
150:            strWhere = mSharePoint.getQueryXMLLogicalOperator(strEmailField, Trim(txtCallerEmail.Text), "Text", "Eq", False)
160:    End Select
170:    Dim strResolvedField As String = mSharePoint.GetSharePointFieldName("Resolved")
180:    If strResolvedField <> "" And (cboCasesRelatedTab.SelectedIndex = 0 Or cboCasesRelatedTab.SelectedIndex = 1) Then
190:        strWhere = "<And>" & strWhere & mSharePoint.getQueryXMLLogicalOperator(strResolvedField, If(cboCasesRelatedTab.SelectedIndex = 1, "1", "0"), "Boolean", "Eq", False) & "</And>"
200:    End If
210:    Dim objConnection As cSharePointConnection = mSharePoint.ConnectToSharePointListCommonCode(mSharePoint.OperationMode.ConfigureList)
220:    If objConnection Is Nothing Then Exit Sub
230:    Dim strDueField As String = mSharePoint.GetSharePointFieldName("DueDate")
240:    Dim strTechField As String = mSharePoint.GetSharePointFieldName("AssignTo")
250:    Dim lstFields As New List(Of String) From {"ID", "Created", "Title"}
260:    If strDueField <> "" Then lstFields.Add(strDueField)
270:    If strTechField <> "" Then lstFields.Add(strTechField)
280:    Dim strQuery As String = "<Query><Where>" & strWhere & "</Where><OrderBy><FieldRef Name='ID' Ascending='FALSE' /></OrderBy></Query>"
290:    Dim blnAuthenticated As Boolean
300:    Dim colItems As IEnumerable(Of ListItem) = objConnection.GetListItems(lstFields, strQuery, blnAuthenticated)
310:    If colItems Is Nothing Then Exit Sub
320:    For Each objItem As ListItem In colItems
330:        If objItem.Id <> TicketID Then
340:            Dim lvi As ListViewItem = lvCallerCases.Items.Add(CStr(objItem.Id))
350:            lvi.SubItems.Add(CStr(fncNZ(objItem("Created"), VariantType.String)))
360:            lvi.SubItems.Add(CStr(fncNZ(objItem("Title"), VariantType.String)))
370:            lvi.SubItems.Add(If(strDueField = "", "", CStr(fncNZ(objItem(strDueField), VariantType.String))))
380:            lvi.SubItems.Add(If(strTechField = "", "", mSharePoint.GetUsersFromSharePointFieldValue(objItem(strTechField))))
390:            lvi.Tag = objItem.Id
400:        End If
410:    Next
420:    Exit Sub
EH:
430:    subGlobalErrorHandler(Err, Erl, "adxTicketForm.ShowRelatedIssues", "")
    End Sub

    ''' <summary>
    ''' Fills the KB tree with the articles of the team's KB list, by title; the list address is
    ''' shown in the preview when an article is picked (cbViewKB).
    ''' </summary>
    Private Sub ShowRelatedKBs()
10:     On Error GoTo EH
20:     tvKB.Nodes.Clear()
30:     If objTeamSettings.KBListSiteURL = "" Then Exit Sub
40:     Dim objConnection As cSharePointConnection = mSharePoint.ConnectToSharePointListCommonCode(mSharePoint.OperationMode.KBMode)
50:     If objConnection Is Nothing Then Exit Sub
60:     Dim blnAuthenticated As Boolean
70:     Dim colItems As IEnumerable(Of ListItem) = objConnection.GetListItems(New List(Of String) From {"ID", "Title"}, "", blnAuthenticated)
80:     If colItems Is Nothing Then Exit Sub
90:     For Each objItem As ListItem In colItems
100:        Dim objNode As TreeNode = tvKB.Nodes.Add(CStr(objItem.Id), "#" & objItem.Id & " " & CStr(fncNZ(objItem("Title"), VariantType.String)))
110:        objNode.Tag = objItem.Id
120:    Next
130:    Exit Sub
EH:
140:    subGlobalErrorHandler(Err, Erl, "adxTicketForm.ShowRelatedKBs", "")
    End Sub

    ''' <summary>
    ''' A raised ticket is answered through the client (command 10, mMain.subReplyToCallerOfTicket);
    ''' before that there is nothing to reply to.
    ''' </summary>
    Private Sub ReplyToCaller()
10:     On Error GoTo EH
20:     If TicketID <= 0 Or strConfiguredListKey = "" Then
30:         PopupMessage(LANG_FEATURE_WORK_AFTER_TICKET_RAISED, "Team Issue Tracker")
40:         Exit Sub
50:     End If
60:     mMain.subReplyToCallerOfTicket(strConfiguredListKey, TicketID)
70:     Exit Sub
EH:
80:     subGlobalErrorHandler(Err, Erl, "adxTicketForm.ReplyToCaller", "")
    End Sub

End Class
