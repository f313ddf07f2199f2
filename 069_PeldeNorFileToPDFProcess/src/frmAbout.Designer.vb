<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frmAbout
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
        Me.lblTitle = New System.Windows.Forms.Label()
        Me.lblVersion = New System.Windows.Forms.Label()
        Me.lblLicense = New System.Windows.Forms.Label()
        Me.llHomepage = New System.Windows.Forms.LinkLabel()
        Me.llHelp = New System.Windows.Forms.LinkLabel()
        Me.cmdOK = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        Me.lblTitle.Name = "lblTitle"
        Me.lblTitle.Location = New System.Drawing.Point(12, 12)
        Me.lblTitle.Size = New System.Drawing.Size(356, 24)
        Me.lblTitle.Text = "PDF Converter for Windows"
        Me.lblTitle.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold)
        Me.lblVersion.Name = "lblVersion"
        Me.lblVersion.Location = New System.Drawing.Point(12, 44)
        Me.lblVersion.Size = New System.Drawing.Size(356, 18)
        Me.lblLicense.Name = "lblLicense"
        Me.lblLicense.Location = New System.Drawing.Point(12, 66)
        Me.lblLicense.Size = New System.Drawing.Size(356, 18)
        Me.llHomepage.Name = "llHomepage"
        Me.llHomepage.Location = New System.Drawing.Point(12, 96)
        Me.llHomepage.Size = New System.Drawing.Size(120, 18)
        Me.llHomepage.Text = "Homepage"
        Me.llHelp.Name = "llHelp"
        Me.llHelp.Location = New System.Drawing.Point(140, 96)
        Me.llHelp.Size = New System.Drawing.Size(120, 18)
        Me.llHelp.Text = "Manual"
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.Location = New System.Drawing.Point(288, 132)
        Me.cmdOK.Size = New System.Drawing.Size(80, 26)
        Me.cmdOK.Text = "OK"
        Me.cmdOK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.AcceptButton = Me.cmdOK
        Me.CancelButton = Me.cmdOK
        Me.ClientSize = New System.Drawing.Size(380, 170)
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.lblTitle, Me.lblVersion, Me.lblLicense, Me.llHomepage, Me.llHelp, Me.cmdOK})
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmAbout"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "About PDF Converter for Windows"
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub

    Friend WithEvents lblTitle As System.Windows.Forms.Label
    Friend WithEvents lblVersion As System.Windows.Forms.Label
    Friend WithEvents lblLicense As System.Windows.Forms.Label
    Friend WithEvents llHomepage As System.Windows.Forms.LinkLabel
    Friend WithEvents llHelp As System.Windows.Forms.LinkLabel
    Friend WithEvents cmdOK As System.Windows.Forms.Button
End Class
