' The SharePoint line's (TTS) common codes: the database line's (010) module with this line's
' registry key (HKCU\Software\PeldeNor\TTS) and pipes (PeldeNor.TTSC / PeldeNor.TTSM); no database scripts.
Option Strict Off
Option Explicit On

Imports System.Xml
Imports System.Reflection
Imports System.Linq
Imports Outlook = Microsoft.Office.Interop.Outlook
Imports System.IO
Imports Microsoft.Win32
Imports FarPoint.Win.Spread
Imports PeldeNor.TeamTimeSheetCommon.mCustomListDB


Public Module mCommonCodes


    Public Const ACTION_PUBLISH As String = "PUBLISH"
    Public Const ACTION_WITHDRAW As String = "WITHDRAW"
    Public Const PRODUCT_TITLE As String = "Team TimeSheet"
    Public Const LOCAL_PROJECTS_ACTIVITIES_FILE As String = "projectsActivitiesCached.txt"
    Public Const TOOLBARNAME As String = "Team TimeSheet Common Library"
    Public Const TEAMPROJECTSCLIENT As String = "PeldeNor.TeamTimeSheetClient"
    Public Const TEAMPROJECTSTATISTICS As String = "PeldeNor.TeamTimeSheetStatistics"
    Public Const TEAMPROJECTSADMIN As String = "PeldeNor.TeamTimeSheetManager"
    Public Const TEAMPROJECTS_ADMIN_PDF As String = "TeamTimeSheetManager.pdf"
    Public Const TEAMPROJECTS_CLIENT_PDF As String = "TeamTimeSheetClient.pdf"


    ''' <summary>
    ''' Returns True in admin mode or when tpoEnableAccessControl is 0. With access control on, a
    ''' member whose AdminAccess is AssistAdmin gets False for every name. Other members get True
    ''' only when the setting of the same name is nonzero. The value starts as False, so an error
    ''' also yields False.
    ''' </summary>
    Public Function DoesCurrentUserHaveAdminAccessPermission(ByVal strVariable As String) As Boolean
10:     On Error GoTo ErrHandler
20:     DoesCurrentUserHaveAdminAccessPermission = False
30:     If Not IsAdminMode Then

40:         If objGlobalSettings.GeneralSettings.GetValue("tpoEnableAccessControl", VariantType.Integer) <> 0 Then
50:             If objGlobalSettings.currentMember.AdminAccess <> MemberAdminAccess.AssistAdmin Then
60:                 Select Case strVariable
                        Case "tpoAllowMemberViewAllSummaryReports"
70:                         If objGlobalSettings.GeneralSettings.GetValue("tpoAllowMemberViewAllSummaryReports", VariantType.Integer) <> 0 Then
80:                             DoesCurrentUserHaveAdminAccessPermission = True
90:                         End If
100:                    Case "tpoAllowMemberViewAllOLAP"
110:                        If objGlobalSettings.GeneralSettings.GetValue("tpoAllowMemberViewAllOLAP", VariantType.Integer) <> 0 Then
120:                            DoesCurrentUserHaveAdminAccessPermission = True
130:                        End If
140:                    Case "tpoAllowMemberAddProject"
150:                        If objGlobalSettings.GeneralSettings.GetValue("tpoAllowMemberAddProject", VariantType.Integer) <> 0 Then
160:                            DoesCurrentUserHaveAdminAccessPermission = True
170:                        End If
180:                    Case "tpoAllowMemberAddActivity"
190:                        If objGlobalSettings.GeneralSettings.GetValue("tpoAllowMemberAddActivity", VariantType.Integer) <> 0 Then
200:                            DoesCurrentUserHaveAdminAccessPermission = True
210:                        End If
                        ' Names other than the four listed are always granted.
                        Case Else
                            DoesCurrentUserHaveAdminAccessPermission = True
220:                End Select
230:            End If
240:        Else
250:            DoesCurrentUserHaveAdminAccessPermission = True
260:        End If
270:    Else
280:        DoesCurrentUserHaveAdminAccessPermission = True
290:    End If
300:    Exit Function
ErrHandler:
320:    Call subGlobalErrorHandler(Err, Erl, "DoesCurrentUserHaveAdminAccessPermission", "")
    End Function

    ''' <summary>
    ''' Copies the settings members may not change from the central settings into the user's local
    ''' settings. The user's project/activity list is either replaced by the central list, when
    ''' customizing is disallowed, or trimmed by UpdateMyProjectTasksList. The result is True only
    ''' when blnSave is set and the save was reached. Without central settings it returns False and
    ''' changes nothing.
    ''' </summary>
    Public Function SynchNonCustomizableSettingsFromDBToLocal(ByVal blnSave As Boolean, Optional ByVal blnIncludeListSync As Boolean = True) As Boolean
10:     On Error GoTo ErrHandler

20:     If objGlobalSettings Is Nothing Then Exit Function

30:     With objMySettings
40:         .UpdateStartDateWithProjectStartDate = objGlobalSettings.GeneralSettings.GetValue("tpoUpdateItemStartDateWithProjectStartDate", VariantType.Integer)
50:         .UpdateAppointmentEndDateWith = objGlobalSettings.GeneralSettings.GetValue("tpoUpdateAppointmentEndDateWith", VariantType.Integer)
60:         .UpdateTaskDueDateWith = objGlobalSettings.GeneralSettings.GetValue("tpoUpdateTaskEndDateWith", VariantType.Integer)
70:         .AppointmentEndDateFrom = objGlobalSettings.GeneralSettings.GetValue("tpoAppointmentWhichEndDate", VariantType.Integer)
80:         .TaskDueDateFrom = objGlobalSettings.GeneralSettings.GetValue("tpoTaskWhichDueDate", VariantType.Integer)
90:         .WhichWorkFieldToUseForTaskItem = objGlobalSettings.GeneralSettings.GetValue("tpoWorkFieldToUseForTaskItem", VariantType.Integer)
100:        .CostBillableOrDuration = objGlobalSettings.GeneralSettings.GetValue("tpoCostDurationOrBillable", VariantType.Integer)
110:        .HideBillableHoursInForm = objGlobalSettings.GeneralSettings.GetValue("tpoHideBillableHoursFieldInForm", VariantType.Integer)
            .PublisherName = objGlobalSettings.GeneralSettings.GetValue("tpoUserNameForSharedCalendar", VariantType.Integer)
120:        .intShowDurationIn = objGlobalSettings.GeneralSettings.GetValue("tpoShowDurationIn", VariantType.Integer)
130:        .UseDefaultCalendarFolderOnly = objGlobalSettings.GeneralSettings.GetValue("tpoReportAppointmentFromDefaultFolderOnly", VariantType.Integer)
140:        .UseDefaultTaskFolderOnly = objGlobalSettings.GeneralSettings.GetValue("tpoReportTaskFromDefaultFolderOnly", VariantType.Integer)
150:        .AllowUpdateToReportedData = objGlobalSettings.GeneralSettings.GetValue("tpoAllowUpdatedToReportedData", VariantType.Integer)
160:        .AllowWithdrawalOfReportedData = objGlobalSettings.GeneralSettings.GetValue("tpoAllowWithdrawalOfReport", VariantType.Integer)
170:        .ProjectTitle = objGlobalSettings.GeneralSettings.GetValue("tpoProjectTitle", VariantType.String)
180:        .ActivityTitle = objGlobalSettings.GeneralSettings.GetValue("tpoActivityTitle", VariantType.String)
190:        .strLogoPath = objGlobalSettings.GeneralSettings.GetValue("tpoLogoPath", VariantType.String)
200:        .CustomFieldsTitle = objGlobalSettings.GeneralSettings.GetValue("tpoCustomFieldsTitle", VariantType.String)
210:        If .CustomFieldsTitle = "" Then .CustomFieldsTitle = "Additional Fields"
220:        .ProjectMandatory = objGlobalSettings.GeneralSettings.GetValue("tpoMandatoryProject", VariantType.Integer)
230:        .TaskMandatory = objGlobalSettings.GeneralSettings.GetValue("tpoMandatoryActivity", VariantType.Integer)

240:        .AppointmentRepositoryFolder = objGlobalSettings.GeneralSettings.GetValue("tpoAppointmentRepositoryFolder", VariantType.String)
250:        .CopyReportedAppointmentToRepository = objGlobalSettings.GeneralSettings.GetValue("tpoCopyReportedAppointmentToRepository", VariantType.Integer)
260:        .CopyReportedTaskToRepository = objGlobalSettings.GeneralSettings.GetValue("tpoCopyReportedTaskToRepository", VariantType.Integer)
270:        .TaskRepositoryFolder = objGlobalSettings.GeneralSettings.GetValue("tpoTaskRepositoryFolder", VariantType.String)
280:        .ProjectTaskCustomizable = objGlobalSettings.GeneralSettings.GetValue("tpoProjectActivityCustomizable", VariantType.Integer)
290:        .AllowAutoComplete = objGlobalSettings.GeneralSettings.GetValue("tpoProjectActivityAutoComplete", VariantType.Integer)

300:        .objCustomLists = objGlobalSettings.objCustomLists
310:        .objCustomFields = objGlobalSettings.objCustomFields
320:        .Members = objGlobalSettings.Members
330:        .AllowMemberViewAllSummaryReports = objGlobalSettings.GeneralSettings.GetValue("tpoAllowMemberViewAllSummaryReports", VariantType.Integer)

340:        If blnIncludeListSync = True Then
                'the following when Customization is not allowed, default the list to the server DB
350:            If .ProjectTaskCustomizable = EnumAllowSubdivisionCustomisation.DisallowCustomize Then
360:                objMySettings.MyProjectsTasks.FromString(objGlobalSettings.Projects.ToTextClient())
370:            Else
380:                UpdateMyProjectTasksList(objMySettings.MyProjectsTasks)
390:            End If
400:        End If

        End With

410:    If blnSave Then
420:        objMySettings.SaveSettings()
430:        SynchNonCustomizableSettingsFromDBToLocal = True
440:    End If
460:    Exit Function
' Reached on error. Settings assigned before the failure stay in objMySettings, unsaved.
ErrHandler:
470:    Call subGlobalErrorHandler(Err, Erl(), "Main.SynchNonCustomizableSettingsFromDBToLocal", "")
    End Function

    ''' <summary>
    ''' Brings the user's own project/activity list in line with the central lists in three passes.
    ''' First, project details are refreshed, and expired projects and projects with no activities
    ''' are dropped. Second, each activity is refreshed and expired activities are dropped. Third,
    ''' projects that no longer exist centrally are dropped. Names to remove are collected and
    ''' removed only after each loop, because the dictionary cannot change while its Values are
    ''' being enumerated. colTasksToRemove is reused by every pass, so it is cleared between passes
    ''' and per project in the second pass.
    ''' </summary>
    Public Sub UpdateMyProjectTasksList(ByRef MyProjectsTasks As cTasksPerProjectList)
10:     On Error GoTo ErrHandler
20:     Dim objList As cTasksPerProject, objTasksClient As cTasksClient, objProject As cProject
50:     Dim colTasksToRemove As New Collection, strProject As String, strTask As String

80:     For Each objList In MyProjectsTasks.dicList.Values
            'update the project info in the listing
90:         UpdateProjectInfo(objList)

            'remove invalid projects
100:        If mDataStructure.HideExpiredProject(objList.Project.ListName) Then
110:            colTasksToRemove.Add(objList.Project.ListName)
120:        Else
130:            If objList.dicList.Count = 0 Then
140:                colTasksToRemove.Add(objList.Project.ListName)
150:            End If
160:        End If
170:    Next

180:    If colTasksToRemove.Count > 0 Then
190:        For Each strProject In colTasksToRemove
200:            MyProjectsTasks.dicList.Remove(strProject)
210:        Next
220:    End If
230:    colTasksToRemove.Clear()

240:    On Error GoTo ErrHandler
250:    For Each objList In MyProjectsTasks.dicList.Values
260:        colTasksToRemove.Clear()
            'update the task info in the listing for the tasks
270:        For Each objTasksClient In objList.dicList.Values
280:            UpdateTaskInfo(objTasksClient, objList.Project.ListName)
290:            If mDataStructure.HideExpiredTask(objList.Project.ListName, objTasksClient.Activity) Then
300:                colTasksToRemove.Add(objTasksClient.Activity)
310:            End If
320:        Next

330:        If colTasksToRemove.Count > 0 Then
340:            For Each strTask In colTasksToRemove
350:                objList.dicList.Remove(strTask)
360:            Next
370:        End If
380:    Next
390:    colTasksToRemove.Clear()

        'now loop through mylistnames to see if it still exists on the service
400:    For Each objList In MyProjectsTasks.dicList.Values
410:        If objGlobalSettings.Projects.dicList.ContainsKey(objList.Project.ListName) = False Then
420:            colTasksToRemove.Add(objList.Project.ListName)
430:        End If
440:    Next

450:    If colTasksToRemove.Count > 0 Then
460:        For Each strProject In colTasksToRemove
470:            MyProjectsTasks.dicList.Remove(strProject)
480:        Next
490:    End If
500:    colTasksToRemove.Clear()
510:    objList = Nothing : objProject = Nothing : objTasksClient = Nothing

540:    Exit Sub
' Reached on error. Any passes that had already finished keep their removals.
ErrHandler:
550:    Call subGlobalErrorHandler(Err, Erl(), "Main.UpdateMyProjectTasksList", "")
    End Sub

    ''' <summary>
    ''' Copies finish date, start date, colour code and rate from the central project of the same
    ''' name. A project missing centrally is left unchanged here.
    ''' </summary>
    Public Sub UpdateProjectInfo(ByRef objList As cTasksPerProject)
10:     On Error GoTo ErrHandler
        'update the project info in the listing
20:     Dim objProject As cProject
30:     If objGlobalSettings.Projects.dicList.ContainsKey(objList.Project.ListName) Then
40:         objProject = objGlobalSettings.Projects.dicList(objList.Project.ListName)
50:         objList.Project.FinishDate = objProject.FinishDate
60:         objList.Project.StartDate = objProject.StartDate
70:         objList.Project.intColorCode = objProject.ColorCode
80:         objList.Project.Rate = objProject.Rate
90:     End If
100:    objProject = Nothing
110:    Exit Sub
ErrHandler:
120:    Call subGlobalErrorHandler(Err, Erl(), "UpdateProjectInfo", "")
    End Sub

    ''' <summary>
    ''' The central activity key is the project name joined directly to the activity name with no
    ''' separator, so project "Alpha" and activity "Build" look up "AlphaBuild". Only DueDate and
    ''' Rate are refreshed, and activities not found centrally are left as they are.
    ''' </summary>
    Public Sub UpdateTaskInfo(ByRef objTasksClient As cTasksClient, ByVal strProject As String)
10:     On Error GoTo ErrHandler
        'update the task info in the listing for the tasks
20:     Dim objTask As cTask
30:     If objGlobalSettings.Tasks.dicList.ContainsKey(strProject & objTasksClient.Activity) Then
40:         objTask = objGlobalSettings.Tasks.dicList(strProject & objTasksClient.Activity)
50:         objTasksClient.DueDate = objTask.DueDate
60:         objTasksClient.Rate = objTask.Rate
70:     End If
80:     objTask = Nothing
90:     Exit Sub
ErrHandler:
100:    Call subGlobalErrorHandler(Err, Erl(), "UpdateTaskInfo", "")
    End Sub


    ''' <summary>
    ''' Formats to two decimals with the culture's grouping. For example, "1234.5" gives "1,234.50"
    ''' under en-US settings. Empty input gives "0.00", and text CDec cannot read is returned
    ''' unchanged.
    ''' </summary>
    Public Function GetFormattedNumberCurrency(ByVal strValue As String) As String
10:     On Error GoTo ErrHandler
20:     Dim strFormattedValue As String = ""
30:     If strValue <> "" Then
40:         On Error Resume Next
50:         strFormattedValue = FormatNumber(CDec(strValue), 2)
60:         If Err.Number <> 0 Then
70:             strFormattedValue = strValue
80:         End If
90:     Else
100:        strFormattedValue = "0.00"
110:    End If
120:    GetFormattedNumberCurrency = strFormattedValue
130:    Exit Function
ErrHandler:
140:    Call subGlobalErrorHandler(Err, Erl(), "SearchData.GetFormattedNumberCurrency", "")
    End Function

    ''' <summary>
    ''' February uses the current year, not a passed one. Any value outside 1–12 gives 30.
    ''' </summary>
    Public Function TotalDays(ByVal intMonth As Integer) As Integer
10:     On Error Resume Next
20:     Select Case intMonth
            Case 1, 3, 5, 7, 8, 10, 12
30:             TotalDays = 31
40:         Case 2
50:             If Year(Now) Mod 4 = 0 Then
60:                 TotalDays = 29
70:             Else
80:                 TotalDays = 28
90:             End If
100:        Case Else
110:            TotalDays = 30
120:    End Select
        Err.Clear()
    End Function

    '20071030 - start
    Public Function GetCustomFieldDataType(ByVal OutlookField As String) As VariantType
10:     On Error GoTo ErrHandler
20:     Dim strFieldName As String = "", objCustomField As cCustomField
40:     strFieldName = Replace(OutlookField, "_", " ")
50:     If objMySettings.objCustomFields.dicList.ContainsKey(strFieldName) Then
70:         Dim strField As String = ""
80:         On Error Resume Next
90:         objCustomField = objMySettings.objCustomFields.dicList(strFieldName)
100:        Err.Clear()
110:        If objCustomField IsNot Nothing Then
120:            If Trim(LCase(objCustomField.Name)) = Trim(LCase(strFieldName)) Then
130:                If objCustomField.Type = "Currency" Then
140:                    GetCustomFieldDataType = VariantType.Currency
150:                ElseIf objCustomField.Type = "Numeric" Then
160:                    GetCustomFieldDataType = VariantType.Long
170:                ElseIf objCustomField.Type = "Date/Time" Then
180:                    GetCustomFieldDataType = VariantType.Date
190:                ElseIf objCustomField.Type = "Yes/No" Then
200:                    GetCustomFieldDataType = VariantType.Boolean
210:                Else
220:                    GetCustomFieldDataType = VariantType.String
230:                End If
240:            End If
250:        Else
260:            GetCustomFieldDataType = VariantType.String
270:        End If
280:    Else
290:        GetCustomFieldDataType = VariantType.String
300:    End If
310:    Exit Function
' Reached on error, leaving VariantType.Empty. Empty is also the result when the stored field's
' Name differs from the key after trimming and lower-casing. Underscores in the Outlook field name
' are turned into spaces before lookup, so "Cost_Center" looks up "Cost Center".
ErrHandler:
320:    Call subGlobalErrorHandler(Err, Erl(), "CommonFunctions.GetCustomFieldDataType", "")
    End Function

    ''' <summary>
    ''' Errors are ignored so every shutdown step runs even if an earlier one fails. COM references
    ''' are released before being set to Nothing.
    ''' </summary>
    Public Sub subEnd()
10:     On Error Resume Next
20:     EndProgressDialog()
40:     objMySettings = Nothing
50:     subShutdownRdoSession()
60:     ReleaseCOMObject(ounCurrNameSpace)
70:     ounCurrNameSpace = Nothing

110:    ReleaseCOMObject(oua)
120:    oua = Nothing
130:    RedemptionLoaded = Nothing
140:    subShutdownRedemption()
150:    Err.Clear()
    End Sub

    ''' <summary>
    ''' Backslashes become "*", so "Inbox\Projects" gives "Inbox*Projects".
    ''' </summary>
    Public Function EncodeFolderPath(ByVal strPath As String) As String
        On Error Resume Next
20:     Dim strEncodedPath As String = Replace(strPath, "\", "*")
30:     Return strEncodedPath
    End Function

    ''' <summary>
    ''' Matches the resource name case-insensitively, including its extension. An unknown name
    ''' returns "".
    ''' </summary>
    Public Function ExtractResourceTextContent(ByVal strRescID As String) As String
10:     Dim strExtractedTxt As String = ""
20:     On Error GoTo ErrHandler
30:     Select Case UCase(strRescID)
            Case "NOTIFY_MANAGER_WHEN_MEMBER_REPORTS.TXT"
40:             strExtractedTxt = My.Resources.CommonResource.NOTIFY_MANAGER_WHEN_MEMBER_REPORTS.ToString
50:         Case "NOTIFY_COORDINATOR_WHEN_MEMBER_REPORTS.TXT"
60:             strExtractedTxt = My.Resources.CommonResource.NOTIFY_COORDINATOR_WHEN_MEMBER_REPORTS.ToString
70:         Case "NOTIFY_MEMBERS_WHEN_NEW_PROJECTS_ARE_ADDED.TXT"
80:             strExtractedTxt = My.Resources.CommonResource.NOTIFY_MEMBERS_WHEN_NEW_PROJECTS_ARE_ADDED.ToString
90:         Case "NOTIFY_MEMBERS_WHEN_NEW_ACTIVITIES_ARE_ADDED.TXT"
100:            strExtractedTxt = My.Resources.CommonResource.NOTIFY_MEMBERS_WHEN_NEW_ACTIVITIES_ARE_ADDED.ToString
110:        Case "NOTIFY_MANAGER_WHEN_ASSIGNED_PROJECT.TXT"
120:            strExtractedTxt = My.Resources.CommonResource.NOTIFY_MANAGER_WHEN_ASSIGNED_PROJECT.ToString
130:        Case "NOTIFY_COORDINATOR_WHEN_ASSIGNED_ACTIVITY.TXT"
140:            strExtractedTxt = My.Resources.CommonResource.NOTIFY_COORDINATOR_WHEN_ASSIGNED_ACTIVITY.ToString
150:        Case "NOTIFY_MANAGER_WHEN_REPORT_DELETED.TXT"
160:            strExtractedTxt = My.Resources.CommonResource.NOTIFY_MANAGER_WHEN_REPORT_DELETED.ToString
170:        Case "NOTIFY_COORDINATOR_WHEN_REPORT_DELETED.TXT"
180:            strExtractedTxt = My.Resources.CommonResource.NOTIFY_COORDINATOR_WHEN_REPORT_DELETED.ToString
190:        Case "NOTIFY_MEMBERS_TO_REPORT_ON_A_PROJECT.TXT"
200:            strExtractedTxt = My.Resources.CommonResource.NOTIFY_MEMBERS_TO_REPORT_ON_A_PROJECT.ToString
210:        Case "NOTIFY_MEMBERS_TO_REPORT_ON_AN_ACTIVITY.TXT"
220:            strExtractedTxt = My.Resources.CommonResource.NOTIFY_MEMBERS_TO_REPORT_ON_AN_ACTIVITY.ToString
230:        Case "NOTIFY_MEMBER_TO_REPORT.TXT"
240:            strExtractedTxt = My.Resources.CommonResource.NOTIFY_MEMBER_TO_REPORT.ToString
250:        Case "NOTIFY_TO_MEMBER_WHEN_APPROVED.TXT"
260:            strExtractedTxt = My.Resources.CommonResource.NOTIFY_TO_MEMBER_WHEN_APPROVED.ToString
270:        Case "NOTIFY_TO_MEMBER_WHEN_DECLINE.TXT"
280:            strExtractedTxt = My.Resources.CommonResource.NOTIFY_TO_MEMBER_WHEN_DECLINE.ToString
290:        Case "NOTIFY_MANAGER_WHEN_MEMBER_UPDATES.TXT"
300:            strExtractedTxt = My.Resources.CommonResource.NOTIFY_MANAGER_WHEN_MEMBER_UPDATES.ToString
310:        Case "NOTIFY_COORDINATOR_WHEN_MEMBER_UPDATES.TXT"
320:            strExtractedTxt = My.Resources.CommonResource.NOTIFY_COORDINATOR_WHEN_MEMBER_UPDATES.ToString
330:        Case "PRINT_TEMPLATE.TXT"
340:            strExtractedTxt = My.Resources.CommonResource.PRINT_TEMPLATE.ToString
390:    End Select
400:    Return strExtractedTxt
' Reached on error. The result is then Nothing, not "".
ErrHandler:
410:    Call subGlobalErrorHandler(Err, Erl(), "Global.ExtractResourceTextContent", "")
    End Function

    ''' <summary>
    ''' Returns a value safe for the given type. For strings, DBNull becomes "". For numbers, DBNull
    ''' or non-numeric input becomes 0, and numeric input is returned as passed, not converted. For
    ''' booleans, DBNull or an input CBool cannot convert becomes False. Dates in year 1 or
    ''' unparsable dates become Nothing, or DBNull when dbFormat is set. A DBNull date, and any type
    ''' not listed, returns Nothing.
    ''' </summary>
    Public Function fNZ(ByVal varValue As Object, Optional ByVal intDataType As VariantType = VariantType.Char, Optional ByVal dbFormat As Boolean = False) As Object
10:     On Error GoTo ErrHandler
20:     Select Case intDataType
            ' The default Char type is handled as a string.
            Case VariantType.Char, VariantType.String
                'strings
30:             If IsDBNull(varValue) Then
40:                 fNZ = ""
50:             Else
60:                 fNZ = CStr(varValue)
70:             End If
80:         Case VariantType.Currency, VariantType.Decimal, VariantType.Double, VariantType.Integer, VariantType.Long, VariantType.Byte, VariantType.Short
                'numbers
90:             If IsDBNull(varValue) Then
100:                fNZ = 0
110:            Else
120:                If Not IsNumeric(varValue) Then
130:                    varValue = 0
140:                End If
150:                fNZ = varValue
160:            End If
170:        Case VariantType.Date
                'timedates
190:            If Not IsDBNull(varValue) Then
200:                If IsDate(varValue) Then
210:                    If Year(varValue) = 1 Then
220:                        fNZ = GetNullObject(dbFormat)
230:                    Else
240:                        fNZ = varValue
250:                    End If
260:                Else
270:                    fNZ = GetNullObject(dbFormat)
280:                End If
290:            End If
300:        Case VariantType.Boolean
                'booleans
310:            If IsDBNull(varValue) Then
320:                fNZ = False
330:            Else
340:                On Error Resume Next
350:                fNZ = CBool(varValue)
360:                If Err.Number <> 0 Then
370:                    Err.Clear()
380:                    fNZ = False
390:                End If
400:            End If
410:    End Select
420:    Exit Function
ErrHandler:
430:    Call subGlobalErrorHandler(Err, Erl(), "DB.NullSafeValue", "")
    End Function

    ''' <summary>
    ''' DBNull.Value for values written to a database, Nothing for values used in code.
    ''' </summary>
    Public Function GetNullObject(ByVal dbFormat As Boolean) As Object
        If dbFormat Then Return DBNull.Value
        Return Nothing
    End Function

    ''' <summary>
    ''' Writes under HKEY_CURRENT_USER\Software\PeldeNor\TTS, or a subkey for a section. Errors are
    ''' ignored.
    ''' </summary>
    Public Sub WriteSettingToRegistry(ByVal strSection As String, ByVal strFieldName As String, ByVal strValue As String)
10:     On Error Resume Next
20:     Dim strKey As String

30:     If strSection = "" Then
40:         strKey = "Software\PeldeNor\TTS"
50:     Else
60:         strKey = "Software\PeldeNor\TTS\" & strSection
70:     End If

80:     Call WriteToRegistry(RegistryHive.CurrentUser, strKey, strFieldName, strValue)
100:    Exit Sub
ErrHandler:
110:    Call subGlobalErrorHandler(Err, Erl(), "WriteSettingToRegistry", "")
    End Sub

    ''' <summary>
    ''' Reads from HKEY_CURRENT_USER\Software\PeldeNor\TTS, or a subkey for a section. A stored empty
    ''' string cannot be told apart from a missing value, since both give byDefaultVal.
    ''' </summary>
    Public Function ReadSettingFromRegistry(ByVal strSection As String, ByVal strFieldName As String, Optional ByVal byDefaultVal As String = "") As String
20:     Dim strKey As String, strValue As String

30:     If strSection = "" Then
40:         strKey = "Software\PeldeNor\TTS"
50:     Else
60:         strKey = "Software\PeldeNor\TTS\" & strSection
70:     End If

80:     On Error Resume Next
90:     strValue = ReadFromRegistry(RegistryHive.CurrentUser, strKey, strFieldName, "")

100:    If strValue = "" Then strValue = byDefaultVal
110:    ReadSettingFromRegistry = strValue
120:    Err.Clear()
130:    Exit Function
ErrHandler:
140:    Call subGlobalErrorHandler(Err, Erl(), "ReadSettingFromRegistry", "")
    End Function
    ''' <summary>
    ''' Removes one trailing "/" or "\" only, so "C:\Temp\\" gives "C:\Temp\". Empty input returns
    ''' "".
    ''' </summary>
    Public Function fncClearEndSlash(ByVal strPath As String) As String
10:     On Error Resume Next
20:     If Right(strPath, 1) = "/" Or Right(strPath, 1) = "\" Then
30:         fncClearEndSlash = Left(strPath, Len(strPath) - 1)
40:     Else
50:         fncClearEndSlash = strPath
60:     End If
70:     Err.Clear()
    End Function

    ''' <summary>
    ''' Result runs from Lowerbound to Upperbound - 1. For example, (1, 10) gives 1 to 9. Randomize
    ''' reseeds on every call.
    ''' </summary>
    Public Function GetRandom(ByVal Lowerbound As Long, ByVal Upperbound As Long) As Object
        Randomize()
        GetRandom = Int((Upperbound - Lowerbound) * Rnd() + Lowerbound)
    End Function

    ''' <summary>
    ''' Properties are set late-bound. A width or height of 0 keeps the current size.
    ''' </summary>
    Public Sub MoveControl(ByRef objControl As Object, ByVal intLeft As Long, ByVal intTop As Long, Optional ByVal intWidth As Long = 0, Optional ByVal intHeight As Long = 0)
        With objControl
            .top = intTop
            .left = intLeft
            If intWidth <> 0 Then .width = intWidth
            If intHeight <> 0 Then .height = intHeight
        End With
    End Sub

    ''' <summary>
    ''' Refills the list from the dictionary's Values, keeping the current choice. SelectedValue is
    ''' saved when the control has one, otherwise Text is saved. Only a non-empty saved choice is
    ''' restored. The optional empty entry is a single space added last.
    ''' </summary>
    Public Sub subAddToComboOrList_Item(ByRef cmbCombo As Object, ByVal dicList As Object, Optional ByVal AddEmptyItem As Boolean = False)
30:     Dim item As Object, strSave As String, blnByText As Boolean
40:     On Error Resume Next
50:     strSave = CStr(cmbCombo.SelectedValue)

60:     If Err.Number <> 0 Then
70:         strSave = CStr(cmbCombo.Text)
80:         Err.Clear()
90:         blnByText = True
100:    End If

110:    cmbCombo.Items.Clear()
120:    For Each item In dicList.Values
130:        cmbCombo.Items.Add(CStr(item))
140:    Next

150:    If AddEmptyItem Then cmbCombo.Items.Add(" ")

180:    If strSave <> "" Then
190:        If blnByText Then
200:            cmbCombo.Text = strSave
210:        Else
220:            cmbCombo.SelectedValue = strSave
230:        End If
240:    End If

250:    Err.Clear()
    End Sub

    ''' <summary>
    ''' Same as subAddToComboOrList_Item but lists the dictionary's Keys.
    ''' </summary>
    Public Sub subAddToComboOrList(ByRef cmbCombo As Object, ByVal dicList As Object, Optional ByVal AddEmptyItem As Boolean = False)
30:     Dim item As Object, strSave As String, blnByText As Boolean
40:     On Error Resume Next
50:     strSave = CStr(cmbCombo.SelectedValue)

60:     If Err.Number <> 0 Then
70:         strSave = CStr(cmbCombo.Text)
80:         Err.Clear()
90:         blnByText = True
100:    End If

110:    cmbCombo.Items.Clear()
120:    For Each item In dicList.Keys
130:        cmbCombo.Items.Add(CStr(item))
140:    Next

150:    If AddEmptyItem Then cmbCombo.Items.Add(" ")

180:    If strSave <> "" Then
190:        If blnByText Then
200:            cmbCombo.Text = strSave
210:        Else
220:            cmbCombo.SelectedValue = strSave
230:        End If
240:    End If

250:    Err.Clear()
    End Sub

    ''' <summary>
    ''' Digits 0–9 and backspace (8) pass. Any other key is replaced with ChrW(0).
    ''' </summary>
    Public Sub AllowOnlyNumericInTextBox(ByRef KeyChar As Char)
        On Error Resume Next
10:     Dim LetscanChar As Long : LetscanChar = Asc(KeyChar)
20:     If (LetscanChar < 48 Or LetscanChar > 57) And LetscanChar <> 8 Then KeyChar = ChrW(0)
50:     Err.Clear()
    End Sub

    ''' <summary>
    ''' Also lets "-" (45) through, with no check of its position or count, so "1-2" can be typed.
    ''' </summary>
    Public Sub AllowOnlyNumericAndMinusInTextBox(ByRef KeyChar As Char)
10:     On Error Resume Next
20:     Dim LetscanChar As Long : LetscanChar = Asc(KeyChar)
30:     If (LetscanChar < 48 Or LetscanChar > 57) And LetscanChar <> 8 And LetscanChar <> 45 Then KeyChar = ChrW(0)
60:     Err.Clear()
    End Sub
    ''' <summary>
    ''' Also lets "." (46) through, whatever the culture's decimal separator is. Several dots can be
    ''' typed.
    ''' </summary>
    Public Sub AllowOnlyDoubleInTextBox(ByRef KeyChar As Char)
10:     On Error Resume Next
20:     Dim LetscanChar As Long : LetscanChar = Asc(KeyChar)
30:     If (LetscanChar < 48 Or LetscanChar > 57) And LetscanChar <> 8 And LetscanChar <> 46 Then KeyChar = ChrW(0)
60:     Err.Clear()
    End Sub
    ''' <summary>
    ''' My Documents\Team TimeSheet\ with a trailing backslash, created when missing. On error the
    ''' result is Nothing.
    ''' </summary>
    Public Function getMyTimeSheetSPFolder() As String
10:     Dim strSPFolder As String = ""
20:     On Error GoTo ErrHandler
30:     strSPFolder = fncClearEndSlash(My.Computer.FileSystem.SpecialDirectories.MyDocuments) & "\Team TimeSheet\"
40:     If Not My.Computer.FileSystem.DirectoryExists(strSPFolder) Then
            My.Computer.FileSystem.CreateDirectory(strSPFolder)
        End If
50:     Return strSPFolder
ErrHandler:
70:     Call subGlobalErrorHandler(Err, Erl(), "mGlobal.getMyTimeSheetSPFolder", "")
    End Function

    ''' <summary>
    ''' My Documents folder named by OLAP_STATISTICS_FOLDERNAME, with a trailing backslash, created
    ''' when missing.
    ''' </summary>
    Public Function getLocalOLAPDB() As String
10:     Dim strSPFolder As String = ""
20:     On Error GoTo ErrHandler
30:     strSPFolder = fncClearEndSlash(My.Computer.FileSystem.SpecialDirectories.MyDocuments) & "\" & OLAP_STATISTICS_FOLDERNAME & "\"
40:     If Not My.Computer.FileSystem.DirectoryExists(strSPFolder) Then
            My.Computer.FileSystem.CreateDirectory(strSPFolder)
        End If
50:     getLocalOLAPDB = strSPFolder
60:     Exit Function
ErrHandler:
70:     Call subGlobalErrorHandler(Err, Erl(), "mGlobal.getLocalOLAPDB", "")
    End Function

    ''' <summary>
    ''' Text after the first ".", so "12.75" gives "75". Without a dot the whole input is returned.
    ''' </summary>
    Public Function GetRightOfDecimal(ByVal strNumber As String) As String
10:     On Error GoTo ErrHandler
20:     Dim strTime As String, intDecimal As Integer
40:     strTime = strNumber
50:     intDecimal = InStr(strTime, ".")
60:     If intDecimal > 0 Then
70:         strTime = Right(strTime, Len(strTime) - intDecimal)
80:     End If
90:     GetRightOfDecimal = strTime
100:    Exit Function
ErrHandler:
110:    Call subGlobalErrorHandler(Err, Erl(), "frmHours.GetRightOfDecimal", "")
    End Function

    ''' <summary>
    ''' Text before the first ".", so "12.75" gives "12". Without a dot the whole input is returned.
    ''' </summary>
    Public Function GetLeftOfDecimal(ByVal strNumber As String) As String
10:     On Error GoTo ErrHandler
20:     Dim strTime As String, intDecimal As Integer
40:     strTime = strNumber
50:     intDecimal = InStr(strTime, ".")
60:     If intDecimal > 0 Then
70:         strTime = Left(strTime, intDecimal - 1)
80:     End If
90:     GetLeftOfDecimal = strTime
100:    Exit Function
ErrHandler:
110:    Call subGlobalErrorHandler(Err, Erl(), "frmHours.GetLeftOfDecimal", "")
    End Function

    ''' <summary>
    ''' Sends one line to the running add-in over a local named pipe. The manager pipe is used in
    ''' admin mode and the client pipe otherwise. ToClientAddin always targets the client.
    ''' </summary>
    Public Sub subSendMessage(ByVal strMessage As String, Optional ByVal ToClientAddin As Boolean = False)
        Dim strPipeName As String = "", intstep As Integer = 10

        strPipeName = ""
        intstep = 20
        If ToClientAddin = False Then
            intstep = 30
            If IsAdminMode = False Then
                intstep = 40
                strPipeName = "PeldeNor.TTSC"
                intstep = 50
            Else
                intstep = 60
                strPipeName = "PeldeNor.TTSM"
                intstep = 70
            End If
            intstep = 80
        Else
            intstep = 90
            strPipeName = "PeldeNor.TTSC" 'send alert msg to TimeSheetClient Only not Admin module as Run as Administratror will have problem
            intstep = 100
        End If
        intstep = 110
        Using pipeClient As New System.IO.Pipes.NamedPipeClientStream(".", strPipeName, Pipes.PipeDirection.Out, IO.Pipes.PipeOptions.Asynchronous)
            intstep = 120

            Try
                intstep = 130
                ' Waits up to 2000 ms for a listener.
                pipeClient.Connect(2000)
                intstep = 140
            Catch objEx As Exception
                intstep = 150
                'don't do anything here
                Return
            End Try
            intstep = 170
            Using objStream As New System.IO.StreamWriter(pipeClient)
                intstep = 180
                objStream.WriteLine(strMessage)
                intstep = 190
            End Using
            intstep = 200
        End Using
        intstep = 210

    End Sub

    ''' <summary>
    ''' Whole-hour part of a minute count after rounding to two decimals. For example, 135 gives
    ''' 2.25, which gives "2", and 59 gives 0.98, which gives "0". The search uses the culture's
    ''' decimal separator because the Double is turned back into text under the current culture.
    ''' </summary>
    Public Function GetHourPartFromHoursMinutes(ByVal intMinutes As Long) As String
10:     On Error GoTo ErrHandler
20:     Dim strTime As String, intDecimal As Integer, intHour As Double
50:     Dim strDecimalPoint As String = System.Globalization.CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator
60:     If strDecimalPoint = "" Then strDecimalPoint = "."
70:     intHour = FormatNumber(intMinutes / 60, 2)
80:     intDecimal = InStr(intHour, strDecimalPoint)
90:     If intDecimal > 0 Then
100:        strTime = Left(intHour, intDecimal - 1)
110:    Else
120:        strTime = intHour
130:    End If
140:    Return strTime
ErrHandler:
160:    Call subGlobalErrorHandler(Err, Erl(), "CaseForm.GetHourPartFromHoursMinutes", "")
    End Function

    ''' <summary>
    ''' Takes the fraction of the hours after rounding to two decimals and turns it back into
    ''' minutes. For example, 135 gives 2.25 and then 15. Rounding can shift the result: 101 gives
    ''' 1.68, which is 40.8 and becomes 41. The search uses the culture's decimal separator, and the
    ''' part kept includes the separator, so ".68" is what reaches CDbl.
    ''' </summary>
    Public Function GetMinutesPartFromHoursMinutes(ByVal intMinutes As Long) As String
10:     On Error GoTo ErrHandler
20:     Dim strTime As String, intDecimal As Integer, intHour As Double, intMin As Long
60:     Dim strDecimalPoint As String = System.Globalization.CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator
70:     If strDecimalPoint = "" Then strDecimalPoint = "."
80:     intHour = FormatNumber(intMinutes / 60, 2)
90:     intDecimal = InStr(intHour, strDecimalPoint)
100:    If intDecimal > 0 Then
110:        strTime = Right(intHour, Len(intHour) - intDecimal + 1)
120:    Else
130:        strTime = "0"
140:    End If
150:    intMin = CDbl(strTime) * 60
160:    Return intMin
ErrHandler:
180:    Call subGlobalErrorHandler(Err, Erl(), "CaseForm.GetMinutesPartFromHoursMinutes", "")
    End Function

    'this function assumes that the date string passed is culture date, dd//MM?yyyy
    'we need to manually split it for formatting sake even for different culture
    Public Function StringToDate(ByVal strDate As String) As Date
10:     On Error GoTo ErrHandler
        '2008-08-01-MM-dd-yyyy
60:     On Error Resume Next
70:     Dim strDateParts() As String = Split(strDate, vbTab)
80:     If UBound(strDateParts) > 1 Then
            'date format is yyyy MM dd hh mm 00
            Err.Clear()
90:         On Error Resume Next
100:        StringToDate = New Date(CInt(Trim(strDateParts(0))), CInt(Trim(strDateParts(1))), CInt(Trim(strDateParts(2))), CInt(Trim(strDateParts(3))), CInt(Trim(strDateParts(4))), 0)
170:        Exit Function
        End If
20:     If IsDate(strDate) Then
30:         Return CDate(strDate)
        End If
        ' Reached only when the text is not split by tabs into at least three parts and IsDate
        ' cannot read it under the current culture.
        Return mFileHandling.GetCuluturedDate(strDate)

230:    Exit Function
ErrHandler:
240:    Call subGlobalErrorHandler(Err, Erl(), "mMain.StringToDate", "")
    End Function
    ''' <summary>
    ''' Fills BillableHours with the item's default duration only when the field reads both as ""
    ''' and as 0. A value the field already holds is kept. The read errors are ignored so a missing
    ''' field counts as empty. The value is stored as a String.
    ''' </summary>
    Public Sub DefaultBillableHours(ByRef objItem As Object, ByVal objFields As Object)
10:     On Error GoTo ErrHandler
20:     Dim strDuration As String, lngDuration As Long
        '2008052 change the following code to handle Microsoft prefered method
30:     On Error Resume Next
40:     strDuration = GetFieldValueFromItem(objItem, "BillableHours", VariantType.String, False)
50:     lngDuration = GetFieldValueFromItem(objItem, "BillableHours", VariantType.Long, False)
60:     Err.Clear()
70:     On Error GoTo ErrHandler
80:     If strDuration = "" And lngDuration = 0 Then
90:         lngDuration = GetDefaultBillableHours(objItem)
100:        subSetUserDefinedFieldValue(objFields, "BillableHours", lngDuration, VariantType.String, False, False)
110:    End If
        Exit Sub
ErrHandler:
120:    Call subGlobalErrorHandler(Err, Erl(), "Main.DefaultBillableHours", "")
    End Sub
    ''' <summary>
    ''' Same rule as DefaultBillableHours, using the RDO field helpers.
    ''' </summary>
    Public Sub DefaultBillableHoursRDO(ByRef objItem As Object, ByVal objFields As Object)
10:     On Error GoTo ErrHandler
20:     Dim strDuration As String, lngDuration As Long
        '2008052 change the following code to handle Microsoft prefered method
30:     On Error Resume Next
40:     strDuration = GetFieldValueFromItemRDO(objItem, "BillableHours", VariantType.String, False)
50:     lngDuration = GetFieldValueFromItemRDO(objItem, "BillableHours", VariantType.Long, False)
60:     Err.Clear()
70:     On Error GoTo ErrHandler
80:     If strDuration = "" And lngDuration = 0 Then
90:         lngDuration = GetDefaultBillableHours(objItem)
100:        subSetUserDefinedFieldValueRDO(objFields, "BillableHours", lngDuration, VariantType.String, False, False)
110:    End If
        Exit Sub
ErrHandler:
120:    Call subGlobalErrorHandler(Err, Erl(), "Main.DefaultBillableHoursRDO", "")
    End Sub
    ''' <summary>
    ''' Task items use TotalWork unless the settings choose ActualWork. Appointment items, and items
    ''' of the OLE class listed, use Duration. Any other message class, or a property that cannot be
    ''' read, gives 0.
    ''' </summary>
    Public Function GetDefaultBillableHours(ByRef objItem As Object) As Long
20:     Dim strMsgClass As String
30:     On Error Resume Next
40:     strMsgClass = UCase(objItem.MessageClass)
50:     Err.Clear()
60:     On Error Resume Next
70:     If InStr(strMsgClass, "IPM.TASK") > 0 Then
            'it is a task reminder
80:         If objMySettings.WhichWorkFieldToUseForTaskItem <> EnumTaskDurationInfoSource.ActualWork Then
90:             GetDefaultBillableHours = objItem.TotalWork
100:        Else
110:            GetDefaultBillableHours = objItem.ActualWork
120:        End If
130:    ElseIf InStr(strMsgClass, "IPM.APPOINTMENT") > 0 Or InStr(strMsgClass, "IPM.OLE.CLASS.{00061055-0000-0000-C000-000000000046}") > 0 Then
            'it is an appointment reminder
140:        On Error Resume Next
150:        GetDefaultBillableHours = objItem.Duration
160:    End If
170:    Exit Function
ErrHandler:
190:    Call subGlobalErrorHandler(Err, Erl(), "Main.GetDefaultBillableHours", "")
    End Function
    ''' <summary>
    ''' An empty date gives "" instead of a formatted value.
    ''' </summary>
    Public Function SafeDateStringValue(ByVal dtDate As Date) As String
        On Error Resume Next
20:     If IsEmptyDate(dtDate) Then
30:         SafeDateStringValue = ""
40:     Else
50:         SafeDateStringValue = ToTeamTimeSheetDateFormat(dtDate)
60:     End If
    End Function
    ''' <summary>
    ''' Month and day are not zero-padded, so month 3 and day 7 end in "-3-7", and these strings do
    ''' not sort as text.
    ''' </summary>
    Public Function ToTeamTimeSheetDateFormat(ByVal dtDate As Date) As String
10:     Dim strDate As String
20:     On Error GoTo ErrHandler
30:     strDate = Year(dtDate) & "-" & Month(dtDate) & "-" & DateAndTime.Day(dtDate)
40:     Return strDate
ErrHandler:
60:     Call subGlobalErrorHandler(Err, Erl(), "Global.ToTeamTimeSheetDateFormat", "")
    End Function
    Public Function GetDateFromString(ByVal strDate As String) As Date
        Return FromTeamTimeSheetDateFormat(strDate)
    End Function
    ''' <summary>
    ''' Reads the year-month-day text written by ToTeamTimeSheetDateFormat. Blank text, or fewer
    ''' than three parts, returns the default Date value. DateSerial rolls out-of-range parts over,
    ''' so month 13 becomes January of the next year.
    ''' </summary>
    Public Function FromTeamTimeSheetDateFormat(ByVal strDate As String) As Date
10:     On Error GoTo ErrHandler
30:     If Trim(strDate) <> "" Then
40:         Dim strDateParts : strDateParts = Split(strDate, "-")
50:         If UBound(strDateParts) > 1 Then
                'there should only be three items
70:             Return DateSerial(strDateParts(0), strDateParts(1), strDateParts(2))
            End If
100:    End If
110:    Exit Function
ErrHandler:
120:    Call subGlobalErrorHandler(Err, Erl(), "Global.FromTeamTimeSheetDateFormat", "")
    End Function
    ''' <summary>
    ''' Converts a custom field's text by its type name. The type names match those in
    ''' GetCustomFieldDataType. Numeric text comes back unconverted from fNZ, and unknown types keep
    ''' the raw string.
    ''' </summary>
    Public Function AssignSafeValue(ByVal objCustomField As cCustomField, ByVal strValue As String) As Object
10:     On Error GoTo ErrHandler
20:     Dim varValue As Object = Nothing
30:     Select Case objCustomField.Type
            Case "Currency"
40:             varValue = fNZ(strValue, VariantType.Currency)
50:         Case "Numeric"
60:             varValue = fNZ(strValue, VariantType.Long)
70:         Case "Date/Time"
80:             varValue = fNZ(strValue, VariantType.Date)
90:         Case "Yes/No"
100:            varValue = fNZ(strValue, VariantType.Boolean)
110:        Case Else
120:            varValue = strValue
130:    End Select
        Return varValue
ErrHandler:
150:    Call subGlobalErrorHandler(Err, Erl(), "OutlookSettings.AssignSafeValue", "")
    End Function
    ''' <summary>
    ''' Only adds the unit label. The value is not converted, so 90 with tpoShowDurationIn at 0
    ''' gives "90 Mins".
    ''' </summary>
    Public Function GetBillableValueAndCaption(ByVal BillableHours As Double) As String
10:     On Error GoTo ErrHandler
        Dim strType As String
20:     strType = " Mins"
30:     If objGlobalSettings.GeneralSettings.GetValue("tpoShowDurationIn", VariantType.Integer) <> 0 Then
40:         strType = " Hrs"
50:     End If
        GetBillableValueAndCaption = CStr(BillableHours) & strType
60:     Exit Function
ErrHandler:
80:     Call subGlobalErrorHandler(Err, Erl(), "TaskData.GetBillableValueAndCaption", "")
    End Function

    ''' <summary>
    ''' Appends the unit to a caption, so "Duration" gives "Duration (Hrs)" when tpoShowDurationIn
    ''' is nonzero.
    ''' </summary>
    Public Function GetBillableCaption(ByVal strField As String) As String
10:     On Error GoTo ErrHandler
        Dim strType As String
20:     strType = " (Mins)"
30:     If objGlobalSettings.GeneralSettings.GetValue("tpoShowDurationIn", VariantType.Integer) <> 0 Then
40:         strType = " (Hrs)"
50:     End If
        GetBillableCaption = strField & strType
60:     Exit Function
ErrHandler:
80:     Call subGlobalErrorHandler(Err, Erl(), "TaskData.GetBillableCaption", "")
    End Function
    ''' <summary>
    ''' Does nothing when no popup form exists.
    ''' </summary>
    Public Sub PopupMessage(ByVal strMsg As String, Optional ByVal strTitle As String = "Team TimeSheet for Outlook")
10:     On Error GoTo ErrHandler
20:     If fPopupMessage IsNot Nothing Then
120:        fPopupMessage.PopupSystrayBalloonInteractive(strMsg, strTitle)
140:    End If
150:    Exit Sub
ErrHandler:
160:    Call subGlobalErrorHandler(Err, Erl(), "SettingsData.PopupMessage", "")
    End Sub
End Module
