Imports PeldeNor.FileToPDFHelper
''' <summary>
''' Settings of PDF Page Inserter: where the inserted pages go, and the watermark and security
''' templates applied to the result. OK stores them in objGlobalSettings.
''' </summary>
Public Class fSettings
    Inherits Form

    ''' <summary>The tab to open on (0 insertion, 1 templates).</summary>
    Public intTab As Integer = 0

    Friend WithEvents tabSettings As New TabControl With {.Location = New Point(12, 12), .Size = New Size(420, 150)}
    Friend WithEvents tpInsert As New TabPage With {.Text = "Insert"}
    Friend WithEvents tpTemplates As New TabPage With {.Text = "Watermark and Security"}
    Friend WithEvents optBefore As New RadioButton With {.Text = "Insert the files before the existing pages", .Location = New Point(12, 16), .AutoSize = True}
    Friend WithEvents optAfter As New RadioButton With {.Text = "Insert the files after the existing pages", .Location = New Point(12, 44), .AutoSize = True}
    Friend WithEvents lblWatermark As New Label With {.Text = "Watermark template:", .Location = New Point(12, 19), .AutoSize = True}
    Friend WithEvents cboWatermark As New ComboBox With {.Location = New Point(150, 16), .Width = 240, .DropDownStyle = ComboBoxStyle.DropDownList}
    Friend WithEvents lblSecurity As New Label With {.Text = "Security template:", .Location = New Point(12, 53), .AutoSize = True}
    Friend WithEvents cboSecurity As New ComboBox With {.Location = New Point(150, 50), .Width = 240, .DropDownStyle = ComboBoxStyle.DropDownList}
    Friend WithEvents cmdOK As New Button With {.Text = "OK", .Location = New Point(272, 172), .Size = New Size(75, 26)}
    Friend WithEvents cmdCancel As New Button With {.Text = "Cancel", .Location = New Point(357, 172), .Size = New Size(75, 26), .DialogResult = DialogResult.Cancel}

    Private Const NO_TEMPLATE As String = "(none)"

    Public Sub New()
        Me.Text = "Settings"
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        Me.StartPosition = FormStartPosition.CenterParent
        Me.ClientSize = New Size(444, 208)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        tpInsert.Controls.AddRange(New Control() {optBefore, optAfter})
        tpTemplates.Controls.AddRange(New Control() {lblWatermark, cboWatermark, lblSecurity, cboSecurity})
        tabSettings.TabPages.AddRange(New TabPage() {tpInsert, tpTemplates})
        Me.Controls.AddRange(New Control() {tabSettings, cmdOK, cmdCancel})
        Me.AcceptButton = cmdOK
        Me.CancelButton = cmdCancel
    End Sub

    Private Sub fSettings_Load(sender As Object, e As EventArgs) Handles MyBase.Load
10:     On Error GoTo L0
20:     If objGlobalSettings.intInsertAt = 0 Then optBefore.Checked = True Else optAfter.Checked = True
30:     FillTemplates(cboWatermark, ".wprofile", objGlobalSettings.DefaultTemplateWatermark1)
40:     FillTemplates(cboSecurity, ".sprofile", objGlobalSettings.DefaultTemplateSecurity1)
50:     If intTab >= 0 AndAlso intTab < tabSettings.TabCount Then tabSettings.SelectedIndex = intTab
60:     Exit Sub
L0:
70:     subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "fSettings.Load")
    End Sub

    ''' <summary>"(none)" and the templates of that kind in the templates folder; selects strCurrent.</summary>
    Private Sub FillTemplates(ByVal cbo As ComboBox, ByVal strExtension As String, ByVal strCurrent As String)
        cbo.Items.Clear()
        cbo.Items.Add(NO_TEMPLATE)
        For Each strFile As String In System.IO.Directory.GetFiles(GetTemplatesFolder(), "*" & strExtension)
            cbo.Items.Add(System.IO.Path.GetFileNameWithoutExtension(strFile))
        Next
        cbo.SelectedItem = If(cbo.Items.Contains(strCurrent & ""), strCurrent, NO_TEMPLATE)
    End Sub

    Private Sub cmdOK_Click(sender As Object, e As EventArgs) Handles cmdOK.Click
10:     On Error GoTo L0
20:     objGlobalSettings.intInsertAt = If(optBefore.Checked, 0, 1)
30:     objGlobalSettings.DefaultTemplateWatermark1 = If(CStr(cboWatermark.SelectedItem) = NO_TEMPLATE, "", CStr(cboWatermark.SelectedItem))
40:     objGlobalSettings.DefaultTemplateSecurity1 = If(CStr(cboSecurity.SelectedItem) = NO_TEMPLATE, "", CStr(cboSecurity.SelectedItem))
50:     objGlobalSettings.WriteSettings()
60:     Me.DialogResult = DialogResult.OK
70:     Exit Sub
L0:
80:     subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "fSettings.cmdOK_Click")
    End Sub
End Class
