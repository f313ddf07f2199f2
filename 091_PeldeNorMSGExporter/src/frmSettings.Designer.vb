<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSettings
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmSettings))
        Me.lbl1 = New System.Windows.Forms.Label()
        Me.bBrowseFolder = New System.Windows.Forms.Button()
        Me.txtFolderPath = New System.Windows.Forms.TextBox()
        Me.lblNamingScheme = New System.Windows.Forms.Label()
        Me.panelNamingScheme = New System.Windows.Forms.Panel()
        Me.optNamingCTSenderSubject = New System.Windows.Forms.RadioButton()
        Me.optNamingSenderSubject = New System.Windows.Forms.RadioButton()
        Me.optNamingRDSenderSubject = New System.Windows.Forms.RadioButton()
        Me.optNamingCTSender = New System.Windows.Forms.RadioButton()
        Me.optNamingCTSubject = New System.Windows.Forms.RadioButton()
        Me.optNamingSubjectOnly = New System.Windows.Forms.RadioButton()
        Me.optNamingRandom = New System.Windows.Forms.RadioButton()
        Me.optNamingAutoIncremental = New System.Windows.Forms.RadioButton()
        Me.optNamingRDSender = New System.Windows.Forms.RadioButton()
        Me.optNamingRDSubject = New System.Windows.Forms.RadioButton()
        Me.chkDeleteOutlookItemAfterExport = New System.Windows.Forms.CheckBox()
        Me.chkAutoNameForCustomFolderExport = New System.Windows.Forms.CheckBox()
        Me.cmdCancel = New System.Windows.Forms.Button()
        Me.cmdOK = New System.Windows.Forms.Button()
        Me.tabSettings = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.cboDateFormat = New System.Windows.Forms.ComboBox()
        Me.chkMSGWithSummary = New System.Windows.Forms.CheckBox()
        Me.chkAllowCustomFolder = New System.Windows.Forms.CheckBox()
        Me.chkFollowOutlookFolderHierarchy = New System.Windows.Forms.CheckBox()
        Me.panelOverwrite = New System.Windows.Forms.Panel()
        Me.optRandom = New System.Windows.Forms.RadioButton()
        Me.optOverwrite = New System.Windows.Forms.RadioButton()
        Me.optKeepOriginal = New System.Windows.Forms.RadioButton()
        Me.lblOverwrite = New System.Windows.Forms.Label()
        Me.TabPage3 = New System.Windows.Forms.TabPage()
        Me.gbTeamSource = New System.Windows.Forms.GroupBox()
        Me.txtUNCPath = New System.Windows.Forms.TextBox()
        Me.cmdBrowseUNCPath = New System.Windows.Forms.Button()
        Me.lblNoteUNCPath = New System.Windows.Forms.Label()
        Me.lblSpecifyUNCPath = New System.Windows.Forms.Label()
        Me.chkAutoUpdate = New System.Windows.Forms.CheckBox()
        Me.chkFlagComplete = New System.Windows.Forms.CheckBox()
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.panelNamingScheme.SuspendLayout()
        Me.tabSettings.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.panelOverwrite.SuspendLayout()
        Me.TabPage3.SuspendLayout()
        Me.gbTeamSource.SuspendLayout()
        Me.SuspendLayout()
        '
        'lbl1
        '
        Me.lbl1.AutoSize = True
        Me.lbl1.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl1.Location = New System.Drawing.Point(6, 3)
        Me.lbl1.Name = "lbl1"
        Me.lbl1.Size = New System.Drawing.Size(259, 13)
        Me.lbl1.TabIndex = 0
        Me.lbl1.Text = "Single Global file folder to store the MSG files"
        '
        'bBrowseFolder
        '
        Me.bBrowseFolder.Image = CType(resources.GetObject("bBrowseFolder.Image"), System.Drawing.Image)
        Me.bBrowseFolder.Location = New System.Drawing.Point(549, 17)
        Me.bBrowseFolder.Name = "bBrowseFolder"
        Me.bBrowseFolder.Size = New System.Drawing.Size(120, 24)
        Me.bBrowseFolder.TabIndex = 2
        Me.bBrowseFolder.Text = "Browse..."
        Me.bBrowseFolder.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.bBrowseFolder.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.bBrowseFolder.UseVisualStyleBackColor = True
        '
        'txtFolderPath
        '
        Me.txtFolderPath.BackColor = System.Drawing.Color.AliceBlue
        Me.txtFolderPath.Location = New System.Drawing.Point(9, 19)
        Me.txtFolderPath.Name = "txtFolderPath"
        Me.txtFolderPath.ReadOnly = True
        Me.txtFolderPath.Size = New System.Drawing.Size(534, 20)
        Me.txtFolderPath.TabIndex = 1
        '
        'lblNamingScheme
        '
        Me.lblNamingScheme.AutoSize = True
        Me.lblNamingScheme.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblNamingScheme.Location = New System.Drawing.Point(6, 93)
        Me.lblNamingScheme.Name = "lblNamingScheme"
        Me.lblNamingScheme.Size = New System.Drawing.Size(97, 13)
        Me.lblNamingScheme.TabIndex = 5
        Me.lblNamingScheme.Text = "Naming Scheme"
        '
        'panelNamingScheme
        '
        Me.panelNamingScheme.Controls.Add(Me.optNamingCTSenderSubject)
        Me.panelNamingScheme.Controls.Add(Me.optNamingSenderSubject)
        Me.panelNamingScheme.Controls.Add(Me.optNamingRDSenderSubject)
        Me.panelNamingScheme.Controls.Add(Me.optNamingCTSender)
        Me.panelNamingScheme.Controls.Add(Me.optNamingCTSubject)
        Me.panelNamingScheme.Controls.Add(Me.optNamingSubjectOnly)
        Me.panelNamingScheme.Controls.Add(Me.optNamingRandom)
        Me.panelNamingScheme.Controls.Add(Me.optNamingAutoIncremental)
        Me.panelNamingScheme.Controls.Add(Me.optNamingRDSender)
        Me.panelNamingScheme.Controls.Add(Me.optNamingRDSubject)
        Me.panelNamingScheme.Location = New System.Drawing.Point(9, 109)
        Me.panelNamingScheme.Name = "panelNamingScheme"
        Me.panelNamingScheme.Size = New System.Drawing.Size(349, 233)
        Me.panelNamingScheme.TabIndex = 7
        '
        'optNamingCTSenderSubject
        '
        Me.optNamingCTSenderSubject.AutoSize = True
        Me.optNamingCTSenderSubject.Location = New System.Drawing.Point(5, 210)
        Me.optNamingCTSenderSubject.Name = "optNamingCTSenderSubject"
        Me.optNamingCTSenderSubject.Size = New System.Drawing.Size(179, 17)
        Me.optNamingCTSenderSubject.TabIndex = 9
        Me.optNamingCTSenderSubject.TabStop = True
        Me.optNamingCTSenderSubject.Text = "Current Time + Sender + Subject"
        Me.optNamingCTSenderSubject.UseVisualStyleBackColor = True
        '
        'optNamingSenderSubject
        '
        Me.optNamingSenderSubject.AutoSize = True
        Me.optNamingSenderSubject.Location = New System.Drawing.Point(6, 141)
        Me.optNamingSenderSubject.Name = "optNamingSenderSubject"
        Me.optNamingSenderSubject.Size = New System.Drawing.Size(107, 17)
        Me.optNamingSenderSubject.TabIndex = 6
        Me.optNamingSenderSubject.TabStop = True
        Me.optNamingSenderSubject.Text = "Sender + Subject"
        Me.optNamingSenderSubject.UseVisualStyleBackColor = True
        '
        'optNamingRDSenderSubject
        '
        Me.optNamingRDSenderSubject.AutoSize = True
        Me.optNamingRDSenderSubject.Location = New System.Drawing.Point(5, 49)
        Me.optNamingRDSenderSubject.Name = "optNamingRDSenderSubject"
        Me.optNamingRDSenderSubject.Size = New System.Drawing.Size(191, 17)
        Me.optNamingRDSenderSubject.TabIndex = 2
        Me.optNamingRDSenderSubject.TabStop = True
        Me.optNamingRDSenderSubject.Text = "Received Date + Sender + Subject"
        Me.optNamingRDSenderSubject.UseVisualStyleBackColor = True
        '
        'optNamingCTSender
        '
        Me.optNamingCTSender.AutoSize = True
        Me.optNamingCTSender.Location = New System.Drawing.Point(5, 187)
        Me.optNamingCTSender.Name = "optNamingCTSender"
        Me.optNamingCTSender.Size = New System.Drawing.Size(131, 17)
        Me.optNamingCTSender.TabIndex = 8
        Me.optNamingCTSender.TabStop = True
        Me.optNamingCTSender.Text = "Current Time + Sender"
        Me.optNamingCTSender.UseVisualStyleBackColor = True
        '
        'optNamingCTSubject
        '
        Me.optNamingCTSubject.AutoSize = True
        Me.optNamingCTSubject.Location = New System.Drawing.Point(5, 164)
        Me.optNamingCTSubject.Name = "optNamingCTSubject"
        Me.optNamingCTSubject.Size = New System.Drawing.Size(133, 17)
        Me.optNamingCTSubject.TabIndex = 7
        Me.optNamingCTSubject.TabStop = True
        Me.optNamingCTSubject.Text = "Current Time + Subject"
        Me.optNamingCTSubject.UseVisualStyleBackColor = True
        '
        'optNamingSubjectOnly
        '
        Me.optNamingSubjectOnly.AutoSize = True
        Me.optNamingSubjectOnly.Location = New System.Drawing.Point(6, 118)
        Me.optNamingSubjectOnly.Name = "optNamingSubjectOnly"
        Me.optNamingSubjectOnly.Size = New System.Drawing.Size(85, 17)
        Me.optNamingSubjectOnly.TabIndex = 5
        Me.optNamingSubjectOnly.TabStop = True
        Me.optNamingSubjectOnly.Text = "Subject Only"
        Me.optNamingSubjectOnly.UseVisualStyleBackColor = True
        '
        'optNamingRandom
        '
        Me.optNamingRandom.AutoSize = True
        Me.optNamingRandom.Location = New System.Drawing.Point(6, 95)
        Me.optNamingRandom.Name = "optNamingRandom"
        Me.optNamingRandom.Size = New System.Drawing.Size(105, 17)
        Me.optNamingRandom.TabIndex = 4
        Me.optNamingRandom.TabStop = True
        Me.optNamingRandom.Text = "Random Number"
        Me.optNamingRandom.UseVisualStyleBackColor = True
        '
        'optNamingAutoIncremental
        '
        Me.optNamingAutoIncremental.AutoSize = True
        Me.optNamingAutoIncremental.Location = New System.Drawing.Point(5, 72)
        Me.optNamingAutoIncremental.Name = "optNamingAutoIncremental"
        Me.optNamingAutoIncremental.Size = New System.Drawing.Size(145, 17)
        Me.optNamingAutoIncremental.TabIndex = 3
        Me.optNamingAutoIncremental.TabStop = True
        Me.optNamingAutoIncremental.Text = "Auto Incremental Number"
        Me.optNamingAutoIncremental.UseVisualStyleBackColor = True
        '
        'optNamingRDSender
        '
        Me.optNamingRDSender.AutoSize = True
        Me.optNamingRDSender.Location = New System.Drawing.Point(3, 26)
        Me.optNamingRDSender.Name = "optNamingRDSender"
        Me.optNamingRDSender.Size = New System.Drawing.Size(143, 17)
        Me.optNamingRDSender.TabIndex = 1
        Me.optNamingRDSender.TabStop = True
        Me.optNamingRDSender.Text = "Received Date + Sender"
        Me.optNamingRDSender.UseVisualStyleBackColor = True
        '
        'optNamingRDSubject
        '
        Me.optNamingRDSubject.AutoSize = True
        Me.optNamingRDSubject.Location = New System.Drawing.Point(3, 3)
        Me.optNamingRDSubject.Name = "optNamingRDSubject"
        Me.optNamingRDSubject.Size = New System.Drawing.Size(145, 17)
        Me.optNamingRDSubject.TabIndex = 0
        Me.optNamingRDSubject.TabStop = True
        Me.optNamingRDSubject.Text = "Received Date + Subject"
        Me.optNamingRDSubject.UseVisualStyleBackColor = True
        '
        'chkDeleteOutlookItemAfterExport
        '
        Me.chkDeleteOutlookItemAfterExport.AutoSize = True
        Me.chkDeleteOutlookItemAfterExport.Location = New System.Drawing.Point(3, 348)
        Me.chkDeleteOutlookItemAfterExport.Name = "chkDeleteOutlookItemAfterExport"
        Me.chkDeleteOutlookItemAfterExport.Size = New System.Drawing.Size(183, 17)
        Me.chkDeleteOutlookItemAfterExport.TabIndex = 11
        Me.chkDeleteOutlookItemAfterExport.Text = "Delete Outlook items after export "
        Me.chkDeleteOutlookItemAfterExport.UseVisualStyleBackColor = True
        '
        'chkAutoNameForCustomFolderExport
        '
        Me.chkAutoNameForCustomFolderExport.AutoSize = True
        Me.chkAutoNameForCustomFolderExport.Location = New System.Drawing.Point(3, 368)
        Me.chkAutoNameForCustomFolderExport.Name = "chkAutoNameForCustomFolderExport"
        Me.chkAutoNameForCustomFolderExport.Size = New System.Drawing.Size(287, 17)
        Me.chkAutoNameForCustomFolderExport.TabIndex = 12
        Me.chkAutoNameForCustomFolderExport.Text = "Take Auto naming scheme for custom folder export too."
        Me.chkAutoNameForCustomFolderExport.UseVisualStyleBackColor = True
        '
        'cmdCancel
        '
        Me.cmdCancel.Location = New System.Drawing.Point(591, 457)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(100, 32)
        Me.cmdCancel.TabIndex = 2
        Me.cmdCancel.Text = "Cancel"
        Me.cmdCancel.UseVisualStyleBackColor = True
        '
        'cmdOK
        '
        Me.cmdOK.Image = CType(resources.GetObject("cmdOK.Image"), System.Drawing.Image)
        Me.cmdOK.Location = New System.Drawing.Point(485, 457)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.Size = New System.Drawing.Size(100, 32)
        Me.cmdOK.TabIndex = 1
        Me.cmdOK.Text = "Save"
        Me.cmdOK.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.cmdOK.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdOK.UseVisualStyleBackColor = True
        '
        'tabSettings
        '
        Me.tabSettings.Controls.Add(Me.TabPage1)
        Me.tabSettings.Controls.Add(Me.TabPage3)
        Me.tabSettings.Location = New System.Drawing.Point(12, 12)
        Me.tabSettings.Name = "tabSettings"
        Me.tabSettings.SelectedIndex = 0
        Me.tabSettings.Size = New System.Drawing.Size(683, 439)
        Me.tabSettings.TabIndex = 0
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.Label1)
        Me.TabPage1.Controls.Add(Me.cboDateFormat)
        Me.TabPage1.Controls.Add(Me.chkMSGWithSummary)
        Me.TabPage1.Controls.Add(Me.chkAllowCustomFolder)
        Me.TabPage1.Controls.Add(Me.chkFollowOutlookFolderHierarchy)
        Me.TabPage1.Controls.Add(Me.bBrowseFolder)
        Me.TabPage1.Controls.Add(Me.panelOverwrite)
        Me.TabPage1.Controls.Add(Me.txtFolderPath)
        Me.TabPage1.Controls.Add(Me.lblOverwrite)
        Me.TabPage1.Controls.Add(Me.lbl1)
        Me.TabPage1.Controls.Add(Me.lblNamingScheme)
        Me.TabPage1.Controls.Add(Me.chkAutoNameForCustomFolderExport)
        Me.TabPage1.Controls.Add(Me.panelNamingScheme)
        Me.TabPage1.Controls.Add(Me.chkDeleteOutlookItemAfterExport)
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(675, 413)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "MSG Output"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(370, 93)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(161, 13)
        Me.Label1.TabIndex = 6
        Me.Label1.Text = "Date Format to use on output file"
        '
        'cboDateFormat
        '
        Me.cboDateFormat.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboDateFormat.FormattingEnabled = True
        Me.cboDateFormat.Location = New System.Drawing.Point(373, 111)
        Me.cboDateFormat.Name = "cboDateFormat"
        Me.cboDateFormat.Size = New System.Drawing.Size(290, 21)
        Me.cboDateFormat.TabIndex = 8
        '
        'chkMSGWithSummary
        '
        Me.chkMSGWithSummary.AutoSize = True
        Me.chkMSGWithSummary.Location = New System.Drawing.Point(3, 389)
        Me.chkMSGWithSummary.Name = "chkMSGWithSummary"
        Me.chkMSGWithSummary.Size = New System.Drawing.Size(426, 17)
        Me.chkMSGWithSummary.TabIndex = 13
        Me.chkMSGWithSummary.Text = "Save MSG files with Summary Information visible in Details View of Windows Explor" & _
            "er"
        Me.chkMSGWithSummary.UseVisualStyleBackColor = True
        '
        'chkAllowCustomFolder
        '
        Me.chkAllowCustomFolder.AutoSize = True
        Me.chkAllowCustomFolder.Location = New System.Drawing.Point(9, 63)
        Me.chkAllowCustomFolder.Name = "chkAllowCustomFolder"
        Me.chkAllowCustomFolder.Size = New System.Drawing.Size(344, 17)
        Me.chkAllowCustomFolder.TabIndex = 4
        Me.chkAllowCustomFolder.Text = "Allow custom MSG files repository folder for individual Outlook folder"
        Me.chkAllowCustomFolder.UseVisualStyleBackColor = True
        '
        'chkFollowOutlookFolderHierarchy
        '
        Me.chkFollowOutlookFolderHierarchy.AutoSize = True
        Me.chkFollowOutlookFolderHierarchy.Location = New System.Drawing.Point(9, 45)
        Me.chkFollowOutlookFolderHierarchy.Name = "chkFollowOutlookFolderHierarchy"
        Me.chkFollowOutlookFolderHierarchy.Size = New System.Drawing.Size(176, 17)
        Me.chkFollowOutlookFolderHierarchy.TabIndex = 3
        Me.chkFollowOutlookFolderHierarchy.Text = "Follow Outlook folders hierarchy"
        Me.chkFollowOutlookFolderHierarchy.UseVisualStyleBackColor = True
        '
        'panelOverwrite
        '
        Me.panelOverwrite.Controls.Add(Me.optRandom)
        Me.panelOverwrite.Controls.Add(Me.optOverwrite)
        Me.panelOverwrite.Controls.Add(Me.optKeepOriginal)
        Me.panelOverwrite.Location = New System.Drawing.Point(373, 181)
        Me.panelOverwrite.Name = "panelOverwrite"
        Me.panelOverwrite.Size = New System.Drawing.Size(290, 169)
        Me.panelOverwrite.TabIndex = 10
        '
        'optRandom
        '
        Me.optRandom.CheckAlign = System.Drawing.ContentAlignment.TopLeft
        Me.optRandom.Location = New System.Drawing.Point(0, 73)
        Me.optRandom.Name = "optRandom"
        Me.optRandom.Size = New System.Drawing.Size(287, 70)
        Me.optRandom.TabIndex = 2
        Me.optRandom.TabStop = True
        Me.optRandom.Text = "Keep the original file and using random numbers to the original name, generate a n" & _
            "ew unique file"
        Me.optRandom.TextAlign = System.Drawing.ContentAlignment.TopLeft
        Me.optRandom.UseVisualStyleBackColor = True
        '
        'optOverwrite
        '
        Me.optOverwrite.AutoSize = True
        Me.optOverwrite.Location = New System.Drawing.Point(0, 38)
        Me.optOverwrite.Name = "optOverwrite"
        Me.optOverwrite.Size = New System.Drawing.Size(142, 17)
        Me.optOverwrite.TabIndex = 1
        Me.optOverwrite.TabStop = True
        Me.optOverwrite.Text = "Overwrite the existing file"
        Me.optOverwrite.UseVisualStyleBackColor = True
        '
        'optKeepOriginal
        '
        Me.optKeepOriginal.AutoSize = True
        Me.optKeepOriginal.Location = New System.Drawing.Point(0, 0)
        Me.optKeepOriginal.Name = "optKeepOriginal"
        Me.optKeepOriginal.Size = New System.Drawing.Size(233, 17)
        Me.optKeepOriginal.TabIndex = 0
        Me.optKeepOriginal.TabStop = True
        Me.optKeepOriginal.Text = "Keep the original item and cancel the output"
        Me.optKeepOriginal.UseVisualStyleBackColor = True
        '
        'lblOverwrite
        '
        Me.lblOverwrite.AutoSize = True
        Me.lblOverwrite.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblOverwrite.Location = New System.Drawing.Point(367, 155)
        Me.lblOverwrite.Name = "lblOverwrite"
        Me.lblOverwrite.Size = New System.Drawing.Size(193, 13)
        Me.lblOverwrite.TabIndex = 9
        Me.lblOverwrite.Text = "If the output file already existed,"
        '
        'TabPage3
        '
        Me.TabPage3.Controls.Add(Me.gbTeamSource)
        Me.TabPage3.Controls.Add(Me.chkAutoUpdate)
        Me.TabPage3.Controls.Add(Me.chkFlagComplete)
        Me.TabPage3.Location = New System.Drawing.Point(4, 22)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage3.Size = New System.Drawing.Size(675, 413)
        Me.TabPage3.TabIndex = 2
        Me.TabPage3.Text = "Other Settings"
        Me.TabPage3.UseVisualStyleBackColor = True
        '
        'gbTeamSource
        '
        Me.gbTeamSource.Controls.Add(Me.txtUNCPath)
        Me.gbTeamSource.Controls.Add(Me.cmdBrowseUNCPath)
        Me.gbTeamSource.Controls.Add(Me.lblNoteUNCPath)
        Me.gbTeamSource.Controls.Add(Me.lblSpecifyUNCPath)
        Me.gbTeamSource.Location = New System.Drawing.Point(12, 135)
        Me.gbTeamSource.Name = "gbTeamSource"
        Me.gbTeamSource.Size = New System.Drawing.Size(654, 160)
        Me.gbTeamSource.TabIndex = 2
        Me.gbTeamSource.TabStop = False
        Me.gbTeamSource.Text = "Link to Administrative Configuration settings [Only for Enterprise license]"
        '
        'txtUNCPath
        '
        Me.txtUNCPath.BackColor = System.Drawing.Color.AliceBlue
        Me.txtUNCPath.Location = New System.Drawing.Point(6, 61)
        Me.txtUNCPath.Name = "txtUNCPath"
        Me.txtUNCPath.ReadOnly = True
        Me.txtUNCPath.Size = New System.Drawing.Size(521, 20)
        Me.txtUNCPath.TabIndex = 1
        '
        'cmdBrowseUNCPath
        '
        Me.cmdBrowseUNCPath.Image = CType(resources.GetObject("cmdBrowseUNCPath.Image"), System.Drawing.Image)
        Me.cmdBrowseUNCPath.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.cmdBrowseUNCPath.Location = New System.Drawing.Point(533, 59)
        Me.cmdBrowseUNCPath.Name = "cmdBrowseUNCPath"
        Me.cmdBrowseUNCPath.Size = New System.Drawing.Size(115, 25)
        Me.cmdBrowseUNCPath.TabIndex = 2
        Me.cmdBrowseUNCPath.Text = "Browse..."
        Me.cmdBrowseUNCPath.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdBrowseUNCPath.UseVisualStyleBackColor = True
        '
        'lblNoteUNCPath
        '
        Me.lblNoteUNCPath.Location = New System.Drawing.Point(6, 84)
        Me.lblNoteUNCPath.Name = "lblNoteUNCPath"
        Me.lblNoteUNCPath.Size = New System.Drawing.Size(642, 48)
        Me.lblNoteUNCPath.TabIndex = 3
        Me.lblNoteUNCPath.Text = "NOTE: If you don't know the location of this XML file, contact your administrator"
        '
        'lblSpecifyUNCPath
        '
        Me.lblSpecifyUNCPath.Location = New System.Drawing.Point(6, 24)
        Me.lblSpecifyUNCPath.Name = "lblSpecifyUNCPath"
        Me.lblSpecifyUNCPath.Size = New System.Drawing.Size(642, 31)
        Me.lblSpecifyUNCPath.TabIndex = 0
        Me.lblSpecifyUNCPath.Text = "Specify the UNC network path where the 'MSGExporterSettingsInfo.xml' file (config" & _
            "ured by admin) is located"
        Me.lblSpecifyUNCPath.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'chkAutoUpdate
        '
        Me.chkAutoUpdate.AutoSize = True
        Me.chkAutoUpdate.Location = New System.Drawing.Point(12, 41)
        Me.chkAutoUpdate.Name = "chkAutoUpdate"
        Me.chkAutoUpdate.Size = New System.Drawing.Size(449, 17)
        Me.chkAutoUpdate.TabIndex = 1
        Me.chkAutoUpdate.Text = "Auto-check new version from www.peldenor.example and offer to install if one is a" & _
            "vailable"
        Me.chkAutoUpdate.UseVisualStyleBackColor = True
        '
        'chkFlagComplete
        '
        Me.chkFlagComplete.Location = New System.Drawing.Point(12, 17)
        Me.chkFlagComplete.Name = "chkFlagComplete"
        Me.chkFlagComplete.Size = New System.Drawing.Size(678, 18)
        Me.chkFlagComplete.TabIndex = 0
        Me.chkFlagComplete.Text = "Flag the outputted Outlook item as complete"
        Me.chkFlagComplete.UseVisualStyleBackColor = True
        '
        'frmSettings
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(701, 503)
        Me.Controls.Add(Me.tabSettings)
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.cmdCancel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmSettings"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Output Settings"
        Me.panelNamingScheme.ResumeLayout(False)
        Me.panelNamingScheme.PerformLayout()
        Me.tabSettings.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage1.PerformLayout()
        Me.panelOverwrite.ResumeLayout(False)
        Me.panelOverwrite.PerformLayout()
        Me.TabPage3.ResumeLayout(False)
        Me.TabPage3.PerformLayout()
        Me.gbTeamSource.ResumeLayout(False)
        Me.gbTeamSource.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lbl1 As System.Windows.Forms.Label
    Friend WithEvents bBrowseFolder As System.Windows.Forms.Button
    Friend WithEvents txtFolderPath As System.Windows.Forms.TextBox
    Friend WithEvents lblNamingScheme As System.Windows.Forms.Label
    Friend WithEvents panelNamingScheme As System.Windows.Forms.Panel
    Friend WithEvents optNamingCTSender As System.Windows.Forms.RadioButton
    Friend WithEvents optNamingCTSubject As System.Windows.Forms.RadioButton
    Friend WithEvents optNamingSubjectOnly As System.Windows.Forms.RadioButton
    Friend WithEvents optNamingRandom As System.Windows.Forms.RadioButton
    Friend WithEvents optNamingAutoIncremental As System.Windows.Forms.RadioButton
    Friend WithEvents optNamingRDSender As System.Windows.Forms.RadioButton
    Friend WithEvents optNamingRDSubject As System.Windows.Forms.RadioButton
    Friend WithEvents chkDeleteOutlookItemAfterExport As System.Windows.Forms.CheckBox
    Friend WithEvents chkAutoNameForCustomFolderExport As System.Windows.Forms.CheckBox
    Friend WithEvents cmdCancel As System.Windows.Forms.Button
    Friend WithEvents cmdOK As System.Windows.Forms.Button
    Private WithEvents tabSettings As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents panelOverwrite As System.Windows.Forms.Panel
    Friend WithEvents optRandom As System.Windows.Forms.RadioButton
    Friend WithEvents optOverwrite As System.Windows.Forms.RadioButton
    Friend WithEvents optKeepOriginal As System.Windows.Forms.RadioButton
    Friend WithEvents lblOverwrite As System.Windows.Forms.Label
    Friend WithEvents TabPage3 As System.Windows.Forms.TabPage
    Friend WithEvents chkFlagComplete As System.Windows.Forms.CheckBox
    Friend WithEvents chkAllowCustomFolder As System.Windows.Forms.CheckBox
    Friend WithEvents chkFollowOutlookFolderHierarchy As System.Windows.Forms.CheckBox
    Friend WithEvents gbTeamSource As System.Windows.Forms.GroupBox
    Friend WithEvents txtUNCPath As System.Windows.Forms.TextBox
    Friend WithEvents cmdBrowseUNCPath As System.Windows.Forms.Button
    Friend WithEvents lblNoteUNCPath As System.Windows.Forms.Label
    Friend WithEvents lblSpecifyUNCPath As System.Windows.Forms.Label
    Friend WithEvents chkAutoUpdate As System.Windows.Forms.CheckBox
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents chkMSGWithSummary As System.Windows.Forms.CheckBox
    Friend WithEvents optNamingRDSenderSubject As System.Windows.Forms.RadioButton
    Friend WithEvents optNamingCTSenderSubject As System.Windows.Forms.RadioButton
    Friend WithEvents optNamingSenderSubject As System.Windows.Forms.RadioButton
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents cboDateFormat As System.Windows.Forms.ComboBox
End Class
