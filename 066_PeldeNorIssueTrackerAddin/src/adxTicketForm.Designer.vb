Partial Class adxTicketForm
    Inherits AddinExpress.OL.ADXOlForm

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(adxTicketForm))
        Me.il = New System.Windows.Forms.ImageList(Me.components)
        Me.tt = New System.Windows.Forms.ToolTip(Me.components)
        Me.tabMain = New System.Windows.Forms.TabControl
        Me.tabIssueInfo = New System.Windows.Forms.TabPage
        Me.tlpIssue = New System.Windows.Forms.TableLayoutPanel
        Me.lblAlert = New System.Windows.Forms.Label
        Me.lblCustomFields = New System.Windows.Forms.Label
        Me.panelLeft = New System.Windows.Forms.Panel
        Me.tlpDueDate = New System.Windows.Forms.TableLayoutPanel
        Me.dtpDueDate = New System.Windows.Forms.DateTimePicker
        Me.cbEmptyDueDate = New System.Windows.Forms.Button
        Me.dtpDueTime = New System.Windows.Forms.DateTimePicker
        Me.cmbImportance = New System.Windows.Forms.ComboBox
        Me.tlpRespondByDate = New System.Windows.Forms.TableLayoutPanel
        Me.dtResponseDate = New System.Windows.Forms.DateTimePicker
        Me.dtResponseTime = New System.Windows.Forms.DateTimePicker
        Me.cbEmptyResponseDate = New System.Windows.Forms.Button
        Me.cmbServiceLevel = New System.Windows.Forms.ComboBox
        Me.frameTimeSpentC = New System.Windows.Forms.GroupBox
        Me.lblTimeSpent = New System.Windows.Forms.Label
        Me.frameTimeSpent = New System.Windows.Forms.Panel
        Me.txtTotalTimeSpent = New System.Windows.Forms.TextBox
        Me.lblAddNew = New System.Windows.Forms.Label
        Me.lblNewTime = New System.Windows.Forms.Label
        Me.txtTimeSpent = New System.Windows.Forms.TextBox
        Me.lblTimeSpentDurationFormat = New System.Windows.Forms.Label
        Me.lblTotalTimeSpent = New System.Windows.Forms.Label
        Me.lblTimeSpentMap = New System.Windows.Forms.Label
        Me.tbSLANotMapped = New System.Windows.Forms.TextBox
        Me.cbAddTaskTechnician = New System.Windows.Forms.Button
        Me.lbTechnicians = New System.Windows.Forms.ListBox
        Me.cbAddDueDateTechnician = New System.Windows.Forms.Button
        Me.chkDefaultSLAProblem = New System.Windows.Forms.Button
        Me.lblResponseDate = New System.Windows.Forms.Label
        Me.chkDefaultTechnicianProblem = New System.Windows.Forms.Button
        Me.lblDueDate = New System.Windows.Forms.Label
        Me.cbEmailTechnicians = New System.Windows.Forms.Button
        Me.lblStatus = New System.Windows.Forms.Label
        Me.cmdChooseTechniciansFromGAL = New System.Windows.Forms.Button
        Me.lblImportance = New System.Windows.Forms.Label
        Me.cboProblemType = New System.Windows.Forms.ComboBox
        Me.cmdClearAllAssignedTech = New System.Windows.Forms.Button
        Me.lblServiceLevel = New System.Windows.Forms.Label
        Me.cboProblemCategory = New System.Windows.Forms.ComboBox
        Me.cmdClearAssignedTech = New System.Windows.Forms.Button
        Me.cmdSelf = New System.Windows.Forms.Button
        Me.cmdFromSharePoint = New System.Windows.Forms.Button
        Me.lblAssignment = New System.Windows.Forms.Label
        Me.cmdChooseTechniciansFromList = New System.Windows.Forms.Button
        Me.lblCategory = New System.Windows.Forms.Label
        Me.lblType = New System.Windows.Forms.Label
        Me.cboProblemCategoryOwn = New System.Windows.Forms.ComboBox
        Me.cboProblemTypeOwn = New System.Windows.Forms.ComboBox
        Me.tbImportanceNotMapped = New System.Windows.Forms.TextBox
        Me.cboProblemStatusOwn = New System.Windows.Forms.ComboBox
        Me.cboProblemStatus = New System.Windows.Forms.ComboBox
        Me.tbRespondByDateNotMapped = New System.Windows.Forms.TextBox
        Me.frameRateC = New System.Windows.Forms.GroupBox
        Me.lblTicketRate = New System.Windows.Forms.Label
        Me.frameRate = New System.Windows.Forms.Panel
        Me.txtRate = New System.Windows.Forms.TextBox
        Me.lblRate = New System.Windows.Forms.Label
        Me.lblRateMap = New System.Windows.Forms.Label
        Me.panelCustomFields = New System.Windows.Forms.Panel
        Me.picNoCF = New System.Windows.Forms.GroupBox
        Me.lbMapFields = New System.Windows.Forms.LinkLabel
        Me.lbCL = New System.Windows.Forms.LinkLabel
        Me.lbCF = New System.Windows.Forms.LinkLabel
        Me.lblNoCustomFields = New System.Windows.Forms.Label
        Me.fps = New FarPoint.Win.Spread.FpSpread
        Me.fps_Sheet1 = New FarPoint.Win.Spread.SheetView
        Me.panelRight = New System.Windows.Forms.Panel
        Me.lblTicket = New System.Windows.Forms.Label
        Me.chkDefaultSLACaller = New System.Windows.Forms.Button
        Me.chkDefaultTechnicianCaller = New System.Windows.Forms.Button
        Me.tbCompanyNotMapped = New System.Windows.Forms.TextBox
        Me.cbEmailCaller = New System.Windows.Forms.Button
        Me.cmdChooseCallerFromSharePoint = New System.Windows.Forms.Button
        Me.cmbCompany = New System.Windows.Forms.ComboBox
        Me.cmdChooseCallerfromAD = New System.Windows.Forms.Button
        Me.tbCallerAddressNotMapped = New System.Windows.Forms.TextBox
        Me.tbCallerAddress = New System.Windows.Forms.TextBox
        Me.tbCallerMobileNotMapped = New System.Windows.Forms.TextBox
        Me.tbCallerMobile = New System.Windows.Forms.TextBox
        Me.tbPhoneNotMapped = New System.Windows.Forms.TextBox
        Me.txtCallerPhone = New System.Windows.Forms.TextBox
        Me.tbFirstResponse = New System.Windows.Forms.TextBox
        Me.txtCallerEmail = New System.Windows.Forms.TextBox
        Me.lblCaller = New System.Windows.Forms.Label
        Me.txtCallerName = New System.Windows.Forms.TextBox
        Me.lblPrefix = New System.Windows.Forms.Label
        Me.tbRequestReceived = New System.Windows.Forms.TextBox
        Me.tbCompletedBy = New System.Windows.Forms.TextBox
        Me.lblDateCreated = New System.Windows.Forms.Label
        Me.tbCompletedOn = New System.Windows.Forms.TextBox
        Me.lbFirstResponse = New System.Windows.Forms.Label
        Me.lbRequestReceived = New System.Windows.Forms.Label
        Me.lblCompany = New System.Windows.Forms.Label
        Me.lblModified = New System.Windows.Forms.Label
        Me.lblCallerAddress = New System.Windows.Forms.Label
        Me.lblCompletedOn = New System.Windows.Forms.Label
        Me.lblMobile = New System.Windows.Forms.Label
        Me.lblCompletedBy = New System.Windows.Forms.Label
        Me.lblName = New System.Windows.Forms.Label
        Me.lblPhone = New System.Windows.Forms.Label
        Me.txtPrefix = New System.Windows.Forms.TextBox
        Me.lblEmail = New System.Windows.Forms.Label
        Me.tbDateCreated = New System.Windows.Forms.TextBox
        Me.tbLastModified = New System.Windows.Forms.TextBox
        Me.tabAssociatedCallers = New System.Windows.Forms.TabPage
        Me.tlpAssociatedUsers = New System.Windows.Forms.TableLayoutPanel
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.Label1 = New System.Windows.Forms.Label
        Me.lblCCUsers = New System.Windows.Forms.Label
        Me.cmdChooseCCUsers = New System.Windows.Forms.Button
        Me.cbReplyAssociatedUsers = New System.Windows.Forms.Button
        Me.tbCCUsers = New System.Windows.Forms.TextBox
        Me.tabRelatedIssues = New System.Windows.Forms.TabPage
        Me.tlpRelatedCases = New System.Windows.Forms.TableLayoutPanel
        Me.lvCallerCases = New System.Windows.Forms.ListView
        Me.RelatedTicketID = CType(New System.Windows.Forms.ColumnHeader, System.Windows.Forms.ColumnHeader)
        Me.RelatedTicketCreated = CType(New System.Windows.Forms.ColumnHeader, System.Windows.Forms.ColumnHeader)
        Me.RelatedTicketSubject = CType(New System.Windows.Forms.ColumnHeader, System.Windows.Forms.ColumnHeader)
        Me.RelatedTicketDueDate = CType(New System.Windows.Forms.ColumnHeader, System.Windows.Forms.ColumnHeader)
        Me.RelatedTicketTechnicians = CType(New System.Windows.Forms.ColumnHeader, System.Windows.Forms.ColumnHeader)
        Me.panelRelatedCasesTop = New System.Windows.Forms.Panel
        Me.cboCasesRelatedTab = New System.Windows.Forms.ComboBox
        Me.cmbRelatedCaseFilter = New System.Windows.Forms.ComboBox
        Me.lblRelatedCasesFilter = New System.Windows.Forms.Label
        Me.cbShowRelatedIssues = New System.Windows.Forms.Button
        Me.cbDeleteIssue = New System.Windows.Forms.Button
        Me.cbExit = New System.Windows.Forms.Button
        Me.cbSaveDraft = New System.Windows.Forms.Button
        Me.cbRaiseUpdateIssue = New System.Windows.Forms.Button
        Me.tlpMain = New System.Windows.Forms.TableLayoutPanel
        Me.tlpTop = New System.Windows.Forms.TableLayoutPanel
        Me.cbEdit = New System.Windows.Forms.Button
        Me.tblForms = New System.Windows.Forms.TableLayoutPanel
        Me.cbRight = New System.Windows.Forms.RadioButton
        Me.cbLeft = New System.Windows.Forms.RadioButton
        Me.panelSharePointSite = New System.Windows.Forms.Panel
        Me.cboLists = New System.Windows.Forms.ComboBox
        Me.txtSite = New System.Windows.Forms.TextBox
        Me.cmdGenerateKB = New System.Windows.Forms.Button
        Me.panelCompletedOngoing = New System.Windows.Forms.Panel
        Me.lblCompleted = New System.Windows.Forms.Label
        Me.lblOngoing = New System.Windows.Forms.Label
        Me.lblTicketID = New System.Windows.Forms.Label
        Me.PanelColorReject = New System.Windows.Forms.Panel
        Me.lblAccepted = New System.Windows.Forms.Label
        Me.lblRejected = New System.Windows.Forms.Label
        Me.panelComplete = New System.Windows.Forms.Panel
        Me.cmdMarkComplete = New System.Windows.Forms.Button
        Me.cmdReOpen = New System.Windows.Forms.Button
        Me.panelReject = New System.Windows.Forms.Panel
        Me.cmdAccept = New System.Windows.Forms.Button
        Me.cmdReject = New System.Windows.Forms.Button
        Me.lblSPSite = New System.Windows.Forms.Label
        Me.cmdReplyToCaller = New System.Windows.Forms.Button
        Me.cmsReply = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.cmsReplyInclude = New System.Windows.Forms.ToolStripMenuItem
        Me.cmsReplyDontInclude = New System.Windows.Forms.ToolStripMenuItem
        Me.cmsReplyWithAKb = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripSeparator
        Me.cmsReplyTemplate = New System.Windows.Forms.ToolStripMenuItem
        Me.BackgroundWorker1 = New System.ComponentModel.BackgroundWorker
        Me.tabMain.SuspendLayout()
        Me.tabIssueInfo.SuspendLayout()
        Me.tlpIssue.SuspendLayout()
        Me.panelLeft.SuspendLayout()
        Me.tlpDueDate.SuspendLayout()
        Me.tlpRespondByDate.SuspendLayout()
        Me.frameTimeSpentC.SuspendLayout()
        Me.frameTimeSpent.SuspendLayout()
        Me.frameRateC.SuspendLayout()
        Me.frameRate.SuspendLayout()
        Me.panelCustomFields.SuspendLayout()
        Me.picNoCF.SuspendLayout()
        CType(Me.fps, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.fps_Sheet1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.panelRight.SuspendLayout()
        Me.tabAssociatedCallers.SuspendLayout()
        Me.tlpAssociatedUsers.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.tabRelatedIssues.SuspendLayout()
        Me.tlpRelatedCases.SuspendLayout()
        Me.panelRelatedCasesTop.SuspendLayout()
        Me.tlpMain.SuspendLayout()
        Me.tlpTop.SuspendLayout()
        Me.tblForms.SuspendLayout()
        Me.panelSharePointSite.SuspendLayout()
        Me.panelCompletedOngoing.SuspendLayout()
        Me.PanelColorReject.SuspendLayout()
        Me.panelComplete.SuspendLayout()
        Me.panelReject.SuspendLayout()
        Me.cmsReply.SuspendLayout()
        Me.SuspendLayout()
        '
        'il
        '
        Me.il.ImageStream = CType(resources.GetObject("il.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.il.TransparentColor = System.Drawing.Color.Transparent
        Me.il.Images.SetKeyName(0, "attachment")
        Me.il.Images.SetKeyName(1, "date_delete")
        Me.il.Images.SetKeyName(2, "ChooseExchangeUserBook.gif")
        Me.il.Images.SetKeyName(3, "pdf")
        Me.il.Images.SetKeyName(4, "print")
        Me.il.Images.SetKeyName(5, "related_issues")
        Me.il.Images.SetKeyName(6, "technicians")
        Me.il.Images.SetKeyName(7, "add_technicians")
        Me.il.Images.SetKeyName(8, "remove_technicians")
        Me.il.Images.SetKeyName(9, "remove_technician")
        Me.il.Images.SetKeyName(10, "technician")
        Me.il.Images.SetKeyName(11, "related_KBs")
        Me.il.Images.SetKeyName(12, "date_add")
        Me.il.Images.SetKeyName(13, "task_add")
        Me.il.Images.SetKeyName(14, "email_edit")
        Me.il.Images.SetKeyName(15, "email-go")
        Me.il.Images.SetKeyName(16, "OngoingIssue")
        Me.il.Images.SetKeyName(17, "ResolvedIssue")
        Me.il.Images.SetKeyName(18, "horizontal")
        Me.il.Images.SetKeyName(19, "vertical")
        Me.il.Images.SetKeyName(20, "category")
        Me.il.Images.SetKeyName(21, "type")
        Me.il.Images.SetKeyName(22, "sharepoint")
        Me.il.Images.SetKeyName(23, "list")
        Me.il.Images.SetKeyName(24, "draft")
        Me.il.Images.SetKeyName(25, "Publish")
        Me.il.Images.SetKeyName(26, "Delete")
        Me.il.Images.SetKeyName(27, "newKB")
        Me.il.Images.SetKeyName(28, "kb")
        Me.il.Images.SetKeyName(29, "ReplyKB")
        Me.il.Images.SetKeyName(30, "close")
        Me.il.Images.SetKeyName(31, "Reject")
        Me.il.Images.SetKeyName(32, "Reopen")
        Me.il.Images.SetKeyName(33, "Accept")
        Me.il.Images.SetKeyName(34, "FormLeft")
        Me.il.Images.SetKeyName(35, "FormRight")
        Me.il.Images.SetKeyName(36, "CCusers")
        Me.il.Images.SetKeyName(37, "edit")
        Me.il.Images.SetKeyName(38, "time")
        '
        'tabMain
        '
        Me.tabMain.Controls.Add(Me.tabIssueInfo)
        Me.tabMain.Controls.Add(Me.tabAssociatedCallers)
        Me.tabMain.Controls.Add(Me.tabRelatedIssues)
        Me.tabMain.Dock = System.Windows.Forms.DockStyle.Left
        Me.tabMain.ImageList = Me.il
        Me.tabMain.Location = New System.Drawing.Point(0, 119)
        Me.tabMain.Margin = New System.Windows.Forms.Padding(0)
        Me.tabMain.Name = "tabMain"
        Me.tabMain.SelectedIndex = 0
        Me.tabMain.Size = New System.Drawing.Size(761, 889)
        Me.tabMain.TabIndex = 1
        '
        'tabIssueInfo
        '
        Me.tabIssueInfo.AutoScroll = True
        Me.tabIssueInfo.BackColor = System.Drawing.SystemColors.Control
        Me.tabIssueInfo.Controls.Add(Me.tlpIssue)
        Me.tabIssueInfo.ImageKey = "OngoingIssue"
        Me.tabIssueInfo.Location = New System.Drawing.Point(4, 23)
        Me.tabIssueInfo.Name = "tabIssueInfo"
        Me.tabIssueInfo.Padding = New System.Windows.Forms.Padding(3)
        Me.tabIssueInfo.Size = New System.Drawing.Size(753, 862)
        Me.tabIssueInfo.TabIndex = 0
        Me.tabIssueInfo.Text = "Issue Info"
        '
        'tlpIssue
        '
        Me.tlpIssue.BackColor = System.Drawing.SystemColors.Control
        Me.tlpIssue.ColumnCount = 2
        Me.tlpIssue.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle)
        Me.tlpIssue.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle)
        Me.tlpIssue.Controls.Add(Me.lblAlert, 1, 2)
        Me.tlpIssue.Controls.Add(Me.lblCustomFields, 0, 1)
        Me.tlpIssue.Controls.Add(Me.panelLeft, 1, 0)
        Me.tlpIssue.Controls.Add(Me.panelCustomFields, 0, 2)
        Me.tlpIssue.Controls.Add(Me.panelRight, 0, 0)
        Me.tlpIssue.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tlpIssue.Location = New System.Drawing.Point(3, 3)
        Me.tlpIssue.Margin = New System.Windows.Forms.Padding(0)
        Me.tlpIssue.Name = "tlpIssue"
        Me.tlpIssue.RowCount = 3
        Me.tlpIssue.RowStyles.Add(New System.Windows.Forms.RowStyle)
        Me.tlpIssue.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 14.0!))
        Me.tlpIssue.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpIssue.Size = New System.Drawing.Size(747, 856)
        Me.tlpIssue.TabIndex = 0
        '
        'lblAlert
        '
        Me.lblAlert.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblAlert.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.lblAlert.Location = New System.Drawing.Point(356, 398)
        Me.lblAlert.Name = "lblAlert"
        Me.lblAlert.Size = New System.Drawing.Size(391, 458)
        Me.lblAlert.TabIndex = 1
        '
        'lblCustomFields
        '
        Me.lblCustomFields.BackColor = System.Drawing.Color.Silver
        Me.lblCustomFields.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblCustomFields.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCustomFields.Location = New System.Drawing.Point(0, 384)
        Me.lblCustomFields.Margin = New System.Windows.Forms.Padding(0)
        Me.lblCustomFields.Name = "lblCustomFields"
        Me.lblCustomFields.Size = New System.Drawing.Size(127, 14)
        Me.lblCustomFields.TabIndex = 1
        Me.lblCustomFields.Text = "ADDITIONAL FIELDS"
        Me.lblCustomFields.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'panelLeft
        '
        Me.panelLeft.Controls.Add(Me.tlpDueDate)
        Me.panelLeft.Controls.Add(Me.cmbImportance)
        Me.panelLeft.Controls.Add(Me.tlpRespondByDate)
        Me.panelLeft.Controls.Add(Me.cmbServiceLevel)
        Me.panelLeft.Controls.Add(Me.frameTimeSpentC)
        Me.panelLeft.Controls.Add(Me.tbSLANotMapped)
        Me.panelLeft.Controls.Add(Me.cbAddTaskTechnician)
        Me.panelLeft.Controls.Add(Me.lbTechnicians)
        Me.panelLeft.Controls.Add(Me.cbAddDueDateTechnician)
        Me.panelLeft.Controls.Add(Me.chkDefaultSLAProblem)
        Me.panelLeft.Controls.Add(Me.lblResponseDate)
        Me.panelLeft.Controls.Add(Me.chkDefaultTechnicianProblem)
        Me.panelLeft.Controls.Add(Me.lblDueDate)
        Me.panelLeft.Controls.Add(Me.cbEmailTechnicians)
        Me.panelLeft.Controls.Add(Me.lblStatus)
        Me.panelLeft.Controls.Add(Me.cmdChooseTechniciansFromGAL)
        Me.panelLeft.Controls.Add(Me.lblImportance)
        Me.panelLeft.Controls.Add(Me.cboProblemType)
        Me.panelLeft.Controls.Add(Me.cmdClearAllAssignedTech)
        Me.panelLeft.Controls.Add(Me.lblServiceLevel)
        Me.panelLeft.Controls.Add(Me.cboProblemCategory)
        Me.panelLeft.Controls.Add(Me.cmdClearAssignedTech)
        Me.panelLeft.Controls.Add(Me.cmdSelf)
        Me.panelLeft.Controls.Add(Me.cmdFromSharePoint)
        Me.panelLeft.Controls.Add(Me.lblAssignment)
        Me.panelLeft.Controls.Add(Me.cmdChooseTechniciansFromList)
        Me.panelLeft.Controls.Add(Me.lblCategory)
        Me.panelLeft.Controls.Add(Me.lblType)
        Me.panelLeft.Controls.Add(Me.cboProblemCategoryOwn)
        Me.panelLeft.Controls.Add(Me.cboProblemTypeOwn)
        Me.panelLeft.Controls.Add(Me.tbImportanceNotMapped)
        Me.panelLeft.Controls.Add(Me.cboProblemStatusOwn)
        Me.panelLeft.Controls.Add(Me.cboProblemStatus)
        Me.panelLeft.Controls.Add(Me.tbRespondByDateNotMapped)
        Me.panelLeft.Controls.Add(Me.frameRateC)
        Me.panelLeft.Location = New System.Drawing.Point(353, 0)
        Me.panelLeft.Margin = New System.Windows.Forms.Padding(0)
        Me.panelLeft.Name = "panelLeft"
        Me.panelLeft.Size = New System.Drawing.Size(397, 384)
        Me.panelLeft.TabIndex = 4
        '
        'tlpDueDate
        '
        Me.tlpDueDate.ColumnCount = 3
        Me.tlpDueDate.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 52.38095!))
        Me.tlpDueDate.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 47.61905!))
        Me.tlpDueDate.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 68.0!))
        Me.tlpDueDate.Controls.Add(Me.dtpDueDate, 0, 0)
        Me.tlpDueDate.Controls.Add(Me.cbEmptyDueDate, 2, 0)
        Me.tlpDueDate.Controls.Add(Me.dtpDueTime, 1, 0)
        Me.tlpDueDate.Location = New System.Drawing.Point(133, 196)
        Me.tlpDueDate.Margin = New System.Windows.Forms.Padding(3, 0, 0, 0)
        Me.tlpDueDate.Name = "tlpDueDate"
        Me.tlpDueDate.RowCount = 1
        Me.tlpDueDate.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpDueDate.Size = New System.Drawing.Size(260, 24)
        Me.tlpDueDate.TabIndex = 14
        '
        'dtpDueDate
        '
        Me.dtpDueDate.Dock = System.Windows.Forms.DockStyle.Top
        Me.dtpDueDate.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dtpDueDate.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtpDueDate.Location = New System.Drawing.Point(0, 1)
        Me.dtpDueDate.Margin = New System.Windows.Forms.Padding(0, 1, 1, 0)
        Me.dtpDueDate.Name = "dtpDueDate"
        Me.dtpDueDate.Size = New System.Drawing.Size(99, 21)
        Me.dtpDueDate.TabIndex = 0
        '
        'cbEmptyDueDate
        '
        Me.cbEmptyDueDate.Dock = System.Windows.Forms.DockStyle.Top
        Me.cbEmptyDueDate.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.cbEmptyDueDate.ImageKey = "date_delete"
        Me.cbEmptyDueDate.ImageList = Me.il
        Me.cbEmptyDueDate.Location = New System.Drawing.Point(194, 0)
        Me.cbEmptyDueDate.Margin = New System.Windows.Forms.Padding(3, 0, 0, 0)
        Me.cbEmptyDueDate.Name = "cbEmptyDueDate"
        Me.cbEmptyDueDate.Size = New System.Drawing.Size(66, 24)
        Me.cbEmptyDueDate.TabIndex = 2
        Me.cbEmptyDueDate.UseVisualStyleBackColor = True
        '
        'dtpDueTime
        '
        Me.dtpDueTime.Dock = System.Windows.Forms.DockStyle.Top
        Me.dtpDueTime.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dtpDueTime.Format = System.Windows.Forms.DateTimePickerFormat.Time
        Me.dtpDueTime.Location = New System.Drawing.Point(103, 1)
        Me.dtpDueTime.Margin = New System.Windows.Forms.Padding(3, 1, 0, 0)
        Me.dtpDueTime.Name = "dtpDueTime"
        Me.dtpDueTime.ShowUpDown = True
        Me.dtpDueTime.Size = New System.Drawing.Size(88, 21)
        Me.dtpDueTime.TabIndex = 1
        '
        'cmbImportance
        '
        Me.cmbImportance.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.cmbImportance.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cmbImportance.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbImportance.DropDownWidth = 10
        Me.cmbImportance.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.cmbImportance.FormattingEnabled = True
        Me.cmbImportance.Location = New System.Drawing.Point(133, 224)
        Me.cmbImportance.Margin = New System.Windows.Forms.Padding(0)
        Me.cmbImportance.Name = "cmbImportance"
        Me.cmbImportance.Size = New System.Drawing.Size(260, 21)
        Me.cmbImportance.TabIndex = 0
        '
        'tlpRespondByDate
        '
        Me.tlpRespondByDate.ColumnCount = 3
        Me.tlpRespondByDate.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 52.38095!))
        Me.tlpRespondByDate.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 47.61905!))
        Me.tlpRespondByDate.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 68.0!))
        Me.tlpRespondByDate.Controls.Add(Me.dtResponseDate, 0, 0)
        Me.tlpRespondByDate.Controls.Add(Me.dtResponseTime, 1, 0)
        Me.tlpRespondByDate.Controls.Add(Me.cbEmptyResponseDate, 2, 0)
        Me.tlpRespondByDate.Location = New System.Drawing.Point(133, 169)
        Me.tlpRespondByDate.Margin = New System.Windows.Forms.Padding(0)
        Me.tlpRespondByDate.Name = "tlpRespondByDate"
        Me.tlpRespondByDate.RowCount = 1
        Me.tlpRespondByDate.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpRespondByDate.Size = New System.Drawing.Size(260, 24)
        Me.tlpRespondByDate.TabIndex = 1
        '
        'dtResponseDate
        '
        Me.dtResponseDate.Dock = System.Windows.Forms.DockStyle.Top
        Me.dtResponseDate.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.dtResponseDate.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dtResponseDate.Location = New System.Drawing.Point(0, 2)
        Me.dtResponseDate.Margin = New System.Windows.Forms.Padding(0, 2, 1, 0)
        Me.dtResponseDate.Name = "dtResponseDate"
        Me.dtResponseDate.Size = New System.Drawing.Size(99, 20)
        Me.dtResponseDate.TabIndex = 0
        '
        'dtResponseTime
        '
        Me.dtResponseTime.Dock = System.Windows.Forms.DockStyle.Top
        Me.dtResponseTime.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.dtResponseTime.Format = System.Windows.Forms.DateTimePickerFormat.Time
        Me.dtResponseTime.Location = New System.Drawing.Point(103, 2)
        Me.dtResponseTime.Margin = New System.Windows.Forms.Padding(3, 2, 0, 0)
        Me.dtResponseTime.Name = "dtResponseTime"
        Me.dtResponseTime.ShowUpDown = True
        Me.dtResponseTime.Size = New System.Drawing.Size(88, 20)
        Me.dtResponseTime.TabIndex = 1
        '
        'cbEmptyResponseDate
        '
        Me.cbEmptyResponseDate.Dock = System.Windows.Forms.DockStyle.Top
        Me.cbEmptyResponseDate.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.cbEmptyResponseDate.ImageKey = "date_delete"
        Me.cbEmptyResponseDate.ImageList = Me.il
        Me.cbEmptyResponseDate.Location = New System.Drawing.Point(194, 0)
        Me.cbEmptyResponseDate.Margin = New System.Windows.Forms.Padding(3, 0, 0, 0)
        Me.cbEmptyResponseDate.Name = "cbEmptyResponseDate"
        Me.cbEmptyResponseDate.Size = New System.Drawing.Size(66, 24)
        Me.cbEmptyResponseDate.TabIndex = 2
        Me.cbEmptyResponseDate.UseVisualStyleBackColor = True
        '
        'cmbServiceLevel
        '
        Me.cmbServiceLevel.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.cmbServiceLevel.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cmbServiceLevel.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbServiceLevel.DropDownWidth = 10
        Me.cmbServiceLevel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.cmbServiceLevel.FormattingEnabled = True
        Me.cmbServiceLevel.Location = New System.Drawing.Point(133, 144)
        Me.cmbServiceLevel.Margin = New System.Windows.Forms.Padding(0)
        Me.cmbServiceLevel.Name = "cmbServiceLevel"
        Me.cmbServiceLevel.Size = New System.Drawing.Size(260, 21)
        Me.cmbServiceLevel.TabIndex = 0
        '
        'frameTimeSpentC
        '
        Me.frameTimeSpentC.Controls.Add(Me.lblTimeSpent)
        Me.frameTimeSpentC.Controls.Add(Me.frameTimeSpent)
        Me.frameTimeSpentC.Controls.Add(Me.lblTimeSpentMap)
        Me.frameTimeSpentC.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.frameTimeSpentC.Location = New System.Drawing.Point(10, 275)
        Me.frameTimeSpentC.Margin = New System.Windows.Forms.Padding(0)
        Me.frameTimeSpentC.Name = "frameTimeSpentC"
        Me.frameTimeSpentC.Padding = New System.Windows.Forms.Padding(0)
        Me.frameTimeSpentC.Size = New System.Drawing.Size(383, 64)
        Me.frameTimeSpentC.TabIndex = 18
        Me.frameTimeSpentC.TabStop = False
        Me.frameTimeSpentC.Text = "Time Spent"
        '
        'lblTimeSpent
        '
        Me.lblTimeSpent.AutoSize = True
        Me.lblTimeSpent.BackColor = System.Drawing.Color.Silver
        Me.lblTimeSpent.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblTimeSpent.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTimeSpent.Location = New System.Drawing.Point(6, 0)
        Me.lblTimeSpent.Margin = New System.Windows.Forms.Padding(0)
        Me.lblTimeSpent.Name = "lblTimeSpent"
        Me.lblTimeSpent.Size = New System.Drawing.Size(67, 15)
        Me.lblTimeSpent.TabIndex = 32
        Me.lblTimeSpent.Text = "TIME SPENT"
        Me.lblTimeSpent.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'frameTimeSpent
        '
        Me.frameTimeSpent.Controls.Add(Me.txtTotalTimeSpent)
        Me.frameTimeSpent.Controls.Add(Me.lblAddNew)
        Me.frameTimeSpent.Controls.Add(Me.lblNewTime)
        Me.frameTimeSpent.Controls.Add(Me.txtTimeSpent)
        Me.frameTimeSpent.Controls.Add(Me.lblTimeSpentDurationFormat)
        Me.frameTimeSpent.Controls.Add(Me.lblTotalTimeSpent)
        Me.frameTimeSpent.Location = New System.Drawing.Point(6, 14)
        Me.frameTimeSpent.Margin = New System.Windows.Forms.Padding(6, 0, 6, 0)
        Me.frameTimeSpent.Name = "frameTimeSpent"
        Me.frameTimeSpent.Size = New System.Drawing.Size(371, 46)
        Me.frameTimeSpent.TabIndex = 0
        '
        'txtTotalTimeSpent
        '
        Me.txtTotalTimeSpent.BackColor = System.Drawing.Color.AliceBlue
        Me.txtTotalTimeSpent.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtTotalTimeSpent.Location = New System.Drawing.Point(117, 0)
        Me.txtTotalTimeSpent.Name = "txtTotalTimeSpent"
        Me.txtTotalTimeSpent.ReadOnly = True
        Me.txtTotalTimeSpent.Size = New System.Drawing.Size(128, 21)
        Me.txtTotalTimeSpent.TabIndex = 1
        '
        'lblAddNew
        '
        Me.lblAddNew.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAddNew.Location = New System.Drawing.Point(3, 24)
        Me.lblAddNew.Name = "lblAddNew"
        Me.lblAddNew.Size = New System.Drawing.Size(105, 20)
        Me.lblAddNew.TabIndex = 3
        Me.lblAddNew.Text = "Add New"
        Me.lblAddNew.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblNewTime
        '
        Me.lblNewTime.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblNewTime.Location = New System.Drawing.Point(249, 24)
        Me.lblNewTime.Name = "lblNewTime"
        Me.lblNewTime.Size = New System.Drawing.Size(94, 19)
        Me.lblNewTime.TabIndex = 5
        Me.lblNewTime.Text = "(hr)"
        Me.lblNewTime.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtTimeSpent
        '
        Me.txtTimeSpent.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtTimeSpent.Location = New System.Drawing.Point(117, 24)
        Me.txtTimeSpent.Name = "txtTimeSpent"
        Me.txtTimeSpent.Size = New System.Drawing.Size(128, 21)
        Me.txtTimeSpent.TabIndex = 4
        '
        'lblTimeSpentDurationFormat
        '
        Me.lblTimeSpentDurationFormat.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTimeSpentDurationFormat.Location = New System.Drawing.Point(251, 2)
        Me.lblTimeSpentDurationFormat.Name = "lblTimeSpentDurationFormat"
        Me.lblTimeSpentDurationFormat.Size = New System.Drawing.Size(101, 19)
        Me.lblTimeSpentDurationFormat.TabIndex = 2
        Me.lblTimeSpentDurationFormat.Text = "(hr)"
        Me.lblTimeSpentDurationFormat.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblTotalTimeSpent
        '
        Me.lblTotalTimeSpent.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTotalTimeSpent.Location = New System.Drawing.Point(3, 2)
        Me.lblTotalTimeSpent.Name = "lblTotalTimeSpent"
        Me.lblTotalTimeSpent.Size = New System.Drawing.Size(105, 19)
        Me.lblTotalTimeSpent.TabIndex = 0
        Me.lblTotalTimeSpent.Text = "Total"
        Me.lblTotalTimeSpent.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblTimeSpentMap
        '
        Me.lblTimeSpentMap.Font = New System.Drawing.Font("Tahoma", 6.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTimeSpentMap.ForeColor = System.Drawing.SystemColors.ControlDarkDark
        Me.lblTimeSpentMap.Location = New System.Drawing.Point(5, 14)
        Me.lblTimeSpentMap.Name = "lblTimeSpentMap"
        Me.lblTimeSpentMap.Size = New System.Drawing.Size(372, 44)
        Me.lblTimeSpentMap.TabIndex = 1
        Me.lblTimeSpentMap.Text = "To enable input of Time Spent value, map the 'TimeSpent' field to a SharePoint fi" & _
            "eld"
        Me.lblTimeSpentMap.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblTimeSpentMap.Visible = False
        '
        'tbSLANotMapped
        '
        Me.tbSLANotMapped.BackColor = System.Drawing.Color.AliceBlue
        Me.tbSLANotMapped.Location = New System.Drawing.Point(133, 144)
        Me.tbSLANotMapped.Margin = New System.Windows.Forms.Padding(0)
        Me.tbSLANotMapped.Name = "tbSLANotMapped"
        Me.tbSLANotMapped.Size = New System.Drawing.Size(260, 20)
        Me.tbSLANotMapped.TabIndex = 1
        Me.tbSLANotMapped.TabStop = False
        '
        'cbAddTaskTechnician
        '
        Me.cbAddTaskTechnician.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbAddTaskTechnician.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.cbAddTaskTechnician.ImageKey = "task_add"
        Me.cbAddTaskTechnician.ImageList = Me.il
        Me.cbAddTaskTechnician.Location = New System.Drawing.Point(99, 109)
        Me.cbAddTaskTechnician.Margin = New System.Windows.Forms.Padding(0)
        Me.cbAddTaskTechnician.Name = "cbAddTaskTechnician"
        Me.cbAddTaskTechnician.Size = New System.Drawing.Size(28, 24)
        Me.cbAddTaskTechnician.TabIndex = 5
        Me.cbAddTaskTechnician.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cbAddTaskTechnician.UseVisualStyleBackColor = True
        '
        'lbTechnicians
        '
        Me.lbTechnicians.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbTechnicians.FormattingEnabled = True
        Me.lbTechnicians.Location = New System.Drawing.Point(133, 56)
        Me.lbTechnicians.Margin = New System.Windows.Forms.Padding(0)
        Me.lbTechnicians.Name = "lbTechnicians"
        Me.lbTechnicians.Size = New System.Drawing.Size(154, 82)
        Me.lbTechnicians.TabIndex = 1
        '
        'cbAddDueDateTechnician
        '
        Me.cbAddDueDateTechnician.ImageKey = "date_add"
        Me.cbAddDueDateTechnician.ImageList = Me.il
        Me.cbAddDueDateTechnician.Location = New System.Drawing.Point(68, 109)
        Me.cbAddDueDateTechnician.Margin = New System.Windows.Forms.Padding(0)
        Me.cbAddDueDateTechnician.Name = "cbAddDueDateTechnician"
        Me.cbAddDueDateTechnician.Size = New System.Drawing.Size(28, 24)
        Me.cbAddDueDateTechnician.TabIndex = 4
        Me.cbAddDueDateTechnician.UseVisualStyleBackColor = True
        '
        'chkDefaultSLAProblem
        '
        Me.chkDefaultSLAProblem.BackColor = System.Drawing.Color.Transparent
        Me.chkDefaultSLAProblem.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.chkDefaultSLAProblem.ImageKey = "time"
        Me.chkDefaultSLAProblem.ImageList = Me.il
        Me.chkDefaultSLAProblem.Location = New System.Drawing.Point(369, 28)
        Me.chkDefaultSLAProblem.Margin = New System.Windows.Forms.Padding(2, 0, 0, 0)
        Me.chkDefaultSLAProblem.Name = "chkDefaultSLAProblem"
        Me.chkDefaultSLAProblem.Size = New System.Drawing.Size(24, 24)
        Me.chkDefaultSLAProblem.TabIndex = 33
        Me.chkDefaultSLAProblem.UseVisualStyleBackColor = False
        '
        'lblResponseDate
        '
        Me.lblResponseDate.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.lblResponseDate.Location = New System.Drawing.Point(4, 169)
        Me.lblResponseDate.Name = "lblResponseDate"
        Me.lblResponseDate.Size = New System.Drawing.Size(120, 24)
        Me.lblResponseDate.TabIndex = 10
        Me.lblResponseDate.Text = "Response Date"
        Me.lblResponseDate.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'chkDefaultTechnicianProblem
        '
        Me.chkDefaultTechnicianProblem.BackColor = System.Drawing.Color.Transparent
        Me.chkDefaultTechnicianProblem.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.chkDefaultTechnicianProblem.ImageKey = "add_technicians"
        Me.chkDefaultTechnicianProblem.ImageList = Me.il
        Me.chkDefaultTechnicianProblem.Location = New System.Drawing.Point(343, 28)
        Me.chkDefaultTechnicianProblem.Margin = New System.Windows.Forms.Padding(2, 0, 0, 0)
        Me.chkDefaultTechnicianProblem.Name = "chkDefaultTechnicianProblem"
        Me.chkDefaultTechnicianProblem.Size = New System.Drawing.Size(24, 24)
        Me.chkDefaultTechnicianProblem.TabIndex = 32
        Me.chkDefaultTechnicianProblem.UseVisualStyleBackColor = False
        '
        'lblDueDate
        '
        Me.lblDueDate.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDueDate.Location = New System.Drawing.Point(4, 197)
        Me.lblDueDate.Name = "lblDueDate"
        Me.lblDueDate.Size = New System.Drawing.Size(120, 24)
        Me.lblDueDate.TabIndex = 12
        Me.lblDueDate.Text = "Due Date"
        Me.lblDueDate.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'cbEmailTechnicians
        '
        Me.cbEmailTechnicians.ImageKey = "email_edit"
        Me.cbEmailTechnicians.ImageList = Me.il
        Me.cbEmailTechnicians.Location = New System.Drawing.Point(35, 109)
        Me.cbEmailTechnicians.Margin = New System.Windows.Forms.Padding(0)
        Me.cbEmailTechnicians.Name = "cbEmailTechnicians"
        Me.cbEmailTechnicians.Size = New System.Drawing.Size(27, 24)
        Me.cbEmailTechnicians.TabIndex = 3
        Me.cbEmailTechnicians.UseVisualStyleBackColor = True
        '
        'lblStatus
        '
        Me.lblStatus.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblStatus.Location = New System.Drawing.Point(4, 251)
        Me.lblStatus.Name = "lblStatus"
        Me.lblStatus.Size = New System.Drawing.Size(123, 23)
        Me.lblStatus.TabIndex = 16
        Me.lblStatus.Text = "Status"
        Me.lblStatus.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'cmdChooseTechniciansFromGAL
        '
        Me.cmdChooseTechniciansFromGAL.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdChooseTechniciansFromGAL.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.cmdChooseTechniciansFromGAL.ImageKey = "ChooseExchangeUserBook.gif"
        Me.cmdChooseTechniciansFromGAL.ImageList = Me.il
        Me.cmdChooseTechniciansFromGAL.Location = New System.Drawing.Point(291, 82)
        Me.cmdChooseTechniciansFromGAL.Margin = New System.Windows.Forms.Padding(0)
        Me.cmdChooseTechniciansFromGAL.Name = "cmdChooseTechniciansFromGAL"
        Me.cmdChooseTechniciansFromGAL.Size = New System.Drawing.Size(102, 24)
        Me.cmdChooseTechniciansFromGAL.TabIndex = 5
        Me.cmdChooseTechniciansFromGAL.Text = "GAL"
        Me.cmdChooseTechniciansFromGAL.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.cmdChooseTechniciansFromGAL.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdChooseTechniciansFromGAL.UseVisualStyleBackColor = True
        '
        'lblImportance
        '
        Me.lblImportance.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.lblImportance.Location = New System.Drawing.Point(3, 224)
        Me.lblImportance.Name = "lblImportance"
        Me.lblImportance.Size = New System.Drawing.Size(121, 22)
        Me.lblImportance.TabIndex = 14
        Me.lblImportance.Text = "Importance"
        Me.lblImportance.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'cboProblemType
        '
        Me.cboProblemType.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.cboProblemType.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cboProblemType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboProblemType.DropDownWidth = 10
        Me.cboProblemType.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboProblemType.FormattingEnabled = True
        Me.cboProblemType.Location = New System.Drawing.Point(133, 29)
        Me.cboProblemType.Margin = New System.Windows.Forms.Padding(0)
        Me.cboProblemType.Name = "cboProblemType"
        Me.cboProblemType.Size = New System.Drawing.Size(208, 21)
        Me.cboProblemType.TabIndex = 0
        '
        'cmdClearAllAssignedTech
        '
        Me.cmdClearAllAssignedTech.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdClearAllAssignedTech.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.cmdClearAllAssignedTech.ImageKey = "remove_technicians"
        Me.cmdClearAllAssignedTech.ImageList = Me.il
        Me.cmdClearAllAssignedTech.Location = New System.Drawing.Point(99, 82)
        Me.cmdClearAllAssignedTech.Margin = New System.Windows.Forms.Padding(0)
        Me.cmdClearAllAssignedTech.Name = "cmdClearAllAssignedTech"
        Me.cmdClearAllAssignedTech.Size = New System.Drawing.Size(28, 24)
        Me.cmdClearAllAssignedTech.TabIndex = 2
        Me.cmdClearAllAssignedTech.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdClearAllAssignedTech.UseVisualStyleBackColor = True
        '
        'lblServiceLevel
        '
        Me.lblServiceLevel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.lblServiceLevel.Location = New System.Drawing.Point(4, 142)
        Me.lblServiceLevel.Name = "lblServiceLevel"
        Me.lblServiceLevel.Size = New System.Drawing.Size(122, 23)
        Me.lblServiceLevel.TabIndex = 8
        Me.lblServiceLevel.Text = "Service level"
        Me.lblServiceLevel.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'cboProblemCategory
        '
        Me.cboProblemCategory.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.cboProblemCategory.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cboProblemCategory.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboProblemCategory.DropDownWidth = 10
        Me.cboProblemCategory.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboProblemCategory.FormattingEnabled = True
        Me.cboProblemCategory.Location = New System.Drawing.Point(133, 3)
        Me.cboProblemCategory.Margin = New System.Windows.Forms.Padding(0)
        Me.cboProblemCategory.Name = "cboProblemCategory"
        Me.cboProblemCategory.Size = New System.Drawing.Size(260, 21)
        Me.cboProblemCategory.TabIndex = 0
        '
        'cmdClearAssignedTech
        '
        Me.cmdClearAssignedTech.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdClearAssignedTech.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.cmdClearAssignedTech.ImageKey = "remove_technician"
        Me.cmdClearAssignedTech.ImageList = Me.il
        Me.cmdClearAssignedTech.Location = New System.Drawing.Point(7, 82)
        Me.cmdClearAssignedTech.Margin = New System.Windows.Forms.Padding(0)
        Me.cmdClearAssignedTech.Name = "cmdClearAssignedTech"
        Me.cmdClearAssignedTech.Size = New System.Drawing.Size(89, 24)
        Me.cmdClearAssignedTech.TabIndex = 1
        Me.cmdClearAssignedTech.Text = "Remove"
        Me.cmdClearAssignedTech.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdClearAssignedTech.UseVisualStyleBackColor = True
        '
        'cmdSelf
        '
        Me.cmdSelf.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdSelf.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.cmdSelf.ImageKey = "technician"
        Me.cmdSelf.ImageList = Me.il
        Me.cmdSelf.Location = New System.Drawing.Point(7, 55)
        Me.cmdSelf.Margin = New System.Windows.Forms.Padding(0)
        Me.cmdSelf.Name = "cmdSelf"
        Me.cmdSelf.Size = New System.Drawing.Size(120, 24)
        Me.cmdSelf.TabIndex = 0
        Me.cmdSelf.Text = "Self"
        Me.cmdSelf.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdSelf.UseVisualStyleBackColor = True
        '
        'cmdFromSharePoint
        '
        Me.cmdFromSharePoint.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdFromSharePoint.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.cmdFromSharePoint.ImageKey = "sharepoint"
        Me.cmdFromSharePoint.ImageList = Me.il
        Me.cmdFromSharePoint.Location = New System.Drawing.Point(291, 109)
        Me.cmdFromSharePoint.Margin = New System.Windows.Forms.Padding(0)
        Me.cmdFromSharePoint.Name = "cmdFromSharePoint"
        Me.cmdFromSharePoint.Size = New System.Drawing.Size(102, 24)
        Me.cmdFromSharePoint.TabIndex = 6
        Me.cmdFromSharePoint.Text = "SharePoint"
        Me.cmdFromSharePoint.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdFromSharePoint.UseVisualStyleBackColor = True
        '
        'lblAssignment
        '
        Me.lblAssignment.AutoSize = True
        Me.lblAssignment.BackColor = System.Drawing.Color.Silver
        Me.lblAssignment.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblAssignment.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAssignment.Location = New System.Drawing.Point(4, 3)
        Me.lblAssignment.Margin = New System.Windows.Forms.Padding(0)
        Me.lblAssignment.Name = "lblAssignment"
        Me.lblAssignment.Size = New System.Drawing.Size(46, 15)
        Me.lblAssignment.TabIndex = 31
        Me.lblAssignment.Text = "ASSIGN"
        Me.lblAssignment.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cmdChooseTechniciansFromList
        '
        Me.cmdChooseTechniciansFromList.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdChooseTechniciansFromList.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.cmdChooseTechniciansFromList.ImageKey = "list"
        Me.cmdChooseTechniciansFromList.ImageList = Me.il
        Me.cmdChooseTechniciansFromList.Location = New System.Drawing.Point(291, 55)
        Me.cmdChooseTechniciansFromList.Margin = New System.Windows.Forms.Padding(0)
        Me.cmdChooseTechniciansFromList.Name = "cmdChooseTechniciansFromList"
        Me.cmdChooseTechniciansFromList.Size = New System.Drawing.Size(102, 24)
        Me.cmdChooseTechniciansFromList.TabIndex = 4
        Me.cmdChooseTechniciansFromList.Text = "Agents List"
        Me.cmdChooseTechniciansFromList.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdChooseTechniciansFromList.UseVisualStyleBackColor = True
        '
        'lblCategory
        '
        Me.lblCategory.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCategory.Location = New System.Drawing.Point(53, 3)
        Me.lblCategory.Name = "lblCategory"
        Me.lblCategory.Size = New System.Drawing.Size(71, 21)
        Me.lblCategory.TabIndex = 1
        Me.lblCategory.Text = "Category"
        Me.lblCategory.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblType
        '
        Me.lblType.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblType.Location = New System.Drawing.Point(3, 28)
        Me.lblType.Name = "lblType"
        Me.lblType.Size = New System.Drawing.Size(121, 21)
        Me.lblType.TabIndex = 3
        Me.lblType.Text = "Type"
        Me.lblType.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'cboProblemCategoryOwn
        '
        Me.cboProblemCategoryOwn.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.cboProblemCategoryOwn.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cboProblemCategoryOwn.DropDownWidth = 10
        Me.cboProblemCategoryOwn.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboProblemCategoryOwn.FormattingEnabled = True
        Me.cboProblemCategoryOwn.Location = New System.Drawing.Point(133, 3)
        Me.cboProblemCategoryOwn.Margin = New System.Windows.Forms.Padding(0)
        Me.cboProblemCategoryOwn.Name = "cboProblemCategoryOwn"
        Me.cboProblemCategoryOwn.Size = New System.Drawing.Size(260, 21)
        Me.cboProblemCategoryOwn.TabIndex = 1
        Me.cboProblemCategoryOwn.Visible = False
        '
        'cboProblemTypeOwn
        '
        Me.cboProblemTypeOwn.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.cboProblemTypeOwn.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cboProblemTypeOwn.DropDownWidth = 10
        Me.cboProblemTypeOwn.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboProblemTypeOwn.FormattingEnabled = True
        Me.cboProblemTypeOwn.Location = New System.Drawing.Point(133, 29)
        Me.cboProblemTypeOwn.Margin = New System.Windows.Forms.Padding(0)
        Me.cboProblemTypeOwn.Name = "cboProblemTypeOwn"
        Me.cboProblemTypeOwn.Size = New System.Drawing.Size(208, 21)
        Me.cboProblemTypeOwn.TabIndex = 1
        Me.cboProblemTypeOwn.Visible = False
        '
        'tbImportanceNotMapped
        '
        Me.tbImportanceNotMapped.BackColor = System.Drawing.Color.AliceBlue
        Me.tbImportanceNotMapped.Location = New System.Drawing.Point(133, 224)
        Me.tbImportanceNotMapped.Margin = New System.Windows.Forms.Padding(0)
        Me.tbImportanceNotMapped.Name = "tbImportanceNotMapped"
        Me.tbImportanceNotMapped.Size = New System.Drawing.Size(260, 20)
        Me.tbImportanceNotMapped.TabIndex = 1
        Me.tbImportanceNotMapped.TabStop = False
        '
        'cboProblemStatusOwn
        '
        Me.cboProblemStatusOwn.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.cboProblemStatusOwn.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cboProblemStatusOwn.BackColor = System.Drawing.SystemColors.Window
        Me.cboProblemStatusOwn.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cboProblemStatusOwn.DropDownWidth = 10
        Me.cboProblemStatusOwn.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboProblemStatusOwn.FormattingEnabled = True
        Me.cboProblemStatusOwn.Location = New System.Drawing.Point(133, 252)
        Me.cboProblemStatusOwn.Name = "cboProblemStatusOwn"
        Me.cboProblemStatusOwn.Size = New System.Drawing.Size(260, 22)
        Me.cboProblemStatusOwn.TabIndex = 1
        Me.cboProblemStatusOwn.Visible = False
        '
        'cboProblemStatus
        '
        Me.cboProblemStatus.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.cboProblemStatus.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cboProblemStatus.BackColor = System.Drawing.SystemColors.Window
        Me.cboProblemStatus.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cboProblemStatus.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboProblemStatus.DropDownWidth = 10
        Me.cboProblemStatus.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboProblemStatus.FormattingEnabled = True
        Me.cboProblemStatus.Location = New System.Drawing.Point(133, 252)
        Me.cboProblemStatus.Margin = New System.Windows.Forms.Padding(3, 2, 0, 3)
        Me.cboProblemStatus.Name = "cboProblemStatus"
        Me.cboProblemStatus.Size = New System.Drawing.Size(260, 22)
        Me.cboProblemStatus.TabIndex = 0
        '
        'tbRespondByDateNotMapped
        '
        Me.tbRespondByDateNotMapped.BackColor = System.Drawing.Color.AliceBlue
        Me.tbRespondByDateNotMapped.Location = New System.Drawing.Point(133, 171)
        Me.tbRespondByDateNotMapped.Margin = New System.Windows.Forms.Padding(0)
        Me.tbRespondByDateNotMapped.Name = "tbRespondByDateNotMapped"
        Me.tbRespondByDateNotMapped.Size = New System.Drawing.Size(260, 20)
        Me.tbRespondByDateNotMapped.TabIndex = 2
        Me.tbRespondByDateNotMapped.TabStop = False
        '
        'frameRateC
        '
        Me.frameRateC.Controls.Add(Me.lblTicketRate)
        Me.frameRateC.Controls.Add(Me.frameRate)
        Me.frameRateC.Controls.Add(Me.lblRateMap)
        Me.frameRateC.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.frameRateC.Location = New System.Drawing.Point(10, 338)
        Me.frameRateC.Margin = New System.Windows.Forms.Padding(0, 0, 0, 2)
        Me.frameRateC.Name = "frameRateC"
        Me.frameRateC.Size = New System.Drawing.Size(383, 44)
        Me.frameRateC.TabIndex = 19
        Me.frameRateC.TabStop = False
        '
        'lblTicketRate
        '
        Me.lblTicketRate.AutoSize = True
        Me.lblTicketRate.BackColor = System.Drawing.Color.Silver
        Me.lblTicketRate.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblTicketRate.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTicketRate.Location = New System.Drawing.Point(6, 1)
        Me.lblTicketRate.Margin = New System.Windows.Forms.Padding(0)
        Me.lblTicketRate.Name = "lblTicketRate"
        Me.lblTicketRate.Size = New System.Drawing.Size(73, 15)
        Me.lblTicketRate.TabIndex = 33
        Me.lblTicketRate.Text = "TICKET RATE"
        Me.lblTicketRate.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'frameRate
        '
        Me.frameRate.Controls.Add(Me.txtRate)
        Me.frameRate.Controls.Add(Me.lblRate)
        Me.frameRate.Dock = System.Windows.Forms.DockStyle.Fill
        Me.frameRate.Location = New System.Drawing.Point(3, 17)
        Me.frameRate.Margin = New System.Windows.Forms.Padding(3, 1, 3, 3)
        Me.frameRate.Name = "frameRate"
        Me.frameRate.Size = New System.Drawing.Size(377, 24)
        Me.frameRate.TabIndex = 0
        Me.frameRate.Visible = False
        '
        'txtRate
        '
        Me.txtRate.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtRate.Location = New System.Drawing.Point(120, 0)
        Me.txtRate.Name = "txtRate"
        Me.txtRate.Size = New System.Drawing.Size(128, 21)
        Me.txtRate.TabIndex = 1
        '
        'lblRate
        '
        Me.lblRate.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblRate.Location = New System.Drawing.Point(4, 1)
        Me.lblRate.Name = "lblRate"
        Me.lblRate.Size = New System.Drawing.Size(110, 19)
        Me.lblRate.TabIndex = 0
        Me.lblRate.Text = "Rate"
        Me.lblRate.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblRateMap
        '
        Me.lblRateMap.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblRateMap.Font = New System.Drawing.Font("Tahoma", 6.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblRateMap.ForeColor = System.Drawing.SystemColors.ControlDarkDark
        Me.lblRateMap.Location = New System.Drawing.Point(3, 17)
        Me.lblRateMap.Name = "lblRateMap"
        Me.lblRateMap.Size = New System.Drawing.Size(377, 24)
        Me.lblRateMap.TabIndex = 1
        Me.lblRateMap.Text = "To enable input of Ticket Rate, map the 'Rate' field to a SharePoint field"
        Me.lblRateMap.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblRateMap.Visible = False
        '
        'panelCustomFields
        '
        Me.panelCustomFields.Controls.Add(Me.picNoCF)
        Me.panelCustomFields.Controls.Add(Me.fps)
        Me.panelCustomFields.Dock = System.Windows.Forms.DockStyle.Fill
        Me.panelCustomFields.Location = New System.Drawing.Point(3, 401)
        Me.panelCustomFields.Name = "panelCustomFields"
        Me.panelCustomFields.Size = New System.Drawing.Size(347, 452)
        Me.panelCustomFields.TabIndex = 2
        '
        'picNoCF
        '
        Me.picNoCF.Controls.Add(Me.lbMapFields)
        Me.picNoCF.Controls.Add(Me.lbCL)
        Me.picNoCF.Controls.Add(Me.lbCF)
        Me.picNoCF.Controls.Add(Me.lblNoCustomFields)
        Me.picNoCF.Dock = System.Windows.Forms.DockStyle.Fill
        Me.picNoCF.Location = New System.Drawing.Point(0, 0)
        Me.picNoCF.Name = "picNoCF"
        Me.picNoCF.Size = New System.Drawing.Size(347, 452)
        Me.picNoCF.TabIndex = 0
        Me.picNoCF.TabStop = False
        Me.picNoCF.Visible = False
        '
        'lbMapFields
        '
        Me.lbMapFields.Location = New System.Drawing.Point(5, 97)
        Me.lbMapFields.Name = "lbMapFields"
        Me.lbMapFields.Size = New System.Drawing.Size(331, 20)
        Me.lbMapFields.TabIndex = 2
        Me.lbMapFields.TabStop = True
        Me.lbMapFields.Text = "Map Custom fields to SharePoint"
        Me.lbMapFields.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'lbCL
        '
        Me.lbCL.Location = New System.Drawing.Point(5, 77)
        Me.lbCL.Name = "lbCL"
        Me.lbCL.Size = New System.Drawing.Size(331, 20)
        Me.lbCL.TabIndex = 3
        Me.lbCL.TabStop = True
        Me.lbCL.Text = "Add Simple Custom Lists ..."
        Me.lbCL.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'lbCF
        '
        Me.lbCF.Location = New System.Drawing.Point(3, 57)
        Me.lbCF.Name = "lbCF"
        Me.lbCF.Size = New System.Drawing.Size(338, 20)
        Me.lbCF.TabIndex = 1
        Me.lbCF.TabStop = True
        Me.lbCF.Text = "Add Custom Fields ..."
        Me.lbCF.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'lblNoCustomFields
        '
        Me.lblNoCustomFields.BackColor = System.Drawing.SystemColors.Control
        Me.lblNoCustomFields.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblNoCustomFields.ForeColor = System.Drawing.Color.DarkGray
        Me.lblNoCustomFields.Location = New System.Drawing.Point(3, 16)
        Me.lblNoCustomFields.Name = "lblNoCustomFields"
        Me.lblNoCustomFields.Size = New System.Drawing.Size(337, 111)
        Me.lblNoCustomFields.TabIndex = 0
        Me.lblNoCustomFields.Text = "There are no custom fields defined or mapped for "
        Me.lblNoCustomFields.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'fps
        '
        Me.fps.AccessibleDescription = ""
        Me.fps.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.fps.Dock = System.Windows.Forms.DockStyle.Fill
        Me.fps.HorizontalScrollBarPolicy = FarPoint.Win.Spread.ScrollBarPolicy.AsNeeded
        Me.fps.Location = New System.Drawing.Point(0, 0)
        Me.fps.Name = "fps"
        Me.fps.Sheets.AddRange(New FarPoint.Win.Spread.SheetView() {Me.fps_Sheet1})
        Me.fps.Size = New System.Drawing.Size(347, 452)
        Me.fps.TabIndex = 1
        Me.fps.VerticalScrollBarPolicy = FarPoint.Win.Spread.ScrollBarPolicy.AsNeeded
        '
        'fps_Sheet1
        '
        Me.fps_Sheet1.Reset()
        Me.fps_Sheet1.SheetName = "Sheet1"
        '
        'panelRight
        '
        Me.panelRight.Controls.Add(Me.lblTicket)
        Me.panelRight.Controls.Add(Me.chkDefaultSLACaller)
        Me.panelRight.Controls.Add(Me.chkDefaultTechnicianCaller)
        Me.panelRight.Controls.Add(Me.tbCompanyNotMapped)
        Me.panelRight.Controls.Add(Me.cbEmailCaller)
        Me.panelRight.Controls.Add(Me.cmdChooseCallerFromSharePoint)
        Me.panelRight.Controls.Add(Me.cmbCompany)
        Me.panelRight.Controls.Add(Me.cmdChooseCallerfromAD)
        Me.panelRight.Controls.Add(Me.tbCallerAddressNotMapped)
        Me.panelRight.Controls.Add(Me.tbCallerAddress)
        Me.panelRight.Controls.Add(Me.tbCallerMobileNotMapped)
        Me.panelRight.Controls.Add(Me.tbCallerMobile)
        Me.panelRight.Controls.Add(Me.tbPhoneNotMapped)
        Me.panelRight.Controls.Add(Me.txtCallerPhone)
        Me.panelRight.Controls.Add(Me.tbFirstResponse)
        Me.panelRight.Controls.Add(Me.txtCallerEmail)
        Me.panelRight.Controls.Add(Me.lblCaller)
        Me.panelRight.Controls.Add(Me.txtCallerName)
        Me.panelRight.Controls.Add(Me.lblPrefix)
        Me.panelRight.Controls.Add(Me.tbRequestReceived)
        Me.panelRight.Controls.Add(Me.tbCompletedBy)
        Me.panelRight.Controls.Add(Me.lblDateCreated)
        Me.panelRight.Controls.Add(Me.tbCompletedOn)
        Me.panelRight.Controls.Add(Me.lbFirstResponse)
        Me.panelRight.Controls.Add(Me.lbRequestReceived)
        Me.panelRight.Controls.Add(Me.lblCompany)
        Me.panelRight.Controls.Add(Me.lblModified)
        Me.panelRight.Controls.Add(Me.lblCallerAddress)
        Me.panelRight.Controls.Add(Me.lblCompletedOn)
        Me.panelRight.Controls.Add(Me.lblMobile)
        Me.panelRight.Controls.Add(Me.lblCompletedBy)
        Me.panelRight.Controls.Add(Me.lblName)
        Me.panelRight.Controls.Add(Me.lblPhone)
        Me.panelRight.Controls.Add(Me.txtPrefix)
        Me.panelRight.Controls.Add(Me.lblEmail)
        Me.panelRight.Controls.Add(Me.tbDateCreated)
        Me.panelRight.Controls.Add(Me.tbLastModified)
        Me.panelRight.Location = New System.Drawing.Point(0, 0)
        Me.panelRight.Margin = New System.Windows.Forms.Padding(0)
        Me.panelRight.Name = "panelRight"
        Me.panelRight.Size = New System.Drawing.Size(350, 384)
        Me.panelRight.TabIndex = 3
        '
        'lblTicket
        '
        Me.lblTicket.AutoSize = True
        Me.lblTicket.BackColor = System.Drawing.Color.Silver
        Me.lblTicket.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblTicket.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTicket.Location = New System.Drawing.Point(4, 3)
        Me.lblTicket.Margin = New System.Windows.Forms.Padding(0)
        Me.lblTicket.Name = "lblTicket"
        Me.lblTicket.Size = New System.Drawing.Size(44, 15)
        Me.lblTicket.TabIndex = 30
        Me.lblTicket.Text = "TICKET"
        Me.lblTicket.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'chkDefaultSLACaller
        '
        Me.chkDefaultSLACaller.BackColor = System.Drawing.Color.Transparent
        Me.chkDefaultSLACaller.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.chkDefaultSLACaller.ImageKey = "time"
        Me.chkDefaultSLACaller.ImageList = Me.il
        Me.chkDefaultSLACaller.Location = New System.Drawing.Point(323, 356)
        Me.chkDefaultSLACaller.Margin = New System.Windows.Forms.Padding(2, 0, 0, 0)
        Me.chkDefaultSLACaller.Name = "chkDefaultSLACaller"
        Me.chkDefaultSLACaller.Size = New System.Drawing.Size(24, 24)
        Me.chkDefaultSLACaller.TabIndex = 29
        Me.chkDefaultSLACaller.UseVisualStyleBackColor = False
        '
        'chkDefaultTechnicianCaller
        '
        Me.chkDefaultTechnicianCaller.BackColor = System.Drawing.Color.Transparent
        Me.chkDefaultTechnicianCaller.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.chkDefaultTechnicianCaller.ImageKey = "add_technicians"
        Me.chkDefaultTechnicianCaller.ImageList = Me.il
        Me.chkDefaultTechnicianCaller.Location = New System.Drawing.Point(297, 356)
        Me.chkDefaultTechnicianCaller.Margin = New System.Windows.Forms.Padding(2, 0, 0, 0)
        Me.chkDefaultTechnicianCaller.Name = "chkDefaultTechnicianCaller"
        Me.chkDefaultTechnicianCaller.Size = New System.Drawing.Size(24, 24)
        Me.chkDefaultTechnicianCaller.TabIndex = 28
        Me.chkDefaultTechnicianCaller.UseVisualStyleBackColor = False
        '
        'tbCompanyNotMapped
        '
        Me.tbCompanyNotMapped.BackColor = System.Drawing.Color.AliceBlue
        Me.tbCompanyNotMapped.Location = New System.Drawing.Point(133, 358)
        Me.tbCompanyNotMapped.Margin = New System.Windows.Forms.Padding(0, 2, 0, 0)
        Me.tbCompanyNotMapped.Name = "tbCompanyNotMapped"
        Me.tbCompanyNotMapped.Size = New System.Drawing.Size(162, 20)
        Me.tbCompanyNotMapped.TabIndex = 1
        Me.tbCompanyNotMapped.TabStop = False
        Me.tbCompanyNotMapped.Visible = False
        '
        'cbEmailCaller
        '
        Me.cbEmailCaller.BackColor = System.Drawing.Color.Transparent
        Me.cbEmailCaller.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.cbEmailCaller.ImageKey = "email_edit"
        Me.cbEmailCaller.ImageList = Me.il
        Me.cbEmailCaller.Location = New System.Drawing.Point(323, 214)
        Me.cbEmailCaller.Margin = New System.Windows.Forms.Padding(2, 0, 0, 0)
        Me.cbEmailCaller.Name = "cbEmailCaller"
        Me.cbEmailCaller.Size = New System.Drawing.Size(24, 24)
        Me.cbEmailCaller.TabIndex = 1
        Me.cbEmailCaller.UseVisualStyleBackColor = False
        '
        'cmdChooseCallerFromSharePoint
        '
        Me.cmdChooseCallerFromSharePoint.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdChooseCallerFromSharePoint.ImageKey = "sharepoint"
        Me.cmdChooseCallerFromSharePoint.ImageList = Me.il
        Me.cmdChooseCallerFromSharePoint.Location = New System.Drawing.Point(323, 186)
        Me.cmdChooseCallerFromSharePoint.Margin = New System.Windows.Forms.Padding(2, 0, 0, 0)
        Me.cmdChooseCallerFromSharePoint.Name = "cmdChooseCallerFromSharePoint"
        Me.cmdChooseCallerFromSharePoint.Size = New System.Drawing.Size(24, 24)
        Me.cmdChooseCallerFromSharePoint.TabIndex = 2
        Me.cmdChooseCallerFromSharePoint.UseVisualStyleBackColor = True
        '
        'cmbCompany
        '
        Me.cmbCompany.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.cmbCompany.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cmbCompany.DropDownWidth = 10
        Me.cmbCompany.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.cmbCompany.FormattingEnabled = True
        Me.cmbCompany.Location = New System.Drawing.Point(133, 358)
        Me.cmbCompany.Margin = New System.Windows.Forms.Padding(3, 2, 3, 3)
        Me.cmbCompany.Name = "cmbCompany"
        Me.cmbCompany.Size = New System.Drawing.Size(163, 21)
        Me.cmbCompany.TabIndex = 0
        '
        'cmdChooseCallerfromAD
        '
        Me.cmdChooseCallerfromAD.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdChooseCallerfromAD.ImageKey = "ChooseExchangeUserBook.gif"
        Me.cmdChooseCallerfromAD.ImageList = Me.il
        Me.cmdChooseCallerfromAD.Location = New System.Drawing.Point(298, 186)
        Me.cmdChooseCallerfromAD.Margin = New System.Windows.Forms.Padding(2, 0, 0, 0)
        Me.cmdChooseCallerfromAD.Name = "cmdChooseCallerfromAD"
        Me.cmdChooseCallerfromAD.Size = New System.Drawing.Size(24, 24)
        Me.cmdChooseCallerfromAD.TabIndex = 1
        Me.cmdChooseCallerfromAD.UseVisualStyleBackColor = True
        '
        'tbCallerAddressNotMapped
        '
        Me.tbCallerAddressNotMapped.BackColor = System.Drawing.Color.AliceBlue
        Me.tbCallerAddressNotMapped.Location = New System.Drawing.Point(133, 299)
        Me.tbCallerAddressNotMapped.Multiline = True
        Me.tbCallerAddressNotMapped.Name = "tbCallerAddressNotMapped"
        Me.tbCallerAddressNotMapped.Size = New System.Drawing.Size(214, 52)
        Me.tbCallerAddressNotMapped.TabIndex = 1
        Me.tbCallerAddressNotMapped.TabStop = False
        '
        'tbCallerAddress
        '
        Me.tbCallerAddress.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.tbCallerAddress.Location = New System.Drawing.Point(133, 299)
        Me.tbCallerAddress.Margin = New System.Windows.Forms.Padding(3, 3, 3, 0)
        Me.tbCallerAddress.Multiline = True
        Me.tbCallerAddress.Name = "tbCallerAddress"
        Me.tbCallerAddress.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.tbCallerAddress.Size = New System.Drawing.Size(214, 52)
        Me.tbCallerAddress.TabIndex = 0
        '
        'tbCallerMobileNotMapped
        '
        Me.tbCallerMobileNotMapped.BackColor = System.Drawing.Color.AliceBlue
        Me.tbCallerMobileNotMapped.Location = New System.Drawing.Point(133, 273)
        Me.tbCallerMobileNotMapped.Margin = New System.Windows.Forms.Padding(0, 2, 0, 0)
        Me.tbCallerMobileNotMapped.Name = "tbCallerMobileNotMapped"
        Me.tbCallerMobileNotMapped.Size = New System.Drawing.Size(214, 20)
        Me.tbCallerMobileNotMapped.TabIndex = 1
        Me.tbCallerMobileNotMapped.TabStop = False
        Me.tbCallerMobileNotMapped.Visible = False
        '
        'tbCallerMobile
        '
        Me.tbCallerMobile.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tbCallerMobile.Location = New System.Drawing.Point(133, 272)
        Me.tbCallerMobile.Margin = New System.Windows.Forms.Padding(0)
        Me.tbCallerMobile.Name = "tbCallerMobile"
        Me.tbCallerMobile.Size = New System.Drawing.Size(214, 21)
        Me.tbCallerMobile.TabIndex = 0
        '
        'tbPhoneNotMapped
        '
        Me.tbPhoneNotMapped.BackColor = System.Drawing.Color.AliceBlue
        Me.tbPhoneNotMapped.Location = New System.Drawing.Point(133, 244)
        Me.tbPhoneNotMapped.Margin = New System.Windows.Forms.Padding(0, 2, 0, 0)
        Me.tbPhoneNotMapped.Name = "tbPhoneNotMapped"
        Me.tbPhoneNotMapped.Size = New System.Drawing.Size(214, 20)
        Me.tbPhoneNotMapped.TabIndex = 1
        Me.tbPhoneNotMapped.TabStop = False
        Me.tbPhoneNotMapped.Visible = False
        '
        'txtCallerPhone
        '
        Me.txtCallerPhone.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCallerPhone.Location = New System.Drawing.Point(133, 244)
        Me.txtCallerPhone.Margin = New System.Windows.Forms.Padding(3, 2, 3, 3)
        Me.txtCallerPhone.Name = "txtCallerPhone"
        Me.txtCallerPhone.Size = New System.Drawing.Size(214, 21)
        Me.txtCallerPhone.TabIndex = 0
        '
        'tbFirstResponse
        '
        Me.tbFirstResponse.BackColor = System.Drawing.Color.AliceBlue
        Me.tbFirstResponse.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.tbFirstResponse.ForeColor = System.Drawing.SystemColors.WindowText
        Me.tbFirstResponse.Location = New System.Drawing.Point(133, 81)
        Me.tbFirstResponse.Name = "tbFirstResponse"
        Me.tbFirstResponse.ReadOnly = True
        Me.tbFirstResponse.Size = New System.Drawing.Size(214, 20)
        Me.tbFirstResponse.TabIndex = 7
        Me.tbFirstResponse.TabStop = False
        '
        'txtCallerEmail
        '
        Me.txtCallerEmail.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCallerEmail.Location = New System.Drawing.Point(133, 216)
        Me.txtCallerEmail.Margin = New System.Windows.Forms.Padding(0, 2, 0, 0)
        Me.txtCallerEmail.Name = "txtCallerEmail"
        Me.txtCallerEmail.Size = New System.Drawing.Size(188, 21)
        Me.txtCallerEmail.TabIndex = 0
        '
        'lblCaller
        '
        Me.lblCaller.AutoSize = True
        Me.lblCaller.BackColor = System.Drawing.Color.Silver
        Me.lblCaller.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblCaller.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCaller.Location = New System.Drawing.Point(4, 188)
        Me.lblCaller.Margin = New System.Windows.Forms.Padding(0)
        Me.lblCaller.Name = "lblCaller"
        Me.lblCaller.Size = New System.Drawing.Size(46, 15)
        Me.lblCaller.TabIndex = 14
        Me.lblCaller.Text = "CALLER"
        Me.lblCaller.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtCallerName
        '
        Me.txtCallerName.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCallerName.Location = New System.Drawing.Point(133, 188)
        Me.txtCallerName.Margin = New System.Windows.Forms.Padding(0, 2, 0, 0)
        Me.txtCallerName.Name = "txtCallerName"
        Me.txtCallerName.Size = New System.Drawing.Size(163, 21)
        Me.txtCallerName.TabIndex = 0
        '
        'lblPrefix
        '
        Me.lblPrefix.Location = New System.Drawing.Point(51, 3)
        Me.lblPrefix.Name = "lblPrefix"
        Me.lblPrefix.Size = New System.Drawing.Size(76, 20)
        Me.lblPrefix.TabIndex = 0
        Me.lblPrefix.Text = "Prefix-ID"
        Me.lblPrefix.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'tbRequestReceived
        '
        Me.tbRequestReceived.BackColor = System.Drawing.Color.AliceBlue
        Me.tbRequestReceived.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.tbRequestReceived.ForeColor = System.Drawing.SystemColors.WindowText
        Me.tbRequestReceived.Location = New System.Drawing.Point(133, 55)
        Me.tbRequestReceived.Name = "tbRequestReceived"
        Me.tbRequestReceived.ReadOnly = True
        Me.tbRequestReceived.Size = New System.Drawing.Size(214, 20)
        Me.tbRequestReceived.TabIndex = 5
        Me.tbRequestReceived.TabStop = False
        '
        'tbCompletedBy
        '
        Me.tbCompletedBy.BackColor = System.Drawing.Color.AliceBlue
        Me.tbCompletedBy.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.tbCompletedBy.ForeColor = System.Drawing.SystemColors.WindowText
        Me.tbCompletedBy.Location = New System.Drawing.Point(133, 161)
        Me.tbCompletedBy.Name = "tbCompletedBy"
        Me.tbCompletedBy.ReadOnly = True
        Me.tbCompletedBy.Size = New System.Drawing.Size(214, 20)
        Me.tbCompletedBy.TabIndex = 13
        Me.tbCompletedBy.TabStop = False
        '
        'lblDateCreated
        '
        Me.lblDateCreated.Location = New System.Drawing.Point(13, 28)
        Me.lblDateCreated.Name = "lblDateCreated"
        Me.lblDateCreated.Size = New System.Drawing.Size(114, 21)
        Me.lblDateCreated.TabIndex = 2
        Me.lblDateCreated.Text = "Created on"
        Me.lblDateCreated.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'tbCompletedOn
        '
        Me.tbCompletedOn.BackColor = System.Drawing.Color.AliceBlue
        Me.tbCompletedOn.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.tbCompletedOn.Location = New System.Drawing.Point(133, 134)
        Me.tbCompletedOn.Name = "tbCompletedOn"
        Me.tbCompletedOn.ReadOnly = True
        Me.tbCompletedOn.Size = New System.Drawing.Size(214, 20)
        Me.tbCompletedOn.TabIndex = 11
        Me.tbCompletedOn.TabStop = False
        '
        'lbFirstResponse
        '
        Me.lbFirstResponse.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbFirstResponse.Location = New System.Drawing.Point(13, 80)
        Me.lbFirstResponse.Name = "lbFirstResponse"
        Me.lbFirstResponse.Size = New System.Drawing.Size(114, 21)
        Me.lbFirstResponse.TabIndex = 6
        Me.lbFirstResponse.Text = "First Response"
        Me.lbFirstResponse.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lbRequestReceived
        '
        Me.lbRequestReceived.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbRequestReceived.Location = New System.Drawing.Point(13, 54)
        Me.lbRequestReceived.Name = "lbRequestReceived"
        Me.lbRequestReceived.Size = New System.Drawing.Size(114, 21)
        Me.lbRequestReceived.TabIndex = 4
        Me.lbRequestReceived.Text = "Request Received"
        Me.lbRequestReceived.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblCompany
        '
        Me.lblCompany.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCompany.Location = New System.Drawing.Point(6, 356)
        Me.lblCompany.Name = "lblCompany"
        Me.lblCompany.Size = New System.Drawing.Size(121, 21)
        Me.lblCompany.TabIndex = 25
        Me.lblCompany.Text = "Company"
        Me.lblCompany.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblModified
        '
        Me.lblModified.Location = New System.Drawing.Point(13, 107)
        Me.lblModified.Name = "lblModified"
        Me.lblModified.Size = New System.Drawing.Size(114, 21)
        Me.lblModified.TabIndex = 8
        Me.lblModified.Text = "Last Modified"
        Me.lblModified.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblCallerAddress
        '
        Me.lblCallerAddress.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.lblCallerAddress.Location = New System.Drawing.Point(13, 299)
        Me.lblCallerAddress.Name = "lblCallerAddress"
        Me.lblCallerAddress.Size = New System.Drawing.Size(114, 37)
        Me.lblCallerAddress.TabIndex = 23
        Me.lblCallerAddress.Text = "Address"
        Me.lblCallerAddress.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblCompletedOn
        '
        Me.lblCompletedOn.Location = New System.Drawing.Point(13, 133)
        Me.lblCompletedOn.Name = "lblCompletedOn"
        Me.lblCompletedOn.Size = New System.Drawing.Size(114, 21)
        Me.lblCompletedOn.TabIndex = 10
        Me.lblCompletedOn.Text = "Resolved On"
        Me.lblCompletedOn.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblMobile
        '
        Me.lblMobile.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMobile.Location = New System.Drawing.Point(13, 267)
        Me.lblMobile.Name = "lblMobile"
        Me.lblMobile.Size = New System.Drawing.Size(114, 23)
        Me.lblMobile.TabIndex = 21
        Me.lblMobile.Text = "Mobile"
        Me.lblMobile.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblCompletedBy
        '
        Me.lblCompletedBy.Location = New System.Drawing.Point(13, 158)
        Me.lblCompletedBy.Name = "lblCompletedBy"
        Me.lblCompletedBy.Size = New System.Drawing.Size(114, 25)
        Me.lblCompletedBy.TabIndex = 12
        Me.lblCompletedBy.Text = "Completed By"
        Me.lblCompletedBy.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblName
        '
        Me.lblName.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblName.Location = New System.Drawing.Point(54, 188)
        Me.lblName.Name = "lblName"
        Me.lblName.Size = New System.Drawing.Size(73, 21)
        Me.lblName.TabIndex = 15
        Me.lblName.Text = "Name"
        Me.lblName.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblPhone
        '
        Me.lblPhone.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPhone.Location = New System.Drawing.Point(13, 242)
        Me.lblPhone.Name = "lblPhone"
        Me.lblPhone.Size = New System.Drawing.Size(114, 22)
        Me.lblPhone.TabIndex = 19
        Me.lblPhone.Text = "Phone"
        Me.lblPhone.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtPrefix
        '
        Me.txtPrefix.BackColor = System.Drawing.Color.AliceBlue
        Me.txtPrefix.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.txtPrefix.Location = New System.Drawing.Point(133, 3)
        Me.txtPrefix.Name = "txtPrefix"
        Me.txtPrefix.ReadOnly = True
        Me.txtPrefix.Size = New System.Drawing.Size(214, 20)
        Me.txtPrefix.TabIndex = 1
        Me.txtPrefix.TabStop = False
        '
        'lblEmail
        '
        Me.lblEmail.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblEmail.Location = New System.Drawing.Point(13, 214)
        Me.lblEmail.Name = "lblEmail"
        Me.lblEmail.Size = New System.Drawing.Size(114, 23)
        Me.lblEmail.TabIndex = 17
        Me.lblEmail.Text = "Email"
        Me.lblEmail.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'tbDateCreated
        '
        Me.tbDateCreated.BackColor = System.Drawing.Color.AliceBlue
        Me.tbDateCreated.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.tbDateCreated.Location = New System.Drawing.Point(133, 29)
        Me.tbDateCreated.Name = "tbDateCreated"
        Me.tbDateCreated.ReadOnly = True
        Me.tbDateCreated.Size = New System.Drawing.Size(214, 20)
        Me.tbDateCreated.TabIndex = 3
        Me.tbDateCreated.TabStop = False
        '
        'tbLastModified
        '
        Me.tbLastModified.BackColor = System.Drawing.Color.AliceBlue
        Me.tbLastModified.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.tbLastModified.Location = New System.Drawing.Point(133, 107)
        Me.tbLastModified.Name = "tbLastModified"
        Me.tbLastModified.ReadOnly = True
        Me.tbLastModified.Size = New System.Drawing.Size(214, 20)
        Me.tbLastModified.TabIndex = 9
        Me.tbLastModified.TabStop = False
        '
        'tabAssociatedCallers
        '
        Me.tabAssociatedCallers.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.tabAssociatedCallers.Controls.Add(Me.tlpAssociatedUsers)
        Me.tabAssociatedCallers.ImageKey = "CCusers"
        Me.tabAssociatedCallers.Location = New System.Drawing.Point(4, 23)
        Me.tabAssociatedCallers.Name = "tabAssociatedCallers"
        Me.tabAssociatedCallers.Padding = New System.Windows.Forms.Padding(3)
        Me.tabAssociatedCallers.Size = New System.Drawing.Size(753, 862)
        Me.tabAssociatedCallers.TabIndex = 7
        Me.tabAssociatedCallers.Text = "Associated Users"
        '
        'tlpAssociatedUsers
        '
        Me.tlpAssociatedUsers.ColumnCount = 1
        Me.tlpAssociatedUsers.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpAssociatedUsers.Controls.Add(Me.Panel1, 0, 0)
        Me.tlpAssociatedUsers.Controls.Add(Me.tbCCUsers, 0, 1)
        Me.tlpAssociatedUsers.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tlpAssociatedUsers.Location = New System.Drawing.Point(3, 3)
        Me.tlpAssociatedUsers.Name = "tlpAssociatedUsers"
        Me.tlpAssociatedUsers.RowCount = 2
        Me.tlpAssociatedUsers.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 35.0!))
        Me.tlpAssociatedUsers.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpAssociatedUsers.Size = New System.Drawing.Size(747, 856)
        Me.tlpAssociatedUsers.TabIndex = 4
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.Label1)
        Me.Panel1.Controls.Add(Me.lblCCUsers)
        Me.Panel1.Controls.Add(Me.cmdChooseCCUsers)
        Me.Panel1.Controls.Add(Me.cbReplyAssociatedUsers)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Margin = New System.Windows.Forms.Padding(0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(747, 35)
        Me.Panel1.TabIndex = 5
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.Label1.Location = New System.Drawing.Point(3, 22)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(326, 13)
        Me.Label1.TabIndex = 4
        Me.Label1.Text = "E.g., user1@domain.com; user2@domain.com; user3@domain.com"
        '
        'lblCCUsers
        '
        Me.lblCCUsers.AutoSize = True
        Me.lblCCUsers.Location = New System.Drawing.Point(3, 5)
        Me.lblCCUsers.Name = "lblCCUsers"
        Me.lblCCUsers.Size = New System.Drawing.Size(256, 13)
        Me.lblCCUsers.TabIndex = 0
        Me.lblCCUsers.Text = "Associated users who wil be notified on ticket events"
        '
        'cmdChooseCCUsers
        '
        Me.cmdChooseCCUsers.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.cmdChooseCCUsers.ImageKey = "ChooseExchangeUserBook.gif"
        Me.cmdChooseCCUsers.ImageList = Me.il
        Me.cmdChooseCCUsers.Location = New System.Drawing.Point(397, 5)
        Me.cmdChooseCCUsers.Name = "cmdChooseCCUsers"
        Me.cmdChooseCCUsers.Size = New System.Drawing.Size(226, 25)
        Me.cmdChooseCCUsers.TabIndex = 1
        Me.cmdChooseCCUsers.Text = "Choose from Address Book..."
        Me.cmdChooseCCUsers.UseVisualStyleBackColor = True
        '
        'cbReplyAssociatedUsers
        '
        Me.cbReplyAssociatedUsers.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.cbReplyAssociatedUsers.ImageKey = "email-go"
        Me.cbReplyAssociatedUsers.ImageList = Me.il
        Me.cbReplyAssociatedUsers.Location = New System.Drawing.Point(629, 5)
        Me.cbReplyAssociatedUsers.Name = "cbReplyAssociatedUsers"
        Me.cbReplyAssociatedUsers.Size = New System.Drawing.Size(115, 25)
        Me.cbReplyAssociatedUsers.TabIndex = 3
        Me.cbReplyAssociatedUsers.Text = "Reply"
        Me.cbReplyAssociatedUsers.UseVisualStyleBackColor = True
        '
        'tbCCUsers
        '
        Me.tbCCUsers.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tbCCUsers.Location = New System.Drawing.Point(3, 38)
        Me.tbCCUsers.Multiline = True
        Me.tbCCUsers.Name = "tbCCUsers"
        Me.tbCCUsers.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.tbCCUsers.Size = New System.Drawing.Size(741, 815)
        Me.tbCCUsers.TabIndex = 2
        '
        'tabRelatedIssues
        '
        Me.tabRelatedIssues.BackColor = System.Drawing.SystemColors.Control
        Me.tabRelatedIssues.Controls.Add(Me.tlpRelatedCases)
        Me.tabRelatedIssues.ImageKey = "related_issues"
        Me.tabRelatedIssues.Location = New System.Drawing.Point(4, 23)
        Me.tabRelatedIssues.Name = "tabRelatedIssues"
        Me.tabRelatedIssues.Padding = New System.Windows.Forms.Padding(3)
        Me.tabRelatedIssues.Size = New System.Drawing.Size(753, 862)
        Me.tabRelatedIssues.TabIndex = 2
        Me.tabRelatedIssues.Text = "Related Issues"
        '
        'tlpRelatedCases
        '
        Me.tlpRelatedCases.ColumnCount = 1
        Me.tlpRelatedCases.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpRelatedCases.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.tlpRelatedCases.Controls.Add(Me.lvCallerCases, 0, 1)
        Me.tlpRelatedCases.Controls.Add(Me.panelRelatedCasesTop, 0, 0)
        Me.tlpRelatedCases.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tlpRelatedCases.Location = New System.Drawing.Point(3, 3)
        Me.tlpRelatedCases.Name = "tlpRelatedCases"
        Me.tlpRelatedCases.RowCount = 2
        Me.tlpRelatedCases.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 50.0!))
        Me.tlpRelatedCases.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpRelatedCases.Size = New System.Drawing.Size(747, 856)
        Me.tlpRelatedCases.TabIndex = 0
        '
        'lvCallerCases
        '
        Me.lvCallerCases.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.RelatedTicketID, Me.RelatedTicketCreated, Me.RelatedTicketSubject, Me.RelatedTicketDueDate, Me.RelatedTicketTechnicians})
        Me.lvCallerCases.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lvCallerCases.FullRowSelect = True
        Me.lvCallerCases.HideSelection = False
        Me.lvCallerCases.Location = New System.Drawing.Point(3, 53)
        Me.lvCallerCases.Name = "lvCallerCases"
        Me.lvCallerCases.Size = New System.Drawing.Size(741, 800)
        Me.lvCallerCases.SmallImageList = Me.il
        Me.lvCallerCases.TabIndex = 1
        Me.lvCallerCases.UseCompatibleStateImageBehavior = False
        Me.lvCallerCases.View = System.Windows.Forms.View.Details
        '
        'RelatedTicketID
        '
        Me.RelatedTicketID.Text = "Ticket ID"
        Me.RelatedTicketID.Width = 73
        '
        'RelatedTicketCreated
        '
        Me.RelatedTicketCreated.Text = "Created"
        Me.RelatedTicketCreated.Width = 108
        '
        'RelatedTicketSubject
        '
        Me.RelatedTicketSubject.Text = "Subject"
        Me.RelatedTicketSubject.Width = 239
        '
        'RelatedTicketDueDate
        '
        Me.RelatedTicketDueDate.Text = "Due Date"
        Me.RelatedTicketDueDate.Width = 105
        '
        'RelatedTicketTechnicians
        '
        Me.RelatedTicketTechnicians.Text = "Assigned To"
        Me.RelatedTicketTechnicians.Width = 141
        '
        'panelRelatedCasesTop
        '
        Me.panelRelatedCasesTop.Controls.Add(Me.cboCasesRelatedTab)
        Me.panelRelatedCasesTop.Controls.Add(Me.cmbRelatedCaseFilter)
        Me.panelRelatedCasesTop.Controls.Add(Me.lblRelatedCasesFilter)
        Me.panelRelatedCasesTop.Controls.Add(Me.cbShowRelatedIssues)
        Me.panelRelatedCasesTop.Dock = System.Windows.Forms.DockStyle.Fill
        Me.panelRelatedCasesTop.Location = New System.Drawing.Point(3, 3)
        Me.panelRelatedCasesTop.Name = "panelRelatedCasesTop"
        Me.panelRelatedCasesTop.Size = New System.Drawing.Size(741, 44)
        Me.panelRelatedCasesTop.TabIndex = 0
        '
        'cboCasesRelatedTab
        '
        Me.cboCasesRelatedTab.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboCasesRelatedTab.FormattingEnabled = True
        Me.cboCasesRelatedTab.Location = New System.Drawing.Point(170, 21)
        Me.cboCasesRelatedTab.Name = "cboCasesRelatedTab"
        Me.cboCasesRelatedTab.Size = New System.Drawing.Size(98, 21)
        Me.cboCasesRelatedTab.TabIndex = 2
        '
        'cmbRelatedCaseFilter
        '
        Me.cmbRelatedCaseFilter.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbRelatedCaseFilter.FormattingEnabled = True
        Me.cmbRelatedCaseFilter.Location = New System.Drawing.Point(0, 21)
        Me.cmbRelatedCaseFilter.Name = "cmbRelatedCaseFilter"
        Me.cmbRelatedCaseFilter.Size = New System.Drawing.Size(164, 21)
        Me.cmbRelatedCaseFilter.TabIndex = 1
        '
        'lblRelatedCasesFilter
        '
        Me.lblRelatedCasesFilter.Location = New System.Drawing.Point(0, 0)
        Me.lblRelatedCasesFilter.Name = "lblRelatedCasesFilter"
        Me.lblRelatedCasesFilter.Size = New System.Drawing.Size(482, 18)
        Me.lblRelatedCasesFilter.TabIndex = 0
        Me.lblRelatedCasesFilter.Text = "Show related issues based on"
        '
        'cbShowRelatedIssues
        '
        Me.cbShowRelatedIssues.Location = New System.Drawing.Point(274, 20)
        Me.cbShowRelatedIssues.Name = "cbShowRelatedIssues"
        Me.cbShowRelatedIssues.Size = New System.Drawing.Size(159, 24)
        Me.cbShowRelatedIssues.TabIndex = 3
        Me.cbShowRelatedIssues.Text = "Update"
        Me.cbShowRelatedIssues.UseVisualStyleBackColor = True
        '
        'cbDeleteIssue
        '
        Me.cbDeleteIssue.Dock = System.Windows.Forms.DockStyle.Top
        Me.cbDeleteIssue.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.cbDeleteIssue.ImageKey = "Delete"
        Me.cbDeleteIssue.ImageList = Me.il
        Me.cbDeleteIssue.Location = New System.Drawing.Point(282, 27)
        Me.cbDeleteIssue.Margin = New System.Windows.Forms.Padding(2, 0, 0, 0)
        Me.cbDeleteIssue.Name = "cbDeleteIssue"
        Me.cbDeleteIssue.Size = New System.Drawing.Size(158, 26)
        Me.cbDeleteIssue.TabIndex = 11
        Me.cbDeleteIssue.Text = "Delete"
        Me.cbDeleteIssue.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cbDeleteIssue.UseVisualStyleBackColor = True
        '
        'cbExit
        '
        Me.cbExit.Dock = System.Windows.Forms.DockStyle.Top
        Me.cbExit.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.cbExit.ImageKey = "close"
        Me.cbExit.ImageList = Me.il
        Me.cbExit.Location = New System.Drawing.Point(443, 0)
        Me.cbExit.Margin = New System.Windows.Forms.Padding(3, 0, 0, 0)
        Me.cbExit.Name = "cbExit"
        Me.cbExit.Size = New System.Drawing.Size(147, 26)
        Me.cbExit.TabIndex = 13
        Me.cbExit.Text = "E&xit"
        Me.cbExit.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cbExit.UseVisualStyleBackColor = True
        '
        'cbSaveDraft
        '
        Me.cbSaveDraft.Dock = System.Windows.Forms.DockStyle.Top
        Me.cbSaveDraft.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.cbSaveDraft.ImageKey = "draft"
        Me.cbSaveDraft.ImageList = Me.il
        Me.cbSaveDraft.Location = New System.Drawing.Point(120, 54)
        Me.cbSaveDraft.Margin = New System.Windows.Forms.Padding(0)
        Me.cbSaveDraft.Name = "cbSaveDraft"
        Me.cbSaveDraft.Size = New System.Drawing.Size(160, 24)
        Me.cbSaveDraft.TabIndex = 12
        Me.cbSaveDraft.Text = "Save as Draft"
        Me.cbSaveDraft.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cbSaveDraft.UseVisualStyleBackColor = True
        Me.cbSaveDraft.Visible = False
        '
        'cbRaiseUpdateIssue
        '
        Me.cbRaiseUpdateIssue.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cbRaiseUpdateIssue.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.cbRaiseUpdateIssue.ImageKey = "Publish"
        Me.cbRaiseUpdateIssue.ImageList = Me.il
        Me.cbRaiseUpdateIssue.Location = New System.Drawing.Point(593, 56)
        Me.cbRaiseUpdateIssue.Margin = New System.Windows.Forms.Padding(3, 2, 0, 0)
        Me.cbRaiseUpdateIssue.Name = "cbRaiseUpdateIssue"
        Me.tlpTop.SetRowSpan(Me.cbRaiseUpdateIssue, 2)
        Me.cbRaiseUpdateIssue.Size = New System.Drawing.Size(157, 52)
        Me.cbRaiseUpdateIssue.TabIndex = 2
        Me.cbRaiseUpdateIssue.Text = "Raise Issue"
        Me.cbRaiseUpdateIssue.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.cbRaiseUpdateIssue.UseVisualStyleBackColor = True
        '
        'tlpMain
        '
        Me.tlpMain.AutoScroll = True
        Me.tlpMain.AutoSize = True
        Me.tlpMain.ColumnCount = 1
        Me.tlpMain.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle)
        Me.tlpMain.Controls.Add(Me.tabMain, 0, 1)
        Me.tlpMain.Controls.Add(Me.tlpTop, 0, 0)
        Me.tlpMain.Dock = System.Windows.Forms.DockStyle.Left
        Me.tlpMain.Location = New System.Drawing.Point(0, 0)
        Me.tlpMain.Margin = New System.Windows.Forms.Padding(0)
        Me.tlpMain.Name = "tlpMain"
        Me.tlpMain.RowCount = 2
        Me.tlpMain.RowStyles.Add(New System.Windows.Forms.RowStyle)
        Me.tlpMain.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpMain.Size = New System.Drawing.Size(761, 1008)
        Me.tlpMain.TabIndex = 0
        '
        'tlpTop
        '
        Me.tlpTop.AutoSize = True
        Me.tlpTop.ColumnCount = 6
        Me.tlpTop.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 120.0!))
        Me.tlpTop.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 160.0!))
        Me.tlpTop.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 160.0!))
        Me.tlpTop.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 150.0!))
        Me.tlpTop.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 160.0!))
        Me.tlpTop.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle)
        Me.tlpTop.Controls.Add(Me.cbSaveDraft, 1, 2)
        Me.tlpTop.Controls.Add(Me.cbEdit, 3, 2)
        Me.tlpTop.Controls.Add(Me.tblForms, 4, 0)
        Me.tlpTop.Controls.Add(Me.cbExit, 3, 0)
        Me.tlpTop.Controls.Add(Me.cbDeleteIssue, 2, 1)
        Me.tlpTop.Controls.Add(Me.panelSharePointSite, 2, 3)
        Me.tlpTop.Controls.Add(Me.cmdGenerateKB, 3, 1)
        Me.tlpTop.Controls.Add(Me.panelCompletedOngoing, 0, 1)
        Me.tlpTop.Controls.Add(Me.lblTicketID, 0, 0)
        Me.tlpTop.Controls.Add(Me.PanelColorReject, 0, 2)
        Me.tlpTop.Controls.Add(Me.panelComplete, 2, 0)
        Me.tlpTop.Controls.Add(Me.panelReject, 1, 1)
        Me.tlpTop.Controls.Add(Me.lblSPSite, 1, 3)
        Me.tlpTop.Controls.Add(Me.cmdReplyToCaller, 2, 2)
        Me.tlpTop.Controls.Add(Me.cbRaiseUpdateIssue, 4, 2)
        Me.tlpTop.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tlpTop.Location = New System.Drawing.Point(3, 3)
        Me.tlpTop.Name = "tlpTop"
        Me.tlpTop.RowCount = 5
        Me.tlpTop.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 27.0!))
        Me.tlpTop.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 27.0!))
        Me.tlpTop.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 27.0!))
        Me.tlpTop.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 27.0!))
        Me.tlpTop.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 5.0!))
        Me.tlpTop.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.tlpTop.Size = New System.Drawing.Size(755, 113)
        Me.tlpTop.TabIndex = 5
        '
        'cbEdit
        '
        Me.cbEdit.Dock = System.Windows.Forms.DockStyle.Top
        Me.cbEdit.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.cbEdit.ImageKey = "edit"
        Me.cbEdit.ImageList = Me.il
        Me.cbEdit.Location = New System.Drawing.Point(440, 54)
        Me.cbEdit.Margin = New System.Windows.Forms.Padding(0)
        Me.cbEdit.Name = "cbEdit"
        Me.cbEdit.Size = New System.Drawing.Size(150, 25)
        Me.cbEdit.TabIndex = 14
        Me.cbEdit.Text = "Edit Ticket..."
        Me.cbEdit.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cbEdit.UseVisualStyleBackColor = True
        '
        'tblForms
        '
        Me.tblForms.ColumnCount = 3
        Me.tblForms.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.tblForms.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 5.0!))
        Me.tblForms.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.tblForms.Controls.Add(Me.cbRight, 2, 0)
        Me.tblForms.Controls.Add(Me.cbLeft, 0, 0)
        Me.tblForms.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tblForms.Location = New System.Drawing.Point(593, 0)
        Me.tblForms.Margin = New System.Windows.Forms.Padding(3, 0, 0, 2)
        Me.tblForms.Name = "tblForms"
        Me.tblForms.RowCount = 1
        Me.tblForms.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tblForms.Size = New System.Drawing.Size(157, 25)
        Me.tblForms.TabIndex = 14
        '
        'cbRight
        '
        Me.cbRight.Appearance = System.Windows.Forms.Appearance.Button
        Me.cbRight.Dock = System.Windows.Forms.DockStyle.Top
        Me.cbRight.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.cbRight.ImageIndex = 35
        Me.cbRight.ImageList = Me.il
        Me.cbRight.Location = New System.Drawing.Point(81, 0)
        Me.cbRight.Margin = New System.Windows.Forms.Padding(0)
        Me.cbRight.Name = "cbRight"
        Me.cbRight.Size = New System.Drawing.Size(76, 25)
        Me.cbRight.TabIndex = 1
        Me.cbRight.TabStop = True
        Me.cbRight.Text = "Right"
        Me.cbRight.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cbRight.UseVisualStyleBackColor = True
        '
        'cbLeft
        '
        Me.cbLeft.Appearance = System.Windows.Forms.Appearance.Button
        Me.cbLeft.Dock = System.Windows.Forms.DockStyle.Top
        Me.cbLeft.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.cbLeft.ImageIndex = 34
        Me.cbLeft.ImageList = Me.il
        Me.cbLeft.Location = New System.Drawing.Point(0, 0)
        Me.cbLeft.Margin = New System.Windows.Forms.Padding(0)
        Me.cbLeft.Name = "cbLeft"
        Me.cbLeft.Size = New System.Drawing.Size(76, 25)
        Me.cbLeft.TabIndex = 0
        Me.cbLeft.TabStop = True
        Me.cbLeft.Text = "Left"
        Me.cbLeft.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.cbLeft.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cbLeft.UseVisualStyleBackColor = True
        '
        'panelSharePointSite
        '
        Me.tlpTop.SetColumnSpan(Me.panelSharePointSite, 2)
        Me.panelSharePointSite.Controls.Add(Me.cboLists)
        Me.panelSharePointSite.Controls.Add(Me.txtSite)
        Me.panelSharePointSite.Dock = System.Windows.Forms.DockStyle.Fill
        Me.panelSharePointSite.Location = New System.Drawing.Point(283, 84)
        Me.panelSharePointSite.Margin = New System.Windows.Forms.Padding(3, 3, 0, 0)
        Me.panelSharePointSite.Name = "panelSharePointSite"
        Me.panelSharePointSite.Size = New System.Drawing.Size(307, 24)
        Me.panelSharePointSite.TabIndex = 2
        '
        'cboLists
        '
        Me.cboLists.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.cboLists.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cboLists.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cboLists.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboLists.DropDownWidth = 10
        Me.cboLists.FormattingEnabled = True
        Me.cboLists.Location = New System.Drawing.Point(0, 0)
        Me.cboLists.Margin = New System.Windows.Forms.Padding(0, 3, 0, 0)
        Me.cboLists.Name = "cboLists"
        Me.cboLists.Size = New System.Drawing.Size(307, 21)
        Me.cboLists.TabIndex = 0
        Me.cboLists.Visible = False
        '
        'txtSite
        '
        Me.txtSite.BackColor = System.Drawing.Color.AliceBlue
        Me.txtSite.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtSite.Location = New System.Drawing.Point(0, 0)
        Me.txtSite.Name = "txtSite"
        Me.txtSite.ReadOnly = True
        Me.txtSite.Size = New System.Drawing.Size(307, 20)
        Me.txtSite.TabIndex = 1
        '
        'cmdGenerateKB
        '
        Me.cmdGenerateKB.Dock = System.Windows.Forms.DockStyle.Top
        Me.cmdGenerateKB.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.cmdGenerateKB.ImageKey = "newKB"
        Me.cmdGenerateKB.ImageList = Me.il
        Me.cmdGenerateKB.Location = New System.Drawing.Point(443, 27)
        Me.cmdGenerateKB.Margin = New System.Windows.Forms.Padding(3, 0, 0, 0)
        Me.cmdGenerateKB.Name = "cmdGenerateKB"
        Me.cmdGenerateKB.Size = New System.Drawing.Size(147, 26)
        Me.cmdGenerateKB.TabIndex = 10
        Me.cmdGenerateKB.Text = "Generate KB"
        Me.cmdGenerateKB.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdGenerateKB.UseVisualStyleBackColor = True
        '
        'panelCompletedOngoing
        '
        Me.panelCompletedOngoing.Controls.Add(Me.lblCompleted)
        Me.panelCompletedOngoing.Controls.Add(Me.lblOngoing)
        Me.panelCompletedOngoing.Dock = System.Windows.Forms.DockStyle.Fill
        Me.panelCompletedOngoing.Location = New System.Drawing.Point(0, 28)
        Me.panelCompletedOngoing.Margin = New System.Windows.Forms.Padding(0, 1, 0, 7)
        Me.panelCompletedOngoing.Name = "panelCompletedOngoing"
        Me.panelCompletedOngoing.Size = New System.Drawing.Size(120, 19)
        Me.panelCompletedOngoing.TabIndex = 1
        '
        'lblCompleted
        '
        Me.lblCompleted.BackColor = System.Drawing.Color.LimeGreen
        Me.lblCompleted.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblCompleted.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblCompleted.Location = New System.Drawing.Point(0, 0)
        Me.lblCompleted.Margin = New System.Windows.Forms.Padding(0)
        Me.lblCompleted.Name = "lblCompleted"
        Me.lblCompleted.Size = New System.Drawing.Size(120, 19)
        Me.lblCompleted.TabIndex = 1
        Me.lblCompleted.Text = "Completed"
        Me.lblCompleted.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblOngoing
        '
        Me.lblOngoing.BackColor = System.Drawing.Color.Red
        Me.lblOngoing.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblOngoing.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblOngoing.ForeColor = System.Drawing.Color.White
        Me.lblOngoing.Location = New System.Drawing.Point(0, 0)
        Me.lblOngoing.Margin = New System.Windows.Forms.Padding(0)
        Me.lblOngoing.Name = "lblOngoing"
        Me.lblOngoing.Size = New System.Drawing.Size(120, 19)
        Me.lblOngoing.TabIndex = 0
        Me.lblOngoing.Text = "Ongoing"
        Me.lblOngoing.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblTicketID
        '
        Me.tlpTop.SetColumnSpan(Me.lblTicketID, 2)
        Me.lblTicketID.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblTicketID.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.lblTicketID.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblTicketID.Location = New System.Drawing.Point(3, 0)
        Me.lblTicketID.Name = "lblTicketID"
        Me.lblTicketID.Size = New System.Drawing.Size(274, 27)
        Me.lblTicketID.TabIndex = 0
        Me.lblTicketID.Text = "Ongoing Issue #123"
        '
        'PanelColorReject
        '
        Me.PanelColorReject.Controls.Add(Me.lblAccepted)
        Me.PanelColorReject.Controls.Add(Me.lblRejected)
        Me.PanelColorReject.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PanelColorReject.Location = New System.Drawing.Point(0, 54)
        Me.PanelColorReject.Margin = New System.Windows.Forms.Padding(0, 0, 0, 8)
        Me.PanelColorReject.Name = "PanelColorReject"
        Me.PanelColorReject.Size = New System.Drawing.Size(120, 19)
        Me.PanelColorReject.TabIndex = 0
        '
        'lblAccepted
        '
        Me.lblAccepted.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.lblAccepted.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblAccepted.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblAccepted.Location = New System.Drawing.Point(0, 0)
        Me.lblAccepted.Margin = New System.Windows.Forms.Padding(0)
        Me.lblAccepted.Name = "lblAccepted"
        Me.lblAccepted.Size = New System.Drawing.Size(120, 19)
        Me.lblAccepted.TabIndex = 1
        Me.lblAccepted.Text = "Accepted"
        Me.lblAccepted.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblRejected
        '
        Me.lblRejected.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.lblRejected.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblRejected.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblRejected.Location = New System.Drawing.Point(0, 0)
        Me.lblRejected.Margin = New System.Windows.Forms.Padding(0)
        Me.lblRejected.Name = "lblRejected"
        Me.lblRejected.Size = New System.Drawing.Size(120, 19)
        Me.lblRejected.TabIndex = 0
        Me.lblRejected.Text = "Rejected"
        Me.lblRejected.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'panelComplete
        '
        Me.panelComplete.Controls.Add(Me.cmdMarkComplete)
        Me.panelComplete.Controls.Add(Me.cmdReOpen)
        Me.panelComplete.Dock = System.Windows.Forms.DockStyle.Top
        Me.panelComplete.Location = New System.Drawing.Point(282, 0)
        Me.panelComplete.Margin = New System.Windows.Forms.Padding(2, 0, 0, 0)
        Me.panelComplete.Name = "panelComplete"
        Me.panelComplete.Size = New System.Drawing.Size(158, 26)
        Me.panelComplete.TabIndex = 8
        '
        'cmdMarkComplete
        '
        Me.cmdMarkComplete.Dock = System.Windows.Forms.DockStyle.Top
        Me.cmdMarkComplete.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.cmdMarkComplete.ImageKey = "ResolvedIssue"
        Me.cmdMarkComplete.ImageList = Me.il
        Me.cmdMarkComplete.Location = New System.Drawing.Point(0, 26)
        Me.cmdMarkComplete.Margin = New System.Windows.Forms.Padding(0)
        Me.cmdMarkComplete.Name = "cmdMarkComplete"
        Me.cmdMarkComplete.Size = New System.Drawing.Size(158, 26)
        Me.cmdMarkComplete.TabIndex = 0
        Me.cmdMarkComplete.Text = "Mark Complete"
        Me.cmdMarkComplete.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdMarkComplete.UseVisualStyleBackColor = True
        '
        'cmdReOpen
        '
        Me.cmdReOpen.Dock = System.Windows.Forms.DockStyle.Top
        Me.cmdReOpen.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.cmdReOpen.ImageKey = "Reopen"
        Me.cmdReOpen.ImageList = Me.il
        Me.cmdReOpen.Location = New System.Drawing.Point(0, 0)
        Me.cmdReOpen.Margin = New System.Windows.Forms.Padding(0)
        Me.cmdReOpen.Name = "cmdReOpen"
        Me.cmdReOpen.Size = New System.Drawing.Size(158, 26)
        Me.cmdReOpen.TabIndex = 1
        Me.cmdReOpen.Text = "ReOpen"
        Me.cmdReOpen.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdReOpen.UseVisualStyleBackColor = True
        '
        'panelReject
        '
        Me.panelReject.Controls.Add(Me.cmdAccept)
        Me.panelReject.Controls.Add(Me.cmdReject)
        Me.panelReject.Dock = System.Windows.Forms.DockStyle.Top
        Me.panelReject.Location = New System.Drawing.Point(122, 27)
        Me.panelReject.Margin = New System.Windows.Forms.Padding(2, 0, 0, 0)
        Me.panelReject.Name = "panelReject"
        Me.panelReject.Size = New System.Drawing.Size(158, 26)
        Me.panelReject.TabIndex = 9
        '
        'cmdAccept
        '
        Me.cmdAccept.Dock = System.Windows.Forms.DockStyle.Top
        Me.cmdAccept.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.cmdAccept.ImageKey = "Accept"
        Me.cmdAccept.ImageList = Me.il
        Me.cmdAccept.Location = New System.Drawing.Point(0, 26)
        Me.cmdAccept.Margin = New System.Windows.Forms.Padding(0)
        Me.cmdAccept.Name = "cmdAccept"
        Me.cmdAccept.Size = New System.Drawing.Size(158, 26)
        Me.cmdAccept.TabIndex = 1
        Me.cmdAccept.Text = "Accept"
        Me.cmdAccept.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdAccept.UseVisualStyleBackColor = True
        '
        'cmdReject
        '
        Me.cmdReject.Dock = System.Windows.Forms.DockStyle.Top
        Me.cmdReject.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.cmdReject.ImageKey = "Reject"
        Me.cmdReject.ImageList = Me.il
        Me.cmdReject.Location = New System.Drawing.Point(0, 0)
        Me.cmdReject.Margin = New System.Windows.Forms.Padding(0)
        Me.cmdReject.Name = "cmdReject"
        Me.cmdReject.Size = New System.Drawing.Size(158, 26)
        Me.cmdReject.TabIndex = 0
        Me.cmdReject.Text = "Reject"
        Me.cmdReject.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdReject.UseVisualStyleBackColor = True
        '
        'lblSPSite
        '
        Me.lblSPSite.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblSPSite.Location = New System.Drawing.Point(123, 81)
        Me.lblSPSite.Name = "lblSPSite"
        Me.lblSPSite.Size = New System.Drawing.Size(154, 27)
        Me.lblSPSite.TabIndex = 1
        Me.lblSPSite.Text = "SharePoint Site/List"
        Me.lblSPSite.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'cmdReplyToCaller
        '
        Me.cmdReplyToCaller.Dock = System.Windows.Forms.DockStyle.Top
        Me.cmdReplyToCaller.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.cmdReplyToCaller.ImageKey = "email_edit"
        Me.cmdReplyToCaller.ImageList = Me.il
        Me.cmdReplyToCaller.Location = New System.Drawing.Point(283, 54)
        Me.cmdReplyToCaller.Margin = New System.Windows.Forms.Padding(3, 0, 0, 0)
        Me.cmdReplyToCaller.Name = "cmdReplyToCaller"
        Me.cmdReplyToCaller.Size = New System.Drawing.Size(157, 26)
        Me.cmdReplyToCaller.TabIndex = 7
        Me.cmdReplyToCaller.Text = "Reply to Caller"
        Me.cmdReplyToCaller.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdReplyToCaller.UseVisualStyleBackColor = True
        '
        'cmsReply
        '
        Me.cmsReply.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.cmsReply.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.cmsReplyInclude, Me.cmsReplyDontInclude, Me.cmsReplyWithAKb, Me.ToolStripMenuItem1, Me.cmsReplyTemplate})
        Me.cmsReply.Name = "cmsReplyKB"
        Me.cmsReply.Size = New System.Drawing.Size(219, 98)
        '
        'cmsReplyInclude
        '
        Me.cmsReplyInclude.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.cmsReplyInclude.Name = "cmsReplyInclude"
        Me.cmsReplyInclude.Size = New System.Drawing.Size(218, 22)
        Me.cmsReplyInclude.Text = "With past conversations"
        '
        'cmsReplyDontInclude
        '
        Me.cmsReplyDontInclude.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.cmsReplyDontInclude.Name = "cmsReplyDontInclude"
        Me.cmsReplyDontInclude.Size = New System.Drawing.Size(218, 22)
        Me.cmsReplyDontInclude.Text = "Without past conversations"
        '
        'cmsReplyWithAKb
        '
        Me.cmsReplyWithAKb.Name = "cmsReplyWithAKb"
        Me.cmsReplyWithAKb.Size = New System.Drawing.Size(218, 22)
        Me.cmsReplyWithAKb.Text = "With a KB Article"
        '
        'ToolStripMenuItem1
        '
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        Me.ToolStripMenuItem1.Size = New System.Drawing.Size(215, 6)
        '
        'cmsReplyTemplate
        '
        Me.cmsReplyTemplate.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.cmsReplyTemplate.Name = "cmsReplyTemplate"
        Me.cmsReplyTemplate.Size = New System.Drawing.Size(218, 22)
        Me.cmsReplyTemplate.Text = "Using Template"
        '
        'BackgroundWorker1
        '
        Me.BackgroundWorker1.WorkerReportsProgress = True
        Me.BackgroundWorker1.WorkerSupportsCancellation = True
        '
        'adxTicketForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.ClientSize = New System.Drawing.Size(1137, 1008)
        Me.Controls.Add(Me.tlpMain)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Location = New System.Drawing.Point(0, 0)
        Me.Name = "adxTicketForm"
        Me.Text = "Ticket"
        Me.tabMain.ResumeLayout(False)
        Me.tabIssueInfo.ResumeLayout(False)
        Me.tlpIssue.ResumeLayout(False)
        Me.panelLeft.ResumeLayout(False)
        Me.panelLeft.PerformLayout()
        Me.tlpDueDate.ResumeLayout(False)
        Me.tlpRespondByDate.ResumeLayout(False)
        Me.frameTimeSpentC.ResumeLayout(False)
        Me.frameTimeSpentC.PerformLayout()
        Me.frameTimeSpent.ResumeLayout(False)
        Me.frameTimeSpent.PerformLayout()
        Me.frameRateC.ResumeLayout(False)
        Me.frameRateC.PerformLayout()
        Me.frameRate.ResumeLayout(False)
        Me.frameRate.PerformLayout()
        Me.panelCustomFields.ResumeLayout(False)
        Me.picNoCF.ResumeLayout(False)
        CType(Me.fps, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.fps_Sheet1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.panelRight.ResumeLayout(False)
        Me.panelRight.PerformLayout()
        Me.tabAssociatedCallers.ResumeLayout(False)
        Me.tlpAssociatedUsers.ResumeLayout(False)
        Me.tlpAssociatedUsers.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.tabRelatedIssues.ResumeLayout(False)
        Me.tlpRelatedCases.ResumeLayout(False)
        Me.panelRelatedCasesTop.ResumeLayout(False)
        Me.tlpMain.ResumeLayout(False)
        Me.tlpMain.PerformLayout()
        Me.tlpTop.ResumeLayout(False)
        Me.tblForms.ResumeLayout(False)
        Me.panelSharePointSite.ResumeLayout(False)
        Me.panelSharePointSite.PerformLayout()
        Me.panelCompletedOngoing.ResumeLayout(False)
        Me.PanelColorReject.ResumeLayout(False)
        Me.panelComplete.ResumeLayout(False)
        Me.panelReject.ResumeLayout(False)
        Me.cmsReply.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
