' Copied from the SharePoint line's manager forms (021) and joined to the database line's library (010).
Imports PeldeNor.TeamTimeSheetCommon.mGlobalVariables
Imports PeldeNor.TeamTimeSheetCommon.modErrorHandling
Imports PeldeNor.TeamTimeSheetCommon

''' <summary>
''' Admin panel that maps each notification checkbox to one message template flag.
''' </summary>
Public Class ucNotificationOptions

    ''' <summary>
    ''' The overdue checkbox, which is hidden, is neither loaded here nor saved.
    ''' </summary>
    Private Sub subGetSettings()
10:     On Error GoTo ErrorHandler

20:     With objGlobalSettings.MessageTemplates
30:         chkNotifyManagerWhenMemberReports.Checked = .IsChecked("tpoNotifyManagerWhenMemberReports")
40:         chkNotifyCoordinatorWhenMemberReports.Checked = .IsChecked("tpoNotifyCoordinatorWhenMemberReports")
50:         chkNotifyMembersWhenNewProjectAdded.Checked = .IsChecked("tpoNotifyMembersWhenNewProjectsAdded")
60:         chkNotifyMembersWhenNewTaskAdded.Checked = .IsChecked("tpoNotifyMembersWhenNewTasksAdded")
70:         chkNotifyManagerWhenNewProjectAssigned.Checked = .IsChecked("tpoNotifyManagerWhenAssignedProject")
80:         chkNotifyCoordinatorWhenNewTaskAssigned.Checked = .IsChecked("tpoNotifyCoordintorWhenAssignedTask")
90:         chkNotifyManagerOnTaskWithdrawal.Checked = .IsChecked("tpoNotifyManagerWhenReportIsWithdrawn")
100:        chkNotifyCoordinatorOnTaskWithdrawal.Checked = .IsChecked("tpoNotifyCoordinatorWhenReportIsWithdrawn")
110:        chkNotifyManagerWhenMemberUpdates.Checked = .IsChecked("tpoNotifyManagerWhenMemberUpdates")
120:        chkNotifyCoordinatorWhenMemberUpdates.Checked = .IsChecked("tpoNotifyCoordinatorWhenMemberUpdates")
11:         chkSendAutoNotificationToMemberWhenApproved.Checked = .IsChecked("tpoNotifyMemberWhenApproved")
12:         chkSendAutoNotificationToMemberWhenDecline.Checked = .IsChecked("tpoNotifyMemberWhenDecline")
130:    End With
140:    Exit Sub
ErrorHandler:
150:    subGlobalErrorHandler(Err, Erl, "NotificationOptions.GetSettings", "")
    End Sub

    ''' <summary>
    ''' Saves each checkbox under the same key string that subGetSettings reads, so a key changed in
    ''' one place must change in both. Only the GlobalMessageTemplates section is written.
    ''' </summary>
    Public Function SaveGlobalSettings() As Boolean
10:     On Error GoTo ErrorHandler

20:     With objGlobalSettings.MessageTemplates
30:         .SetNotificaionEnabledValue("tpoNotifyManagerWhenMemberReports", chkNotifyManagerWhenMemberReports.Checked)
40:         .SetNotificaionEnabledValue("tpoNotifyCoordinatorWhenMemberReports", chkNotifyCoordinatorWhenMemberReports.Checked)
50:         .SetNotificaionEnabledValue("tpoNotifyMembersWhenNewProjectsAdded", chkNotifyMembersWhenNewProjectAdded.Checked)
60:         .SetNotificaionEnabledValue("tpoNotifyMembersWhenNewTasksAdded", chkNotifyMembersWhenNewTaskAdded.Checked)
70:         .SetNotificaionEnabledValue("tpoNotifyManagerWhenAssignedProject", chkNotifyManagerWhenNewProjectAssigned.Checked)
80:         .SetNotificaionEnabledValue("tpoNotifyCoordintorWhenAssignedTask", chkNotifyCoordinatorWhenNewTaskAssigned.Checked)
90:         .SetNotificaionEnabledValue("tpoNotifyManagerWhenReportIsWithdrawn", chkNotifyManagerOnTaskWithdrawal.Checked)
100:        .SetNotificaionEnabledValue("tpoNotifyCoordinatorWhenReportIsWithdrawn", chkNotifyCoordinatorOnTaskWithdrawal.Checked)
110:        .SetNotificaionEnabledValue("tpoNotifyManagerWhenMemberUpdates", chkNotifyManagerWhenMemberUpdates.Checked)
120:        .SetNotificaionEnabledValue("tpoNotifyCoordinatorWhenMemberUpdates", chkNotifyCoordinatorWhenMemberUpdates.Checked)
11:         .SetNotificaionEnabledValue("tpoNotifyMemberWhenApproved", chkSendAutoNotificationToMemberWhenApproved.Checked)
12:         .SetNotificaionEnabledValue("tpoNotifyMemberWhenDecline", chkSendAutoNotificationToMemberWhenDecline.Checked)
130:    End With

        ' True is set before the write below, so the caller still gets True if that write raises
        ' and the handler runs. False comes only from an error in the setters above.
        SaveGlobalSettings = True

140:    objGlobalSettings.SaveGlobalSettings(eAdminSections.GlobalMessageTemplates)

150:    Exit Function
' Erl gives the last numbered label reached, which identifies the failing key.
ErrorHandler:
160:    subGlobalErrorHandler(Err, Erl, "NotificationOptions.SaveGlobalSettings", "")
    End Function


    ''' <summary>
    ''' Settings are loaded once on Load, so later changes to objGlobalSettings are not shown until
    ''' the control is loaded again.
    ''' </summary>
    Private Sub ucNotificationOptions_Load(sender As Object, e As EventArgs) Handles MyBase.Load
10:     On Error GoTo ErrorHandler

20:     subGetSettings()

30:     Exit Sub
ErrorHandler:
40:     subGlobalErrorHandler(Err, Erl, "NotificationOptions.UserControl.Initialize", "")
    End Sub

End Class
