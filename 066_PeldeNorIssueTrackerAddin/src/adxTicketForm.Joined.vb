Imports Microsoft.SharePoint.Client
Imports PeldeNor.IssueTrackerHelper

''' <summary>
''' Members of the ticket form region that its pieces call and the first commit holds nowhere: the
''' captions and defaults (SetupCaptions, as the team edition's form region 075 has it), the due
''' and respond-by dates written to the post, the related tickets of the caller, and the handlers
''' of the controls whose events were not joined.
''' </summary>
Partial Public Class adxTicketForm

    ' Taken from the team edition's form region (075 adxTicketForm.4.vb SetupCaptions), without the
    ' captions of controls this form region lacks.
    Private Sub SetupCaptions()

10:     On Error GoTo L0

20:     lblSPSite.Text = LANG_SHAREPOINT_LIST
30:     lblName.Text = LANG_NAME
40:     lblEmail.Text = LANG_EMAIL
50:     lblPhone.Text = LANG_PHONE
60:     lblCompany.Text = LANG_COMPANY
70:     lblCategory.Text = LANG_CATEGORY
80:     lblType.Text = LANG_TYPE
90:     lblStatus.Text = LANG_STATUS

100:    lblRateMap.Text = LANG_MAP_RATE_TO_SHAREPOINT_FIELD_NOTE
110:    lblTimeSpentMap.Text = LANG_MAP_TIME_SPENT_TO_SHAREPOINT_FIELD_NOTE

120:    cmdChooseTechniciansFromList.Text = LANG_TECHNICIANS_LIST
130:    cmdChooseTechniciansFromGAL.Text = "GAL"
140:    cmdFromSharePoint.Text = "SharePoint"
150:    cmdClearAssignedTech.Text = LANG_REMOVE

160:    cbDeleteIssue.Text = LANG_DELETE


170:    cmdSelf.Text = LANG_SELF

180:    lblDueDate.Text = LANG_DUE_DATE

190:    frameTimeSpentC.Text = LANG_TIME_SPENT
200:    lblAddNew.Text = LANG_ADD_NEW

210:    frameRateC.Text = LANG_SPECIFY_TICKET_RATE

220:    If TicketMode = mSharePoint.eTicketMode.EditTicket Then
230:        cbRaiseUpdateIssue.Text = LANG_UPDATE_ISSUE
240:    Else
250:        cbRaiseUpdateIssue.Text = LANG_RAISE_ISSUE
260:    End If

270:    cbSaveDraft.Text = LANG_SAVE_DRAFT

280:    cmdGenerateKB.Text = LANG_GENERATE_KB

290:    cbExit.Text = LANG_EXIT

300:    lblRejected.Text = LANG_REJECTED
310:    lblAccepted.Text = LANG_ACCEPTED
320:    lblOngoing.Text = LANG_ONGOING
330:    lblCompleted.Text = LANG_COMPLETED

340:    cmdReOpen.Text = LANG_REOPEN
350:    cmdMarkComplete.Text = LANG_MARK_RESOLVED
360:    cmdReject.Text = LANG_REJECT
370:    cmdAccept.Text = LANG_ACCEPT
380:    cmdReplyToCaller.Text = LANG_REPLY_TO_CALLER
390:    chkDefaultTechnicianProblem.Text = LANG_TECHNICIANS
400:    chkDefaultTechnicianCaller.Text = LANG_TECHNICIANS


430:    lblMobile.Text = LANG_MOBILE
440:    lblCallerAddress.Text = LANG_ADDRESS

450:    lblCompletedBy.Text = LANG_COMPLETED_BY
460:    lblCompletedOn.Text = LANG_COMPLETED_ON

470:    lblModified.Text = LANG_MODIFIED

480:    lbFirstResponse.Text = LANG_FIRST_RESPONSE
490:    lbRequestReceived.Text = LANG_REQUEST_RECEIVED

500:    lblDateCreated.Text = LANG_CREATED
510:    lblServiceLevel.Text = LANG_SERVICE_LEVEL
520:    lblResponseDate.Text = LANG_RESPONSE_DATE

530:    lblImportance.Text = LANG_IMPORTANCE
        ' This statement has no line label, so an error raised here is reported through Erl with
        ' the last numbered line, 540.
        lblPrefix.Text = LANG_ID

550:    lblNewTime.Text = GetTimeSpentDisplaySymbol(objTeamSettings.intTakeTimeSpentAs)
560:    lblTimeSpentDurationFormat.Text = GetTimeSpentDisplaySymbol(objTeamSettings.intTakeTimeSpentAs)


570:    lblTotalTimeSpent.Text = LANG_TOTAL
580:    lblAddNew.Text = LANG_ADD_NEW

590:    lblRate.Text = LANG_RATE

600:    lblCustomFields.Text = LANG_CUSTOM_FIELDS

610:    lblCaller.Text = LANG_CALLER
620:    lblAssignment.Text = LANG_ASSIGNMENT

630:    tabIssueInfo.Text = LANG_ISSUE_INFO
640:    tabRelatedIssues.Text = LANG_RELATED_ISSUES

660:    lblRelatedCasesFilter.Text = LANG_SHOW_RELATED_ISSUES_BASED_ON

670:    cbShowRelatedIssues.Text = LANG_SHOW


700:    RelatedTicketID.Text = LANG_TICKET_ID
710:    RelatedTicketCreated.Text = LANG_CREATED
720:    RelatedTicketSubject.Text = LANG_SUBJECT
730:    RelatedTicketDueDate.Text = LANG_DUE_DATE
740:    RelatedTicketTechnicians.Text = LANG_TECHNICIANS

750:    lblRateMap.Top = frameRate.Top
760:    lblRateMap.Left = frameRate.Left

770:    If objTeamSettings.intAllowOwnProblemCategoryTypeValue Then
780:        cboProblemCategory.Visible = False
790:        cboProblemCategoryOwn.Visible = True
800:        cboProblemType.Visible = False
810:        cboProblemTypeOwn.Visible = True
820:    Else
830:        cboProblemType.Visible = True
840:        cboProblemTypeOwn.Visible = False
850:        cboProblemCategory.Visible = True
860:        cboProblemCategoryOwn.Visible = False
870:    End If

880:    If objTeamSettings.intAllowOwnProblemStatusValue Then
890:        cboProblemStatus.Visible = False
900:        cboProblemStatusOwn.Visible = True
910:    Else
920:        cboProblemStatus.Visible = True
930:        cboProblemStatusOwn.Visible = False
940:    End If

950:    cmbImportance.Items.Clear()

960:    With cmbImportance.Items
970:        .Add("Low")
980:        .Add("Normal")
990:        .Add("High")
1000:   End With

1010:   subAddToComboOrList(cboProblemCategory, objTeamSettings.dicProblemCategories.dicList, True)
1020:   subAddToComboOrList(cboProblemCategoryOwn, objTeamSettings.dicProblemCategories.dicList, True)

1030:   subAddToComboOrList(cboProblemStatus, objTeamSettings.dicProblemStatuses.dicList, True)
1040:   subAddToComboOrList(cboProblemStatusOwn, objTeamSettings.dicProblemStatuses.dicList, True)

1050:   subAddToComboOrList(cmbServiceLevel, objTeamSettings.SLAs.dicList, True)
1060:   objTeamSettings.dicCompanies.ToComboBox(cmbCompany, True)

1070:   SetTicketIDLabel(lblTicketID, 0, False)
1080:   Me.Text = lblTicketID.Text

1090:   If TicketMode <> mSharePoint.eTicketMode.EditTicket And blnNewEmptyCase Then

1100:       With objTeamSettings

1110:           If .intAllowOwnProblemStatusValue = 0 Then
1120:               On Error Resume Next
1130:               cboProblemCategory.Text = .strDefaultProblemCategory
1140:           Else
1150:               On Error Resume Next
1160:               cboProblemCategoryOwn.Text = .strDefaultProblemCategory
1170:           End If

1180:           subSetUserDefinedFieldValue(objFields, "Ticket.ProblemCategory", .strDefaultProblemCategory, VariantType.String, False, False)

1190:           Dim objProblemTypesTmp As cSingleList

1200:           If objTeamSettings.dicProblemCategories.dicList.ContainsKey(.strDefaultProblemCategory) Then
1210:               On Error Resume Next
1220:               objProblemTypesTmp = objTeamSettings.problemCategoryTypes(.strDefaultProblemCategory)

1230:               Err.Clear()

1240:               If Not (objProblemTypesTmp Is Nothing) Then

1250:                   subAddToComboOrList(cboProblemType, objProblemTypesTmp.dicList, True)
1260:                   subAddToComboOrList(cboProblemTypeOwn, objProblemTypesTmp.dicList, True)

1270:               End If
1280:           End If

1290:           objProblemTypesTmp = Nothing

1300:           On Error Resume Next
1310:           If .intAllowOwnProblemStatusValue = 0 Then
1320:               cboProblemType.Text = .strDefaultProblemType
1330:           Else
1340:               cboProblemTypeOwn.Text = .strDefaultProblemType
1350:           End If

1360:           subSetUserDefinedFieldValue(objFields, "Ticket.ProblemType", .strDefaultProblemType, VariantType.String, False, False)

1370:           Err.Clear()

1380:           On Error GoTo L0

1390:           If .strDefaultProblemCategory <> "" And .strDefaultProblemType <> "" Then

1400:               If .intAutoAssignTechsProblem Then
1410:                   Dim strDefaultTechs As String = ""
1420:                   strDefaultTechs = GetDefaultTechnicianForProblemType(.strDefaultProblemCategory, .strDefaultProblemType)

1430:                   Dim arrAssignedTecnicians As Object

1440:                   arrAssignedTecnicians = Split(strDefaultTechs, "/")

1450:                   Dim objTech As cTechnician

1460:                   For Each strTechnician As String In arrAssignedTecnicians
1470:                       If strTechnician <> "" Then

1480:                           If Not AssignedTechnicians.dicList.ContainsKey(LCase(strTechnician)) Then

1490:                               If .dicTechnicians.dicList.ContainsKey(LCase(strTechnician)) Then

1500:                                   objTech = .dicTechnicians.dicList(LCase(strTechnician))

1510:                                   lbTechnicians.Items.Add(strTechnician)

1520:                                   AssignedTechnicians.dicList.Add(LCase(objTech.Name), objTech)

1530:                                   subSetUserDefinedFieldValue(objFields, "Ticket.Technicians", AssignedTechnicians.Names(), VariantType.String, False, False)
1540:                                   subSetUserDefinedFieldValue(objFields, "Ticket.Technicians2", AssignedTechnicians.ToNameEmailList(), VariantType.String, False, False)

1550:                               End If

1560:                           End If

1570:                       End If

1580:                   Next

1590:                   objTech = Nothing

1600:               End If
1610:           End If

1620:           If .intAllowOwnProblemStatusValue = 0 Then
1630:               cboProblemStatus.Text = .strStatusForNewCase
1640:           Else
1650:               cboProblemStatusOwn.Text = .strStatusForNewCase
1660:           End If

1670:           subSetUserDefinedFieldValue(objFields, "Ticket.Status", .strStatusForNewCase, VariantType.String, False, False)

1680:           Err.Clear()

1690:           If .intAssignSelf Then
1700:               cmdSelf_Click(Nothing, Nothing)
1710:           End If

1720:           If .intDueDateSchedule = 2 Then
1730:               dtpDueDate.Format = DateTimePickerFormat.Custom
1740:               dtpDueDate.CustomFormat = " "

1750:               dtpDueTime.Format = DateTimePickerFormat.Custom
1760:               dtpDueTime.CustomFormat = " "

1770:           Else

1780:               Dim dteDueDate As Date = GetDueDateAsPerPersonalChoice()

1790:               dtpDueDate.Value = dteDueDate
1800:               dtpDueTime.Value = dteDueDate

1810:               SetDueDate(dteDueDate)

1820:           End If

1830:           If .intResponseDateSchedule = 2 Then
1840:               dtResponseDate.Format = DateTimePickerFormat.Custom
1850:               dtResponseDate.CustomFormat = " "

1860:               dtResponseTime.Format = DateTimePickerFormat.Custom
1870:               dtResponseTime.CustomFormat = " "

1880:           Else

1890:               Dim dteRespondBy As Date = GetResponseDateAsPerPersonalChoice()

1900:               dtResponseDate.Value = dteRespondBy
1910:               dtResponseTime.Value = dteRespondBy

1920:               SetRespondByDate(dteRespondBy)

1930:           End If

1940:           If .strDefaultSPList <> "" Then
1950:               On Error Resume Next

1960:               cboLists.Text = .strDefaultSPList

1970:               If Err.Number = 0 Then

1980:                   GridLoaded = True

1990:                   LoadSPListConfig(cboLists.Text)
2000:               End If

2010:               Err.Clear()
2020:           End If

2030:           If cboLists.Text = "" And cboLists.Items.Count > 1 Then
2040:               On Error Resume Next
2050:               cboLists.Text = cboLists.Items(0)
2060:               Err.Clear()
2070:           End If

2080:       End With

        End If

2090:   ShowToolTips()

2100:   Exit Sub

' Reached only through On Error GoTo L0. Erl passes the number of the last labelled line executed,
' so keep the numeric labels when editing. The Exit Sub above keeps the normal path out of this
' handler.
L0:
2110:   subGlobalErrorHandler(Err, Erl, "adxTicketForm.SetupCaptions", "")

    End Sub

    ''' <summary>Writes the due date (and its text copy, which marks it as set) to the ticket post.</summary>
    Private Sub SetDueDate(ByVal dteDueDate As Date)
10:     On Error GoTo errlabel
20:     subSetUserDefinedFieldValue(objFields, "Ticket.DueDate", dteDueDate, VariantType.Date, False, False)
30:     subSetUserDefinedFieldValue(objFields, "Ticket.DueDateS", DateToString(dteDueDate), VariantType.String, False, False)
40:     Exit Sub
errlabel:
50:     subGlobalErrorHandler(Err, Erl, "adxTicketForm.SetDueDate", "")
    End Sub

    ''' <summary>Clears the due date: its text copy is emptied, which the form and the client read as unset.</summary>
    Private Sub SetDueDateAsEmpty()
10:     On Error GoTo errlabel
20:     subSetUserDefinedFieldValue(objFields, "Ticket.DueDateS", "", VariantType.String, False, False)
30:     Exit Sub
errlabel:
40:     subGlobalErrorHandler(Err, Erl, "adxTicketForm.SetDueDateAsEmpty", "")
    End Sub

    ''' <summary>Writes the respond-by date (and its text copy) to the ticket post.</summary>
    Private Sub SetRespondByDate(ByVal dteRespondBy As Date)
10:     On Error GoTo errlabel
20:     subSetUserDefinedFieldValue(objFields, "Ticket.ResponseDate", dteRespondBy, VariantType.Date, False, False)
30:     subSetUserDefinedFieldValue(objFields, "Ticket.ResponseDateS", DateToString(dteRespondBy), VariantType.String, False, False)
40:     Exit Sub
errlabel:
50:     subGlobalErrorHandler(Err, Erl, "adxTicketForm.SetRespondByDate", "")
    End Sub

    ''' <summary>Clears the respond-by date (its text copy).</summary>
    Private Sub SetRespondByDateAsEmpty()
10:     On Error GoTo errlabel
20:     subSetUserDefinedFieldValue(objFields, "Ticket.ResponseDateS", "", VariantType.String, False, False)
30:     Exit Sub
errlabel:
40:     subGlobalErrorHandler(Err, Erl, "adxTicketForm.SetRespondByDateAsEmpty", "")
    End Sub

    ''' <summary>Once the form has its size, each drop-down list opens as wide as its box.</summary>
    Private Sub adxTicketForm_Load(sender As Object, e As EventArgs) Handles Me.Load
10:     On Error GoTo EH
20:     ResizeDropDownWidths()
30:     Exit Sub
EH:
40:     Call subGlobalErrorHandler(Err, Erl, "adxTicketForm.adxTicketForm_Load", "")
    End Sub

    ''' <summary>Blanks the due date as cbEmptyResponseDate does the respond-by date.</summary>
    Private Sub cbEmptyDueDate_Click(sender As Object, e As EventArgs) Handles cbEmptyDueDate.Click
10:     On Error GoTo EH
20:     dtpDueDate.Format = DateTimePickerFormat.Custom
30:     dtpDueDate.CustomFormat = " "
40:     dtpDueTime.Format = DateTimePickerFormat.Custom
50:     dtpDueTime.CustomFormat = " "
60:     SetDueDateAsEmpty()
70:     Exit Sub
EH:
80:     Call subGlobalErrorHandler(Err, Erl, "adxTicketForm.cbEmptyDueDate_Click", "")
    End Sub

    ''' <summary>Entering either respond-by picker shows the held value again (as dtpDueDate_Enter).</summary>
    Private Sub dtResponseDate_Enter(sender As Object, e As EventArgs) Handles dtResponseDate.Enter, dtResponseTime.Enter
10:     On Error GoTo EH
20:     If blnJustLoaded = True Then Exit Sub
30:     dtResponseDate.Format = DateTimePickerFormat.Short
40:     dtResponseTime.Format = DateTimePickerFormat.Time
50:     Exit Sub
EH:
60:     Call subGlobalErrorHandler(Err, Erl, "adxTicketForm.dtResponseDate_Enter", "")
    End Sub

    ''' <summary>The stored respond-by value: the date of dtResponseDate with the time of dtResponseTime.</summary>
    Private Sub dtResponseDate_ValueChanged(sender As Object, e As EventArgs) Handles dtResponseDate.ValueChanged
10:     On Error GoTo EH
20:     If blnJustLoaded = True Then Exit Sub
30:     dtResponseDate.Format = DateTimePickerFormat.Short
40:     dtResponseTime.Format = DateTimePickerFormat.Time
50:     SetRespondByDate(mFileHandling.GetCuluturedDate(FormatDateTime(dtResponseDate.Value, DateFormat.ShortDate) & " " & FormatDateTime(dtResponseTime.Value, DateFormat.LongTime)))
60:     Exit Sub
EH:
70:     Call subGlobalErrorHandler(Err, Erl, "adxTicketForm.dtResponseDate_ValueChanged", "")
    End Sub

    ''' <summary>A picked problem type is stored and brings the technicians the type has by default.</summary>
    Private Sub cboProblemType_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboProblemType.SelectedIndexChanged, cboProblemTypeOwn.SelectedIndexChanged
10:     On Error GoTo EH
20:     If blnJustLoaded = True Then Exit Sub
30:     strProblemType = CType(sender, ComboBox).Text
40:     subSetUserDefinedFieldValue(objFields, "Ticket.ProblemType", strProblemType, VariantType.String, False, False)
50:     ApplyDefaultTechnicianAssociatedWithProblemType()
60:     Exit Sub
EH:
70:     Call subGlobalErrorHandler(Err, Erl, "adxTicketForm.cboProblemType_SelectedIndexChanged", "")
    End Sub

    ''' <summary>A picked company is stored as the caller's and brings the company's technicians.</summary>
    Private Sub cmbCompany_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbCompany.SelectedIndexChanged
10:     On Error GoTo EH
20:     If blnJustLoaded = True Then Exit Sub
30:     strCallerCompany = cmbCompany.Text
40:     subSetUserDefinedFieldValue(objFields, "Ticket.CallerCompany", strCallerCompany, VariantType.String, False, False)
50:     ApplyDefaultTechnicianAssociatedWithCaller()
60:     Exit Sub
EH:
70:     Call subGlobalErrorHandler(Err, Erl, "adxTicketForm.cmbCompany_SelectedIndexChanged", "")
    End Sub

    ''' <summary>Show, or a new filter for, the related tickets: searched again in the background.</summary>
    Private Sub cbShowRelatedIssues_Click(sender As Object, e As EventArgs) Handles cbShowRelatedIssues.Click, cmbRelatedCaseFilter.SelectedIndexChanged
10:     On Error GoTo EH
20:     strRelatedFilter = cmbRelatedCaseFilter.Text
30:     strRelatedCallerEmail = Trim(txtCallerEmail.Text)
40:     strRelatedCompany = Trim(cmbCompany.Text)
50:     ShowRelatedIssuesInit()
60:     Exit Sub
EH:
70:     Call subGlobalErrorHandler(Err, Erl, "adxTicketForm.cbShowRelatedIssues_Click", "")
    End Sub

    ' The filter and the values it compares, read on the form's thread before the search starts.
    Private strRelatedFilter As String = ""
    Private strRelatedCallerEmail As String = ""
    Private strRelatedCompany As String = ""

    ''' <summary>
    ''' On the worker thread: the other tickets of the selected list with the same caller e-mail, the
    ''' same company, or an e-mail of the same domain (cmbRelatedCaseFilter), newest first, as list
    ''' rows (ID, created, subject, due date, technicians) in e.Result.
    ''' </summary>
    Private Sub ShowRelatedIssues(ByVal e As System.ComponentModel.DoWorkEventArgs)
10:     On Error GoTo EH
20:     Dim lstRows As New List(Of ListViewItem)
30:     e.Result = lstRows
40:     If objConfiguredList Is Nothing Then Exit Sub
50:     Dim strField As String = "", strValue As String = "", strOperator As String = "Eq"
60:     If strRelatedFilter = LANG_COMPANY Then
70:         strField = mSharePoint.GetSharePointFieldName("CallerCompany") : strValue = strRelatedCompany
80:     ElseIf strRelatedFilter = LANG_DOMAIN Then
90:         strField = mSharePoint.GetSharePointFieldName("CallerEmail") : strValue = "@" & ExtractDomainFromEmail(strRelatedCallerEmail) : strOperator = "Contains"
100:    Else
110:        strField = mSharePoint.GetSharePointFieldName("CallerEmail") : strValue = strRelatedCallerEmail
120:    End If
130:    If strField = "" Or strValue = "" Or strValue = "@" Then Exit Sub
140:    objSelectedConfigureList = objConfiguredList
150:    Dim objConnection As cSharePointConnection = mSharePoint.ConnectToSharePointListCommonCode(mSharePoint.OperationMode.TicketMode)
160:    If objConnection Is Nothing Then Exit Sub
170:    Dim strDueField As String = mSharePoint.GetSharePointFieldName("DueDate")
180:    Dim strTechField As String = mSharePoint.GetSharePointFieldName("Technicians")
190:    Dim lstFields As New List(Of String) From {"ID", "Created", "Title", strField}
200:    If strDueField <> "" Then lstFields.Add(strDueField)
210:    If strTechField <> "" Then lstFields.Add(strTechField)
220:    Dim strQuery As String = "<Query><Where>" & mSharePoint.getQueryXMLLogicalOperator(strField, strValue, "Text", strOperator, False) & "</Where><OrderBy><FieldRef Name='ID' Ascending='FALSE' /></OrderBy></Query>"
230:    Dim blnAuthenticated As Boolean
240:    Dim colItems As IEnumerable(Of ListItem) = objConnection.GetListItems(lstFields, strQuery, blnAuthenticated)
250:    If colItems Is Nothing Then Exit Sub
260:    For Each objItem As ListItem In colItems
270:        If objItem.Id <> TicketID Then
280:            Dim lvi As New ListViewItem(CStr(objItem.Id))
290:            lvi.SubItems.Add(CStr(fncNZ(objItem("Created"), VariantType.String)))
300:            lvi.SubItems.Add(CStr(fncNZ(objItem("Title"), VariantType.String)))
310:            lvi.SubItems.Add(If(strDueField = "", "", CStr(fncNZ(objItem(strDueField), VariantType.String))))
320:            lvi.SubItems.Add(If(strTechField = "", "", mSharePoint.GetUsersFromSharePointFieldValue(objItem(strTechField))))
330:            lvi.Tag = objItem.Id
340:            lstRows.Add(lvi)
350:        End If
360:    Next
370:    Exit Sub
EH:
380:    subGlobalErrorHandler(Err, Erl, "adxTicketForm.ShowRelatedIssues", "")
    End Sub

    ''' <summary>Back on the form's thread: the related tickets the worker found fill the list.</summary>
    Private Sub BackgroundWorker1_RunWorkerCompleted(sender As Object, e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles BackgroundWorker1.RunWorkerCompleted
10:     On Error GoTo EH
20:     lvCallerCases.Items.Clear()
30:     If e.Error IsNot Nothing OrElse e.Result Is Nothing Then Exit Sub
40:     lvCallerCases.Items.AddRange(CType(e.Result, List(Of ListViewItem)).ToArray())
50:     Exit Sub
EH:
60:     subGlobalErrorHandler(Err, Erl, "adxTicketForm.BackgroundWorker1_RunWorkerCompleted", "")
    End Sub

End Class
