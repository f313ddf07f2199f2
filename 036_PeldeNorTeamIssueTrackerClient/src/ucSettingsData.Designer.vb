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
        Me.lblImportantInfoDesc = New System.Windows.Forms.Label()
        Me.lblImportantInfo = New System.Windows.Forms.Label()
        Me.lblWarning = New System.Windows.Forms.Label()
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog()
        Me.cmdImportURLFromFile = New System.Windows.Forms.Button()
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.cmdReset = New System.Windows.Forms.Button()
        Me.cmdBrowse = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'lblSettingsDataSourceHeading
        '
        Me.lblSettingsDataSourceHeading.AutoSize = True
        Me.lblSettingsDataSourceHeading.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSettingsDataSourceHeading.Location = New System.Drawing.Point(3, 11)
        Me.lblSettingsDataSourceHeading.Name = "lblSettingsDataSourceHeading"
        Me.lblSettingsDataSourceHeading.Size = New System.Drawing.Size(245, 13)
        Me.lblSettingsDataSourceHeading.TabIndex = 0
        Me.lblSettingsDataSourceHeading.Text = "Connect to Helpdesk Settings Data Source"
        '
        'lblSPSettingsListLocation
        '
        Me.lblSPSettingsListLocation.Location = New System.Drawing.Point(3, 35)
        Me.lblSPSettingsListLocation.Name = "lblSPSettingsListLocation"
        Me.lblSPSettingsListLocation.Size = New System.Drawing.Size(594, 27)
        Me.lblSPSettingsListLocation.TabIndex = 1
        Me.lblSPSettingsListLocation.Text = "SharePoint list 'TeamIssueTrackerSettings' where helpdesk logic and settings data" & _
            " are stored :"
        Me.lblSPSettingsListLocation.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'txtSharePointListSource
        '
        Me.txtSharePointListSource.BackColor = System.Drawing.Color.AliceBlue
        Me.txtSharePointListSource.Location = New System.Drawing.Point(6, 65)
        Me.txtSharePointListSource.Name = "txtSharePointListSource"
        Me.txtSharePointListSource.ReadOnly = True
        Me.txtSharePointListSource.Size = New System.Drawing.Size(428, 21)
        Me.txtSharePointListSource.TabIndex = 2
        '
        'cmdTest
        '
        Me.cmdTest.Location = New System.Drawing.Point(271, 91)
        Me.cmdTest.Name = "cmdTest"
        Me.cmdTest.Size = New System.Drawing.Size(163, 24)
        Me.cmdTest.TabIndex = 4
        Me.cmdTest.Text = "Test Connection"
        Me.cmdTest.UseVisualStyleBackColor = True
        '
        'lblImportantInfoDesc
        '
        Me.lblImportantInfoDesc.Location = New System.Drawing.Point(20, 210)
        Me.lblImportantInfoDesc.Name = "lblImportantInfoDesc"
        Me.lblImportantInfoDesc.Size = New System.Drawing.Size(577, 115)
        Me.lblImportantInfoDesc.TabIndex = 5
        Me.lblImportantInfoDesc.Text = resources.GetString("lblImportantInfoDesc.Text")
        '
        'lblImportantInfo
        '
        Me.lblImportantInfo.AutoSize = True
        Me.lblImportantInfo.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblImportantInfo.Location = New System.Drawing.Point(20, 197)
        Me.lblImportantInfo.Name = "lblImportantInfo"
        Me.lblImportantInfo.Size = New System.Drawing.Size(137, 13)
        Me.lblImportantInfo.TabIndex = 6
        Me.lblImportantInfo.Text = "Important Information"
        '
        'lblWarning
        '
        Me.lblWarning.ForeColor = System.Drawing.Color.Red
        Me.lblWarning.Location = New System.Drawing.Point(20, 118)
        Me.lblWarning.Name = "lblWarning"
        Me.lblWarning.Size = New System.Drawing.Size(577, 54)
        Me.lblWarning.TabIndex = 8
        Me.lblWarning.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'cmdImportURLFromFile
        '
        Me.cmdImportURLFromFile.Location = New System.Drawing.Point(106, 91)
        Me.cmdImportURLFromFile.Name = "cmdImportURLFromFile"
        Me.cmdImportURLFromFile.Size = New System.Drawing.Size(159, 24)
        Me.cmdImportURLFromFile.TabIndex = 9
        Me.cmdImportURLFromFile.Text = "Import URL from file..."
        Me.cmdImportURLFromFile.UseVisualStyleBackColor = True
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.FileName = "OpenFileDialog1"
        '
        'cmdReset
        '
        Me.cmdReset.Location = New System.Drawing.Point(440, 92)
        Me.cmdReset.Name = "cmdReset"
        Me.cmdReset.Size = New System.Drawing.Size(157, 23)
        Me.cmdReset.TabIndex = 29
        Me.cmdReset.Text = "Reset"
        Me.cmdReset.UseVisualStyleBackColor = True
        '
        'cmdBrowse
        '
        Me.cmdBrowse.Image = CType(resources.GetObject("cmdBrowse.Image"), System.Drawing.Image)
        Me.cmdBrowse.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.cmdBrowse.Location = New System.Drawing.Point(440, 65)
        Me.cmdBrowse.Name = "cmdBrowse"
        Me.cmdBrowse.Size = New System.Drawing.Size(157, 23)
        Me.cmdBrowse.TabIndex = 30
        Me.cmdBrowse.Text = "Browse..."
        Me.cmdBrowse.UseVisualStyleBackColor = True
        '
        'ucSettingsData
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.cmdBrowse)
        Me.Controls.Add(Me.lblImportantInfoDesc)
        Me.Controls.Add(Me.cmdReset)
        Me.Controls.Add(Me.cmdImportURLFromFile)
        Me.Controls.Add(Me.lblWarning)
        Me.Controls.Add(Me.lblImportantInfo)
        Me.Controls.Add(Me.cmdTest)
        Me.Controls.Add(Me.txtSharePointListSource)
        Me.Controls.Add(Me.lblSPSettingsListLocation)
        Me.Controls.Add(Me.lblSettingsDataSourceHeading)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Name = "ucSettingsData"
        Me.Size = New System.Drawing.Size(626, 428)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblSettingsDataSourceHeading As System.Windows.Forms.Label
    Friend WithEvents lblSPSettingsListLocation As System.Windows.Forms.Label
    Friend WithEvents txtSharePointListSource As System.Windows.Forms.TextBox
    Friend WithEvents cmdTest As System.Windows.Forms.Button
    Friend WithEvents lblImportantInfoDesc As System.Windows.Forms.Label
    Friend WithEvents lblImportantInfo As System.Windows.Forms.Label
    Friend WithEvents lblWarning As System.Windows.Forms.Label
    Friend WithEvents SaveFileDialog1 As System.Windows.Forms.SaveFileDialog
    Friend WithEvents cmdImportURLFromFile As System.Windows.Forms.Button
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents cmdReset As System.Windows.Forms.Button
    Friend WithEvents cmdBrowse As System.Windows.Forms.Button

End Class
