<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ucAutomaticUpgrade
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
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
        Me.BrowseFolderDialog = New System.Windows.Forms.FolderBrowserDialog()
        Me.chkDisplayMessageToMemberOnNewVersionAvailiability = New System.Windows.Forms.CheckBox()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.optNone = New System.Windows.Forms.RadioButton()
        Me.optNetworkShare = New System.Windows.Forms.RadioButton()
        Me.optAMTSite = New System.Windows.Forms.RadioButton()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.cmdBrowseUNCPath = New System.Windows.Forms.Button()
        Me.txtUNCPath = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'chkDisplayMessageToMemberOnNewVersionAvailiability
        '
        Me.chkDisplayMessageToMemberOnNewVersionAvailiability.AutoSize = True
        Me.chkDisplayMessageToMemberOnNewVersionAvailiability.Location = New System.Drawing.Point(34, 185)
        Me.chkDisplayMessageToMemberOnNewVersionAvailiability.Name = "chkDisplayMessageToMemberOnNewVersionAvailiability"
        Me.chkDisplayMessageToMemberOnNewVersionAvailiability.Size = New System.Drawing.Size(318, 17)
        Me.chkDisplayMessageToMemberOnNewVersionAvailiability.TabIndex = 18
        Me.chkDisplayMessageToMemberOnNewVersionAvailiability.Text = "Display a message to the member on new version availiability"
        Me.chkDisplayMessageToMemberOnNewVersionAvailiability.UseVisualStyleBackColor = True
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.optNone)
        Me.Panel1.Controls.Add(Me.optNetworkShare)
        Me.Panel1.Controls.Add(Me.optAMTSite)
        Me.Panel1.Location = New System.Drawing.Point(8, 36)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(678, 77)
        Me.Panel1.TabIndex = 24
        '
        'optNone
        '
        Me.optNone.AutoSize = True
        Me.optNone.Location = New System.Drawing.Point(3, 3)
        Me.optNone.Name = "optNone"
        Me.optNone.Size = New System.Drawing.Size(50, 17)
        Me.optNone.TabIndex = 3
        Me.optNone.TabStop = True
        Me.optNone.Text = "None"
        Me.optNone.UseVisualStyleBackColor = True
        '
        'optNetworkShare
        '
        Me.optNetworkShare.AutoSize = True
        Me.optNetworkShare.Location = New System.Drawing.Point(3, 49)
        Me.optNetworkShare.Name = "optNetworkShare"
        Me.optNetworkShare.Size = New System.Drawing.Size(344, 17)
        Me.optNetworkShare.TabIndex = 2
        Me.optNetworkShare.TabStop = True
        Me.optNetworkShare.Text = "Controlled Upgrade - from an admin specified network folder share"
        Me.optNetworkShare.UseVisualStyleBackColor = True
        '
        'optAMTSite
        '
        Me.optAMTSite.AutoSize = True
        Me.optAMTSite.Location = New System.Drawing.Point(3, 26)
        Me.optAMTSite.Name = "optAMTSite"
        Me.optAMTSite.Size = New System.Drawing.Size(522, 17)
        Me.optAMTSite.TabIndex = 1
        Me.optAMTSite.TabStop = True
        Me.optAMTSite.Text = "Auto-check of new version from www.vendor-site.example and offer to install if a new" & _
    " version is available"
        Me.optAMTSite.UseVisualStyleBackColor = True
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.Location = New System.Drawing.Point(3, 12)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(419, 13)
        Me.Label6.TabIndex = 23
        Me.Label6.Text = "Choose a upgrade option for Team TimeSheet Client tool on workstations"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(30, 158)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(511, 13)
        Me.Label3.TabIndex = 22
        Me.Label3.Text = "NOTE: This network path should be accessible by all members, otherwise, automatic" & _
    " upgrade won't work."
        '
        'cmdBrowseUNCPath
        '
        Me.cmdBrowseUNCPath.Location = New System.Drawing.Point(576, 133)
        Me.cmdBrowseUNCPath.Name = "cmdBrowseUNCPath"
        Me.cmdBrowseUNCPath.Size = New System.Drawing.Size(38, 21)
        Me.cmdBrowseUNCPath.TabIndex = 21
        Me.cmdBrowseUNCPath.Text = "..."
        Me.cmdBrowseUNCPath.UseVisualStyleBackColor = True
        '
        'txtUNCPath
        '
        Me.txtUNCPath.Location = New System.Drawing.Point(31, 134)
        Me.txtUNCPath.Name = "txtUNCPath"
        Me.txtUNCPath.Size = New System.Drawing.Size(539, 21)
        Me.txtUNCPath.TabIndex = 20
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(30, 116)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(345, 13)
        Me.Label2.TabIndex = 19
        Me.Label2.Text = "Specify the UNC network path where the VersionInfo.txt file is located"
        '
        'ucAutomaticUpgrade
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.chkDisplayMessageToMemberOnNewVersionAvailiability)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.cmdBrowseUNCPath)
        Me.Controls.Add(Me.txtUNCPath)
        Me.Controls.Add(Me.Label2)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Name = "ucAutomaticUpgrade"
        Me.Size = New System.Drawing.Size(705, 430)
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents BrowseFolderDialog As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents chkDisplayMessageToMemberOnNewVersionAvailiability As System.Windows.Forms.CheckBox
    Private WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents optNone As System.Windows.Forms.RadioButton
    Friend WithEvents optNetworkShare As System.Windows.Forms.RadioButton
    Friend WithEvents optAMTSite As System.Windows.Forms.RadioButton
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents cmdBrowseUNCPath As System.Windows.Forms.Button
    Friend WithEvents txtUNCPath As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label

End Class
