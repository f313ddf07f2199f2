Imports FileHandling
Imports OutlookCode
Imports GlobalVariables
Imports CommonCodes
Imports redemption
Imports ErrorHandling


''' <summary>
''' One timesheet task. Fields are filled from a mail task item (ReadDataFromRDOItem) or from list
''' data (FromSharePointItem), then sent to the list, put into templates or shown in a form.
''' </summary>
Public Class cTaskData
    ''' <summary>
    ''' Read from the "BillableHours" user property. It is not taken from the task's own work
    ''' fields.
    ''' </summary>
    Public BillableHours As Long
    ''' <summary>
    ''' Kept as text. The mail item gives it as an Integer and the list gives it from its "ID"
    ''' column.
    ''' </summary>
    Public ReportID As String
    Public ActualWork As Long
    Public BillingInformation As String
    Public Categories As String
    Public Companies As String
    Public Complete As Boolean
    Public ContactNames As String
    Public CreationTime As Date
    Public DateCompleted As Date
    Public DelegationState As String
    Public Delegator As String
    Public DueDate As Date
    Public EntryID As String
    Public Importance As String
    Public IsRecurring As Boolean
    Public LastModificationTime As Date
    Public Mileage As String
    Public NoAging As Boolean
    Public Ordinal As Long
    Public Owner As String
    Public Ownership As String
    Public PercentComplete As Integer
    Public Role As String
    Public SchedulePlusPriority As String
    Public Sensitivity As String
    Public StartDate As Date
    Public Status As String
    Public StatusOnCompletionRecipients As String
    Public StatusUpdateRecipients As String
    Public Subject As String
    Public TeamTask As Boolean
    Public TotalWork As Long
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
    ''' Keyed by list field name. When several mail fields map to one list field, AddFieldValuePair
    ''' joins their values into one HTML value under that key.
    ''' </summary>
    Public dicFieldsToUpdate As Dictionary(Of String, cNameValuePair) = New Dictionary(Of String, cNameValuePair)
    Public dicAttachments As Dictionary(Of String, cNameValuePair) = New Dictionary(Of String, cNameValuePair)
    ''' <summary>
    ''' Custom fields and custom lists share this one dictionary, keyed by name. When a field and a
    ''' list have the same name, the first one added is kept and the other is skipped.
    ''' </summary>
    Public dicCustomFields As Dictionary(Of String, String) = New Dictionary(Of String, String)

    ''' <summary>
    ''' Empty values are dropped, so a blank mail field never creates or changes a list field. A
    ''' second value for a field already present is appended after "&lt;BR&gt;&lt;BR&gt;", with the
    ''' caption in bold when one is given. Example: Body "a" then Subject "b" with caption "Subject"
    ''' gives "a&lt;BR&gt;&lt;BR&gt;&lt;B&gt;Subject:&lt;/B&gt; b".
    ''' </summary>
    Private Sub AddFieldValuePair(strFieldName As String, strFieldValue As Object, strCaption As String)
20:     On Error GoTo L0

30:     If fNZ(strFieldValue, VariantType.Char, False) <> "" Then
            Dim objPair As cNameValuePair
40:         If dicFieldsToUpdate.ContainsKey(strFieldName) Then
50:             objPair = dicFieldsToUpdate.Item(strFieldName)
60:             If Not strCaption = "" Then
70:                 objPair.FieldValue = objPair.FieldValue & "<BR><BR><B>" & strCaption & ":</B> " & strFieldValue
                Else
90:                 objPair.FieldValue = objPair.FieldValue & "<BR><BR>" & strFieldValue
                End If
            Else
120:            objPair = New cNameValuePair
130:            With objPair
140:                .FieldName = strFieldName
150:                .FieldValue = strFieldValue
                End With
                ' The first value is stored as it is, without a caption. Only values appended
                ' later get one.
                dicFieldsToUpdate.Add(strFieldName, objPair)
            End If
        End If
190:    Exit Sub
L0:
200:    subGlobalErrorHandler(Err, Erl(), "cTicketSP.AddFieldValuePair", "")
    End Sub

    ''' <summary>
    ''' Returns True when every step succeeds and False after any error not caught. If the item has
    ''' no UserProperties, it exits at once with False and sets nothing. It also sets the shared
    ''' blnAppointmentMode to False.
    ''' </summary>
    Public Function ReadDataFromRDOItem(ouiItem As Object) As Boolean

10:     On Error GoTo L1

20:     Dim uiUserProperties As Object = Nothing

30:     On Error Resume Next
40:     uiUserProperties = ouiItem.UserProperties
50:     If Err.Number <> 0 Then Exit Function

60:     blnAppointmentMode = False

70:     ReportID = GetFieldValueFromItemRDO(ouiItem, "ReportedID", VariantType.Integer, False)

90:     With ouiItem
100:        ContactNames = .ContactNames
110:        Delegator = .Delegator
120:        Owner = .Owner
130:        StatusOnCompletionRecipients = .StatusOnCompletionRecipients
140:        StatusUpdateRecipients = .StatusUpdateRecipients
150:        Body = .Body
160:        HTMLBody = .HTMLBody
        End With

        'Task only fields
180:    On Error Resume Next
190:    ActualWork = ouiItem.ActualWork
200:    BillingInformation = ouiItem.BillingInformation
210:    Categories = ouiItem.Categories
220:    Companies = ouiItem.Companies
230:    Complete = ouiItem.Complete
240:    CreationTime = ouiItem.CreationTime
250:    DateCompleted = ouiItem.DateCompleted
260:    DelegationState = GetEnumString("DelegationState", ouiItem.DelegationState)
270:    DueDate = ouiItem.DueDate
280:    EntryID = ouiItem.EntryID
290:    Importance = GetEnumString("Importance", ouiItem.Importance)
300:    IsRecurring = GetBoolean(ouiItem.IsRecurring)
310:    LastModificationTime = ouiItem.LastModificationTime
320:    Mileage = ouiItem.Mileage
330:    NoAging = GetBoolean(ouiItem.NoAging)
340:    Ordinal = ouiItem.Ordinal
350:    PercentComplete = ouiItem.PercentComplete
360:    Ownership = GetEnumString("Ownership", ouiItem.Ownership)
370:    Role = ouiItem.Role
380:    SchedulePlusPriority = ouiItem.SchedulePlusPriority
390:    BillableHours = GetFieldValueFromItemRDO(ouiItem, "BillableHours", VariantType.Long, False)
400:    Sensitivity = GetEnumString("Sensitivity", ouiItem.Sensitivity)
410:    StartDate = ouiItem.StartDate
420:    Status = GetEnumString("Status", ouiItem.Status)
430:    Subject = ouiItem.Subject
440:    TeamTask = GetBoolean(ouiItem.TeamTask)
450:    TotalWork = ouiItem.TotalWork
460:    Err.Clear()

470:    On Error GoTo L1

480:    ReportedDate = GetFieldValueFromItemRDO(ouiItem, "ReportedDate", VariantType.Date, False)
490:    If IsEmptyDate(ReportedDate) Then
500:        ReportedDate = Now
        End If
520:    ReportedBy = Trim(strCurrentUserName)

530:    ProjectValue = Trim(GetFieldValueFromItemRDO(ouiItem, "ProjectValue", VariantType.String, False))
540:    If ProjectValue = "" Then
            ' A stored value that is empty after trimming falls back to the default project.
            ProjectValue = GetDefaultProjectValue()
        End If
550:    ActivityValue = Trim(GetFieldValueFromItemRDO(ouiItem, "ActivityValue", VariantType.String, False))
560:    If ActivityValue = "" Then
            ' A blank activity falls back to the default activity in the same way.
            ActivityValue = GetDefaultActivityValue()
        End If

570:    dicCustomFields = New Dictionary(Of String, String)

        ' Custom fields are read first, trimmed, and given their typed default only when blank and
        ' defaults are turned on. When defaults are off, or no default exists, the blank value is
        ' kept.
        Dim objCustomField As cCustomField
        ' Custom lists are read after custom fields. Their default is always fetched as a String.
        Dim objCustomList As cCustomList
590:    Dim objDefaultVal As Object = Nothing
600:    Dim strVal As String = ""

610:    For Each objCustomField In objMySettings.objCustomFields.dicList.Values
620:        strVal = ""
630:        If Not dicCustomFields.ContainsKey(objCustomField.Name) Then
640:            strVal = Trim(funcGetUserDefinedFieldValueRDO(uiUserProperties, objCustomField.Name, VariantType.String, ""))
650:            If strVal = "" Then
660:                If objMySettings.EnableDefaultValueForCustomFields Then
                        'filling in the default value
670:                    If objMySettings.DefaultValuesCustomFields.dicList.ContainsKey(objCustomField.Name) Then
680:                        objDefaultVal = objMySettings.DefaultValuesCustomFields.GetValue(objCustomField.Name, GetCustomFieldDataType(objCustomField.Name))
                        Else
700:                        objDefaultVal = strVal
                        End If
                    Else
730:                    objDefaultVal = strVal
                    End If
                Else
760:                objDefaultVal = strVal
                End If
780:            dicCustomFields.Add(objCustomField.Name, objDefaultVal)
            End If
        Next


820:    For Each objCustomList In objMySettings.objCustomLists.DicList.Values
830:        If Not dicCustomFields.ContainsKey(objCustomList.Name) Then
840:            strVal = funcGetUserDefinedFieldValueRDO(uiUserProperties, objCustomList.Name, VariantType.String, "")
850:            If strVal = "" Then
860:                If objMySettings.EnableDefaultValueForCustomFields Then
                        'filling in the default value
870:                    If objMySettings.DefaultValuesCustomFields.dicList.ContainsKey(objCustomList.Name) Then
880:                        strVal = objMySettings.DefaultValuesCustomFields.GetValue(objCustomList.Name, VariantType.String)
                        End If
                    End If
                End If
920:            dicCustomFields.Add(objCustomList.Name, strVal)
            End If
        Next


950:    Err.Clear()

960:    TotalCost = GetTotalCost(ouiItem)

        ' ProjectManager is set only when ProjectValue matches a project key exactly. Otherwise it
        ' keeps whatever value it held before.
        Dim objProject As cProject
980:    If Not ProjectValue = "" Then
990:        If objGlobalSettings.Projects.dicList.ContainsKey(ProjectValue) Then
1000:           objProject = objGlobalSettings.Projects.dicList.Item(ProjectValue)
1010:           ProjectManager = objProject.Manager
            End If
        End If

1170:   Rate = fNZ(GetDefaultRate(ouiItem), VariantType.Double, False)

1180:   Return True
1190:   Exit Function
' On error the function returns False. Fields set before the failing line keep their new values.
L1:
1200:   subGlobalErrorHandler(Err, Erl(), "TaskData.ReadDataFromRDOItem", "")
1210:   Return False
    End Function

    ''' <summary>
    ''' Runs before the other mappings so that body text comes first in any list field it shares
    ''' with other mappings, and later values are appended after it. The mappings are found by the
    ''' dictionary keys "Body" and "HTMLBody".
    ''' </summary>
    Private Sub ProcessBodyFieldsFirst()
20:     On Error GoTo L0

30:     If objMySettings.MappingTasks.dicList.ContainsKey("Body") Then
40:         Dim objMapping As cMapping = objMySettings.MappingTasks.dicList.Item("Body")
50:         AddFieldValuePair(objMapping.SharePointField, GetOutlookFieldValue(objMapping.OutlookField), GetOutlookFieldCaption(objMapping.OutlookField, False))
        End If
70:     If objMySettings.MappingTasks.dicList.ContainsKey("HTMLBody") Then
80:         Dim objMapping As cMapping = objMySettings.MappingTasks.dicList.Item("HTMLBody")
90:         AddFieldValuePair(objMapping.SharePointField, GetOutlookFieldValue(objMapping.OutlookField), GetOutlookFieldCaption(objMapping.OutlookField, False))
        End If


110:    Exit Sub
L0:
120:    subGlobalErrorHandler(Err, Erl(), "TaskData.ProcessBodyFieldsFirst", "")

    End Sub


    ''' <summary>
    ''' Returns the result of PerformSharePointOperation. With no task mappings it does nothing and
    ''' returns Nothing. dicFieldsToUpdate is never cleared here, so a second call on the same
    ''' instance appends to the values already there.
    ''' </summary>
    Public Function ToSharePoint(iOperationMode As SharePointActionMode, tReportID As Integer) As String
10:     On Error GoTo L0

        'Task update
        Dim objMapping As cMapping
40:     If objMySettings.MappingTasks.dicList.Count > 0 Then
50:         ProcessBodyFieldsFirst()
60:         For Each objMapping In objMySettings.MappingTasks.dicList.Values

80:             If Not objMapping Is Nothing Then

90:                 If Not objMapping.OutlookField = "Body" And Not objMapping.OutlookField = "HTMLBody" Then
                        'SharePoint mapping
200:                    AddFieldValuePair(objMapping.SharePointField, GetOutlookFieldValue(objMapping.OutlookField), GetOutlookFieldCaption(objMapping.OutlookField, False))

                    End If
                End If

            Next

250:        blnAppointmentMode = False

260:        ToSharePoint = PerformSharePointOperation(iOperationMode, dicFieldsToUpdate, dicAttachments, tReportID)

        End If

280:    Exit Function
' On error the return value stays Nothing.
L0:
290:    subGlobalErrorHandler(Err, Erl(), "AppointmentData.ToSharePoint", "")
    End Function

    ''' <summary>
    ''' Converts one mapped field name into the value to upload. Dates go through GetSharePointDate.
    ''' Most text fields are limited by Get255charactersOnly. Body, HTMLBody, Owner, Mileage and the
    ''' enum strings are passed through whole. Any name not listed is treated as a custom field or
    ''' custom list.
    ''' </summary>
    Private Function GetOutlookFieldValue(strOutlookField As String)
10:     Dim objReturnVal As Object = Nothing

20:     On Error GoTo L85

30:     Select Case strOutlookField
            Case "ActualWork"
                objReturnVal = ActualWork
            Case "BillingInformation"
                objReturnVal = Get255charactersOnly(BillingInformation)
            Case "Categories"
                objReturnVal = Get255charactersOnly(Categories)
            Case "Companies"
                objReturnVal = Get255charactersOnly(Companies)
            Case "Complete"
                objReturnVal = Complete
            Case "ContactNames"
                objReturnVal = Get255charactersOnly(ContactNames)
            Case "CreationTime"
                objReturnVal = GetSharePointDate(CreationTime)
            Case "DateCompleted"
                objReturnVal = GetSharePointDate(DateCompleted)
            Case "DelegationState"
                objReturnVal = Get255charactersOnly(DelegationState)
            Case "Delegator"
                objReturnVal = Get255charactersOnly(Delegator)
            Case "DueDate"
                objReturnVal = GetSharePointDate(DueDate)
            Case "EntryID"
                objReturnVal = Get255charactersOnly(EntryID)
            Case "Importance"
                objReturnVal = Importance
            Case "IsRecurring"
                objReturnVal = IsRecurring
            Case "LastModificationTime"
                objReturnVal = GetSharePointDate(LastModificationTime)
            Case "Mileage"
                objReturnVal = Mileage
            Case "NoAging"
                objReturnVal = NoAging
            Case "Ordinal"
                objReturnVal = Ordinal
            Case "PercentComplete"
                objReturnVal = PercentComplete
            Case "Owner"
                objReturnVal = Owner
            Case "Ownership"
                objReturnVal = Ownership
            Case "Role"
                objReturnVal = Get255charactersOnly(Role)
            Case "SchedulePlusPriority"
                objReturnVal = SchedulePlusPriority
            Case "Sensitivity"
                objReturnVal = Sensitivity
            Case "StartDate"
                objReturnVal = GetSharePointDate(StartDate)
            Case "Status"
                objReturnVal = Get255charactersOnly(Status)
            Case "StatusOnCompletionRecipients"
                objReturnVal = Get255charactersOnly(StatusOnCompletionRecipients)
            Case "StatusUpdateRecipients"
                objReturnVal = Get255charactersOnly(StatusUpdateRecipients)
            Case "Subject"
                objReturnVal = Get255charactersOnly(Subject)
            Case "TeamTask"
                objReturnVal = TeamTask
            Case "TotalWork"
                objReturnVal = TotalWork
            Case "Body"
                objReturnVal = Body
            Case "HTMLBody"
                objReturnVal = HTMLBody
            ' A mapping to "Author" also sends the reporting user.
            Case "ReportedBy", "Author" '<--- Added "Author" for Tasks.
370:            objReturnVal = ReportedBy
            ' An empty ReportedDate is sent as the current time rather than left blank.
            Case "ReportedDate" '<--- change from Created to ReportedDate.
390:            If IsEmptyDate(ReportedDate) Then
400:                objReturnVal = GetSharePointDate(Now)
                Else
420:                If IsDate(ReportedDate) Then
430:                    objReturnVal = GetSharePointDate(ReportedDate)
                    Else
450:                    objReturnVal = ""
                    End If
                End If

            ' This case runs under Resume Next, so a failure here leaves objReturnVal as Nothing
            ' instead of going to the error handler.
            Case "BillableHours"
                'added a protection in?
490:            On Error Resume Next
500:            objReturnVal = BillableHours
510:            Err.Clear()

            Case "ProjectValue"
                objReturnVal = Get255charactersOnly(ProjectValue)
            Case "ActivityValue"
                objReturnVal = Get255charactersOnly(ActivityValue)
            Case "TotalCost"
                objReturnVal = TotalCost

            Case "ProjectManager"
560:            objReturnVal = Get255charactersOnly(ProjectManager)
            Case "Rate"
620:            objReturnVal = Rate
            ' The tag prefix is removed before the lookup. A name that is not in dicCustomFields
            ' is sent as "". The IsNumeric test comes first, so a value such as "12" stays text
            ' even if IsDate would accept it. Only non-numeric text that parses as a date is
            ' converted.
            Case Else
                ' CF_ / CL_
640:            Dim objText As Object = Nothing
650:            Dim strCustomField As String = ""
660:            strCustomField = StripCustomFieldsTag(strOutlookField)
670:            If dicCustomFields.ContainsKey(strCustomField) Then
680:                objText = Trim(fNZ(dicCustomFields.Item(strCustomField), VariantType.Char, False))
690:                If Not IsNumeric(objText) Then
700:                    If IsDate(objText) Then
710:                        objText = GetSharePointDate(CDate(objText))
                        End If
                    End If
740:                objReturnVal = objText
                Else
760:                objReturnVal = ""
                End If

        End Select
        GetOutlookFieldValue = objReturnVal
790:    Exit Function

' After an error the function returns Nothing, since the assignment to the return value is
' skipped.
L85:
800:    subGlobalErrorHandler(Err, Erl(), "TaskData.GetOutlookFieldValue", "")

    End Function

    ''' <summary>
    ''' Replace compares case-sensitively by default, so template tags must be upper case; custom
    ''' field keys are upper-cased to match. Replacements run in order over the text already
    ''' changed, so a value inserted early that holds a later tag (for example a body holding
    ''' "PRO_NOW") is changed as well. PRO_DURATION is TotalWork when WhichWorkFieldToUseForTaskItem
    ''' is set, otherwise ActualWork. PRO_MANAGER comes from a fresh project lookup and not from the
    ''' ProjectManager field.
    ''' </summary>
    Public Function SubstituePlaceHolders(strRawContent As String) As String

10:     On Error GoTo L0

20:     Dim strContent As String = ""
40:     Dim strManager As String = ""
        Dim strKey As String
60:     Dim lngWholeDuration As Long = 0


70:     strContent = strRawContent

80:     If Not ProjectValue = "" Then
            'Get project manager from project value
            Dim objProject As cProject
100:        objProject = GetProjectObjectFromName(ProjectValue)
110:        If Not objProject Is Nothing Then
120:            strManager = objProject.Manager
            End If
        End If

230:    If objMySettings.WhichWorkFieldToUseForTaskItem Then
240:        lngWholeDuration = TotalWork
        Else
260:        lngWholeDuration = ActualWork
        End If

280:    strContent = Replace(strContent, "PRO_REPORTED_ID", ReportID)
290:    strContent = Replace(strContent, "PRO_REPORT_ID", ReportID)
300:    strContent = Replace(strContent, "PRO_PROJECT", ProjectValue)
310:    strContent = Replace(strContent, "PRO_ACTIVITY", ActivityValue)
320:    strContent = Replace(strContent, "PRO_HOURS", BillableHours)
340:    For Each strKey In dicCustomFields.Keys
350:        strContent = Replace(strContent, "CF_" & UCase(strKey), dicCustomFields.Item(strKey))
360:        strContent = Replace(strContent, "CL_" & UCase(strKey), dicCustomFields.Item(strKey))
        Next
380:    strContent = Replace(strContent, "PRO_CREATION_TIME", CreationTime)
390:    strContent = Replace(strContent, "PRO_SUBJECT", Subject)
400:    strContent = Replace(strContent, "PRO_COMPANIES", Companies)
410:    strContent = Replace(strContent, "PRO_CATEGORIES", Categories)
420:    strContent = Replace(strContent, "PRO_BILLINGINFORMATION", BillingInformation)
430:    strContent = Replace(strContent, "PRO_DURATION", lngWholeDuration)
440:    strContent = Replace(strContent, "PRO_BODY", Body)
450:    strContent = Replace(strContent, "PRO_START", StartDate)
460:    strContent = Replace(strContent, "PRO_DUE_OR_END", DueDate)
470:    strContent = Replace(strContent, "PRO_REPORTED_DATE", ReportedDate)
480:    strContent = Replace(strContent, "PRO_MEMBER", ReportedBy)
490:    strContent = Replace(strContent, "PRO_TOTALCOST", TotalCost)
500:    strContent = Replace(strContent, "PRO_REPORTED_BY", ReportedBy)
510:    strContent = Replace(strContent, "PRO_MANAGER", strManager)

540:    strContent = Replace(strContent, "PRO_NOW", Now)
        ' PRO_ADMIN uses the current user name untrimmed, while PRO_MEMBER and PRO_REPORTED_BY use
        ' the trimmed ReportedBy.
        strContent = Replace(strContent, "PRO_ADMIN", strCurrentUserName)
        strContent = Replace(strContent, "PRO_RATE", Rate)
550:    SubstituePlaceHolders = strContent
560:    Exit Function
L0:
570:    subGlobalErrorHandler(Err, Erl(), "TaskData.SubstituePlaceHolders", "")
    End Function

    ''' <summary>
    ''' Returns without any change when the data is empty or has neither "ID" nor "Subject". A
    ''' column that is missing leaves its field unchanged. "ReportedDate" is read after "Created",
    ''' so when both exist, ReportedDate wins.
    ''' </summary>
    Public Sub FromSharePointItem(objData As cSPData)

10:     On Error GoTo L1

20:     If objData.dicList.Count = 0 Then Exit Sub

30:     If Not objData.dicList.ContainsKey("ID") And Not objData.dicList.ContainsKey("Subject") Then
40:         Exit Sub
        End If

60:     With objData
70:         ReportID = .GetValue("ID")

80:         If .dicList.ContainsKey("ActualWork") Then ActualWork = fNZ(.GetValue("ActualWork"), VariantType.Integer, False)
90:         If .dicList.ContainsKey("BillingInformation") Then BillingInformation = fNZ(.GetValue("BillingInformation"), VariantType.Char, False)
100:        If .dicList.ContainsKey("Categories") Then Categories = fNZ(.GetValue("Categories"), VariantType.Char, False)
110:        If .dicList.ContainsKey("Companies") Then Companies = fNZ(.GetValue("Companies"), VariantType.Char, False)
120:        If .dicList.ContainsKey("Complete") Then Complete = fNZ(.GetValue("Complete"), VariantType.Integer, False)
130:        If .dicList.ContainsKey("ContactNames") Then ContactNames = fNZ(.GetValue("ContactNames"), VariantType.Char, False)
140:        If .dicList.ContainsKey("CreationTime") Then CreationTime = fNZ(.GetValue("CreationTime"), VariantType.Date, False)
150:        If .dicList.ContainsKey("DateCompleted") Then DateCompleted = fNZ(.GetValue("DateCompleted"), VariantType.Date, False)
160:        If .dicList.ContainsKey("DelegationState") Then DelegationState = fNZ(.GetValue("DelegationState"), VariantType.Char, False)
170:        If .dicList.ContainsKey("Delegator") Then Delegator = fNZ(.GetValue("Delegator"), VariantType.Char, False)
180:        If .dicList.ContainsKey("DueDate") Then DueDate = fNZ(.GetValue("DueDate"), VariantType.Date, False)
190:        If .dicList.ContainsKey("EntryID") Then EntryID = fNZ(.GetValue("EntryID"), VariantType.Char, False)
200:        If .dicList.ContainsKey("Importance") Then Importance = fNZ(.GetValue("Importance"), VariantType.Char, False)
210:        If .dicList.ContainsKey("IsRecurring") Then IsRecurring = fNZ(.GetValue("IsRecurring"), VariantType.Integer, False)
220:        If .dicList.ContainsKey("LastModificationTime") Then LastModificationTime = fNZ(.GetValue("LastModificationTime"), VariantType.Date, False)
230:        If .dicList.ContainsKey("Mileage") Then Mileage = fNZ(.GetValue("Mileage"), VariantType.Char, False)
240:        If .dicList.ContainsKey("NoAging") Then NoAging = fNZ(.GetValue("NoAging"), VariantType.Integer, False)
250:        If .dicList.ContainsKey("Ordinal") Then Ordinal = fNZ(.GetValue("Ordinal"), VariantType.Integer, False)
260:        If .dicList.ContainsKey("Owner") Then Owner = fNZ(.GetValue("Owner"), VariantType.Char, False)
270:        If .dicList.ContainsKey("Ownership") Then Ownership = fNZ(.GetValue("Ownership"), VariantType.Char, False)
280:        If .dicList.ContainsKey("Role") Then Role = fNZ(.GetValue("Role"), VariantType.Char, False)
290:        If .dicList.ContainsKey("SchedulePlusPriority") Then SchedulePlusPriority = fNZ(.GetValue("SchedulePlusPriority"), VariantType.Char, False)
300:        If .dicList.ContainsKey("Sensitivity") Then Sensitivity = fNZ(.GetValue("Sensitivity"), VariantType.Char, False)
310:        If .dicList.ContainsKey("StartDate") Then StartDate = fNZ(.GetValue("StartDate"), VariantType.Date, False)
320:        If .dicList.ContainsKey("Status") Then Status = fNZ(.GetValue("Status"), VariantType.Char, False)
330:        If .dicList.ContainsKey("StatusOnCompletionRecipients") Then StatusOnCompletionRecipients = fNZ(.GetValue("StatusOnCompletionRecipients"), VariantType.Char, False)
340:        If .dicList.ContainsKey("StatusUpdateRecipients") Then StatusUpdateRecipients = fNZ(.GetValue("StatusUpdateRecipients"), VariantType.Char, False)
350:        If .dicList.ContainsKey("Subject") Then Subject = fNZ(.GetValue("Subject"), VariantType.Char, False)
360:        If .dicList.ContainsKey("TeamTask") Then TeamTask = fNZ(.GetValue("TeamTask"), VariantType.Integer, False)
370:        If .dicList.ContainsKey("TotalWork") Then TotalWork = fNZ(.GetValue("TotalWork"), VariantType.Integer, False)
380:        If .dicList.ContainsKey("Body") Then Body = fNZ(.GetValue("Body"), VariantType.Char, False)
390:        If .dicList.ContainsKey("HTMLBody") Then HTMLBody = fNZ(.GetValue("HTMLBody"), VariantType.Char, False)
400:        If .dicList.ContainsKey("Author") Then ReportedBy = fNZ(.GetValue("Author"), VariantType.Char, False)

            'added this line so that the Created field of SharePoint is automatically shown here as the Creation Time.
            If .dicList.ContainsKey("Created") Then ReportedDate = fNZ(.GetValue("Created"), VariantType.Date, False)


410:        If .dicList.ContainsKey("ReportedDate") Then ReportedDate = fNZ(.GetValue("ReportedDate"), VariantType.Date, False)

420:        If .dicList.ContainsKey("ProjectValue") Then ProjectValue = fNZ(.GetValue("ProjectValue"), VariantType.Char, False)
430:        If .dicList.ContainsKey("ActivityValue") Then ActivityValue = fNZ(.GetValue("ActivityValue"), VariantType.Char, False)

            ' Existing entries in dicCustomFields are not replaced, because the dictionary is not
            ' reset here. A value already present takes precedence over the list value.
            Dim objCustomField As cCustomField
450:        Dim varItem As Object = Nothing

460:        For Each objCustomField In objMySettings.objCustomFields.dicList.Values
470:            If .dicList.ContainsKey(objCustomField.Name) Then
480:                varItem = .GetValue(objCustomField.Name)
490:                If Not dicCustomFields.ContainsKey(objCustomField.Name) Then dicCustomFields.Add(objCustomField.Name, varItem)
                End If
            Next


            ' A custom list whose name is already in the dictionary, whether as a custom field or
            ' from an earlier load, is skipped.
            Dim objCustomList As cCustomList
550:        For Each objCustomList In objMySettings.objCustomLists.DicList.Values
560:            If .dicList.ContainsKey(objCustomList.Name) Then
570:                varItem = .GetValue(objCustomList.Name)
580:                If Not dicCustomFields.ContainsKey(objCustomList.Name) Then dicCustomFields.Add(objCustomList.Name, varItem)
                End If
            Next


630:        On Error Resume Next
650:        If .dicList.ContainsKey("TotalCost") Then TotalCost = fNZ(.GetValue("TotalCost"), VariantType.Double, False)
660:        If .dicList.ContainsKey("ProjectManager") Then ProjectManager = fNZ(.GetValue("ProjectManager"), VariantType.Double, False)
680:        If .dicList.ContainsKey("Rate") Then Rate = fNZ(.GetValue("Rate"), VariantType.Double, False)

690:        Err.Clear()

        End With
        Exit Sub
' Fields assigned before the failure keep their new values.
L1:
710:    subGlobalErrorHandler(Err, Erl(), "TaskData.FromRecordset", "")
    End Sub

    ''' <summary>
    ''' Appends rows to the form's list view without clearing it first. Each call also appends " -
    ''' ID #" and the ID to the form title.
    ''' </summary>
    Public Sub ToListView(ByRef fShowTimeSheet As frmShowTimeSheet)
10:     On Error GoTo L0

20:     Dim liItems As System.Windows.Forms.ListView.ListViewItemCollection = fShowTimeSheet.lv.Items

30:     liItems.Add("Report ID").SubItems.Add(ReportID)
40:     liItems.Add("Billable Hours").SubItems.Add(BillableHours)
50:     liItems.Add("Billing Information").SubItems.Add(BillingInformation)
60:     liItems.Add("Categories").SubItems.Add(Categories)
70:     liItems.Add("Companies").SubItems.Add(Companies)
80:     liItems.Add("Creation Time").SubItems.Add(CreationTime)
90:     liItems.Add("Due Date").SubItems.Add(DueDate)
100:    liItems.Add("EntryID").SubItems.Add(EntryID)
110:    liItems.Add("Importance").SubItems.Add(Importance)
120:    liItems.Add("Is Recurring").SubItems.Add(IsRecurring)
130:    liItems.Add("Last Modification Time").SubItems.Add(LastModificationTime)
140:    liItems.Add("Owner").SubItems.Add(Owner)
150:    liItems.Add("Ownership").SubItems.Add(Ownership)
160:    liItems.Add("Percent Complete").SubItems.Add(PercentComplete)
170:    liItems.Add("Mileage").SubItems.Add(Mileage)
180:    liItems.Add("No Aging").SubItems.Add(NoAging)
190:    liItems.Add("Role").SubItems.Add(Role)
200:    liItems.Add("Schedule Plus Priority").SubItems.Add(SchedulePlusPriority)
210:    liItems.Add("Sensitivity").SubItems.Add(Sensitivity)
220:    liItems.Add("Status On Completion Recipients").SubItems.Add(StatusOnCompletionRecipients)
230:    liItems.Add("Status Update Recipients").SubItems.Add(StatusUpdateRecipients)
240:    liItems.Add("Team Task ").SubItems.Add(TeamTask)
250:    liItems.Add("Total Work").SubItems.Add(TotalWork)
260:    liItems.Add("Sensitivity").SubItems.Add(Sensitivity)
270:    liItems.Add("Start Date").SubItems.Add(StartDate)
280:    liItems.Add("Status").SubItems.Add(Status)
290:    liItems.Add("Subject").SubItems.Add(Subject)
300:    liItems.Add("Reported By").SubItems.Add(ReportedBy)
310:    liItems.Add("Reported Date").SubItems.Add(ReportedDate)
320:    liItems.Add("Project").SubItems.Add(ProjectValue)
330:    liItems.Add("Activity").SubItems.Add(ActivityValue)
340:    liItems.Add("Total Cost").SubItems.Add(TotalCost)
350:    liItems.Add("Project Manager").SubItems.Add(ProjectManager)

360:    liItems.Add("Rate").SubItems.Add(Rate)


370:    Dim strVal As Object = Nothing

380:    If dicCustomFields.Count > 0 Then
            ' Rows with an empty key are skipped. An empty value is shown as a single space so the
            ' row still gets its sub-item text.
            Dim strKey As String
390:        For Each strKey In dicCustomFields.Keys
400:            If Not strKey = "" Then
410:                strVal = fNZ(dicCustomFields.Item(strKey), VariantType.Char, False)
420:                If strVal = "" Then strVal = " "
430:                liItems.Add(strKey).SubItems.Add(strVal)
                End If
            Next
        End If
470:    fShowTimeSheet.tbBody.Text = Body

480:    fShowTimeSheet.Text = fShowTimeSheet.Text & " - ID #" & ReportID

490:    Exit Sub
L0:
500:    subGlobalErrorHandler(Err, Erl(), "cTaskData.ToListView", "")
    End Sub


End Class
