<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ucSettingsData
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ucSettingsData))
        Me.lblSettingsDataSourceHeading = New System.Windows.Forms.Label()
        Me.lblSPSettingsListLocation = New System.Windows.Forms.Label()
        Me.txtSharePointListSource = New System.Windows.Forms.TextBox()
        Me.cmdTest = New System.Windows.Forms.Button()
        Me.lblImportantInfoAdminDesc = New System.Windows.Forms.Label()
        Me.cmdExportURLToFile = New System.Windows.Forms.Button()
        Me.lblWarning = New System.Windows.Forms.Label()
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog()
        Me.cmdReset = New System.Windows.Forms.Button()
        Me.cmdBrowse = New System.Windows.Forms.Button()
        Me.lblImportantInfo = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'lblSettingsDataSourceHeading
        '
        Me.lblSettingsDataSourceHeading.AutoSize = True
        Me.lblSettingsDataSourceHeading.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSettingsDataSourceHeading.Location = New System.Drawing.Point(3, 11)
        Me.lblSettingsDataSourceHeading.Name = "lblSettingsDataSourceHeading"
        Me.lblSettingsDataSourceHeading.Size = New System.Drawing.Size(181, 13)
        Me.lblSettingsDataSourceHeading.TabIndex = 0
        Me.lblSettingsDataSourceHeading.Text = "Helpdesk Settings Data Source"
        '
        'lblSPSettingsListLocation
        '
        Me.lblSPSettingsListLocation.Location = New System.Drawing.Point(4, 34)
        Me.lblSPSettingsListLocation.Name = "lblSPSettingsListLocation"
        Me.lblSPSettingsListLocation.Size = New System.Drawing.Size(587, 27)
        Me.lblSPSettingsListLocation.TabIndex = 1
        Me.lblSPSettingsListLocation.Text = "SharePoint list 'TeamIssueTrackerSettings' where helpdesk logic and settings data" & _
    " will be stored :"
        Me.lblSPSettingsListLocation.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'txtSharePointListSource
        '
        Me.txtSharePointListSource.BackColor = System.Drawing.Color.AliceBlue
        Me.txtSharePointListSource.Location = New System.Drawing.Point(6, 64)
        Me.txtSharePointListSource.Name = "txtSharePointListSource"
        Me.txtSharePointListSource.ReadOnly = True
        Me.txtSharePointListSource.Size = New System.Drawing.Size(435, 21)
        Me.txtSharePointListSource.TabIndex = 2
        '
        'cmdTest
        '
        Me.cmdTest.Location = New System.Drawing.Point(98, 91)
        Me.cmdTest.Name = "cmdTest"
        Me.cmdTest.Size = New System.Drawing.Size(154, 23)
        Me.cmdTest.TabIndex = 4
        Me.cmdTest.Text = "Test Connection"
        Me.cmdTest.UseVisualStyleBackColor = True
        '
        'lblImportantInfoAdminDesc
        '
        Me.lblImportantInfoAdminDesc.Location = New System.Drawing.Point(3, 205)
        Me.lblImportantInfoAdminDesc.Name = "lblImportantInfoAdminDesc"
        Me.lblImportantInfoAdminDesc.Size = New System.Drawing.Size(588, 125)
        Me.lblImportantInfoAdminDesc.TabIndex = 5
        Me.lblImportantInfoAdminDesc.Text = resources.GetString("lblImportantInfoAdminDesc.Text")
        '
        'cmdExportURLToFile
        '
        Me.cmdExportURLToFile.Location = New System.Drawing.Point(268, 91)
        Me.cmdExportURLToFile.Name = "cmdExportURLToFile"
        Me.cmdExportURLToFile.Size = New System.Drawing.Size(173, 23)
        Me.cmdExportURLToFile.TabIndex = 7
        Me.cmdExportURLToFile.Text = "Export URL to file"
        Me.cmdExportURLToFile.UseVisualStyleBackColor = True
        '
        'lblWarning
        '
        Me.lblWarning.ForeColor = System.Drawing.Color.Red
        Me.lblWarning.Location = New System.Drawing.Point(4, 117)
        Me.lblWarning.Name = "lblWarning"
        Me.lblWarning.Size = New System.Drawing.Size(587, 56)
        Me.lblWarning.TabIndex = 8
        Me.lblWarning.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'cmdReset
        '
        Me.cmdReset.Location = New System.Drawing.Point(447, 91)
        Me.cmdReset.Name = "cmdReset"
        Me.cmdReset.Size = New System.Drawing.Size(144, 23)
        Me.cmdReset.TabIndex = 9
        Me.cmdReset.Text = "Reset"
        Me.cmdReset.UseVisualStyleBackColor = True
        '
        'cmdBrowse
        '
        Me.cmdBrowse.Image = CType(resources.GetObject("cmdBrowse.Image"), System.Drawing.Image)
        Me.cmdBrowse.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.cmdBrowse.Location = New System.Drawing.Point(447, 64)
        Me.cmdBrowse.Name = "cmdBrowse"
        Me.cmdBrowse.Size = New System.Drawing.Size(144, 23)
        Me.cmdBrowse.TabIndex = 19
        Me.cmdBrowse.Text = "Browse..."
        Me.cmdBrowse.UseVisualStyleBackColor = True
        '
        'lblImportantInfo
        '
        Me.lblImportantInfo.AutoSize = True
        Me.lblImportantInfo.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblImportantInfo.Location = New System.Drawing.Point(4, 183)
        Me.lblImportantInfo.Name = "lblImportantInfo"
        Me.lblImportantInfo.Size = New System.Drawing.Size(137, 13)
        Me.lblImportantInfo.TabIndex = 20
        Me.lblImportantInfo.Text = "Important Information"
        '
        'ucSettingsData
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.lblImportantInfo)
        Me.Controls.Add(Me.cmdBrowse)
        Me.Controls.Add(Me.lblImportantInfoAdminDesc)
        Me.Controls.Add(Me.cmdReset)
        Me.Controls.Add(Me.lblWarning)
        Me.Controls.Add(Me.cmdExportURLToFile)
        Me.Controls.Add(Me.cmdTest)
        Me.Controls.Add(Me.txtSharePointListSource)
        Me.Controls.Add(Me.lblSPSettingsListLocation)
        Me.Controls.Add(Me.lblSettingsDataSourceHeading)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Name = "ucSettingsData"
        Me.Size = New System.Drawing.Size(611, 428)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblSettingsDataSourceHeading As System.Windows.Forms.Label
    Friend WithEvents lblSPSettingsListLocation As System.Windows.Forms.Label
    Friend WithEvents txtSharePointListSource As System.Windows.Forms.TextBox
    Friend WithEvents cmdBrowse1 As System.Windows.Forms.Button
    Friend WithEvents cmdTest As System.Windows.Forms.Button
    Friend WithEvents lblImportantInfoAdminDesc As System.Windows.Forms.Label
    Friend WithEvents cmdExportURLToFile As System.Windows.Forms.Button
    Friend WithEvents lblWarning As System.Windows.Forms.Label
    Friend WithEvents SaveFileDialog1 As System.Windows.Forms.SaveFileDialog
    Friend WithEvents cmdReset As System.Windows.Forms.Button
    Friend WithEvents cmdBrowse As System.Windows.Forms.Button
    Friend WithEvents lblImportantInfo As System.Windows.Forms.Label

End Class
