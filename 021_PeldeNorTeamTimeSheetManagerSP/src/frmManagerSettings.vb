' Hosts one settings page, chosen by the shared iAdminSections value, inside an administration
' dialog and reports whether the user saved it. On load, the form builds the matching user
' control, sets the caption and sizes itself around that control. Save asks the control to persist
' its settings, and the form hides only when that succeeds. Exit hides without saving, and IsSaved
' tells the caller which way the dialog closed.
Imports PeldeNor.TeamTimeSheetCommonSP

Public Class frmManagerSettings

    Private Const FORM_CAPTION As String = "Administration Panel : "
    Private blnTechnicianListChanged As Boolean
    ''' <summary>
    ''' Late-bound as Object so any section's user control can be held, and its Name, height and
    ''' SaveGlobalSettings are resolved at run time.
    ''' </summary>
    Public objControl As Object
    Public IsSaved As Boolean

    ''' <summary>
    ''' Each section gets its caption suffix and a new control instance, which is placed in row 1 of
    ''' tlp1 so it fills the area below tb.
    ''' </summary>
    Private Sub subSetSetupControl()
10:     On Error GoTo subSetSetupControl_Error
20:
30:     Select Case iAdminSections
            Case eAdminSections.CustomFields
40:             Me.Text = FORM_CAPTION & "Custom Fields"
50:             objControl = New ucMyFields
60:             objControl.Name = "CustomFields"
70:             objControl.Visible = True
80:
            Case eAdminSections.ReportingOptions
90:             Me.Text = FORM_CAPTION & "Reporting Options"
100:            objControl = New ucReportingOptions
110:            objControl.Name = "ReportingOptions"
120:            objControl.Visible = True
130:
            Case eAdminSections.UpgradeOptions
140:            Me.Text = FORM_CAPTION & "Upgrade Options"
150:            objControl = New ucAutomaticUpgrade
160:            objControl.Name = "UpgradeOptions"
170:            objControl.Visible = True
180:
            Case eAdminSections.AdvancedOptions
190:            Me.Text = FORM_CAPTION & "Advanced Options"
200:            objControl = New ucAdvancedOptions
210:            objControl.Name = "AdvancedOptions"
220:            objControl.Visible = True
230:
            Case eAdminSections.AccessControl
240:            Me.Text = FORM_CAPTION & "Access Control"
250:            objControl = New ucAccessControl
260:            objControl.Name = "AccessControl"
270:            objControl.Visible = True
280:
            ' This caption is built from the user's own project and activity titles rather than a
            ' fixed string.
            Case eAdminSections.MyLists
290:            Me.Text = FORM_CAPTION & "My " & objMySettings.ProjectTitle & "\" & objMySettings.ActivityTitle & " Lists"
300:
            Case eAdminSections.LocalSettings
310:            Me.Text = FORM_CAPTION & "Local Settings"
320:
            Case eAdminSections.DataSettings
330:            Me.Text = FORM_CAPTION & "Project Data Source & Global Settings"
340:            objControl = New ucSettingsData
350:            objControl.Name = "DataSettings"
360:            objControl.Visible = True
370:
            Case eAdminSections.NotificationOptions
380:            Me.Text = FORM_CAPTION & "Notification Options"
390:            objControl = New ucNotificationOptions
400:            objControl.Name = "NotificationOptions"
410:            objControl.Visible = True
420:
            Case eAdminSections.AuditOptions
430:            Me.Text = FORM_CAPTION & "Audit Options"
440:            objControl = New ucAuditOptions
450:            objControl.Name = "AuditOptions"
460:            objControl.Visible = True
470:
            Case eAdminSections.FormOptions
480:            Me.Text = FORM_CAPTION & "Form Options"
490:            objControl = New ucFormOptions
500:            objControl.Name = "FormOptions"
510:            objControl.Visible = True
520:
            Case Else
530:            MsgBox(iAdminSections)
540:
        End Select
550:    tlp1.Controls.Add(objControl, 0, 1)
560:    Me.Width = 720
570:    Me.Height = tb.Height + objControl.height + 85
        ' The height is tb's height plus the control's height plus 85, so tb at 30 and a control
        ' at 400 give 515.
        Me.TopMost = False
subSetSetupControl_Exit:
580:    Exit Sub
' A run-time error here is passed with its line to the global handler, then control returns to the
' exit so the form still opens.
subSetSetupControl_Error:
590:    Call subGlobalErrorHandler(Err, Erl(), "fManagerSettings.subSetSetupControl", "")
600:    Resume subSetSetupControl_Exit
    End Sub

    Private Sub frmManagerSettings_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        subSetSetupControl()
    End Sub

    Private Sub cmdSave_Click(sender As Object, e As EventArgs) Handles cmdSave.Click
        ' The hosted control decides whether saving succeeded, and a False result keeps the dialog
        ' open with IsSaved unchanged.
        If objControl.SaveGlobalSettings = True Then
            IsSaved = True
            ' Hiding rather than closing keeps the form instance, so IsSaved can still be read
            ' afterwards.
            Me.Hide()
        End If
    End Sub

    Private Sub cmdExit_Click(sender As Object, e As EventArgs) Handles cmdExit.Click
        IsSaved = False
        Me.Hide()
    End Sub

End Class
