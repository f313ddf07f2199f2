<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frmNewFolder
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
        Me.lblSource = New System.Windows.Forms.Label()
        Me.tbSourceFolder = New System.Windows.Forms.TextBox()
        Me.cmdBrowseSource = New System.Windows.Forms.Button()
        Me.lblOutput = New System.Windows.Forms.Label()
        Me.tbOutputFolder = New System.Windows.Forms.TextBox()
        Me.cmdBrowseOutput = New System.Windows.Forms.Button()
        Me.lblExtensions = New System.Windows.Forms.Label()
        Me.tbExtension = New System.Windows.Forms.TextBox()
        Me.cmdAddExtension = New System.Windows.Forms.Button()
        Me.cmdRemoveExtension = New System.Windows.Forms.Button()
        Me.lbExtensions = New System.Windows.Forms.ListBox()
        Me.ckhActive = New System.Windows.Forms.CheckBox()
        Me.lblWarning = New System.Windows.Forms.Label()
        Me.cmdSave = New System.Windows.Forms.Button()
        Me.cmdCancel = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        Me.lblSource.Name = "lblSource"
        Me.lblSource.Location = New System.Drawing.Point(8, 10)
        Me.lblSource.Size = New System.Drawing.Size(110, 18)
        Me.lblSource.Text = "Folder to watch:"
        Me.tbSourceFolder.Name = "tbSourceFolder"
        Me.tbSourceFolder.Location = New System.Drawing.Point(120, 8)
        Me.tbSourceFolder.Size = New System.Drawing.Size(260, 20)
        Me.cmdBrowseSource.Name = "cmdBrowseSource"
        Me.cmdBrowseSource.Location = New System.Drawing.Point(384, 6)
        Me.cmdBrowseSource.Size = New System.Drawing.Size(40, 24)
        Me.cmdBrowseSource.Text = "..."
        Me.lblOutput.Name = "lblOutput"
        Me.lblOutput.Location = New System.Drawing.Point(8, 40)
        Me.lblOutput.Size = New System.Drawing.Size(110, 18)
        Me.lblOutput.Text = "Output folder:"
        Me.tbOutputFolder.Name = "tbOutputFolder"
        Me.tbOutputFolder.Location = New System.Drawing.Point(120, 38)
        Me.tbOutputFolder.Size = New System.Drawing.Size(260, 20)
        Me.cmdBrowseOutput.Name = "cmdBrowseOutput"
        Me.cmdBrowseOutput.Location = New System.Drawing.Point(384, 36)
        Me.cmdBrowseOutput.Size = New System.Drawing.Size(40, 24)
        Me.cmdBrowseOutput.Text = "..."
        Me.lblExtensions.Name = "lblExtensions"
        Me.lblExtensions.Location = New System.Drawing.Point(8, 70)
        Me.lblExtensions.Size = New System.Drawing.Size(110, 18)
        Me.lblExtensions.Text = "File extensions:"
        Me.tbExtension.Name = "tbExtension"
        Me.tbExtension.Location = New System.Drawing.Point(120, 68)
        Me.tbExtension.Size = New System.Drawing.Size(120, 20)
        Me.cmdAddExtension.Name = "cmdAddExtension"
        Me.cmdAddExtension.Location = New System.Drawing.Point(244, 66)
        Me.cmdAddExtension.Size = New System.Drawing.Size(60, 24)
        Me.cmdAddExtension.Text = "Add"
        Me.cmdRemoveExtension.Name = "cmdRemoveExtension"
        Me.cmdRemoveExtension.Location = New System.Drawing.Point(308, 66)
        Me.cmdRemoveExtension.Size = New System.Drawing.Size(70, 24)
        Me.cmdRemoveExtension.Text = "Remove"
        Me.lbExtensions.Name = "lbExtensions"
        Me.lbExtensions.Location = New System.Drawing.Point(120, 96)
        Me.lbExtensions.Size = New System.Drawing.Size(258, 80)
        Me.ckhActive.Name = "ckhActive"
        Me.ckhActive.Location = New System.Drawing.Point(120, 182)
        Me.ckhActive.Size = New System.Drawing.Size(120, 20)
        Me.ckhActive.Text = "Active"
        Me.lblWarning.Name = "lblWarning"
        Me.lblWarning.Location = New System.Drawing.Point(8, 214)
        Me.lblWarning.Size = New System.Drawing.Size(240, 20)
        Me.lblWarning.ForeColor = System.Drawing.Color.Red
        Me.cmdSave.Name = "cmdSave"
        Me.cmdSave.Location = New System.Drawing.Point(264, 210)
        Me.cmdSave.Size = New System.Drawing.Size(80, 26)
        Me.cmdSave.Text = "OK"
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Location = New System.Drawing.Point(348, 210)
        Me.cmdCancel.Size = New System.Drawing.Size(80, 26)
        Me.cmdCancel.Text = "Cancel"
        Me.AcceptButton = Me.cmdSave
        Me.CancelButton = Me.cmdCancel
        Me.ClientSize = New System.Drawing.Size(436, 244)
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.lblSource, Me.tbSourceFolder, Me.cmdBrowseSource, Me.lblOutput, Me.tbOutputFolder, Me.cmdBrowseOutput, Me.lblExtensions, Me.tbExtension, Me.cmdAddExtension, Me.cmdRemoveExtension, Me.lbExtensions, Me.ckhActive, Me.lblWarning, Me.cmdSave, Me.cmdCancel})
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmNewFolder"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Folder"
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub

    Friend WithEvents lblSource As System.Windows.Forms.Label
    Friend WithEvents tbSourceFolder As System.Windows.Forms.TextBox
    Friend WithEvents cmdBrowseSource As System.Windows.Forms.Button
    Friend WithEvents lblOutput As System.Windows.Forms.Label
    Friend WithEvents tbOutputFolder As System.Windows.Forms.TextBox
    Friend WithEvents cmdBrowseOutput As System.Windows.Forms.Button
    Friend WithEvents lblExtensions As System.Windows.Forms.Label
    Friend WithEvents tbExtension As System.Windows.Forms.TextBox
    Friend WithEvents cmdAddExtension As System.Windows.Forms.Button
    Friend WithEvents cmdRemoveExtension As System.Windows.Forms.Button
    Friend WithEvents lbExtensions As System.Windows.Forms.ListBox
    Friend WithEvents ckhActive As System.Windows.Forms.CheckBox
    Friend WithEvents lblWarning As System.Windows.Forms.Label
    Friend WithEvents cmdSave As System.Windows.Forms.Button
    Friend WithEvents cmdCancel As System.Windows.Forms.Button
End Class
