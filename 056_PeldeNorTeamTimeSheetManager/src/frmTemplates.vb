' Copied from the SharePoint line's manager forms (021) and joined to the database line's library (010).
Option Strict Off
Option Explicit On

Imports PeldeNor.TeamTimeSheetCommon

Public Class frmTemplates
    Private Const FORM_CAPTION = "Administration Panel : "
    Private tmpMessageTemplates As cMessageTemplates

    ''' <summary>
    ''' Each tag list pairs with its _DESC constant by position. The n-th ';'-separated tag is
    ''' described by the n-th vbCrLf-separated line, so both must keep the same count and order.
    ''' This list has 22 tags and 22 description lines. If there are fewer lines than tags,
    ''' PopulateList fails and shows both strings in a message box.
    ''' </summary>
    Private Const TAGS_REPORTED_ITEM = "PRO_REPORTED_ID;PRO_PROJECT;PRO_ACTIVITY;PRO_CREATION_TIME;PRO_SUBJECT;PRO_COMPANIES;PRO_CATEGORIES;" & _
                                       "PRO_BILLINGINFORMATION;PRO_DURATION;PRO_BODY;PRO_START;PRO_DUE_OR_END;PRO_REPORTED_DATE;PRO_MEMBER;" & _
                                       "PRO_TOTALCOST;PRO_APPROVED;PRO_APPROVEDBY;PRO_MANAGER;PRO_COORDINATOR;" & _
                                       "PRO_ACTIVITY_DUE_DATE;PRO_NOW;PRO_REPORTED_BY"
    Private Const TAGS_REPORTED_ITEM_DESC = "Unique Identification Number of the reported item" & vbCrLf & _
                                            "Project under which the item is reported under" & vbCrLf & _
                                            "Activity of the Project under which the item is reported under" & vbCrLf & _
                                            "Creation date/time of the reported item" & vbCrLf & _
                                            "Subject of the reported item" & vbCrLf & _
                                            "Outlook Companies value of the reported item" & vbCrLf & _
                                            "Outlook Categories value of the reported item" & vbCrLf & _
                                            "Outlook Billing Information value of the reported item" & vbCrLf & _
                                            "Duration or time work on the item" & vbCrLf & _
                                            "The Outlook body/note descriptio value of the item" & vbCrLf & _
                                            "The Start date/time of the item" & vbCrLf & _
                                            "The due or end date of the item" & vbCrLf & _
                                            "The reported date/time of the item" & vbCrLf & _
                                            "The member (user) who is reporting the item" & vbCrLf & _
                                            "The Total Cost of the reported item" & vbCrLf & _
                                            "Is this reported item approved/audited?" & vbCrLf & _
                                            "The name of the manager/staff who approved this reported item" & vbCrLf & _
                                            "The user/staff incharge of the project under which the item is reported" & vbCrLf & _
                                            "The user/staff incharge of the activity under which the item is reported" & vbCrLf & _
                                            "The due date of the Project/Activity under which the item is reported" & vbCrLf & _
                                            "The current date/time" & vbCrLf & _
                                            "The member who has reported the item"

    ''' <summary>
    ''' 3 tags, 3 description lines.
    ''' </summary>
    Private Const TAGS_NEW_PROJECTS_ADDED = "PRO_NEW_PROJECTS;PRO_ADMIN;PRO_NOW"
    Private Const TAGS_NEW_PROJECTS_ADDED_DESC = "New projects and their managers that are newly added" & vbCrLf & _
                                                 "The administrator who added that new projects" & vbCrLf & _
                                                 "The current date/time"

    ''' <summary>
    ''' 3 tags, 3 description lines.
    ''' </summary>
    Private Const TAGS_NEW_TASKS_ADDED = "PRO_NEW_TASKS;PRO_ADMIN;PRO_NOW"
    Private Const TAGS_NEW_TASKS_ADDED_DESC = "New Activities of the projects that are newly added" & vbCrLf & _
                                              "The administrator who added that new projects" & vbCrLf & _
                                              "The current date/time"


    ''' <summary>
    ''' 6 tags, 6 description lines.
    ''' </summary>
    Private Const TAGS_MANAGER_ASSIGNED = "PRO_MANAGER;PRO_PROJECT;PRO_NOW;PRO_ALL_ACTIVITIES;PRO_ADMIN;PRO_PROJECT_RATE"
    Private Const TAGS_MANAGER_ASSIGNED_DESC = "The manager to which a project is assigned" & vbCrLf & _
                                               "The name of the project that is being assigned" & vbCrLf & _
                                               "The current date/time" & vbCrLf & _
                                               "All Activities that come under the assigned project" & vbCrLf & _
                                               "The administrator who assigned the project to the manager" & vbCrLf & _
                                               "The rate of the assigned project"

    ''' <summary>
    ''' 8 tags, 8 description lines.
    ''' </summary>
    Private Const TAGS_COORDINATOR_ASSIGNED = "PRO_MANAGER;PRO_PROJECT;PRO_ACTIVITY;PRO_NOW;PRO_ADMIN;PRO_ACTIVITY_RATE;PRO_COORDINATOR;PRO_ACTIVITY_DUE_DATE"
    Private Const TAGS_COORDINATOR_ASSIGNED_DESC = "The manager of project under which the assigned activity falls under" & vbCrLf & _
                                                   "The name of the project under which the assigned activity comes under" & vbCrLf & _
                                                   "The name of the assigned activity" & vbCrLf & _
                                                   "The current date/time" & vbCrLf & _
                                                   "The administrator who assigned the activity to the coordinator" & vbCrLf & _
                                                   "The rate of the assigned activity" & vbCrLf & _
                                                   "The name of the person/staff to whom the the activity is assigned" & vbCrLf & _
                                                   "The due date of the activity"

    ''' <summary>
    ''' 6 tags, 6 description lines.
    ''' </summary>
    Private Const TAGS_REQUEST_TO_REPORT_ON_PROJECT = "PRO_MANAGER;PRO_PROJECT;PRO_PROJECT_RATE;PRO_NOW;PRO_ALL_ACTIVITIES;PRO_ADMIN"
    Private Const TAGS_REQUEST_TO_REPORT_ON_PROJECT_DESC = "The manager of project" & vbCrLf & _
                                                   "The name of the project for which request is being sent out to members to report" & vbCrLf & _
                                                   "The rate of the project" & vbCrLf & _
                                                   "The current date/time" & vbCrLf & _
                                                   "All Activities that falls under the project" & vbCrLf & _
                                                   "The administrator who is sending out the requests to the members"

    ''' <summary>
    ''' 8 tags, 8 description lines.
    ''' </summary>
    Private Const TAGS_REQUEST_TO_REPORT_ON_TASK = "PRO_MANAGER;PRO_PROJECT;PRO_ACTIVITY;PRO_PROJECT_RATE;PRO_ACTIVITY_RATE;PRO_NOW;PRO_ADMIN;PRO_ACTIVITY_DUE_DATE"
    Private Const TAGS_REQUEST_TO_REPORT_ON_TASK_DESC = "The manager of project" & vbCrLf & _
                                                        "The name of the project" & vbCrLf & _
                                                        "The name of the activity for which requests are send out to members to report" & vbCrLf & _
                                                        "The rate of the project" & vbCrLf & _
                                                        "The rate of the activity" & vbCrLf & _
                                                        "The current date/time" & vbCrLf & _
                                                        "The administrator who is sending out the requests to the members" & vbCrLf & _
                                                        "The due date of the activity"

    ''' <summary>
    ''' 3 tags, 3 description lines.
    ''' </summary>
    Private Const TAGS_REQUEST_MEMBER_TO_REPORT = "PRO_MEMBER;PRO_ADMIN;PRO_NOW"
    Private Const TAGS_REQUEST_MEMBER_TO_REPORT_DESC = "The particular member/user to which the request to report is sent" & vbCrLf & _
                                                        "The administrator who is requesting the member to report" & vbCrLf & _
                                                        "The current date/time"

    ''' <summary>
    ''' Sets up the single read-only column of the tag grid and fills it with group 1, the tags of
    ''' template 0, which is selected first. Under On Error Resume Next a failing step is skipped
    ''' and the rest still run.
    ''' </summary>
    Public Sub subSetCaptions()
        '10:
        On Error Resume Next
        '20:
        With fpsTags.ActiveSheet
            '30:
            .ColumnCount = 1
            '40:
            .OperationMode = FarPoint.Win.Spread.OperationMode.Normal
            '50:
            .RowHeaderVisible = False
            '60:
            .ColumnHeader.Cells(0, 0).Text = "Placeholder Variables"
            '70:
            .Columns(0).Width = fpsTags.Width - 25
            '80:
        End With
        '90:
        EnabledFullConstant(1)
        '100:
        Err.Clear()
    End Sub

    ''' <summary>
    ''' Fills the placeholder grid with one row per ';'-separated tag and attaches the matching
    ''' description line as a sticky note. Split of an empty string gives one empty element, so an
    ''' empty tag list still produces a single blank row. Any failure jumps to L0 and shows both
    ''' input strings.
    ''' </summary>
    Public Sub PopulateList(strKeywords As String, strKeywordsDescription As String)
        '10:
        Dim strTags() As String
        Dim strDescription() As String
        Dim intTagSize As Integer
        Dim intDescription As Integer
        Dim intLoopIndex As Integer
        '20:
        Dim dtItem As DataTable
        '30:
        On Error GoTo L0
        '40:
        Dim objListItems As ListViewItem
        '50:
        '60:
        '70:
        strTags = Split(strKeywords, ";")
        '80:
        intTagSize = UBound(strTags)
        '90:
        fpsTags.ActiveSheet.RowCount = intTagSize + 1
        '100:
        fpsTags.ActiveSheet.ClearRange(0, 0, 50, 0, True)
        '110:
        If intTagSize > 0 Then
            '120:
            strDescription = Split(strKeywordsDescription, vbCrLf)
            '130:
            intDescription = UBound(strDescription)
            '140:
            For intLoopIndex = LBound(strTags) To UBound(strTags)
                '150:
                fpsTags.ActiveSheet.SetText(intLoopIndex, 0, strTags(intLoopIndex))
                '160:
                fpsTags.ActiveSheet.Cells(intLoopIndex, 0).Note = strDescription(intLoopIndex)
                '170:
                fpsTags.ActiveSheet.Cells(intLoopIndex, 0).NoteStyle = FarPoint.Win.Spread.NoteStyle.StickyNote
                '180:
                fpsTags.ActiveSheet.Cells(intLoopIndex, 0).Locked = True
                '190:
            Next
            '200:
        Else
            '210:
            fpsTags.ActiveSheet.SetText(0, 0, strKeywords)
            '220:
            fpsTags.ActiveSheet.Cells(0, 0).Note = strKeywordsDescription
            '230:
            fpsTags.ActiveSheet.Cells(intLoopIndex, 0).NoteStyle = FarPoint.Win.Spread.NoteStyle.StickyNote
            '240:
        End If
        '250:
        Exit Sub
' Reached on any runtime error, most likely a description index past the end of strDescription
' when there are fewer description lines than tags.
L0:
        '260:
        If Err.Number Then
            '270:
            MsgBox(strKeywords & vbCrLf & strKeywordsDescription)
            '280:
        End If
        '290:
    End Sub

    Private Sub cmbTemplate_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbTemplate.SelectedIndexChanged
        Dim intCurrentStep As Integer = 10
        Dim strTemplateContent As String
        intCurrentStep = 20
        On Error GoTo L0

        intCurrentStep = 30
        ' Before anything else changes, store the subject and body of the template still on
        ' screen. HTMLEditor.Tag holds the index of that template, so this must run before
        ' txtSubject is cleared and before HTMLEditor.HTML is replaced below. Otherwise the
        ' unsaved edits would be lost or stored under the newly selected template.
        subSaveTemplate(HTMLEditor.Tag)

        intCurrentStep = 40
        Me.txtSubject.Enabled = True

        intCurrentStep = 50
        Me.txtSubject.Text = ""

        intCurrentStep = 60
        ' The case numbers must follow the order of TTO_MESSAGETEMPLATE_DISPLAY. They must also
        ' match the cases in subSaveTemplate and cmdReset_Click, or subjects are read and written
        ' under the wrong key.
        Select Case cmbTemplate.SelectedIndex
            Case 0 'Notify manager when member reports
                intCurrentStep = 70
                EnabledFullConstant(1)

                intCurrentStep = 80
                Me.txtSubject.Text = Me.tmpMessageTemplates.GetValue("tpoNotifyManagerWhenMemberReportsSubject")

                intCurrentStep = 90
            Case 1 'Notify coordinator when member reports
                intCurrentStep = 100
                EnabledFullConstant(1)

                intCurrentStep = 110
                Me.txtSubject.Text = Me.tmpMessageTemplates.GetValue("tpoNotifyCoordinatorWhenMemberReportsSubject")

                intCurrentStep = 120
            Case 2 'Notify Members when new projects are added
                intCurrentStep = 130
                EnabledFullConstant(2)

                intCurrentStep = 140
                Me.txtSubject.Text = Me.tmpMessageTemplates.GetValue("tpoNotifyMembersWhenNewProjectsAddedSubject")

                intCurrentStep = 150
            Case 3 'Notify Members when new tasks/activities are added
                intCurrentStep = 160
                EnabledFullConstant(3)

                intCurrentStep = 170
                Me.txtSubject.Text = Me.tmpMessageTemplates.GetValue("tpoNotifyMembersWhenNewTasksAddedSubject")

                intCurrentStep = 180
            Case 4 'Notify Manager of Assigned Project
                intCurrentStep = 190
                EnabledFullConstant(4)

                intCurrentStep = 200
                Me.txtSubject.Text = Me.tmpMessageTemplates.GetValue("tpoNotifyManagerWhenAssignedProjectSubject")

                intCurrentStep = 210
            Case 5  'Notify Coordinator of Assigned Task
                intCurrentStep = 220
                EnabledFullConstant(5)

                intCurrentStep = 230
                Me.txtSubject.Text = Me.tmpMessageTemplates.GetValue("tpoNotifyCoordintorWhenAssignedTaskSubject")

                intCurrentStep = 240
            Case 6  'Notify manager when reports are deleted
                intCurrentStep = 250
                EnabledFullConstant(1)
                intCurrentStep = 260
                Me.txtSubject.Text = Me.tmpMessageTemplates.GetValue("tpoNotifyManagerWhenReportDeletedSubject")

                intCurrentStep = 270
            Case 7  'Notify coordinator when reports are deleted
                intCurrentStep = 280
                EnabledFullConstant(1)

                intCurrentStep = 290
                Me.txtSubject.Text = Me.tmpMessageTemplates.GetValue("tpoNotifyCoordinatorWhenReportDeletedSubject")

                intCurrentStep = 300
            Case 8  'Notify members to report on a project
                intCurrentStep = 310
                EnabledFullConstant(6)

                intCurrentStep = 320
                Me.txtSubject.Text = Me.tmpMessageTemplates.GetValue("tpoNotifyMembersToReportOnProjectSubject")

                intCurrentStep = 330
            Case 9  'Notify members to report on a task
                intCurrentStep = 340
                EnabledFullConstant(7)

                intCurrentStep = 350
                Me.txtSubject.Text = Me.tmpMessageTemplates.GetValue("tpoNotifyMembersToReportOnTaskSubject")

                intCurrentStep = 360
            Case 10 'Notify member to report timesheet
                intCurrentStep = 370
                EnabledFullConstant(8)
                intCurrentStep = 380
                Me.txtSubject.Text = Me.tmpMessageTemplates.GetValue("tpoNotifyMemberToReportSubject")

            Case 11 'Notify member when timesheet is approved
                EnabledFullConstant(1)

                Me.txtSubject.Text = Me.tmpMessageTemplates.GetValue("tpoNotifyMemberWhenApprovedSubject")


            Case 12  'Notify member when timesheet is declined
                EnabledFullConstant(1)
                Me.txtSubject.Text = Me.tmpMessageTemplates.GetValue("tpoNotifyMemberWhenDeclineSubject")

                intCurrentStep = 390
            Case 13  'Notify manager when member updates timesheet
                intCurrentStep = 400
                EnabledFullConstant(1)

                intCurrentStep = 410
                Me.txtSubject.Text = Me.tmpMessageTemplates.GetValue("tpoNotifyManagerWhenMemberUpdatesSubject")

                intCurrentStep = 420
            Case 14  'Notify coordinator when member updates timesheet
                intCurrentStep = 430
                EnabledFullConstant(1)

                intCurrentStep = 440
                Me.txtSubject.Text = Me.tmpMessageTemplates.GetValue("tpoNotifyCoordinatorWhenMemberUpdatesSubject")
            ' The print template has no subject key, so the subject box is left empty and
            ' disabled. subSaveTemplate also has no case 15, so only its body is stored.
            Case 15 'Print template
                EnabledFullConstant(1)
                Me.txtSubject.Enabled = False
                intCurrentStep = 450
        End Select
        intCurrentStep = 470
        ' The combo items are filled from TTO_MESSAGETEMPLATE_DISPLAY in array order, so
        ' SelectedIndex indexes that array directly. The display text is also the key under which
        ' the body HTML is stored.
        strTemplateContent = Me.tmpMessageTemplates.GetValue(TTO_MESSAGETEMPLATE_DISPLAY(cmbTemplate.SelectedIndex))
        intCurrentStep = 480
        HTMLEditor.HTML = strTemplateContent
        intCurrentStep = 490
        HTMLEditor.Visible = True
        intCurrentStep = 500
        ' Record which template now owns the editor contents, so the next selection change or Save
        ' writes them back under the right index.
        Me.HTMLEditor.Tag = cmbTemplate.SelectedIndex
        intCurrentStep = 510
        Exit Sub
L0:
        intCurrentStep = 520
        Call subGlobalErrorHandler(Err, Erl, "fTemplates.lstTemplates.Click", "")
    End Sub

    ''' <summary>
    ''' Edits go into tmpMessageTemplates, a new instance built from the saved string.
    ''' objGlobalSettings.MessageTemplates is replaced only in SaveGlobalSettings, so leaving
    ''' through Exit keeps the stored settings as they were.
    ''' </summary>
    Public Sub subGetSettings()
        '10:
        Dim intLoopIndex As Integer
        Dim strKey As String
        Dim strContent As String
        '20:
        On Error GoTo L0
        '30:
        '40:
        Me.tmpMessageTemplates = New cMessageTemplates
        '50:
        Me.tmpMessageTemplates.FromString(objGlobalSettings.MessageTemplates.ToText())
        '60:
        subLoadDefaultTemplates(tmpMessageTemplates)
        '70:
        '80:
        For intLoopIndex = LBound(TTO_MESSAGETEMPLATE_DISPLAY) To UBound(TTO_MESSAGETEMPLATE_DISPLAY)
            '90:
            strKey = TTO_MESSAGETEMPLATE_DISPLAY(intLoopIndex)
            '100:
            cmbTemplate.Items.Add(strKey)
            '110:
        Next
        '120:
        HTMLEditor.Tag = "0"
        '130:
        cmbTemplate.SelectedIndex = 0
        '140:
        strContent = objGlobalSettings.MessageTemplates.GetValue(TTO_MESSAGETEMPLATE_DISPLAY(0))
        '150:
        HTMLEditor.HTML = strContent
        '160:
        txtSubject.Text = objGlobalSettings.MessageTemplates.GetValue("tpoNotifyManagerWhenMemberReportsSubject")
        '170:
        Exit Sub
L0:
        '180:
        Call subGlobalErrorHandler(Err, Erl, "fTemplates.LoadSettings", "")
    End Sub

    ''' <summary>
    ''' Returns the custom field and custom list names as tags, each uppercased and prefixed with
    ''' CF_ or CL_. A leading ';' is added so the result can be appended directly to a built-in tag
    ''' list. With a field "Client" and a list "Region" the result is ";CF_CLIENT;CL_REGION". With
    ''' neither, the result is "".
    ''' </summary>
    Private Function GetCustomFieldsVariables() As String
        '10:
        Dim buffer As String = ""
        On Error GoTo L0

        Dim cf As cCustomField
        Dim clist As cCustomList

        For Each cf In objGlobalSettings.objCustomFields.dicList.Values
            If buffer = "" Then
                buffer = "CF_" & UCase(cf.Name)
            Else
                buffer = buffer & ";CF_" & UCase(cf.Name)
            End If
        Next cf
        cf = Nothing

        For Each clist In objGlobalSettings.objCustomLists.DicList.Values
            If buffer = "" Then
                buffer = "CL_" & UCase(clist.Name)
            Else
                buffer = buffer & ";CL_" & UCase(clist.Name)
            End If
        Next
        clist = Nothing

        ' Only add the separator when there is something to append. Otherwise the tag list would
        ' end in an empty tag and gain a blank row.
        If buffer <> "" Then
            buffer = ";" & buffer
        End If
        GetCustomFieldsVariables = buffer

        Exit Function
' The return value is never assigned on this path, so the function returns Nothing. Nothing
' concatenates as an empty string, so the caller shows only the built-in tags.
L0:
        Call subGlobalErrorHandler(Err, Erl, "fTemplates.GetCustomFieldsVariables", "")
        Exit Function
    End Function

    ''' <summary>
    ''' Stores the template on screen first, so edits made since the last combo change are included.
    ''' Only then does it hand the working copy to the global settings and persist the
    ''' message-template section.
    ''' </summary>
    Public Function SaveGlobalSettings() As Boolean
        '10:
        Dim blnReturnValue As Boolean
        '20:
        On Error GoTo L0
        '40:
        subSaveTemplate(HTMLEditor.Tag)
        '50:
        blnReturnValue = True
        '60:
        objGlobalSettings.MessageTemplates = tmpMessageTemplates
        '70:
        objGlobalSettings.SaveGlobalSettings(eAdminSections.AdminMessageTemplates)
        '80:
        Return blnReturnValue

L0:
        '90:
        Call subGlobalErrorHandler(Err, Erl, "SaveGlobalSettings", "")
        '100:
        Return blnReturnValue
        '110:
    End Function

    ''' <summary>
    ''' strTemplate is HTMLEditor.Tag converted to a string: "0" after loading, then the Integer
    ''' from SelectedIndex. An empty value (Tag never set), a non-numeric value or -1 (no combo
    ''' selection) stores nothing.
    ''' </summary>
    Public Sub subSaveTemplate(strTemplate As String)
        '10:
        Dim strTemplateID As String
        Dim intTemplateID As Integer
        Dim strContent As String
        '20:
        '30:
        '40:
        On Error GoTo L0
        '50:
        If strTemplate = "" Then Exit Sub
        '60:
        If IsNumeric(strTemplate) Then
            '70:
            intTemplateID = strTemplate
            '80:
        Else
            '90:
            Exit Sub
            '100:
        End If
        '110:
        If intTemplateID = -1 Then Exit Sub
        '120:
        Select Case intTemplateID
            Case 0 'Notify manager when member reports
                '130:
                tmpMessageTemplates.SetValue("tpoNotifyManagerWhenMemberReportsSubject", txtSubject.Text)
                '140:
            Case 1 'Notify coordinator when member reports
                '150:
                tmpMessageTemplates.SetValue("tpoNotifyCoordinatorWhenMemberReportsSubject", txtSubject.Text)
                '160:
            Case 2 'Notify Members when new projects are added
                '170:
                tmpMessageTemplates.SetValue("tpoNotifyMembersWhenNewProjectsAddedSubject", txtSubject.Text)
                '180:
            Case 3 'Notify Members when new tasks/activities are added
                '190:
                tmpMessageTemplates.SetValue("tpoNotifyMembersWhenNewTasksAddedSubject", txtSubject.Text)
                '200:
            Case 4 'Notify Manager of Assigned Project
                '210:
                tmpMessageTemplates.SetValue("tpoNotifyManagerWhenAssignedProjectSubject", txtSubject.Text)
                '220:
            Case 5  'Notify Coordinator of Assigned Task
                '230:
                tmpMessageTemplates.SetValue("tpoNotifyCoordintorWhenAssignedTaskSubject", txtSubject.Text)
                '240:
            Case 6  'Notify manager when reports are deleted
                '250:
                tmpMessageTemplates.SetValue("tpoNotifyManagerWhenReportDeletedSubject", txtSubject.Text)
                '260:
            Case 7  'Notify coordinator when reports are deleted
                '270:
                tmpMessageTemplates.SetValue("tpoNotifyCoordinatorWhenReportDeletedSubject", txtSubject.Text)
                '280:
            Case 8  'Notify members to report on a project
                '290:
                tmpMessageTemplates.SetValue("tpoNotifyMembersToReportOnProjectSubject", txtSubject.Text)
                '300:
            Case 9  'Notify members to report on a task
                '310:
                tmpMessageTemplates.SetValue("tpoNotifyMembersToReportOnTaskSubject", txtSubject.Text)
                '320:
            Case 10 'Notify member to report timesheet
                '330:
                tmpMessageTemplates.SetValue("tpoNotifyMemberToReportSubject", txtSubject.Text)
            Case 11 'Notify member when timesheet is approved
                tmpMessageTemplates.SetValue("tpoNotifyMemberWhenApprovedSubject", txtSubject.Text)
            Case 12 'Notify member when timesheet is declined
                tmpMessageTemplates.SetValue("tpoNotifyMemberWhenDeclineSubject", txtSubject.Text)
                '340:
            Case 13  'Notify manager when member updates timesheet
                '350:
                tmpMessageTemplates.SetValue("tpoNotifyManagerWhenMemberUpdatesSubject", txtSubject.Text)
                '360:
            Case 14  'Notify coordinator when member updates timesheet
                '370:
                tmpMessageTemplates.SetValue("tpoNotifyCoordinatorWhenMemberUpdatesSubject", txtSubject.Text)
                '380:
        End Select
        '390:
        strContent = HTMLEditor.HTML
        ' The body is written for every index, including 15, which has no subject case above.
        tmpMessageTemplates.SetValue(TTO_MESSAGETEMPLATE_DISPLAY(intTemplateID), strContent)
        '400:
        Exit Sub
L0:
        '410:
        Call subGlobalErrorHandler(Err, Erl, "fTemplates.SaveTemplate", "")
        '420:
    End Sub

    ''' <summary>
    ''' Maps a tag-group number to the tag and description constants shown in the grid. Group 1 is
    ''' the reported-item set plus the custom fields and lists. A number outside 1 to 8 leaves the
    ''' grid unchanged.
    ''' </summary>
    Private Sub EnabledFullConstant(intTemplate As Integer)
        '10:
        Dim strCustomFields As String
        '20:
        On Error Resume Next
        '30:
        If intTemplate = 1 Then
            '40:
            strCustomFields = GetCustomFieldsVariables()
            '50:
            PopulateList(TAGS_REPORTED_ITEM & strCustomFields, TAGS_REPORTED_ITEM_DESC & Replace(strCustomFields, ";", vbCrLf))
            '60:
        ElseIf intTemplate = 2 Then
            '70:
            PopulateList(TAGS_NEW_PROJECTS_ADDED, TAGS_NEW_PROJECTS_ADDED_DESC)
            '80:
        ElseIf intTemplate = 3 Then
            '90:
            PopulateList(TAGS_NEW_TASKS_ADDED, TAGS_NEW_TASKS_ADDED_DESC)
            '100:
        ElseIf intTemplate = 4 Then
            '110:
            PopulateList(TAGS_MANAGER_ASSIGNED, TAGS_MANAGER_ASSIGNED_DESC)

        ElseIf intTemplate = 5 Then
            '130:
            PopulateList(TAGS_COORDINATOR_ASSIGNED, TAGS_COORDINATOR_ASSIGNED_DESC)

        ElseIf intTemplate = 6 Then
            '150:
            PopulateList(TAGS_REQUEST_TO_REPORT_ON_PROJECT, TAGS_REQUEST_TO_REPORT_ON_PROJECT_DESC)

        ElseIf intTemplate = 7 Then
            '170:
            PopulateList(TAGS_REQUEST_TO_REPORT_ON_TASK, TAGS_REQUEST_TO_REPORT_ON_TASK_DESC)

        ElseIf intTemplate = 8 Then
            '190:
            PopulateList(TAGS_REQUEST_MEMBER_TO_REPORT, TAGS_REQUEST_MEMBER_TO_REPORT_DESC)
        End If
        '200:
        Err.Clear()
    End Sub
    ''' <summary>
    ''' subSetCaptions has to run before subGetSettings. The grid's column count and header are in
    ''' place before selecting template 0 fills its rows.
    ''' </summary>
    Private Sub frmTemplates_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        '10:
        On Error Resume Next
        '20:
        subSetCaptions()
        '30:
        subGetSettings()
        '40:
        Me.Text = FORM_CAPTION & "Notification Templates"
        Me.TopMost = False
        '50:
        Err.Clear()
    End Sub

    Private Sub cmdSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSave.Click
        ' The form closes whatever SaveGlobalSettings returns.
        SaveGlobalSettings()
        Me.Close()
        Me.Dispose()
    End Sub

    Private Sub cmdExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdExit.Click
        Me.Close()
        Me.Dispose()
    End Sub

    ''' <summary>
    ''' Every typed character is discarded, so the tag cells cannot be overwritten from the
    ''' keyboard.
    ''' </summary>
    Private Sub fpsTags_KeyPress(sender As Object, e As KeyPressEventArgs) Handles fpsTags.KeyPress
        e.KeyChar = vbNullChar
    End Sub

    ''' <summary>
    ''' Puts the built-in subject and the body from the named text resource into the editor only.
    ''' The stored copy changes when another template is selected or Save is pressed. Exit after a
    ''' reset leaves the stored templates as they were.
    ''' </summary>
    Private Sub cmdReset_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdReset.Click
        Dim intCurrentStep As Integer = 10
        On Error GoTo L0

        Me.txtSubject.Enabled = True

        intCurrentStep = 20
        Select Case cmbTemplate.SelectedIndex
            Case 0 'Notify manager when member reports
                intCurrentStep = 30
                Me.txtSubject.Text = "Notification: New Timesheet (#PRO_REPORTED_ID) submitted by PRO_MEMBER"

                intCurrentStep = 40
                HTMLEditor.HTML = ExtractResourceTextContent("NOTIFY_MANAGER_WHEN_MEMBER_REPORTS.TXT")

                intCurrentStep = 50
            Case 1 'Notify coordinator when member reports
                intCurrentStep = 60
                Me.txtSubject.Text = "Notification: New Timesheet (#PRO_REPORTED_ID) submitted by PRO_MEMBER"

                intCurrentStep = 70
                HTMLEditor.HTML = ExtractResourceTextContent("NOTIFY_COORDINATOR_WHEN_MEMBER_REPORTS.TXT")

                intCurrentStep = 80
            Case 2 'Notify Members when new projects are added
                intCurrentStep = 90
                Me.txtSubject.Text = "Notification: New Projects Available"

                intCurrentStep = 100
                HTMLEditor.HTML = ExtractResourceTextContent("NOTIFY_MEMBERS_WHEN_NEW_PROJECTS_ARE_ADDED.TXT")

                intCurrentStep = 110
            Case 3 'Notify Members when new tasks/activities are added
                intCurrentStep = 120
                Me.txtSubject.Text = "Notification: New Activities Available"

                intCurrentStep = 130
                HTMLEditor.HTML = ExtractResourceTextContent("NOTIFY_MEMBERS_WHEN_NEW_ACTIVITIES_ARE_ADDED.TXT")

                intCurrentStep = 140
            Case 4  'Notify Manager of Assigned Project
                intCurrentStep = 150
                Me.txtSubject.Text = "Notification: Project 'PRO_PROJECT' Assignment"

                intCurrentStep = 160
                HTMLEditor.HTML = ExtractResourceTextContent("NOTIFY_MANAGER_WHEN_ASSIGNED_PROJECT.TXT")

                intCurrentStep = 170
            Case 5 'Notify Coordinator of Assigned Task
                intCurrentStep = 180
                Me.txtSubject.Text = "Notification: Activity 'PRO_ACTIVITY' Assignment"

                intCurrentStep = 190
                HTMLEditor.HTML = ExtractResourceTextContent("NOTIFY_COORDINATOR_WHEN_ASSIGNED_ACTIVITY.TXT")

                intCurrentStep = 200
            Case 6 'Notify manager when reports are deleted
                intCurrentStep = 210
                Me.txtSubject.Text = "Notification: Timesheet (#PRO_REPORTED_ID) removed by PRO_MEMBER"

                intCurrentStep = 220
                HTMLEditor.HTML = ExtractResourceTextContent("NOTIFY_MANAGER_WHEN_REPORT_IS_DELETED.TXT")

                intCurrentStep = 230
            Case 7 'Notify coordinator when reports are deleted
                intCurrentStep = 240
                Me.txtSubject.Text = "Notification: Timesheet (#PRO_REPORTED_ID) removed by PRO_MEMBER"

                intCurrentStep = 250
                HTMLEditor.HTML = ExtractResourceTextContent("NOTIFY_COORDINATOR_WHEN_REPORT_IS_DELETED.TXT")

                intCurrentStep = 260
            Case 8 'Notify members to report on a project
                intCurrentStep = 270
                Me.txtSubject.Text = "Notification: Report all Timesheet items on project 'PRO_PROJECT'"

                intCurrentStep = 280
                HTMLEditor.HTML = ExtractResourceTextContent("NOTIFY_MEMBERS_TO_REPORT_ON_A_PROJECT.TXT")

                intCurrentStep = 290
            Case 9 'Notify members to report on a task
                intCurrentStep = 300
                Me.txtSubject.Text = "Notification: Report all Timesheet items on activity 'PRO_ACTIVITY'"

                intCurrentStep = 310
                HTMLEditor.HTML = ExtractResourceTextContent("NOTIFY_MEMBERS_TO_REPORT_ON_AN_ACTIVITY.TXT")

                intCurrentStep = 320
            Case 10 'Notify member to report timesheet
                intCurrentStep = 330
                Me.txtSubject.Text = "Notification: Report all Timesheet items"

                intCurrentStep = 340
                HTMLEditor.HTML = ExtractResourceTextContent("NOTIFY_MEMBER_TO_REPORT.TXT")

                intCurrentStep = 350
            Case 11 'Notify member when timesheet is approved
                intCurrentStep = 360
                Me.txtSubject.Text = "Notification: Your Timesheet (#PRO_REPORTED_ID) is approved!"

                intCurrentStep = 370
                HTMLEditor.HTML = ExtractResourceTextContent("NOTIFY_TO_MEMBER_WHEN_APPROVED.TXT")

                intCurrentStep = 380
            Case 12 'Notify member when timesheet is declined
                intCurrentStep = 390
                Me.txtSubject.Text = "Notification: Your Timesheet (#PRO_REPORTED_ID) is declined!"

                intCurrentStep = 400
                HTMLEditor.HTML = ExtractResourceTextContent("NOTIFY_TO_MEMBER_WHEN_DECLINE.TXT")

                intCurrentStep = 410
            Case 13 'Notify manager when member updates timesheet
                intCurrentStep = 420
                Me.txtSubject.Text = "Notification: Existing Timesheet (#PRO_REPORTED_ID) revised by PRO_MEMBER"

                intCurrentStep = 430
                HTMLEditor.HTML = ExtractResourceTextContent("NOTIFY_MANAGER_WHEN_MEMBER_UPDATES.TXT")

                intCurrentStep = 440
            Case 14 'Notify coordinator when member updates timesheet
                intCurrentStep = 450
                Me.txtSubject.Text = "Notification: Existing Timesheet (#PRO_REPORTED_ID) revised by PRO_MEMBER"

                intCurrentStep = 460
                HTMLEditor.HTML = ExtractResourceTextContent("NOTIFY_COORDINATOR_WHEN_MEMBER_UPDATES.TXT")

                intCurrentStep = 470
            ' Like the print template on selection, the subject box is disabled because this
            ' template has no subject.
            Case 15 'Print template
                intCurrentStep = 480
                Me.txtSubject.Text = "Not Applicable"
                intCurrentStep = 490
                Me.txtSubject.Enabled = False
                HTMLEditor.HTML = ExtractResourceTextContent("PRINT_TEMPLATE.TXT")

                intCurrentStep = 500
        End Select
        intCurrentStep = 520
        Exit Sub
L0:
        intCurrentStep = 530
        Call subGlobalErrorHandler(Err, Erl, "fTemplates.cmdReset_Click", "")
    End Sub


End Class
