''' <summary>
''' Holds the timesheet application's shared configuration, kept as one item of the SharePoint list
''' "TeamTimeSheetSettings". In that item each section (projects, tasks, members, notification
''' templates, general settings, custom fields, custom lists) is a separate text field. Construction
''' seeds empty collections and default general settings. LoadGlobalSettings then reads the item,
''' parses each field with that section's FromString, and builds the tasks-per-project dictionary
''' from the loaded Projects and Tasks. Saving goes the other way: a section becomes text through
''' ToText and is written by UpdateSettingsDataItem, either one field at a time or, for
''' eAdminSections.All, custom fields, custom lists and general settings together. Reads and writes
''' share the connection held in objSettingsDataSharePoint and take the site URL and list GUID from
''' objMySettings.
''' </summary>
Public Class cDBSettings
    ''' <summary>
    ''' The three task-list values are copied by ReadSettingsData from the general settings keys
    ''' tpoSPTaskSiteURL, tpoSPTaskListName and tpoSPTaskListGUID.
    ''' </summary>
    Public TaskListURL As String
    Public TaskListName As String
    Public TaskListGUID As String
    ''' <summary>
    ''' Copied by ReadSettingsData from tpoSPAppSiteURL, tpoSPAppListName and tpoSPAppListGUID, in
    ''' the same way as the task-list values.
    ''' </summary>
    Public AppointmentListURL As String
    Public AppointmentListName As String
    Public AppointmentListGUID As String
    ''' <summary>
    ''' Parsed from the general settings text under tpoMappingAppointmentFields.
    ''' InitializeSettingsListData replaces this object with an empty one.
    ''' </summary>
    Public MappingAppointments As New cMappings
    ''' <summary>
    ''' Parsed from tpoMappingTaskFields and reset by InitializeSettingsListData, like
    ''' MappingAppointments.
    ''' </summary>
    Public MappingTasks As New cMappings
    ''' <summary>
    ''' Parsed from the tCustomFields field. InitializeSettingsListData does not recreate it, so it
    ''' keeps its contents across a reinitialisation.
    ''' </summary>
    Public objCustomFields As New cCustomFields
    ''' <summary>
    ''' Parsed from tCustomLists. It is saved together with custom fields and general settings when
    ''' SaveGlobalSettings is called with All.
    ''' </summary>
    Public objCustomLists As New cCustomLists
    ''' <summary>
    ''' Projects, Tasks, Members and MessageTemplates get their instances from
    ''' InitializeSettingsListData, which the constructor calls, so they are not Nothing after
    ''' construction.
    ''' </summary>
    Public Projects As cProjects
    Public Tasks As cTasks
    Public Members As cMembers
    Public MessageTemplates As cMessageTemplates
    '**
    '** Dictionary of Task per Project
    '**
    Private TasksPerProject As cSingleList
    ''' <summary>
    ''' Starts as an empty member. When ReadSettingsData finds strCurrentUserName as a key in
    ''' Members, this field becomes that shared entry. Otherwise only Name and Email are written
    ''' onto the existing object.
    ''' </summary>
    Public currentMember As cMember
    ''' <summary>When the settings list item was created: the start of the trial (mLicense.GetDBCreatedDate).</summary>
    ''' <summary>The fields of the settings list item, one per section.</summary>
    Public Shared ReadOnly SettingsListFieldNames As New List(Of String)(New String() {"tProjects", "tTasks", "tMembers", "tNotificationTemplates", "tGeneralSettings", "tCustomFields", "tCustomLists"})

    ''' <summary>
    ''' Before settings are read, this holds the default Date value, because
    ''' dtSettingsListCreatedDate is only handed to GetSettingsFromSP during ReadSettingsData.
    ''' </summary>
    Public ReadOnly Property InstallDate As Date
        Get
            Return dtSettingsListCreatedDate
        End Get
    End Property
    ''' <summary>
    ''' A key/value store read with GetValue. InitializeSettingsListData seeds its defaults, and
    ''' FromString in ReadSettingsData replaces them with the stored text.
    ''' </summary>
    Public GeneralSettings As New cGeneralSettings
    ''' <summary>
    ''' Maps each project string to a cSingleList of that project's tasks.
    ''' LoadTasksProjectsCollection clears and rebuilds it, so it reflects Projects and Tasks only
    ''' as of the last rebuild.
    ''' </summary>
    Public AllTasksProjects As New System.Collections.Generic.Dictionary(Of String, cSingleList)
    ''' <summary>
    ''' Raw tNotificationTemplates text from the last successful read, kept alongside the parsed
    ''' MessageTemplates.
    ''' </summary>
    Public sNotificationTemplates As String = ""
    ''' <summary>
    ''' The three format strings are set by GetDateTimeFormat from the current culture, which runs
    ''' on construction and on every read.
    ''' </summary>
    Public strDateFormat As String
    Public strTimeFormat As String
    Public strDateTimeFormat As String
    Public ReportToValue As String
    ''' <summary>
    ''' Trimmed from the general settings. A blank value falls back to "Project", and ActivityTitle
    ''' likewise falls back to "Activity".
    ''' </summary>
    Public ProjectTitle As String
    Public ActivityTitle As String
    ''' <summary>
    ''' Defaults to 1. A read replaces it with the item's ID column, and UpdateSettingsDataItem
    ''' overwrites it from objMySettings.
    ''' </summary>
    Public SettingsItemID As Long = 1
    ''' <summary>
    ''' Handed to GetSettingsFromSP by ReadSettingsData and exposed through InstallDate.
    ''' </summary>
    Public dtSettingsListCreatedDate As Date

    ''' <summary>
    ''' Rebuilds AllTasksProjects from scratch: one cSingleList per project, filled by parsing the
    ''' text that GetTasksForAProject returns for that project and Tasks. Projects are read by
    ''' 1-based index from 1 to the dictionary count. When Tasks is empty the dictionary is only
    ''' cleared, leaving no entries. If two projects give the same string, the first list is kept.
    ''' DoEvents runs once per project so the UI keeps processing messages during long loops. The
    ''' TasksPerProject field is reused and ends up pointing at the last project's list.
    ''' </summary>
    Public Sub LoadTasksProjectsCollection()
10:
20:
30:     On Error GoTo ErrorRoutine

        '**
        '** This procedure checks whether the dictionary "AllTasksProjects" 
        '** has been initialized. If used in a .NET implementation, code may be
        '** optimized to only create this dictionary once per run time of the
        '** client application ("mosTasksHoursReview")
        '**
40:     If AllTasksProjects Is Nothing Then
            ' Only reached if a caller set the field to Nothing, since the declaration already
            ' creates the dictionary.
            AllTasksProjects = New System.Collections.Generic.Dictionary(Of String, cSingleList)
        End If

50:     AllTasksProjects.Clear()

        '**
        '** Now populate the dictionary with tasks per project
        '**
60:     If Tasks.dicList.Count > 0 Then
            ' Holds the project string returned by GetProject, used both as the list name and as
            ' the dictionary key.
            Dim TaskList As String
            Dim i As Integer

70:         For i = 1 To Projects.dicList.Count
80:             System.Windows.Forms.Application.DoEvents()
90:             TaskList = Projects.GetProject(i)
100:            TasksPerProject = New cSingleList
110:            TasksPerProject.ListName = TaskList
120:            TasksPerProject.FromString(GetTasksForAProject(TaskList, Tasks))
130:            If Not AllTasksProjects.ContainsKey(TaskList) Then
140:                AllTasksProjects.Add(TaskList, TasksPerProject)
150:            End If
160:        Next

170:    End If
        '**
180:    Exit Sub

' Any failure stops the rebuild midway, so the dictionary may hold only the projects handled
' before the error. Erl reports the numeric label of the failing line.
ErrorRoutine:
190:    subGlobalErrorHandler(Err, Erl, "Global.LoadTasksProjectsCollection", "")
    End Sub

    ''' <summary>
    ''' Writes general settings and then notification templates as two separate list updates.
    ''' Because each goes through SaveGlobalSettings, subSendMessage("1", True) runs after each.
    ''' </summary>
    Public Sub SaveInitialSettings()
10:     On Error GoTo ErrorRoutine

20:     SaveGlobalSettings(eAdminSections.GeneralSettings)
30:     SaveGlobalSettings(eAdminSections.EmailTemplates)

40:     Exit Sub

ErrorRoutine:
50:     subGlobalErrorHandler(Err, Erl, "cGlobalSettings.SaveInitialSettings", "")
    End Sub

    ''' <summary>
    ''' Uses the culture's short date and short time patterns, substituting fixed patterns when
    ''' either is empty, then joins them with one space; for example "M/d/yyyy" and "h:mm tt" give
    ''' "M/d/yyyy h:mm tt".
    ''' </summary>
    Sub GetDateTimeFormat()
10:     On Error GoTo ErrorRoutine

20:     strDateFormat = System.Globalization.CultureInfo.CurrentCulture.DateTimeFormat.ShortDatePattern
30:     If strDateFormat = "" Then strDateFormat = "M/d/yyyy"

40:     strTimeFormat = System.Globalization.CultureInfo.CurrentCulture.DateTimeFormat.ShortTimePattern
50:     If strTimeFormat = "" Then strTimeFormat = "h:mm:ss tt"


60:     strDateTimeFormat = strDateFormat & " " & strTimeFormat

70:     Exit Sub

ErrorRoutine:
80:     subGlobalErrorHandler(Err, Erl, "Global.GetDateTimeFormat", "")
    End Sub

    ''' <summary>
    ''' Turns one section into text with ToText and writes it to the settings field of the same
    ''' name. Only a successful Projects or Tasks write sends the matching alert. All does not touch
    ''' projects, tasks, members or templates. subSendMessage("1", True) runs on every path that
    ''' does not raise an error, whether or not the write succeeded.
    ''' </summary>
    Public Function SaveGlobalSettings(Optional ByVal iTableIndex As eAdminSections = eAdminSections.All) As Boolean
10:     On Error GoTo ErrorRoutine

20:     Dim sText As String = ""
30:     Dim sTableName As String = ""

40:     Select Case iTableIndex
            Case eAdminSections.Projects
50:             sText = Projects.ToText
60:             sTableName = "tProjects"
70:
            Case eAdminSections.Tasks
80:             sText = Tasks.ToText
90:             sTableName = "tTasks"
100:
            Case eAdminSections.Members
110:            sText = Members.ToText
120:            sTableName = "tMembers"
130:
            Case eAdminSections.GeneralSettings
140:            sText = GeneralSettings.ToText
150:            sTableName = "tGeneralSettings"
160:
            ' The email templates section is stored in the field named tNotificationTemplates, not
            ' under a name matching the enum.
            Case eAdminSections.EmailTemplates
170:            sText = MessageTemplates.ToText
180:            sTableName = "tNotificationTemplates"
190:
            Case eAdminSections.CustomFields
200:            sText = objCustomFields.ToText
210:            sTableName = "tCustomFields"
220:
            Case eAdminSections.CustomLists
230:            sText = objCustomLists.ToText
240:            sTableName = "tCustomLists"
            ' All takes a separate path that writes three fields in one update, leaving sTableName
            ' empty.
            Case eAdminSections.All
                SaveCustomFieldsAndGeneralSettingsToSharePoint()
250:
        End Select

        ' Skips the single-field write for All, since no field name was chosen for it.
        If iTableIndex <> eAdminSections.All Then
260:        If SaveToSharePointSettingsList(sTableName, sText) Then
270:            If iTableIndex = eAdminSections.Projects Then
280:                Projects.SendAutoAlertsOnNewProjectAdditionToManagers()
290:
                ElseIf iTableIndex = eAdminSections.Tasks Then
300:                Tasks.SendAutoAlertsOnNewTaskAdditionToCoordinators()
310:
                End If

320:
            End If
        End If

330:    subSendMessage("1", True)
340:    Exit Function

' After an error, subSendMessage is not reached.
ErrorRoutine:
350:    subGlobalErrorHandler(Err, Erl, "Global.SaveGlobalSettings", "")
    End Function

    ''' <summary>
    ''' Collects custom fields, custom lists and general settings into one dictionary keyed by field
    ''' name and sends them as a single item update. The three keys differ, so Add cannot collide.
    ''' </summary>
    Public Function SaveCustomFieldsAndGeneralSettingsToSharePoint()
10:     On Error GoTo ErrorRoutine

20:     Dim dicFields As New System.Collections.Generic.Dictionary(Of String, cNameValuePair)
30:
        ' A new cNameValuePair is created for each entry. Reusing one instance would leave all
        ' three dictionary entries referring to the same object with the last value.
        Dim NVP As cNameValuePair

        '***
        'NA52305A - Plan Your Day / mKnowledge - Calendar integration for Members
        '***
60:     NVP = New cNameValuePair
70:     NVP.FieldName = "tCustomFields"
80:     NVP.FieldValue = objCustomFields.ToText
90:     dicFields.Add(NVP.FieldName, NVP)


        '***
        'NA52964A - Analytics
        '***
100:    NVP = New cNameValuePair
110:    NVP.FieldName = "tCustomLists"
120:    NVP.FieldValue = objCustomLists.ToText
130:    dicFields.Add(NVP.FieldName, NVP)

140:    NVP = New cNameValuePair
150:    NVP.FieldName = "tGeneralSettings"
160:    NVP.FieldValue = GeneralSettings.ToText
170:    dicFields.Add(NVP.FieldName, NVP)

        '***
        'NA50509 - Storing settings on SharePoint lists
        '***
180:    Return UpdateSettingsDataItem(dicFields)

ErrorRoutine:
200:    subGlobalErrorHandler(Err, Erl, "Global.SaveCustomFieldsAndGeneralSettingsToSharePoint", "")
    End Function

    ''' <summary>
    ''' Resets the instance to defaults: refreshes the date formats, replaces the section
    ''' collections and mappings with empty ones, and fills the 16 template display names (ReDim 15
    ''' gives indices 0 to 15). It also creates an empty currentMember and seeds GeneralSettings
    ''' with default titles and "1"/"0" switches.
    ''' </summary>
    Sub InitializeSettingsListData()
10:     On Error GoTo ErrorRoutine

20:     GetDateTimeFormat()

30:     Projects = New cProjects
40:     Tasks = New cTasks
50:     Members = New cMembers
60:     GeneralSettings = New cGeneralSettings
70:     MessageTemplates = New cMessageTemplates

80:     MappingAppointments = New cMappings
90:     MappingTasks = New cMappings
100:    ReDim mDataStructure.TTO_MESSAGETEMPLATE_DISPLAY(15)
110:    mDataStructure.TTO_MESSAGETEMPLATE_DISPLAY(0) = "Email Manager when new timesheet is reported"
120:    mDataStructure.TTO_MESSAGETEMPLATE_DISPLAY(1) = "Email Coordinator when new timesheet is reported"
        '--
130:    mDataStructure.TTO_MESSAGETEMPLATE_DISPLAY(2) = "Email Members when new projects are added"
140:    mDataStructure.TTO_MESSAGETEMPLATE_DISPLAY(3) = "Email Members when new activities are added"
        '--
150:    mDataStructure.TTO_MESSAGETEMPLATE_DISPLAY(4) = "Email Manager when assigned a project"
160:    mDataStructure.TTO_MESSAGETEMPLATE_DISPLAY(5) = "Email Coordintator when assigned an activity"
        '--
170:    mDataStructure.TTO_MESSAGETEMPLATE_DISPLAY(6) = "Email Manager when timesheet is withdrawn"
180:    mDataStructure.TTO_MESSAGETEMPLATE_DISPLAY(7) = "Email Coordinator when timesheet is withdrawn"
        '--
190:    mDataStructure.TTO_MESSAGETEMPLATE_DISPLAY(8) = "Email Members to report timesheets on a project"
200:    mDataStructure.TTO_MESSAGETEMPLATE_DISPLAY(9) = "Email Members to report timesheets on an activity"
        '--
210:    mDataStructure.TTO_MESSAGETEMPLATE_DISPLAY(10) = "Email Member to report"
220:    mDataStructure.TTO_MESSAGETEMPLATE_DISPLAY(11) = "Email Member when timesheet is approved"
230:    mDataStructure.TTO_MESSAGETEMPLATE_DISPLAY(12) = "Email Member when timesheet is declined"
        '--
240:    mDataStructure.TTO_MESSAGETEMPLATE_DISPLAY(13) = "Email Manager when timesheet is revised"
250:    mDataStructure.TTO_MESSAGETEMPLATE_DISPLAY(14) = "Email Coordinator when timesheet is revised"
        '--
260:    mDataStructure.TTO_MESSAGETEMPLATE_DISPLAY(15) = "Print"
270:    currentMember = New cMember

        ''***
        ''NA50509 - Storing settings on SharePoint lists
        ''Initialize Default values
        ''
280:    With GeneralSettings
290:        .SetValue("tpoProjectTitle", "Project")
300:        .SetValue("tpoActivityTitle", "Activity")

310:        .SetValue("tpoAllowTaskItem", "1")
            '** Value must be set to zero (0) to allow the
            '** user to add a task to EM Client
330:        .SetValue("tpoProjectTaskCustomizable", "0")
            ' This statement has no numeric label, so an error here is reported by Erl under the
            ' preceding label, 330.
            .SetValue("tpoProjectActivityAutoComplete", "1")
340:        .SetValue("tpoAllowSelectionOfMembersToReport", "1")
350:        .SetValue("tpoAllowEditOfEmailToReport", "1")
360:        .SetValue("tpoAllowUpdatedToReportedData", "1")
370:        .SetValue("tpoAllowWithdrawalOfReport", "1")

380:        .SetValue("tpoMandatoryProject", "1")
390:        .SetValue("tpoMandatoryTask", "1")
400:
        End With

        ' The same call runs again in LoadGlobalSettings after the templates are read from the
        ' list.
        subLoadDefaultTemplates(MessageTemplates)

410:    Exit Sub

' Errors are reported under the name "Global.Initialize".
ErrorRoutine:
420:    subGlobalErrorHandler(Err, Erl, "Global.Initialize", "")
    End Sub

    ''' <summary>
    ''' Running the full default setup here means a fresh instance can be used before anything is
    ''' read from SharePoint.
    ''' </summary>
    Public Sub New()
        '** Set default values
        InitializeSettingsListData()
    End Sub

    ''' <summary>
    ''' The order matters: ReadSettingsData must fill Projects and Tasks before
    ''' LoadTasksProjectsCollection builds the per-project lists from them. The result is the read's
    ''' result. If the read fails, the dictionary is still rebuilt from whatever collections are
    ''' present.
    ''' </summary>
    Public Function LoadGlobalSettings() As Boolean
10:     On Error GoTo ErrorRoutine

20:     Dim bReturn As Boolean = False

30:     bReturn = ReadSettingsData()
40:     LoadTasksProjectsCollection()
50:     subLoadDefaultTemplates(MessageTemplates)

70:     Return bReturn
        '**
ErrorRoutine:
100:    subGlobalErrorHandler(Err(), Erl(), "Global.LoadGlobalSettings", "")
    End Function
#Region "        SettingsData"

    ''' <summary>
    ''' Load the Settings data
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks>
    ''' Moved from Outlook variable "bSettingsLoaded" into this procedure
    ''' This prevents unnecessary repetitive settings read from SharePoint.
    ''' </remarks>
    Private Function ReadSettingsData() As Boolean
10:     Dim sProjects As String = ""
20:     Dim sTasks As String = ""
30:     Dim sMembers As String = ""
40:     Dim sGeneralSettings As String = ""
50:     Dim sNewCustomFields As String = ""
60:     Dim sCustomLists As String = ""
70:     Dim oSettingList As Microsoft.SharePoint.Client.ListItem = Nothing
80:
90:     Dim bFieldExists As Boolean = False

100:    On Error GoTo ErrorRoutine
        '**
        '----
110:    GetDateTimeFormat()
        '----
        '   **2.2.042
        '   Reduce reading of settings values
        '----
        '** 3.2.113 - Move to connection object one time only
        '** per execution of the code
        '----
120:    If objSettingsDataSharePoint Is Nothing Then
130:        objSettingsDataSharePoint = New cSharePointConnection
140:
        Else
150:        If LCase(objMySettings.SharePointSettingsSiteURL) <> LCase(objSettingsDataSharePoint.ServerPath) Then
160:            objSettingsDataSharePoint = New cSharePointConnection
170:        End If
180:    End If
185:    With objSettingsDataSharePoint
            ' The connection is reused while its ServerPath matches the configured site URL,
            ' compared case-insensitively, and replaced otherwise. The properties are then
            ' reassigned on every read, so the next comparison uses the current URL.
            .ServerPath = objMySettings.SharePointSettingsSiteURL
            .ListName = "TeamTimeSheetSettings"
            .ListGUID = objMySettings.SettingsListGUID
            ' GetSettingsFromSP returns the settings list item, or Nothing. On Nothing, no section
            ' changes and the function returns False. Otherwise each field is parsed into its
            ' section, list locations and mappings are taken from the general settings, and the
            ' result of subGetLicense is returned.
            .SettingsFieldNames = SettingsListFieldNames
        End With
        '*********************************************************
190:    oSettingList = objSettingsDataSharePoint.GetSettingsFromSP(bFieldExists, dtSettingsListCreatedDate)

200:    If oSettingList Is Nothing Then
            '** could not read list
        Else
210:        SettingsItemID = oSettingList("ID")
220:        sProjects = oSettingList("tProjects")
230:        sTasks = oSettingList("tTasks")
240:        sMembers = oSettingList("tMembers")
250:        sNotificationTemplates = oSettingList("tNotificationTemplates")
260:        sGeneralSettings = oSettingList("tGeneralSettings")
270:        sNewCustomFields = oSettingList("tCustomFields")
280:        sCustomLists = oSettingList("tCustomLists")

290:        Projects.FromString(sProjects)
300:        Tasks.FromString(sTasks)
310:        Members.FromString(sMembers)

320:        MessageTemplates.FromString(sNotificationTemplates)

            '***
            'NA50509 - Storing settings on SharePoint lists
            'Note that function is to be used instead of the ".SetValue()", 
            '    in case the value does not exist.
            '***

330:        GeneralSettings.FromString(sGeneralSettings)

            '**
            '** Get Licensing Information
            '**
340:        mLicense.strLicenseXML = fncDecrypt(GeneralSettings.GetValue("tpoLinfo", VariantType.String))
350:        If mLicense.strLicenseXML = "" Then
360:            mLicense.strLicenseXML = subMarkItem(False)
370:        End If

380:        AppointmentListURL = GeneralSettings.GetValue("tpoSPAppSiteURL", VariantType.String)
390:        AppointmentListName = GeneralSettings.GetValue("tpoSPAppListName", VariantType.String)
400:        AppointmentListGUID = GeneralSettings.GetValue("tpoSPAppListGUID", VariantType.String)

410:        TaskListURL = GeneralSettings.GetValue("tpoSPTaskSiteURL", VariantType.String)
420:        TaskListName = GeneralSettings.GetValue("tpoSPTaskListName", VariantType.String)
430:        TaskListGUID = GeneralSettings.GetValue("tpoSPTaskListGUID", VariantType.String)

440:        MappingAppointments.FromString(GeneralSettings.GetValue("tpoMappingAppointmentFields", VariantType.String))
450:        MappingTasks.FromString(GeneralSettings.GetValue("tpoMappingTaskFields", VariantType.String))

460:        ProjectTitle = Trim(GeneralSettings.GetValue("tpoProjectTitle", VariantType.String))
470:        If ProjectTitle = "" Then
                ' Keeps a usable label when the stored title is blank or only spaces.
                ProjectTitle = "Project"
            End If

480:        ActivityTitle = Trim(GeneralSettings.GetValue("tpoActivityTitle", VariantType.String))
490:        If ActivityTitle = "" Then
                ActivityTitle = "Activity"
            End If


500:        objCustomFields.FromString(sNewCustomFields)
510:        objCustomLists.FromString(sCustomLists)

520:        If currentMember Is Nothing Then
530:            currentMember = New cMember

540:        End If

550:        strCurrentUserName = fNZ(strCurrentUserName, VariantType.Char, False)
560:        If strCurrentUserName <> "" Then
570:            If Members.dicList.ContainsKey(strCurrentUserName) Then
580:                On Error Resume Next
590:                currentMember = Members.dicList(strCurrentUserName)
600:                If currentMember Is Nothing Then
610:                    currentMember = New cMember
620:                    currentMember.Name = strCurrentUserName
630:                    currentMember.Email = strCurrentUserEmail
640:                End If
650:
                Else
                    '** NA56278A - Settings not loading
660:                currentMember.Name = strCurrentUserName
670:                currentMember.Email = strCurrentUserEmail
680:            End If
690:        End If

700:        Return subGetLicense()
710:    End If

720:    Exit Function

' Only errors raised before the current-member branch land here and return False. Once that branch
' executes On Error Resume Next, later failures in this call, including in subGetLicense, are
' skipped instead.
ErrorRoutine:
730:    subGlobalErrorHandler(Err, Erl, "GlobalSettings.ReadSettingsData", "")

    End Function

#End Region

    ''' <summary>
    ''' Thin wrapper that returns the result of saveValueToSharePointField. An error here leaves the
    ''' result False.
    ''' </summary>
    Public Function SaveToSharePointSettingsList(ByVal strFieldName As String, ByVal strFieldValue As String) As Boolean
10:     On Error GoTo ErrorRoutine
        '**
50:
60:     SaveToSharePointSettingsList = saveValueToSharePointField(strFieldName, strFieldValue)

70:     Exit Function

ErrorRoutine:
90:     subGlobalErrorHandler(Err, Erl, "SharePointObject.SaveToSharePointSettingsList", "")
    End Function

    ''' <summary>
    ''' Wraps one field name and value in a single-entry dictionary so that only that field of the
    ''' settings item is updated.
    ''' </summary>
    Public Function saveValueToSharePointField(ByVal strFieldName As String, ByVal strFieldValue As String)
10:     On Error GoTo ErrorRoutine

20:     Dim dicFields As New System.Collections.Generic.Dictionary(Of String, cNameValuePair)

        '***
        'NA52305A - Plan Your Day / mKnowledge - Calendar integration for Members
        '***
30:
40:     Dim NVP As New cNameValuePair

50:     NVP.FieldName = strFieldName
60:     NVP.FieldValue = strFieldValue
70:     dicFields.Add(NVP.FieldName, NVP)

80:     Return UpdateSettingsDataItem(dicFields)

ErrorRoutine:
100:    subGlobalErrorHandler(Err, Erl, "Global.saveValueToSharePointField", "")
    End Function

    ''' <summary>
    ''' Always replaces objSettingsDataSharePoint with a new connection, which the next
    ''' ReadSettingsData reuses because its ServerPath matches. SettingsFieldNames is not set here.
    ''' SettingsItemID is taken from objMySettings with 0 mapped to 1; for example 0 gives 1 and 7
    ''' stays 7.
    ''' </summary>
    Public Function UpdateSettingsDataItem(ByVal dicItems As System.Collections.Generic.Dictionary(Of String, cNameValuePair)) As Boolean
10:     On Error GoTo ErrorRoutine
        '---
        '   Updating the server to not attempt to repair via "EnsureField" 
        '   because of the issue with checking the incorrect list for the field, 
        '   which contributes to the slow response of the Outlook client.
        '   This is part of the backup plan to resolve NA55574 (Long Overdue)
        '---
        '** 3.2.113 - Move to connection object one time only
        '** per execution of the code
        '----
20:     objSettingsDataSharePoint = New cSharePointConnection
30:     objSettingsDataSharePoint.ServerPath = objMySettings.SharePointSettingsSiteURL
40:     objSettingsDataSharePoint.ListName = "TeamTimeSheetSettings"
50:     objSettingsDataSharePoint.ListGUID = objMySettings.SettingsListGUID

60:     SettingsItemID = objMySettings.SettingsItemID
70:     If SettingsItemID = 0 Then SettingsItemID = 1
        '**
80:     Return objSettingsDataSharePoint.UpdateSettingsDataSP(dicItems)
        '---

ErrorRoutine:
100:    subGlobalErrorHandler(Err, Erl, "Global.UpdateProjectDataSource", "")

    End Function
End Class
