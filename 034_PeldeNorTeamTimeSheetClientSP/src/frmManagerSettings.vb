' Hosts one settings page at a time, chosen from the shared iAdminSections value when the form
' loads. subSetSetupControl builds the matching user control, puts it in row 1 of tlp1, and sets
' the caption and window size. Save asks that control to store its settings through a late-bound
' SaveGlobalSettings call. The form hides instead of closing on both Save and Exit, so the caller
' can still read IsSaved.
Imports PeldeNor.TeamTimeSheetCommonSP
Imports PeldeNor.TeamTimeSheetCommonSP.mCommonCodes


Public Class frmManagerSettings
    Const FORM_CAPTION As String = "Administration Panel : "
    Private blnTechnicianListChanged As Boolean

    ''' <summary>
    ''' Typed as Object, so calls such as SaveGlobalSettings are resolved only at run time; every
    ''' control created here is expected to offer that member.
    ''' </summary>
    Public objControl As Object
    Public IsSaved As Boolean

    ''' <summary>
    ''' The numbered labels let Erl report which step failed to the global error handler.
    ''' </summary>
    Private Sub subSetSetupControl()
10:     On Error GoTo ErrorHandler
20:
30:     Select Case iAdminSections
            Case eAdminSections.myProjects
40:             Me.Text = FORM_CAPTION + "My " & objMySettings.ProjectTitle & "\" & objMySettings.ActivityTitle & " Lists"
50:             objControl = New PeldeNor.TeamTimeSheetClientSP.ucMyProjects
60:             objControl.Name = "My Projects and Activities"
70:             objControl.Visible = True
80:
            Case eAdminSections.MySettings
90:             Me.Text = FORM_CAPTION + "My Local Settings"
100:            objControl = New PeldeNor.TeamTimeSheetClientSP.ucMySettings
110:            objControl.Name = "Local Settings"
120:            objControl.Visible = True
130:
            Case eAdminSections.MyReportingSettings
140:            Me.Text = FORM_CAPTION + "My Reporting Settings"
150:            objControl = New PeldeNor.TeamTimeSheetClientSP.ucMyReportingOptions
160:            objControl.Name = "Reporting Settings"
170:            objControl.Visible = True
180:
            Case eAdminSections.DataSettings
190:            Me.Text = FORM_CAPTION + "My Project Data Source"
200:            objControl = New PeldeNor.TeamTimeSheetClientSP.ucSettingsData
210:            objControl.Name = "Data Settings"
220:            objControl.Visible = True
230:
            ' This branch leaves objControl unset, so no page is created for it.
            Case Else
240:            MsgBox(modMain.iAdminSections)
250:
        End Select

260:    Me.tlp1.Controls.Add(objControl, 0, 1)

270:    If modMain.iAdminSections = eAdminSections.myProjects Then
280:        Me.Width = 760
290:        Me.Height = 561
300:
        Else
310:        Me.Width = 630
320:        Me.Height = 496
330:
        End If
        ' The projects page gets the larger 760 by 561 window; every other page uses 630 by 496.
        Me.TopMost = False

ExitHandler:
340:    Exit Sub
' Errors are reported, then the method exits without retrying the failed step.
ErrorHandler:
350:    modErrorHandling.subGlobalErrorHandler(Err, Erl, "fManagerSettings.subSetSetupControl", "")
360:    Resume ExitHandler
    End Sub
    Private Sub frmManagerSettings_Load(sender As Object, e As EventArgs) Handles Me.Load
        subSetSetupControl()
    End Sub

    ''' <summary>
    ''' The form hides only when the control's save returns True; otherwise it stays open so the
    ''' user can correct the input.
    ''' </summary>
    Private Sub cmdSave_Click(sender As Object, e As EventArgs) Handles cmdSave.Click

        ' save form control settings first.
        If objControl.SaveGlobalSettings = True Then
            subSendMessage(CStr(0), False)

            IsSaved = True
            Me.Hide()
        End If
    End Sub

    ''' <summary>
    ''' Hiding rather than closing keeps the form alive, so the caller can read IsSaved as False.
    ''' </summary>
    Private Sub cmdExit_Click(sender As Object, e As EventArgs) Handles cmdExit.Click
        IsSaved = False

        Me.Hide()
    End Sub
End Class
