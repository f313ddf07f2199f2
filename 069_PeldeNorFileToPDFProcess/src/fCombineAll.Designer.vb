<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class fCombineAll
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
        Me.lblInfo = New System.Windows.Forms.Label()
        Me.optMerge = New System.Windows.Forms.RadioButton()
        Me.optEmbed = New System.Windows.Forms.RadioButton()
        Me.cmdSave = New System.Windows.Forms.Button()
        Me.cmdCancel = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        Me.lblInfo.Name = "lblInfo"
        Me.lblInfo.Location = New System.Drawing.Point(8, 12)
        Me.lblInfo.Size = New System.Drawing.Size(360, 18)
        Me.lblInfo.Text = "Combine the selected files into:"
        Me.optMerge.Name = "optMerge"
        Me.optMerge.Location = New System.Drawing.Point(24, 38)
        Me.optMerge.Size = New System.Drawing.Size(340, 20)
        Me.optMerge.Text = "One PDF (each file's pages in turn)"
        Me.optEmbed.Name = "optEmbed"
        Me.optEmbed.Location = New System.Drawing.Point(24, 62)
        Me.optEmbed.Size = New System.Drawing.Size(340, 20)
        Me.optEmbed.Text = "A PDF portfolio (the files embedded as attachments)"
        Me.cmdSave.Name = "cmdSave"
        Me.cmdSave.Location = New System.Drawing.Point(208, 94)
        Me.cmdSave.Size = New System.Drawing.Size(80, 26)
        Me.cmdSave.Text = "OK"
        Me.cmdSave.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Location = New System.Drawing.Point(292, 94)
        Me.cmdCancel.Size = New System.Drawing.Size(80, 26)
        Me.cmdCancel.Text = "Cancel"
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.AcceptButton = Me.cmdSave
        Me.CancelButton = Me.cmdCancel
        Me.ClientSize = New System.Drawing.Size(380, 130)
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.lblInfo, Me.optMerge, Me.optEmbed, Me.cmdSave, Me.cmdCancel})
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "fCombineAll"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Combine files"
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub

    Friend WithEvents lblInfo As System.Windows.Forms.Label
    Friend WithEvents optMerge As System.Windows.Forms.RadioButton
    Friend WithEvents optEmbed As System.Windows.Forms.RadioButton
    Friend WithEvents cmdSave As System.Windows.Forms.Button
    Friend WithEvents cmdCancel As System.Windows.Forms.Button
End Class
