' A dialog that collects a new activity for a project. Add accepts it only when the name is
' non-empty and the project-plus-name key is not yet in the global task dictionary. It then hides
' the form rather than closing it, so the fields stay readable. Cancel clears the name before
' hiding.
Imports PeldeNor.TeamTimeSheetCommon.modErrorHandling
Imports PeldeNor.TeamTimeSheetCommon.mCommonCodes
Imports PeldeNor.TeamTimeSheetCommon.mGlobalVariables

Public Class frmNewTask
    ''' <summary>
    ''' The lookup key is the two texts joined with no separator, so project 'Web' with activity
    ''' 'Test' is looked up as 'WebTest'.
    ''' </summary>
    Private Sub cmdAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAdd.Click
10:     On Error GoTo PROC_ERR

20:     If txtActivityName.Text = "" Then
            ' An empty name keeps the dialog open and shows no message.
            Exit Sub
        End If

30:     If objGlobalSettings.Tasks.dicList.ContainsKey(txtProject.Text & txtActivityName.Text) Then
40:         subSendMessage("'" & txtActivityName.Text & "'" & " already exists for the project '" & txtProject.Text & "'", False)
50:         Me.txtActivityName.Text = ""
60:         Exit Sub
        End If

80:     Me.Hide()

90:     Exit Sub

PROC_ERR:
100:    subGlobalErrorHandler(Err, Erl(), "cmdAdd_Click", "")
    End Sub

    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        Me.txtActivityName.Text = ""
        Me.Hide()
    End Sub

    ''' <summary>
    ''' Because the form is hidden rather than closed, Load runs only when the form is first
    ''' displayed.
    ''' </summary>
    Private Sub frmNewTask_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
10:     On Error GoTo PROC_ERR

20:     Me.Text = "Add New " & objMySettings.ActivityTitle

30:     lblTask.Text = objMySettings.ActivityTitle
40:     lblProject.Text = objMySettings.ProjectTitle
50:     lblRate.Text = "Rate"
60:     lblCoordinator.Text = "Coordinator"
70:     lblDueDate.Text = "Due Date"
80:     cmdAdd.Text = "Add"
90:     cmdCancel.Text = "Cancel"

100:    Exit Sub

PROC_ERR:
110:    subGlobalErrorHandler(Err, Erl(), "frmNewTask_Load", "")
    End Sub

    Private Sub txtRate_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtRate.KeyPress
        On Error GoTo PROC_ERR

10:     AllowOnlyNumericInTextBox(e.KeyChar)

90:     Exit Sub

PROC_ERR:
100:    subGlobalErrorHandler(Err, Erl(), "txtRate_KeyPress", "")
    End Sub
End Class
