Partial Class adxTicketForm
    Inherits AddinExpress.OL.ADXOlForm

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(adxTicketForm))
        Me.il = New System.Windows.Forms.ImageList(Me.components)
        Me.tt = New System.Windows.Forms.ToolTip(Me.components)
        Me.tabMain = New System.Windows.Forms.TabControl()
        Me.tabIssueInfo = New System.Windows.Forms.TabPage()
        Me.tlpIssue = New System.Windows.Forms.TableLayoutPanel()
        Me.lblCustomFields = New System.Windows.Forms.Label()
        Me.panelCustomFields = New System.Windows.Forms.Panel()
        Me.picNoCF = New System.Windows.Forms.GroupBox()
        Me.lbMapFields = New System.Windows.Forms.LinkLabel()
        Me.lbPCL = New System.Windows.Forms.LinkLabel()
        Me.lbCL = New System.Windows.Forms.LinkLabel()
        Me.lbCF = New System.Windows.Forms.LinkLabel()
        Me.lblNoCustomFields = New System.Windows.Forms.Label()
        Me.fps = New FarPoint.Win.Spread.FpSpread()
        Me.fps_Sheet1 = New FarPoint.Win.Spread.SheetView()
        Me.tlpIssueTop = New System.Windows.Forms.TableLayoutPanel()
        Me.tlpIssueInfo = New System.Windows.Forms.TableLayoutPanel()
        Me.tbFirstResponse = New System.Windows.Forms.TextBox()
        Me.tbRequestReceived = New System.Windows.Forms.TextBox()
        Me.lbFirstResponse = New System.Windows.Forms.Label()
        Me.panelPhone = New System.Windows.Forms.Panel()
        Me.txtCallerPhone = New System.Windows.Forms.TextBox()
        Me.tbPhoneNotMapped = New System.Windows.Forms.TextBox()
        Me.lbRequestReceived = New System.Windows.Forms.Label()
        Me.lblCaller = New System.Windows.Forms.Label()
        Me.panelCompany = New System.Windows.Forms.Panel()
        Me.cmbCompany = New System.Windows.Forms.ComboBox()
        Me.tbCompanyNotMapped = New System.Windows.Forms.TextBox()
        Me.tbCompletedBy = New System.Windows.Forms.TextBox()
        Me.lblCompletedBy = New System.Windows.Forms.Label()
        Me.tbCompletedOn = New System.Windows.Forms.TextBox()
        Me.panelMobile = New System.Windows.Forms.Panel()
        Me.tbCallerMobile = New System.Windows.Forms.TextBox()
        Me.tbCallerMobileNotMapped = New System.Windows.Forms.TextBox()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.tbCallerAddress = New System.Windows.Forms.TextBox()
        Me.tbCallerAddressNotMapped = New System.Windows.Forms.TextBox()
        Me.tlpCallerName = New System.Windows.Forms.TableLayoutPanel()
        Me.cmdChooseCallerFromSharePoint = New System.Windows.Forms.Button()
        Me.cmdChooseCallerfromAD = New System.Windows.Forms.Button()
        Me.txtCallerName = New System.Windows.Forms.TextBox()
        Me.lblCompletedOn = New System.Windows.Forms.Label()
        Me.tlpCallerEmail = New System.Windows.Forms.TableLayoutPanel()
        Me.cbEmailCaller = New System.Windows.Forms.Button()
        Me.txtCallerEmail = New System.Windows.Forms.TextBox()
        Me.tlpApplyDefaultCaller = New System.Windows.Forms.TableLayoutPanel()
        Me.chkDefaultSLACaller = New System.Windows.Forms.CheckBox()
        Me.chkDefaultTechnicianCaller = New System.Windows.Forms.CheckBox()
        Me.txtPrefix = New System.Windows.Forms.TextBox()
        Me.lblPrefix = New System.Windows.Forms.Label()
        Me.lblDateCreated = New System.Windows.Forms.Label()
        Me.tbDateCreated = New System.Windows.Forms.TextBox()
        Me.lblCompany = New System.Windows.Forms.Label()
        Me.lblCallerAddress = New System.Windows.Forms.Label()
        Me.lblMobile = New System.Windows.Forms.Label()
        Me.lblName = New System.Windows.Forms.Label()
        Me.lblPhone = New System.Windows.Forms.Label()
        Me.lblEmail = New System.Windows.Forms.Label()
        Me.lblApplyDefaultCompany = New System.Windows.Forms.Label()
        Me.lblModified = New System.Windows.Forms.Label()
        Me.tbLastModified = New System.Windows.Forms.TextBox()
        Me.tlpCallerTechInfo = New System.Windows.Forms.TableLayoutPanel()
        Me.tlpDueDate = New System.Windows.Forms.TableLayoutPanel()
        Me.cbEmptyDueDate = New System.Windows.Forms.Button()
        Me.dtpDueDate = New System.Windows.Forms.DateTimePicker()
        Me.dtpDueTime = New System.Windows.Forms.DateTimePicker()
        Me.panelImportance = New System.Windows.Forms.Panel()
        Me.cmbImportance = New System.Windows.Forms.ComboBox()
        Me.tbImportanceNotMapped = New System.Windows.Forms.TextBox()
        Me.panelRespondByDate = New System.Windows.Forms.Panel()
        Me.tlpRespondByDate = New System.Windows.Forms.TableLayoutPanel()
        Me.cbEmptyResponseDate = New System.Windows.Forms.Button()
        Me.dtResponseTime = New System.Windows.Forms.DateTimePicker()
        Me.dtResponseDate = New System.Windows.Forms.DateTimePicker()
        Me.tbRespondByDateNotMapped = New System.Windows.Forms.TextBox()
        Me.tlpTechnicians = New System.Windows.Forms.TableLayoutPanel()
        Me.TableLayoutPanel3 = New System.Windows.Forms.TableLayoutPanel()
        Me.cbAddDueDateTechnician = New System.Windows.Forms.Button()
        Me.cbAddTaskTechnician = New System.Windows.Forms.Button()
        Me.cbEmailTechnicians = New System.Windows.Forms.Button()
        Me.cmdClearAllAssignedTech = New System.Windows.Forms.Button()
        Me.cmdSelf = New System.Windows.Forms.Button()
        Me.cmdClearAssignedTech = New System.Windows.Forms.Button()
        Me.lbTechnicians = New System.Windows.Forms.ListBox()
        Me.panelSLA = New System.Windows.Forms.Panel()
        Me.cmbServiceLevel = New System.Windows.Forms.ComboBox()
        Me.tbSLANotMapped = New System.Windows.Forms.TextBox()
        Me.Panel9 = New System.Windows.Forms.Panel()
        Me.cboProblemStatus = New System.Windows.Forms.ComboBox()
        Me.cboProblemStatusOwn = New System.Windows.Forms.ComboBox()
        Me.lblResponseDate = New System.Windows.Forms.Label()
        Me.frameRateC = New System.Windows.Forms.GroupBox()
        Me.frameRate = New System.Windows.Forms.Panel()
        Me.txtRate = New System.Windows.Forms.TextBox()
        Me.lblRate = New System.Windows.Forms.Label()
        Me.lblRateMap = New System.Windows.Forms.Label()
        Me.frameTimeSpentC = New System.Windows.Forms.GroupBox()
        Me.frameTimeSpent = New System.Windows.Forms.Panel()
        Me.txtTotalTimeSpent = New System.Windows.Forms.TextBox()
        Me.lblAddNew = New System.Windows.Forms.Label()
        Me.lblNewTime = New System.Windows.Forms.Label()
        Me.txtTimeSpent = New System.Windows.Forms.TextBox()
        Me.lblTimeSpentDurationFormat = New System.Windows.Forms.Label()
        Me.lblTotalTimeSpent = New System.Windows.Forms.Label()
        Me.lblTimeSpentMap = New System.Windows.Forms.Label()
        Me.lblServiceLevel = New System.Windows.Forms.Label()
        Me.lblDueDate = New System.Windows.Forms.Label()
        Me.lblAssignment = New System.Windows.Forms.Label()
        Me.tlpApplyDefaultType = New System.Windows.Forms.TableLayoutPanel()
        Me.chkDefaultTechnicianProblem = New System.Windows.Forms.CheckBox()
        Me.chkDefaultSLAProblem = New System.Windows.Forms.CheckBox()
        Me.lblApplyDefaultProblem = New System.Windows.Forms.Label()
        Me.lblStatus = New System.Windows.Forms.Label()
        Me.lblImportance = New System.Windows.Forms.Label()
        Me.Panel6 = New System.Windows.Forms.Panel()
        Me.cboProblemType = New System.Windows.Forms.ComboBox()
        Me.cboProblemTypeOwn = New System.Windows.Forms.ComboBox()
        Me.Panel5 = New System.Windows.Forms.Panel()
        Me.cboProblemCategory = New System.Windows.Forms.ComboBox()
        Me.cboProblemCategoryOwn = New System.Windows.Forms.ComboBox()
        Me.lblType = New System.Windows.Forms.Label()
        Me.lblCategory = New System.Windows.Forms.Label()
        Me.tabRelatedIssues = New System.Windows.Forms.TabPage()
        Me.tlpRelatedCases = New System.Windows.Forms.TableLayoutPanel()
        Me.lvCallerCases = New System.Windows.Forms.ListView()
        Me.RelatedTicketID = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.RelatedTicketCreated = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.RelatedTicketSubject = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.RelatedTicketDueDate = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.RelatedTicketTechnicians = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.panelRelatedCasesTop = New System.Windows.Forms.Panel()
        Me.cboCasesRelatedTab = New System.Windows.Forms.ComboBox()
        Me.cmbRelatedCaseFilter = New System.Windows.Forms.ComboBox()
        Me.lblRelatedCasesFilter = New System.Windows.Forms.Label()
        Me.cbShowRelatedIssues = New System.Windows.Forms.Button()
        Me.tabKB = New System.Windows.Forms.TabPage()
        Me.tlpKBArticles = New System.Windows.Forms.SplitContainer()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.Panel10 = New System.Windows.Forms.Panel()
        Me.cbKBHorizontal = New System.Windows.Forms.RadioButton()
        Me.cbKBVertical = New System.Windows.Forms.RadioButton()
        Me.cbViewKB = New System.Windows.Forms.Button()
        Me.tvKB = New System.Windows.Forms.TreeView()
        Me.TableLayoutPanel2 = New System.Windows.Forms.TableLayoutPanel()
        Me.Panel11 = New System.Windows.Forms.Panel()
        Me.cbReplyKBToCaller = New System.Windows.Forms.Button()
        Me.panelKBPreview = New System.Windows.Forms.Panel()
        Me.wwwKB = New System.Windows.Forms.WebBrowser()
        Me.cmdFromSharePoint = New System.Windows.Forms.Button()
        Me.cmdChooseTechniciansFromList = New System.Windows.Forms.Button()
        Me.cbDeleteIssue = New System.Windows.Forms.Button()
        Me.cbExit = New System.Windows.Forms.Button()
        Me.cbSaveDraft = New System.Windows.Forms.Button()
        Me.cbRaiseUpdateIssue = New System.Windows.Forms.Button()
        Me.tlpMain = New System.Windows.Forms.TableLayoutPanel()
        Me.tlpTop = New System.Windows.Forms.TableLayoutPanel()
        Me.TableLayoutPanel5 = New System.Windows.Forms.TableLayoutPanel()
        Me.lblTicketID = New System.Windows.Forms.Label()
        Me.panelSharePointSite = New System.Windows.Forms.Panel()
        Me.cboLists = New System.Windows.Forms.ComboBox()
        Me.txtSite = New System.Windows.Forms.TextBox()
        Me.lblSPSite = New System.Windows.Forms.Label()
        Me.tlpRight = New System.Windows.Forms.TableLayoutPanel()
        Me.tblForms = New System.Windows.Forms.TableLayoutPanel()
        Me.cbRight = New System.Windows.Forms.RadioButton()
        Me.cbLeft = New System.Windows.Forms.RadioButton()
        Me.PanelColorReject = New System.Windows.Forms.Panel()
        Me.lblRejected = New System.Windows.Forms.Label()
        Me.lblAccepted = New System.Windows.Forms.Label()
        Me.panelReject = New System.Windows.Forms.Panel()
        Me.cmdReject = New System.Windows.Forms.Button()
        Me.cmdAccept = New System.Windows.Forms.Button()
        Me.panelCompletedOngoing = New System.Windows.Forms.Panel()
        Me.lblOngoing = New System.Windows.Forms.Label()
        Me.lblCompleted = New System.Windows.Forms.Label()
        Me.cmdReplyToCaller = New System.Windows.Forms.Button()
        Me.panelComplete = New System.Windows.Forms.Panel()
        Me.cmdMarkComplete = New System.Windows.Forms.Button()
        Me.cmdReOpen = New System.Windows.Forms.Button()
        Me.lblAMT = New System.Windows.Forms.LinkLabel()
        Me.panelTop = New System.Windows.Forms.Panel()
        Me.picAMT = New System.Windows.Forms.PictureBox()
        Me.picMy = New System.Windows.Forms.PictureBox()
        Me.cmdGenerateKB = New System.Windows.Forms.Button()
        Me.cmdChooseTechniciansFromGAL = New System.Windows.Forms.Button()
        Me.lblPickFrom = New System.Windows.Forms.Label()
        Me.tabMain.SuspendLayout()
        Me.tabIssueInfo.SuspendLayout()
        Me.tlpIssue.SuspendLayout()
        Me.panelCustomFields.SuspendLayout()
        Me.picNoCF.SuspendLayout()
        CType(Me.fps, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.fps_Sheet1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tlpIssueTop.SuspendLayout()
        Me.tlpIssueInfo.SuspendLayout()
        Me.panelPhone.SuspendLayout()
        Me.panelCompany.SuspendLayout()
        Me.panelMobile.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.tlpCallerName.SuspendLayout()
        Me.tlpCallerEmail.SuspendLayout()
        Me.tlpApplyDefaultCaller.SuspendLayout()
        Me.tlpCallerTechInfo.SuspendLayout()
        Me.tlpDueDate.SuspendLayout()
        Me.panelImportance.SuspendLayout()
        Me.panelRespondByDate.SuspendLayout()
        Me.tlpRespondByDate.SuspendLayout()
        Me.tlpTechnicians.SuspendLayout()
        Me.TableLayoutPanel3.SuspendLayout()
        Me.panelSLA.SuspendLayout()
        Me.Panel9.SuspendLayout()
        Me.frameRateC.SuspendLayout()
        Me.frameRate.SuspendLayout()
        Me.frameTimeSpentC.SuspendLayout()
        Me.frameTimeSpent.SuspendLayout()
        Me.tlpApplyDefaultType.SuspendLayout()
        Me.Panel6.SuspendLayout()
        Me.Panel5.SuspendLayout()
        Me.tabRelatedIssues.SuspendLayout()
        Me.tlpRelatedCases.SuspendLayout()
        Me.panelRelatedCasesTop.SuspendLayout()
        Me.tabKB.SuspendLayout()
        CType(Me.tlpKBArticles, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tlpKBArticles.Panel1.SuspendLayout()
        Me.tlpKBArticles.Panel2.SuspendLayout()
        Me.tlpKBArticles.SuspendLayout()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.Panel10.SuspendLayout()
        Me.TableLayoutPanel2.SuspendLayout()
        Me.Panel11.SuspendLayout()
        Me.panelKBPreview.SuspendLayout()
        Me.tlpMain.SuspendLayout()
        Me.tlpTop.SuspendLayout()
        Me.TableLayoutPanel5.SuspendLayout()
        Me.panelSharePointSite.SuspendLayout()
        Me.tlpRight.SuspendLayout()
        Me.tblForms.SuspendLayout()
        Me.PanelColorReject.SuspendLayout()
        Me.panelReject.SuspendLayout()
        Me.panelCompletedOngoing.SuspendLayout()
        Me.panelComplete.SuspendLayout()
        Me.panelTop.SuspendLayout()
        CType(Me.picAMT, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picMy, System.ComponentModel.ISupportInitialize).BeginInit()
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
        '
        'tabMain
        '
        Me.tabMain.Controls.Add(Me.tabIssueInfo)
        Me.tabMain.Controls.Add(Me.tabRelatedIssues)
        Me.tabMain.Controls.Add(Me.tabKB)
        Me.tabMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tabMain.ImageList = Me.il
        Me.tabMain.Location = New System.Drawing.Point(0, 28)
        Me.tabMain.Margin = New System.Windows.Forms.Padding(0)
        Me.tabMain.Name = "tabMain"
        Me.tabMain.SelectedIndex = 0
        Me.tabMain.Size = New System.Drawing.Size(665, 658)
        Me.tabMain.TabIndex = 4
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
        Me.tabIssueInfo.Size = New System.Drawing.Size(657, 631)
        Me.tabIssueInfo.TabIndex = 0
        Me.tabIssueInfo.Text = "Issue Info"
        '
        'tlpIssue
        '
        Me.tlpIssue.AutoScroll = True
        Me.tlpIssue.BackColor = System.Drawing.SystemColors.Control
        Me.tlpIssue.ColumnCount = 1
        Me.tlpIssue.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpIssue.Controls.Add(Me.lblCustomFields, 0, 1)
        Me.tlpIssue.Controls.Add(Me.panelCustomFields, 0, 2)
        Me.tlpIssue.Controls.Add(Me.tlpIssueTop, 0, 0)
        Me.tlpIssue.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tlpIssue.Location = New System.Drawing.Point(3, 3)
        Me.tlpIssue.Margin = New System.Windows.Forms.Padding(0)
        Me.tlpIssue.Name = "tlpIssue"
        Me.tlpIssue.RowCount = 3
        Me.tlpIssue.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 375.0!))
        Me.tlpIssue.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 14.0!))
        Me.tlpIssue.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpIssue.Size = New System.Drawing.Size(651, 625)
        Me.tlpIssue.TabIndex = 0
        '
        'lblCustomFields
        '
        Me.lblCustomFields.BackColor = System.Drawing.Color.Silver
        Me.lblCustomFields.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblCustomFields.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCustomFields.Location = New System.Drawing.Point(0, 375)
        Me.lblCustomFields.Margin = New System.Windows.Forms.Padding(0)
        Me.lblCustomFields.Name = "lblCustomFields"
        Me.lblCustomFields.Size = New System.Drawing.Size(651, 14)
        Me.lblCustomFields.TabIndex = 73
        Me.lblCustomFields.Text = "Additional Fields"
        Me.lblCustomFields.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'panelCustomFields
        '
        Me.panelCustomFields.Controls.Add(Me.picNoCF)
        Me.panelCustomFields.Controls.Add(Me.fps)
        Me.panelCustomFields.Dock = System.Windows.Forms.DockStyle.Fill
        Me.panelCustomFields.Location = New System.Drawing.Point(3, 392)
        Me.panelCustomFields.Name = "panelCustomFields"
        Me.panelCustomFields.Size = New System.Drawing.Size(645, 230)
        Me.panelCustomFields.TabIndex = 76
        '
        'picNoCF
        '
        Me.picNoCF.Controls.Add(Me.lbMapFields)
        Me.picNoCF.Controls.Add(Me.lbPCL)
        Me.picNoCF.Controls.Add(Me.lbCL)
        Me.picNoCF.Controls.Add(Me.lbCF)
        Me.picNoCF.Controls.Add(Me.lblNoCustomFields)
        Me.picNoCF.Dock = System.Windows.Forms.DockStyle.Fill
        Me.picNoCF.Location = New System.Drawing.Point(0, 0)
        Me.picNoCF.Name = "picNoCF"
        Me.picNoCF.Size = New System.Drawing.Size(645, 230)
        Me.picNoCF.TabIndex = 74
        Me.picNoCF.TabStop = False
        Me.picNoCF.Visible = False
        '
        'lbMapFields
        '
        Me.lbMapFields.Location = New System.Drawing.Point(367, 41)
        Me.lbMapFields.Name = "lbMapFields"
        Me.lbMapFields.Size = New System.Drawing.Size(291, 20)
        Me.lbMapFields.TabIndex = 82
        Me.lbMapFields.TabStop = True
        Me.lbMapFields.Text = "Map Custom fields to SharePoint"
        Me.lbMapFields.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'lbPCL
        '
        Me.lbPCL.Location = New System.Drawing.Point(6, 81)
        Me.lbPCL.Name = "lbPCL"
        Me.lbPCL.Size = New System.Drawing.Size(334, 20)
        Me.lbPCL.TabIndex = 77
        Me.lbPCL.TabStop = True
        Me.lbPCL.Text = "Add Parent-Child Lists ..."
        Me.lbPCL.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'lbCL
        '
        Me.lbCL.Location = New System.Drawing.Point(3, 61)
        Me.lbCL.Name = "lbCL"
        Me.lbCL.Size = New System.Drawing.Size(337, 20)
        Me.lbCL.TabIndex = 76
        Me.lbCL.TabStop = True
        Me.lbCL.Text = "Add Simple Custom Lists ..."
        Me.lbCL.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'lbCF
        '
        Me.lbCF.Location = New System.Drawing.Point(6, 41)
        Me.lbCF.Name = "lbCF"
        Me.lbCF.Size = New System.Drawing.Size(334, 20)
        Me.lbCF.TabIndex = 75
        Me.lbCF.TabStop = True
        Me.lbCF.Text = "Add Custom Fields ..."
        Me.lbCF.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'lblNoCustomFields
        '
        Me.lblNoCustomFields.BackColor = System.Drawing.SystemColors.Control
        Me.lblNoCustomFields.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblNoCustomFields.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblNoCustomFields.ForeColor = System.Drawing.Color.DarkGray
        Me.lblNoCustomFields.Location = New System.Drawing.Point(3, 16)
        Me.lblNoCustomFields.Name = "lblNoCustomFields"
        Me.lblNoCustomFields.Size = New System.Drawing.Size(639, 211)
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
        Me.fps.Size = New System.Drawing.Size(645, 230)
        Me.fps.TabIndex = 54
        Me.fps.VerticalScrollBarPolicy = FarPoint.Win.Spread.ScrollBarPolicy.AsNeeded
        '
        'fps_Sheet1
        '
        Me.fps_Sheet1.Reset()
        Me.fps_Sheet1.SheetName = "Sheet1"
        '
        'tlpIssueTop
        '
        Me.tlpIssueTop.ColumnCount = 2
        Me.tlpIssueTop.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 340.0!))
        Me.tlpIssueTop.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpIssueTop.Controls.Add(Me.tlpIssueInfo, 0, 0)
        Me.tlpIssueTop.Controls.Add(Me.tlpCallerTechInfo, 1, 0)
        Me.tlpIssueTop.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tlpIssueTop.Location = New System.Drawing.Point(0, 0)
        Me.tlpIssueTop.Margin = New System.Windows.Forms.Padding(0)
        Me.tlpIssueTop.Name = "tlpIssueTop"
        Me.tlpIssueTop.RowCount = 1
        Me.tlpIssueTop.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpIssueTop.Size = New System.Drawing.Size(651, 375)
        Me.tlpIssueTop.TabIndex = 0
        '
        'tlpIssueInfo
        '
        Me.tlpIssueInfo.ColumnCount = 2
        Me.tlpIssueInfo.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 120.0!))
        Me.tlpIssueInfo.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpIssueInfo.Controls.Add(Me.tbFirstResponse, 1, 3)
        Me.tlpIssueInfo.Controls.Add(Me.tbRequestReceived, 1, 2)
        Me.tlpIssueInfo.Controls.Add(Me.lbFirstResponse, 0, 3)
        Me.tlpIssueInfo.Controls.Add(Me.panelPhone, 1, 10)
        Me.tlpIssueInfo.Controls.Add(Me.lbRequestReceived, 0, 2)
        Me.tlpIssueInfo.Controls.Add(Me.lblCaller, 0, 7)
        Me.tlpIssueInfo.Controls.Add(Me.panelCompany, 1, 13)
        Me.tlpIssueInfo.Controls.Add(Me.tbCompletedBy, 1, 6)
        Me.tlpIssueInfo.Controls.Add(Me.lblCompletedBy, 0, 6)
        Me.tlpIssueInfo.Controls.Add(Me.tbCompletedOn, 1, 5)
        Me.tlpIssueInfo.Controls.Add(Me.panelMobile, 1, 11)
        Me.tlpIssueInfo.Controls.Add(Me.Panel1, 1, 12)
        Me.tlpIssueInfo.Controls.Add(Me.tlpCallerName, 1, 8)
        Me.tlpIssueInfo.Controls.Add(Me.lblCompletedOn, 0, 5)
        Me.tlpIssueInfo.Controls.Add(Me.tlpCallerEmail, 1, 9)
        Me.tlpIssueInfo.Controls.Add(Me.tlpApplyDefaultCaller, 1, 14)
        Me.tlpIssueInfo.Controls.Add(Me.txtPrefix, 1, 0)
        Me.tlpIssueInfo.Controls.Add(Me.lblPrefix, 0, 0)
        Me.tlpIssueInfo.Controls.Add(Me.lblDateCreated, 0, 1)
        Me.tlpIssueInfo.Controls.Add(Me.tbDateCreated, 1, 1)
        Me.tlpIssueInfo.Controls.Add(Me.lblCompany, 0, 13)
        Me.tlpIssueInfo.Controls.Add(Me.lblCallerAddress, 0, 12)
        Me.tlpIssueInfo.Controls.Add(Me.lblMobile, 0, 11)
        Me.tlpIssueInfo.Controls.Add(Me.lblName, 0, 8)
        Me.tlpIssueInfo.Controls.Add(Me.lblPhone, 0, 10)
        Me.tlpIssueInfo.Controls.Add(Me.lblEmail, 0, 9)
        Me.tlpIssueInfo.Controls.Add(Me.lblApplyDefaultCompany, 0, 14)
        Me.tlpIssueInfo.Controls.Add(Me.lblModified, 0, 4)
        Me.tlpIssueInfo.Controls.Add(Me.tbLastModified, 1, 4)
        Me.tlpIssueInfo.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tlpIssueInfo.Location = New System.Drawing.Point(0, 0)
        Me.tlpIssueInfo.Margin = New System.Windows.Forms.Padding(0)
        Me.tlpIssueInfo.Name = "tlpIssueInfo"
        Me.tlpIssueInfo.RowCount = 15
        Me.tlpIssueInfo.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 21.0!))
        Me.tlpIssueInfo.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 21.0!))
        Me.tlpIssueInfo.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 21.0!))
        Me.tlpIssueInfo.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 21.0!))
        Me.tlpIssueInfo.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 21.0!))
        Me.tlpIssueInfo.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 21.0!))
        Me.tlpIssueInfo.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 25.0!))
        Me.tlpIssueInfo.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 14.0!))
        Me.tlpIssueInfo.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 24.0!))
        Me.tlpIssueInfo.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 24.0!))
        Me.tlpIssueInfo.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 22.0!))
        Me.tlpIssueInfo.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 23.0!))
        Me.tlpIssueInfo.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 70.0!))
        Me.tlpIssueInfo.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 24.0!))
        Me.tlpIssueInfo.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.tlpIssueInfo.Size = New System.Drawing.Size(340, 375)
        Me.tlpIssueInfo.TabIndex = 0
        '
        'tbFirstResponse
        '
        Me.tbFirstResponse.BackColor = System.Drawing.Color.AliceBlue
        Me.tbFirstResponse.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tbFirstResponse.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.tbFirstResponse.ForeColor = System.Drawing.SystemColors.WindowText
        Me.tbFirstResponse.Location = New System.Drawing.Point(123, 66)
        Me.tbFirstResponse.Name = "tbFirstResponse"
        Me.tbFirstResponse.ReadOnly = True
        Me.tbFirstResponse.Size = New System.Drawing.Size(214, 20)
        Me.tbFirstResponse.TabIndex = 11
        Me.tbFirstResponse.TabStop = False
        '
        'tbRequestReceived
        '
        Me.tbRequestReceived.BackColor = System.Drawing.Color.AliceBlue
        Me.tbRequestReceived.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tbRequestReceived.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.tbRequestReceived.ForeColor = System.Drawing.SystemColors.WindowText
        Me.tbRequestReceived.Location = New System.Drawing.Point(123, 45)
        Me.tbRequestReceived.Name = "tbRequestReceived"
        Me.tbRequestReceived.ReadOnly = True
        Me.tbRequestReceived.Size = New System.Drawing.Size(214, 20)
        Me.tbRequestReceived.TabIndex = 10
        Me.tbRequestReceived.TabStop = False
        '
        'lbFirstResponse
        '
        Me.lbFirstResponse.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lbFirstResponse.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbFirstResponse.Location = New System.Drawing.Point(3, 63)
        Me.lbFirstResponse.Name = "lbFirstResponse"
        Me.lbFirstResponse.Size = New System.Drawing.Size(114, 21)
        Me.lbFirstResponse.TabIndex = 94
        Me.lbFirstResponse.Text = "First Response"
        Me.lbFirstResponse.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'panelPhone
        '
        Me.panelPhone.Controls.Add(Me.txtCallerPhone)
        Me.panelPhone.Controls.Add(Me.tbPhoneNotMapped)
        Me.panelPhone.Dock = System.Windows.Forms.DockStyle.Fill
        Me.panelPhone.Location = New System.Drawing.Point(123, 214)
        Me.panelPhone.Margin = New System.Windows.Forms.Padding(3, 1, 3, 0)
        Me.panelPhone.Name = "panelPhone"
        Me.panelPhone.Size = New System.Drawing.Size(214, 21)
        Me.panelPhone.TabIndex = 19
        '
        'txtCallerPhone
        '
        Me.txtCallerPhone.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtCallerPhone.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCallerPhone.Location = New System.Drawing.Point(0, 0)
        Me.txtCallerPhone.Margin = New System.Windows.Forms.Padding(3, 2, 3, 3)
        Me.txtCallerPhone.Name = "txtCallerPhone"
        Me.txtCallerPhone.Size = New System.Drawing.Size(214, 21)
        Me.txtCallerPhone.TabIndex = 0
        '
        'tbPhoneNotMapped
        '
        Me.tbPhoneNotMapped.BackColor = System.Drawing.Color.AliceBlue
        Me.tbPhoneNotMapped.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tbPhoneNotMapped.Location = New System.Drawing.Point(0, 0)
        Me.tbPhoneNotMapped.Margin = New System.Windows.Forms.Padding(0, 2, 0, 0)
        Me.tbPhoneNotMapped.Name = "tbPhoneNotMapped"
        Me.tbPhoneNotMapped.Size = New System.Drawing.Size(214, 20)
        Me.tbPhoneNotMapped.TabIndex = 1
        Me.tbPhoneNotMapped.TabStop = False
        Me.tbPhoneNotMapped.Visible = False
        '
        'lbRequestReceived
        '
        Me.lbRequestReceived.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lbRequestReceived.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbRequestReceived.Location = New System.Drawing.Point(3, 42)
        Me.lbRequestReceived.Name = "lbRequestReceived"
        Me.lbRequestReceived.Size = New System.Drawing.Size(114, 21)
        Me.lbRequestReceived.TabIndex = 93
        Me.lbRequestReceived.Text = "Request Received"
        Me.lbRequestReceived.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblCaller
        '
        Me.lblCaller.BackColor = System.Drawing.Color.Silver
        Me.tlpIssueInfo.SetColumnSpan(Me.lblCaller, 2)
        Me.lblCaller.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblCaller.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCaller.Location = New System.Drawing.Point(0, 151)
        Me.lblCaller.Margin = New System.Windows.Forms.Padding(0)
        Me.lblCaller.Name = "lblCaller"
        Me.lblCaller.Size = New System.Drawing.Size(340, 14)
        Me.lblCaller.TabIndex = 75
        Me.lblCaller.Text = "Caller"
        Me.lblCaller.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'panelCompany
        '
        Me.panelCompany.Controls.Add(Me.cmbCompany)
        Me.panelCompany.Controls.Add(Me.tbCompanyNotMapped)
        Me.panelCompany.Dock = System.Windows.Forms.DockStyle.Fill
        Me.panelCompany.Location = New System.Drawing.Point(123, 330)
        Me.panelCompany.Margin = New System.Windows.Forms.Padding(3, 2, 3, 0)
        Me.panelCompany.Name = "panelCompany"
        Me.panelCompany.Size = New System.Drawing.Size(214, 22)
        Me.panelCompany.TabIndex = 22
        '
        'cmbCompany
        '
        Me.cmbCompany.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.cmbCompany.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cmbCompany.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cmbCompany.DropDownWidth = 10
        Me.cmbCompany.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.cmbCompany.FormattingEnabled = True
        Me.cmbCompany.Location = New System.Drawing.Point(0, 0)
        Me.cmbCompany.Margin = New System.Windows.Forms.Padding(3, 2, 3, 3)
        Me.cmbCompany.Name = "cmbCompany"
        Me.cmbCompany.Size = New System.Drawing.Size(214, 21)
        Me.cmbCompany.TabIndex = 0
        '
        'tbCompanyNotMapped
        '
        Me.tbCompanyNotMapped.BackColor = System.Drawing.Color.AliceBlue
        Me.tbCompanyNotMapped.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tbCompanyNotMapped.Location = New System.Drawing.Point(0, 0)
        Me.tbCompanyNotMapped.Margin = New System.Windows.Forms.Padding(0, 2, 0, 0)
        Me.tbCompanyNotMapped.Name = "tbCompanyNotMapped"
        Me.tbCompanyNotMapped.Size = New System.Drawing.Size(214, 20)
        Me.tbCompanyNotMapped.TabIndex = 1
        Me.tbCompanyNotMapped.TabStop = False
        Me.tbCompanyNotMapped.Visible = False
        '
        'tbCompletedBy
        '
        Me.tbCompletedBy.BackColor = System.Drawing.Color.AliceBlue
        Me.tbCompletedBy.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tbCompletedBy.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.tbCompletedBy.ForeColor = System.Drawing.SystemColors.WindowText
        Me.tbCompletedBy.Location = New System.Drawing.Point(123, 129)
        Me.tbCompletedBy.Name = "tbCompletedBy"
        Me.tbCompletedBy.ReadOnly = True
        Me.tbCompletedBy.Size = New System.Drawing.Size(214, 20)
        Me.tbCompletedBy.TabIndex = 16
        Me.tbCompletedBy.TabStop = False
        '
        'lblCompletedBy
        '
        Me.lblCompletedBy.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblCompletedBy.Location = New System.Drawing.Point(3, 126)
        Me.lblCompletedBy.Name = "lblCompletedBy"
        Me.lblCompletedBy.Size = New System.Drawing.Size(114, 25)
        Me.lblCompletedBy.TabIndex = 92
        Me.lblCompletedBy.Text = "Completed By"
        Me.lblCompletedBy.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'tbCompletedOn
        '
        Me.tbCompletedOn.BackColor = System.Drawing.Color.AliceBlue
        Me.tbCompletedOn.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tbCompletedOn.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.tbCompletedOn.Location = New System.Drawing.Point(123, 108)
        Me.tbCompletedOn.Name = "tbCompletedOn"
        Me.tbCompletedOn.ReadOnly = True
        Me.tbCompletedOn.Size = New System.Drawing.Size(214, 20)
        Me.tbCompletedOn.TabIndex = 15
        Me.tbCompletedOn.TabStop = False
        '
        'panelMobile
        '
        Me.panelMobile.Controls.Add(Me.tbCallerMobile)
        Me.panelMobile.Controls.Add(Me.tbCallerMobileNotMapped)
        Me.panelMobile.Dock = System.Windows.Forms.DockStyle.Fill
        Me.panelMobile.Location = New System.Drawing.Point(123, 237)
        Me.panelMobile.Margin = New System.Windows.Forms.Padding(3, 2, 3, 0)
        Me.panelMobile.Name = "panelMobile"
        Me.panelMobile.Size = New System.Drawing.Size(214, 21)
        Me.panelMobile.TabIndex = 20
        '
        'tbCallerMobile
        '
        Me.tbCallerMobile.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tbCallerMobile.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tbCallerMobile.Location = New System.Drawing.Point(0, 0)
        Me.tbCallerMobile.Margin = New System.Windows.Forms.Padding(0)
        Me.tbCallerMobile.Name = "tbCallerMobile"
        Me.tbCallerMobile.Size = New System.Drawing.Size(214, 21)
        Me.tbCallerMobile.TabIndex = 0
        '
        'tbCallerMobileNotMapped
        '
        Me.tbCallerMobileNotMapped.BackColor = System.Drawing.Color.AliceBlue
        Me.tbCallerMobileNotMapped.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tbCallerMobileNotMapped.Location = New System.Drawing.Point(0, 0)
        Me.tbCallerMobileNotMapped.Margin = New System.Windows.Forms.Padding(0, 2, 0, 0)
        Me.tbCallerMobileNotMapped.Name = "tbCallerMobileNotMapped"
        Me.tbCallerMobileNotMapped.Size = New System.Drawing.Size(214, 20)
        Me.tbCallerMobileNotMapped.TabIndex = 1
        Me.tbCallerMobileNotMapped.TabStop = False
        Me.tbCallerMobileNotMapped.Visible = False
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.tbCallerAddress)
        Me.Panel1.Controls.Add(Me.tbCallerAddressNotMapped)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.Location = New System.Drawing.Point(123, 260)
        Me.Panel1.Margin = New System.Windows.Forms.Padding(3, 2, 3, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(214, 68)
        Me.Panel1.TabIndex = 21
        '
        'tbCallerAddress
        '
        Me.tbCallerAddress.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tbCallerAddress.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.tbCallerAddress.Location = New System.Drawing.Point(0, 0)
        Me.tbCallerAddress.Margin = New System.Windows.Forms.Padding(3, 3, 3, 0)
        Me.tbCallerAddress.Multiline = True
        Me.tbCallerAddress.Name = "tbCallerAddress"
        Me.tbCallerAddress.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.tbCallerAddress.Size = New System.Drawing.Size(214, 68)
        Me.tbCallerAddress.TabIndex = 0
        '
        'tbCallerAddressNotMapped
        '
        Me.tbCallerAddressNotMapped.BackColor = System.Drawing.Color.AliceBlue
        Me.tbCallerAddressNotMapped.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tbCallerAddressNotMapped.Location = New System.Drawing.Point(0, 0)
        Me.tbCallerAddressNotMapped.Multiline = True
        Me.tbCallerAddressNotMapped.Name = "tbCallerAddressNotMapped"
        Me.tbCallerAddressNotMapped.Size = New System.Drawing.Size(214, 68)
        Me.tbCallerAddressNotMapped.TabIndex = 1
        Me.tbCallerAddressNotMapped.TabStop = False
        '
        'tlpCallerName
        '
        Me.tlpCallerName.ColumnCount = 3
        Me.tlpCallerName.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpCallerName.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 26.0!))
        Me.tlpCallerName.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 25.0!))
        Me.tlpCallerName.Controls.Add(Me.cmdChooseCallerFromSharePoint, 2, 0)
        Me.tlpCallerName.Controls.Add(Me.cmdChooseCallerfromAD, 1, 0)
        Me.tlpCallerName.Controls.Add(Me.txtCallerName, 0, 0)
        Me.tlpCallerName.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tlpCallerName.Location = New System.Drawing.Point(123, 165)
        Me.tlpCallerName.Margin = New System.Windows.Forms.Padding(3, 0, 3, 0)
        Me.tlpCallerName.Name = "tlpCallerName"
        Me.tlpCallerName.RowCount = 1
        Me.tlpCallerName.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpCallerName.Size = New System.Drawing.Size(214, 24)
        Me.tlpCallerName.TabIndex = 17
        '
        'cmdChooseCallerFromSharePoint
        '
        Me.cmdChooseCallerFromSharePoint.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cmdChooseCallerFromSharePoint.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdChooseCallerFromSharePoint.ImageKey = "sharepoint"
        Me.cmdChooseCallerFromSharePoint.ImageList = Me.il
        Me.cmdChooseCallerFromSharePoint.Location = New System.Drawing.Point(190, 0)
        Me.cmdChooseCallerFromSharePoint.Margin = New System.Windows.Forms.Padding(1, 0, 0, 0)
        Me.cmdChooseCallerFromSharePoint.Name = "cmdChooseCallerFromSharePoint"
        Me.cmdChooseCallerFromSharePoint.Size = New System.Drawing.Size(24, 24)
        Me.cmdChooseCallerFromSharePoint.TabIndex = 2
        Me.cmdChooseCallerFromSharePoint.UseVisualStyleBackColor = True
        '
        'cmdChooseCallerfromAD
        '
        Me.cmdChooseCallerfromAD.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cmdChooseCallerfromAD.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdChooseCallerfromAD.ImageKey = "ChooseExchangeUserBook.gif"
        Me.cmdChooseCallerfromAD.ImageList = Me.il
        Me.cmdChooseCallerfromAD.Location = New System.Drawing.Point(165, 0)
        Me.cmdChooseCallerfromAD.Margin = New System.Windows.Forms.Padding(2, 0, 0, 0)
        Me.cmdChooseCallerfromAD.Name = "cmdChooseCallerfromAD"
        Me.cmdChooseCallerfromAD.Size = New System.Drawing.Size(24, 24)
        Me.cmdChooseCallerfromAD.TabIndex = 1
        Me.cmdChooseCallerfromAD.UseVisualStyleBackColor = True
        '
        'txtCallerName
        '
        Me.txtCallerName.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtCallerName.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCallerName.Location = New System.Drawing.Point(0, 2)
        Me.txtCallerName.Margin = New System.Windows.Forms.Padding(0, 2, 0, 0)
        Me.txtCallerName.Name = "txtCallerName"
        Me.txtCallerName.Size = New System.Drawing.Size(163, 21)
        Me.txtCallerName.TabIndex = 0
        '
        'lblCompletedOn
        '
        Me.lblCompletedOn.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblCompletedOn.Location = New System.Drawing.Point(3, 105)
        Me.lblCompletedOn.Name = "lblCompletedOn"
        Me.lblCompletedOn.Size = New System.Drawing.Size(114, 21)
        Me.lblCompletedOn.TabIndex = 91
        Me.lblCompletedOn.Text = "Resolved On"
        Me.lblCompletedOn.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'tlpCallerEmail
        '
        Me.tlpCallerEmail.ColumnCount = 2
        Me.tlpCallerEmail.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpCallerEmail.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 26.0!))
        Me.tlpCallerEmail.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.tlpCallerEmail.Controls.Add(Me.cbEmailCaller, 1, 0)
        Me.tlpCallerEmail.Controls.Add(Me.txtCallerEmail, 0, 0)
        Me.tlpCallerEmail.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tlpCallerEmail.Location = New System.Drawing.Point(123, 189)
        Me.tlpCallerEmail.Margin = New System.Windows.Forms.Padding(3, 0, 3, 0)
        Me.tlpCallerEmail.Name = "tlpCallerEmail"
        Me.tlpCallerEmail.RowCount = 1
        Me.tlpCallerEmail.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpCallerEmail.Size = New System.Drawing.Size(214, 24)
        Me.tlpCallerEmail.TabIndex = 18
        '
        'cbEmailCaller
        '
        Me.cbEmailCaller.BackColor = System.Drawing.Color.Transparent
        Me.cbEmailCaller.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cbEmailCaller.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.cbEmailCaller.ImageKey = "email_edit"
        Me.cbEmailCaller.ImageList = Me.il
        Me.cbEmailCaller.Location = New System.Drawing.Point(190, 0)
        Me.cbEmailCaller.Margin = New System.Windows.Forms.Padding(2, 0, 0, 0)
        Me.cbEmailCaller.Name = "cbEmailCaller"
        Me.cbEmailCaller.Size = New System.Drawing.Size(24, 24)
        Me.cbEmailCaller.TabIndex = 1
        Me.cbEmailCaller.UseVisualStyleBackColor = False
        '
        'txtCallerEmail
        '
        Me.txtCallerEmail.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtCallerEmail.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCallerEmail.Location = New System.Drawing.Point(0, 2)
        Me.txtCallerEmail.Margin = New System.Windows.Forms.Padding(0, 2, 0, 0)
        Me.txtCallerEmail.Name = "txtCallerEmail"
        Me.txtCallerEmail.Size = New System.Drawing.Size(188, 21)
        Me.txtCallerEmail.TabIndex = 0
        '
        'tlpApplyDefaultCaller
        '
        Me.tlpApplyDefaultCaller.ColumnCount = 2
        Me.tlpApplyDefaultCaller.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 62.5!))
        Me.tlpApplyDefaultCaller.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 37.5!))
        Me.tlpApplyDefaultCaller.Controls.Add(Me.chkDefaultSLACaller, 1, 0)
        Me.tlpApplyDefaultCaller.Controls.Add(Me.chkDefaultTechnicianCaller, 0, 0)
        Me.tlpApplyDefaultCaller.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tlpApplyDefaultCaller.Location = New System.Drawing.Point(120, 352)
        Me.tlpApplyDefaultCaller.Margin = New System.Windows.Forms.Padding(0)
        Me.tlpApplyDefaultCaller.Name = "tlpApplyDefaultCaller"
        Me.tlpApplyDefaultCaller.RowCount = 1
        Me.tlpApplyDefaultCaller.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpApplyDefaultCaller.Size = New System.Drawing.Size(220, 23)
        Me.tlpApplyDefaultCaller.TabIndex = 23
        Me.tlpApplyDefaultCaller.TabStop = True
        '
        'chkDefaultSLACaller
        '
        Me.chkDefaultSLACaller.Dock = System.Windows.Forms.DockStyle.Fill
        Me.chkDefaultSLACaller.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.chkDefaultSLACaller.Location = New System.Drawing.Point(140, 0)
        Me.chkDefaultSLACaller.Margin = New System.Windows.Forms.Padding(3, 0, 0, 0)
        Me.chkDefaultSLACaller.Name = "chkDefaultSLACaller"
        Me.chkDefaultSLACaller.Size = New System.Drawing.Size(80, 23)
        Me.chkDefaultSLACaller.TabIndex = 1
        Me.chkDefaultSLACaller.Text = "SLA"
        Me.chkDefaultSLACaller.UseVisualStyleBackColor = True
        '
        'chkDefaultTechnicianCaller
        '
        Me.chkDefaultTechnicianCaller.Dock = System.Windows.Forms.DockStyle.Fill
        Me.chkDefaultTechnicianCaller.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.chkDefaultTechnicianCaller.Location = New System.Drawing.Point(3, 0)
        Me.chkDefaultTechnicianCaller.Margin = New System.Windows.Forms.Padding(3, 0, 0, 0)
        Me.chkDefaultTechnicianCaller.Name = "chkDefaultTechnicianCaller"
        Me.chkDefaultTechnicianCaller.Size = New System.Drawing.Size(134, 23)
        Me.chkDefaultTechnicianCaller.TabIndex = 0
        Me.chkDefaultTechnicianCaller.Text = "Technicians"
        Me.chkDefaultTechnicianCaller.UseVisualStyleBackColor = True
        '
        'txtPrefix
        '
        Me.txtPrefix.BackColor = System.Drawing.Color.AliceBlue
        Me.txtPrefix.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtPrefix.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.txtPrefix.Location = New System.Drawing.Point(123, 3)
        Me.txtPrefix.Name = "txtPrefix"
        Me.txtPrefix.ReadOnly = True
        Me.txtPrefix.Size = New System.Drawing.Size(214, 20)
        Me.txtPrefix.TabIndex = 8
        Me.txtPrefix.TabStop = False
        '
        'lblPrefix
        '
        Me.lblPrefix.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblPrefix.Location = New System.Drawing.Point(3, 0)
        Me.lblPrefix.Name = "lblPrefix"
        Me.lblPrefix.Size = New System.Drawing.Size(114, 21)
        Me.lblPrefix.TabIndex = 12
        Me.lblPrefix.Text = "Prefix-ID"
        Me.lblPrefix.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblDateCreated
        '
        Me.lblDateCreated.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblDateCreated.Location = New System.Drawing.Point(3, 21)
        Me.lblDateCreated.Name = "lblDateCreated"
        Me.lblDateCreated.Size = New System.Drawing.Size(114, 21)
        Me.lblDateCreated.TabIndex = 16
        Me.lblDateCreated.Text = "Created on"
        Me.lblDateCreated.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'tbDateCreated
        '
        Me.tbDateCreated.BackColor = System.Drawing.Color.AliceBlue
        Me.tbDateCreated.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tbDateCreated.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.tbDateCreated.Location = New System.Drawing.Point(123, 24)
        Me.tbDateCreated.Name = "tbDateCreated"
        Me.tbDateCreated.ReadOnly = True
        Me.tbDateCreated.Size = New System.Drawing.Size(214, 20)
        Me.tbDateCreated.TabIndex = 9
        Me.tbDateCreated.TabStop = False
        '
        'lblCompany
        '
        Me.lblCompany.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblCompany.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCompany.Location = New System.Drawing.Point(3, 328)
        Me.lblCompany.Name = "lblCompany"
        Me.lblCompany.Size = New System.Drawing.Size(114, 24)
        Me.lblCompany.TabIndex = 32
        Me.lblCompany.Text = "Company"
        Me.lblCompany.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblCallerAddress
        '
        Me.lblCallerAddress.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblCallerAddress.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.lblCallerAddress.Location = New System.Drawing.Point(3, 258)
        Me.lblCallerAddress.Name = "lblCallerAddress"
        Me.lblCallerAddress.Size = New System.Drawing.Size(114, 70)
        Me.lblCallerAddress.TabIndex = 71
        Me.lblCallerAddress.Text = "Address"
        Me.lblCallerAddress.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblMobile
        '
        Me.lblMobile.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblMobile.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMobile.Location = New System.Drawing.Point(3, 235)
        Me.lblMobile.Name = "lblMobile"
        Me.lblMobile.Size = New System.Drawing.Size(114, 23)
        Me.lblMobile.TabIndex = 69
        Me.lblMobile.Text = "Mobile"
        Me.lblMobile.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblName
        '
        Me.lblName.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblName.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblName.Location = New System.Drawing.Point(3, 165)
        Me.lblName.Name = "lblName"
        Me.lblName.Size = New System.Drawing.Size(114, 24)
        Me.lblName.TabIndex = 29
        Me.lblName.Text = "Name"
        Me.lblName.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblPhone
        '
        Me.lblPhone.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblPhone.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPhone.Location = New System.Drawing.Point(3, 213)
        Me.lblPhone.Name = "lblPhone"
        Me.lblPhone.Size = New System.Drawing.Size(114, 22)
        Me.lblPhone.TabIndex = 31
        Me.lblPhone.Text = "Phone"
        Me.lblPhone.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblEmail
        '
        Me.lblEmail.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblEmail.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblEmail.Location = New System.Drawing.Point(3, 189)
        Me.lblEmail.Name = "lblEmail"
        Me.lblEmail.Size = New System.Drawing.Size(114, 24)
        Me.lblEmail.TabIndex = 30
        Me.lblEmail.Text = "Email"
        Me.lblEmail.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblApplyDefaultCompany
        '
        Me.lblApplyDefaultCompany.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblApplyDefaultCompany.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblApplyDefaultCompany.Location = New System.Drawing.Point(3, 352)
        Me.lblApplyDefaultCompany.Name = "lblApplyDefaultCompany"
        Me.lblApplyDefaultCompany.Size = New System.Drawing.Size(114, 23)
        Me.lblApplyDefaultCompany.TabIndex = 88
        Me.lblApplyDefaultCompany.Text = "Apply Default"
        Me.lblApplyDefaultCompany.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblModified
        '
        Me.lblModified.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblModified.Location = New System.Drawing.Point(3, 84)
        Me.lblModified.Name = "lblModified"
        Me.lblModified.Size = New System.Drawing.Size(114, 21)
        Me.lblModified.TabIndex = 82
        Me.lblModified.Text = "Last Modified"
        Me.lblModified.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'tbLastModified
        '
        Me.tbLastModified.BackColor = System.Drawing.Color.AliceBlue
        Me.tbLastModified.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tbLastModified.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.tbLastModified.Location = New System.Drawing.Point(123, 87)
        Me.tbLastModified.Name = "tbLastModified"
        Me.tbLastModified.ReadOnly = True
        Me.tbLastModified.Size = New System.Drawing.Size(214, 20)
        Me.tbLastModified.TabIndex = 12
        Me.tbLastModified.TabStop = False
        '
        'tlpCallerTechInfo
        '
        Me.tlpCallerTechInfo.ColumnCount = 2
        Me.tlpCallerTechInfo.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 120.0!))
        Me.tlpCallerTechInfo.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpCallerTechInfo.Controls.Add(Me.tlpDueDate, 1, 7)
        Me.tlpCallerTechInfo.Controls.Add(Me.panelImportance, 1, 8)
        Me.tlpCallerTechInfo.Controls.Add(Me.panelRespondByDate, 1, 6)
        Me.tlpCallerTechInfo.Controls.Add(Me.tlpTechnicians, 0, 4)
        Me.tlpCallerTechInfo.Controls.Add(Me.panelSLA, 1, 5)
        Me.tlpCallerTechInfo.Controls.Add(Me.Panel9, 1, 9)
        Me.tlpCallerTechInfo.Controls.Add(Me.lblResponseDate, 0, 6)
        Me.tlpCallerTechInfo.Controls.Add(Me.frameRateC, 0, 11)
        Me.tlpCallerTechInfo.Controls.Add(Me.frameTimeSpentC, 0, 10)
        Me.tlpCallerTechInfo.Controls.Add(Me.lblServiceLevel, 0, 5)
        Me.tlpCallerTechInfo.Controls.Add(Me.lblDueDate, 0, 7)
        Me.tlpCallerTechInfo.Controls.Add(Me.lblAssignment, 0, 0)
        Me.tlpCallerTechInfo.Controls.Add(Me.tlpApplyDefaultType, 1, 3)
        Me.tlpCallerTechInfo.Controls.Add(Me.lblApplyDefaultProblem, 0, 3)
        Me.tlpCallerTechInfo.Controls.Add(Me.lblStatus, 0, 9)
        Me.tlpCallerTechInfo.Controls.Add(Me.lblImportance, 0, 8)
        Me.tlpCallerTechInfo.Controls.Add(Me.Panel6, 1, 2)
        Me.tlpCallerTechInfo.Controls.Add(Me.Panel5, 1, 1)
        Me.tlpCallerTechInfo.Controls.Add(Me.lblType, 0, 2)
        Me.tlpCallerTechInfo.Controls.Add(Me.lblCategory, 0, 1)
        Me.tlpCallerTechInfo.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tlpCallerTechInfo.Location = New System.Drawing.Point(342, 0)
        Me.tlpCallerTechInfo.Margin = New System.Windows.Forms.Padding(2, 0, 0, 0)
        Me.tlpCallerTechInfo.Name = "tlpCallerTechInfo"
        Me.tlpCallerTechInfo.RowCount = 12
        Me.tlpCallerTechInfo.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 14.0!))
        Me.tlpCallerTechInfo.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 24.0!))
        Me.tlpCallerTechInfo.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 23.0!))
        Me.tlpCallerTechInfo.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.tlpCallerTechInfo.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 72.0!))
        Me.tlpCallerTechInfo.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 23.0!))
        Me.tlpCallerTechInfo.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 24.0!))
        Me.tlpCallerTechInfo.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 24.0!))
        Me.tlpCallerTechInfo.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 22.0!))
        Me.tlpCallerTechInfo.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 23.0!))
        Me.tlpCallerTechInfo.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 60.0!))
        Me.tlpCallerTechInfo.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpCallerTechInfo.Size = New System.Drawing.Size(309, 375)
        Me.tlpCallerTechInfo.TabIndex = 1
        '
        'tlpDueDate
        '
        Me.tlpDueDate.ColumnCount = 3
        Me.tlpDueDate.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 52.38095!))
        Me.tlpDueDate.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 47.61905!))
        Me.tlpDueDate.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 33.0!))
        Me.tlpDueDate.Controls.Add(Me.cbEmptyDueDate, 2, 0)
        Me.tlpDueDate.Controls.Add(Me.dtpDueDate, 0, 0)
        Me.tlpDueDate.Controls.Add(Me.dtpDueTime, 1, 0)
        Me.tlpDueDate.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tlpDueDate.Location = New System.Drawing.Point(123, 200)
        Me.tlpDueDate.Margin = New System.Windows.Forms.Padding(3, 0, 0, 0)
        Me.tlpDueDate.Name = "tlpDueDate"
        Me.tlpDueDate.RowCount = 1
        Me.tlpDueDate.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpDueDate.Size = New System.Drawing.Size(186, 24)
        Me.tlpDueDate.TabIndex = 33
        '
        'cbEmptyDueDate
        '
        Me.cbEmptyDueDate.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cbEmptyDueDate.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.cbEmptyDueDate.ImageKey = "date_delete"
        Me.cbEmptyDueDate.ImageList = Me.il
        Me.cbEmptyDueDate.Location = New System.Drawing.Point(153, 0)
        Me.cbEmptyDueDate.Margin = New System.Windows.Forms.Padding(1, 0, 0, 0)
        Me.cbEmptyDueDate.Name = "cbEmptyDueDate"
        Me.cbEmptyDueDate.Size = New System.Drawing.Size(33, 24)
        Me.cbEmptyDueDate.TabIndex = 2
        Me.cbEmptyDueDate.UseVisualStyleBackColor = True
        '
        'dtpDueDate
        '
        Me.dtpDueDate.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dtpDueDate.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dtpDueDate.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dtpDueDate.Location = New System.Drawing.Point(0, 1)
        Me.dtpDueDate.Margin = New System.Windows.Forms.Padding(0, 1, 1, 0)
        Me.dtpDueDate.Name = "dtpDueDate"
        Me.dtpDueDate.Size = New System.Drawing.Size(79, 21)
        Me.dtpDueDate.TabIndex = 0
        '
        'dtpDueTime
        '
        Me.dtpDueTime.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dtpDueTime.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dtpDueTime.Format = System.Windows.Forms.DateTimePickerFormat.Time
        Me.dtpDueTime.Location = New System.Drawing.Point(81, 1)
        Me.dtpDueTime.Margin = New System.Windows.Forms.Padding(1, 1, 0, 0)
        Me.dtpDueTime.Name = "dtpDueTime"
        Me.dtpDueTime.ShowUpDown = True
        Me.dtpDueTime.Size = New System.Drawing.Size(71, 21)
        Me.dtpDueTime.TabIndex = 1
        '
        'panelImportance
        '
        Me.panelImportance.Controls.Add(Me.cmbImportance)
        Me.panelImportance.Controls.Add(Me.tbImportanceNotMapped)
        Me.panelImportance.Dock = System.Windows.Forms.DockStyle.Fill
        Me.panelImportance.Location = New System.Drawing.Point(123, 225)
        Me.panelImportance.Margin = New System.Windows.Forms.Padding(3, 1, 0, 0)
        Me.panelImportance.Name = "panelImportance"
        Me.panelImportance.Size = New System.Drawing.Size(186, 21)
        Me.panelImportance.TabIndex = 34
        '
        'cmbImportance
        '
        Me.cmbImportance.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.cmbImportance.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cmbImportance.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cmbImportance.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbImportance.DropDownWidth = 10
        Me.cmbImportance.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.cmbImportance.FormattingEnabled = True
        Me.cmbImportance.Location = New System.Drawing.Point(0, 0)
        Me.cmbImportance.Margin = New System.Windows.Forms.Padding(0)
        Me.cmbImportance.Name = "cmbImportance"
        Me.cmbImportance.Size = New System.Drawing.Size(186, 21)
        Me.cmbImportance.TabIndex = 0
        '
        'tbImportanceNotMapped
        '
        Me.tbImportanceNotMapped.BackColor = System.Drawing.Color.AliceBlue
        Me.tbImportanceNotMapped.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tbImportanceNotMapped.Location = New System.Drawing.Point(0, 0)
        Me.tbImportanceNotMapped.Margin = New System.Windows.Forms.Padding(0)
        Me.tbImportanceNotMapped.Name = "tbImportanceNotMapped"
        Me.tbImportanceNotMapped.Size = New System.Drawing.Size(186, 20)
        Me.tbImportanceNotMapped.TabIndex = 1
        Me.tbImportanceNotMapped.TabStop = False
        '
        'panelRespondByDate
        '
        Me.panelRespondByDate.Controls.Add(Me.tlpRespondByDate)
        Me.panelRespondByDate.Controls.Add(Me.tbRespondByDateNotMapped)
        Me.panelRespondByDate.Dock = System.Windows.Forms.DockStyle.Fill
        Me.panelRespondByDate.Location = New System.Drawing.Point(123, 176)
        Me.panelRespondByDate.Margin = New System.Windows.Forms.Padding(3, 0, 0, 0)
        Me.panelRespondByDate.Name = "panelRespondByDate"
        Me.panelRespondByDate.Size = New System.Drawing.Size(186, 24)
        Me.panelRespondByDate.TabIndex = 32
        '
        'tlpRespondByDate
        '
        Me.tlpRespondByDate.ColumnCount = 3
        Me.tlpRespondByDate.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 52.38095!))
        Me.tlpRespondByDate.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 47.61905!))
        Me.tlpRespondByDate.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 33.0!))
        Me.tlpRespondByDate.Controls.Add(Me.cbEmptyResponseDate, 2, 0)
        Me.tlpRespondByDate.Controls.Add(Me.dtResponseTime, 1, 0)
        Me.tlpRespondByDate.Controls.Add(Me.dtResponseDate, 0, 0)
        Me.tlpRespondByDate.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tlpRespondByDate.Location = New System.Drawing.Point(0, 0)
        Me.tlpRespondByDate.Margin = New System.Windows.Forms.Padding(0)
        Me.tlpRespondByDate.Name = "tlpRespondByDate"
        Me.tlpRespondByDate.RowCount = 1
        Me.tlpRespondByDate.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpRespondByDate.Size = New System.Drawing.Size(186, 24)
        Me.tlpRespondByDate.TabIndex = 73
        '
        'cbEmptyResponseDate
        '
        Me.cbEmptyResponseDate.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cbEmptyResponseDate.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.cbEmptyResponseDate.ImageKey = "date_delete"
        Me.cbEmptyResponseDate.ImageList = Me.il
        Me.cbEmptyResponseDate.Location = New System.Drawing.Point(153, 0)
        Me.cbEmptyResponseDate.Margin = New System.Windows.Forms.Padding(1, 0, 0, 0)
        Me.cbEmptyResponseDate.Name = "cbEmptyResponseDate"
        Me.cbEmptyResponseDate.Size = New System.Drawing.Size(33, 24)
        Me.cbEmptyResponseDate.TabIndex = 2
        Me.cbEmptyResponseDate.UseVisualStyleBackColor = True
        '
        'dtResponseTime
        '
        Me.dtResponseTime.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dtResponseTime.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.dtResponseTime.Format = System.Windows.Forms.DateTimePickerFormat.Time
        Me.dtResponseTime.Location = New System.Drawing.Point(81, 2)
        Me.dtResponseTime.Margin = New System.Windows.Forms.Padding(1, 2, 0, 0)
        Me.dtResponseTime.Name = "dtResponseTime"
        Me.dtResponseTime.ShowUpDown = True
        Me.dtResponseTime.Size = New System.Drawing.Size(71, 20)
        Me.dtResponseTime.TabIndex = 1
        '
        'dtResponseDate
        '
        Me.dtResponseDate.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dtResponseDate.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.dtResponseDate.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dtResponseDate.Location = New System.Drawing.Point(0, 2)
        Me.dtResponseDate.Margin = New System.Windows.Forms.Padding(0, 2, 1, 0)
        Me.dtResponseDate.Name = "dtResponseDate"
        Me.dtResponseDate.Size = New System.Drawing.Size(79, 20)
        Me.dtResponseDate.TabIndex = 0
        '
        'tbRespondByDateNotMapped
        '
        Me.tbRespondByDateNotMapped.BackColor = System.Drawing.Color.AliceBlue
        Me.tbRespondByDateNotMapped.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tbRespondByDateNotMapped.Location = New System.Drawing.Point(0, 0)
        Me.tbRespondByDateNotMapped.Margin = New System.Windows.Forms.Padding(0)
        Me.tbRespondByDateNotMapped.Name = "tbRespondByDateNotMapped"
        Me.tbRespondByDateNotMapped.Size = New System.Drawing.Size(186, 20)
        Me.tbRespondByDateNotMapped.TabIndex = 42
        Me.tbRespondByDateNotMapped.TabStop = False
        '
        'tlpTechnicians
        '
        Me.tlpTechnicians.ColumnCount = 2
        Me.tlpCallerTechInfo.SetColumnSpan(Me.tlpTechnicians, 2)
        Me.tlpTechnicians.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 123.0!))
        Me.tlpTechnicians.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpTechnicians.Controls.Add(Me.TableLayoutPanel3, 0, 0)
        Me.tlpTechnicians.Controls.Add(Me.lbTechnicians, 1, 0)
        Me.tlpTechnicians.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tlpTechnicians.Location = New System.Drawing.Point(0, 81)
        Me.tlpTechnicians.Margin = New System.Windows.Forms.Padding(0)
        Me.tlpTechnicians.Name = "tlpTechnicians"
        Me.tlpTechnicians.RowCount = 1
        Me.tlpTechnicians.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpTechnicians.Size = New System.Drawing.Size(309, 72)
        Me.tlpTechnicians.TabIndex = 28
        Me.tlpTechnicians.TabStop = True
        '
        'TableLayoutPanel3
        '
        Me.TableLayoutPanel3.ColumnCount = 4
        Me.TableLayoutPanel3.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel3.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 27.0!))
        Me.TableLayoutPanel3.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 31.0!))
        Me.TableLayoutPanel3.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 31.0!))
        Me.TableLayoutPanel3.Controls.Add(Me.cbAddDueDateTechnician, 2, 2)
        Me.TableLayoutPanel3.Controls.Add(Me.cbAddTaskTechnician, 3, 2)
        Me.TableLayoutPanel3.Controls.Add(Me.cbEmailTechnicians, 1, 2)
        Me.TableLayoutPanel3.Controls.Add(Me.cmdClearAllAssignedTech, 3, 1)
        Me.TableLayoutPanel3.Controls.Add(Me.cmdSelf, 0, 0)
        Me.TableLayoutPanel3.Controls.Add(Me.cmdClearAssignedTech, 0, 1)
        Me.TableLayoutPanel3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel3.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel3.Margin = New System.Windows.Forms.Padding(0, 0, 3, 0)
        Me.TableLayoutPanel3.Name = "TableLayoutPanel3"
        Me.TableLayoutPanel3.RowCount = 4
        Me.TableLayoutPanel3.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 24.0!))
        Me.TableLayoutPanel3.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 24.0!))
        Me.TableLayoutPanel3.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 24.0!))
        Me.TableLayoutPanel3.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel3.Size = New System.Drawing.Size(120, 72)
        Me.TableLayoutPanel3.TabIndex = 76
        '
        'cbAddDueDateTechnician
        '
        Me.cbAddDueDateTechnician.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cbAddDueDateTechnician.ImageKey = "date_add"
        Me.cbAddDueDateTechnician.ImageList = Me.il
        Me.cbAddDueDateTechnician.Location = New System.Drawing.Point(58, 48)
        Me.cbAddDueDateTechnician.Margin = New System.Windows.Forms.Padding(0)
        Me.cbAddDueDateTechnician.Name = "cbAddDueDateTechnician"
        Me.cbAddDueDateTechnician.Size = New System.Drawing.Size(31, 24)
        Me.cbAddDueDateTechnician.TabIndex = 7
        Me.cbAddDueDateTechnician.UseVisualStyleBackColor = True
        '
        'cbAddTaskTechnician
        '
        Me.cbAddTaskTechnician.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cbAddTaskTechnician.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbAddTaskTechnician.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.cbAddTaskTechnician.ImageKey = "task_add"
        Me.cbAddTaskTechnician.ImageList = Me.il
        Me.cbAddTaskTechnician.Location = New System.Drawing.Point(89, 48)
        Me.cbAddTaskTechnician.Margin = New System.Windows.Forms.Padding(0)
        Me.cbAddTaskTechnician.Name = "cbAddTaskTechnician"
        Me.cbAddTaskTechnician.Size = New System.Drawing.Size(31, 24)
        Me.cbAddTaskTechnician.TabIndex = 10
        Me.cbAddTaskTechnician.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cbAddTaskTechnician.UseVisualStyleBackColor = True
        '
        'cbEmailTechnicians
        '
        Me.cbEmailTechnicians.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cbEmailTechnicians.ImageKey = "email_edit"
        Me.cbEmailTechnicians.ImageList = Me.il
        Me.cbEmailTechnicians.Location = New System.Drawing.Point(31, 48)
        Me.cbEmailTechnicians.Margin = New System.Windows.Forms.Padding(0)
        Me.cbEmailTechnicians.Name = "cbEmailTechnicians"
        Me.cbEmailTechnicians.Size = New System.Drawing.Size(27, 24)
        Me.cbEmailTechnicians.TabIndex = 6
        Me.cbEmailTechnicians.UseVisualStyleBackColor = True
        '
        'cmdClearAllAssignedTech
        '
        Me.cmdClearAllAssignedTech.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdClearAllAssignedTech.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.cmdClearAllAssignedTech.ImageKey = "remove_technicians"
        Me.cmdClearAllAssignedTech.ImageList = Me.il
        Me.cmdClearAllAssignedTech.Location = New System.Drawing.Point(89, 24)
        Me.cmdClearAllAssignedTech.Margin = New System.Windows.Forms.Padding(0)
        Me.cmdClearAllAssignedTech.Name = "cmdClearAllAssignedTech"
        Me.cmdClearAllAssignedTech.Size = New System.Drawing.Size(31, 24)
        Me.cmdClearAllAssignedTech.TabIndex = 9
        Me.cmdClearAllAssignedTech.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdClearAllAssignedTech.UseVisualStyleBackColor = True
        '
        'cmdSelf
        '
        Me.TableLayoutPanel3.SetColumnSpan(Me.cmdSelf, 4)
        Me.cmdSelf.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cmdSelf.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdSelf.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.cmdSelf.ImageKey = "technician"
        Me.cmdSelf.ImageList = Me.il
        Me.cmdSelf.Location = New System.Drawing.Point(0, 0)
        Me.cmdSelf.Margin = New System.Windows.Forms.Padding(0)
        Me.cmdSelf.Name = "cmdSelf"
        Me.cmdSelf.Size = New System.Drawing.Size(120, 24)
        Me.cmdSelf.TabIndex = 3
        Me.cmdSelf.Text = "Self"
        Me.cmdSelf.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdSelf.UseVisualStyleBackColor = True
        '
        'cmdClearAssignedTech
        '
        Me.TableLayoutPanel3.SetColumnSpan(Me.cmdClearAssignedTech, 3)
        Me.cmdClearAssignedTech.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cmdClearAssignedTech.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdClearAssignedTech.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.cmdClearAssignedTech.ImageKey = "remove_technician"
        Me.cmdClearAssignedTech.ImageList = Me.il
        Me.cmdClearAssignedTech.Location = New System.Drawing.Point(0, 24)
        Me.cmdClearAssignedTech.Margin = New System.Windows.Forms.Padding(0)
        Me.cmdClearAssignedTech.Name = "cmdClearAssignedTech"
        Me.cmdClearAssignedTech.Size = New System.Drawing.Size(89, 24)
        Me.cmdClearAssignedTech.TabIndex = 4
        Me.cmdClearAssignedTech.Text = "Remove"
        Me.cmdClearAssignedTech.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdClearAssignedTech.UseVisualStyleBackColor = True
        '
        'lbTechnicians
        '
        Me.lbTechnicians.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lbTechnicians.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbTechnicians.FormattingEnabled = True
        Me.lbTechnicians.Location = New System.Drawing.Point(123, 0)
        Me.lbTechnicians.Margin = New System.Windows.Forms.Padding(0)
        Me.lbTechnicians.Name = "lbTechnicians"
        Me.lbTechnicians.Size = New System.Drawing.Size(186, 72)
        Me.lbTechnicians.TabIndex = 29
        '
        'panelSLA
        '
        Me.panelSLA.Controls.Add(Me.cmbServiceLevel)
        Me.panelSLA.Controls.Add(Me.tbSLANotMapped)
        Me.panelSLA.Dock = System.Windows.Forms.DockStyle.Fill
        Me.panelSLA.Location = New System.Drawing.Point(123, 153)
        Me.panelSLA.Margin = New System.Windows.Forms.Padding(3, 0, 0, 0)
        Me.panelSLA.Name = "panelSLA"
        Me.panelSLA.Size = New System.Drawing.Size(186, 23)
        Me.panelSLA.TabIndex = 31
        '
        'cmbServiceLevel
        '
        Me.cmbServiceLevel.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.cmbServiceLevel.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cmbServiceLevel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cmbServiceLevel.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbServiceLevel.DropDownWidth = 10
        Me.cmbServiceLevel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.cmbServiceLevel.FormattingEnabled = True
        Me.cmbServiceLevel.Location = New System.Drawing.Point(0, 0)
        Me.cmbServiceLevel.Margin = New System.Windows.Forms.Padding(0)
        Me.cmbServiceLevel.Name = "cmbServiceLevel"
        Me.cmbServiceLevel.Size = New System.Drawing.Size(186, 21)
        Me.cmbServiceLevel.TabIndex = 42
        '
        'tbSLANotMapped
        '
        Me.tbSLANotMapped.BackColor = System.Drawing.Color.AliceBlue
        Me.tbSLANotMapped.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tbSLANotMapped.Location = New System.Drawing.Point(0, 0)
        Me.tbSLANotMapped.Margin = New System.Windows.Forms.Padding(0)
        Me.tbSLANotMapped.Name = "tbSLANotMapped"
        Me.tbSLANotMapped.Size = New System.Drawing.Size(186, 20)
        Me.tbSLANotMapped.TabIndex = 42
        Me.tbSLANotMapped.TabStop = False
        '
        'Panel9
        '
        Me.Panel9.Controls.Add(Me.cboProblemStatus)
        Me.Panel9.Controls.Add(Me.cboProblemStatusOwn)
        Me.Panel9.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel9.Location = New System.Drawing.Point(123, 247)
        Me.Panel9.Margin = New System.Windows.Forms.Padding(3, 1, 0, 0)
        Me.Panel9.Name = "Panel9"
        Me.Panel9.Size = New System.Drawing.Size(186, 22)
        Me.Panel9.TabIndex = 35
        '
        'cboProblemStatus
        '
        Me.cboProblemStatus.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.cboProblemStatus.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cboProblemStatus.BackColor = System.Drawing.SystemColors.Window
        Me.cboProblemStatus.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cboProblemStatus.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cboProblemStatus.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboProblemStatus.DropDownWidth = 10
        Me.cboProblemStatus.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboProblemStatus.FormattingEnabled = True
        Me.cboProblemStatus.Location = New System.Drawing.Point(0, 0)
        Me.cboProblemStatus.Margin = New System.Windows.Forms.Padding(3, 2, 0, 3)
        Me.cboProblemStatus.Name = "cboProblemStatus"
        Me.cboProblemStatus.Size = New System.Drawing.Size(186, 22)
        Me.cboProblemStatus.TabIndex = 0
        '
        'cboProblemStatusOwn
        '
        Me.cboProblemStatusOwn.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.cboProblemStatusOwn.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cboProblemStatusOwn.BackColor = System.Drawing.SystemColors.Window
        Me.cboProblemStatusOwn.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cboProblemStatusOwn.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cboProblemStatusOwn.DropDownWidth = 10
        Me.cboProblemStatusOwn.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboProblemStatusOwn.FormattingEnabled = True
        Me.cboProblemStatusOwn.Location = New System.Drawing.Point(0, 0)
        Me.cboProblemStatusOwn.Name = "cboProblemStatusOwn"
        Me.cboProblemStatusOwn.Size = New System.Drawing.Size(186, 22)
        Me.cboProblemStatusOwn.TabIndex = 1
        Me.cboProblemStatusOwn.Visible = False
        '
        'lblResponseDate
        '
        Me.lblResponseDate.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblResponseDate.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.lblResponseDate.Location = New System.Drawing.Point(3, 176)
        Me.lblResponseDate.Name = "lblResponseDate"
        Me.lblResponseDate.Size = New System.Drawing.Size(114, 24)
        Me.lblResponseDate.TabIndex = 78
        Me.lblResponseDate.Text = "Response Date"
        Me.lblResponseDate.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'frameRateC
        '
        Me.tlpCallerTechInfo.SetColumnSpan(Me.frameRateC, 2)
        Me.frameRateC.Controls.Add(Me.frameRate)
        Me.frameRateC.Controls.Add(Me.lblRateMap)
        Me.frameRateC.Dock = System.Windows.Forms.DockStyle.Fill
        Me.frameRateC.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.frameRateC.Location = New System.Drawing.Point(0, 329)
        Me.frameRateC.Margin = New System.Windows.Forms.Padding(0, 0, 0, 2)
        Me.frameRateC.Name = "frameRateC"
        Me.frameRateC.Size = New System.Drawing.Size(309, 44)
        Me.frameRateC.TabIndex = 37
        Me.frameRateC.TabStop = False
        Me.frameRateC.Text = "Specify Ticket Rate"
        '
        'frameRate
        '
        Me.frameRate.Controls.Add(Me.txtRate)
        Me.frameRate.Controls.Add(Me.lblRate)
        Me.frameRate.Dock = System.Windows.Forms.DockStyle.Fill
        Me.frameRate.Location = New System.Drawing.Point(3, 17)
        Me.frameRate.Margin = New System.Windows.Forms.Padding(3, 1, 3, 3)
        Me.frameRate.Name = "frameRate"
        Me.frameRate.Size = New System.Drawing.Size(303, 24)
        Me.frameRate.TabIndex = 0
        Me.frameRate.Visible = False
        '
        'txtRate
        '
        Me.txtRate.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtRate.Location = New System.Drawing.Point(120, 0)
        Me.txtRate.Name = "txtRate"
        Me.txtRate.Size = New System.Drawing.Size(122, 21)
        Me.txtRate.TabIndex = 0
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
        Me.lblRateMap.Size = New System.Drawing.Size(303, 24)
        Me.lblRateMap.TabIndex = 1
        Me.lblRateMap.Text = "To enable input of Ticket Rate, map the 'Rate' field to a SharePoint field"
        Me.lblRateMap.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblRateMap.Visible = False
        '
        'frameTimeSpentC
        '
        Me.tlpCallerTechInfo.SetColumnSpan(Me.frameTimeSpentC, 2)
        Me.frameTimeSpentC.Controls.Add(Me.frameTimeSpent)
        Me.frameTimeSpentC.Controls.Add(Me.lblTimeSpentMap)
        Me.frameTimeSpentC.Dock = System.Windows.Forms.DockStyle.Fill
        Me.frameTimeSpentC.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.frameTimeSpentC.Location = New System.Drawing.Point(0, 269)
        Me.frameTimeSpentC.Margin = New System.Windows.Forms.Padding(0)
        Me.frameTimeSpentC.Name = "frameTimeSpentC"
        Me.frameTimeSpentC.Padding = New System.Windows.Forms.Padding(0)
        Me.frameTimeSpentC.Size = New System.Drawing.Size(309, 60)
        Me.frameTimeSpentC.TabIndex = 36
        Me.frameTimeSpentC.TabStop = False
        Me.frameTimeSpentC.Text = "Time Spent"
        '
        'frameTimeSpent
        '
        Me.frameTimeSpent.Controls.Add(Me.txtTotalTimeSpent)
        Me.frameTimeSpent.Controls.Add(Me.lblAddNew)
        Me.frameTimeSpent.Controls.Add(Me.lblNewTime)
        Me.frameTimeSpent.Controls.Add(Me.txtTimeSpent)
        Me.frameTimeSpent.Controls.Add(Me.lblTimeSpentDurationFormat)
        Me.frameTimeSpent.Controls.Add(Me.lblTotalTimeSpent)
        Me.frameTimeSpent.Dock = System.Windows.Forms.DockStyle.Fill
        Me.frameTimeSpent.Location = New System.Drawing.Point(0, 14)
        Me.frameTimeSpent.Margin = New System.Windows.Forms.Padding(6, 0, 6, 0)
        Me.frameTimeSpent.Name = "frameTimeSpent"
        Me.frameTimeSpent.Size = New System.Drawing.Size(309, 46)
        Me.frameTimeSpent.TabIndex = 0
        '
        'txtTotalTimeSpent
        '
        Me.txtTotalTimeSpent.BackColor = System.Drawing.Color.AliceBlue
        Me.txtTotalTimeSpent.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtTotalTimeSpent.Location = New System.Drawing.Point(123, 0)
        Me.txtTotalTimeSpent.Name = "txtTotalTimeSpent"
        Me.txtTotalTimeSpent.ReadOnly = True
        Me.txtTotalTimeSpent.Size = New System.Drawing.Size(122, 21)
        Me.txtTotalTimeSpent.TabIndex = 1
        '
        'lblAddNew
        '
        Me.lblAddNew.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAddNew.Location = New System.Drawing.Point(3, 20)
        Me.lblAddNew.Name = "lblAddNew"
        Me.lblAddNew.Size = New System.Drawing.Size(114, 20)
        Me.lblAddNew.TabIndex = 3
        Me.lblAddNew.Text = "Add New"
        Me.lblAddNew.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblNewTime
        '
        Me.lblNewTime.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblNewTime.Location = New System.Drawing.Point(251, 22)
        Me.lblNewTime.Name = "lblNewTime"
        Me.lblNewTime.Size = New System.Drawing.Size(94, 19)
        Me.lblNewTime.TabIndex = 5
        Me.lblNewTime.Text = "(hr)"
        Me.lblNewTime.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtTimeSpent
        '
        Me.txtTimeSpent.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtTimeSpent.Location = New System.Drawing.Point(123, 22)
        Me.txtTimeSpent.Name = "txtTimeSpent"
        Me.txtTimeSpent.Size = New System.Drawing.Size(122, 21)
        Me.txtTimeSpent.TabIndex = 2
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
        Me.lblTotalTimeSpent.Size = New System.Drawing.Size(114, 19)
        Me.lblTotalTimeSpent.TabIndex = 0
        Me.lblTotalTimeSpent.Text = "Total"
        Me.lblTotalTimeSpent.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblTimeSpentMap
        '
        Me.lblTimeSpentMap.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblTimeSpentMap.Font = New System.Drawing.Font("Tahoma", 6.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTimeSpentMap.ForeColor = System.Drawing.SystemColors.ControlDarkDark
        Me.lblTimeSpentMap.Location = New System.Drawing.Point(0, 14)
        Me.lblTimeSpentMap.Name = "lblTimeSpentMap"
        Me.lblTimeSpentMap.Size = New System.Drawing.Size(309, 46)
        Me.lblTimeSpentMap.TabIndex = 1
        Me.lblTimeSpentMap.Text = "To enable input of Time Spent value, map the 'TimeSpent' field to a SharePoint fie" & _
    "ld"
        Me.lblTimeSpentMap.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblTimeSpentMap.Visible = False
        '
        'lblServiceLevel
        '
        Me.lblServiceLevel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblServiceLevel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.lblServiceLevel.Location = New System.Drawing.Point(3, 153)
        Me.lblServiceLevel.Name = "lblServiceLevel"
        Me.lblServiceLevel.Size = New System.Drawing.Size(114, 23)
        Me.lblServiceLevel.TabIndex = 76
        Me.lblServiceLevel.Text = "Service level"
        Me.lblServiceLevel.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblDueDate
        '
        Me.lblDueDate.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblDueDate.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDueDate.Location = New System.Drawing.Point(3, 200)
        Me.lblDueDate.Name = "lblDueDate"
        Me.lblDueDate.Size = New System.Drawing.Size(114, 24)
        Me.lblDueDate.TabIndex = 47
        Me.lblDueDate.Text = "Due Date"
        Me.lblDueDate.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblAssignment
        '
        Me.lblAssignment.BackColor = System.Drawing.Color.Silver
        Me.tlpCallerTechInfo.SetColumnSpan(Me.lblAssignment, 2)
        Me.lblAssignment.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblAssignment.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAssignment.Location = New System.Drawing.Point(0, 0)
        Me.lblAssignment.Margin = New System.Windows.Forms.Padding(0)
        Me.lblAssignment.Name = "lblAssignment"
        Me.lblAssignment.Size = New System.Drawing.Size(309, 14)
        Me.lblAssignment.TabIndex = 74
        Me.lblAssignment.Text = "Assignment"
        Me.lblAssignment.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'tlpApplyDefaultType
        '
        Me.tlpApplyDefaultType.ColumnCount = 2
        Me.tlpApplyDefaultType.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 62.5!))
        Me.tlpApplyDefaultType.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 37.5!))
        Me.tlpApplyDefaultType.Controls.Add(Me.chkDefaultTechnicianProblem, 0, 0)
        Me.tlpApplyDefaultType.Controls.Add(Me.chkDefaultSLAProblem, 1, 0)
        Me.tlpApplyDefaultType.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tlpApplyDefaultType.Location = New System.Drawing.Point(120, 63)
        Me.tlpApplyDefaultType.Margin = New System.Windows.Forms.Padding(0, 2, 0, 0)
        Me.tlpApplyDefaultType.Name = "tlpApplyDefaultType"
        Me.tlpApplyDefaultType.RowCount = 1
        Me.tlpApplyDefaultType.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpApplyDefaultType.Size = New System.Drawing.Size(189, 18)
        Me.tlpApplyDefaultType.TabIndex = 27
        Me.tlpApplyDefaultType.TabStop = True
        '
        'chkDefaultTechnicianProblem
        '
        Me.chkDefaultTechnicianProblem.Dock = System.Windows.Forms.DockStyle.Fill
        Me.chkDefaultTechnicianProblem.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.chkDefaultTechnicianProblem.Location = New System.Drawing.Point(3, 0)
        Me.chkDefaultTechnicianProblem.Margin = New System.Windows.Forms.Padding(3, 0, 0, 0)
        Me.chkDefaultTechnicianProblem.Name = "chkDefaultTechnicianProblem"
        Me.chkDefaultTechnicianProblem.Size = New System.Drawing.Size(115, 18)
        Me.chkDefaultTechnicianProblem.TabIndex = 0
        Me.chkDefaultTechnicianProblem.Text = "Technicians"
        Me.chkDefaultTechnicianProblem.UseVisualStyleBackColor = True
        '
        'chkDefaultSLAProblem
        '
        Me.chkDefaultSLAProblem.Dock = System.Windows.Forms.DockStyle.Fill
        Me.chkDefaultSLAProblem.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.chkDefaultSLAProblem.Location = New System.Drawing.Point(121, 0)
        Me.chkDefaultSLAProblem.Margin = New System.Windows.Forms.Padding(3, 0, 0, 0)
        Me.chkDefaultSLAProblem.Name = "chkDefaultSLAProblem"
        Me.chkDefaultSLAProblem.Size = New System.Drawing.Size(68, 18)
        Me.chkDefaultSLAProblem.TabIndex = 1
        Me.chkDefaultSLAProblem.Text = "SLA"
        Me.chkDefaultSLAProblem.UseVisualStyleBackColor = True
        '
        'lblApplyDefaultProblem
        '
        Me.lblApplyDefaultProblem.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblApplyDefaultProblem.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblApplyDefaultProblem.Location = New System.Drawing.Point(3, 61)
        Me.lblApplyDefaultProblem.Name = "lblApplyDefaultProblem"
        Me.lblApplyDefaultProblem.Size = New System.Drawing.Size(114, 20)
        Me.lblApplyDefaultProblem.TabIndex = 86
        Me.lblApplyDefaultProblem.Text = "Apply Default"
        Me.lblApplyDefaultProblem.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblStatus
        '
        Me.lblStatus.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblStatus.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblStatus.Location = New System.Drawing.Point(3, 246)
        Me.lblStatus.Name = "lblStatus"
        Me.lblStatus.Size = New System.Drawing.Size(114, 23)
        Me.lblStatus.TabIndex = 59
        Me.lblStatus.Text = "Status"
        Me.lblStatus.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblImportance
        '
        Me.lblImportance.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblImportance.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.lblImportance.Location = New System.Drawing.Point(3, 224)
        Me.lblImportance.Name = "lblImportance"
        Me.lblImportance.Size = New System.Drawing.Size(114, 22)
        Me.lblImportance.TabIndex = 79
        Me.lblImportance.Text = "Importance"
        Me.lblImportance.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Panel6
        '
        Me.Panel6.Controls.Add(Me.cboProblemType)
        Me.Panel6.Controls.Add(Me.cboProblemTypeOwn)
        Me.Panel6.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel6.Location = New System.Drawing.Point(123, 40)
        Me.Panel6.Margin = New System.Windows.Forms.Padding(3, 2, 3, 0)
        Me.Panel6.Name = "Panel6"
        Me.Panel6.Size = New System.Drawing.Size(183, 21)
        Me.Panel6.TabIndex = 26
        '
        'cboProblemType
        '
        Me.cboProblemType.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.cboProblemType.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cboProblemType.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cboProblemType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboProblemType.DropDownWidth = 10
        Me.cboProblemType.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboProblemType.FormattingEnabled = True
        Me.cboProblemType.Location = New System.Drawing.Point(0, 0)
        Me.cboProblemType.Margin = New System.Windows.Forms.Padding(0)
        Me.cboProblemType.Name = "cboProblemType"
        Me.cboProblemType.Size = New System.Drawing.Size(183, 21)
        Me.cboProblemType.TabIndex = 0
        '
        'cboProblemTypeOwn
        '
        Me.cboProblemTypeOwn.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.cboProblemTypeOwn.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cboProblemTypeOwn.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cboProblemTypeOwn.DropDownWidth = 10
        Me.cboProblemTypeOwn.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboProblemTypeOwn.FormattingEnabled = True
        Me.cboProblemTypeOwn.Location = New System.Drawing.Point(0, 0)
        Me.cboProblemTypeOwn.Margin = New System.Windows.Forms.Padding(0)
        Me.cboProblemTypeOwn.Name = "cboProblemTypeOwn"
        Me.cboProblemTypeOwn.Size = New System.Drawing.Size(183, 21)
        Me.cboProblemTypeOwn.TabIndex = 1
        Me.cboProblemTypeOwn.Visible = False
        '
        'Panel5
        '
        Me.Panel5.Controls.Add(Me.cboProblemCategory)
        Me.Panel5.Controls.Add(Me.cboProblemCategoryOwn)
        Me.Panel5.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel5.Location = New System.Drawing.Point(123, 17)
        Me.Panel5.Margin = New System.Windows.Forms.Padding(3, 3, 3, 0)
        Me.Panel5.Name = "Panel5"
        Me.Panel5.Size = New System.Drawing.Size(183, 21)
        Me.Panel5.TabIndex = 25
        '
        'cboProblemCategory
        '
        Me.cboProblemCategory.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.cboProblemCategory.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cboProblemCategory.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cboProblemCategory.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboProblemCategory.DropDownWidth = 10
        Me.cboProblemCategory.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboProblemCategory.FormattingEnabled = True
        Me.cboProblemCategory.Location = New System.Drawing.Point(0, 0)
        Me.cboProblemCategory.Margin = New System.Windows.Forms.Padding(0)
        Me.cboProblemCategory.Name = "cboProblemCategory"
        Me.cboProblemCategory.Size = New System.Drawing.Size(183, 21)
        Me.cboProblemCategory.TabIndex = 0
        '
        'cboProblemCategoryOwn
        '
        Me.cboProblemCategoryOwn.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.cboProblemCategoryOwn.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cboProblemCategoryOwn.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cboProblemCategoryOwn.DropDownWidth = 10
        Me.cboProblemCategoryOwn.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboProblemCategoryOwn.FormattingEnabled = True
        Me.cboProblemCategoryOwn.Location = New System.Drawing.Point(0, 0)
        Me.cboProblemCategoryOwn.Margin = New System.Windows.Forms.Padding(0)
        Me.cboProblemCategoryOwn.Name = "cboProblemCategoryOwn"
        Me.cboProblemCategoryOwn.Size = New System.Drawing.Size(183, 21)
        Me.cboProblemCategoryOwn.TabIndex = 1
        Me.cboProblemCategoryOwn.Visible = False
        '
        'lblType
        '
        Me.lblType.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblType.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblType.Location = New System.Drawing.Point(3, 38)
        Me.lblType.Name = "lblType"
        Me.lblType.Size = New System.Drawing.Size(114, 23)
        Me.lblType.TabIndex = 57
        Me.lblType.Text = "Type"
        Me.lblType.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblCategory
        '
        Me.lblCategory.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblCategory.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCategory.Location = New System.Drawing.Point(3, 14)
        Me.lblCategory.Name = "lblCategory"
        Me.lblCategory.Size = New System.Drawing.Size(114, 24)
        Me.lblCategory.TabIndex = 55
        Me.lblCategory.Text = "Category"
        Me.lblCategory.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'tabRelatedIssues
        '
        Me.tabRelatedIssues.BackColor = System.Drawing.SystemColors.Control
        Me.tabRelatedIssues.Controls.Add(Me.tlpRelatedCases)
        Me.tabRelatedIssues.ImageKey = "related_issues"
        Me.tabRelatedIssues.Location = New System.Drawing.Point(4, 23)
        Me.tabRelatedIssues.Name = "tabRelatedIssues"
        Me.tabRelatedIssues.Padding = New System.Windows.Forms.Padding(3)
        Me.tabRelatedIssues.Size = New System.Drawing.Size(657, 631)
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
        Me.tlpRelatedCases.Size = New System.Drawing.Size(651, 625)
        Me.tlpRelatedCases.TabIndex = 2
        '
        'lvCallerCases
        '
        Me.lvCallerCases.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.RelatedTicketID, Me.RelatedTicketCreated, Me.RelatedTicketSubject, Me.RelatedTicketDueDate, Me.RelatedTicketTechnicians})
        Me.lvCallerCases.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lvCallerCases.FullRowSelect = True
        Me.lvCallerCases.Location = New System.Drawing.Point(3, 53)
        Me.lvCallerCases.Name = "lvCallerCases"
        Me.lvCallerCases.Size = New System.Drawing.Size(645, 569)
        Me.lvCallerCases.SmallImageList = Me.il
        Me.lvCallerCases.TabIndex = 4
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
        Me.panelRelatedCasesTop.Size = New System.Drawing.Size(645, 44)
        Me.panelRelatedCasesTop.TabIndex = 2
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
        Me.lblRelatedCasesFilter.TabIndex = 19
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
        'tabKB
        '
        Me.tabKB.BackColor = System.Drawing.SystemColors.Control
        Me.tabKB.Controls.Add(Me.tlpKBArticles)
        Me.tabKB.ImageKey = "related_KBs"
        Me.tabKB.Location = New System.Drawing.Point(4, 23)
        Me.tabKB.Name = "tabKB"
        Me.tabKB.Size = New System.Drawing.Size(657, 631)
        Me.tabKB.TabIndex = 6
        Me.tabKB.Text = "Related KBs"
        '
        'tlpKBArticles
        '
        Me.tlpKBArticles.BackColor = System.Drawing.SystemColors.Control
        Me.tlpKBArticles.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tlpKBArticles.Location = New System.Drawing.Point(0, 0)
        Me.tlpKBArticles.Name = "tlpKBArticles"
        Me.tlpKBArticles.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'tlpKBArticles.Panel1
        '
        Me.tlpKBArticles.Panel1.Controls.Add(Me.TableLayoutPanel1)
        '
        'tlpKBArticles.Panel2
        '
        Me.tlpKBArticles.Panel2.Controls.Add(Me.TableLayoutPanel2)
        Me.tlpKBArticles.Size = New System.Drawing.Size(657, 631)
        Me.tlpKBArticles.SplitterDistance = 311
        Me.tlpKBArticles.TabIndex = 8
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.ColumnCount = 1
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.Panel10, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.tvKB, 0, 1)
        Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 2
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(657, 311)
        Me.TableLayoutPanel1.TabIndex = 6
        '
        'Panel10
        '
        Me.Panel10.Controls.Add(Me.cbKBHorizontal)
        Me.Panel10.Controls.Add(Me.cbKBVertical)
        Me.Panel10.Controls.Add(Me.cbViewKB)
        Me.Panel10.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel10.Location = New System.Drawing.Point(3, 3)
        Me.Panel10.Name = "Panel10"
        Me.Panel10.Size = New System.Drawing.Size(651, 34)
        Me.Panel10.TabIndex = 6
        '
        'cbKBHorizontal
        '
        Me.cbKBHorizontal.Appearance = System.Windows.Forms.Appearance.Button
        Me.cbKBHorizontal.ImageIndex = 19
        Me.cbKBHorizontal.ImageList = Me.il
        Me.cbKBHorizontal.Location = New System.Drawing.Point(35, 5)
        Me.cbKBHorizontal.Name = "cbKBHorizontal"
        Me.cbKBHorizontal.Size = New System.Drawing.Size(30, 25)
        Me.cbKBHorizontal.TabIndex = 1
        Me.cbKBHorizontal.TabStop = True
        Me.cbKBHorizontal.UseVisualStyleBackColor = True
        '
        'cbKBVertical
        '
        Me.cbKBVertical.Appearance = System.Windows.Forms.Appearance.Button
        Me.cbKBVertical.ImageIndex = 18
        Me.cbKBVertical.ImageList = Me.il
        Me.cbKBVertical.Location = New System.Drawing.Point(2, 5)
        Me.cbKBVertical.Name = "cbKBVertical"
        Me.cbKBVertical.Size = New System.Drawing.Size(30, 25)
        Me.cbKBVertical.TabIndex = 0
        Me.cbKBVertical.TabStop = True
        Me.cbKBVertical.UseVisualStyleBackColor = True
        '
        'cbViewKB
        '
        Me.cbViewKB.Location = New System.Drawing.Point(71, 5)
        Me.cbViewKB.Name = "cbViewKB"
        Me.cbViewKB.Size = New System.Drawing.Size(194, 25)
        Me.cbViewKB.TabIndex = 2
        Me.cbViewKB.Text = "Update"
        Me.cbViewKB.UseVisualStyleBackColor = True
        '
        'tvKB
        '
        Me.tvKB.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tvKB.ImageKey = ".default"
        Me.tvKB.ImageList = Me.il
        Me.tvKB.Location = New System.Drawing.Point(3, 43)
        Me.tvKB.Name = "tvKB"
        Me.tvKB.SelectedImageKey = ".default"
        Me.tvKB.Size = New System.Drawing.Size(651, 265)
        Me.tvKB.TabIndex = 3
        '
        'TableLayoutPanel2
        '
        Me.TableLayoutPanel2.ColumnCount = 1
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel2.Controls.Add(Me.Panel11, 0, 0)
        Me.TableLayoutPanel2.Controls.Add(Me.panelKBPreview, 0, 1)
        Me.TableLayoutPanel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel2.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel2.Name = "TableLayoutPanel2"
        Me.TableLayoutPanel2.RowCount = 2
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel2.Size = New System.Drawing.Size(657, 316)
        Me.TableLayoutPanel2.TabIndex = 7
        '
        'Panel11
        '
        Me.Panel11.Controls.Add(Me.cbReplyKBToCaller)
        Me.Panel11.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel11.Location = New System.Drawing.Point(3, 3)
        Me.Panel11.Name = "Panel11"
        Me.Panel11.Size = New System.Drawing.Size(651, 34)
        Me.Panel11.TabIndex = 7
        '
        'cbReplyKBToCaller
        '
        Me.cbReplyKBToCaller.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.cbReplyKBToCaller.ImageKey = "ReplyKB"
        Me.cbReplyKBToCaller.ImageList = Me.il
        Me.cbReplyKBToCaller.Location = New System.Drawing.Point(3, 5)
        Me.cbReplyKBToCaller.Name = "cbReplyKBToCaller"
        Me.cbReplyKBToCaller.Size = New System.Drawing.Size(262, 25)
        Me.cbReplyKBToCaller.TabIndex = 4
        Me.cbReplyKBToCaller.Text = "Reply this KB to the Caller"
        Me.cbReplyKBToCaller.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cbReplyKBToCaller.UseVisualStyleBackColor = True
        '
        'panelKBPreview
        '
        Me.panelKBPreview.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.panelKBPreview.Controls.Add(Me.wwwKB)
        Me.panelKBPreview.Dock = System.Windows.Forms.DockStyle.Fill
        Me.panelKBPreview.Location = New System.Drawing.Point(3, 43)
        Me.panelKBPreview.Name = "panelKBPreview"
        Me.panelKBPreview.Size = New System.Drawing.Size(651, 270)
        Me.panelKBPreview.TabIndex = 8
        '
        'wwwKB
        '
        Me.wwwKB.Dock = System.Windows.Forms.DockStyle.Fill
        Me.wwwKB.Location = New System.Drawing.Point(0, 0)
        Me.wwwKB.MinimumSize = New System.Drawing.Size(20, 20)
        Me.wwwKB.Name = "wwwKB"
        Me.wwwKB.Size = New System.Drawing.Size(649, 268)
        Me.wwwKB.TabIndex = 5
        '
        'cmdFromSharePoint
        '
        Me.cmdFromSharePoint.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cmdFromSharePoint.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdFromSharePoint.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.cmdFromSharePoint.ImageKey = "sharepoint"
        Me.cmdFromSharePoint.ImageList = Me.il
        Me.cmdFromSharePoint.Location = New System.Drawing.Point(0, 150)
        Me.cmdFromSharePoint.Margin = New System.Windows.Forms.Padding(0)
        Me.cmdFromSharePoint.Name = "cmdFromSharePoint"
        Me.cmdFromSharePoint.Size = New System.Drawing.Size(168, 24)
        Me.cmdFromSharePoint.TabIndex = 1
        Me.cmdFromSharePoint.Text = "From SharePoint"
        Me.cmdFromSharePoint.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdFromSharePoint.UseVisualStyleBackColor = True
        '
        'cmdChooseTechniciansFromList
        '
        Me.cmdChooseTechniciansFromList.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cmdChooseTechniciansFromList.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdChooseTechniciansFromList.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.cmdChooseTechniciansFromList.ImageKey = "list"
        Me.cmdChooseTechniciansFromList.ImageList = Me.il
        Me.cmdChooseTechniciansFromList.Location = New System.Drawing.Point(0, 102)
        Me.cmdChooseTechniciansFromList.Margin = New System.Windows.Forms.Padding(0)
        Me.cmdChooseTechniciansFromList.Name = "cmdChooseTechniciansFromList"
        Me.cmdChooseTechniciansFromList.Size = New System.Drawing.Size(168, 24)
        Me.cmdChooseTechniciansFromList.TabIndex = 0
        Me.cmdChooseTechniciansFromList.Text = "From List"
        Me.cmdChooseTechniciansFromList.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdChooseTechniciansFromList.UseVisualStyleBackColor = True
        '
        'cbDeleteIssue
        '
        Me.cbDeleteIssue.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cbDeleteIssue.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.cbDeleteIssue.ImageKey = "Delete"
        Me.cbDeleteIssue.ImageList = Me.il
        Me.cbDeleteIssue.Location = New System.Drawing.Point(0, 290)
        Me.cbDeleteIssue.Margin = New System.Windows.Forms.Padding(0)
        Me.cbDeleteIssue.Name = "cbDeleteIssue"
        Me.cbDeleteIssue.Size = New System.Drawing.Size(168, 26)
        Me.cbDeleteIssue.TabIndex = 1
        Me.cbDeleteIssue.Text = "Delete"
        Me.cbDeleteIssue.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cbDeleteIssue.UseVisualStyleBackColor = True
        '
        'cbExit
        '
        Me.cbExit.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cbExit.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.cbExit.ImageKey = "close"
        Me.cbExit.ImageList = Me.il
        Me.cbExit.Location = New System.Drawing.Point(0, 348)
        Me.cbExit.Margin = New System.Windows.Forms.Padding(0)
        Me.cbExit.Name = "cbExit"
        Me.cbExit.Size = New System.Drawing.Size(168, 26)
        Me.cbExit.TabIndex = 4
        Me.cbExit.Text = "E&xit"
        Me.cbExit.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cbExit.UseVisualStyleBackColor = True
        '
        'cbSaveDraft
        '
        Me.cbSaveDraft.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cbSaveDraft.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.cbSaveDraft.ImageKey = "draft"
        Me.cbSaveDraft.ImageList = Me.il
        Me.cbSaveDraft.Location = New System.Drawing.Point(0, 316)
        Me.cbSaveDraft.Margin = New System.Windows.Forms.Padding(0)
        Me.cbSaveDraft.Name = "cbSaveDraft"
        Me.cbSaveDraft.Size = New System.Drawing.Size(168, 26)
        Me.cbSaveDraft.TabIndex = 0
        Me.cbSaveDraft.Text = "Save As Draft"
        Me.cbSaveDraft.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cbSaveDraft.UseVisualStyleBackColor = True
        '
        'cbRaiseUpdateIssue
        '
        Me.cbRaiseUpdateIssue.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cbRaiseUpdateIssue.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.cbRaiseUpdateIssue.ImageKey = "Publish"
        Me.cbRaiseUpdateIssue.ImageList = Me.il
        Me.cbRaiseUpdateIssue.Location = New System.Drawing.Point(0, 50)
        Me.cbRaiseUpdateIssue.Margin = New System.Windows.Forms.Padding(0)
        Me.cbRaiseUpdateIssue.Name = "cbRaiseUpdateIssue"
        Me.cbRaiseUpdateIssue.Size = New System.Drawing.Size(168, 26)
        Me.cbRaiseUpdateIssue.TabIndex = 3
        Me.cbRaiseUpdateIssue.Text = "Raise Issue"
        Me.cbRaiseUpdateIssue.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cbRaiseUpdateIssue.UseVisualStyleBackColor = True
        '
        'tlpMain
        '
        Me.tlpMain.ColumnCount = 2
        Me.tlpMain.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpMain.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 170.0!))
        Me.tlpMain.Controls.Add(Me.tlpTop, 0, 0)
        Me.tlpMain.Controls.Add(Me.tabMain, 0, 1)
        Me.tlpMain.Controls.Add(Me.tlpRight, 1, 1)
        Me.tlpMain.Location = New System.Drawing.Point(0, 0)
        Me.tlpMain.Margin = New System.Windows.Forms.Padding(0)
        Me.tlpMain.Name = "tlpMain"
        Me.tlpMain.RowCount = 1
        Me.tlpMain.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 28.0!))
        Me.tlpMain.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpMain.Size = New System.Drawing.Size(835, 686)
        Me.tlpMain.TabIndex = 42
        '
        'tlpTop
        '
        Me.tlpTop.ColumnCount = 1
        Me.tlpMain.SetColumnSpan(Me.tlpTop, 2)
        Me.tlpTop.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpTop.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.tlpTop.Controls.Add(Me.TableLayoutPanel5, 0, 0)
        Me.tlpTop.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tlpTop.Location = New System.Drawing.Point(0, 0)
        Me.tlpTop.Margin = New System.Windows.Forms.Padding(0)
        Me.tlpTop.Name = "tlpTop"
        Me.tlpTop.RowCount = 1
        Me.tlpTop.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpTop.Size = New System.Drawing.Size(835, 28)
        Me.tlpTop.TabIndex = 81
        '
        'TableLayoutPanel5
        '
        Me.TableLayoutPanel5.ColumnCount = 3
        Me.tlpTop.SetColumnSpan(Me.TableLayoutPanel5, 2)
        Me.TableLayoutPanel5.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 320.0!))
        Me.TableLayoutPanel5.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 150.0!))
        Me.TableLayoutPanel5.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel5.Controls.Add(Me.lblTicketID, 0, 0)
        Me.TableLayoutPanel5.Controls.Add(Me.panelSharePointSite, 2, 0)
        Me.TableLayoutPanel5.Controls.Add(Me.lblSPSite, 1, 0)
        Me.TableLayoutPanel5.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel5.Location = New System.Drawing.Point(3, 1)
        Me.TableLayoutPanel5.Margin = New System.Windows.Forms.Padding(3, 1, 0, 0)
        Me.TableLayoutPanel5.Name = "TableLayoutPanel5"
        Me.TableLayoutPanel5.RowCount = 1
        Me.TableLayoutPanel5.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel5.Size = New System.Drawing.Size(832, 27)
        Me.TableLayoutPanel5.TabIndex = 2
        Me.TableLayoutPanel5.TabStop = True
        '
        'lblTicketID
        '
        Me.lblTicketID.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblTicketID.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.lblTicketID.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblTicketID.Location = New System.Drawing.Point(3, 0)
        Me.lblTicketID.Name = "lblTicketID"
        Me.lblTicketID.Size = New System.Drawing.Size(314, 27)
        Me.lblTicketID.TabIndex = 6
        Me.lblTicketID.Text = "Ongoing Issue #123"
        Me.lblTicketID.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'panelSharePointSite
        '
        Me.panelSharePointSite.Controls.Add(Me.cboLists)
        Me.panelSharePointSite.Controls.Add(Me.txtSite)
        Me.panelSharePointSite.Dock = System.Windows.Forms.DockStyle.Fill
        Me.panelSharePointSite.Location = New System.Drawing.Point(470, 3)
        Me.panelSharePointSite.Margin = New System.Windows.Forms.Padding(0, 3, 3, 0)
        Me.panelSharePointSite.Name = "panelSharePointSite"
        Me.panelSharePointSite.Size = New System.Drawing.Size(359, 24)
        Me.panelSharePointSite.TabIndex = 14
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
        Me.cboLists.Margin = New System.Windows.Forms.Padding(3, 3, 3, 0)
        Me.cboLists.Name = "cboLists"
        Me.cboLists.Size = New System.Drawing.Size(359, 21)
        Me.cboLists.TabIndex = 2
        Me.cboLists.Visible = False
        '
        'txtSite
        '
        Me.txtSite.BackColor = System.Drawing.Color.AliceBlue
        Me.txtSite.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtSite.Location = New System.Drawing.Point(0, 0)
        Me.txtSite.Name = "txtSite"
        Me.txtSite.ReadOnly = True
        Me.txtSite.Size = New System.Drawing.Size(359, 20)
        Me.txtSite.TabIndex = 9
        '
        'lblSPSite
        '
        Me.lblSPSite.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblSPSite.Location = New System.Drawing.Point(323, 0)
        Me.lblSPSite.Name = "lblSPSite"
        Me.lblSPSite.Size = New System.Drawing.Size(144, 27)
        Me.lblSPSite.TabIndex = 58
        Me.lblSPSite.Text = "SharePoint Site/List"
        Me.lblSPSite.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'tlpRight
        '
        Me.tlpRight.ColumnCount = 1
        Me.tlpRight.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpRight.Controls.Add(Me.tblForms, 0, 18)
        Me.tlpRight.Controls.Add(Me.PanelColorReject, 0, 0)
        Me.tlpRight.Controls.Add(Me.cbSaveDraft, 0, 15)
        Me.tlpRight.Controls.Add(Me.panelReject, 0, 11)
        Me.tlpRight.Controls.Add(Me.cbRaiseUpdateIssue, 0, 3)
        Me.tlpRight.Controls.Add(Me.panelCompletedOngoing, 0, 1)
        Me.tlpRight.Controls.Add(Me.cmdReplyToCaller, 0, 9)
        Me.tlpRight.Controls.Add(Me.panelComplete, 0, 10)
        Me.tlpRight.Controls.Add(Me.lblAMT, 0, 21)
        Me.tlpRight.Controls.Add(Me.cbDeleteIssue, 0, 14)
        Me.tlpRight.Controls.Add(Me.panelTop, 0, 20)
        Me.tlpRight.Controls.Add(Me.cmdGenerateKB, 0, 13)
        Me.tlpRight.Controls.Add(Me.cmdChooseTechniciansFromList, 0, 5)
        Me.tlpRight.Controls.Add(Me.cmdFromSharePoint, 0, 7)
        Me.tlpRight.Controls.Add(Me.cmdChooseTechniciansFromGAL, 0, 6)
        Me.tlpRight.Controls.Add(Me.lblPickFrom, 0, 4)
        Me.tlpRight.Controls.Add(Me.cbExit, 0, 17)
        Me.tlpRight.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tlpRight.Location = New System.Drawing.Point(667, 28)
        Me.tlpRight.Margin = New System.Windows.Forms.Padding(2, 0, 0, 0)
        Me.tlpRight.Name = "tlpRight"
        Me.tlpRight.RowCount = 22
        Me.tlpRight.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.tlpRight.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.tlpRight.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 10.0!))
        Me.tlpRight.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 26.0!))
        Me.tlpRight.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 26.0!))
        Me.tlpRight.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 24.0!))
        Me.tlpRight.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 24.0!))
        Me.tlpRight.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 24.0!))
        Me.tlpRight.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 6.0!))
        Me.tlpRight.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 26.0!))
        Me.tlpRight.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 26.0!))
        Me.tlpRight.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 26.0!))
        Me.tlpRight.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 6.0!))
        Me.tlpRight.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 26.0!))
        Me.tlpRight.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 26.0!))
        Me.tlpRight.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 26.0!))
        Me.tlpRight.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 6.0!))
        Me.tlpRight.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 26.0!))
        Me.tlpRight.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 26.0!))
        Me.tlpRight.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpRight.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 82.0!))
        Me.tlpRight.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.tlpRight.Size = New System.Drawing.Size(168, 658)
        Me.tlpRight.TabIndex = 43
        '
        'tblForms
        '
        Me.tblForms.ColumnCount = 4
        Me.tblForms.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.tblForms.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 26.0!))
        Me.tblForms.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 26.0!))
        Me.tblForms.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.tblForms.Controls.Add(Me.cbRight, 2, 0)
        Me.tblForms.Controls.Add(Me.cbLeft, 1, 0)
        Me.tblForms.Location = New System.Drawing.Point(0, 376)
        Me.tblForms.Margin = New System.Windows.Forms.Padding(0, 2, 0, 0)
        Me.tblForms.Name = "tblForms"
        Me.tblForms.RowCount = 1
        Me.tblForms.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tblForms.Size = New System.Drawing.Size(168, 24)
        Me.tblForms.TabIndex = 83
        '
        'cbRight
        '
        Me.cbRight.Appearance = System.Windows.Forms.Appearance.Button
        Me.cbRight.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cbRight.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.cbRight.ImageIndex = 35
        Me.cbRight.ImageList = Me.il
        Me.cbRight.Location = New System.Drawing.Point(84, 0)
        Me.cbRight.Margin = New System.Windows.Forms.Padding(0)
        Me.cbRight.Name = "cbRight"
        Me.cbRight.Size = New System.Drawing.Size(26, 24)
        Me.cbRight.TabIndex = 1
        Me.cbRight.TabStop = True
        Me.cbRight.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.cbRight.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cbRight.UseVisualStyleBackColor = True
        '
        'cbLeft
        '
        Me.cbLeft.Appearance = System.Windows.Forms.Appearance.Button
        Me.cbLeft.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cbLeft.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.cbLeft.ImageIndex = 34
        Me.cbLeft.ImageList = Me.il
        Me.cbLeft.Location = New System.Drawing.Point(58, 0)
        Me.cbLeft.Margin = New System.Windows.Forms.Padding(0)
        Me.cbLeft.Name = "cbLeft"
        Me.cbLeft.Size = New System.Drawing.Size(26, 24)
        Me.cbLeft.TabIndex = 0
        Me.cbLeft.TabStop = True
        Me.cbLeft.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.cbLeft.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cbLeft.UseVisualStyleBackColor = True
        '
        'PanelColorReject
        '
        Me.PanelColorReject.Controls.Add(Me.lblRejected)
        Me.PanelColorReject.Controls.Add(Me.lblAccepted)
        Me.PanelColorReject.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PanelColorReject.Location = New System.Drawing.Point(0, 0)
        Me.PanelColorReject.Margin = New System.Windows.Forms.Padding(0, 0, 0, 1)
        Me.PanelColorReject.Name = "PanelColorReject"
        Me.PanelColorReject.Size = New System.Drawing.Size(168, 19)
        Me.PanelColorReject.TabIndex = 91
        '
        'lblRejected
        '
        Me.lblRejected.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.lblRejected.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblRejected.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblRejected.Location = New System.Drawing.Point(0, 0)
        Me.lblRejected.Margin = New System.Windows.Forms.Padding(0)
        Me.lblRejected.Name = "lblRejected"
        Me.lblRejected.Size = New System.Drawing.Size(168, 19)
        Me.lblRejected.TabIndex = 90
        Me.lblRejected.Text = "Rejected"
        Me.lblRejected.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblAccepted
        '
        Me.lblAccepted.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.lblAccepted.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblAccepted.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblAccepted.Location = New System.Drawing.Point(0, 0)
        Me.lblAccepted.Margin = New System.Windows.Forms.Padding(0)
        Me.lblAccepted.Name = "lblAccepted"
        Me.lblAccepted.Size = New System.Drawing.Size(168, 19)
        Me.lblAccepted.TabIndex = 92
        Me.lblAccepted.Text = "Accepted"
        Me.lblAccepted.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'panelReject
        '
        Me.panelReject.Controls.Add(Me.cmdReject)
        Me.panelReject.Controls.Add(Me.cmdAccept)
        Me.panelReject.Dock = System.Windows.Forms.DockStyle.Fill
        Me.panelReject.Location = New System.Drawing.Point(0, 232)
        Me.panelReject.Margin = New System.Windows.Forms.Padding(0)
        Me.panelReject.Name = "panelReject"
        Me.panelReject.Size = New System.Drawing.Size(168, 26)
        Me.panelReject.TabIndex = 95
        '
        'cmdReject
        '
        Me.cmdReject.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cmdReject.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.cmdReject.ImageKey = "Reject"
        Me.cmdReject.ImageList = Me.il
        Me.cmdReject.Location = New System.Drawing.Point(0, 0)
        Me.cmdReject.Margin = New System.Windows.Forms.Padding(0)
        Me.cmdReject.Name = "cmdReject"
        Me.cmdReject.Size = New System.Drawing.Size(168, 26)
        Me.cmdReject.TabIndex = 4
        Me.cmdReject.Text = "Reject"
        Me.cmdReject.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdReject.UseVisualStyleBackColor = True
        '
        'cmdAccept
        '
        Me.cmdAccept.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cmdAccept.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.cmdAccept.ImageKey = "Accept"
        Me.cmdAccept.ImageList = Me.il
        Me.cmdAccept.Location = New System.Drawing.Point(0, 0)
        Me.cmdAccept.Margin = New System.Windows.Forms.Padding(0)
        Me.cmdAccept.Name = "cmdAccept"
        Me.cmdAccept.Size = New System.Drawing.Size(168, 26)
        Me.cmdAccept.TabIndex = 91
        Me.cmdAccept.Text = "Accept"
        Me.cmdAccept.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdAccept.UseVisualStyleBackColor = True
        '
        'panelCompletedOngoing
        '
        Me.panelCompletedOngoing.Controls.Add(Me.lblOngoing)
        Me.panelCompletedOngoing.Controls.Add(Me.lblCompleted)
        Me.panelCompletedOngoing.Dock = System.Windows.Forms.DockStyle.Fill
        Me.panelCompletedOngoing.Location = New System.Drawing.Point(0, 20)
        Me.panelCompletedOngoing.Margin = New System.Windows.Forms.Padding(0, 0, 0, 1)
        Me.panelCompletedOngoing.Name = "panelCompletedOngoing"
        Me.panelCompletedOngoing.Size = New System.Drawing.Size(168, 19)
        Me.panelCompletedOngoing.TabIndex = 93
        '
        'lblOngoing
        '
        Me.lblOngoing.BackColor = System.Drawing.Color.Red
        Me.lblOngoing.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblOngoing.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblOngoing.Location = New System.Drawing.Point(0, 0)
        Me.lblOngoing.Margin = New System.Windows.Forms.Padding(0)
        Me.lblOngoing.Name = "lblOngoing"
        Me.lblOngoing.Size = New System.Drawing.Size(168, 19)
        Me.lblOngoing.TabIndex = 92
        Me.lblOngoing.Text = "Ongoing"
        Me.lblOngoing.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblCompleted
        '
        Me.lblCompleted.BackColor = System.Drawing.Color.LimeGreen
        Me.lblCompleted.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblCompleted.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblCompleted.Location = New System.Drawing.Point(0, 0)
        Me.lblCompleted.Margin = New System.Windows.Forms.Padding(0)
        Me.lblCompleted.Name = "lblCompleted"
        Me.lblCompleted.Size = New System.Drawing.Size(168, 19)
        Me.lblCompleted.TabIndex = 91
        Me.lblCompleted.Text = "Completed"
        Me.lblCompleted.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'cmdReplyToCaller
        '
        Me.cmdReplyToCaller.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cmdReplyToCaller.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.cmdReplyToCaller.ImageKey = "email_edit"
        Me.cmdReplyToCaller.ImageList = Me.il
        Me.cmdReplyToCaller.Location = New System.Drawing.Point(0, 180)
        Me.cmdReplyToCaller.Margin = New System.Windows.Forms.Padding(0)
        Me.cmdReplyToCaller.Name = "cmdReplyToCaller"
        Me.cmdReplyToCaller.Size = New System.Drawing.Size(168, 26)
        Me.cmdReplyToCaller.TabIndex = 3
        Me.cmdReplyToCaller.Text = "Reply to Caller"
        Me.cmdReplyToCaller.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdReplyToCaller.UseVisualStyleBackColor = True
        '
        'panelComplete
        '
        Me.panelComplete.Controls.Add(Me.cmdMarkComplete)
        Me.panelComplete.Controls.Add(Me.cmdReOpen)
        Me.panelComplete.Dock = System.Windows.Forms.DockStyle.Fill
        Me.panelComplete.Location = New System.Drawing.Point(0, 206)
        Me.panelComplete.Margin = New System.Windows.Forms.Padding(0)
        Me.panelComplete.Name = "panelComplete"
        Me.panelComplete.Size = New System.Drawing.Size(168, 26)
        Me.panelComplete.TabIndex = 94
        '
        'cmdMarkComplete
        '
        Me.cmdMarkComplete.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cmdMarkComplete.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.cmdMarkComplete.ImageKey = "ResolvedIssue"
        Me.cmdMarkComplete.ImageList = Me.il
        Me.cmdMarkComplete.Location = New System.Drawing.Point(0, 0)
        Me.cmdMarkComplete.Margin = New System.Windows.Forms.Padding(0)
        Me.cmdMarkComplete.Name = "cmdMarkComplete"
        Me.cmdMarkComplete.Size = New System.Drawing.Size(168, 26)
        Me.cmdMarkComplete.TabIndex = 4
        Me.cmdMarkComplete.Text = "Mark Complete"
        Me.cmdMarkComplete.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdMarkComplete.UseVisualStyleBackColor = True
        '
        'cmdReOpen
        '
        Me.cmdReOpen.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cmdReOpen.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.cmdReOpen.ImageKey = "Reopen"
        Me.cmdReOpen.ImageList = Me.il
        Me.cmdReOpen.Location = New System.Drawing.Point(0, 0)
        Me.cmdReOpen.Margin = New System.Windows.Forms.Padding(0)
        Me.cmdReOpen.Name = "cmdReOpen"
        Me.cmdReOpen.Size = New System.Drawing.Size(168, 26)
        Me.cmdReOpen.TabIndex = 90
        Me.cmdReOpen.Text = "ReOpen"
        Me.cmdReOpen.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdReOpen.UseVisualStyleBackColor = True
        '
        'lblAMT
        '
        Me.lblAMT.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblAMT.Location = New System.Drawing.Point(3, 638)
        Me.lblAMT.Name = "lblAMT"
        Me.lblAMT.Size = New System.Drawing.Size(162, 20)
        Me.lblAMT.TabIndex = 74
        Me.lblAMT.TabStop = True
        Me.lblAMT.Text = "www.peldenor.com"
        Me.lblAMT.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'panelTop
        '
        Me.panelTop.Controls.Add(Me.picAMT)
        Me.panelTop.Controls.Add(Me.picMy)
        Me.panelTop.Dock = System.Windows.Forms.DockStyle.Fill
        Me.panelTop.Location = New System.Drawing.Point(0, 556)
        Me.panelTop.Margin = New System.Windows.Forms.Padding(0)
        Me.panelTop.Name = "panelTop"
        Me.panelTop.Size = New System.Drawing.Size(168, 82)
        Me.panelTop.TabIndex = 0
        '
        'picAMT
        '
        Me.picAMT.Dock = System.Windows.Forms.DockStyle.Fill
        Me.picAMT.Image = CType(resources.GetObject("picAMT.Image"), System.Drawing.Image)
        Me.picAMT.Location = New System.Drawing.Point(0, 0)
        Me.picAMT.Margin = New System.Windows.Forms.Padding(0)
        Me.picAMT.Name = "picAMT"
        Me.picAMT.Size = New System.Drawing.Size(168, 82)
        Me.picAMT.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.picAMT.TabIndex = 5
        Me.picAMT.TabStop = False
        '
        'picMy
        '
        Me.picMy.Dock = System.Windows.Forms.DockStyle.Fill
        Me.picMy.Location = New System.Drawing.Point(0, 0)
        Me.picMy.Name = "picMy"
        Me.picMy.Size = New System.Drawing.Size(168, 82)
        Me.picMy.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.picMy.TabIndex = 37
        Me.picMy.TabStop = False
        Me.picMy.Visible = False
        '
        'cmdGenerateKB
        '
        Me.cmdGenerateKB.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cmdGenerateKB.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.cmdGenerateKB.ImageKey = "newKB"
        Me.cmdGenerateKB.ImageList = Me.il
        Me.cmdGenerateKB.Location = New System.Drawing.Point(0, 264)
        Me.cmdGenerateKB.Margin = New System.Windows.Forms.Padding(0)
        Me.cmdGenerateKB.Name = "cmdGenerateKB"
        Me.cmdGenerateKB.Size = New System.Drawing.Size(168, 26)
        Me.cmdGenerateKB.TabIndex = 2
        Me.cmdGenerateKB.Text = "Generate KB"
        Me.cmdGenerateKB.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdGenerateKB.UseVisualStyleBackColor = True
        '
        'cmdChooseTechniciansFromGAL
        '
        Me.cmdChooseTechniciansFromGAL.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cmdChooseTechniciansFromGAL.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdChooseTechniciansFromGAL.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.cmdChooseTechniciansFromGAL.ImageKey = "ChooseExchangeUserBook.gif"
        Me.cmdChooseTechniciansFromGAL.ImageList = Me.il
        Me.cmdChooseTechniciansFromGAL.Location = New System.Drawing.Point(0, 126)
        Me.cmdChooseTechniciansFromGAL.Margin = New System.Windows.Forms.Padding(0)
        Me.cmdChooseTechniciansFromGAL.Name = "cmdChooseTechniciansFromGAL"
        Me.cmdChooseTechniciansFromGAL.Size = New System.Drawing.Size(168, 24)
        Me.cmdChooseTechniciansFromGAL.TabIndex = 76
        Me.cmdChooseTechniciansFromGAL.Text = "From GAL"
        Me.cmdChooseTechniciansFromGAL.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdChooseTechniciansFromGAL.UseVisualStyleBackColor = True
        '
        'lblPickFrom
        '
        Me.lblPickFrom.AutoSize = True
        Me.lblPickFrom.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblPickFrom.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.lblPickFrom.ForeColor = System.Drawing.SystemColors.ControlDarkDark
        Me.lblPickFrom.Location = New System.Drawing.Point(3, 76)
        Me.lblPickFrom.Margin = New System.Windows.Forms.Padding(3, 0, 3, 1)
        Me.lblPickFrom.Name = "lblPickFrom"
        Me.lblPickFrom.Size = New System.Drawing.Size(162, 25)
        Me.lblPickFrom.TabIndex = 77
        Me.lblPickFrom.Text = "Choose Technicians"
        Me.lblPickFrom.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'adxTicketForm
        '
        Me.ClientSize = New System.Drawing.Size(840, 694)
        Me.Controls.Add(Me.tlpMain)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Location = New System.Drawing.Point(0, 0)
        Me.Name = "adxTicketForm"
        Me.Text = "Ticket"
        Me.tabMain.ResumeLayout(False)
        Me.tabIssueInfo.ResumeLayout(False)
        Me.tlpIssue.ResumeLayout(False)
        Me.panelCustomFields.ResumeLayout(False)
        Me.picNoCF.ResumeLayout(False)
        CType(Me.fps, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.fps_Sheet1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tlpIssueTop.ResumeLayout(False)
        Me.tlpIssueInfo.ResumeLayout(False)
        Me.tlpIssueInfo.PerformLayout()
        Me.panelPhone.ResumeLayout(False)
        Me.panelPhone.PerformLayout()
        Me.panelCompany.ResumeLayout(False)
        Me.panelCompany.PerformLayout()
        Me.panelMobile.ResumeLayout(False)
        Me.panelMobile.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.tlpCallerName.ResumeLayout(False)
        Me.tlpCallerName.PerformLayout()
        Me.tlpCallerEmail.ResumeLayout(False)
        Me.tlpCallerEmail.PerformLayout()
        Me.tlpApplyDefaultCaller.ResumeLayout(False)
        Me.tlpCallerTechInfo.ResumeLayout(False)
        Me.tlpDueDate.ResumeLayout(False)
        Me.panelImportance.ResumeLayout(False)
        Me.panelImportance.PerformLayout()
        Me.panelRespondByDate.ResumeLayout(False)
        Me.panelRespondByDate.PerformLayout()
        Me.tlpRespondByDate.ResumeLayout(False)
        Me.tlpTechnicians.ResumeLayout(False)
        Me.TableLayoutPanel3.ResumeLayout(False)
        Me.panelSLA.ResumeLayout(False)
        Me.panelSLA.PerformLayout()
        Me.Panel9.ResumeLayout(False)
        Me.frameRateC.ResumeLayout(False)
        Me.frameRate.ResumeLayout(False)
        Me.frameRate.PerformLayout()
        Me.frameTimeSpentC.ResumeLayout(False)
        Me.frameTimeSpent.ResumeLayout(False)
        Me.frameTimeSpent.PerformLayout()
        Me.tlpApplyDefaultType.ResumeLayout(False)
        Me.Panel6.ResumeLayout(False)
        Me.Panel5.ResumeLayout(False)
        Me.tabRelatedIssues.ResumeLayout(False)
        Me.tlpRelatedCases.ResumeLayout(False)
        Me.panelRelatedCasesTop.ResumeLayout(False)
        Me.tabKB.ResumeLayout(False)
        Me.tlpKBArticles.Panel1.ResumeLayout(False)
        Me.tlpKBArticles.Panel2.ResumeLayout(False)
        CType(Me.tlpKBArticles, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tlpKBArticles.ResumeLayout(False)
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.Panel10.ResumeLayout(False)
        Me.TableLayoutPanel2.ResumeLayout(False)
        Me.Panel11.ResumeLayout(False)
        Me.panelKBPreview.ResumeLayout(False)
        Me.tlpMain.ResumeLayout(False)
        Me.tlpTop.ResumeLayout(False)
        Me.TableLayoutPanel5.ResumeLayout(False)
        Me.panelSharePointSite.ResumeLayout(False)
        Me.panelSharePointSite.PerformLayout()
        Me.tlpRight.ResumeLayout(False)
        Me.tlpRight.PerformLayout()
        Me.tblForms.ResumeLayout(False)
        Me.PanelColorReject.ResumeLayout(False)
        Me.panelReject.ResumeLayout(False)
        Me.panelCompletedOngoing.ResumeLayout(False)
        Me.panelComplete.ResumeLayout(False)
        Me.panelTop.ResumeLayout(False)
        CType(Me.picAMT, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picMy, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
