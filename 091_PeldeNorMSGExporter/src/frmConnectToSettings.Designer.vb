<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmConnectToSettings
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmConnectToSettings))
        Me.gbTeamSource = New System.Windows.Forms.GroupBox()
        Me.lblWarning = New System.Windows.Forms.Label()
        Me.txtUNCPath = New System.Windows.Forms.TextBox()
        Me.cmdBrowseUNCPath = New System.Windows.Forms.Button()
        Me.lbl3 = New System.Windows.Forms.Label()
        Me.lbl2 = New System.Windows.Forms.Label()
        Me.lbl1 = New System.Windows.Forms.Label()
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.cmdOK = New System.Windows.Forms.Button()
        Me.cmdCancel = New System.Windows.Forms.Button()
        Me.gbTeamSource.SuspendLayout()
        Me.SuspendLayout()
        '
        'gbTeamSource
        '
        Me.gbTeamSource.Controls.Add(Me.lblWarning)
        Me.gbTeamSource.Controls.Add(Me.txtUNCPath)
        Me.gbTeamSource.Controls.Add(Me.cmdBrowseUNCPath)
        Me.gbTeamSource.Controls.Add(Me.lbl3)
        Me.gbTeamSource.Controls.Add(Me.lbl2)
        Me.gbTeamSource.Location = New System.Drawing.Point(12, 67)
        Me.gbTeamSource.Name = "gbTeamSource"
        Me.gbTeamSource.Size = New System.Drawing.Size(681, 167)
        Me.gbTeamSource.TabIndex = 34
        Me.gbTeamSource.TabStop = False
        Me.gbTeamSource.Text = "Link to Administrative Configuration settings [Only for Enterprise license]"
        '
        'lblWarning
        '
        Me.lblWarning.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.lblWarning.Location = New System.Drawing.Point(6, 137)
        Me.lblWarning.Name = "lblWarning"
        Me.lblWarning.Size = New System.Drawing.Size(669, 22)
        Me.lblWarning.TabIndex = 33
        '
        'txtUNCPath
        '
        Me.txtUNCPath.BackColor = System.Drawing.Color.AliceBlue
        Me.txtUNCPath.Location = New System.Drawing.Point(9, 60)
        Me.txtUNCPath.Name = "txtUNCPath"
        Me.txtUNCPath.Size = New System.Drawing.Size(544, 20)
        Me.txtUNCPath.TabIndex = 2
        '
        'cmdBrowseUNCPath
        '
        Me.cmdBrowseUNCPath.Image = CType(resources.GetObject("cmdBrowseUNCPath.Image"), System.Drawing.Image)
        Me.cmdBrowseUNCPath.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.cmdBrowseUNCPath.Location = New System.Drawing.Point(559, 58)
        Me.cmdBrowseUNCPath.Name = "cmdBrowseUNCPath"
        Me.cmdBrowseUNCPath.Size = New System.Drawing.Size(116, 25)
        Me.cmdBrowseUNCPath.TabIndex = 3
        Me.cmdBrowseUNCPath.Text = "Browse..."
        Me.cmdBrowseUNCPath.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdBrowseUNCPath.UseVisualStyleBackColor = True
        '
        'lbl3
        '
        Me.lbl3.Location = New System.Drawing.Point(9, 83)
        Me.lbl3.Name = "lbl3"
        Me.lbl3.Size = New System.Drawing.Size(666, 45)
        Me.lbl3.TabIndex = 31
        Me.lbl3.Text = "NOTE: If you don't know the location of the 'MSGExporterSettingsInfo.xml' file, " & _
    "contact your administrator"
        '
        'lbl2
        '
        Me.lbl2.Location = New System.Drawing.Point(6, 27)
        Me.lbl2.Name = "lbl2"
        Me.lbl2.Size = New System.Drawing.Size(666, 30)
        Me.lbl2.TabIndex = 28
        Me.lbl2.Text = "Specify the UNC network path where the 'MSGExporterSettingsInfo.xml' file (confi" & _
    "gured by admin) is located"
        Me.lbl2.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'lbl1
        '
        Me.lbl1.Location = New System.Drawing.Point(12, 9)
        Me.lbl1.Name = "lbl1"
        Me.lbl1.Size = New System.Drawing.Size(681, 55)
        Me.lbl1.TabIndex = 35
        Me.lbl1.Text = resources.GetString("lbl1.Text")
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.FileName = "MSGExporterSettingsInfo.xml"
        '
        'cmdOK
        '
        Me.cmdOK.Image = CType(resources.GetObject("cmdOK.Image"), System.Drawing.Image)
        Me.cmdOK.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.cmdOK.Location = New System.Drawing.Point(412, 249)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.Size = New System.Drawing.Size(138, 32)
        Me.cmdOK.TabIndex = 0
        Me.cmdOK.Text = "Connect"
        Me.cmdOK.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdOK.UseVisualStyleBackColor = True
        '
        'cmdCancel
        '
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.cmdCancel.Location = New System.Drawing.Point(556, 249)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(137, 32)
        Me.cmdCancel.TabIndex = 1
        Me.cmdCancel.Text = "Cancel"
        Me.cmdCancel.UseVisualStyleBackColor = True
        '
        'frmConnectToSettings
        '
        Me.AcceptButton = Me.cmdOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.cmdCancel
        Me.ClientSize = New System.Drawing.Size(705, 296)
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.lbl1)
        Me.Controls.Add(Me.gbTeamSource)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmConnectToSettings"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Connect to Enterprise license & Settings"
        Me.gbTeamSource.ResumeLayout(False)
        Me.gbTeamSource.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents gbTeamSource As System.Windows.Forms.GroupBox
    Friend WithEvents txtUNCPath As System.Windows.Forms.TextBox
    Friend WithEvents cmdBrowseUNCPath As System.Windows.Forms.Button
    Friend WithEvents lbl3 As System.Windows.Forms.Label
    Friend WithEvents lbl2 As System.Windows.Forms.Label
    Friend WithEvents lbl1 As System.Windows.Forms.Label
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents lblWarning As System.Windows.Forms.Label
    Friend WithEvents cmdOK As System.Windows.Forms.Button
    Friend WithEvents cmdCancel As System.Windows.Forms.Button
End Class
