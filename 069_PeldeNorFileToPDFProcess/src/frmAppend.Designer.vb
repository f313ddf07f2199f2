<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frmAppend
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
        Me.lblExisting = New System.Windows.Forms.Label()
        Me.tbExistingPdf = New System.Windows.Forms.TextBox()
        Me.cmdBrowse = New System.Windows.Forms.Button()
        Me.optPages = New System.Windows.Forms.RadioButton()
        Me.optAttachments = New System.Windows.Forms.RadioButton()
        Me.lblWarning = New System.Windows.Forms.Label()
        Me.cmdSave = New System.Windows.Forms.Button()
        Me.cmdCancel = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        Me.lblExisting.Name = "lblExisting"
        Me.lblExisting.Location = New System.Drawing.Point(8, 12)
        Me.lblExisting.Size = New System.Drawing.Size(90, 18)
        Me.lblExisting.Text = "Existing PDF:"
        Me.tbExistingPdf.Name = "tbExistingPdf"
        Me.tbExistingPdf.Location = New System.Drawing.Point(100, 10)
        Me.tbExistingPdf.Size = New System.Drawing.Size(280, 20)
        Me.cmdBrowse.Name = "cmdBrowse"
        Me.cmdBrowse.Location = New System.Drawing.Point(384, 8)
        Me.cmdBrowse.Size = New System.Drawing.Size(44, 24)
        Me.cmdBrowse.Text = "..."
        Me.optPages.Name = "optPages"
        Me.optPages.Location = New System.Drawing.Point(100, 42)
        Me.optPages.Size = New System.Drawing.Size(320, 20)
        Me.optPages.Text = "Append the files as pages"
        Me.optAttachments.Name = "optAttachments"
        Me.optAttachments.Location = New System.Drawing.Point(100, 66)
        Me.optAttachments.Size = New System.Drawing.Size(320, 20)
        Me.optAttachments.Text = "Append the files as attachments (PDF portfolio)"
        Me.lblWarning.Name = "lblWarning"
        Me.lblWarning.Location = New System.Drawing.Point(8, 132)
        Me.lblWarning.Size = New System.Drawing.Size(240, 20)
        Me.lblWarning.ForeColor = System.Drawing.Color.Red
        Me.cmdSave.Name = "cmdSave"
        Me.cmdSave.Location = New System.Drawing.Point(264, 128)
        Me.cmdSave.Size = New System.Drawing.Size(80, 26)
        Me.cmdSave.Text = "OK"
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Location = New System.Drawing.Point(348, 128)
        Me.cmdCancel.Size = New System.Drawing.Size(80, 26)
        Me.cmdCancel.Text = "Cancel"
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.AcceptButton = Me.cmdSave
        Me.CancelButton = Me.cmdCancel
        Me.ClientSize = New System.Drawing.Size(436, 170)
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.lblExisting, Me.tbExistingPdf, Me.cmdBrowse, Me.optPages, Me.optAttachments, Me.lblWarning, Me.cmdSave, Me.cmdCancel})
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmAppend"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Append to an existing PDF"
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub

    Friend WithEvents lblExisting As System.Windows.Forms.Label
    Friend WithEvents tbExistingPdf As System.Windows.Forms.TextBox
    Friend WithEvents cmdBrowse As System.Windows.Forms.Button
    Friend WithEvents optPages As System.Windows.Forms.RadioButton
    Friend WithEvents optAttachments As System.Windows.Forms.RadioButton
    Friend WithEvents lblWarning As System.Windows.Forms.Label
    Friend WithEvents cmdSave As System.Windows.Forms.Button
    Friend WithEvents cmdCancel As System.Windows.Forms.Button
End Class
