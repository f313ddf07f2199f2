''' <summary>
''' The add-in's project/activity dialog (ShowStaticFields, EditTimeSheet): the projects of the
''' settings and the activities of the chosen project; Save tags the Outlook item with them.
''' </summary>
Public Class frmFields
    Inherits Form

    Public objSelectedItem As Object
    Friend WithEvents cboProject As New ComboBox With {.Name = "cboProject", .Location = New Point(90, 12), .Width = 220, .DropDownStyle = ComboBoxStyle.DropDownList}
    Friend WithEvents cboActivity As New ComboBox With {.Name = "cboActivity", .Location = New Point(90, 42), .Width = 220, .DropDownStyle = ComboBoxStyle.DropDownList}
    Friend WithEvents cmdSave As New Button With {.Name = "cmdSave", .Text = "Save", .Location = New Point(154, 76)}
    Friend WithEvents cmdCancel As New Button With {.Name = "cmdCancel", .Text = "Cancel", .Location = New Point(235, 76)}

    Public Sub New()
        Me.Text = "Time Sheet Fields"
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        Me.StartPosition = FormStartPosition.CenterScreen
        Me.ClientSize = New Size(324, 110)
        Me.Controls.AddRange(New Control() {New Label With {.Text = objMySettings.ProjectTitle, .Location = New Point(10, 15), .AutoSize = True}, New Label With {.Text = objMySettings.ActivityTitle, .Location = New Point(10, 45), .AutoSize = True}, cboProject, cboActivity, cmdSave, cmdCancel})
        Me.AcceptButton = cmdSave
        Me.CancelButton = cmdCancel
    End Sub

    ''' <summary>Fills the project list and selects the item's current project and activity.</summary>
    Public Sub LoadFields()
10:     On Error GoTo L0
20:     cboProject.Items.Clear()
30:     cboProject.Items.Add("")
40:     For Each strProject As String In objMySettings.Projects.dicList.Keys
50:         cboProject.Items.Add(strProject)
60:     Next
70:     cboProject.Text = fNZ(funcGetUserDefinedFieldValueRDO(objSelectedItem.UserProperties, "ProjectValue", VariantType.String), VariantType.Char, False)
80:     cboActivity.Text = fNZ(funcGetUserDefinedFieldValueRDO(objSelectedItem.UserProperties, "ActivityValue", VariantType.String), VariantType.Char, False)
        Exit Sub
L0:
90:     subGlobalErrorHandler(Err, Erl, "frmFields.LoadFields", "")
    End Sub

    Private Sub cboProject_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboProject.SelectedIndexChanged
10:     On Error GoTo L0
20:     Dim strActivity As String = cboActivity.Text
30:     cboActivity.Items.Clear()
40:     cboActivity.Items.Add("")
50:     If objMySettings.AllTasksProjects.ContainsKey(cboProject.Text) Then
60:         For Each strTask As String In objMySettings.AllTasksProjects(cboProject.Text).DicList.Keys
70:             cboActivity.Items.Add(strTask)
80:         Next
90:     End If
100:    If cboActivity.Items.Contains(strActivity) Then cboActivity.Text = strActivity
        Exit Sub
L0:
110:    subGlobalErrorHandler(Err, Erl, "frmFields.cboProject_SelectedIndexChanged", "")
    End Sub

    Private Sub cmdSave_Click(sender As Object, e As EventArgs) Handles cmdSave.Click
10:     On Error GoTo L0
20:     mActions.TagProjectToItem(objSelectedItem, "ProjectValue", cboProject.Text, False)
30:     mActions.TagProjectToItem(objSelectedItem, "ActivityValue", cboActivity.Text, True)
40:     Me.Close()
        Exit Sub
L0:
50:     subGlobalErrorHandler(Err, Erl, "frmFields.cmdSave_Click", "")
    End Sub

    Private Sub cmdCancel_Click(sender As Object, e As EventArgs) Handles cmdCancel.Click
        Me.Close()
    End Sub
End Class
