<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frmWatermark
    Inherits System.Windows.Forms.Form

    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then components.Dispose()
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.PanelTemplate = New System.Windows.Forms.Panel()
        Me.lblTemplateName = New System.Windows.Forms.Label()
        Me.tbTemplateName = New System.Windows.Forms.TextBox()
        Me.optText = New System.Windows.Forms.RadioButton()
        Me.tbTexts = New System.Windows.Forms.TextBox()
        Me.cboFonts = New System.Windows.Forms.ComboBox()
        Me.cboSize = New System.Windows.Forms.ComboBox()
        Me.cboColor = New System.Windows.Forms.ComboBox()
        Me.cboOpacity = New System.Windows.Forms.ComboBox()
        Me.chkBold = New System.Windows.Forms.CheckBox()
        Me.chkItalics = New System.Windows.Forms.CheckBox()
        Me.optImage = New System.Windows.Forms.RadioButton()
        Me.tbImagePath = New System.Windows.Forms.TextBox()
        Me.cmdBrowse = New System.Windows.Forms.Button()
        Me.cboOpacityImage = New System.Windows.Forms.ComboBox()
        Me.lblWarning = New System.Windows.Forms.Label()
        Me.cmdSave = New System.Windows.Forms.Button()
        Me.cmdCancel = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        Me.PanelTemplate.Location = New System.Drawing.Point(8, 8)
        Me.PanelTemplate.Size = New System.Drawing.Size(420, 28)
        Me.PanelTemplate.Controls.AddRange(New System.Windows.Forms.Control() {Me.lblTemplateName, Me.tbTemplateName})
        Me.lblTemplateName.Location = New System.Drawing.Point(0, 6)
        Me.lblTemplateName.Size = New System.Drawing.Size(100, 18)
        Me.lblTemplateName.Text = "Template name:"
        Me.tbTemplateName.Location = New System.Drawing.Point(104, 3)
        Me.tbTemplateName.Size = New System.Drawing.Size(310, 20)
        Me.tbTemplateName.Name = "tbTemplateName"
        Me.optText.Location = New System.Drawing.Point(8, 42)
        Me.optText.Size = New System.Drawing.Size(120, 20)
        Me.optText.Text = "Text watermark"
        Me.optText.Name = "optText"
        Me.tbTexts.Location = New System.Drawing.Point(24, 64)
        Me.tbTexts.Multiline = True
        Me.tbTexts.Size = New System.Drawing.Size(404, 60)
        Me.tbTexts.Name = "tbTexts"
        Me.cboFonts.Location = New System.Drawing.Point(24, 130)
        Me.cboFonts.Size = New System.Drawing.Size(120, 21)
        Me.cboFonts.Name = "cboFonts"
        Me.cboSize.Location = New System.Drawing.Point(150, 130)
        Me.cboSize.Size = New System.Drawing.Size(56, 21)
        Me.cboSize.Name = "cboSize"
        Me.cboColor.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboColor.Location = New System.Drawing.Point(212, 130)
        Me.cboColor.Size = New System.Drawing.Size(100, 21)
        Me.cboColor.Name = "cboColor"
        Me.cboOpacity.Location = New System.Drawing.Point(318, 130)
        Me.cboOpacity.Size = New System.Drawing.Size(56, 21)
        Me.cboOpacity.Name = "cboOpacity"
        Me.chkBold.Location = New System.Drawing.Point(24, 156)
        Me.chkBold.Size = New System.Drawing.Size(60, 20)
        Me.chkBold.Text = "Bold"
        Me.chkBold.Name = "chkBold"
        Me.chkItalics.Location = New System.Drawing.Point(90, 156)
        Me.chkItalics.Size = New System.Drawing.Size(70, 20)
        Me.chkItalics.Text = "Italics"
        Me.chkItalics.Name = "chkItalics"
        Me.optImage.Location = New System.Drawing.Point(8, 184)
        Me.optImage.Size = New System.Drawing.Size(130, 20)
        Me.optImage.Text = "Image watermark"
        Me.optImage.Name = "optImage"
        Me.tbImagePath.Location = New System.Drawing.Point(24, 206)
        Me.tbImagePath.Size = New System.Drawing.Size(290, 20)
        Me.tbImagePath.Name = "tbImagePath"
        Me.cmdBrowse.Location = New System.Drawing.Point(318, 204)
        Me.cmdBrowse.Size = New System.Drawing.Size(56, 24)
        Me.cmdBrowse.Text = "..."
        Me.cmdBrowse.Name = "cmdBrowse"
        Me.cboOpacityImage.Location = New System.Drawing.Point(380, 206)
        Me.cboOpacityImage.Size = New System.Drawing.Size(48, 21)
        Me.cboOpacityImage.Name = "cboOpacityImage"
        Me.lblWarning.ForeColor = System.Drawing.Color.Red
        Me.lblWarning.Location = New System.Drawing.Point(8, 238)
        Me.lblWarning.Size = New System.Drawing.Size(250, 20)
        Me.lblWarning.Name = "lblWarning"
        Me.cmdSave.Location = New System.Drawing.Point(264, 234)
        Me.cmdSave.Size = New System.Drawing.Size(80, 26)
        Me.cmdSave.Text = "OK"
        Me.cmdSave.Name = "cmdSave"
        Me.cmdCancel.Location = New System.Drawing.Point(348, 234)
        Me.cmdCancel.Size = New System.Drawing.Size(80, 26)
        Me.cmdCancel.Text = "Cancel"
        Me.cmdCancel.Name = "cmdCancel"
        Me.AcceptButton = Me.cmdSave
        Me.CancelButton = Me.cmdCancel
        Me.ClientSize = New System.Drawing.Size(436, 268)
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.PanelTemplate, Me.optText, Me.tbTexts, Me.cboFonts, Me.cboSize, Me.cboColor, Me.cboOpacity, Me.chkBold, Me.chkItalics, Me.optImage, Me.tbImagePath, Me.cmdBrowse, Me.cboOpacityImage, Me.lblWarning, Me.cmdSave, Me.cmdCancel})
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmWatermark"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Watermark"
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub

    Friend WithEvents PanelTemplate As System.Windows.Forms.Panel
    Friend WithEvents lblTemplateName As System.Windows.Forms.Label
    Friend WithEvents tbTemplateName As System.Windows.Forms.TextBox
    Friend WithEvents optText As System.Windows.Forms.RadioButton
    Friend WithEvents tbTexts As System.Windows.Forms.TextBox
    Friend WithEvents cboFonts As System.Windows.Forms.ComboBox
    Friend WithEvents cboSize As System.Windows.Forms.ComboBox
    Friend WithEvents cboColor As System.Windows.Forms.ComboBox
    Friend WithEvents cboOpacity As System.Windows.Forms.ComboBox
    Friend WithEvents chkBold As System.Windows.Forms.CheckBox
    Friend WithEvents chkItalics As System.Windows.Forms.CheckBox
    Friend WithEvents optImage As System.Windows.Forms.RadioButton
    Friend WithEvents tbImagePath As System.Windows.Forms.TextBox
    Friend WithEvents cmdBrowse As System.Windows.Forms.Button
    Friend WithEvents cboOpacityImage As System.Windows.Forms.ComboBox
    Friend WithEvents lblWarning As System.Windows.Forms.Label
    Friend WithEvents cmdSave As System.Windows.Forms.Button
    Friend WithEvents cmdCancel As System.Windows.Forms.Button
End Class
