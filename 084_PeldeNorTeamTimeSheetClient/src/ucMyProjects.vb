' Copied from the SharePoint line's client (034) and joined to the database line's library (010).
Imports PeldeNor.TeamTimeSheetCommon

''' <summary>
''' Lets a member browse projects, view project and activity details, and pick which activities they
''' track per project. Choices are held in MyProjectsTasks and written out by SaveGlobalSettings.
''' </summary>
Public Class ucMyProjects
    ''' <summary>
    ''' Keyed by project name (the same string kept in lstTasks.Tag). Each entry holds that
    ''' project's checked activities.
    ''' </summary>
    Private MyProjectsTasks As cTasksPerProjectList

    Private blnKeyDownMouseDown As Boolean
    ''' <summary>
    ''' Gates chkSelectAllTasks_CheckedChanged. lvProjects_ItemClick clears it while it resets the
    ''' checkbox, so that reset does not uncheck every activity of the newly shown project.
    ''' </summary>
    Private blnSelectAllTasksFunctionality As Boolean
    ''' <summary>
    ''' Loaded from tpoProjectTaskCustomizable; any nonzero value counts as True. When False,
    ''' lstTasks stays empty and hidden, and SaveGlobalSettings replaces the member's choices with
    ''' the full global project list.
    ''' </summary>
    Private blnChoiceForTask As Boolean
    Private blnMemberCanAddNewTask As Boolean
    ''' <summary>
    ''' These three flags record which global sections were changed here, so SaveGlobalSettings
    ''' writes only the Projects, Tasks or Users section that needs it.
    ''' </summary>
    Private blnNewProjectAdded As Boolean
    Private blnNewTaskAdded As Boolean
    Private blnRateUpdated As Boolean

    ''' <summary>
    ''' The current project's checks must be captured first, because they are only copied into
    ''' MyProjectsTasks when another project is selected or Select All is toggled. Returns True only
    ''' when every step completes.
    ''' </summary>
    Public Function SaveGlobalSettings() As Boolean
10:     On Error GoTo ErrorHandler
20:     GetAllSelectedTasksforCurrentProject()
30:     If Not blnChoiceForTask Then
40:         MyProjectsTasks = New cTasksPerProjectList
50:         MyProjectsTasks.FromString(objGlobalSettings.Projects.ToTextClient)
        Else
70:         UpdateMyProjectTasksList(MyProjectsTasks)
        End If
90:     objMySettings.MyProjectsTasks = MyProjectsTasks
100:    SynchNonCustomizableSettingsFromDBToLocal(False, False)
110:    objMySettings.SaveSettings()

120:    If blnNewProjectAdded Then
130:        objGlobalSettings.SaveGlobalSettings(eAdminSections.Projects)
        End If

150:    If blnNewTaskAdded Then
160:        objGlobalSettings.SaveGlobalSettings(eAdminSections.Tasks)
        End If

180:    If blnRateUpdated Then
190:        objGlobalSettings.SaveGlobalSettings(eAdminSections.Members)
        End If

210:    SaveGlobalSettings = True
220:    Exit Function

' On any error the function result keeps its default of False.
ErrorHandler:
230:    Call subGlobalErrorHandler(Err, Erl, "MyProjects.SaveGlobalSettings", "")
    End Function

    ''' <summary>
    ''' Rebuilds the control from settings. Runs on Load, then shows the first project, if any, so
    ''' the detail frames are never blank while projects exist.
    ''' </summary>
    Private Sub subGetSettings()
10:     On Error GoTo ErrorHandler

30:     lvProjects.Items.Clear()
50:     lblAllProjects.Text = "Available " & objMySettings.ProjectTitle & " List"
60:     lblSelectTask.Text = "Select " & objMySettings.ActivityTitle & " for the selected " & objMySettings.ProjectTitle
70:     MyProjectsTasks = New cTasksPerProjectList
80:     MyProjectsTasks.FromString(objMySettings.ProjectsTasksList)

        Dim pProject As cProject
        Dim blnDisplay As Boolean

90:     For Each pProject In objGlobalSettings.Projects.dicList.Values
100:        blnDisplay = True

180:        If blnDisplay Then
190:            lvProjects.Items.Add(pProject.Project, pProject.Project, "project")
            End If
        Next

230:    If DoesCurrentUserHaveAdminAccessPermission("tpoAllowMemberAddTask") Then
240:        cmdNewTask.Visible = True
        Else
290:        cmdNewTask.Visible = False
        End If

310:    cmdMyRate.Visible = False
320:    If objGlobalSettings.GeneralSettings.GetValue("tpoAllowMemberToChangeRate", VariantType.Integer) <> 0 Then
330:        cmdMyRate.Visible = True
        End If

350:    blnChoiceForTask = objGlobalSettings.GeneralSettings.GetValue("tpoProjectTaskCustomizable", VariantType.Integer)

360:    If Not blnChoiceForTask Then
370:        chkSelectAllTasks.Visible = False
        End If

390:    If lvProjects.Items.Count > 0 Then
400:        lvProjects_ItemClick(lvProjects.Items(0).Text)
        End If

        ' Both lists fill the panel at the same spot. Only one is visible at a time, chosen per
        ' project in lvProjects_ItemClick by blnChoiceForTask.
        lstTasks.Dock = DockStyle.Fill
        lstTasks1.Dock = DockStyle.Fill

430:    Exit Sub

ErrorHandler:
440:    Call subGlobalErrorHandler(Err, Erl, "MyProjects.subGetSettings", "")
    End Sub

    Private Sub ucMyProjects_Load(sender As Object, e As EventArgs) Handles Me.Load
        subGetSettings()
    End Sub

    ''' <summary>
    ''' Late bound, so lstBox must expose SetItemChecked, as a CheckedListBox does. A plain ListBox
    ''' such as lstTasks1 raises an error, which goes to the handler.
    ''' </summary>
    Private Sub SelectAllItemsInListBox(ByRef lstBox As Object, blnSelectAll As Boolean)
20:     On Error GoTo ErrorHandler

30:     If lstBox.Items.Count > 0 Then
            Dim intCounter As Integer
40:         If blnSelectAll Then
50:             For intCounter = 0 To lstBox.Items.Count - 1
60:                 lstBox.SetItemChecked(intCounter, True)
                Next intCounter
            Else
90:             For intCounter = 0 To lstBox.Items.Count - 1
100:                lstBox.SetItemChecked(intCounter, False)
                Next intCounter
            End If
        End If

140:    Exit Sub

ErrorHandler:
150:    Call subGlobalErrorHandler(Err, Erl, "MyProjects.SelectAllItemsInListBox", "")
    End Sub

    ''' <summary>
    ''' After checking or unchecking all items, the result is captured at once, so it is kept even
    ''' if no other project is clicked before saving.
    ''' </summary>
    Private Sub chkSelectAllTasks_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkSelectAllTasks.CheckedChanged
        If blnSelectAllTasksFunctionality Then
            SelectAllItemsInListBox(lstTasks, chkSelectAllTasks.Checked)
            GetAllSelectedTasksforCurrentProject()
        End If
    End Sub

    ''' <summary>
    ''' Reverses the "Not Specified" text written by lvProjects_ItemClick. That text and an empty
    ''' string both give the default Date value, and so does an error.
    ''' </summary>
    Private Function GetValidDate(ByVal strTextDate As String) As Date
10:     On Error GoTo ErrorHandler

20:     If strTextDate <> "Not Specified" And strTextDate <> "" Then
30:         GetValidDate = GetCuluturedDate(strTextDate)
        End If
50:     Exit Function

ErrorHandler:
60:     Call subGlobalErrorHandler(Err, Erl, "MyProjects.GetValidDate", "")
    End Function

    ''' <summary>
    ''' Replaces objSelectedTasks.dicList, so earlier selections for that project are discarded.
    ''' Global task keys are the project name directly followed by the activity name with no
    ''' separator, e.g. "Alpha" &amp; "Design" gives "AlphaDesign". A duplicate activity name is
    ''' stored once, the first time.
    ''' </summary>
    Private Sub FromComboOrList(ByRef objSelectedTasks As cTasksPerProject, cmbCombo As Object)
        Dim intCounter As Integer
        Dim objTask As cTasksClient
        Dim strProject As String

50:     On Error GoTo ErrorHandler

60:     objSelectedTasks.dicList = New Dictionary(Of String, cTasksClient)
70:     If cmbCombo.Items.Count > 0 Then
80:         For intCounter = 0 To cmbCombo.CheckedItems.Count - 1
90:             objTask = New cTasksClient
100:            objTask.Activity = cmbCombo.CheckedItems.Item(intCounter)

110:            strProject = lstTasks.Tag & objTask.Activity
120:            objTask.DueDate = GetDueDate(strProject)
130:            objTask.Rate = GetRate(strProject)

140:            If Not objSelectedTasks.dicList.ContainsKey(objTask.Activity) Then
150:                objSelectedTasks.dicList.Add(objTask.Activity, objTask)
                End If
            Next intCounter
        End If
190:    objTask = Nothing
200:    Exit Sub

ErrorHandler:
210:    Call subGlobalErrorHandler(Err, Erl, "MyProjects.FromComboOrList", "")
    End Sub

    ''' <summary>
    ''' Returns the default Date when strTask is not a key of the global task list.
    ''' </summary>
    Public Function GetDueDate(ByVal strTask As String) As Date
20:     On Error GoTo ErrorHandler
        Dim dueTask As cTask

30:     If objGlobalSettings.Tasks.dicList.ContainsKey(strTask) Then
40:         dueTask = objGlobalSettings.Tasks.dicList(strTask)
50:         GetDueDate = dueTask.DueDate
        End If
70:     dueTask = Nothing
80:     Exit Function
ErrorHandler:
90:     Call subGlobalErrorHandler(Err, Erl, "cTasksPerProject.GetDueDate", "")
    End Function

    ''' <summary>
    ''' Returns 0 when strTask is not a key of the global task list.
    ''' </summary>
    Public Function GetRate(ByVal strTask As String) As Double
20:     On Error GoTo ErrorHandler
        Dim rateTask As cTask
30:     If objGlobalSettings.Tasks.dicList.ContainsKey(strTask) Then
40:         rateTask = objGlobalSettings.Tasks.dicList(strTask)
50:         GetRate = rateTask.Rate
        End If
70:     rateTask = Nothing
80:     Exit Function
ErrorHandler:
90:     Call subGlobalErrorHandler(Err, Erl, "cTasksPerProject.GetRate", "")
    End Function

    ''' <summary>
    ''' Errors from the dialog are ignored. Only an OK result marks the Users section to be saved
    ''' later.
    ''' </summary>
    Private Sub cmdMyRate_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdMyRate.Click
10:     On Error Resume Next
        Dim frmMyRates As New frmMyRate
30:     If frmMyRates.ShowDialog() = Windows.Forms.DialogResult.OK Then
50:         blnRateUpdated = True
        End If
        frmMyRates.Close()
        frmMyRates = Nothing
60:     Err.Clear()
    End Sub

    ''' <summary>
    ''' Defaults the coordinator to the current user, the project to the one shown and the due date
    ''' to seven days from now. The project name can be edited only with tpoAllowMemberAddProject. A
    ''' rate that does not convert to Double is stored as 0. A new project is created only when
    ''' access control and member project adding are both enabled, and an existing task key is never
    ''' overwritten.
    ''' </summary>
    Private Sub cmdNewTask_Click(sender As Object, e As EventArgs) Handles cmdNewTask.Click
10:     On Error GoTo ErrorHandler

20:     Dim frmNew As New frmNewTask
30:     frmNew.txtCoordinator.Text = strCurrentUserName
40:     frmNew.txtProject.Text = lstTasks.Tag
50:     frmNew.dtpDueDate.Value = DateAdd(DateInterval.Day, 7, Now)
60:     If DoesCurrentUserHaveAdminAccessPermission("tpoAllowMemberAddProject") Then
70:         frmNew.txtProject.ReadOnly = False
        Else
90:         frmNew.txtProject.ReadOnly = True
        End If

110:    If frmNew.ShowDialog = Windows.Forms.DialogResult.OK Then
120:        If frmNew.txtActivityName.Text <> "" Then

140:            Dim objTask As New cTask

150:            With objTask
160:                .ActivityName = frmNew.txtActivityName.Text
170:                .Project = frmNew.txtProject.Text
180:                On Error Resume Next
190:                .Rate = CDbl(frmNew.txtRate.Text)
200:                If Err.Number <> 0 Then
210:                    .Rate = 0
                    End If
230:                On Error GoTo ErrorHandler
240:                .Coordinator = frmNew.txtCoordinator.Text
250:                .DueDate = frmNew.dtpDueDate.Value
                End With

270:            If objGlobalSettings.GeneralSettings.GetValue("tpoEnableAccessControl", VariantType.Integer) <> 0 And objGlobalSettings.GeneralSettings.GetValue("tpoAllowMemberAddProject", VariantType.Integer) <> 0 Then
280:                If Not objGlobalSettings.Projects.dicList.ContainsKey(objTask.Project) Then
300:                    Dim objProject As New cProject
310:                    With objProject
320:                        .Project = objTask.Project
330:                        .Manager = objTask.Coordinator
                        End With
340:                    objGlobalSettings.Projects.dicList.Add(objProject.Project, objProject)
350:                    blnNewProjectAdded = True
360:                    objProject = Nothing
                    End If
                End If
390:            If Not objGlobalSettings.Tasks.dicList.ContainsKey(objTask.Project & objTask.ActivityName) Then
400:                objGlobalSettings.Tasks.dicList.Add(objTask.Project & objTask.ActivityName, objTask)
410:                blnNewTaskAdded = True
                End If

430:            objGlobalSettings.LoadTasksProjectsCollection()

440:            If lvProjects.SelectedItems IsNot Nothing Then
450:                Dim strCurrentProject As String = ""
460:                strCurrentProject = lstTasks.Tag
470:                On Error GoTo ErrorHandler
480:                If strCurrentProject <> "" Then
490:                    lvProjects_ItemClick(strCurrentProject)
                    End If
510:                If blnChoiceForTask Then
520:                    CheckAddedItem(lstTasks, objTask.ActivityName)
                    End If
                End If
550:            objTask = Nothing

            End If

        End If

570:    On Error Resume Next
580:    frmNew.Close()
590:    frmNew = Nothing
600:    Me.ParentForm.Focus()

610:    Err.Clear()

620:    Exit Sub
ErrorHandler:
630:    Call subGlobalErrorHandler(Err, Erl, "MyProjects.cmdNewTask_Click", "")
    End Sub

    ''' <summary>
    ''' Matches without regard to case and checks only the first match. CheckTaskInList does the
    ''' opposite in both respects.
    ''' </summary>
    Private Sub CheckAddedItem(ByRef lstBox As Object, strItem As String)
10:     On Error GoTo ErrorHandler

30:     If lstBox.Items.Count > 0 Then
            Dim intCounter As Integer
40:         For intCounter = 0 To lstBox.Items.Count - 1
50:             If (UCase(lstBox.Items(intCounter))) = UCase(strItem) Then
60:                 lstBox.SetItemChecked(intCounter, True)
70:                 Exit For
                End If
            Next intCounter
        End If

110:    Exit Sub

ErrorHandler:
120:    Call subGlobalErrorHandler(Err, Erl, "MyProjects.CheckAddedItem", "")
    End Sub

    ''' <summary>
    ''' Looks the task up by project name plus activity first, then by the bare activity name. If
    ''' neither key exists, the task fields keep the values cleared by lvProjects_ItemClick.
    ''' </summary>
    Private Sub ShowInfoForSelectedTask(lstBox As ListBox)
10:     On Error GoTo ErrorHandler
        Dim strActivity As String
        Dim strDueDate As String
        Dim objTask As cTask

40:     If lstBox.Items.Count > 0 Then
50:         If lstBox.SelectedItem IsNot Nothing Then
60:             strActivity = lstBox.Tag & lstBox.SelectedItem
80:             If strActivity <> "" Then
100:                If objGlobalSettings.Tasks.dicList.ContainsKey(strActivity) Then
110:                    objTask = objGlobalSettings.Tasks.dicList(strActivity)
120:                    If Not IsEmptyDate(objTask.DueDate) Then
130:                        strDueDate = objTask.DueDate
                        Else
150:                        strDueDate = "Not Specified"
                        End If

170:                    frameSelectedTask.Text = objMySettings.ActivityTitle & " : " & objTask.ActivityName
180:                    txtTaskCoordinator.Text = objTask.Coordinator
190:                    txtTaskRate.Text = objTask.Rate

200:                    txtDueDate.Text = strDueDate

210:                    objTask = Nothing
                    Else
230:                    strActivity = lstBox.SelectedItem
240:                    If objGlobalSettings.Tasks.dicList.ContainsKey(strActivity) Then
250:                        objTask = objGlobalSettings.Tasks.dicList(strActivity)
260:                        If Not IsEmptyDate(objTask.DueDate) Then
270:                            strDueDate = objTask.DueDate
                            Else
290:                            strDueDate = "Not Specified"
                            End If
310:                        frameSelectedTask.Text = objMySettings.ActivityTitle & " : " & objTask.ActivityName
320:                        txtTaskCoordinator.Text = objTask.Coordinator
330:                        txtTaskRate.Text = objTask.Rate
340:                        txtDueDate.Text = strDueDate

350:                        objTask = Nothing
                        End If
                    End If
                End If
            End If
        End If
430:    Exit Sub
ErrorHandler:
440:    Call subGlobalErrorHandler(Err, Erl, "MyProjects.ShowInfoForSelectedTask", "")
    End Sub

    Private Sub lstTasks_KeyDown(sender As Object, e As KeyEventArgs) Handles lstTasks.KeyDown
        blnKeyDownMouseDown = True
    End Sub

    Private Sub lstTasks_MouseDown(sender As Object, e As MouseEventArgs) Handles lstTasks.MouseDown
        blnKeyDownMouseDown = True
    End Sub

    Private Sub lstTasks_SelectedIndexChanged(sender As Object, e As EventArgs) Handles lstTasks.SelectedIndexChanged
        ShowInfoForSelectedTask(lstTasks)
    End Sub

    ''' <summary>
    ''' Rebuilds the shown project's entry from the on-screen fields, so the dates depend on the
    ''' text written by lvProjects_ItemClick. When no project has been shown yet (empty Tag),
    ''' nothing is stored.
    ''' </summary>
    Private Sub GetAllSelectedTasksforCurrentProject()
10:     On Error GoTo ErrorHandler

30:     Dim objTasksClient As New cTasksPerProject
40:     objTasksClient.Project.ListName = lstTasks.Tag
50:     objTasksClient.Project.StartDate = GetValidDate(txtStartDate.Text)
60:     objTasksClient.Project.FinishDate = GetValidDate(txtFinishDate.Text)

70:     objTasksClient.Project.intColorCode = CInt(picProjectColor.Tag)
80:     objTasksClient.Project.Rate = fNZ(txtProjectRate.Text, VariantType.Double, False)
        ' With blnChoiceForTask False, lstTasks is empty, so this stores an empty activity set.
        FromComboOrList(objTasksClient, lstTasks)

90:     On Error Resume Next
100:    If objTasksClient.Project.ListName <> "" Then
110:        If MyProjectsTasks.dicList.ContainsKey(objTasksClient.Project.ListName) Then
120:            MyProjectsTasks.dicList(objTasksClient.Project.ListName) = objTasksClient
            Else
140:            MyProjectsTasks.dicList.Add(objTasksClient.Project.ListName, objTasksClient)
            End If
        End If
170:    Err.Clear()
180:    objTasksClient = Nothing
190:    Exit Sub
ErrorHandler:
200:    Call subGlobalErrorHandler(Err, Erl, "MyProjects.GetAllSelectedTasksforCurrentProject", "")
    End Sub

    Private Sub lstTasks1_SelectedIndexChanged(sender As Object, e As EventArgs) Handles lstTasks1.SelectedIndexChanged
        ShowInfoForSelectedTask(lstTasks1)
    End Sub

    ''' <summary>
    ''' Captures the outgoing project's checks before the list is reloaded. Reversing these two
    ''' calls would save the new project's list under the new Tag and lose the edits.
    ''' </summary>
    Private Sub lvProjects_ItemSelectionChanged(sender As Object, e As ListViewItemSelectionChangedEventArgs) Handles lvProjects.ItemSelectionChanged
        GetAllSelectedTasksforCurrentProject()
        lvProjects_ItemClick(e.Item.Text)
    End Sub

    ''' <summary>
    ''' Not an event handler; it is called with a project name. An unknown name makes the dictionary
    ''' lookup fail and goes to the handler.
    ''' </summary>
    Private Sub lvProjects_ItemClick(strProject As String)
10:     On Error GoTo ErrorHandler

        Dim tmpDate As String
        Dim objTasks As cSingleList
        Dim adminProject As cProject
        Dim strProjectCode As String

60:     adminProject = objGlobalSettings.Projects.dicList(strProject)
70:     strProjectCode = adminProject.ProjectCode
80:     If strProjectCode <> "" Then
            ' For example, code "X1" gives " (X1)"; an empty code adds nothing.
            strProjectCode = " (" & strProjectCode & ")"
        End If

90:     frameSelectedProject.Text = objMySettings.ProjectTitle & " : " & adminProject.Project & strProjectCode
100:    txtProjectManager.Text = adminProject.Manager
110:    txtProjectRate.Text = adminProject.Rate

120:    If IsEmptyDate(adminProject.StartDate) Then
130:        tmpDate = "Not Specified"
        Else
150:        tmpDate = FormatDateTime(adminProject.StartDate, DateFormat.ShortDate)
        End If
170:    txtStartDate.Text = tmpDate

180:    If IsEmptyDate(adminProject.FinishDate) Then
190:        tmpDate = "Not Specified"
        Else
210:        tmpDate = FormatDateTime(adminProject.FinishDate, DateFormat.ShortDate)
        End If
230:    txtFinishDate.Text = tmpDate
240:    txtDescription.Text = adminProject.Description
250:    picProjectColor.BackColor = GetOleColorFromColorIndex(adminProject.ColorCode)
260:    picProjectColor.Tag = adminProject.ColorCode
270:    adminProject = Nothing

280:    frameSelectedTask.Text = ""
290:    txtTaskCoordinator.Text = ""
300:    txtTaskRate.Text = ""
310:    txtDueDate.Text = ""

        lstTasks.Items.Clear()

320:    blnKeyDownMouseDown = False
330:    If objGlobalSettings.AllTasksProjects.ContainsKey(strProject) Then
340:        objTasks = objGlobalSettings.AllTasksProjects.Item(strProject)
350:        If objTasks IsNot Nothing Then
                ' The project name in Tag is the key prefix for task lookups and the key into
                ' MyProjectsTasks.
                lstTasks.Tag = strProject
380:            lstTasks1.Tag = strProject

390:            If blnChoiceForTask Then
400:                lblSelectTask.Text = "Select your own " & objMySettings.ActivityTitle & " list for " & objMySettings.ProjectTitle & " '" & strProject & "'"
410:                lstTasks.Visible = True
420:                lstTasks1.Visible = False
430:                objTasks.PopulateListBox(lstTasks, False)

440:                SetSelectedTasks(strProject, objTasks)
                Else
460:                lblSelectTask.Text = "Available activities for " & objMySettings.ProjectTitle & " '" & strProject & "'"

470:                lstTasks.Visible = False
480:                lstTasks1.Visible = True
490:                objTasks.PopulateListBox(lstTasks1, False)
                End If
            End If
        End If

530:    blnSelectAllTasksFunctionality = False
540:    chkSelectAllTasks.Checked = False
550:    blnSelectAllTasksFunctionality = True
560:    objTasks = Nothing

570:    Exit Sub
ErrorHandler:
580:    Call subGlobalErrorHandler(Err, Erl, "MySettings.lvProjects_ItemClick", "")
    End Sub

    ''' <summary>
    ''' Removes entries whose due date falls on an earlier calendar day than today. A task due today
    ''' stays. Keys are collected first because a Dictionary cannot be changed while it is
    ''' enumerated. Removal uses each pair's Value as the key.
    ''' </summary>
    Public Sub HideDueDatePassedTasks(ByRef objSelectedTasks As cSingleList)
        Dim objTask As cTask
        Dim objPair As cPair
        Dim strTask As String
40:     Dim colRemove As New Collection
50:     On Error GoTo ErrorHandler

60:     For Each objPair In objSelectedTasks.dicList.Values
70:         strTask = objPair.Value

80:         On Error Resume Next
            ' Reset before the lookup so a missing key, whose error is ignored, does not leave the
            ' previous task in objTask.
            objTask = Nothing
90:         objTask = objGlobalSettings.Tasks.dicList(strTask)
100:        Err.Clear()

110:        If Not objTask Is Nothing Then
120:            If Not IsEmptyDate(objTask.DueDate) Then
130:                If DateDiff(DateInterval.Day, objTask.DueDate, Now) > 0 Then
140:                    colRemove.Add(strTask)
                    End If
                End If
            End If

        Next objPair

190:    If colRemove.Count > 0 Then
            Dim one As String
210:        For Each one In colRemove
220:            objSelectedTasks.dicList.Remove(one)
            Next one
        End If

250:    Exit Sub
ErrorHandler:
260:    Call subGlobalErrorHandler(Err, Erl, "MySettings.HideDueDatePassedTasks", "")
    End Sub

    ''' <summary>
    ''' Re-checks only saved activities that still exist in the project's current list. Any others
    ''' are not shown and are dropped on the next capture.
    ''' </summary>
    Private Sub SetSelectedTasks(ByVal strProject As String, objDBTasks As cSingleList)
10:     On Error GoTo ErrorHandler

        Dim objPairClient As cTasksClient
        Dim objTasksPerProject As cTasksPerProject

50:     If MyProjectsTasks.dicList.ContainsKey(strProject) Then
60:         objTasksPerProject = MyProjectsTasks.dicList(strProject)

70:         If objTasksPerProject.dicList.Count > 0 Then
80:             If objDBTasks.dicList.Count > 0 Then
90:                 For Each objPairClient In objTasksPerProject.dicList.Values
110:                    If objDBTasks.dicList.ContainsKey(objPairClient.Activity) Then
120:                        CheckTaskInList(objPairClient.Activity, lstTasks)
                        End If
                    Next
                End If
            End If

170:        objTasksPerProject = Nothing

        End If

190:    Exit Sub
ErrorHandler:
200:    Call subGlobalErrorHandler(Err, Erl, "MProjects.SetSelectedTasks", "")
    End Sub

    ''' <summary>
    ''' Exact, case-sensitive match. Every matching item is checked.
    ''' </summary>
    Private Sub CheckTaskInList(strActivityName As String, ByRef listField As CheckedListBox)
10:     On Error GoTo ErrorHandler

        Dim intCounter As Integer
30:     If listField.Items.Count > 0 Then
40:         For intCounter = 0 To listField.Items.Count - 1
50:             If strActivityName = CStr(listField.Items(intCounter)) Then
60:                 listField.SetItemChecked(intCounter, True)
                End If
            Next intCounter
        End If

100:    Exit Sub
ErrorHandler:
110:    Call subGlobalErrorHandler(Err, Erl, "MyProjects.CheckTaskInList", "")
    End Sub

End Class
