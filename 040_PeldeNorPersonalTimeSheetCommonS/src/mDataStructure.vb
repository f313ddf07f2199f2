' Holds the property names, separators and template keys shared by the timesheet code, plus
' helpers that act late-bound on Outlook task and appointment items. Rates and costs come from the
' global objMySettings: GetDefaultRate picks a rate from the configured source, and GetTotalCost
' divides the item's work or duration by a rate interval and multiplies by that rate.
' TagReportIDToItem stamps an item as reported, fills blank project, activity and custom fields
' with defaults, and saves. Other helpers copy, file or complete reported items, and
' EmptyReportedTagsFromItem clears the stamps again. Most procedures read objMySettings and
' strCurrentUserName, send errors to subGlobalErrorHandler, and return default values on failure.
Imports Microsoft.Office.Interop

Public Module mDataStructure

    Public Const NEW_CUSTOM_LIST As String = "New List..."
    ''' <summary>
    ''' Separator strings for packing values into single strings; GetTasksForAProject joins task
    ''' names with a literal ':' that matches ROW_SEPARATOR.
    ''' </summary>
    Public Const ROW_SEPARATOR As String = ":"
    Public Const COLUMN_SEPARATOR As String = ";"
    Public Const COLUMN_SEPARATOR_SUB As String = "||"
    Public Const LINE_BREAK As String = "[SEP]"
    ''' <summary>
    ''' Name of the subfolder that MoveReportedItemToSubfolder finds or creates beneath an item's
    ''' folder; it is compared case-insensitively, so 'reported items' also matches.
    ''' </summary>
    Public Const TTO_REPORTED_FOLDER As String = "Reported Items"
    ''' <summary>
    ''' User-property names on Outlook items. GetTotalCost reads BillableHours as a Long, and
    ''' EmptyReportedTagsFromItem clears it. The project and activity names also act as keys for
    ''' default values and captions.
    ''' </summary>
    Public Const TTO_HOURS As String = "BillableHours"
    Public Const TTO_PROJECT As String = "ProjectValue"
    Public Const TTO_ACTIVITY As String = "ActivityValue"
    ''' <summary>
    ''' Reporting properties that TagReportIDToItem stamps and EmptyReportedTagsFromItem blanks;
    ''' REPORTED_DATE_DISPLAY is also the caption that GetFormattedCaption returns for
    ''' REPORTED_DATE.
    ''' </summary>
    Public Const REPORTED_ID As String = "ReportedID"
    Public Const REPORTED As String = "Reported"
    Public Const REPORTED_BY As String = "ReportedBy"
    Public Const REPORTED_DATE As String = "ReportedDate"
    Public Const REPORTED_DATE_DISPLAY As String = "Reported Date"
    Public Const REPORTED_ID_HIDDEN As String = "ReportedIDHidden"

    'Notification related constant
    Public Const TTO_NotificationCount As Integer = 4
    Public TTO_MESSAGETEMPLATE_DISPLAY As String()
    ''' <summary>
    ''' Keys into the message-template store. subLoadDefaultTemplates fills each one that is blank,
    ''' taking bodies from embedded text resources and subjects from the default constants below.
    ''' </summary>
    Public Const NOTIFY_MANAGER_WHEN_MEMBER_REPORTS As String = "tpoNotifyManagerWhenMemberReports"
    Public Const NOTIFY_MANAGER_WHEN_MEMBER_UPDATES As String = "tpoNotifyManagerWhenMemberUpdates"
    Public Const NOTIFY_MANAGER_WHEN_REPORT_IS_DELETED As String = "tpoNotifyManagerWhenReportIsWithdrawn"
    Public Const NOTIFY_MANAGER_WHEN_MEMBER_REPORTS_SUBJECT As String = "tpoNotifyManagerWhenMemberReportsSubject"
    Public Const NOTIFY_MANAGER_WHEN_MEMBER_UPDATES_SUBJECT As String = "tpoNotifyManagerWhenMemberUpdatesSubject"
    Public Const NOTIFY_MANAGER_WHEN_REPORT_IS_DELETED_SUBJECT As String = "tpoNotifyManagerWhenReportDeletedSubject"
    Public Const PRINT_TEMPLATE As String = "tpoPrintTemplate"

    'Default Templates for ...
    Public Const NOTIFY_MANAGER_WHEN_MEMBER_REPORTS_SUBJECT_DEFAULT As String = "Notification: New Timesheet (#PRO_REPORTED_ID) submitted by PRO_MEMBER"
    Public Const NOTIFY_MANAGER_WHEN_MEMBER_UPDATES_SUBJECT_DEFAULT As String = "Notification: Existing Timesheet (#PRO_REPORTED_ID) revised by PRO_MEMBER"
    Public Const NOTIFY_MANAGER_WHEN_REPORT_IS_DELETED_SUBJECT_DEFAULT As String = "Notification: Timesheet (#PRO_REPORTED_ID) removed by PRO_MEMBER"

    'Classification of possible Linfo values
    Public Const CONST_LINFO As String = "tpoLinfo"

    ''' <summary>
    ''' Returns the configured default project only when defaults are enabled; otherwise the String
    ''' result stays Nothing. CheckAndAssignDefaultValue treats Nothing as no default, and the rate
    ''' lookup compares it equal to an empty string.
    ''' </summary>
    Public Function GetDefaultProjectValue() As String
        On Error GoTo Proc_Err

        If objMySettings.EnableDefaultValueForProjectTask Then
            GetDefaultProjectValue = objMySettings.DefaultValueForProject
        End If

Proc_Exit:
        Exit Function
Proc_Err:
        Call subGlobalErrorHandler(Err, Erl, "DataStructure.GetDefaultProjectValue", "")
        Resume Proc_Exit
    End Function

    ''' <summary>
    ''' Same rule as GetDefaultProjectValue, applied to the activity default.
    ''' </summary>
    Public Function GetDefaultActivityValue() As String
        On Error GoTo Proc_Err

        If objMySettings.EnableDefaultValueForProjectTask Then
            GetDefaultActivityValue = objMySettings.DefaultValueForActivity
        End If

Proc_Exit:
        Exit Function
Proc_Err:
        Call subGlobalErrorHandler(Err, Erl, "DataStructure.GetDefaultActivityValue", "")
        Resume Proc_Exit
    End Function

    ''' <summary>
    ''' Returns 0 when no dictionary key matches, when intUseRateFrom is outside 0 to 3, or when an
    ''' error occurs and subGlobalErrorHandler runs, because the Double result is never assigned in
    ''' those cases.
    ''' </summary>
    Public Function GetDefaultRate(ByVal ouiItem As Object) As Double
        On Error GoTo Proc_Err

        Select Case objMySettings.intUseRateFrom
            Case 0 ' USE PROJECT RATE
                ' A blank project on the item falls back to the default project; with neither set,
                ' no lookup happens and the rate stays 0.
                Dim strProjectValue As String = GetFieldValueFromItem(ouiItem, TTO_PROJECT, VariantType.String, False)
                If strProjectValue = "" Then strProjectValue = GetDefaultProjectValue()
                If strProjectValue <> "" Then
                    If objMySettings.Projects.dicList.ContainsKey(strProjectValue) Then
                        With objMySettings.Projects.dicList(strProjectValue)
                            GetDefaultRate = .Rate
                        End With
                    End If
                End If

            Case 1 ' USE TASK RATE
                Dim strProjectValue As String = GetFieldValueFromItem(ouiItem, TTO_PROJECT, VariantType.String, False)
                If strProjectValue = "" Then strProjectValue = GetDefaultProjectValue()
                Dim strActivityValue As String = GetFieldValueFromItem(ouiItem, TTO_ACTIVITY, VariantType.String, False)
                If strActivityValue = "" Then strActivityValue = GetDefaultActivityValue()
                If strActivityValue <> "" Then
                    ' Task keys are project and activity joined with no separator. For example,
                    ' project 'Alpha' and activity 'Design' look up 'AlphaDesign' first, then fall
                    ' back to the bare 'Design' key. With no activity, no task rate is found even
                    ' when a project is set.
                    Dim KeyTask As String = strProjectValue & strActivityValue
                    If objMySettings.Tasks.dicList.ContainsKey(KeyTask) Then
                        With objMySettings.Tasks.dicList(KeyTask)
                            GetDefaultRate = .Rate
                        End With
                    ElseIf objMySettings.Tasks.dicList.ContainsKey(strActivityValue) Then
                        With objMySettings.Tasks.dicList(strActivityValue)
                            GetDefaultRate = .Rate
                        End With
                    End If
                End If

            Case 2 ' USE MEMBER RATE
                ' Uses the member name exactly as stored in strCurrentUserName; this case tries no
                ' email or partial match.
                Dim strMember As String = strCurrentUserName
                If strMember <> "" Then
                    If objMySettings.Members.dicList.ContainsKey(strMember) Then
                        With objMySettings.Members.dicList(strMember)
                            GetDefaultRate = .Rate
                        End With
                    End If
                End If
            Case 3
                ' Every item gets this one custom rate, whatever its project, task or member.
                GetDefaultRate = objMySettings.intCustomRate
        End Select


Proc_Exit:
        Exit Function
Proc_Err:
        Call subGlobalErrorHandler(Err, Erl, "DataStructure.GetDefaultRate", "")
        Resume Proc_Exit
    End Function

    ''' <summary>
    ''' Cost is the item's work or duration, in the minutes that Outlook reports, divided by the
    ''' rate interval in minutes and multiplied by GetDefaultRate. For other message classes the
    ''' duration stays 0, so the cost is 0. An error also returns 0, because the Return statement is
    ''' skipped.
    ''' </summary>
    Public Function GetTotalCost(ByVal ouiItem As Object) As Double
        On Error GoTo Proc_Err

        Dim dblRate As Double = GetDefaultRate(ouiItem)
        Dim dblDuration As Double
        Dim lngIntervalDuration As Long

        'CHECK GLOBAL SETTING IN THIS PART : 

        On Error Resume Next
        ' MessageClass is read under Resume Next, so an object without that property leaves the
        ' class blank and neither branch below runs.
        Dim strMessageClass As String = UCase(ouiItem.MessageClass)
        Err.Clear()
        On Error GoTo Proc_Err

        ' TASK DURATION - OVERRIDING BY ACTUAL WORK only (at this moment)
        Dim lngHoursToCalculate As Long = GetFieldValueFromItem(ouiItem, TTO_HOURS, VariantType.Long, False)

        If InStr(strMessageClass, "IPM.TASK") > 0 Then
            ' When CostBillableOrDuration is True, the Outlook work field is used and billable
            ' hours are ignored; when it is False, nonzero billable hours take precedence.
            If objMySettings.CostBillableOrDuration Then
                ' work with total work
                If objMySettings.WhichWorkFieldToUseForTaskItem Then
                    dblDuration = ouiItem.TotalWork
                Else
                    dblDuration = ouiItem.ActualWork
                End If
            Else
                If lngHoursToCalculate <> 0 Then
                    dblDuration = lngHoursToCalculate
                Else
                    If objMySettings.WhichWorkFieldToUseForTaskItem Then
                        dblDuration = ouiItem.TotalWork
                    Else ' use ActualWork
                        dblDuration = ouiItem.ActualWork
                    End If
                End If
            End If
        ElseIf InStr(strMessageClass, "IPM.APPOINTMENT") > 0 Or _
                InStr(strMessageClass, "IPM.OLE.CLASS.{00061055-0000-0000-C000-000000000046}") > 0 Then

            If objMySettings.CostBillableOrDuration Then
                dblDuration = ouiItem.Duration
            Else
                If lngHoursToCalculate <> 0 Then
                    dblDuration = lngHoursToCalculate
                Else
                    dblDuration = ouiItem.Duration
                End If
            End If

        End If

        'CHECK FOR DEFAULT INTERVAL RATING IN THIS PART : 

        If objMySettings.intRateIntervalMode = 0 Then
            ' Mode 0 bills per 60 minutes; any other mode bills per the custom value times 60.
            ' With rate 50 and 90 minutes, mode 0 gives 90/60*50 = 75, and a custom value of 2
            ' gives 90/120*50 = 37.5.
            lngIntervalDuration = 60
        Else
            Dim lngInterval As Long = objMySettings.intRateIntervalCustomValue
            ' A custom value of 0 makes the divisor 0; Double division then yields infinity or NaN
            ' instead of raising an error, so the handler is not reached.
            lngIntervalDuration = 60 * lngInterval
        End If

        Return (dblDuration / lngIntervalDuration) * dblRate
Proc_Exit:
        Exit Function
Proc_Err:
        Call subGlobalErrorHandler(Err, Erl, "DataStructure.GetTotalCost", "")
        Resume Proc_Exit
    End Function

    ''' <summary>
    ''' Returns True when the year is 4501, 1899 or 1, and False for any other year; year 1 is what
    ''' an unassigned .NET Date holds.
    ''' </summary>
    Public Function IsEmptyDate(ByVal dtDate As Date) As Boolean
        If Year(dtDate) = 4501 Or Year(dtDate) = 1899 Or Year(dtDate) = 1 Then
            IsEmptyDate = True
        End If
    End Function

    ''' <summary>
    ''' Takes its work value from cTaskData's TotalWork or ActualWork, or from any other object's
    ''' Duration, and compares it with intMinimumWorkTimeRequired. The check applies only when
    ''' intPreventWorkTimeLessThan is nonzero and the threshold is nonzero. With threshold 30, work
    ''' of 20 returns False and work of 30 returns True. An error before the result is set returns
    ''' False.
    ''' </summary>
    Public Function IsMinimumWorkTimeValid(ByVal objData As Object) As Boolean
        On Error GoTo Proc_Err

        Dim lngWork As Long
        Dim lngHourThreshold As Long
        ' Uses the same TotalWork/ActualWork switch as GetTotalCost so that cost and minimum-time
        ' checks read the same field.
        If TypeOf objData Is cTaskData Then
            If objMySettings.WhichWorkFieldToUseForTaskItem Then
                lngWork = objData.TotalWork
            Else
                lngWork = objData.ActualWork
            End If
        Else
            'End Time - Start Time may not equal duration
            lngWork = objData.Duration 'and not End Time - Start time
        End If


        IsMinimumWorkTimeValid = True
        If objMySettings.intPreventWorkTimeLessThan Then
            lngHourThreshold = objMySettings.intMinimumWorkTimeRequired

            If lngHourThreshold <> 0 Then
                If lngWork < lngHourThreshold Then
                    IsMinimumWorkTimeValid = False
                End If
            End If
        End If


Proc_Exit:
        Exit Function
Proc_Err:
        Call subGlobalErrorHandler(Err, Erl, "DataStructure.IsMinimumWorkTimeValid", "")
        Resume Proc_Exit
    End Function

    'generate Hidden ID
    Private Function GetHiddenReportedID(ByVal strReportID As String) As Long
10:       On Error GoTo Proc_Err
20:       Dim lngHiddenID As Long
30:       If IsNumeric(strReportID) Then
40:           lngHiddenID = CLng(strReportID)
50:       Else
60:           lngHiddenID = 0
70:       End If
80:       lngHiddenID = 1000000 + lngHiddenID
90:       GetHiddenReportedID = lngHiddenID
' GetHiddenReportedID adds 1000000 to the report ID, so '42' becomes 1000042 and a non-numeric ID
' becomes 1000000. A numeric string too large for Long makes CLng raise an error, so the handler
' runs and the result is 0.
Proc_Exit:
100:      Exit Function
Proc_Err:
110:      Call subGlobalErrorHandler(Err, Erl, "DataStructure.GetHiddenReportedID", "")
120:      Resume Proc_Exit
    End Function

    ''' <summary>
    ''' objFields is the property collection that subSetUserDefinedFieldValue writes to; ouiItem is
    ''' read for current values, its body is updated, and it is saved. A new record gets all six
    ''' reporting properties. An update refreshes only the date and reporter, keeping the first ID,
    ''' flag and display date.
    ''' </summary>
    Public Sub TagReportIDToItem(ByRef ouiItem As Object, ByVal objFields As Object, ByVal strReportID As String, ByVal blnNewRecord As Boolean, Optional strReportURL As String = "", Optional strOrphanedURL As String = "")
        On Error GoTo Proc_Err

        Dim objCustomField As cCustomField
        Dim objCustomList As cCustomList
        If blnNewRecord Then
            'for new records, reset reported information, as well as custom fields
            subSetUserDefinedFieldValue(objFields, REPORTED_ID, strReportID, VariantType.String, False, False)
            ' The hidden ID is computed as a Long but written as a String property.
            subSetUserDefinedFieldValue(objFields, REPORTED_ID_HIDDEN, GetHiddenReportedID(strReportID), VariantType.String, False, False)
            subSetUserDefinedFieldValue(objFields, REPORTED_DATE, Now(), VariantType.Date, False, False)
            subSetUserDefinedFieldValue(objFields, REPORTED_BY, strCurrentUserName, VariantType.String, False, False)
            subSetUserDefinedFieldValue(objFields, REPORTED, True, VariantType.Boolean, False, False)
            ' The display date is stored as long-date text fixed at the moment of reporting, next
            ' to the typed date value.
            subSetUserDefinedFieldValue(objFields, REPORTED_DATE_DISPLAY, FormatDateTime(Now, DateFormat.LongDate), VariantType.String, False, False)
        Else
            'when update, refresh the reported date and reporter
            subSetUserDefinedFieldValue(objFields, REPORTED_DATE, Now(), VariantType.Date, False, False)
            subSetUserDefinedFieldValue(objFields, REPORTED_BY, strCurrentUserName, VariantType.String, False, False)
        End If

        ' Defaults are applied for both new and updated reports, but only to fields whose current
        ' value is blank, so values the user entered are not overwritten.
        CheckAndAssignDefaultValue(ouiItem, objFields, TTO_PROJECT)
        CheckAndAssignDefaultValue(ouiItem, objFields, TTO_ACTIVITY)

        'Check Custom Fields for default values
        For Each objCustomField In objMySettings.objCustomFields.dicList.Values
            CheckAndAssignDefaultValue(ouiItem, objFields, objCustomField.Name)
        Next

        'Check Custom Lists for default values
        For Each objCustomList In objMySettings.objCustomLists.DicList.Values
            CheckAndAssignDefaultValue(ouiItem, objFields, objCustomList.Name)
        Next
        'check and remove the orphaned URL from Outlook Item's body that has had its url opened 
        Dim strExistingBody As String = GetSafeBodyFromOutlookItem(ouiItem, True)
        If strOrphanedURL <> "" Then
            strExistingBody = Replace(strExistingBody, strOrphanedURL & vbCrLf, "")
        End If
        If strReportURL <> "" Then
            If objMySettings.EmbedURLToItem Then
                On Error Resume Next
                ' The new URL goes first, followed by a blank line and the earlier body. The
                ' Resume Next set here stays in force through the save.
                ouiItem.Body = strReportURL & vbCrLf & vbCrLf & strExistingBody
            End If
        End If

        'need to save to make sure default values are affected
        On Error Resume Next
        ' The save persists both the property writes and the body change; a failed save is cleared
        ' and not reported.
        ouiItem.Save()
        Err.Clear()

Proc_Exit:
        Exit Sub
Proc_Err:
        Call subGlobalErrorHandler(Err, Erl, "DataStructure.TagReportIDToItem", "")
        Resume Proc_Exit
    End Sub

    ''' <summary>
    ''' Writes a default only when the field's trimmed value on the item is empty. Project and
    ''' activity use the global defaults. Other names are looked up first among custom lists, read
    ''' as text, then among custom fields, read with the field's data type, and both need
    ''' EnableDefaultValueForCustomFields. An unknown name leaves DefaultValue as Nothing and
    ''' nothing is written. An enabled but empty project default writes an empty string.
    ''' </summary>
    Private Sub CheckAndAssignDefaultValue(ByRef ouiItem As Object, ByRef objFields As Object, ByVal strFieldName As String)
300:    Dim strValue As String = ""
310:    Dim DefaultValue As Object = Nothing
320:    On Error GoTo Proc_Err
330:    strValue = Trim(GetFieldValueFromItem(ouiItem, strFieldName, VariantType.String, False))

340:    If strValue = "" Then
            Select Case strFieldName

                Case TTO_PROJECT
                    DefaultValue = GetDefaultProjectValue()

                Case TTO_ACTIVITY
                    DefaultValue = GetDefaultActivityValue()

                Case Else
                    'Check default values for Custom Fields
                    If objMySettings.objCustomLists.DicList.ContainsKey(strFieldName) Then
                        If objMySettings.EnableDefaultValueForCustomFields Then
                            If objMySettings.DefaultValuesCustomFields.dicList.ContainsKey(strFieldName) Then
                                DefaultValue = objMySettings.DefaultValuesCustomFields.GetValue(strFieldName, VariantType.String)
                            End If
                        End If
                    ElseIf objMySettings.objCustomFields.dicList.ContainsKey(strFieldName) Then
                        If objMySettings.EnableDefaultValueForCustomFields Then
                            If objMySettings.DefaultValuesCustomFields.dicList.ContainsKey(strFieldName) Then
                                DefaultValue = objMySettings.DefaultValuesCustomFields.GetValue(strFieldName, GetCustomFieldDataType(strFieldName))
                            End If
                        End If
                    End If

            End Select
            If Not DefaultValue Is Nothing Then
                ' The write uses GetCustomFieldDataType as the type for every field name, project
                ' and activity included.
                subSetUserDefinedFieldValue(objFields, strFieldName, DefaultValue, GetCustomFieldDataType(strFieldName), False, False)
            End If
        End If

Proc_Exit:
        Exit Sub
Proc_Err:
        Call subGlobalErrorHandler(Err, Erl, "DataStructure.CheckAndAssignDefaultValue", "")
        Resume Proc_Exit
    End Sub

    ''' <summary>
    ''' Acts only on items whose message class contains IPM.TASK, that are not already complete, and
    ''' only when MarkCompleteForReportedTasks is on. Other items are left untouched, and save
    ''' errors are ignored.
    ''' </summary>
    Public Sub MarkCompleteToReportedTaskItem(ByRef ouiTaskItem As Object)
        On Error GoTo Proc_Err

        Dim strMessageClass As String = ""
        On Error Resume Next
        strMessageClass = UCase(ouiTaskItem.MessageClass)
        Err.Clear()
        On Error GoTo Proc_Err
        If InStr(strMessageClass, "IPM.TASK") > 0 Then
            If ouiTaskItem.Complete = False Then
                If objMySettings.MarkCompleteForReportedTasks Then
                    ouiTaskItem.Complete = True
                    On Error Resume Next
                    ouiTaskItem.Save()
                    Err.Clear()
                End If
            End If
        End If

Proc_Exit:
        Exit Sub
Proc_Err:
        Call subGlobalErrorHandler(Err, Erl, "DataStructure.MarkCompleteToReportedTaskItem", "")
        Resume Proc_Exit
    End Sub


    ''' <summary>
    ''' Two folders count as the same when their EntryIDs match; a Nothing folder raises an error,
    ''' which is reported and yields False.
    ''' </summary>
    Public Function SameOutlookFolder(ByVal ItemFolder As Outlook.MAPIFolder, ByVal DestFolder As Outlook.MAPIFolder) As Boolean
        On Error GoTo Proc_Err

        Dim bln As Boolean = False
        If ItemFolder.EntryID = DestFolder.EntryID Then
            bln = True
        End If
        SameOutlookFolder = bln
Proc_Exit:
        Exit Function
Proc_Err:
        Call subGlobalErrorHandler(Err, Erl, "DataStructure.SameOutlookFolder", "")
        Resume Proc_Exit
    End Function

    ''' <summary>
    ''' Places a copy of a reported task or appointment in the repository folder configured for its
    ''' type, leaving the original where it is. The copy is made and then moved; if the move fails,
    ''' the copy is deleted so it does not sit beside the original. A blank path, or a folder that
    ''' funcFolderFromPath cannot resolve, skips the copy.
    ''' </summary>
    Public Sub CopyItemToPublicFolder(ByRef ouiItem As Object)
        On Error GoTo Proc_Err

        Dim strFolderPath As String
        Dim ouiDestFolder As Outlook.MAPIFolder
        Dim ouiNewItem As Object
        Dim blnIsAppItem As Boolean = False
        Dim blnEnsureSameFolder As Boolean = True 'Copy for appointment item, must be in different folder as other wise the app is moved instead of copied
        Dim strItemMessageClass As String = ""

        On Error Resume Next
        strItemMessageClass = UCase(ouiItem.MessageClass)
        Err.Clear()

        On Error GoTo Proc_Err
        If InStr(strItemMessageClass, "IPM.TASK") > 0 Then
            If objMySettings.CopyReportedTaskToRepository Then
                strFolderPath = objMySettings.TaskRepositoryFolder
                If strFolderPath <> "" Then
                    ouiDestFolder = funcFolderFromPath(strFolderPath, True)
                    If ouiDestFolder Is Nothing Then

                    Else
                        ' A task that already sits in the repository folder is not copied again.
                        If SameOutlookFolder(ouiItem.Parent, ouiDestFolder) = False Then
                            ouiNewItem = ouiItem.Copy
                            On Error Resume Next
                            ouiNewItem.Move(ouiDestFolder)
                            If Err.Number <> 0 Then : On Error Resume Next : ouiNewItem.Delete() : End If
                            Err.Clear()
                        End If
                    End If
                End If
            End If

        ElseIf InStr(strItemMessageClass, "IPM.APPOINTMENT") > 0 Or _
               InStr(strItemMessageClass, "IPM.OLE.CLASS.{00061055-0000-0000-C000-000000000046}") > 0 Then

            ' Items whose message class contains this OLE class identifier skip the same-folder
            ' test below, so they are copied even when already in the repository.
            If InStr(strItemMessageClass, "IPM.OLE.CLASS.{00061055-0000-0000-C000-000000000046}") > 0 Then
                blnIsAppItem = True
            End If

            'copy data repository appointments
            If objMySettings.CopyReportedAppointmentToRepository Then
                strFolderPath = objMySettings.AppointmentRepositoryFolder
                If strFolderPath <> "" Then
                    ouiDestFolder = funcFolderFromPath(strFolderPath, True)
                    If ouiDestFolder Is Nothing Then
                    Else
                        If blnIsAppItem = False Then
                            'this check avoids for appointments that are linked to sharepoint list
                            If SameOutlookFolder(ouiItem.Parent, ouiDestFolder) Then
                                ' Clearing the flag skips the copy for an ordinary appointment
                                ' that already sits in the repository folder.
                                blnEnsureSameFolder = False
                            End If
                        End If
                        If blnEnsureSameFolder Then
                            ouiNewItem = ouiItem.Copy
                            On Error Resume Next
                            ouiNewItem.Move(ouiDestFolder)
                            If Err.Number <> 0 Then : On Error Resume Next : ouiNewItem.Delete() : End If
                            Err.Clear()
                        End If
                    End If

                End If
            End If
        End If

Proc_Exit:
        ' Releases the folder and copy references on every exit path, including after an error.
        ouiDestFolder = Nothing
        ouiNewItem = Nothing
        Exit Sub
Proc_Err:
        Call subGlobalErrorHandler(Err, Erl, "DataStructure.CopyItemToPublicFolder", "")
        Resume Proc_Exit
    End Sub

    ''' <summary>
    ''' Files a reported item into a 'Reported Items' child of oufFolder, creating the child when it
    ''' is absent. If oufFolder itself has that name, nothing happens, so filed items are not nested
    ''' deeper. Ordinary items are moved. OLE class items are copied and the copy is moved, leaving
    ''' the original in place, and errors on that path are ignored.
    ''' </summary>
    Public Sub MoveReportedItemToSubfolder(ByRef oufFolder As Object, ByRef ouiItem As Object)
        On Error GoTo Proc_Err

        Dim ouiFolder As Object = Nothing
        Dim ouiNewItem As Object
        Dim strMessageClass As String = ""
        Dim blnIsAppItem As Boolean = False

        On Error Resume Next
        strMessageClass = UCase(ouiItem.MessageClass)
        Err.Clear()

        On Error GoTo Proc_Err
        If InStr(strMessageClass, "IPM.OLE.CLASS.{00061055-0000-0000-C000-000000000046}") > 0 Then
            blnIsAppItem = True
        End If

        If UCase(oufFolder.Name) <> UCase(TTO_REPORTED_FOLDER) Then
            'force to use name rather than ID - since sharepoint may replace the folder with ID
            Dim ouiFoundFolder As Object = Nothing
            ' Children are matched by name case-insensitively, and the first match wins.
            For Each ouiFolder In oufFolder.Folders
                If UCase(ouiFolder.Name) = UCase(TTO_REPORTED_FOLDER) Then
                    ouiFoundFolder = ouiFolder
                    Exit For
                End If
            Next
            ouiFolder = ouiFoundFolder

            If ouiFolder Is Nothing Then
                ' Because the new folder is created under oufFolder with the fixed name, a later
                ' call for the same folder finds it by the name search above.
                ouiFolder = oufFolder.Folders.Add(TTO_REPORTED_FOLDER)
            End If
            If Not ouiFolder Is Nothing Then
                If blnIsAppItem = False Then
                    ouiItem.Move(ouiFolder)
                Else 'since the folder object must be a subset of the current folder - for Outlook
                    ouiNewItem = ouiItem.Copy
                    On Error Resume Next
                    If Not ouiNewItem Is Nothing Then
                        ' The lowercase move still binds, because late-bound member names in VB
                        ' resolve case-insensitively.
                        ouiNewItem.move(ouiFolder)
                    End If
                    Err.Clear()
                End If
            End If
        End If

Proc_Exit:
        ouiFolder = Nothing
        Exit Sub
Proc_Err:
        Call subGlobalErrorHandler(Err, Erl, "DataStructure.MoveReportedItemToSubfolder", "")
        Resume Proc_Exit
    End Sub

    ''' <summary>
    ''' Sets Complete to False, blanks billable hours and the six reporting properties, strips the
    ''' orphaned URL from the body, and saves. Resume Next covers every step after the properties
    ''' are fetched, so one failed write does not stop the rest. If UserProperties cannot be read,
    ''' the sub exits before clearing anything or saving.
    ''' </summary>
    Public Sub EmptyReportedTagsFromItem(ByRef ouiItem As Object, Optional strOrphanedURL As String = "")
        On Error GoTo Proc_Err

        Dim upItemUserProperties As Outlook.UserProperties = Nothing
        On Error Resume Next
        ' Complete is set under Resume Next, so items without that property, such as appointments,
        ' pass through unchanged.
        ouiItem.Complete = False
        Err.Clear()
        On Error Resume Next
        upItemUserProperties = ouiItem.UserProperties
        If Err.Number Then Exit Sub
        Err.Clear()
        On Error Resume Next

        subSetUserDefinedFieldValue(upItemUserProperties, TTO_HOURS, "", VariantType.String, False, True)
        subSetUserDefinedFieldValue(upItemUserProperties, REPORTED_ID, "", VariantType.String, False, True)
        subSetUserDefinedFieldValue(upItemUserProperties, REPORTED_ID_HIDDEN, "", VariantType.String, False, True)
        subSetUserDefinedFieldValue(upItemUserProperties, REPORTED_DATE, "", VariantType.Date, False, True)
        subSetUserDefinedFieldValue(upItemUserProperties, REPORTED_BY, "", VariantType.String, False, True)
        subSetUserDefinedFieldValue(upItemUserProperties, REPORTED, False, VariantType.Boolean, False, True)
        subSetUserDefinedFieldValue(upItemUserProperties, REPORTED_DATE_DISPLAY, "", VariantType.String, False, True)
        If strOrphanedURL <> "" Then
            Dim strExistingBody As String = GetSafeBodyFromOutlookItem(ouiItem, True)
            ' Removal runs from the longest form to the shortest so no stray line breaks remain:
            ' for URL U, 'U' CRLF CRLF 'Notes' becomes 'Notes', and any bare 'U' left inside the
            ' text is removed last.
            strExistingBody = Replace(strExistingBody, strOrphanedURL & vbCrLf & vbCrLf, "")
            strExistingBody = Replace(strExistingBody, strOrphanedURL & vbCrLf, "")
            ouiItem.Body = Replace(strExistingBody, strOrphanedURL, "")
        End If
        ouiItem.Save()


Proc_Exit:
        Exit Sub
Proc_Err:
        Call subGlobalErrorHandler(Err, Erl, "DataStructure.EmptyReportedTagsFromItem", "")
        Resume Proc_Exit
    End Sub

    ''' <summary>
    ''' Returns, joined with ':', the names of tasks whose project matches strProject
    ''' case-insensitively, plus tasks with a blank or all-space project. For tasks A in 'Alpha', B
    ''' in 'Beta' and C with no project, 'alpha' gives 'A:C'. No tasks or no matches give an empty
    ''' string. The result is assigned at Proc_Exit, so an error returns the names gathered so far.
    ''' </summary>
    Public Function GetTasksForAProject(ByVal strProject As String, ByVal Tasks As cTasks) As String
300:    Dim sTemp As String = ""
310:    Dim objTask As cTask
315:    On Error GoTo Proc_Err
320:    If Tasks.dicList.Count > 0 Then
330:        For Each objTask In Tasks.dicList.Values
340:            On Error GoTo Proc_Err
350:            If Not objTask Is Nothing Then
360:                If LCase(objTask.Project) = LCase(strProject) Or Trim(objTask.Project) = "" Then
370:                    If sTemp <> "" Then
380:                        sTemp = sTemp & ":" & objTask.TaskName
390:                    Else
400:                        sTemp = objTask.TaskName
410:                    End If
420:                End If
430:            End If
440:        Next
450:    End If

Proc_Exit:
460:    objTask = Nothing
470:    GetTasksForAProject = sTemp
480:    Exit Function
Proc_Err:
490:    Call subGlobalErrorHandler(Err, Erl, "DataStructure.GetTasksForAProject", "")
500:    Resume Proc_Exit
    End Function

    ''' <summary>
    ''' Fills each of the seven template slots only when its stored value is blank after trimming,
    ''' so customised templates are kept. Bodies and the print template come from embedded text
    ''' resources, and subjects come from the default constants above.
    ''' </summary>
    Public Sub subLoadDefaultTemplates(ByRef MessageTemplates As cMessageTemplates)
300:    On Error GoTo Proc_Err

310:    With MessageTemplates

320:        If Trim(.GetValue(NOTIFY_MANAGER_WHEN_MEMBER_REPORTS)) = "" Then
330:            .SetValue(NOTIFY_MANAGER_WHEN_MEMBER_REPORTS, ExtractResourceTextContent("NOTIFY_MANAGER_WHEN_MEMBER_REPORTS.TXT"))
340:        End If

350:        If Trim(.GetValue(NOTIFY_MANAGER_WHEN_MEMBER_REPORTS_SUBJECT)) = "" Then
360:            .SetValue(NOTIFY_MANAGER_WHEN_MEMBER_REPORTS_SUBJECT, NOTIFY_MANAGER_WHEN_MEMBER_REPORTS_SUBJECT_DEFAULT)
370:        End If

380:        If Trim(.GetValue(NOTIFY_MANAGER_WHEN_MEMBER_UPDATES)) = "" Then
390:            .SetValue(NOTIFY_MANAGER_WHEN_MEMBER_UPDATES, ExtractResourceTextContent("NOTIFY_MANAGER_WHEN_MEMBER_UPDATES.TXT"))
400:        End If

410:        If Trim(.GetValue(NOTIFY_MANAGER_WHEN_MEMBER_UPDATES_SUBJECT)) = "" Then
420:            .SetValue(NOTIFY_MANAGER_WHEN_MEMBER_UPDATES_SUBJECT, NOTIFY_MANAGER_WHEN_MEMBER_UPDATES_SUBJECT_DEFAULT)
430:        End If

440:        If Trim(.GetValue(NOTIFY_MANAGER_WHEN_REPORT_IS_DELETED)) = "" Then
450:            .SetValue(NOTIFY_MANAGER_WHEN_REPORT_IS_DELETED, ExtractResourceTextContent("NOTIFY_MANAGER_WHEN_REPORT_DELETED.TXT"))
460:        End If

470:        If Trim(.GetValue(NOTIFY_MANAGER_WHEN_REPORT_IS_DELETED_SUBJECT)) = "" Then
480:            .SetValue(NOTIFY_MANAGER_WHEN_REPORT_IS_DELETED_SUBJECT, NOTIFY_MANAGER_WHEN_REPORT_IS_DELETED_SUBJECT_DEFAULT)
490:        End If

500:        If Trim(.GetValue(PRINT_TEMPLATE)) = "" Then
510:            .SetValue(PRINT_TEMPLATE, ExtractResourceTextContent("PRINT_TEMPLATE.TXT"))
520:        End If

530:    End With

Proc_Exit:
540:    Exit Sub
Proc_Err:
550:    Call subGlobalErrorHandler(Err, Erl, "DataStructure.LoadDefaultTemplates", "")
560:    Resume Proc_Exit
    End Sub

    ''' <summary>
    ''' Returns the project stored under exactly this name, or Nothing when it is absent or an error
    ''' occurs; clearing objProject on exit does not affect the reference already returned.
    ''' </summary>
    Public Function GetProjectObjectFromName(ByVal strProject As String) As cProject
        On Error GoTo Proc_Err
        Dim objProject As cProject = Nothing

        If objMySettings.Projects.dicList.ContainsKey(strProject) Then
            objProject = objMySettings.Projects.dicList(strProject)
            GetProjectObjectFromName = objProject
        End If

Proc_Exit:
        objProject = Nothing
        Exit Function
Proc_Err:
        Call subGlobalErrorHandler(Err, Erl, "DataStructure.GetProjectObjectFromName", "")
        Resume Proc_Exit
    End Function

    ''' <summary>
    ''' Builds the key from project and task concatenated, as GetDefaultRate does, but with no
    ''' fallback to the task name alone. A task stored without a project is therefore found only
    ''' when strProject is empty.
    ''' </summary>
    Public Function GetTaskObjectFromName(ByVal strProject As String, ByVal strTask As String) As cTask
        On Error GoTo Proc_Err

        Dim Key As String
        Dim objTask As cTask = Nothing
        Key = strProject & strTask

        If objMySettings.Tasks.dicList.ContainsKey(Key) Then
            objTask = objMySettings.Tasks.dicList(Key)
            GetTaskObjectFromName = objTask
        End If

Proc_Exit:
        objTask = Nothing
        Exit Function
Proc_Err:
        Call subGlobalErrorHandler(Err, Erl, "DataStructure.GetTaskObjectFromName", "")
        Resume Proc_Exit
    End Function

    ''' <summary>
    ''' Maps known Outlook property names to spaced captions; any other name is returned unchanged.
    ''' </summary>
    Public Function GetFormattedCaption(ByVal strFieldName As String) As String
        Select Case strFieldName
            Case "PercentComplete" : GetFormattedCaption = "Percent Complete"
            Case "HTMLBody" : GetFormattedCaption = "HTML Body"
            Case "ActualWork" : GetFormattedCaption = "Actual Work"
            Case "BillingInformation" : GetFormattedCaption = "Billing Information"
            Case "ContactNames" : GetFormattedCaption = "Contact Names"
            Case "CreationTime" : GetFormattedCaption = "Creation Time"
            Case "DateCompleted" : GetFormattedCaption = "Date Completed"
            Case "DelegationState" : GetFormattedCaption = "Delegation State"
            Case "DueDate" : GetFormattedCaption = "Due Date"
            Case "IsRecurring" : GetFormattedCaption = "Is Recurring"
            Case "LastModificationTime" : GetFormattedCaption = "Last Modification Time"
            Case "NoAging" : GetFormattedCaption = "No Aging"
            Case "StartDate" : GetFormattedCaption = "Start Date"
            Case "TeamTask" : GetFormattedCaption = "Team Task"
            Case "Total Work" : GetFormattedCaption = "Total Work"
            Case REPORTED_BY : GetFormattedCaption = "Reported By"
            ' REPORTED_DATE maps to the display constant, so 'ReportedDate' shows as 'Reported
            ' Date'.
            Case REPORTED_DATE : GetFormattedCaption = REPORTED_DATE_DISPLAY

            'Appointment
            Case "AllDayEvent" : GetFormattedCaption = "All Day Event"
            Case "EndDate" : GetFormattedCaption = "End Date"
            Case "RecurrenceState" : GetFormattedCaption = "Recurrence State"
            Case "MeetingStatus" : GetFormattedCaption = "Meeting Status"
            Case "ResponseStatus" : GetFormattedCaption = "Response Status"
            Case "OptionalAttendees" : GetFormattedCaption = "Optional Attendees"
            Case Else : GetFormattedCaption = strFieldName
        End Select

    End Function
    ''' <summary>
    ''' Project and activity captions come from the configured titles, falling back to 'Project' and
    ''' 'Activity' when blank. Other names have the custom-field tag stripped first. A custom field
    ''' gets its bare name unless its Type is 'Note', which gives an empty caption, and a custom
    ''' list gets its bare name. Any other name goes to GetFormattedCaption unstripped.
    ''' </summary>
    Public Function GetOutlookFieldCaption(ByVal strFieldName As String, Optional fromSharePoint As Boolean = False) As String
        On Error GoTo Proc_Err
        Dim strFieldCaption As String = ""
        Select Case strFieldName
            Case TTO_PROJECT
                If objMySettings.ProjectTitle <> "" Then
                    strFieldCaption = objMySettings.ProjectTitle
                End If
                If Trim(strFieldCaption) = "" Then strFieldCaption = "Project"
            Case TTO_ACTIVITY
                If objMySettings.ActivityTitle <> "" Then
                    strFieldCaption = objMySettings.ActivityTitle
                End If
                If Trim(strFieldCaption) = "" Then strFieldCaption = "Activity"
            Case "TotalCost" : strFieldCaption = "Total Cost"
            Case TTO_HOURS : strFieldCaption = "Billable Hours"
            Case Else

                'First try to strip the Custom Fields Tag
                Dim strModifiedFieldName As String = ""
                strModifiedFieldName = StripCustomFieldsTag(strFieldName)
                If Not fromSharePoint Then
                    If objMySettings.objCustomFields.dicList.ContainsKey(strModifiedFieldName) Then
                        With objMySettings.objCustomFields.dicList(strModifiedFieldName)
                            If .Type <> "Note" Then
                                strFieldCaption = strModifiedFieldName
                            Else
                                strFieldCaption = ""
                            End If
                        End With
                    ElseIf objMySettings.objCustomLists.DicList.ContainsKey(strModifiedFieldName) Then
                        strFieldCaption = strModifiedFieldName
                    Else
                        'Else return the Field name itself
                        strFieldCaption = GetFormattedCaption(strFieldName)
                    End If
                Else
                    If objMySettings.objCustomFields.dicList.ContainsKey(strModifiedFieldName) Then
                        With objMySettings.objCustomFields.dicList(strModifiedFieldName)
                            If .Type <> "Note" Then
                                strFieldCaption = strModifiedFieldName
                            Else
                                strFieldCaption = ""
                            End If
                        End With
                    ElseIf objMySettings.objCustomLists.DicList.ContainsKey(strModifiedFieldName) Then
                        strFieldCaption = strModifiedFieldName
                    Else
                        'Else return the Field name itself
                        strFieldCaption = GetFormattedCaption(strFieldName)
                    End If
                End If
        End Select
' The caption is assigned at Proc_Exit, so an error still returns whatever was set so far,
' possibly an empty string.
Proc_Exit:
        GetOutlookFieldCaption = strFieldCaption
        Exit Function
Proc_Err:
        Call subGlobalErrorHandler(Err, Erl, "DataStructure.GetOutlookFieldCaption", "")
        Resume Proc_Exit

    End Function

    ''' <summary>
    ''' A raw name that is a member key returns that member's Name; otherwise the email lookup is
    ''' tried, then GetMatchingMemberFullName. Empty input, or no settings object, returns an empty
    ''' string.
    ''' </summary>
    Private Function GetMatchingMemberNameFromRawName(ByVal strRawName As String) As String
        On Error GoTo Proc_Err

        Dim strMemberName As String = ""

        If strRawName <> "" Then
            If Not objMySettings Is Nothing Then

                If Not objMySettings.Members.dicList.ContainsKey(strRawName) Then
                    strMemberName = objMySettings.Members.GetMemberFullNameFromEmail(strRawName)
                    If strMemberName = "" Then
                        strMemberName = objMySettings.Members.GetMatchingMemberFullName(strRawName)
                    End If
                Else
                    Dim objMember As cMember

                    On Error Resume Next
                    objMember = objMySettings.Members.dicList(strRawName)
                    Err.Clear()

                    If Not objMember Is Nothing Then
                        strMemberName = objMember.Name
                    End If
                End If

            End If
        End If

        GetMatchingMemberNameFromRawName = strMemberName

Proc_Exit:
        Exit Function
Proc_Err:
        Call subGlobalErrorHandler(Err, Erl, "GetMatchingMemberNameFromRawName", "")
        Resume Proc_Exit
    End Function


    ''' <summary>
    ''' Removes every hyphen, so 'AB-12-C' becomes 'AB12C'.
    ''' </summary>
    Public Function RemoveHypenFromCode(ByVal strCode As Object) As String
        RemoveHypenFromCode = Replace(strCode, "-", "")
    End Function
    ''' <summary>
    ''' Treats an item as just created when its CreationTime falls in the same calendar minute as
    ''' now, not within the last 60 seconds. Created at 10:15:59 and checked at 10:16:01 gives
    ''' False; created at 10:15:00 and checked at 10:15:59 gives True. Nothing, or an unreadable
    ''' CreationTime, gives False.
    ''' </summary>
    Public Function IsJustCreated(ByVal ouiApp As Object) As Boolean
        On Error GoTo Proc_Err
        Dim blnJustCreated As Boolean = False

        If ouiApp Is Nothing Then Exit Function

        Dim dtCreation As Date = ouiApp.CreationTime
        With dtCreation
            If Year(dtCreation) = Year(Now) And Month(dtCreation) = Month(Now) And DateAndTime.Day(dtCreation) = DateAndTime.Day(Now) And
                    Hour(dtCreation) = Hour(Now) And Minute(dtCreation) = Minute(Now) Then
                blnJustCreated = True
            End If
        End With

Proc_Exit:
        IsJustCreated = blnJustCreated
        Exit Function
Proc_Err:
        Call subGlobalErrorHandler(Err, Erl, "DataStructure.IsJustCreated", "")
        Resume Proc_Exit
    End Function

    ''' <summary>
    ''' Uses the stored print template unless it is shorter than 8 characters, empty included. In
    ''' that case the embedded resource is read again on each call and is not stored back.
    ''' </summary>
    Public Function GetValidPrintTemplate() As String
300:    On Error GoTo Proc_Err

400:    Dim strReturn As String = ""

410:    strReturn = objMySettings.MessageTemplates.GetValue(PRINT_TEMPLATE)

420:    If Len(strReturn) < 8 Then

430:        strReturn = ExtractResourceTextContent("PRINT_TEMPLATE.TXT")

440:    End If

450:    GetValidPrintTemplate = strReturn

Proc_Exit:
460:    Exit Function
Proc_Err:
470:    Call subGlobalErrorHandler(Err, Erl, "DataStructure.GetValidPrintTemplate", "")
480:    Resume Proc_Exit
    End Function


End Module
