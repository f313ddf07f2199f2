Imports PeldeNor.PelviVanHelper
Imports PeldeNor.PelviVanHelper.mVariables

''' <summary>
''' Notification templates: pick a template, edit its HTML, save all to the team database
''' (tNotificationTemplates). Reset puts back the default text of the selected template.
''' </summary>
Public Class frmTemplates
    Inherits Form

    Public cmbTemplate As New ComboBox With {.Dock = DockStyle.Top, .DropDownStyle = ComboBoxStyle.DropDownList}
    Public txtTemplate As New TextBox With {.Dock = DockStyle.Fill, .Multiline = True, .ScrollBars = ScrollBars.Both, .AcceptsReturn = True}
    Friend WithEvents cmdSave As New Button With {.Name = "cmdSave", .Text = "Save", .Width = 100}
    Friend WithEvents cmdReset As New Button With {.Name = "cmdReset", .Text = "Reset", .Width = 100}
    Friend WithEvents cmdExit As New Button With {.Name = "cmdExit", .Text = "Exit", .Width = 100, .DialogResult = DialogResult.Cancel}
    Private tmpMessageTemplates As New cMessageTemplates
    Private intShown As Integer = -1

    Public Sub New()
        Me.Text = "Administration Panel : " & LANG_TEMPLATES_MANAGER
        Me.StartPosition = FormStartPosition.CenterScreen
        Me.Size = New Size(640, 460)
        Dim pnl As New FlowLayoutPanel With {.Dock = DockStyle.Bottom, .Height = 36, .FlowDirection = FlowDirection.RightToLeft}
        pnl.Controls.AddRange(New Control() {cmdExit, cmdSave, cmdReset})
        Me.Controls.Add(txtTemplate)
        Me.Controls.Add(cmbTemplate)
        Me.Controls.Add(pnl)
        Me.CancelButton = cmdExit
        AddHandler cmbTemplate.SelectedIndexChanged, AddressOf cmbTemplate_SelectedIndexChanged
    End Sub

    Private Sub frmTemplates_Load(sender As Object, e As EventArgs) Handles MyBase.Load
10:     On Error GoTo L0
20:     tmpMessageTemplates.FromString(objTeamSettings.MessageTemplates.ToText())
30:     subLoadDefaultTemplates(tmpMessageTemplates)
40:     For Each strName As String In PRO_MESSAGETEMPLATE_DISPLAY
50:         cmbTemplate.Items.Add(strName)
60:     Next
70:     If cmbTemplate.Items.Count > 0 Then cmbTemplate.SelectedIndex = 0
80:     Exit Sub
L0:
90:     subGlobalErrorHandler(Err, Erl, "frmTemplates.Load", "")
    End Sub

    Private Sub KeepShownTemplate()
        If intShown >= 0 Then tmpMessageTemplates.SetValue(cmbTemplate.Items(intShown), txtTemplate.Text)
    End Sub

    Private Sub cmbTemplate_SelectedIndexChanged(sender As Object, e As EventArgs)
        KeepShownTemplate()
        intShown = cmbTemplate.SelectedIndex
        txtTemplate.Text = tmpMessageTemplates.GetValue(cmbTemplate.SelectedItem)
    End Sub

    Private Sub cmdReset_Click(sender As Object, e As EventArgs) Handles cmdReset.Click
        If cmbTemplate.SelectedItem Is Nothing Then Exit Sub
        tmpMessageTemplates.SetValue(cmbTemplate.SelectedItem, "")
        subLoadDefaultTemplates(tmpMessageTemplates)
        txtTemplate.Text = tmpMessageTemplates.GetValue(cmbTemplate.SelectedItem)
    End Sub

    Private Sub cmdSave_Click(sender As Object, e As EventArgs) Handles cmdSave.Click
10:     On Error GoTo L0
20:     KeepShownTemplate()
30:     objTeamSettings.MessageTemplates = tmpMessageTemplates
40:     If objTeamSettings.SaveSettingsToDB(eAdminSections.EmailTemplates) Then
50:         Me.DialogResult = DialogResult.OK
60:         Me.Close()
70:     End If
80:     Exit Sub
L0:
90:     subGlobalErrorHandler(Err, Erl, "frmTemplates.cmdSave_Click", "")
    End Sub
End Class
