<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frmSecurity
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
        Me.chkRequireOpenPassword = New System.Windows.Forms.CheckBox()
        Me.tbOpenPassword = New System.Windows.Forms.TextBox()
        Me.chkRestrictPDF = New System.Windows.Forms.CheckBox()
        Me.tbPermissionsPassword = New System.Windows.Forms.TextBox()
        Me.chkAllowPrinting = New System.Windows.Forms.CheckBox()
        Me.chkAllowChanges = New System.Windows.Forms.CheckBox()
        Me.chkAllowCopy = New System.Windows.Forms.CheckBox()
        Me.chkAllowAnnotation = New System.Windows.Forms.CheckBox()
        Me.chkAllowAssembly = New System.Windows.Forms.CheckBox()
        Me.chkAllowAccessibility = New System.Windows.Forms.CheckBox()
        Me.chkAllowFormFilling = New System.Windows.Forms.CheckBox()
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
        Me.tbTemplateName.Name = "tbTemplateName"
        Me.tbTemplateName.Location = New System.Drawing.Point(104, 3)
        Me.tbTemplateName.Size = New System.Drawing.Size(310, 20)
        Me.chkRequireOpenPassword.Name = "chkRequireOpenPassword"
        Me.chkRequireOpenPassword.Location = New System.Drawing.Point(8, 44)
        Me.chkRequireOpenPassword.Size = New System.Drawing.Size(380, 20)
        Me.chkRequireOpenPassword.Text = "Require a password to open the PDF"
        Me.tbOpenPassword.Name = "tbOpenPassword"
        Me.tbOpenPassword.Location = New System.Drawing.Point(28, 66)
        Me.tbOpenPassword.Size = New System.Drawing.Size(380, 20)
        Me.tbOpenPassword.UseSystemPasswordChar = True
        Me.chkRestrictPDF.Name = "chkRestrictPDF"
        Me.chkRestrictPDF.Location = New System.Drawing.Point(8, 94)
        Me.chkRestrictPDF.Size = New System.Drawing.Size(380, 20)
        Me.chkRestrictPDF.Text = "Restrict editing and printing (permissions password)"
        Me.tbPermissionsPassword.Name = "tbPermissionsPassword"
        Me.tbPermissionsPassword.Location = New System.Drawing.Point(28, 116)
        Me.tbPermissionsPassword.Size = New System.Drawing.Size(380, 20)
        Me.tbPermissionsPassword.UseSystemPasswordChar = True
        Me.chkAllowPrinting.Name = "chkAllowPrinting"
        Me.chkAllowPrinting.Location = New System.Drawing.Point(28, 144)
        Me.chkAllowPrinting.Size = New System.Drawing.Size(196, 20)
        Me.chkAllowPrinting.Text = "Allow printing"
        Me.chkAllowChanges.Name = "chkAllowChanges"
        Me.chkAllowChanges.Location = New System.Drawing.Point(28, 166)
        Me.chkAllowChanges.Size = New System.Drawing.Size(196, 20)
        Me.chkAllowChanges.Text = "Allow changes"
        Me.chkAllowCopy.Name = "chkAllowCopy"
        Me.chkAllowCopy.Location = New System.Drawing.Point(28, 188)
        Me.chkAllowCopy.Size = New System.Drawing.Size(196, 20)
        Me.chkAllowCopy.Text = "Allow copying content"
        Me.chkAllowAnnotation.Name = "chkAllowAnnotation"
        Me.chkAllowAnnotation.Location = New System.Drawing.Point(28, 210)
        Me.chkAllowAnnotation.Size = New System.Drawing.Size(196, 20)
        Me.chkAllowAnnotation.Text = "Allow annotations"
        Me.chkAllowAssembly.Name = "chkAllowAssembly"
        Me.chkAllowAssembly.Location = New System.Drawing.Point(228, 144)
        Me.chkAllowAssembly.Size = New System.Drawing.Size(196, 20)
        Me.chkAllowAssembly.Text = "Allow document assembly"
        Me.chkAllowAccessibility.Name = "chkAllowAccessibility"
        Me.chkAllowAccessibility.Location = New System.Drawing.Point(228, 166)
        Me.chkAllowAccessibility.Size = New System.Drawing.Size(196, 20)
        Me.chkAllowAccessibility.Text = "Allow accessibility copying"
        Me.chkAllowFormFilling.Name = "chkAllowFormFilling"
        Me.chkAllowFormFilling.Location = New System.Drawing.Point(228, 188)
        Me.chkAllowFormFilling.Size = New System.Drawing.Size(196, 20)
        Me.chkAllowFormFilling.Text = "Allow form filling"
        Me.lblWarning.ForeColor = System.Drawing.Color.Red
        Me.lblWarning.Location = New System.Drawing.Point(8, 222)
        Me.lblWarning.Size = New System.Drawing.Size(240, 20)
        Me.lblWarning.Name = "lblWarning"
        Me.cmdSave.Location = New System.Drawing.Point(264, 218)
        Me.cmdSave.Size = New System.Drawing.Size(80, 26)
        Me.cmdSave.Text = "OK"
        Me.cmdSave.Name = "cmdSave"
        Me.cmdCancel.Location = New System.Drawing.Point(348, 218)
        Me.cmdCancel.Size = New System.Drawing.Size(80, 26)
        Me.cmdCancel.Text = "Cancel"
        Me.cmdCancel.Name = "cmdCancel"
        Me.AcceptButton = Me.cmdSave
        Me.CancelButton = Me.cmdCancel
        Me.ClientSize = New System.Drawing.Size(436, 252)
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.PanelTemplate, Me.chkRequireOpenPassword, Me.tbOpenPassword, Me.chkRestrictPDF, Me.tbPermissionsPassword, Me.chkAllowPrinting, Me.chkAllowChanges, Me.chkAllowCopy, Me.chkAllowAnnotation, Me.chkAllowAssembly, Me.chkAllowAccessibility, Me.chkAllowFormFilling, Me.lblWarning, Me.cmdSave, Me.cmdCancel})
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmSecurity"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Security"
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub

    Friend WithEvents PanelTemplate As System.Windows.Forms.Panel
    Friend WithEvents lblTemplateName As System.Windows.Forms.Label
    Friend WithEvents tbTemplateName As System.Windows.Forms.TextBox
    Friend WithEvents chkRequireOpenPassword As System.Windows.Forms.CheckBox
    Friend WithEvents tbOpenPassword As System.Windows.Forms.TextBox
    Friend WithEvents chkRestrictPDF As System.Windows.Forms.CheckBox
    Friend WithEvents tbPermissionsPassword As System.Windows.Forms.TextBox
    Friend WithEvents chkAllowPrinting As System.Windows.Forms.CheckBox
    Friend WithEvents chkAllowChanges As System.Windows.Forms.CheckBox
    Friend WithEvents chkAllowCopy As System.Windows.Forms.CheckBox
    Friend WithEvents chkAllowAnnotation As System.Windows.Forms.CheckBox
    Friend WithEvents chkAllowAssembly As System.Windows.Forms.CheckBox
    Friend WithEvents chkAllowAccessibility As System.Windows.Forms.CheckBox
    Friend WithEvents chkAllowFormFilling As System.Windows.Forms.CheckBox
    Friend WithEvents lblWarning As System.Windows.Forms.Label
    Friend WithEvents cmdSave As System.Windows.Forms.Button
    Friend WithEvents cmdCancel As System.Windows.Forms.Button
End Class
