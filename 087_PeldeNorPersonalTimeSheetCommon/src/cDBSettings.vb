Imports System.Data
Imports FarPoint.Win.Spread.Model
Imports FarPoint.Win.Spread
Imports FarPoint
Imports System.Globalization

' The database line's admin lists (projects, activities, members, general settings, templates,
' custom fields and lists): written after the team line's cDBSettings (010), for this library's
' tables and settings.
''' <summary>
''' Holds every admin list in memory. The constructor fills it with defaults, LoadGlobalSettings
''' reads it from the database, and SaveGlobalSettings writes it back section by section.
''' </summary>
Public Class cDBSettings
    Public objCustomFields As cCustomFields
    Public objCustomLists As cCustomLists
    Public Projects As cProjects
    Public Tasks As cTasks
    Public Members As cMembers
    Public MessageTemplates As cMessageTemplates

    Private TasksPerProject As cSingleList
    Public currentMember As cMember
    Public GeneralSettings As cGeneralSettings

    ''' <summary>
    ''' Keyed by project name, and each value lists that project's activities.
    ''' LoadTasksProjectsCollection rebuilds it from scratch.
    ''' </summary>
    Public AllTasksProjects As Dictionary(Of String, cSingleList)

    ''' <summary>
    ''' These three are filled by GetDateTimeFormat; strDateTimeFormat is the date pattern, a space,
    ''' then the time pattern.
    ''' </summary>
    Public strDateFormat As String
    Public strTimeFormat As String
    Public strDateTimeFormat As String
    Public ReportToValue As String
    ''' <summary>
    ''' Falls back to "Project" when the stored title is blank; ActivityTitle falls back to
    ''' "Activity" the same way.
    ''' </summary>
    Public ProjectTitle As String
    Public ActivityTitle As String
    ''' <summary>
    ''' Decrypted from tpoDBCD; when that key is empty it is 61 days before the time of loading.
    ''' </summary>
    Public InstallDate As Date


    ''' <summary>
    ''' Must run after Projects and Tasks are loaded. An error stops the walk part way and leaves a
    ''' partial dictionary.
    ''' </summary>
    Public Sub LoadTasksProjectsCollection()
10:     Const cstrFunctionLoadTasks As String = "Global.LoadTasksProjectsCollection"
20:
30:     On Error GoTo Proc_Err

40:     If AllTasksProjects Is Nothing Then AllTasksProjects = New Dictionary(Of String, cSingleList)

50:     AllTasksProjects.Clear()

60:     If Me.Tasks.dicList.Count > 0 Then
            ' Projects are only walked when at least one activity exists; with no activities the
            ' dictionary stays empty.
            Dim strProject As String

            ' The index runs from 1 to Count. Each project gets its own new list, so dictionary
            ' entries never share one instance. A repeated project name keeps its first list.
            Dim iCount As Integer
70:         For iCount = 1 To Me.Projects.dicList.Count
80:             System.Windows.Forms.Application.DoEvents()

90:             strProject = Me.Projects.GetProject(iCount)

100:            Me.TasksPerProject = New cSingleList
110:            Me.TasksPerProject.ListName = strProject
120:            Me.TasksPerProject.FromString(mDataStructure.GetTasksForAProject(strProject, Me.Tasks))
130:            If Not AllTasksProjects.ContainsKey(strProject) Then
140:                AllTasksProjects.Add(strProject, Me.TasksPerProject)
150:
                End If

160:
            Next

170:
        End If

180:    Exit Sub
Proc_Err:
190:    subGlobalErrorHandler(Err, Erl, cstrFunctionLoadTasks, "")
    End Sub

    ''' <summary>
    ''' Looks up the member by user name only, and asks for name and email only when either is
    ''' blank.
    ''' </summary>
    Private Sub subGetCurrentUser()
10:     Const cstrFunctionName As String = "Global.GetCurrentUser"
        ' Err.Clear at the end drops any error left by the Resume Next lookup, so it does not
        ' reach the caller.
        On Error GoTo Proc_Err

20:     If Trim(strCurrentUserName) = "" Or Trim(strCurrentUserEmail) = "" Then
50:         GetCurrentUser(strCurrentUserName, strCurrentUserEmail)
70:
        End If

80:     If currentMember Is Nothing Then
90:         currentMember = New cMember
100:
        End If

110:    If Me.Members.dicList.ContainsKey(strCurrentUserName) Then
120:        On Error Resume Next

130:        currentMember = Me.Members.dicList(strCurrentUserName)

140:        If currentMember Is Nothing Then
150:            currentMember = New cMember
160:            currentMember.Name = strCurrentUserName
170:            currentMember.Email = strCurrentUserEmail
180:
            End If
190:
        Else
200:        currentMember.Name = strCurrentUserName
210:        currentMember.Email = strCurrentUserEmail
220:
        End If

230:    Err.Clear()

240:    Exit Sub
Proc_Err:
250:    subGlobalErrorHandler(Err, Erl, cstrFunctionName, "")
    End Sub

    ''' <summary>
    ''' The install date is set before the general settings are saved, so both go to the database in
    ''' the same write.
    ''' </summary>
    Public Sub SaveInitialSettings()
10:     Const cstrFunctionSaveInitial As String = "cGlobalSettings.SaveInitialSettings"
        On Error GoTo Proc_Err

        Me.GeneralSettings.SetValue("tpoDBCD", fncEncrypt(mCommonCodes.ToTeamTimeSheetDateFormat(Now)))
20:     Me.SaveGlobalSettings(eAdminSections.GeneralSettings)
30:     Me.SaveGlobalSettings(eAdminSections.EmailTemplates)

40:     Exit Sub
Proc_Err:
50:     subGlobalErrorHandler(Err, Erl, cstrFunctionSaveInitial, "")
    End Sub

    ''' <summary>
    ''' If the current culture gives an empty pattern, US-style defaults are used. An en-US culture
    ''' typically yields "M/d/yyyy h:mm tt".
    ''' </summary>
    Public Sub GetDateTimeFormat()
10:     Const cstrFunctionGetDateFormat As String = "Global.GetDateTimeFormat"
        On Error GoTo Proc_Err

20:     Me.strDateFormat = CultureInfo.CurrentCulture.DateTimeFormat.ShortDatePattern
30:     If Me.strDateFormat = "" Then Me.strDateFormat = "M/d/yyyy"

40:     Me.strTimeFormat = CultureInfo.CurrentCulture.DateTimeFormat.ShortTimePattern
50:     If Me.strTimeFormat = "" Then Me.strTimeFormat = "h:mm:ss tt"

60:     Me.strDateTimeFormat = Me.strDateFormat & " " & Me.strTimeFormat

70:     Exit Sub
Proc_Err:
80:     subGlobalErrorHandler(Err, Erl, cstrFunctionGetDateFormat, "")
    End Sub

    ''' <summary>
    ''' Returns True only when at least one table for the section could be opened; All returns True
    ''' even if none could. Any other section saves nothing and returns False.
    ''' </summary>
    Public Function SaveGlobalSettings(Optional ByVal iTableIndex As eAdminSections = eAdminSections.All) As Boolean
10:     Const cstrFunctionName As String = "Global.SaveGlobalSettings"

        On Error GoTo Proc_Err

        ' Set first so that the error path returns False.
        SaveGlobalSettings = False

20:     Dim DataTable As DataTable = Nothing
30:     Dim dbCon As Object = Nothing
40:     Dim blnUpdateSuccessful As Boolean = False

50:     Select Case iTableIndex
            Case eAdminSections.Projects
60:             Dim strQuery As String = "Select * from tProjects"
                DataTable = fncReturnDBRecordset(strQuery, dbCon, True, False)
70:             If Not DataTable Is Nothing Then
80:                 Me.Projects.ToRecordSet(DataTable, dbCon)
90:                 blnUpdateSuccessful = True
100:
                End If
110:

            Case eAdminSections.Tasks
120:            Dim strQuery As String = "Select * from tActivities"
                DataTable = fncReturnDBRecordset(strQuery, dbCon, True, False)
130:            If Not DataTable Is Nothing Then
140:                Me.Tasks.ToRecordSet(DataTable, dbCon)
150:                blnUpdateSuccessful = True
160:
                End If
170:

            Case eAdminSections.Members
180:            Dim strQuery As String = "Select * from tMembers"
                DataTable = fncReturnDBRecordset(strQuery, dbCon, True, False)
190:            If Not DataTable Is Nothing Then
200:                Me.Members.ToRecordSet(DataTable, dbCon)
210:                blnUpdateSuccessful = True
220:
                End If
230:

            Case eAdminSections.GeneralSettings, eAdminSections.Reporting, eAdminSections.FormOptions, eAdminSections.OptionsAdvanced
240:            Dim strQuery As String = "Select * from tGeneralSettings"
                DataTable = fncReturnDBRecordset(strQuery, dbCon, True, False)
250:            If Not DataTable Is Nothing Then
260:                Me.GeneralSettings.ToRecordSet(DataTable, dbCon, False)
270:                blnUpdateSuccessful = True
280:
                End If
290:

            Case eAdminSections.EmailTemplates
300:            Dim strQuery As String = "Select * from tNotificationTemplates"
                DataTable = fncReturnDBRecordset(strQuery, dbCon, True, False)
310:            If Not DataTable Is Nothing Then
320:                Me.MessageTemplates.ToRecordSet(DataTable, dbCon)
330:                blnUpdateSuccessful = True
340:
                End If
350:

            ' Custom fields also write custom lists and general settings. The result is True if
            ' any of the three tables opened.
            Case eAdminSections.CustomFields
360:            Dim strQuery As String = "Select * from tCustomFields"
                DataTable = fncReturnDBRecordset(strQuery, dbCon, True, False)
370:            If Not DataTable Is Nothing Then
380:                Me.objCustomFields.ToRecordSet(DataTable, dbCon)
390:                blnUpdateSuccessful = True
400:
                End If

410:            strQuery = "Select * from tCustomLists"
                DataTable = fncReturnDBRecordset(strQuery, dbCon, True, False)
420:            If Not DataTable Is Nothing Then
430:                Me.objCustomLists.ToRecordSet(DataTable, dbCon)
440:                blnUpdateSuccessful = True
450:
                End If

460:            strQuery = "Select * from tGeneralSettings"
                DataTable = fncReturnDBRecordset(strQuery, dbCon, True, False)
470:            If Not DataTable Is Nothing Then
480:                Me.GeneralSettings.ToRecordSet(DataTable, dbCon, False)
490:                blnUpdateSuccessful = True
500:
                End If
510:

            ' Tables are written in the same order LoadGlobalSettings reads them; a table that
            ' cannot be opened is skipped silently.
            Case eAdminSections.All
520:            blnUpdateSuccessful = True
530:            Dim strQuery As String = "Select * from tProjects"
                DataTable = fncReturnDBRecordset(strQuery, dbCon, True, False)
540:            If Not DataTable Is Nothing Then
550:                Me.Projects.ToRecordSet(DataTable, dbCon)
560:
                End If

570:            strQuery = "Select * from tActivities"
                DataTable = fncReturnDBRecordset(strQuery, dbCon, True, False)
580:            If Not DataTable Is Nothing Then
590:                Me.Tasks.ToRecordSet(DataTable, dbCon)
600:
                End If

610:            strQuery = "Select * from tMembers"
                DataTable = fncReturnDBRecordset(strQuery, dbCon, True, False)
620:            If Not DataTable Is Nothing Then
630:                Me.Members.ToRecordSet(DataTable, dbCon)
640:
                End If

650:            strQuery = "Select * from tGeneralSettings"
                DataTable = fncReturnDBRecordset(strQuery, dbCon, True, False)
660:            If Not DataTable Is Nothing Then
670:                Me.GeneralSettings.ToRecordSet(DataTable, dbCon, False)
680:
                End If

690:            strQuery = "Select * from tNotificationTemplates"
                DataTable = fncReturnDBRecordset(strQuery, dbCon, True, False)
700:            If Not DataTable Is Nothing Then
710:                Me.MessageTemplates.ToRecordSet(DataTable, dbCon)
720:
                End If

730:            strQuery = "Select * from tCustomFields"
                DataTable = fncReturnDBRecordset(strQuery, dbCon, True, False)
740:            If Not DataTable Is Nothing Then
750:                Me.objCustomFields.ToRecordSet(DataTable, dbCon)
760:
                End If

770:            strQuery = "Select * from tCustomLists"
                DataTable = fncReturnDBRecordset(strQuery, dbCon, True, False)
780:            If Not DataTable Is Nothing Then
790:                Me.objCustomLists.ToRecordSet(DataTable, dbCon)
800:
                End If
810:

        End Select

820:    subSendMessage("1")

830:    SaveGlobalSettings = blnUpdateSuccessful

840:    Exit Function
Proc_Err:
850:    subGlobalErrorHandler(Err, Erl, cstrFunctionName, "")
    End Function

    ''' <summary>
    ''' The collections must exist before the defaults below are written into them. Stored values
    ''' loaded later take their place.
    ''' </summary>
    Private Sub InitializeSettingsListData()
10:     Const cstrFunctionInitialize As String = "Global.Initialize"
        ' The display list has 16 entries, indexes 0 to 15, one per notification template.
        On Error GoTo Proc_Err

20:     GetDateTimeFormat()

30:     Me.Projects = New cProjects
40:     Me.Tasks = New cTasks
50:     Me.Members = New cMembers
60:     Me.GeneralSettings = New cGeneralSettings
70:     Me.MessageTemplates = New cMessageTemplates
80:     Me.objCustomFields = New cCustomFields
90:     Me.objCustomLists = New cCustomLists

100:    ReDim TTO_MESSAGETEMPLATE_DISPLAY(3)
110:    TTO_MESSAGETEMPLATE_DISPLAY(0) = "Email Manager when new timesheet is reported"
120:    TTO_MESSAGETEMPLATE_DISPLAY(1) = "Email Manager when timesheet is withdrawn"
130:    TTO_MESSAGETEMPLATE_DISPLAY(2) = "Email Manager when timesheet is revised"
140:    TTO_MESSAGETEMPLATE_DISPLAY(3) = "Print"

270:    currentMember = New cMember

280:    With GeneralSettings
290:        .SetValue("tpoProjectTitle", "Project")
300:        .SetValue("tpoActivityTitle", "Activity")

330:        .SetValue("tpoProjectActivityCustomizable", "0")
            .SetValue("tpoProjectActivityAutoComplete", "1")
340:        .SetValue("tpoAllowSelectionOfMembersToReport", "1")
350:        .SetValue("tpoAllowEditOfEmailToReport", "1")
360:        .SetValue("tpoAllowUpdatedToReportedData", "1")
370:        .SetValue("tpoAllowWithdrawalOfReport", "1")

380:        .SetValue("tpoMandatoryProject", "1")
390:        .SetValue("tpoMandatoryActivity", "1")
400:
        End With

        ' Runs after MessageTemplates is created, so the defaults have a list to go into.
        Call mDataStructure.subLoadDefaultTemplates(Me.MessageTemplates)

410:    Exit Sub
Proc_Err:
420:    subGlobalErrorHandler(Err, Erl, cstrFunctionInitialize, "")
    End Sub

    ''' <summary>
    ''' Leaves every collection non-null, so callers can use them even if LoadGlobalSettings returns
    ''' False.
    ''' </summary>
    Public Sub New()
        Me.objCustomFields = New cCustomFields
        Me.objCustomLists = New cCustomLists
        Me.GeneralSettings = New cGeneralSettings
        Me.AllTasksProjects = New Dictionary(Of String, cSingleList)
        InitializeSettingsListData()
    End Sub

    ''' <summary>
    ''' Reads only the first eight characters: year from 1 to 4, month from 5 to 6, day from 7 to 8.
    ''' A shorter or non-numeric start raises an error and returns Date's default value. DateSerial
    ''' rolls an out-of-range month or day forward instead of failing.
    ''' </summary>
    Public Function GetFormattedDateFromListCreatedDate(ByVal strDate As String) As Date
10:     Const cstrFunctionGetFormattedDate As String = "DBSettings.GetFormattedDateFromListCreatedDate"
        On Error GoTo Proc_Err

        GetFormattedDateFromListCreatedDate = Nothing

        Dim strD1 As String
20:     strD1 = Left(strDate, 8)
        Dim strD2 As String, strD3 As String
30:     strD3 = Right(strD1, 4)
40:     strD2 = Left(strD1, 4)

50:     GetFormattedDateFromListCreatedDate = DateSerial(CInt(strD2), CInt(Left(strD3, 2)), CInt(Right(strD3, 2)))

60:     Exit Function
Proc_Err:
70:     subGlobalErrorHandler(Err, Erl, cstrFunctionGetFormattedDate, "")
    End Function

    ''' <summary>
    ''' Returns True only when the full load finishes. Every early exit, cancel, failed upgrade or
    ''' error returns False.
    ''' </summary>
    Public Function LoadGlobalSettings(Optional ByVal blnSkipCheck As Boolean = False) As Boolean
10:     Const cstrFunctionCheckSetup As String = "Global.LoadGlobalSettings"

        ' A new install shows the database settings dialog first, unless the check is skipped or a
        ' non-admin runs inside the Outlook manager add-in.
        On Error GoTo Proc_Err

20:     Dim DataTable As DataTable = Nothing
30:     Dim i As Integer = 0
40:     Dim hasSuccessfullyFoundConnection As Boolean = False

50:     If IsNewInstall Then
60:         If blnSkipCheck Then Exit Function
70:         If IsAdminMode() Then blnCreateNewDB = True : blnDBConfigureFromSettings = False

            ' Only OK goes on to the load. Any other result returns False, and the form reference
            ' is dropped either way.
            Dim result As DialogResult = DialogResult.Cancel

90:         iAdminSections = eAdminSections.DatabaseSettings
100:        fManagerSettingsDB = New frmManagerSettingsDB

110:        result = fManagerSettingsDB.ShowDialog
120:        If result <> DialogResult.OK Then
130:            fManagerSettingsDB = Nothing
140:            Exit Function
150:
            Else
160:            fManagerSettingsDB = Nothing
            End If

170:        If IsAdminMode() Then subSendMessage("1")
180:
190:
        End If

        ' If tCustomFields exists, the schema counts as current. Otherwise admin mode may upgrade
        ' and try again. A second upgrade pass ends the loop, so it cannot repeat forever.
        While 1 = 1
200:        If CheckIfTableExists("tCustomFields") Then
                ' Everything is read before any schema change. The collections built at the end
                ' depend on the Projects and Tasks read here.
                Dim strQuery As String
210:            strQuery = "SELECT * FROM tProjects ORDER BY ProjectName"
                ' If a table returns Nothing it is skipped, so the constructor defaults stay in
                ' place for that section.
                DataTable = fncReturnDBRecordset(strQuery, Nothing, True, False)
220:            If Not DataTable Is Nothing Then
230:                Me.Projects.FromRecordset(DataTable)
240:
                End If

250:            strQuery = "SELECT * FROM tActivities ORDER BY Project"
                DataTable = fncReturnDBRecordset(strQuery, Nothing, True, False)
260:            If Not DataTable Is Nothing Then
270:                Me.Tasks.FromRecordset(DataTable)
280:
                End If

290:            strQuery = "SELECT * FROM tMembers ORDER BY Name"
                DataTable = fncReturnDBRecordset(strQuery, Nothing, True, False)
300:            If Not DataTable Is Nothing Then
310:                Me.Members.FromRecordset(DataTable)
320:
                End If

330:            strQuery = "SELECT * FROM tGeneralSettings"
                DataTable = fncReturnDBRecordset(strQuery, Nothing, True, False)
340:            If Not DataTable Is Nothing Then
350:                Me.GeneralSettings.FromRecordset(DataTable)
360:
                End If

370:            strQuery = "SELECT * FROM tNotificationTemplates"
                DataTable = fncReturnDBRecordset(strQuery, Nothing, True, False)
380:            If Not DataTable Is Nothing Then
390:                Me.MessageTemplates.FromRecordset(DataTable)
400:
                End If

410:            strQuery = "SELECT * FROM tCustomFields"
                DataTable = fncReturnDBRecordset(strQuery, Nothing, True, False)
420:            If Not DataTable Is Nothing Then
430:                Me.objCustomFields.FromRecordset(DataTable)
440:
                End If

450:            strQuery = "SELECT * FROM tCustomLists"
                DataTable = fncReturnDBRecordset(strQuery, Nothing, True, False)
460:            If Not DataTable Is Nothing Then
470:                Me.objCustomLists.FromRecordset(DataTable)
480:
                End If

490:            If objMySettings.DBChoice = enReportTo.ReportToMSSQL Or objMySettings.DBChoice = enReportTo.ReportToAzure Then
500:                If Not DoesFieldExist("tCustomLists", "CustomListMandatory") Then
510:                    AddNewFieldCustomListTable()
520:
                    End If
530:
                End If


570:
                ' Only admin mode stamps a missing install date. Otherwise the date falls back to
                ' 61 days before now.
                Dim strInstallDate As String
580:            strInstallDate = Trim(GeneralSettings.GetValue("tpoDBCD", VariantType.String))
590:            If strInstallDate = "" Then
600:                If IsAdminMode() Then
610:                    GeneralSettings.SetValue("tpoDBCD", fncEncrypt(mCommonCodes.ToTeamTimeSheetDateFormat(Now)))
620:                    SaveGlobalSettings(eAdminSections.GeneralSettings)
630:
                    End If
640:
                End If


650:            Me.InstallDate = GetInstallDateFromString(GeneralSettings.GetValue("tpoDBCD", VariantType.String))
                ' The licence of this line is kept in the user's registry (cMySettings.ReadSettings).

700:            Me.ProjectTitle = Trim(GeneralSettings.GetValue("tpoProjectTitle", VariantType.String))
710:            If Me.ProjectTitle = "" Then Me.ProjectTitle = "Project"
720:            Me.ActivityTitle = Trim(GeneralSettings.GetValue("tpoActivityTitle", VariantType.String))
730:            If Me.ActivityTitle = "" Then Me.ActivityTitle = "Activity"

740:            Call LoadTasksProjectsCollection()
750:            Call mDataStructure.subLoadDefaultTemplates(Me.MessageTemplates)
760:            Call subGetCurrentUser()

770:            WriteSettingToRegistry("", "CurrentUser", strCurrentUserName)
780:            hasSuccessfullyFoundConnection = True
790:            Exit While
            Else
800:            If blnSkipCheck Then Exit Function
810:            If IsAdminMode() Then
820:                If Not adcConnection Is Nothing Then
                        ' The message box has only an OK button. After a successful upgrade the
                        ' connection is closed so the next pass reads the new schema.
                        Dim msgResult As MsgBoxResult
830:                    msgResult = MsgBox("It seems you have just upgraded to a new version of Personal TimeSheet. Your existing timesheet database needs to be upgraded to work with the new version. Click OK to continue with the upgrade process", MsgBoxStyle.Information, "Personal TimeSheet for Outlook")
840:                    If msgResult = MsgBoxResult.Ok Then
850:                        If UpgradeToV8Database() Then
860:                            i = i + 1
870:                            If i >= 2 Then GoTo exit_proc
880:                            subCloseConnection()
890:
                            Else
910:                            GoTo exit_proc
                            End If
                        Else
920:                        GoTo exit_proc
                        End If
                    Else
930:                    GoTo exit_proc
                    End If
940:
                Else
950:                subSendMessage("The upgrade process to version 7 has to be first completed from Personal TimeSheet Manager tool")
960:                GoTo exit_proc
                End If
            End If

        End While

' The flag is set only just before Exit While, so every GoTo here returns False.
exit_proc:
970:
980:    Return hasSuccessfullyFoundConnection

990:    Exit Function
' The return value is never assigned on this path, so errors return False.
Proc_Err:
1000:   subGlobalErrorHandler(Err, Erl, cstrFunctionCheckSetup, "")
    End Function

    ''' <summary>
    ''' An empty string means no recorded install, and the result is 61 days before now. A decrypt
    ''' or parse error returns Date's default value.
    ''' </summary>
    Private Function GetInstallDateFromString(ByVal strDate As String) As Date
10:     Const cstrFunctionName As String = "Global.GetInstallDateFromString"
        On Error GoTo Proc_Err


20:     If Not strDate = "" Then
            Dim dtInstallDate As Date

30:         Dim strDecryptDate As String = fncDecrypt(strDate)
40:         dtInstallDate = mCommonCodes.GetDateFromString(strDecryptDate)

50:         Return dtInstallDate
        Else
60:         Return DateAdd("d", -61, Now)
70:
        End If
80:

90:     Exit Function
Proc_Err:
100:    subGlobalErrorHandler(Err, Erl, cstrFunctionName, "")
    End Function


    ''' <summary>
    ''' True in the Manager program (not the add-in or the client), which administers the database:
    ''' taken from the name of the program that was started.
    ''' </summary>
    Public Shared AdminMode As Boolean = InStr(System.IO.Path.GetFileName(Environment.GetCommandLineArgs()(0)), "Manager", CompareMethod.Text) > 0

    Private Function IsAdminMode() As Boolean
        Return AdminMode
    End Function

End Class
