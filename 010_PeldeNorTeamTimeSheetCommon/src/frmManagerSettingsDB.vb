' Shows a late-bound settings control in a dialog and records whether it saved. Load only starts
' TimerShow; its first tick stops the timer and calls subSetSetupControl, which chooses the
' control by iAdminSections, adds it at cell (0, 1) of tlp1 and sizes the form. Save and
' cmdSave_Click hide the form only when the control's SaveGlobalSettings returns True, so callers
' check IsSaved afterwards.
Imports System.Windows.Forms

Public Class frmManagerSettingsDB

    Private blnTechnicianListChanged As Boolean

    Public objControl As Object = Nothing
    Public IsSaved As Boolean = False
    Const FORM_CAPTION As String = "Administration Panel : "

    ''' <summary>
    ''' The timer is disabled first so the control setup runs only once, on the first tick after
    ''' Load.
    ''' </summary>
    Private Sub TimerShow_Tick(sender As Object, e As EventArgs) Handles TimerShow.Tick
10:     On Error GoTo GlobalErrHandler

20:     Me.TimerShow.Enabled = False
30:     subSetSetupControl()
40:     Me.TopMost = False
50:     Exit Sub
GlobalErrHandler:
60:     Call subGlobalErrorHandler(Err, Erl, "fManagerSettingsDB.TimerShow_Tick", "")

    End Sub
    ''' <summary>
    ''' The height follows the hosted control. With tb at 40 and a 300-pixel control, the form
    ''' becomes 40 + 300 + 80 = 420, and the width stays 750.
    ''' </summary>
    Private Sub subSetSetupControl()
10:     On Error GoTo GlobalErrHandler

20:     Dim strCaption As String = ""
30:     Select Case iAdminSections
            Case eAdminSections.DatabaseSettings
40:             Me.Text = FORM_CAPTION & "TimeSheet Database Options"
50:             objControl = New ucDatabaseSettings
60:             objControl.Name = "DatabaseSettings"
70:             objControl.Visible = True
80:         Case Else
90:             MsgBox("DDD=" & iAdminSections)
100:    End Select
110:    Me.tlp1.Controls.Add(objControl, 0, 1)

120:    Me.Width = 750
130:    Me.Height = tb.Height + objControl.height + 80
ExitHere:
140:    Exit Sub
GlobalErrHandler:
150:    Call subGlobalErrorHandler(Err, Erl, "fManagerSettingsDB.subSetSetupControl", "")
160:    Resume ExitHere
    End Sub

    Private Sub frmManagerSettingsDB_Load(sender As Object, e As EventArgs) Handles MyBase.Load
10:     On Error GoTo GlobalErrHandler

        Me.TimerShow.Enabled = True

50:     Exit Sub
GlobalErrHandler:
60:     Call subGlobalErrorHandler(Err, Erl, "fManagerSettings.Load", "")
    End Sub

    ''' <summary>
    ''' Unlike cmdSave_Click, this sets no DialogResult and does not call subSendMessage, and any
    ''' error is cleared instead of being reported.
    ''' </summary>
    Public Sub Save()
10:     On Error Resume Next
20:     If objControl.SaveGlobalSettings = True Then
30:         Me.IsSaved = True
40:         Me.Hide()
50:     End If
60:     Err.Clear()
    End Sub

    Private Sub cmdSave_Click(sender As Object, e As EventArgs) Handles cmdSave.Click
        On Error GoTo GlobalErrHandler

10:     If objControl.SaveGlobalSettings = True Then
20:         Me.DialogResult = System.Windows.Forms.DialogResult.OK
30:         IsSaved = True

            Call subSendMessage(CStr(0))
60:         Me.Hide()
70:     End If

510:    Exit Sub
GlobalErrHandler:
610:    Call subGlobalErrorHandler(Err, Erl, "fManagerSettings.cmdSave_Click", "")
    End Sub

    ''' <summary>
    ''' This is the cancel path; it clears IsSaved so a reused form reports unsaved.
    ''' </summary>
    Private Sub cmdExit_Click(sender As Object, e As EventArgs) Handles cmdExit.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        IsSaved = False
        Me.Hide()
    End Sub
End Class
