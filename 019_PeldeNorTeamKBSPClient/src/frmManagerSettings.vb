' Hosts the data-source settings control in a dialog and reports through IsSaved whether the user
' saved. The Load handler builds the control, and Save asks it to persist its settings and, on
' success, sends a message and hides the form.
Imports PeldeNor.TeamKBSPHelper
Imports PeldeNor.TeamKBSPHelper.mVariables

Public Class frmManagerSettings
  ''' <summary>
  ''' This field is late-bound, and cmdSave_Click calls SaveGlobalSettings on it, so the Load
  ''' handler must have set it first.
  ''' </summary>
  Public objControl As Object
  Public IsSaved As Boolean

  Private Sub subSetSetupControl()
10: On Error GoTo ErrorHandler

30: cmdSave.Text = LANG_SAVE
40: cmdExit.Text = LANG_EXIT
50: Me.Text = LANG_ADMIN_SETTINGS_DATA_SOURCE

    'ADMIN SETTINGS
60: objControl = New ucSettingsData
70: objControl.Name = "DataSettings"
80: objControl.Visible = True
90: tlp1.Controls.Add(objControl, 0, 1)
100: Me.Width = 630
110: Me.Height = 496
120: Me.TopMost = False

Finally_Exit:
130: Exit Sub
' A failure while building the control is reported, then execution resumes at Finally_Exit so that
' Load still completes.
ErrorHandler:
140: subGlobalErrorHandler(Err, Erl, "fManagerSettings.subSetSetupControl", "")
150: Resume Finally_Exit
  End Sub


  Private Sub frmManagerSettings_Load(sender As Object, e As EventArgs) Handles MyBase.Load
    Me.TopMost = False
    Call subSetSetupControl()
  End Sub

  Private Sub cmdSave_Click(sender As Object, e As EventArgs) Handles cmdSave.Click
    If objControl.SaveGlobalSettings = True Then
      subSendMessage(555)
      IsSaved = True
      Me.Hide()
    End If
  End Sub

  Private Sub cmdExit_Click(sender As Object, e As EventArgs) Handles cmdExit.Click
    IsSaved = False
    Me.Hide()
  End Sub
End Class
