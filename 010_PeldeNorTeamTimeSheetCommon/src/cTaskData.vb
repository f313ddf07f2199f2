' The task twin of cAppointmentData for this database line (no part held one for tReportedTasks):
' written after cAppointmentData, with a task's fields (due date, status, work) in place of an
' appointment's (end, location, attendees).
''' <summary>
''' One task's timesheet values, moved between the task item, a row of tReportedTasks, the view
''' window and report templates.
''' </summary>
Public Class cTaskData

    Private Const tableName As String = "tReportedTasks"
    ''' <summary>
    ''' After FromRecordset this can be hours to one decimal, while BillableHoursMins keeps the raw
    ''' column value.
    ''' </summary>
    Public BillableHours As Double
    Public BillableHoursMins As Double
    Public ReportID As String
    Public BillingInformation As String
    Public Categories As String
    Public Companies As String
    Public CreationTime As Date
    ''' <summary>
    ''' Same split as BillableHours: DurationMins keeps the raw column value, Duration may be
    ''' converted to hours.
    ''' </summary>
    Public Duration As Double
    Public DurationMins As Double
    Public DueDate As Date
    Public DateCompleted As Date
    Public Status As String
    Public PercentComplete As Integer
    Public TotalWork As Double
    Public ActualWork As Double
    Public Owner As String
    Public EntryID As String
    Public Importance As String
    Public IsRecurring As Boolean
    Public LastModificationTime As Date
    Public Mileage As String
    Public NoAging As Boolean
    Public Sensitivity As String
    Public StartDate As Date
    Public Subject As String
    Public Body As String
    Public HTMLBody As String
    Public ReportedDate As Date
    ' team line: the member who reported the entry and the manager's approval (1 approved, -1 declined)
    Public ReportedBy As String = ""
    Public ReportedByEmail As String = ""
    Public Approved As Integer
    Public ApprovedBy As String = ""
    Public ProjectValue As String
    Public ActivityValue As String
    Public TotalCost As Double
    Public ProjectManager As String
    Public Rate As Double
    ''' <summary>
    ''' Keyed by custom field or custom list name. Values are strings, or typed defaults from the
    ''' settings.
    ''' </summary>
    Public dicCustomFields As New Dictionary(Of String, Object)

    Public Function GetTableName() As String
        Return tableName
    End Function


    ''' <summary>
    ''' Returns the report ID as text, or "0" when the update fails. A non-numeric ID exits at once,
    ''' so the WHERE clause only ever gets a number. An error goes to the handler, and the caller
    ''' then gets no value at all.
    ''' </summary>
    Public Function AddUpdateRecordToTable(strReportID As String) As String
10:     On Error GoTo errHandler

20:     Dim adTable As DataTable
        Dim adRS As DataRow
30:     Dim blnAddMode As Boolean = False
40:     Dim blnOK As Boolean = False
        Dim strKey
50:     Dim db = Nothing
60:     Dim lngID As Integer = 0

70:     If Not IsNumeric(strReportID) Then Exit Function

        'get and set the recordset to write to
80:     Dim strSQL As String = "Select * from " & tableName & " where ID = " & strReportID
        ' An empty result means the ID has no row yet, so one is added; otherwise the first
        ' matching row is overwritten.
        adTable = fncReturnDBRecordset(strSQL, db, True, False)

90:     If adTable Is Nothing Then Exit Function

100:    If adTable.Rows.Count = 0 Then
            'insert a new record
110:        blnAddMode = True

            'Add the new record
120:        adRS = adTable.Rows.Add()

            'set the fields
130:        adRS.BeginEdit()
140:    Else
            'set the fields
150:        adRS = adTable.Rows(0)
160:    End If

170:    If adRS IsNot Nothing Then

180:        ToRecordSet(adRS)

190:        If blnAddMode Then
200:            adRS.EndEdit()
210:        End If

220:        blnOK = fncUpdateDataInDBTable(adTable, db, "", lngID)
230:    End If

240:    If blnOK Then
250:        If strReportID <> "" Then
260:            If lngID = 0 Then
                    ' When the update gives back no new ID, the ID that was passed in is returned,
                    ' e.g. "42" gives 42.
                    lngID = CInt(strReportID)
                End If
270:        End If
280:    Else
290:        lngID = 0
300:    End If

310:    Return lngID

' The error path never sets a return value.
errHandler:

330:    subGlobalErrorHandler(Err, Erl, "OutlookSettings.SaveToTable", "")

    End Function


    ''' <summary>
    ''' Text fields passed through Get255charactersOnly are limited before writing; Body, HTMLBody,
    ''' Location and Organizer go in as they are. An empty ReportedDate is stamped with the current
    ''' time. BusyStatus, ReplyTime, ResponseRequested and the Mins fields are not written.
    ''' </summary>
    Sub ToRecordSet(ByRef adRS As DataRow)

10:     On Error GoTo errHandler

20:     With adRS
40:         .Item("BillingInformation") = Get255charactersOnly(BillingInformation)
50:         .Item("Categories") = Get255charactersOnly(Categories)
60:         .Item("Companies") = Get255charactersOnly(Companies)
70:         .Item("CreationTime") = CreationTime
100:        .Item("Duration") = Duration
160:        .Item("DueDate") = IIf(IsEmptyDate(DueDate), DBNull.Value, DueDate)
            .Item("DateCompleted") = IIf(IsEmptyDate(DateCompleted), DBNull.Value, DateCompleted)
            .Item("Status") = Status
            .Item("PercentComplete") = PercentComplete
            .Item("TotalWork") = TotalWork
            .Item("ActualWork") = ActualWork
            .Item("Owner") = Get255charactersOnly(Owner)
170:        .Item("EntryID") = EntryID
180:        .Item("Importance") = Importance
190:        .Item("IsRecurring") = IsRecurring
200:        .Item("LastModificationTime") = LastModificationTime
210:        .Item("Mileage") = Get255charactersOnly(Mileage)
220:        .Item("NoAging") = NoAging
270:        .Item("Sensitivity") = Sensitivity
280:        .Item("StartDate") = StartDate
290:        .Item("Subject") = Get255charactersOnly(Subject)
300:        .Item("Body") = Body
310:        .Item("HTMLBody") = HTMLBody

380:        If IsEmptyDate(ReportedDate) Then
390:            .Item("ReportedDate") = Now()
400:        Else
410:            .Item("ReportedDate") = ReportedDate
420:        End If
        ' the reporting member: the current user, unless the entry already names one (a
        ' manager's edit keeps the member)
        If Trim(ReportedBy) = "" Then ReportedBy = strCurrentUserName
        If Trim(ReportedByEmail) = "" Then ReportedByEmail = strCurrentUserEmail
        .Item("ReportedBy") = Get255charactersOnly(ReportedBy)
        .Item("ReportedByEmail") = Get255charactersOnly(ReportedByEmail)
430:        .Item("ProjectValue") = ProjectValue
440:        .Item("ActivityValue") = ActivityValue
470:        .Item("BillableHours") = BillableHours

            'now add the custom fields
520:        On Error GoTo errHandler
530:        Dim objCustomField As cCustomField
540:        Dim objCustomList As cCustomList
            ' A custom value is written only when its name is both defined in the global settings
            ' and present in dicCustomFields. If AssignSafeValue returns Nothing, the column keeps
            ' its current value.
            Dim varTemp
550:        For Each objCustomField In objGlobalSettings.objCustomFields.dicList.Values
560:            If dicCustomFields.ContainsKey(objCustomField.Name) Then
570:                varTemp = fNZ(dicCustomFields(objCustomField.Name), VariantType.Char, False)
580:                varTemp = AssignSafeValue(objCustomField, CStr(varTemp))
590:                If varTemp IsNot Nothing Then
                        ' Once this runs, Resume Next stays active until the end of the method.
                        ' Later failures are skipped quietly, including writes to TotalCost,
                        ' ProjectManager and Rate.
                        On Error Resume Next
600:                    .Item(objCustomField.Name) = varTemp
610:                End If
620:            End If
630:        Next

650:        For Each objCustomList In objGlobalSettings.objCustomLists.DicList.Values
660:            If dicCustomFields.ContainsKey(objCustomList.Name) Then
670:                varTemp = fNZ(dicCustomFields(objCustomList.Name), VariantType.Char, False)
                    ' List values are always written as strings.
                    On Error Resume Next
680:                .Item(objCustomList.Name) = fNZ(varTemp, VariantType.String, False)
690:            End If
700:        Next

740:        .Item("TotalCost") = TotalCost
750:        .Item("ProjectManager") = ProjectManager
770:        .Item("Rate") = Rate
790:    End With

        Exit Sub

errHandler:
800:    subGlobalErrorHandler(Err, Erl, "TaskData.ToRecordset", "")

    End Sub

    ''' <summary>
    ''' Rows and the title suffix are appended, not replaced, so each call adds a full set again.
    ''' Custom fields follow the fixed rows in dictionary order.
    ''' </summary>
    Sub ToListView(ByRef fShowTimeSheet As frmShowTimeSheet)
10:     On Error GoTo errHandler
20:     Dim lvs As ListView.ListViewItemCollection

30:     lvs = fShowTimeSheet.lv.Items
40:     With lvs

50:         .Add("Billable Hours").SubItems.Add(BillableHours)
60:         .Add("Report ID").SubItems.Add(ReportID)
80:         .Add("Billing Information").SubItems.Add(BillingInformation)
100:        .Add("Categories").SubItems.Add(Categories)
110:        .Add("Companies").SubItems.Add(Companies)
120:        .Add("Creation Time").SubItems.Add(CreationTime)
130:        .Add("Duration").SubItems.Add(Duration)
140:        .Add("Due Date").SubItems.Add(DueDate)
            .Add("Date Completed").SubItems.Add(DateCompleted)
            .Add("Status").SubItems.Add(Status)
            .Add("% Complete").SubItems.Add(PercentComplete)
            .Add("Total Work").SubItems.Add(TotalWork)
            .Add("Actual Work").SubItems.Add(ActualWork)
            .Add("Owner").SubItems.Add(Owner)
150:        .Add("EntryID").SubItems.Add(EntryID)
160:        .Add("Importance").SubItems.Add(Importance)
170:        .Add("Is Recurring").SubItems.Add(IsRecurring)
180:        .Add("Last Modification Time").SubItems.Add(LastModificationTime)
220:        .Add("Mileage").SubItems.Add(Mileage)
230:        .Add("No Aging").SubItems.Add(NoAging)
320:        .Add("Sensitivity").SubItems.Add(Sensitivity)
330:        .Add("Start Date").SubItems.Add(StartDate)
340:        .Add("Subject").SubItems.Add(Subject)
360:        .Add("Reported Date").SubItems.Add(ReportedDate)
370:        .Add("Project").SubItems.Add(ProjectValue)
380:        .Add("Activity").SubItems.Add(ActivityValue)

390:        .Add("Total Cost").SubItems.Add(TotalCost)
400:        .Add("Project Manager").SubItems.Add(ProjectManager)
420:        .Add("Rate").SubItems.Add(Rate)

430:        If dicCustomFields.Count > 0 Then
                Dim strTemp As String
440:            For Each strTemp In dicCustomFields.Keys
450:                .Add(strTemp).SubItems.Add(dicCustomFields(strTemp))
460:            Next
470:        End If

            'add body text
480:        fShowTimeSheet.tbBody.Text = Body

            'update the window title
490:        fShowTimeSheet.Text &= " - ID #" & ReportID
500:    End With

        Exit Sub

errHandler:
510:    subGlobalErrorHandler(Err, Erl, "cTaskData.ToListView", "")
    End Sub

    ''' <summary>
    ''' fNZ turns Null columns into empty or zero values. When tpoShowDurationIn is nonzero, minutes
    ''' become hours rounded to one decimal, e.g. 90 gives 1.5 and 100 gives 1.7. If that conversion
    ''' fails, the previous values stay.
    ''' </summary>
    Sub FromRecordset(adRS As DataRow)

10:     On Error GoTo errHandler

20:     With adRS
30:         ReportID = fNZ(.Item("ID"), VariantType.Char, False)
50:         BillingInformation = fNZ(.Item("BillingInformation"), VariantType.Char, False)
60:         Categories = fNZ(.Item("Categories"), VariantType.Char, False)
70:         Companies = fNZ(.Item("Companies"), VariantType.Char, False)
80:         CreationTime = fNZ(.Item("CreationTime"), VariantType.Date, False)
90:         DueDate = fNZ(.Item("DueDate"), VariantType.Date, False)
            DateCompleted = fNZ(.Item("DateCompleted"), VariantType.Date, False)
            Status = fNZ(.Item("Status"), VariantType.Char, False)
            PercentComplete = fNZ(.Item("PercentComplete"), VariantType.Integer, False)
            TotalWork = fNZ(.Item("TotalWork"), VariantType.Double, False)
            ActualWork = fNZ(.Item("ActualWork"), VariantType.Double, False)
            Owner = fNZ(.Item("Owner"), VariantType.Char, False)
100:        EntryID = fNZ(.Item("EntryID"), VariantType.Char, False)
110:        Importance = fNZ(.Item("Importance"), VariantType.Char, False)
120:        IsRecurring = fNZ(.Item("IsRecurring"), VariantType.Integer, False)
130:        LastModificationTime = fNZ(.Item("LastModificationTime"), VariantType.Date, False)
140:        Mileage = fNZ(.Item("Mileage"), VariantType.Char, False)
150:        NoAging = fNZ(.Item("NoAging"), VariantType.Integer, False)
200:        Sensitivity = fNZ(.Item("Sensitivity"), VariantType.Char, False)
210:        StartDate = fNZ(.Item("StartDate"), VariantType.Date, False)
220:        Subject = fNZ(.Item("Subject"), VariantType.Char, False)
230:        Body = fNZ(.Item("Body"), VariantType.Char, False)
240:        HTMLBody = fNZ(.Item("HTMLBody"), VariantType.Char, False)


310:        ReportedDate = fNZ(.Item("ReportedDate"), VariantType.Date, False)
        ReportedBy = fNZ(.Item("ReportedBy"), VariantType.Char, False)
        ReportedByEmail = fNZ(.Item("ReportedByEmail"), VariantType.Char, False)
        Approved = fNZ(.Item("Approved"), VariantType.Integer, False)
        ApprovedBy = fNZ(.Item("ApprovedBy"), VariantType.Char, False)
320:        ProjectValue = Trim(fNZ(.Item("ProjectValue"), VariantType.Char, False))
330:        ActivityValue = Trim(fNZ(.Item("ActivityValue"), VariantType.Char, False))
340:        DurationMins = fNZ(.Item("Duration"), VariantType.Double, False)
350:        BillableHoursMins = fNZ(.Item("BillableHours"), VariantType.Double, False)

360:        If objGlobalSettings.GeneralSettings.GetValue("tpoShowDurationIn", VariantType.Integer) <> 0 Then
370:            On Error Resume Next
380:            Duration = FormatNumber((DurationMins / 60), 1)
390:            BillableHours = FormatNumber((BillableHoursMins / 60), 1)
400:            Err.Clear()
410:        Else
420:            BillableHours = BillableHoursMins
430:            Duration = DurationMins
440:        End If

            'get the custom fields
            Dim objCustomField As cCustomField
            ' Names already in dicCustomFields keep their values, so a row only fills the missing
            ' names. If the hours branch ran, its Resume Next is still active here, so a missing
            ' column is skipped. Otherwise the error goes to errHandler and TotalCost,
            ' ProjectManager and Rate stay unread.
            Dim objCustomList As cCustomList
460:        Dim varTemp = Nothing
470:        For Each objCustomField In objGlobalSettings.objCustomFields.dicList.Values
480:            varTemp = fNZ(.Item(objCustomField.Name), VariantType.Char, False)
490:            If Not dicCustomFields.ContainsKey(objCustomField.Name) Then
500:                dicCustomFields.Add(objCustomField.Name, varTemp)
510:            End If
520:        Next
540:        For Each objCustomList In objGlobalSettings.objCustomLists.DicList.Values
550:            varTemp = fNZ(.Item(objCustomList.Name), VariantType.Char, False)
560:            If Not dicCustomFields.ContainsKey(objCustomList.Name) Then
570:                dicCustomFields.Add(objCustomList.Name, varTemp)
580:            End If
590:        Next

600:        On Error Resume Next
630:        TotalCost = fNZ(.Item("TotalCost"), VariantType.Double, False)
640:        ProjectManager = fNZ(.Item("ProjectManager"), VariantType.String, False)
660:        Rate = fNZ(.Item("Rate"), VariantType.Double, False)

670:        Err.Clear()
680:    End With

        Exit Sub

errHandler:

690:    subGlobalErrorHandler(Err, Erl, "TaskData.FromRecordset", "")

    End Sub
    ''' <summary>
    ''' Reads a late-bound appointment item and sets the global blnAppointmentMode. Returns True, or
    ''' False after an error. A blank stored report ID becomes "0".
    ''' </summary>
    Function ReadDataFromRDOItem(ouiItem As Object) As Boolean

10:     On Error GoTo errHandler

20:     Dim objUserProperties As Object '  UserProperties

        Dim objDefinedField As cCustomField
        Dim objDefinedList As cCustomList
        ' ProjectManager is only set when ProjectValue names a known project; otherwise it keeps
        ' its earlier value.
        Dim objProject As cProject
        Dim objTask As cTask

40:     objUserProperties = ouiItem.UserProperties

70:     blnAppointmentMode = False

80:     ReportID = Trim(fNZ(GetFieldValueFromItemRDO(ouiItem, "ReportedID", VariantType.String, False), VariantType.String, False))
90:     If ReportID = "" Then ReportID = "0"

100:    With ouiItem
160:        Body = .Body
170:        HTMLBody = .HTMLBody
180:    End With

190:    On Error Resume Next

220:    BillingInformation = fNZ(ouiItem.BillingInformation, VariantType.Char, False)
230:    Categories = fNZ(ouiItem.Categories, VariantType.Char, False)
240:    Companies = fNZ(ouiItem.Companies, VariantType.Char, False)
250:    CreationTime = CDate(ouiItem.CreationTime)
260:    TotalWork = fNZ(ouiItem.TotalWork, VariantType.Double, False)
        ActualWork = fNZ(ouiItem.ActualWork, VariantType.Double, False)
        ' a task's time is its actual work, or its total work when no actual work is recorded
        Duration = IIf(ActualWork <> 0, ActualWork, TotalWork)
        Status = GetEnumString("Status", ouiItem.Status)
        PercentComplete = fNZ(ouiItem.PercentComplete, VariantType.Integer, False)
        Owner = fNZ(ouiItem.Owner, VariantType.Char, False)
        DateCompleted = fNZ(ouiItem.DateCompleted, VariantType.Date, False)

270:    BillableHours = fNZ(GetFieldValueFromItemRDO(ouiItem, "BillableHours", VariantType.Double, False), VariantType.Double, False)

280:    If BillableHours = 0 Then
            ' With no stored BillableHours, the whole duration counts as billable, e.g. a 60
            ' duration gives 60.
            BillableHours = Duration
        End If

290:    DueDate = fNZ(ouiItem.DueDate, VariantType.Date, False)
300:    EntryID = ouiItem.EntryID
310:    Importance = GetEnumString("Importance", ouiItem.Importance)
320:    IsRecurring = GetBoolean(ouiItem.IsRecurring)
330:    LastModificationTime = ouiItem.LastModificationTime
340:    Mileage = fNZ(ouiItem.Mileage, VariantType.Char, False)

350:    NoAging = GetBoolean(ouiItem.NoAging)


390:    Sensitivity = GetEnumString("Sensitivity", ouiItem.Sensitivity)
400:    StartDate = fNZ(ouiItem.StartDate, VariantType.Date, False)
410:    Subject = (ouiItem.Subject)

420:    Err.Clear()

430:    On Error GoTo errHandler
440:    ReportedDate = GetFieldValueFromItemRDO(ouiItem, "ReportedDate", VariantType.Date, False)

450:    If IsEmptyDate(ReportedDate) Then ReportedDate = Now()

        'now get the rest of the values using rdo's

570:    ProjectValue = Trim(GetFieldValueFromItemRDO(ouiItem, "ProjectValue", VariantType.String, False))
580:    If ProjectValue = "" Then ProjectValue = GetDefaultProjectValue()

590:    ActivityValue = Trim(GetFieldValueFromItemRDO(ouiItem, "ActivityValue", VariantType.String, False))
600:    If ActivityValue = "" Then ActivityValue = GetDefaultActivityValue()

610:    dicCustomFields = New Dictionary(Of String, Object)
630:    Dim value As String = ""
640:    Dim objTemp As Object = Nothing
650:    For Each objDefinedField In objGlobalSettings.objCustomFields.dicList.Values
660:        If Not dicCustomFields.ContainsKey(objDefinedField.Name) Then
670:            value = funcGetUserDefinedFieldValueRDO(objUserProperties, objDefinedField.Name, VariantType.String, "")
680:            If value = "" Then
690:                If objMySettings.EnableDefaultValueForCustomFields Then
700:                    If objMySettings.DefaultValuesCustomFields.dicList.ContainsKey(objDefinedField.Name) Then
710:                        objTemp = objMySettings.DefaultValuesCustomFields.GetValue(objDefinedField.Name, GetCustomFieldDataType(objDefinedField.Name))
720:                    Else
730:                        objTemp = value
740:                    End If
750:                Else
760:                    objTemp = value
770:                End If
780:            Else
790:                objTemp = value
800:            End If
810:            dicCustomFields.Add(objDefinedField.Name, objTemp)
820:        End If
830:    Next

850:    For Each objDefinedList In objGlobalSettings.objCustomLists.DicList.Values
860:        If Not dicCustomFields.ContainsKey(objDefinedList.Name) Then
870:            value = funcGetUserDefinedFieldValueRDO(objUserProperties, objDefinedList.Name, VariantType.String, "")
880:            If value = "" Then
890:                If objMySettings.EnableDefaultValueForCustomFields Then
900:                    If objMySettings.DefaultValuesCustomFields.dicList.ContainsKey(objDefinedList.Name) Then
910:                        value = objMySettings.DefaultValuesCustomFields.GetValue(objDefinedList.Name, VariantType.String)
920:                    End If
930:                End If
940:            End If
950:            dicCustomFields.Add(objDefinedList.Name, value)
960:        End If
970:    Next

980:    TotalCost = GetTotalCost(ouiItem)
1000:   If ProjectValue <> "" Then
1010:       If objGlobalSettings.Projects.dicList.ContainsKey(ProjectValue) Then
1020:           objProject = objGlobalSettings.Projects.dicList(ProjectValue)
1030:           ProjectManager = fNZ(objProject.Manager, VariantType.Char, False)
1040:       End If
1050:   End If
1070:   If ActivityValue <> "" Then
1080:       If objGlobalSettings.Tasks.dicList.ContainsKey(ProjectValue & ActivityValue) Then
1090:           objTask = objGlobalSettings.Tasks.dicList(ProjectValue & ActivityValue)
1110:       ElseIf objGlobalSettings.Tasks.dicList.ContainsKey(ActivityValue) Then
1120:           objTask = objGlobalSettings.Tasks.dicList(ActivityValue)
1140:       ElseIf objGlobalSettings.Tasks.dicList.ContainsKey(" " & ActivityValue) Then
1150:           objTask = objGlobalSettings.Tasks.dicList(" " & ActivityValue)
1170:       End If
1180:   End If

1190:   Rate = fNZ(GetDefaultRate(ouiItem), VariantType.Double, False)

1210:   Return True

1220:   Exit Function
' Any error from the custom field reads onward ends here and returns False. Fields read so far
' keep their new values.
errHandler:

1230:   subGlobalErrorHandler(Err, Erl, "TaskData.ReadDataFromRDOItem", "")

1240:   Return False


    End Function

    ''' <summary>
    ''' Replacements run in order on the growing result, so placeholder text inside a value inserted
    ''' earlier is replaced by later steps. Replace compares case-sensitively here. Each custom name
    ''' is tried as both CF_ and CL_ in upper case. Dates and numbers go in through the default
    ''' string conversion of the current culture.
    ''' </summary>
    Function SubstituePlaceHolders(strRawContent As String) As String

10:     On Error GoTo errHandler

20:     Dim strName As String
        Dim strTempResult As String

30:     Dim strTempCO As String = ""

40:     Dim strTempMgr As String = ""
        Dim objProject As cProject

60:     strTempResult = strRawContent

70:     If ProjectValue <> "" Then

90:         objProject = GetProjectObjectFromName(ProjectValue)
100:        If Not objProject Is Nothing Then
110:            strTempMgr = objProject.Manager
120:        End If
130:    End If

        ' Substitute the template body with the new values, if any.

220:    strTempResult = Replace(strTempResult, "TTO_REPORTED_ID", ReportID)
230:    strTempResult = Replace(strTempResult, "TTO_REPORT_ID", ReportID)

240:    strTempResult = Replace(strTempResult, "TTO_PROJECT", ProjectValue)

250:    strTempResult = Replace(strTempResult, "TTO_ACTIVITY", ActivityValue)

260:    strTempResult = Replace(strTempResult, "TTO_HOURS", GetBillableValueAndCaption(BillableHours))

280:    For Each strName In dicCustomFields.Keys
290:        strTempResult = Replace(strTempResult, "CF_" & UCase(strName), dicCustomFields(strName))
300:        strTempResult = Replace(strTempResult, "CL_" & UCase(strName), dicCustomFields(strName))
310:    Next
320:    strTempResult = Replace(strTempResult, "TTO_CREATION_TIME", CreationTime)

330:    strTempResult = Replace(strTempResult, "TTO_SUBJECT", Subject)

340:    strTempResult = Replace(strTempResult, "TTO_COMPANIES", Companies)
350:    strTempResult = Replace(strTempResult, "TTO_CATEGORIES", Categories)

360:    strTempResult = Replace(strTempResult, "TTO_BILLINGINFORMATION", BillingInformation)

370:    strTempResult = Replace(strTempResult, "TTO_DURATION", GetBillableValueAndCaption(Duration))
380:    strTempResult = Replace(strTempResult, "TTO_START", StartDate)

390:    strTempResult = Replace(strTempResult, "TTO_DUE_OR_END", DueDate)
400:    strTempResult = Replace(strTempResult, "TTO_BODY", Body)

410:    strTempResult = Replace(strTempResult, "TTO_REPORTED_DATE", ReportedDate)

420:    strTempResult = Replace(strTempResult, "TTO_TOTALCOST", TotalCost)

430:    strTempResult = Replace(strTempResult, "TTO_MEMBER", strCurrentUserName)
440:    strTempResult = Replace(strTempResult, "TTO_REPORTED_BY", strCurrentUserName)
450:    strTempResult = Replace(strTempResult, "TTO_MANAGER", strTempMgr)
460:    strTempResult = Replace(strTempResult, "TTO_COORDINATOR", strTempCO)

        Dim dtDueDate As Date
470:    strTempResult = Replace(strTempResult, "TTO_ACTIVITY_DUE_DATE", dtDueDate)


480:    strTempResult = Replace(strTempResult, "TTO_NOW", Now())

        ' TTO_ADMIN, TTO_MEMBER and TTO_REPORTED_BY all receive the current user name.
        strTempResult = Replace(strTempResult, "TTO_ADMIN", strCurrentUserName)

        strTempResult = Replace(strTempResult, "TTO_RATE", Rate)


490:    SubstituePlaceHolders = strTempResult

        Exit Function
' An error here leaves the result as Nothing instead of the raw content.
errHandler:
510:    subGlobalErrorHandler(Err, Erl, "TaskData.SubstituePlaceHolders", "")

    End Function
End Class
