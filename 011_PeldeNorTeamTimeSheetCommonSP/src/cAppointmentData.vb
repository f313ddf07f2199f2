Imports PeldeNor.TeamTimeSheetCommonSP.mCommonCodes
Imports Microsoft.VisualBasic.Strings

''' <summary>
''' Holds one appointment's values. It is filled either from a calendar item or from a list record,
''' then written to the list, shown in a list view or used to fill message templates.
''' </summary>
Public Class cAppointmentData

    Public BillableHours As Double
    ''' <summary>
    ''' Raw minute values read from the list; they are set only in FromSharePointItem.
    ''' </summary>
    Public BillableHoursMins As Double
    Public ReportID As Integer
    Private AllDayEvent As Boolean
    Public BillingInformation As String
    Public BusyStatus As String
    Public Categories As String
    Public Companies As String
    Public CreationTime As Date
    Public Duration As Double
    Public DurationMins As Double
    Public EndDate As Date
    Public EntryID As String
    Public Importance As String
    Public IsRecurring As Boolean
    Public LastModificationTime As Date
    Public Location As String
    Public MeetingStatus As String


    Public NetMeetingOrganizerAlias As String


    Public Mileage As String
    Public NoAging As Boolean
    Public OptionalAttendees As String
    Public Organizer As String
    Public ReplyTime As Date

    Public RecurrenceState As String
    Public RequiredAttendees As String
    Public Resources As String
    Public ResponseRequested As Boolean
    Public ResponseStatus As String
    Public Sensitivity As String
    Public StartDate As Date

    Public Subject As String
    Public Body As String
    Public HTMLBody As String

    Public ReportedBy As String
    Public ReportedDate As Date
    Public ProjectValue As String
    Public ActivityValue As String

    Public TotalCost As Double
    Public ProjectManager As String
    Public Rate As Double





    ''' <summary>
    ''' Keyed by list column name. Nothing in this class clears it, so repeated ToSharePoint calls
    ''' on one instance keep appending to the same entries.
    ''' </summary>
    Public dicFieldsToUpdate As New Dictionary(Of String, cNameValuePair)
    Public dicAttachments As New Dictionary(Of String, cNameValuePair)
    ''' <summary>
    ''' Keyed by the bare custom field or list name, without "CF_"/"CL_". ReadDataFromRDOItem
    ''' replaces the whole dictionary; FromSharePointItem only adds missing keys.
    ''' </summary>
    Public dicCustomFields As New Dictionary(Of String, Object)


    ''' <summary>
    ''' Collects one value per list column. The first non-empty value for a column is stored as is.
    ''' Later values for the same column are appended after "&lt;BR&gt;&lt;BR&gt;", with the caption
    ''' in bold when one is given. So two fields mapped to one column give
    ''' "first&lt;BR&gt;&lt;BR&gt;&lt;B&gt;caption:&lt;/B&gt; second". Empty values are skipped and
    ''' never create a column entry.
    ''' </summary>
    Private Sub AddFieldValuePair(ByVal strFieldName As String, ByVal strFieldValue As Object, ByVal strCaption As String)

        Dim objFieldValue As cNameValuePair
20:     On Error GoTo L0


30:     If fNZ(strFieldValue, vbChar) <> "" Then

40:         If dicFieldsToUpdate.ContainsKey(strFieldName) Then

50:             objFieldValue = dicFieldsToUpdate(strFieldName)
60:             If strCaption <> "" Then
70:                 objFieldValue.FieldValue = objFieldValue.FieldValue & "<BR><BR><B>" & strCaption & ":</B> " & strFieldValue
80:             Else
90:                 objFieldValue.FieldValue = objFieldValue.FieldValue & "<BR><BR>" & strFieldValue
100:            End If
110:        Else
120:            objFieldValue = New cNameValuePair
130:            With objFieldValue
140:                .FieldName = strFieldName
150:                .FieldValue = strFieldValue
160:            End With
                dicFieldsToUpdate.Add(strFieldName, objFieldValue)

170:        End If

180:    End If
190:    Exit Sub
L0:

200:    subGlobalErrorHandler(Err, Erl, "cTicketSP.AddFieldValuePair")


    End Sub

    ''' <summary>
    ''' Reads one calendar item into this object. If UserProperties cannot be read, it returns False
    ''' before changing anything. The item properties below are read under Resume Next, so one that
    ''' fails is skipped and its member keeps its previous value. Missing values get defaults:
    ''' BillableHours of 0 takes Duration, an empty ReportedDate takes Now, and blank project or
    ''' activity take the configured defaults. Any other error is passed to the global handler and
    ''' False is returned.
    ''' </summary>
    Public Function ReadDataFromRDOItem(ByVal ouiItem As Object) As Boolean

10:     On Error GoTo L1

20:     Dim objExtendedProperties As Object = Nothing
30:     On Error Resume Next
40:     objExtendedProperties = ouiItem.UserProperties

50:     If Err.Number <> 0 Then Exit Function


60:     On Error GoTo L1

70:     blnAppointmentMode = True

80:     ReportID = GetFieldValueFromItemRDO(ouiItem, "ReportedID", vbInteger)


100:    With ouiItem
110:        OptionalAttendees = .OptionalAttendees
120:        Organizer = .Organizer
130:        RequiredAttendees = .RequiredAttendees
140:        Resources = .Resources
150:        NetMeetingOrganizerAlias = .NetMeetingOrganizerAlias
160:        Body = .Body
170:        HTMLBody = .HTMLBody
180:    End With

190:    On Error Resume Next
200:    RecurrenceState = GetEnumString("RecurrenceState", ouiItem.RecurrenceState)
210:    AllDayEvent = GetBoolean(ouiItem.AllDayEvent)
220:    BillingInformation = fNZ(ouiItem.BillingInformation, vbChar)
230:    Categories = fNZ(ouiItem.Categories, vbChar)
240:    Companies = fNZ(ouiItem.Companies, vbChar)
250:    CreationTime = ouiItem.CreationTime
260:    Duration = fNZ(ouiItem.Duration, vbDouble)
270:    BillableHours = fNZ(GetFieldValueFromItemRDO(ouiItem, "BillableHours", vbDouble), vbDouble)
280:    If BillableHours = 0 Then BillableHours = Duration
290:    EndDate = ouiItem.End
300:    EntryID = ouiItem.EntryID
310:    Importance = GetEnumString("Importance", ouiItem.Importance)
320:    IsRecurring = GetBoolean(ouiItem.IsRecurring)
330:    LastModificationTime = ouiItem.LastModificationTime
340:    Mileage = fNZ(ouiItem.Mileage, vbChar)
350:    NoAging = GetBoolean(ouiItem.NoAging)

360:    Location = fNZ(ouiItem.Location, vbChar)
370:    MeetingStatus = GetEnumString("MeetingStatus", ouiItem.MeetingStatus)
380:    ResponseStatus = GetEnumString("ResponseStatus", ouiItem.ResponseStatus)
390:    Sensitivity = GetEnumString("Sensitivity", ouiItem.Sensitivity)
400:    StartDate = ouiItem.Start
410:    Subject = ouiItem.Subject

420:    Err.Clear()
430:    On Error GoTo L1
440:    ReportedDate = GetFieldValueFromItemRDO(ouiItem, "ReportedDate", vbDate)
450:    If IsEmptyDate(ReportedDate) Then
460:        ReportedDate = Now
470:    End If


490:    ReportedBy = Trim(strCurrentUserName)

570:    ProjectValue = Trim(GetFieldValueFromItemRDO(ouiItem, "ProjectValue", vbString))
580:    If ProjectValue = "" Then ProjectValue = GetDefaultProjectValue()
590:    ActivityValue = Trim(GetFieldValueFromItemRDO(ouiItem, "ActivityValue", vbString))
600:    If ActivityValue = "" Then ActivityValue = GetDefaultActivityValue()


610:    dicCustomFields = New Dictionary(Of String, Object)

        ' Custom fields are read before custom lists. A list whose name matches a field keeps the
        ' field's value, since each name is added only once.
        Dim objCustomField As cCustomField
        Dim objCustomList As cCustomList
630:    Dim strCFValue As Object = Nothing
640:    Dim strTemp As String = ""
650:    For Each objCustomField In objMySettings.objCustomFields.dicList.Values

660:        If Not dicCustomFields.ContainsKey(objCustomField.Name) Then
670:            strTemp = funcGetUserDefinedFieldValueRDO(objExtendedProperties, objCustomField.Name, vbString, "")
680:            If strTemp = "" Then
690:                If objMySettings.EnableDefaultValueForCustomFields Then
700:                    If objMySettings.DefaultValuesCustomFields.dicList.ContainsKey(objCustomField.Name) Then
710:                        strCFValue = objMySettings.DefaultValuesCustomFields.GetValue(objCustomField.Name, GetCustomFieldDataType(objCustomField.Name))
720:                    Else
730:                        strCFValue = strTemp
740:                    End If
750:                Else
760:                    strCFValue = strTemp
770:                End If
780:            Else
790:                strCFValue = fNZ(strTemp, vbChar)
800:            End If
                ' A blank value is stored as a single space, so every configured field ends up
                ' with a key and a non-empty value.
                If fNZ(strCFValue, vbChar) = "" Then strCFValue = " "
810:            dicCustomFields.Add(objCustomField.Name, strCFValue)

820:        End If
830:    Next

850:    For Each objCustomList In objMySettings.objCustomLists.DicList.Values

860:        If Not dicCustomFields.ContainsKey(objCustomList.Name) Then
870:            strTemp = funcGetUserDefinedFieldValueRDO(objExtendedProperties, objCustomList.Name, vbString, "")
880:            If strTemp = "" Then
890:                If objMySettings.EnableDefaultValueForCustomFields Then
900:                    If objMySettings.DefaultValuesCustomFields.dicList.ContainsKey(objCustomList.Name) Then
910:                        strTemp = objMySettings.DefaultValuesCustomFields.GetValue(objCustomList.Name, vbString)
920:                    End If
930:                End If
940:            End If
                ' Same rule as for custom fields: a blank list value becomes " ".
                If fNZ(strTemp, vbChar) = "" Then strTemp = " "
950:            dicCustomFields.Add(objCustomList.Name, strTemp)
960:        End If

970:    Next

980:    TotalCost = GetTotalCost(ouiItem)

        ' ProjectManager is set only when the project name is a key in the configured projects.
        ' Otherwise it keeps whatever value it had.
        Dim objPRO As cProject

1000:   If ProjectValue <> "" Then
1010:       If objGlobalSettings.Projects.dicList.ContainsKey(ProjectValue) Then
1020:           objPRO = objGlobalSettings.Projects.dicList(ProjectValue)
1030:           ProjectManager = fNZ(objPRO.Manager, vbChar)
1040:       End If
1050:   End If


1190:   Rate = fNZ(GetDefaultRate(ouiItem), vbDouble)


1210:   Return True
1220:   Exit Function
' After the handler runs, the function returns Nothing, which for a Boolean is False.
L1:
1230:   subGlobalErrorHandler(Err, Erl, "AppointmentData.ReadDataFromRDOItem")
1240:   Return Nothing
    End Function


    ''' <summary>
    ''' Leaves everything unchanged when the record is empty or has neither ID nor Subject. Only
    ''' keys present in the record overwrite members; the rest keep their earlier values. Duration
    ''' and BillableHours are stored as minutes. When intShowDurationIn is set they become hours
    ''' rounded to one decimal, so 90 gives 1.5 and 100 gives 1.7. Otherwise the raw numbers are
    ''' used unchanged.
    ''' </summary>
    Public Sub FromSharePointItem(ByVal objData As cSPData)


10:     On Error GoTo L1


20:     If objData.dicList.Count = 0 Then Exit Sub
30:     If Not objData.dicList.ContainsKey("ID") And Not objData.dicList.ContainsKey("Subject") Then Exit Sub

60:     With objData
70:         ReportID = fNZ(.GetValue("ID"), vbInteger)
80:         If .dicList.ContainsKey("AllDayEvent") Then AllDayEvent = fNZ(.GetValue("AllDayEvent"), vbInteger)

90:         If .dicList.ContainsKey("BillingInformation") Then BillingInformation = fNZ(.GetValue("BillingInformation"), vbChar)
100:        If .dicList.ContainsKey("Categories") Then Categories = fNZ(.GetValue("Categories"), vbChar)
110:        If .dicList.ContainsKey("Companies") Then Companies = fNZ(.GetValue("Companies"), vbChar)
120:        If .dicList.ContainsKey("CreationTime") Then CreationTime = fNZ(.GetValue("CreationTime"), vbDate)
130:        If .dicList.ContainsKey("EndDate") Then EndDate = fNZ(.GetValue("EndDate"), vbDate)
140:        If .dicList.ContainsKey("EntryID") Then EntryID = fNZ(.GetValue("EntryID"), vbChar)
150:        If .dicList.ContainsKey("Importance") Then Importance = fNZ(.GetValue("Importance"), vbChar)
160:        If .dicList.ContainsKey("IsRecurring") Then IsRecurring = fNZ(.GetValue("IsRecurring"), vbInteger)
170:        If .dicList.ContainsKey("LastModificationTime") Then LastModificationTime = fNZ(.GetValue("LastModificationTime"), vbDate)
180:        If .dicList.ContainsKey("Mileage") Then Mileage = fNZ(.GetValue("Mileage"), vbChar)
190:        If .dicList.ContainsKey("NoAging") Then NoAging = fNZ(.GetValue("NoAging"), vbChar)
200:        If .dicList.ContainsKey("Location") Then Location = fNZ(.GetValue("Location"), vbChar)
210:        If .dicList.ContainsKey("RecurrenceState") Then RecurrenceState = fNZ(.GetValue("RecurrenceState"), vbChar)
220:        If .dicList.ContainsKey("MeetingStatus") Then MeetingStatus = fNZ(.GetValue("MeetingStatus"), vbChar)
230:        If .dicList.ContainsKey("ResponseStatus") Then ResponseStatus = fNZ(.GetValue("ResponseStatus"), vbChar)
240:        If .dicList.ContainsKey("Sensitivity") Then Sensitivity = fNZ(.GetValue("Sensitivity"), vbChar)
250:        If .dicList.ContainsKey("Created") Then ReportedDate = fNZ(.GetValue("Created"), vbDate)
260:        If .dicList.ContainsKey("StartDate") Then StartDate = fNZ(.GetValue("StartDate"), vbDate)
270:        If .dicList.ContainsKey("Subject") Then Subject = fNZ(.GetValue("Subject"), vbChar)
280:        If .dicList.ContainsKey("Body") Then Body = fNZ(.GetValue("Body"), vbChar)
290:        If .dicList.ContainsKey("HTMLBody") Then HTMLBody = fNZ(.GetValue("HTMLBody"), vbChar)
300:        If .dicList.ContainsKey("Author") Then ReportedBy = fNZ(.GetValue("Author"), vbChar)
310:        If .dicList.ContainsKey("OptionalAttendees") Then OptionalAttendees = fNZ(.GetValue("OptionalAttendees"), vbChar)
320:        If .dicList.ContainsKey("Organizer") Then Organizer = fNZ(.GetValue("Organizer"), vbChar)
330:        If .dicList.ContainsKey("RequiredAttendees") Then RequiredAttendees = fNZ(.GetValue("RequiredAttendees"), vbChar)
340:        If .dicList.ContainsKey("Resources") Then Resources = fNZ(.GetValue("Resources"), vbChar)
350:        If .dicList.ContainsKey("NetMeetingOrganizerAlias") Then NetMeetingOrganizerAlias = fNZ(.GetValue("NetMeetingOrganizerAlias"), vbChar)


360:        If .dicList.ContainsKey("ProjectValue") Then ProjectValue = fNZ(.GetValue("ProjectValue"), vbChar)
370:        If .dicList.ContainsKey("ActivityValue") Then ActivityValue = fNZ(.GetValue("ActivityValue"), vbChar)
380:        If .dicList.ContainsKey("BillableHours") Then BillableHours = fNZ(.GetValue("BillableHours"), vbDouble)

            Dim objCustomField As cCustomField
            Dim objCustomList As cCustomList
400:        Dim objValue As Object = Nothing

            Dim strFieldName As String
410:        For Each objCustomField In objMySettings.objCustomFields.dicList.Values
                ' List columns for custom fields carry a "CF_" prefix, but dicCustomFields is
                ' keyed by the bare name. Entries already in the dictionary are not overwritten.
                strFieldName = "CF_" & objCustomField.Name
420:            If .dicList.ContainsKey(strFieldName) Then
430:                objValue = fNZ(.GetValue(strFieldName), vbChar)
440:                If Not dicCustomFields.ContainsKey(objCustomField.Name) Then dicCustomFields.Add(objCustomField.Name, objValue)
470:            End If
480:        Next

500:        For Each objCustomList In objMySettings.objCustomLists.DicList.Values
                ' Custom lists use "CL_" and share one key space with custom fields, so a field
                ' and a list with the same name yield one entry.
                strFieldName = "CL_" & objCustomList.Name
510:            If .dicList.ContainsKey(strFieldName) Then
520:                objValue = fNZ(.GetValue(strFieldName), vbChar)
530:                If Not dicCustomFields.ContainsKey(objCustomList.Name) Then dicCustomFields.Add(objCustomList.Name, objValue)
560:            End If
570:        Next

580:        On Error Resume Next

590:        If .dicList.ContainsKey("Duration") Then
600:            DurationMins = fNZ(.GetValue("Duration"), vbDouble)
610:        End If
620:        If .dicList.ContainsKey("BillableHours") Then
630:            BillableHoursMins = fNZ(.GetValue("BillableHours"), vbDouble)
730:        End If
640:        If objMySettings.intShowDurationIn Then
650:            On Error Resume Next
660:            Duration = FormatNumber(DurationMins / 60, 1)
670:            BillableHours = FormatNumber(BillableHoursMins / 60, 1)
680:            Err.Clear()

690:        Else
700:            BillableHours = BillableHoursMins
710:            Duration = DurationMins

720:        End If

760:        If .dicList.ContainsKey("TotalCost") Then TotalCost = fNZ(.GetValue("TotalCost"), vbDouble)
770:        If .dicList.ContainsKey("ProjectManager") Then ProjectManager = fNZ(.GetValue("ProjectManager"), vbDouble)

790:        If .dicList.ContainsKey("Rate") Then Rate = fNZ(.GetValue("Rate"), vbDouble)

800:        Err.Clear()

810:    End With

        Exit Sub
L1:
820:    subGlobalErrorHandler(Err, Erl, "AppointmentData.FromRecordset")
    End Sub

    ''' <summary>
    ''' Looks up the mappings by the keys "Body" and "HTMLBody", so body text is queued before any
    ''' other field.
    ''' </summary>
    Private Sub ProcessBodyFieldsFirst()
        'body
10:     Dim objMap As cMapping

20:     On Error GoTo L0

        'add body if its there
30:     If objMySettings.MappingAppointments.dicList.ContainsKey("Body") Then
40:         objMap = objMySettings.MappingAppointments.dicList("Body")
50:         Me.AddFieldValuePair(objMap.SharePointField, GetOutlookFieldValue(objMap.OutlookField), GetOutlookFieldCaption(objMap.OutlookField, False))
60:     End If

70:     If objMySettings.MappingAppointments.dicList.ContainsKey("HTMLBody") Then
80:         objMap = objMySettings.MappingAppointments.dicList("HTMLBody")
90:         Me.AddFieldValuePair(objMap.SharePointField, GetOutlookFieldValue(objMap.OutlookField), GetOutlookFieldCaption(objMap.OutlookField, False))
100:    End If

110:    Exit Sub
L0:
120:    subGlobalErrorHandler(Err, Erl, "AppointmentData.ProcessBodyFieldsFirst")

    End Sub

    ''' <summary>
    ''' Body and HTMLBody are added first so they open their column's text. Any other field mapped
    ''' to the same column is appended after them. The loop skips those two so they are not added
    ''' twice. With no mappings nothing is sent and 0 is returned; an error also ends with 0.
    ''' </summary>
    Public Function ToSharePoint(ByVal iOperationMode As SharePointActionMode, ByVal tReportID As Integer) As Integer
10:     On Error GoTo L0

        Dim objMap As cMapping

40:     If objMySettings.MappingAppointments.dicList.Count > 0 Then

50:         ProcessBodyFieldsFirst()

60:         For Each objMap In objMySettings.MappingAppointments.dicList.Values
80:             If Not objMap Is Nothing Then
                    ''added 10 Jan, to avoid BODY field writing twice
90:                 If objMap.OutlookField <> "Body" And objMap.OutlookField <> "HTMLBody" Then

200:                    Me.AddFieldValuePair(objMap.SharePointField, GetOutlookFieldValue(objMap.OutlookField), GetOutlookFieldCaption(objMap.OutlookField, False))

220:                End If

230:            End If
240:        Next

250:        blnAppointmentMode = True
260:        Return PerformSharePointOperation(iOperationMode, dicFieldsToUpdate, dicAttachments, tReportID)

        End If

280:    Exit Function
L0:
290:    subGlobalErrorHandler(Err, Erl, "AppointmentData.ToSharePoint")
    End Function

    ''' <summary>
    ''' Appends rows to the form's list view and body box. " (Hrs)" is added to the Billable Hours
    ''' and Duration labels only when intShowDurationIn is set. Custom entries with an empty name
    ''' are skipped, and blank values are shown as " ". The window title gains " - ID #n" on every
    ''' call.
    ''' </summary>
    Public Sub ToListView(ByRef fShowTimeSheet As frmShowTimeSheet)
10:     On Error GoTo L0

20:     Dim strCurrencyType As String = ""
30:     If objMySettings.intShowDurationIn Then strCurrencyType = " (Hrs)"

60:     With fShowTimeSheet.lv.Items
70:         .Add("Billable Hours" & strCurrencyType).SubItems.Add(BillableHours)
80:         .Add("Report ID").SubItems.Add(ReportID)
90:         .Add("All Day Event").SubItems.Add(AllDayEvent)
100:        .Add("Billing Information").SubItems.Add(BillingInformation)
110:        .Add("Busy Status").SubItems.Add(BusyStatus)
120:        .Add("Categories").SubItems.Add(Categories)
130:        .Add("Companies").SubItems.Add(Companies)
140:        .Add("Duration" & strCurrencyType).SubItems.Add(Duration)
150:        .Add("End Date").SubItems.Add(EndDate)
160:        .Add("Importance").SubItems.Add(Importance)
170:        .Add("Is Recurring").SubItems.Add(IsRecurring)
180:        .Add("Location").SubItems.Add(Location)
190:        .Add("Meeting Status").SubItems.Add(MeetingStatus)
200:        .Add("Net Meeting Organizer Alias").SubItems.Add(NetMeetingOrganizerAlias)
210:        .Add("Optional Attendees").SubItems.Add(OptionalAttendees)
220:        .Add("Organizer").SubItems.Add(Organizer)
230:        .Add("Reply Time").SubItems.Add(ReplyTime)
240:        .Add("Recurrence State").SubItems.Add(RecurrenceState)
250:        .Add("Required Attendees").SubItems.Add(RequiredAttendees)
260:        .Add("Sensitivity").SubItems.Add(Sensitivity)
270:        .Add("Start Date").SubItems.Add(StartDate)
280:        .Add("Subject").SubItems.Add(Subject)
290:        .Add("Reported By").SubItems.Add(ReportedBy)
300:        .Add("Reported Date").SubItems.Add(ReportedDate)
310:        .Add("Project").SubItems.Add(ProjectValue)
320:        .Add("Activity").SubItems.Add(ActivityValue)

330:        .Add("Total Cost").SubItems.Add(TotalCost)
340:        .Add("Project Manager").SubItems.Add(ProjectManager)
350:        .Add("Rate").SubItems.Add(Rate)

360:        Dim objValue As Object = Nothing
370:        If dicCustomFields.Count > 0 Then
380:            For Each item In dicCustomFields.Keys()
390:                If item <> "" Then

400:                    objValue = fNZ(dicCustomFields(item), vbChar)
410:                    If objValue = "" Then objValue = " "
420:                    .Add(item).SubItems.Add(objValue)
430:                End If
440:            Next
450:        End If

460:        fShowTimeSheet.tbBody.Text = Body
470:        fShowTimeSheet.Text = fShowTimeSheet.Text & " - ID #" & ReportID

480:    End With
        Exit Sub
L0:

490:    subGlobalErrorHandler(Err, Erl, "cAppointmentData.ToListView")
    End Sub

    ''' <summary>
    ''' Maps a configured field name to the value sent to the list. Text goes through
    ''' Get255charactersOnly, except Body and HTMLBody, which are sent whole. Dates go through
    ''' GetSharePointDate, and numbers are sent as they are. Any name not listed is treated as a
    ''' custom field: a stored numeric string stays as text, a date-like string is converted, and an
    ''' unknown name gives "". On error the handler runs and Nothing is returned.
    ''' </summary>
    Private Function GetOutlookFieldValue(ByVal strOutlookField As String) As Object

10:     Dim objValue As Object = ""
20:     On Error GoTo L76

30:     Select Case strOutlookField
            ' Booleans are sent as integers. CInt gives -1 for True and 0 for False.
            Case "AllDayEvent"
40:             objValue = CInt(AllDayEvent)


50:         Case "BillingInformation"
60:             objValue = Get255charactersOnly(BillingInformation)
70:         Case "BusyStatus"
80:             objValue = Get255charactersOnly(BusyStatus)
90:         Case "Categories"
100:             objValue = Get255charactersOnly(Categories)
110:         Case "Companies"
120:             objValue = Get255charactersOnly(Companies)
130:         Case "CreationTime"
140:             objValue = GetSharePointDate(CreationTime)
150:         Case "Duration"
160:             objValue = Duration
170:         Case "EndDate"
180:             objValue = GetSharePointDate(EndDate)
190:         Case "EntryID"
200:             objValue = Get255charactersOnly(EntryID)
210:         Case "Importance"
220:             objValue = Get255charactersOnly(Importance)
230:         Case "IsRecurring"
240:             objValue = CInt(IsRecurring)
250:         Case "LastModificationTime"
260:             objValue = GetSharePointDate(LastModificationTime)


270:         Case "Mileage"
280:             objValue = Get255charactersOnly(Mileage)

290:         Case "NoAging"
300:             objValue = CInt(NoAging)
310:         Case "Location"
320:             objValue = Get255charactersOnly(Location)
330:         Case "RecurrenceState"
340:             objValue = Get255charactersOnly(RecurrenceState)
350:         Case "MeetingStatus"
360:             objValue = Get255charactersOnly(MeetingStatus)
370:         Case "ResponseStatus"
380:             objValue = Get255charactersOnly(ResponseStatus)
390:         Case "Sensitivity"
400:             objValue = Get255charactersOnly(Sensitivity)
410:         Case "StartDate"
420:             objValue = GetSharePointDate(StartDate)
430:         Case "Subject"
440:             objValue = Get255charactersOnly(Subject)
450:         Case "Body"
460:             objValue = Body
470:         Case "HTMLBody"
480:             objValue = HTMLBody
490:         Case "ReportedBy", "Author"
500:             objValue = Get255charactersOnly(ReportedBy)
510:         Case "OptionalAttendees"
520:             objValue = Get255charactersOnly(OptionalAttendees)
530:         Case "Organizer"
540:             objValue = Get255charactersOnly(Organizer)
550:         Case "RequiredAttendees"
560:             objValue = Get255charactersOnly(RequiredAttendees)
570:         Case "Resources"
580:             objValue = Get255charactersOnly(Resources)
590:         Case "NetMeetingOrganizerAlias"
600:             objValue = Get255charactersOnly(NetMeetingOrganizerAlias)
610:         Case "ResponseRequested"
620:             objValue = CInt(ResponseRequested)
630:         Case "ReportedDate"
640:             If IsEmptyDate(ReportedDate) Then
650:                 objValue = GetSharePointDate(Now)
660:             ElseIf IsDate(ReportedDate) Then
670:                 objValue = GetSharePointDate(ReportedDate)
                 Else
                     objValue = ""
680:             End If
690:         Case "BillableHours"
700:             objValue = BillableHours
710:         Case "ProjectValue"
720:             objValue = Get255charactersOnly(ProjectValue)
730:         Case "ActivityValue"
740:             objValue = Get255charactersOnly(ActivityValue)
750:         Case "TotalCost"
760:             objValue = TotalCost
770:         Case "ProjectManager"
780:             objValue = Get255charactersOnly(ProjectManager)
810:         Case "Rate"
820:             objValue = Rate
870:         Case Else

            'custom
880:             Dim objValue2 As Object = Nothing
890:             Dim strFieldName As String = ""
900:             strFieldName = StripCustomFieldsTag(strOutlookField)
910:             If dicCustomFields.ContainsKey(strFieldName) Then
920:                 objValue2 = Trim(fNZ(dicCustomFields(strFieldName), vbChar))
930:                 If Not IsNumeric(objValue2) Then
940:                     If IsDate(objValue2) Then
950:                         objValue2 = mSharePoint.GetSharePointDate(CDate(objValue2))
960:                     End If
970:                 End If
980:                 objValue = objValue2
990:             Else
1000:                objValue = ""
1010:            End If

1020:   End Select

1030:   Return objValue

L76:

1050:   subGlobalErrorHandler(Err, Erl, "AppointmentData.GetOutlookFieldValue")
    End Function

    ''' <summary>
    ''' Fills placeholders in a template by plain text replacement, in the order shown. Replace
    ''' compares case-sensitively here, so custom placeholders must be written as "CF_" or "CL_"
    ''' plus the upper-cased name. Both prefixes get the same value. Text already substituted is
    ''' scanned by the later replacements. So a custom value or subject that contains, for example,
    ''' "PRO_BODY" is expanded too. Numbers and dates become text through the default conversion.
    ''' </summary>
    Public Function SubstituePlaceHolders(ByVal strRawContent As String) As String

10:     On Error GoTo L0

        Dim strResult As String
30:     Dim strmanager As String = ""


40:     strResult = strRawContent


        ' The manager comes from the project lookup on each call. An unknown or blank project
        ' leaves PRO_MANAGER replaced by an empty string.
        Dim objPRO As cProject
50:     If ProjectValue <> "" Then

70:         objPRO = GetProjectObjectFromName(ProjectValue)
80:         If Not objPRO Is Nothing Then
90:             strmanager = objPRO.Manager
100:        End If
110:    End If

120:    strResult = Replace(strResult, "PRO_REPORTED_ID", ReportID)
        ''legacy
130:    strResult = Replace(strResult, "PRO_REPORT_ID", ReportID)
140:    strResult = Replace(strResult, "PRO_PROJECT", ProjectValue)
150:    strResult = Replace(strResult, "PRO_ACTIVITY", ActivityValue)
160:    strResult = Replace(strResult, "PRO_HOURS", BillableHours)

170:    Dim field As String


180:    For Each field In dicCustomFields.Keys
190:        strResult = Replace(strResult, "CF_" & UCase(field), dicCustomFields(field))
200:        strResult = Replace(strResult, "CL_" & UCase(field), dicCustomFields(field))

210:    Next

220:    strResult = Replace(strResult, "PRO_CREATION_TIME", CreationTime)
230:    strResult = Replace(strResult, "PRO_SUBJECT", Subject)
240:    strResult = Replace(strResult, "PRO_COMPANIES", Companies)
250:    strResult = Replace(strResult, "PRO_CATEGORIES", Categories)


260:    strResult = Replace(strResult, "PRO_BILLINGINFORMATION", BillingInformation)

270:    strResult = Replace(strResult, "PRO_DURATION", Duration)
280:    strResult = Replace(strResult, "PRO_START", StartDate)
290:    strResult = Replace(strResult, "PRO_DUE_OR_END", EndDate)

300:    strResult = Replace(strResult, "PRO_BODY", Body)
310:    strResult = Replace(strResult, "PRO_REPORTED_DATE", ReportedDate)
320:    strResult = Replace(strResult, "PRO_TOTALCOST", TotalCost)
330:    strResult = Replace(strResult, "PRO_MEMBER", ReportedBy)
340:    strResult = Replace(strResult, "PRO_REPORTED_BY", ReportedBy)
350:    strResult = Replace(strResult, "PRO_MANAGER", strmanager)

360:    strResult = Replace(strResult, "PRO_NOW", Now)
370:    strResult = Replace(strResult, "PRO_ADMIN", strCurrentUserName)
380:    strResult = Replace(strResult, "PRO_RATE", Rate)
390:    Return strResult

400:    Exit Function
L0:
410:    subGlobalErrorHandler(Err, Erl, "AppointmentData.SubstituePlaceHolders")

    End Function


End Class
