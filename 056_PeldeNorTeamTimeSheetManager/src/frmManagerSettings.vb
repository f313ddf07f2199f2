' Shows one settings section of an administration panel, picked by the shared iAdminSections value
' when the form loads. Loading creates the matching user control into the late-bound objControl,
' places it in the tlp1 layout and sizes the window around it. Save asks that control to store its
' settings and hides the form only if it succeeds, setting IsSaved. Exit hides the form with
' IsSaved false.
Imports PeldeNor.TeamTimeSheetCommon
Imports PeldeNor.TeamTimeSheetCommon.modErrorHandling
Imports PeldeNor.TeamTimeSheetCommon.mGlobalVariables

Public Class frmManagerSettings
    Const FORM_CAPTION As String = "Administration Panel : "
    Dim blnTechnicianListChanged As Boolean
    ''' <summary>
    ''' Typed as Object, so Name, Visible, height and SaveGlobalSettings are resolved at run time on
    ''' whichever section control was created.
    ''' </summary>
    Public objControl As Object
    Public IsSaved As Boolean

    ''' <summary>
    ''' Sets the caption and creates the section control, then puts it in column 0, row 1 of tlp1.
    ''' The window is 720 wide and as tall as tb plus the control plus 70.
    ''' </summary>
    Private Sub subSetSetupControl()
10:     On Error GoTo ErrorHandler
20:     Dim cTable As String = ""

30:     Select Case iAdminSections
            Case eAdminSections.CustomFields
40:             Me.Text = "Administration Panel : Custom Fields"
50:             objControl = New ucMyFields
60:             objControl.Name = "CustomFields"
70:             objControl.Visible = True

            Case eAdminSections.ReportingOptions
90:             Me.Text = "Administration Panel : Reporting Options"
100:            objControl = New ucReportingOptions
110:            objControl.Name = "ReportingOptions"
120:            objControl.Visible = True

            Case eAdminSections.UpgradeOption
140:            Me.Text = "Administration Panel : Upgrade Options"
150:            objControl = New ucAutomaticUpgrade
160:            objControl.Name = "UpgradeOptions"
170:            objControl.Visible = True

            Case eAdminSections.AdvancedOptions
190:            Me.Text = "Administration Panel : Advanced Options"
200:            objControl = New ucAdvancedOptions
210:            objControl.Name = "AdvancedOptions"
220:            objControl.Visible = True

            Case eAdminSections.AccessControl
240:            Me.Text = "Administration Panel : Access Control"
250:            objControl = New ucAccessControl
260:            objControl.Name = "AccessControl"
270:            objControl.Visible = True

            ' The caption joins the configured project and activity titles with a backslash.
            ' Titles "Project" and "Task" give "My Project\Task Lists". No control is created in
            ' this case or in LocalSettings.
            Case eAdminSections.MyTimeSheetFieldList
290:            Me.Text = "Administration Panel : My " & objMySettings.ProjectTitle & "\" & objMySettings.ActivityTitle & " Lists"

            Case eAdminSections.LocalSettings
310:            Me.Text = "Administration Panel : Local Settings"

            Case eAdminSections.NotificationOptions
330:            Me.Text = "Administration Panel : Notification Options"
340:            objControl = New ucNotificationOptions
350:            objControl.Name = "NotificationOptions"
360:            objControl.Visible = True

            Case eAdminSections.AuditOptions
380:            Me.Text = "Administration Panel : Audit Options"
390:            objControl = New ucAuditOptions
400:            objControl.Name = "AuditOptions"
410:            objControl.Visible = True

            Case eAdminSections.FormOptions
430:            Me.Text = "Administration Panel : Form Options"
440:            objControl = New ucFormOptions()
450:            objControl.Name = "FormOptions"
460:            objControl.Visible = True

            ' An unrecognised section value is only shown in a message box. Execution then
            ' continues to the layout steps.
            Case Else
480:            MsgBox(iAdminSections)
        End Select
500:    tlp1.Controls.Add(objControl, 0, 1)
510:    Me.Width = 720
520:    Me.Height = tb.Height + objControl.height + 70
ErrorHandler_Exit:
530:    Exit Sub
' Reports the failing numbered line through Erl, then resumes at the exit label so the sub returns
' normally.
ErrorHandler:
540:    Call subGlobalErrorHandler(Err, Erl, "fManagerSettings.subSetSetupControl", "")
550:    Resume ErrorHandler_Exit
    End Sub

    ''' <summary>
    ''' Builds the section before the form is shown, then clears TopMost.
    ''' </summary>
    Private Sub frmManagerSettings_Load(sender As Object, e As EventArgs) Handles Me.Load
10:     On Error GoTo ErrorHandler
20:     Call subSetSetupControl()
30:     Me.TopMost = False
40:     Exit Sub
ErrorHandler:
50:     Call subGlobalErrorHandler(Err, Erl, "fManagerSettings.frmManagerSettings_Load", "")
    End Sub

    ''' <summary>
    ''' If the control reports the save failed, the form stays open and IsSaved is left unchanged.
    ''' </summary>
    Private Sub cmdSave_Click(sender As Object, e As EventArgs) Handles cmdSave.Click
        'Save The Content
        If objControl.SaveGlobalSettings = True Then
            IsSaved = True
            Me.Hide()
        End If
    End Sub

    Private Sub cmdExit_Click(sender As Object, e As EventArgs) Handles cmdExit.Click
        IsSaved = False
        Me.Hide()
    End Sub
End Class
