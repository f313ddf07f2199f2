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
        Me.lblImportantInfoAdminDesc = New System.Windows.Forms.Label()
        Me.lblWarning = New System.Windows.Forms.Label()
        Me.cmdExportURLToFile = New System.Windows.Forms.Button()
        Me.cmdTest = New System.Windows.Forms.Button()
        Me.txtSharePointListSource = New System.Windows.Forms.TextBox()
        Me.lblSPSettingsListLocation = New System.Windows.Forms.Label()
        Me.lblSettingsDataSourceHeading = New System.Windows.Forms.Label()
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog()
        Me.lblImportantInfo = New System.Windows.Forms.Label()
        Me.cmdBrowse = New System.Windows.Forms.Button()
        Me.cmdReset = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'lblImportantInfoAdminDesc
        '
        Me.lblImportantInfoAdminDesc.Location = New System.Drawing.Point(12, 207)
        Me.lblImportantInfoAdminDesc.Name = "lblImportantInfoAdminDesc"
        Me.lblImportantInfoAdminDesc.Size = New System.Drawing.Size(570, 123)
        Me.lblImportantInfoAdminDesc.TabIndex = 25
        Me.lblImportantInfoAdminDesc.Text = resources.GetString("lblImportantInfoAdminDesc.Text")
        '
        'lblWarning
        '
        Me.lblWarning.ForeColor = System.Drawing.Color.Red
        Me.lblWarning.Location = New System.Drawing.Point(13, 117)
        Me.lblWarning.Name = "lblWarning"
        Me.lblWarning.Size = New System.Drawing.Size(569, 56)
        Me.lblWarning.TabIndex = 27
        Me.lblWarning.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'cmdExportURLToFile
        '
        Me.cmdExportURLToFile.Location = New System.Drawing.Point(250, 91)
        Me.cmdExportURLToFile.Name = "cmdExportURLToFile"
        Me.cmdExportURLToFile.Size = New System.Drawing.Size(178, 23)
        Me.cmdExportURLToFile.TabIndex = 26
        Me.cmdExportURLToFile.Text = "Export URL to file"
        Me.cmdExportURLToFile.UseVisualStyleBackColor = True
        '
        'cmdTest
        '
        Me.cmdTest.Location = New System.Drawing.Point(93, 91)
        Me.cmdTest.Name = "cmdTest"
        Me.cmdTest.Size = New System.Drawing.Size(151, 23)
        Me.cmdTest.TabIndex = 24
        Me.cmdTest.Text = "Test Connection"
        Me.cmdTest.UseVisualStyleBackColor = True
        '
        'txtSharePointListSource
        '
        Me.txtSharePointListSource.BackColor = System.Drawing.Color.AliceBlue
        Me.txtSharePointListSource.Location = New System.Drawing.Point(15, 64)
        Me.txtSharePointListSource.Name = "txtSharePointListSource"
        Me.txtSharePointListSource.ReadOnly = True
        Me.txtSharePointListSource.Size = New System.Drawing.Size(413, 21)
        Me.txtSharePointListSource.TabIndex = 23
        '
        'lblSPSettingsListLocation
        '
        Me.lblSPSettingsListLocation.Location = New System.Drawing.Point(13, 34)
        Me.lblSPSettingsListLocation.Name = "lblSPSettingsListLocation"
        Me.lblSPSettingsListLocation.Size = New System.Drawing.Size(569, 27)
        Me.lblSPSettingsListLocation.TabIndex = 22
        Me.lblSPSettingsListLocation.Text = "SharePoint list 'TeamPublisherSettings' where helpdesk logic and settings data w" &
    "ill be stored :"
        Me.lblSPSettingsListLocation.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'lblSettingsDataSourceHeading
        '
        Me.lblSettingsDataSourceHeading.AutoSize = True
        Me.lblSettingsDataSourceHeading.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSettingsDataSourceHeading.Location = New System.Drawing.Point(12, 11)
        Me.lblSettingsDataSourceHeading.Name = "lblSettingsDataSourceHeading"
        Me.lblSettingsDataSourceHeading.Size = New System.Drawing.Size(126, 13)
        Me.lblSettingsDataSourceHeading.TabIndex = 21
        Me.lblSettingsDataSourceHeading.Text = "Settings Data Source"
        '
        'lblImportantInfo
        '
        Me.lblImportantInfo.AutoSize = True
        Me.lblImportantInfo.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblImportantInfo.Location = New System.Drawing.Point(13, 183)
        Me.lblImportantInfo.Name = "lblImportantInfo"
        Me.lblImportantInfo.Size = New System.Drawing.Size(137, 13)
        Me.lblImportantInfo.TabIndex = 30
        Me.lblImportantInfo.Text = "Important Information"
        '
        'cmdBrowse
        '
        Me.cmdBrowse.Image = CType(resources.GetObject("cmdBrowse.Image"), System.Drawing.Image)
        Me.cmdBrowse.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.cmdBrowse.Location = New System.Drawing.Point(434, 64)
        Me.cmdBrowse.Name = "cmdBrowse"
        Me.cmdBrowse.Size = New System.Drawing.Size(148, 23)
        Me.cmdBrowse.TabIndex = 29
        Me.cmdBrowse.Text = "Browse..."
        Me.cmdBrowse.UseVisualStyleBackColor = True
        '
        'cmdReset
        '
        Me.cmdReset.Location = New System.Drawing.Point(434, 91)
        Me.cmdReset.Name = "cmdReset"
        Me.cmdReset.Size = New System.Drawing.Size(148, 23)
        Me.cmdReset.TabIndex = 28
        Me.cmdReset.Text = "Reset"
        Me.cmdReset.UseVisualStyleBackColor = True
        '
        'ucSettingsData
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.lblImportantInfoAdminDesc)
        Me.Controls.Add(Me.lblWarning)
        Me.Controls.Add(Me.cmdExportURLToFile)
        Me.Controls.Add(Me.cmdTest)
        Me.Controls.Add(Me.txtSharePointListSource)
        Me.Controls.Add(Me.lblSPSettingsListLocation)
        Me.Controls.Add(Me.lblSettingsDataSourceHeading)
        Me.Controls.Add(Me.lblImportantInfo)
        Me.Controls.Add(Me.cmdBrowse)
        Me.Controls.Add(Me.cmdReset)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Name = "ucSettingsData"
        Me.Size = New System.Drawing.Size(626, 428)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents lblImportantInfoAdminDesc As Label
    Friend WithEvents lblWarning As Label
    Friend WithEvents cmdExportURLToFile As Button
    Friend WithEvents cmdTest As Button
    Friend WithEvents txtSharePointListSource As TextBox
    Friend WithEvents lblSPSettingsListLocation As Label
    Friend WithEvents lblSettingsDataSourceHeading As Label
    Friend WithEvents SaveFileDialog1 As SaveFileDialog
    Friend WithEvents lblImportantInfo As Label
    Friend WithEvents cmdBrowse As Button
    Friend WithEvents cmdReset As Button
End Class
