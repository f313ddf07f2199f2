Partial Class frmSearch
    Inherits System.Windows.Forms.Form

    'NOTA: la procedura che segue è richiesta da Progettazione Windows Form
    'Può essere modificata in Progettazione Windows Form. 
    'Non modificarla mediante l'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmSearch))
        Dim CBlendItems1 As AMTWebEditNET.cBlendItems = New AMTWebEditNET.cBlendItems()
        Dim CFocalPoints1 As AMTWebEditNET.cFocalPoints = New AMTWebEditNET.cFocalPoints()
        Me.tSearchLayout = New System.Windows.Forms.TableLayoutPanel()
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
        Me.tsTotal = New System.Windows.Forms.ToolStripStatusLabel()
        Me.tsOngoing = New System.Windows.Forms.ToolStripStatusLabel()
        Me.tsColorResponseTimeLapse = New System.Windows.Forms.ToolStripStatusLabel()
        Me.tsColorDueTimeLapse = New System.Windows.Forms.ToolStripStatusLabel()
        Me.tsColorSLABreachResponseTime = New System.Windows.Forms.ToolStripStatusLabel()
        Me.tsColorSLABreachDueTime = New System.Windows.Forms.ToolStripStatusLabel()
        Me.tsColorResolved = New System.Windows.Forms.ToolStripStatusLabel()
        Me.tsColorRejected = New System.Windows.Forms.ToolStripStatusLabel()
        Me.tsWarning = New System.Windows.Forms.ToolStripStatusLabel()
        Me.panelTop = New System.Windows.Forms.Panel()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.panelScope = New System.Windows.Forms.Panel()
        Me.optScopeMyTickets = New System.Windows.Forms.RadioButton()
        Me.lblScope = New System.Windows.Forms.Label()
        Me.optScopeAllTickets = New System.Windows.Forms.RadioButton()
        Me.FrameImportance = New System.Windows.Forms.GroupBox()
        Me.lblImportance = New System.Windows.Forms.Label()
        Me.cmbImportance = New System.Windows.Forms.ComboBox()
        Me.FrameCompany = New System.Windows.Forms.GroupBox()
        Me.lblCompany = New System.Windows.Forms.Label()
        Me.cmbCompany = New System.Windows.Forms.ComboBox()
        Me.FrameServiceLevel = New System.Windows.Forms.GroupBox()
        Me.lblServiceLevel = New System.Windows.Forms.Label()
        Me.cmbSLA = New System.Windows.Forms.ComboBox()
        Me.panelFilterDateOn = New System.Windows.Forms.Panel()
        Me.lblOn = New System.Windows.Forms.Label()
        Me.dtOn = New System.Windows.Forms.DateTimePicker()
        Me.pb = New AMTWebEditNET.ProgBarPlus()
        Me.panelFilterDateBetween = New System.Windows.Forms.Panel()
        Me.lblTo = New System.Windows.Forms.Label()
        Me.lblFrom = New System.Windows.Forms.Label()
        Me.dtEnd = New System.Windows.Forms.DateTimePicker()
        Me.dtStart = New System.Windows.Forms.DateTimePicker()
        Me.FrameCustomListsParentChild = New System.Windows.Forms.GroupBox()
        Me.lblChild = New System.Windows.Forms.Label()
        Me.cboCLChild = New System.Windows.Forms.ComboBox()
        Me.lblListParent = New System.Windows.Forms.Label()
        Me.cboCLField = New System.Windows.Forms.ComboBox()
        Me.cboCLParent = New System.Windows.Forms.ComboBox()
        Me.lblSelectTimePeriod = New System.Windows.Forms.Label()
        Me.cmbReportType = New System.Windows.Forms.ComboBox()
        Me.cmbGroupBy = New System.Windows.Forms.ComboBox()
        Me.lblGroupBy = New System.Windows.Forms.Label()
        Me.cboTimePeriod = New System.Windows.Forms.ComboBox()
        Me.lblSpecifyReportType = New System.Windows.Forms.Label()
        Me.FrameKeyword = New System.Windows.Forms.GroupBox()
        Me.txtKeyword = New System.Windows.Forms.TextBox()
        Me.frameTechnicians = New System.Windows.Forms.GroupBox()
        Me.lblName = New System.Windows.Forms.Label()
        Me.cmbTechnicians = New System.Windows.Forms.ComboBox()
        Me.lblSearchBy = New System.Windows.Forms.Label()
        Me.FrameProblem = New System.Windows.Forms.GroupBox()
        Me.lblType = New System.Windows.Forms.Label()
        Me.lblCategory = New System.Windows.Forms.Label()
        Me.cmbType = New System.Windows.Forms.ComboBox()
        Me.cmbCategory = New System.Windows.Forms.ComboBox()
        Me.cmbSearchFields = New System.Windows.Forms.ComboBox()
        Me.frameTimeSpent = New System.Windows.Forms.GroupBox()
        Me.txtTimeSpentValue = New System.Windows.Forms.TextBox()
        Me.cboOperators = New System.Windows.Forms.ComboBox()
        Me.FrameCustomFields = New System.Windows.Forms.GroupBox()
        Me.lblValue = New System.Windows.Forms.Label()
        Me.lblField = New System.Windows.Forms.Label()
        Me.cboCustomFieldNames = New System.Windows.Forms.ComboBox()
        Me.cboCustomFieldValue = New System.Windows.Forms.ComboBox()
        Me.FrameStatus = New System.Windows.Forms.GroupBox()
        Me.lblStatus = New System.Windows.Forms.Label()
        Me.cmbStatus = New System.Windows.Forms.ComboBox()
        Me.cmbSharePointLists = New CheckComboBoxTest.CheckedComboBox()
        Me.lblCaseType = New System.Windows.Forms.Label()
        Me.cmdReset = New System.Windows.Forms.Button()
        Me.cmdSearch = New System.Windows.Forms.Button()
        Me.cmbSharePointListsWIN7 = New System.Windows.Forms.ComboBox()
        Me.lvResult = New System.Windows.Forms.ListView()
        Me.ilSearch = New System.Windows.Forms.ImageList(Me.components)
        Me.tb = New System.Windows.Forms.ToolStrip()
        Me.cmdReply = New System.Windows.Forms.ToolStripButton()
        Me.sepReply = New System.Windows.Forms.ToolStripSeparator()
        Me.cmdReplyWithAKB = New System.Windows.Forms.ToolStripButton()
        Me.sepReplyKB = New System.Windows.Forms.ToolStripSeparator()
        Me.cmdForward = New System.Windows.Forms.ToolStripButton()
        Me.sepForward = New System.Windows.Forms.ToolStripSeparator()
        Me.cmdEdit = New System.Windows.Forms.ToolStripButton()
        Me.sepEdit = New System.Windows.Forms.ToolStripSeparator()
        Me.cmdResolved = New System.Windows.Forms.ToolStripButton()
        Me.sepResolved = New System.Windows.Forms.ToolStripSeparator()
        Me.cmdReopen = New System.Windows.Forms.ToolStripButton()
        Me.sepReOpen = New System.Windows.Forms.ToolStripSeparator()
        Me.cmdReject = New System.Windows.Forms.ToolStripButton()
        Me.sepRejected = New System.Windows.Forms.ToolStripSeparator()
        Me.cmdDelete = New System.Windows.Forms.ToolStripButton()
        Me.sepDelete = New System.Windows.Forms.ToolStripSeparator()
        Me.cmdOpenInBrowser = New System.Windows.Forms.ToolStripButton()
        Me.sepBrowser = New System.Windows.Forms.ToolStripSeparator()
        Me.cmdExport = New System.Windows.Forms.ToolStripSplitButton()
        Me.ExportAsWebPageHTMLToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ExportAsPlainTextTXTToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ExportAsXMLToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ExportAsExcelSheetXLSToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ExportAsExcel20072013XLSXToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ExportAsXPSDocumentToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ExportAsSingleArchivedWebpageMHTToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ExportAsWordDocument972003DOCToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ExportAsWordDocument20072010DOCXToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ExportAsRichTextRTFToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ExportAsOpenOfficeDocumentODTToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.sepExport = New System.Windows.Forms.ToolStripSeparator()
        Me.cmdPrint = New System.Windows.Forms.ToolStripButton()
        Me.sepPrint = New System.Windows.Forms.ToolStripSeparator()
        Me.cmdColumns = New System.Windows.Forms.ToolStripButton()
        Me.fps = New FarPoint.Win.Spread.FpSpread()
        Me.fps_Sheet1 = New FarPoint.Win.Spread.SheetView()
        Me.FBD = New System.Windows.Forms.FolderBrowserDialog()
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog()
        Me.wwwReportEditor = New AMTWebEditNET.HTMLEditor()
        Me.TimerSearch = New System.Windows.Forms.Timer(Me.components)
        Me.cmdConfirm = New System.Windows.Forms.Button()
        Me.cmdCancel = New System.Windows.Forms.Button()
        Me.tlpAddToTicket = New System.Windows.Forms.TableLayoutPanel()
        Me.lblOutcome = New System.Windows.Forms.Label()
        Me.cmdChooseFieldsAddToTicket = New System.Windows.Forms.Button()
        Me.tabMain = New System.Windows.Forms.TabControl()
        Me.tbList = New System.Windows.Forms.TabPage()
        Me.tbHTML = New System.Windows.Forms.TabPage()
        Me.webBrowser = New System.Windows.Forms.WebBrowser()
        Me.tbHTMLEditable = New System.Windows.Forms.TabPage()
        Me.tbGrid = New System.Windows.Forms.TabPage()
        Me.tlpSummaryReportToolbar = New System.Windows.Forms.TableLayoutPanel()
        Me.cmdPrintReport = New System.Windows.Forms.Button()
        Me.cmdExportToFileReport = New System.Windows.Forms.Button()
        Me.cmdChooseFieldsReport = New System.Windows.Forms.Button()
        Me.cmdExitReport = New System.Windows.Forms.Button()
        Me.cmsExportReport = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.ExportToExcel20072013xlsxToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Excel932003xlsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.Word20072013docxToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Word932003docToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.AdobePDFpdfToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.MicrosoftXPSxpsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.PlainTexttxtToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.RichTextrtfToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.WebPagehtmToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.XMLxmlToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmsEdit = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.cmdReplyM = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmdReplyWithAKBM = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmdForwardM = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripSeparator()
        Me.cmdEditM = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmdResolvedM = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmdReopenM = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmdRejectM = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmdDeleteM = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem2 = New System.Windows.Forms.ToolStripSeparator()
        Me.cmdOpenInBrowserM = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmdPrintM = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmdExportM = New System.Windows.Forms.ToolStripMenuItem()
        Me.AsAdobePDFToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AsXPSDocumentToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AsExcel972003DocumentToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AsExcel20072016DocumentToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AsWord972003DocumentdocToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AsWord20072016DocumentdocxToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AsRichTextrtfToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AsOpenOfficeDocumentodtToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AsXMLxmlToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AsWebpagehtmToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AsArchivedWebpagemhtToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AsPlainTexttxtToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.tSearchLayout.SuspendLayout()
        Me.StatusStrip1.SuspendLayout()
        Me.panelTop.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.panelScope.SuspendLayout()
        Me.FrameImportance.SuspendLayout()
        Me.FrameCompany.SuspendLayout()
        Me.FrameServiceLevel.SuspendLayout()
        Me.panelFilterDateOn.SuspendLayout()
        Me.panelFilterDateBetween.SuspendLayout()
        Me.FrameCustomListsParentChild.SuspendLayout()
        Me.FrameKeyword.SuspendLayout()
        Me.frameTechnicians.SuspendLayout()
        Me.FrameProblem.SuspendLayout()
        Me.frameTimeSpent.SuspendLayout()
        Me.FrameCustomFields.SuspendLayout()
        Me.FrameStatus.SuspendLayout()
        Me.tb.SuspendLayout()
        CType(Me.fps, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.fps_Sheet1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tlpAddToTicket.SuspendLayout()
        Me.tabMain.SuspendLayout()
        Me.tbHTML.SuspendLayout()
        Me.tbHTMLEditable.SuspendLayout()
        Me.tbGrid.SuspendLayout()
        Me.tlpSummaryReportToolbar.SuspendLayout()
        Me.cmsExportReport.SuspendLayout()
        Me.cmsEdit.SuspendLayout()
        Me.SuspendLayout()
        '
        'tSearchLayout
        '
        Me.tSearchLayout.ColumnCount = 1
        Me.tSearchLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tSearchLayout.Controls.Add(Me.StatusStrip1, 0, 3)
        Me.tSearchLayout.Controls.Add(Me.panelTop, 0, 0)
        Me.tSearchLayout.Controls.Add(Me.lvResult, 0, 2)
        Me.tSearchLayout.Controls.Add(Me.tb, 0, 1)
        Me.tSearchLayout.Location = New System.Drawing.Point(0, 0)
        Me.tSearchLayout.Name = "tSearchLayout"
        Me.tSearchLayout.RowCount = 4
        Me.tSearchLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 132.0!))
        Me.tSearchLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 30.0!))
        Me.tSearchLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tSearchLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 24.0!))
        Me.tSearchLayout.Size = New System.Drawing.Size(819, 682)
        Me.tSearchLayout.TabIndex = 43
        '
        'StatusStrip1
        '
        Me.StatusStrip1.GripStyle = System.Windows.Forms.ToolStripGripStyle.Visible
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsTotal, Me.tsOngoing, Me.tsColorResponseTimeLapse, Me.tsColorDueTimeLapse, Me.tsColorSLABreachResponseTime, Me.tsColorSLABreachDueTime, Me.tsColorResolved, Me.tsColorRejected, Me.tsWarning})
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 658)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Size = New System.Drawing.Size(819, 24)
        Me.StatusStrip1.TabIndex = 46
        Me.StatusStrip1.Text = "StatusStrip1"
        '
        'tsTotal
        '
        Me.tsTotal.BorderStyle = System.Windows.Forms.Border3DStyle.Raised
        Me.tsTotal.Name = "tsTotal"
        Me.tsTotal.Size = New System.Drawing.Size(0, 19)
        '
        'tsOngoing
        '
        Me.tsOngoing.BorderSides = System.Windows.Forms.ToolStripStatusLabelBorderSides.All
        Me.tsOngoing.Image = CType(resources.GetObject("tsOngoing.Image"), System.Drawing.Image)
        Me.tsOngoing.Name = "tsOngoing"
        Me.tsOngoing.Size = New System.Drawing.Size(20, 19)
        '
        'tsColorResponseTimeLapse
        '
        Me.tsColorResponseTimeLapse.BackColor = System.Drawing.Color.PeachPuff
        Me.tsColorResponseTimeLapse.BorderSides = System.Windows.Forms.ToolStripStatusLabelBorderSides.All
        Me.tsColorResponseTimeLapse.Name = "tsColorResponseTimeLapse"
        Me.tsColorResponseTimeLapse.Size = New System.Drawing.Size(124, 19)
        Me.tsColorResponseTimeLapse.Text = "Response Time Lapse"
        '
        'tsColorDueTimeLapse
        '
        Me.tsColorDueTimeLapse.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.tsColorDueTimeLapse.BorderSides = System.Windows.Forms.ToolStripStatusLabelBorderSides.All
        Me.tsColorDueTimeLapse.Name = "tsColorDueTimeLapse"
        Me.tsColorDueTimeLapse.Size = New System.Drawing.Size(95, 19)
        Me.tsColorDueTimeLapse.Text = "Due Time Lapse"
        '
        'tsColorSLABreachResponseTime
        '
        Me.tsColorSLABreachResponseTime.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.tsColorSLABreachResponseTime.BorderSides = System.Windows.Forms.ToolStripStatusLabelBorderSides.All
        Me.tsColorSLABreachResponseTime.Name = "tsColorSLABreachResponseTime"
        Me.tsColorSLABreachResponseTime.Size = New System.Drawing.Size(153, 19)
        Me.tsColorSLABreachResponseTime.Text = "SLA Breach Response Time"
        '
        'tsColorSLABreachDueTime
        '
        Me.tsColorSLABreachDueTime.BackColor = System.Drawing.Color.Red
        Me.tsColorSLABreachDueTime.BorderSides = System.Windows.Forms.ToolStripStatusLabelBorderSides.All
        Me.tsColorSLABreachDueTime.Name = "tsColorSLABreachDueTime"
        Me.tsColorSLABreachDueTime.Size = New System.Drawing.Size(124, 19)
        Me.tsColorSLABreachDueTime.Text = "SLA Breach Due Time"
        '
        'tsColorResolved
        '
        Me.tsColorResolved.BackColor = System.Drawing.Color.PaleGreen
        Me.tsColorResolved.BorderSides = System.Windows.Forms.ToolStripStatusLabelBorderSides.All
        Me.tsColorResolved.Name = "tsColorResolved"
        Me.tsColorResolved.Size = New System.Drawing.Size(58, 19)
        Me.tsColorResolved.Text = "Resolved"
        '
        'tsColorRejected
        '
        Me.tsColorRejected.BackColor = System.Drawing.Color.Gold
        Me.tsColorRejected.BorderSides = System.Windows.Forms.ToolStripStatusLabelBorderSides.All
        Me.tsColorRejected.Name = "tsColorRejected"
        Me.tsColorRejected.Size = New System.Drawing.Size(56, 19)
        Me.tsColorRejected.Text = "Rejected"
        '
        'tsWarning
        '
        Me.tsWarning.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.tsWarning.ForeColor = System.Drawing.Color.Red
        Me.tsWarning.Name = "tsWarning"
        Me.tsWarning.Size = New System.Drawing.Size(55, 19)
        Me.tsWarning.Text = "Warning:"
        '
        'panelTop
        '
        Me.panelTop.Controls.Add(Me.Panel2)
        Me.panelTop.Controls.Add(Me.cmbSharePointLists)
        Me.panelTop.Controls.Add(Me.lblCaseType)
        Me.panelTop.Controls.Add(Me.cmdReset)
        Me.panelTop.Controls.Add(Me.cmdSearch)
        Me.panelTop.Controls.Add(Me.cmbSharePointListsWIN7)
        Me.panelTop.Dock = System.Windows.Forms.DockStyle.Fill
        Me.panelTop.Location = New System.Drawing.Point(3, 3)
        Me.panelTop.Name = "panelTop"
        Me.panelTop.Size = New System.Drawing.Size(813, 126)
        Me.panelTop.TabIndex = 45
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.panelScope)
        Me.Panel2.Controls.Add(Me.FrameImportance)
        Me.Panel2.Controls.Add(Me.FrameCompany)
        Me.Panel2.Controls.Add(Me.FrameServiceLevel)
        Me.Panel2.Controls.Add(Me.panelFilterDateOn)
        Me.Panel2.Controls.Add(Me.pb)
        Me.Panel2.Controls.Add(Me.panelFilterDateBetween)
        Me.Panel2.Controls.Add(Me.FrameCustomListsParentChild)
        Me.Panel2.Controls.Add(Me.lblSelectTimePeriod)
        Me.Panel2.Controls.Add(Me.cmbReportType)
        Me.Panel2.Controls.Add(Me.cmbGroupBy)
        Me.Panel2.Controls.Add(Me.lblGroupBy)
        Me.Panel2.Controls.Add(Me.cboTimePeriod)
        Me.Panel2.Controls.Add(Me.lblSpecifyReportType)
        Me.Panel2.Controls.Add(Me.FrameKeyword)
        Me.Panel2.Controls.Add(Me.frameTechnicians)
        Me.Panel2.Controls.Add(Me.lblSearchBy)
        Me.Panel2.Controls.Add(Me.FrameProblem)
        Me.Panel2.Controls.Add(Me.cmbSearchFields)
        Me.Panel2.Controls.Add(Me.frameTimeSpent)
        Me.Panel2.Controls.Add(Me.FrameCustomFields)
        Me.Panel2.Controls.Add(Me.FrameStatus)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel2.Location = New System.Drawing.Point(0, 0)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(813, 99)
        Me.Panel2.TabIndex = 59
        '
        'panelScope
        '
        Me.panelScope.Controls.Add(Me.optScopeMyTickets)
        Me.panelScope.Controls.Add(Me.lblScope)
        Me.panelScope.Controls.Add(Me.optScopeAllTickets)
        Me.panelScope.Location = New System.Drawing.Point(349, 79)
        Me.panelScope.Name = "panelScope"
        Me.panelScope.Size = New System.Drawing.Size(438, 22)
        Me.panelScope.TabIndex = 72
        '
        'optScopeMyTickets
        '
        Me.optScopeMyTickets.AutoSize = True
        Me.optScopeMyTickets.Location = New System.Drawing.Point(261, 0)
        Me.optScopeMyTickets.Name = "optScopeMyTickets"
        Me.optScopeMyTickets.Size = New System.Drawing.Size(100, 17)
        Me.optScopeMyTickets.TabIndex = 9
        Me.optScopeMyTickets.TabStop = True
        Me.optScopeMyTickets.Text = "My Tickets Only"
        Me.optScopeMyTickets.UseVisualStyleBackColor = True
        '
        'lblScope
        '
        Me.lblScope.Location = New System.Drawing.Point(3, 0)
        Me.lblScope.Name = "lblScope"
        Me.lblScope.Size = New System.Drawing.Size(118, 17)
        Me.lblScope.TabIndex = 66
        Me.lblScope.Text = "Scope"
        Me.lblScope.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'optScopeAllTickets
        '
        Me.optScopeAllTickets.AutoSize = True
        Me.optScopeAllTickets.Location = New System.Drawing.Point(127, 0)
        Me.optScopeAllTickets.Name = "optScopeAllTickets"
        Me.optScopeAllTickets.Size = New System.Drawing.Size(72, 17)
        Me.optScopeAllTickets.TabIndex = 8
        Me.optScopeAllTickets.TabStop = True
        Me.optScopeAllTickets.Text = "All Tickets"
        Me.optScopeAllTickets.UseVisualStyleBackColor = True
        '
        'FrameImportance
        '
        Me.FrameImportance.Controls.Add(Me.lblImportance)
        Me.FrameImportance.Controls.Add(Me.cmbImportance)
        Me.FrameImportance.Location = New System.Drawing.Point(349, 530)
        Me.FrameImportance.Name = "FrameImportance"
        Me.FrameImportance.Size = New System.Drawing.Size(467, 44)
        Me.FrameImportance.TabIndex = 71
        Me.FrameImportance.TabStop = False
        '
        'lblImportance
        '
        Me.lblImportance.Location = New System.Drawing.Point(3, 17)
        Me.lblImportance.Name = "lblImportance"
        Me.lblImportance.Size = New System.Drawing.Size(105, 21)
        Me.lblImportance.TabIndex = 10
        Me.lblImportance.Text = "Importance"
        Me.lblImportance.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'cmbImportance
        '
        Me.cmbImportance.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.cmbImportance.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cmbImportance.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbImportance.FormattingEnabled = True
        Me.cmbImportance.Location = New System.Drawing.Point(114, 17)
        Me.cmbImportance.Name = "cmbImportance"
        Me.cmbImportance.Size = New System.Drawing.Size(215, 21)
        Me.cmbImportance.TabIndex = 11
        '
        'FrameCompany
        '
        Me.FrameCompany.Controls.Add(Me.lblCompany)
        Me.FrameCompany.Controls.Add(Me.cmbCompany)
        Me.FrameCompany.Location = New System.Drawing.Point(349, 480)
        Me.FrameCompany.Name = "FrameCompany"
        Me.FrameCompany.Size = New System.Drawing.Size(467, 44)
        Me.FrameCompany.TabIndex = 70
        Me.FrameCompany.TabStop = False
        '
        'lblCompany
        '
        Me.lblCompany.Location = New System.Drawing.Point(3, 17)
        Me.lblCompany.Name = "lblCompany"
        Me.lblCompany.Size = New System.Drawing.Size(105, 21)
        Me.lblCompany.TabIndex = 10
        Me.lblCompany.Text = "Company"
        Me.lblCompany.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'cmbCompany
        '
        Me.cmbCompany.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.cmbCompany.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cmbCompany.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbCompany.FormattingEnabled = True
        Me.cmbCompany.Location = New System.Drawing.Point(114, 17)
        Me.cmbCompany.Name = "cmbCompany"
        Me.cmbCompany.Size = New System.Drawing.Size(215, 21)
        Me.cmbCompany.TabIndex = 11
        '
        'FrameServiceLevel
        '
        Me.FrameServiceLevel.Controls.Add(Me.lblServiceLevel)
        Me.FrameServiceLevel.Controls.Add(Me.cmbSLA)
        Me.FrameServiceLevel.Location = New System.Drawing.Point(349, 430)
        Me.FrameServiceLevel.Name = "FrameServiceLevel"
        Me.FrameServiceLevel.Size = New System.Drawing.Size(467, 44)
        Me.FrameServiceLevel.TabIndex = 69
        Me.FrameServiceLevel.TabStop = False
        '
        'lblServiceLevel
        '
        Me.lblServiceLevel.Location = New System.Drawing.Point(6, 17)
        Me.lblServiceLevel.Name = "lblServiceLevel"
        Me.lblServiceLevel.Size = New System.Drawing.Size(102, 21)
        Me.lblServiceLevel.TabIndex = 10
        Me.lblServiceLevel.Text = "Service Level"
        Me.lblServiceLevel.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'cmbSLA
        '
        Me.cmbSLA.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.cmbSLA.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cmbSLA.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbSLA.FormattingEnabled = True
        Me.cmbSLA.Location = New System.Drawing.Point(114, 17)
        Me.cmbSLA.Name = "cmbSLA"
        Me.cmbSLA.Size = New System.Drawing.Size(215, 21)
        Me.cmbSLA.TabIndex = 11
        '
        'panelFilterDateOn
        '
        Me.panelFilterDateOn.Controls.Add(Me.lblOn)
        Me.panelFilterDateOn.Controls.Add(Me.dtOn)
        Me.panelFilterDateOn.Location = New System.Drawing.Point(638, 7)
        Me.panelFilterDateOn.Name = "panelFilterDateOn"
        Me.panelFilterDateOn.Size = New System.Drawing.Size(149, 25)
        Me.panelFilterDateOn.TabIndex = 60
        Me.panelFilterDateOn.Visible = False
        '
        'lblOn
        '
        Me.lblOn.Location = New System.Drawing.Point(3, 2)
        Me.lblOn.Name = "lblOn"
        Me.lblOn.Size = New System.Drawing.Size(28, 18)
        Me.lblOn.TabIndex = 18
        Me.lblOn.Text = "On"
        Me.lblOn.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'dtOn
        '
        Me.dtOn.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dtOn.Location = New System.Drawing.Point(34, 1)
        Me.dtOn.Name = "dtOn"
        Me.dtOn.Size = New System.Drawing.Size(112, 21)
        Me.dtOn.TabIndex = 3
        '
        'pb
        '
        CBlendItems1.iColor = New System.Drawing.Color() {System.Drawing.Color.Navy, System.Drawing.Color.Blue}
        CBlendItems1.iPoint = New Single() {0.0!, 1.0!}
        Me.pb.BarColorBlend = CBlendItems1
        Me.pb.BarColorSolid = System.Drawing.Color.Blue
        Me.pb.BarColorSolidB = System.Drawing.Color.White
        Me.pb.BarLengthValue = CType(25, Short)
        Me.pb.BarPadding = New System.Windows.Forms.Padding(0)
        Me.pb.BarStyleFill = AMTWebEditNET.ProgBarPlus.eBarStyle.LinearHorizontalInverse
        Me.pb.BarStyleLinear = System.Drawing.Drawing2D.LinearGradientMode.Horizontal
        Me.pb.BarStyleTexture = Nothing
        Me.pb.BarType = AMTWebEditNET.ProgBarPlus.eBarType.Cylon_Ball
        Me.pb.BorderWidth = CType(1, Short)
        Me.pb.Corners.All = CType(0, Short)
        Me.pb.Corners.LowerLeft = CType(0, Short)
        Me.pb.Corners.LowerRight = CType(0, Short)
        Me.pb.Corners.UpperLeft = CType(0, Short)
        Me.pb.Corners.UpperRight = CType(0, Short)
        Me.pb.CylonInterval = CType(2, Short)
        Me.pb.CylonMove = 3.0!
        Me.pb.CylonRun = True
        Me.pb.Dock = System.Windows.Forms.DockStyle.Top
        CFocalPoints1.CenterPoint = CType(resources.GetObject("CFocalPoints1.CenterPoint"), System.Drawing.PointF)
        CFocalPoints1.FocusScales = CType(resources.GetObject("CFocalPoints1.FocusScales"), System.Drawing.PointF)
        Me.pb.FocalPoints = CFocalPoints1
        Me.pb.Location = New System.Drawing.Point(0, 0)
        Me.pb.Name = "pb"
        Me.pb.ShapeTextFont = New System.Drawing.Font("Arial Black", 30.0!)
        Me.pb.Size = New System.Drawing.Size(813, 6)
        Me.pb.TabIndex = 56
        Me.pb.Value = 50
        Me.pb.Visible = False
        '
        'panelFilterDateBetween
        '
        Me.panelFilterDateBetween.Controls.Add(Me.lblTo)
        Me.panelFilterDateBetween.Controls.Add(Me.lblFrom)
        Me.panelFilterDateBetween.Controls.Add(Me.dtEnd)
        Me.panelFilterDateBetween.Controls.Add(Me.dtStart)
        Me.panelFilterDateBetween.Location = New System.Drawing.Point(349, 7)
        Me.panelFilterDateBetween.Name = "panelFilterDateBetween"
        Me.panelFilterDateBetween.Size = New System.Drawing.Size(283, 25)
        Me.panelFilterDateBetween.TabIndex = 61
        Me.panelFilterDateBetween.Visible = False
        '
        'lblTo
        '
        Me.lblTo.Location = New System.Drawing.Point(154, 3)
        Me.lblTo.Name = "lblTo"
        Me.lblTo.Size = New System.Drawing.Size(25, 18)
        Me.lblTo.TabIndex = 19
        Me.lblTo.Text = "To"
        Me.lblTo.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblFrom
        '
        Me.lblFrom.Location = New System.Drawing.Point(3, 2)
        Me.lblFrom.Name = "lblFrom"
        Me.lblFrom.Size = New System.Drawing.Size(42, 19)
        Me.lblFrom.TabIndex = 18
        Me.lblFrom.Text = "From"
        Me.lblFrom.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'dtEnd
        '
        Me.dtEnd.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dtEnd.Location = New System.Drawing.Point(185, 1)
        Me.dtEnd.Name = "dtEnd"
        Me.dtEnd.Size = New System.Drawing.Size(95, 21)
        Me.dtEnd.TabIndex = 2
        '
        'dtStart
        '
        Me.dtStart.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dtStart.Location = New System.Drawing.Point(51, 1)
        Me.dtStart.Name = "dtStart"
        Me.dtStart.Size = New System.Drawing.Size(97, 21)
        Me.dtStart.TabIndex = 1
        '
        'FrameCustomListsParentChild
        '
        Me.FrameCustomListsParentChild.Controls.Add(Me.lblChild)
        Me.FrameCustomListsParentChild.Controls.Add(Me.cboCLChild)
        Me.FrameCustomListsParentChild.Controls.Add(Me.lblListParent)
        Me.FrameCustomListsParentChild.Controls.Add(Me.cboCLField)
        Me.FrameCustomListsParentChild.Controls.Add(Me.cboCLParent)
        Me.FrameCustomListsParentChild.Location = New System.Drawing.Point(349, 147)
        Me.FrameCustomListsParentChild.Name = "FrameCustomListsParentChild"
        Me.FrameCustomListsParentChild.Size = New System.Drawing.Size(659, 44)
        Me.FrameCustomListsParentChild.TabIndex = 58
        Me.FrameCustomListsParentChild.TabStop = False
        '
        'lblChild
        '
        Me.lblChild.Location = New System.Drawing.Point(372, 17)
        Me.lblChild.Name = "lblChild"
        Me.lblChild.Size = New System.Drawing.Size(116, 18)
        Me.lblChild.TabIndex = 12
        Me.lblChild.Text = "Child"
        Me.lblChild.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'cboCLChild
        '
        Me.cboCLChild.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.cboCLChild.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cboCLChild.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboCLChild.FormattingEnabled = True
        Me.cboCLChild.Location = New System.Drawing.Point(494, 17)
        Me.cboCLChild.Name = "cboCLChild"
        Me.cboCLChild.Size = New System.Drawing.Size(159, 21)
        Me.cboCLChild.TabIndex = 11
        '
        'lblListParent
        '
        Me.lblListParent.Location = New System.Drawing.Point(7, 17)
        Me.lblListParent.Name = "lblListParent"
        Me.lblListParent.Size = New System.Drawing.Size(59, 18)
        Me.lblListParent.TabIndex = 9
        Me.lblListParent.Text = "Field"
        Me.lblListParent.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'cboCLField
        '
        Me.cboCLField.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.cboCLField.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cboCLField.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboCLField.FormattingEnabled = True
        Me.cboCLField.Location = New System.Drawing.Point(72, 17)
        Me.cboCLField.Name = "cboCLField"
        Me.cboCLField.Size = New System.Drawing.Size(157, 21)
        Me.cboCLField.TabIndex = 6
        '
        'cboCLParent
        '
        Me.cboCLParent.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.cboCLParent.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cboCLParent.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboCLParent.FormattingEnabled = True
        Me.cboCLParent.Location = New System.Drawing.Point(234, 17)
        Me.cboCLParent.Name = "cboCLParent"
        Me.cboCLParent.Size = New System.Drawing.Size(132, 21)
        Me.cboCLParent.TabIndex = 7
        '
        'lblSelectTimePeriod
        '
        Me.lblSelectTimePeriod.Location = New System.Drawing.Point(3, 6)
        Me.lblSelectTimePeriod.Name = "lblSelectTimePeriod"
        Me.lblSelectTimePeriod.Size = New System.Drawing.Size(103, 21)
        Me.lblSelectTimePeriod.TabIndex = 61
        Me.lblSelectTimePeriod.Text = "Time Period"
        Me.lblSelectTimePeriod.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cmbReportType
        '
        Me.cmbReportType.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.cmbReportType.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cmbReportType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbReportType.FormattingEnabled = True
        Me.cmbReportType.Location = New System.Drawing.Point(112, 30)
        Me.cmbReportType.Name = "cmbReportType"
        Me.cmbReportType.Size = New System.Drawing.Size(231, 21)
        Me.cmbReportType.TabIndex = 4
        '
        'cmbGroupBy
        '
        Me.cmbGroupBy.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.cmbGroupBy.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cmbGroupBy.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbGroupBy.FormattingEnabled = True
        Me.cmbGroupBy.Location = New System.Drawing.Point(112, 76)
        Me.cmbGroupBy.Name = "cmbGroupBy"
        Me.cmbGroupBy.Size = New System.Drawing.Size(231, 21)
        Me.cmbGroupBy.TabIndex = 7
        '
        'lblGroupBy
        '
        Me.lblGroupBy.Location = New System.Drawing.Point(3, 77)
        Me.lblGroupBy.Name = "lblGroupBy"
        Me.lblGroupBy.Size = New System.Drawing.Size(103, 19)
        Me.lblGroupBy.TabIndex = 65
        Me.lblGroupBy.Text = "Group By"
        Me.lblGroupBy.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cboTimePeriod
        '
        Me.cboTimePeriod.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.cboTimePeriod.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cboTimePeriod.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboTimePeriod.FormattingEnabled = True
        Me.cboTimePeriod.Location = New System.Drawing.Point(112, 7)
        Me.cboTimePeriod.Name = "cboTimePeriod"
        Me.cboTimePeriod.Size = New System.Drawing.Size(231, 21)
        Me.cboTimePeriod.TabIndex = 0
        '
        'lblSpecifyReportType
        '
        Me.lblSpecifyReportType.Location = New System.Drawing.Point(3, 32)
        Me.lblSpecifyReportType.Name = "lblSpecifyReportType"
        Me.lblSpecifyReportType.Size = New System.Drawing.Size(103, 19)
        Me.lblSpecifyReportType.TabIndex = 63
        Me.lblSpecifyReportType.Text = "Ticket Type"
        Me.lblSpecifyReportType.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'FrameKeyword
        '
        Me.FrameKeyword.Controls.Add(Me.txtKeyword)
        Me.FrameKeyword.Location = New System.Drawing.Point(349, 35)
        Me.FrameKeyword.Name = "FrameKeyword"
        Me.FrameKeyword.Size = New System.Drawing.Size(438, 44)
        Me.FrameKeyword.TabIndex = 33
        Me.FrameKeyword.TabStop = False
        Me.FrameKeyword.Text = "Apply Filter (Optional)"
        '
        'txtKeyword
        '
        Me.txtKeyword.Location = New System.Drawing.Point(6, 17)
        Me.txtKeyword.Name = "txtKeyword"
        Me.txtKeyword.Size = New System.Drawing.Size(323, 21)
        Me.txtKeyword.TabIndex = 6
        '
        'frameTechnicians
        '
        Me.frameTechnicians.Controls.Add(Me.lblName)
        Me.frameTechnicians.Controls.Add(Me.cmbTechnicians)
        Me.frameTechnicians.Location = New System.Drawing.Point(349, 379)
        Me.frameTechnicians.Name = "frameTechnicians"
        Me.frameTechnicians.Size = New System.Drawing.Size(468, 44)
        Me.frameTechnicians.TabIndex = 33
        Me.frameTechnicians.TabStop = False
        '
        'lblName
        '
        Me.lblName.Location = New System.Drawing.Point(6, 17)
        Me.lblName.Name = "lblName"
        Me.lblName.Size = New System.Drawing.Size(102, 19)
        Me.lblName.TabIndex = 10
        Me.lblName.Text = "Name"
        Me.lblName.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'cmbTechnicians
        '
        Me.cmbTechnicians.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.cmbTechnicians.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cmbTechnicians.FormattingEnabled = True
        Me.cmbTechnicians.Location = New System.Drawing.Point(114, 17)
        Me.cmbTechnicians.Name = "cmbTechnicians"
        Me.cmbTechnicians.Size = New System.Drawing.Size(215, 21)
        Me.cmbTechnicians.TabIndex = 8
        '
        'lblSearchBy
        '
        Me.lblSearchBy.Location = New System.Drawing.Point(3, 53)
        Me.lblSearchBy.Name = "lblSearchBy"
        Me.lblSearchBy.Size = New System.Drawing.Size(103, 21)
        Me.lblSearchBy.TabIndex = 31
        Me.lblSearchBy.Text = "Search by"
        Me.lblSearchBy.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'FrameProblem
        '
        Me.FrameProblem.Controls.Add(Me.lblType)
        Me.FrameProblem.Controls.Add(Me.lblCategory)
        Me.FrameProblem.Controls.Add(Me.cmbType)
        Me.FrameProblem.Controls.Add(Me.cmbCategory)
        Me.FrameProblem.Location = New System.Drawing.Point(349, 205)
        Me.FrameProblem.Name = "FrameProblem"
        Me.FrameProblem.Size = New System.Drawing.Size(467, 44)
        Me.FrameProblem.TabIndex = 38
        Me.FrameProblem.TabStop = False
        '
        'lblType
        '
        Me.lblType.Location = New System.Drawing.Point(231, 20)
        Me.lblType.Name = "lblType"
        Me.lblType.Size = New System.Drawing.Size(76, 17)
        Me.lblType.TabIndex = 9
        Me.lblType.Text = "Type"
        Me.lblType.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblCategory
        '
        Me.lblCategory.Location = New System.Drawing.Point(8, 20)
        Me.lblCategory.Name = "lblCategory"
        Me.lblCategory.Size = New System.Drawing.Size(59, 15)
        Me.lblCategory.TabIndex = 8
        Me.lblCategory.Text = "Category"
        Me.lblCategory.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'cmbType
        '
        Me.cmbType.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.cmbType.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cmbType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbType.FormattingEnabled = True
        Me.cmbType.Location = New System.Drawing.Point(311, 17)
        Me.cmbType.Name = "cmbType"
        Me.cmbType.Size = New System.Drawing.Size(152, 21)
        Me.cmbType.TabIndex = 10
        '
        'cmbCategory
        '
        Me.cmbCategory.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.cmbCategory.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cmbCategory.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbCategory.FormattingEnabled = True
        Me.cmbCategory.Location = New System.Drawing.Point(72, 16)
        Me.cmbCategory.Name = "cmbCategory"
        Me.cmbCategory.Size = New System.Drawing.Size(155, 21)
        Me.cmbCategory.TabIndex = 9
        '
        'cmbSearchFields
        '
        Me.cmbSearchFields.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.cmbSearchFields.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cmbSearchFields.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbSearchFields.FormattingEnabled = True
        Me.cmbSearchFields.Location = New System.Drawing.Point(112, 53)
        Me.cmbSearchFields.Name = "cmbSearchFields"
        Me.cmbSearchFields.Size = New System.Drawing.Size(231, 21)
        Me.cmbSearchFields.TabIndex = 5
        '
        'frameTimeSpent
        '
        Me.frameTimeSpent.Controls.Add(Me.txtTimeSpentValue)
        Me.frameTimeSpent.Controls.Add(Me.cboOperators)
        Me.frameTimeSpent.Location = New System.Drawing.Point(349, 321)
        Me.frameTimeSpent.Name = "frameTimeSpent"
        Me.frameTimeSpent.Size = New System.Drawing.Size(467, 44)
        Me.frameTimeSpent.TabIndex = 39
        Me.frameTimeSpent.TabStop = False
        '
        'txtTimeSpentValue
        '
        Me.txtTimeSpentValue.Location = New System.Drawing.Point(231, 17)
        Me.txtTimeSpentValue.Name = "txtTimeSpentValue"
        Me.txtTimeSpentValue.Size = New System.Drawing.Size(232, 21)
        Me.txtTimeSpentValue.TabIndex = 13
        '
        'cboOperators
        '
        Me.cboOperators.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.cboOperators.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cboOperators.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboOperators.FormattingEnabled = True
        Me.cboOperators.Location = New System.Drawing.Point(8, 17)
        Me.cboOperators.Name = "cboOperators"
        Me.cboOperators.Size = New System.Drawing.Size(217, 21)
        Me.cboOperators.TabIndex = 12
        '
        'FrameCustomFields
        '
        Me.FrameCustomFields.Controls.Add(Me.lblValue)
        Me.FrameCustomFields.Controls.Add(Me.lblField)
        Me.FrameCustomFields.Controls.Add(Me.cboCustomFieldNames)
        Me.FrameCustomFields.Controls.Add(Me.cboCustomFieldValue)
        Me.FrameCustomFields.Location = New System.Drawing.Point(349, 107)
        Me.FrameCustomFields.Name = "FrameCustomFields"
        Me.FrameCustomFields.Size = New System.Drawing.Size(468, 44)
        Me.FrameCustomFields.TabIndex = 34
        Me.FrameCustomFields.TabStop = False
        '
        'lblValue
        '
        Me.lblValue.Location = New System.Drawing.Point(235, 18)
        Me.lblValue.Name = "lblValue"
        Me.lblValue.Size = New System.Drawing.Size(71, 18)
        Me.lblValue.TabIndex = 10
        Me.lblValue.Text = "Value"
        Me.lblValue.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblField
        '
        Me.lblField.Location = New System.Drawing.Point(7, 18)
        Me.lblField.Name = "lblField"
        Me.lblField.Size = New System.Drawing.Size(60, 17)
        Me.lblField.TabIndex = 9
        Me.lblField.Text = "Field"
        Me.lblField.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'cboCustomFieldNames
        '
        Me.cboCustomFieldNames.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.cboCustomFieldNames.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cboCustomFieldNames.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboCustomFieldNames.FormattingEnabled = True
        Me.cboCustomFieldNames.Location = New System.Drawing.Point(72, 17)
        Me.cboCustomFieldNames.Name = "cboCustomFieldNames"
        Me.cboCustomFieldNames.Size = New System.Drawing.Size(157, 21)
        Me.cboCustomFieldNames.TabIndex = 6
        '
        'cboCustomFieldValue
        '
        Me.cboCustomFieldValue.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.cboCustomFieldValue.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cboCustomFieldValue.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboCustomFieldValue.FormattingEnabled = True
        Me.cboCustomFieldValue.Location = New System.Drawing.Point(311, 17)
        Me.cboCustomFieldValue.Name = "cboCustomFieldValue"
        Me.cboCustomFieldValue.Size = New System.Drawing.Size(152, 21)
        Me.cboCustomFieldValue.TabIndex = 7
        '
        'FrameStatus
        '
        Me.FrameStatus.Controls.Add(Me.lblStatus)
        Me.FrameStatus.Controls.Add(Me.cmbStatus)
        Me.FrameStatus.Location = New System.Drawing.Point(349, 263)
        Me.FrameStatus.Name = "FrameStatus"
        Me.FrameStatus.Size = New System.Drawing.Size(467, 44)
        Me.FrameStatus.TabIndex = 37
        Me.FrameStatus.TabStop = False
        '
        'lblStatus
        '
        Me.lblStatus.Location = New System.Drawing.Point(3, 17)
        Me.lblStatus.Name = "lblStatus"
        Me.lblStatus.Size = New System.Drawing.Size(105, 21)
        Me.lblStatus.TabIndex = 10
        Me.lblStatus.Text = "Status"
        Me.lblStatus.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'cmbStatus
        '
        Me.cmbStatus.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.cmbStatus.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cmbStatus.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbStatus.FormattingEnabled = True
        Me.cmbStatus.Location = New System.Drawing.Point(114, 17)
        Me.cmbStatus.Name = "cmbStatus"
        Me.cmbStatus.Size = New System.Drawing.Size(215, 21)
        Me.cmbStatus.TabIndex = 11
        '
        'cmbSharePointLists
        '
        Me.cmbSharePointLists.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.cmbSharePointLists.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cmbSharePointLists.BackColor = System.Drawing.SystemColors.Window
        Me.cmbSharePointLists.CheckOnClick = True
        Me.cmbSharePointLists.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawVariable
        Me.cmbSharePointLists.DropDownHeight = 1
        Me.cmbSharePointLists.FormattingEnabled = True
        Me.cmbSharePointLists.IntegralHeight = False
        Me.cmbSharePointLists.Location = New System.Drawing.Point(112, 100)
        Me.cmbSharePointLists.Name = "cmbSharePointLists"
        Me.cmbSharePointLists.Size = New System.Drawing.Size(358, 22)
        Me.cmbSharePointLists.TabIndex = 10
        Me.cmbSharePointLists.ValueSeparator = ", "
        '
        'lblCaseType
        '
        Me.lblCaseType.Location = New System.Drawing.Point(3, 100)
        Me.lblCaseType.Name = "lblCaseType"
        Me.lblCaseType.Size = New System.Drawing.Size(103, 20)
        Me.lblCaseType.TabIndex = 29
        Me.lblCaseType.Text = "SharePoint List"
        Me.lblCaseType.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cmdReset
        '
        Me.cmdReset.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.cmdReset.Location = New System.Drawing.Point(610, 99)
        Me.cmdReset.Name = "cmdReset"
        Me.cmdReset.Size = New System.Drawing.Size(130, 25)
        Me.cmdReset.TabIndex = 12
        Me.cmdReset.Text = "Reset"
        Me.cmdReset.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdReset.UseVisualStyleBackColor = True
        '
        'cmdSearch
        '
        Me.cmdSearch.Image = My.Resources.Resources.media_playback_start_2
        Me.cmdSearch.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.cmdSearch.Location = New System.Drawing.Point(476, 99)
        Me.cmdSearch.Name = "cmdSearch"
        Me.cmdSearch.Size = New System.Drawing.Size(130, 25)
        Me.cmdSearch.TabIndex = 11
        Me.cmdSearch.Text = "Search"
        Me.cmdSearch.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdSearch.UseVisualStyleBackColor = True
        '
        'cmbSharePointListsWIN7
        '
        Me.cmbSharePointListsWIN7.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.cmbSharePointListsWIN7.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cmbSharePointListsWIN7.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbSharePointListsWIN7.FormattingEnabled = True
        Me.cmbSharePointListsWIN7.Location = New System.Drawing.Point(112, 100)
        Me.cmbSharePointListsWIN7.Name = "cmbSharePointListsWIN7"
        Me.cmbSharePointListsWIN7.Size = New System.Drawing.Size(358, 21)
        Me.cmbSharePointListsWIN7.TabIndex = 50
        '
        'lvResult
        '
        Me.lvResult.AllowColumnReorder = True
        Me.lvResult.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.lvResult.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lvResult.FullRowSelect = True
        Me.lvResult.Location = New System.Drawing.Point(3, 165)
        Me.lvResult.Name = "lvResult"
        Me.lvResult.Size = New System.Drawing.Size(813, 490)
        Me.lvResult.SmallImageList = Me.ilSearch
        Me.lvResult.Sorting = System.Windows.Forms.SortOrder.Ascending
        Me.lvResult.TabIndex = 13
        Me.lvResult.UseCompatibleStateImageBehavior = False
        Me.lvResult.View = System.Windows.Forms.View.Details
        '
        'ilSearch
        '
        Me.ilSearch.ImageStream = CType(resources.GetObject("ilSearch.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ilSearch.TransparentColor = System.Drawing.Color.Transparent
        Me.ilSearch.Images.SetKeyName(0, "edit")
        Me.ilSearch.Images.SetKeyName(1, "openweb")
        Me.ilSearch.Images.SetKeyName(2, "open")
        Me.ilSearch.Images.SetKeyName(3, "open_attach")
        Me.ilSearch.Images.SetKeyName(4, "resolved")
        Me.ilSearch.Images.SetKeyName(5, "resolved_attach")
        Me.ilSearch.Images.SetKeyName(6, "reopen")
        Me.ilSearch.Images.SetKeyName(7, "rejected")
        Me.ilSearch.Images.SetKeyName(8, "rejected_attach")
        Me.ilSearch.Images.SetKeyName(9, "reply")
        Me.ilSearch.Images.SetKeyName(10, "replyWithKb")
        Me.ilSearch.Images.SetKeyName(11, "forward")
        Me.ilSearch.Images.SetKeyName(12, "delete")
        Me.ilSearch.Images.SetKeyName(13, "print")
        Me.ilSearch.Images.SetKeyName(14, "pdf")
        Me.ilSearch.Images.SetKeyName(15, "export")
        Me.ilSearch.Images.SetKeyName(16, "columns")
        '
        'tb
        '
        Me.tb.AutoSize = False
        Me.tb.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tb.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.tb.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.cmdReply, Me.sepReply, Me.cmdReplyWithAKB, Me.sepReplyKB, Me.cmdForward, Me.sepForward, Me.cmdEdit, Me.sepEdit, Me.cmdResolved, Me.sepResolved, Me.cmdReopen, Me.sepReOpen, Me.cmdReject, Me.sepRejected, Me.cmdDelete, Me.sepDelete, Me.cmdOpenInBrowser, Me.sepBrowser, Me.cmdExport, Me.sepExport, Me.cmdPrint, Me.sepPrint, Me.cmdColumns})
        Me.tb.Location = New System.Drawing.Point(0, 132)
        Me.tb.Name = "tb"
        Me.tb.Size = New System.Drawing.Size(819, 30)
        Me.tb.TabIndex = 14
        Me.tb.Text = "ToolStrip1"
        '
        'cmdReply
        '
        Me.cmdReply.ImageTransparentColor = System.Drawing.Color.White
        Me.cmdReply.Name = "cmdReply"
        Me.cmdReply.Size = New System.Drawing.Size(40, 27)
        Me.cmdReply.Text = "Reply"
        '
        'sepReply
        '
        Me.sepReply.Name = "sepReply"
        Me.sepReply.Size = New System.Drawing.Size(6, 30)
        '
        'cmdReplyWithAKB
        '
        Me.cmdReplyWithAKB.ImageTransparentColor = System.Drawing.Color.White
        Me.cmdReplyWithAKB.Name = "cmdReplyWithAKB"
        Me.cmdReplyWithAKB.Size = New System.Drawing.Size(92, 27)
        Me.cmdReplyWithAKB.Text = "Reply with a KB"
        '
        'sepReplyKB
        '
        Me.sepReplyKB.Name = "sepReplyKB"
        Me.sepReplyKB.Size = New System.Drawing.Size(6, 30)
        '
        'cmdForward
        '
        Me.cmdForward.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.cmdForward.ImageTransparentColor = System.Drawing.Color.White
        Me.cmdForward.Name = "cmdForward"
        Me.cmdForward.Size = New System.Drawing.Size(23, 27)
        Me.cmdForward.Text = "Forward"
        '
        'sepForward
        '
        Me.sepForward.Name = "sepForward"
        Me.sepForward.Size = New System.Drawing.Size(6, 30)
        '
        'cmdEdit
        '
        Me.cmdEdit.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.cmdEdit.Name = "cmdEdit"
        Me.cmdEdit.Size = New System.Drawing.Size(31, 27)
        Me.cmdEdit.Text = "Edit"
        '
        'sepEdit
        '
        Me.sepEdit.Name = "sepEdit"
        Me.sepEdit.Size = New System.Drawing.Size(6, 30)
        '
        'cmdResolved
        '
        Me.cmdResolved.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.cmdResolved.Name = "cmdResolved"
        Me.cmdResolved.Size = New System.Drawing.Size(88, 27)
        Me.cmdResolved.Text = "Mark Resolved"
        '
        'sepResolved
        '
        Me.sepResolved.Name = "sepResolved"
        Me.sepResolved.Size = New System.Drawing.Size(6, 30)
        '
        'cmdReopen
        '
        Me.cmdReopen.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.cmdReopen.Name = "cmdReopen"
        Me.cmdReopen.Size = New System.Drawing.Size(53, 27)
        Me.cmdReopen.Text = "ReOpen"
        '
        'sepReOpen
        '
        Me.sepReOpen.Name = "sepReOpen"
        Me.sepReOpen.Size = New System.Drawing.Size(6, 30)
        '
        'cmdReject
        '
        Me.cmdReject.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.cmdReject.Name = "cmdReject"
        Me.cmdReject.Size = New System.Drawing.Size(86, 27)
        Me.cmdReject.Text = "Mark Rejected"
        '
        'sepRejected
        '
        Me.sepRejected.Name = "sepRejected"
        Me.sepRejected.Size = New System.Drawing.Size(6, 30)
        '
        'cmdDelete
        '
        Me.cmdDelete.ImageTransparentColor = System.Drawing.Color.White
        Me.cmdDelete.Name = "cmdDelete"
        Me.cmdDelete.Size = New System.Drawing.Size(44, 27)
        Me.cmdDelete.Text = "Delete"
        Me.cmdDelete.ToolTipText = "Delete the selected items"
        '
        'sepDelete
        '
        Me.sepDelete.Name = "sepDelete"
        Me.sepDelete.Size = New System.Drawing.Size(6, 30)
        '
        'cmdOpenInBrowser
        '
        Me.cmdOpenInBrowser.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.cmdOpenInBrowser.ImageTransparentColor = System.Drawing.Color.White
        Me.cmdOpenInBrowser.Name = "cmdOpenInBrowser"
        Me.cmdOpenInBrowser.Size = New System.Drawing.Size(23, 27)
        Me.cmdOpenInBrowser.Text = "Open in Browser"
        Me.cmdOpenInBrowser.ToolTipText = "Open the selected item"
        '
        'sepBrowser
        '
        Me.sepBrowser.Name = "sepBrowser"
        Me.sepBrowser.Size = New System.Drawing.Size(6, 30)
        '
        'cmdExport
        '
        Me.cmdExport.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ExportAsWebPageHTMLToolStripMenuItem, Me.ExportAsPlainTextTXTToolStripMenuItem, Me.ExportAsXMLToolStripMenuItem, Me.ExportAsExcelSheetXLSToolStripMenuItem, Me.ExportAsExcel20072013XLSXToolStripMenuItem, Me.ExportAsXPSDocumentToolStripMenuItem, Me.ExportAsSingleArchivedWebpageMHTToolStripMenuItem, Me.ExportAsWordDocument972003DOCToolStripMenuItem, Me.ExportAsWordDocument20072010DOCXToolStripMenuItem, Me.ExportAsRichTextRTFToolStripMenuItem, Me.ExportAsOpenOfficeDocumentODTToolStripMenuItem})
        Me.cmdExport.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.cmdExport.Name = "cmdExport"
        Me.cmdExport.Size = New System.Drawing.Size(96, 27)
        Me.cmdExport.Text = "Export To PDF"
        '
        'ExportAsWebPageHTMLToolStripMenuItem
        '
        Me.ExportAsWebPageHTMLToolStripMenuItem.Image = CType(resources.GetObject("ExportAsWebPageHTMLToolStripMenuItem.Image"), System.Drawing.Image)
        Me.ExportAsWebPageHTMLToolStripMenuItem.Name = "ExportAsWebPageHTMLToolStripMenuItem"
        Me.ExportAsWebPageHTMLToolStripMenuItem.Size = New System.Drawing.Size(313, 22)
        Me.ExportAsWebPageHTMLToolStripMenuItem.Text = "Export As Web Page (HTML)"
        '
        'ExportAsPlainTextTXTToolStripMenuItem
        '
        Me.ExportAsPlainTextTXTToolStripMenuItem.Name = "ExportAsPlainTextTXTToolStripMenuItem"
        Me.ExportAsPlainTextTXTToolStripMenuItem.Size = New System.Drawing.Size(313, 22)
        Me.ExportAsPlainTextTXTToolStripMenuItem.Text = "Export As Plain Text (TXT)"
        '
        'ExportAsXMLToolStripMenuItem
        '
        Me.ExportAsXMLToolStripMenuItem.Name = "ExportAsXMLToolStripMenuItem"
        Me.ExportAsXMLToolStripMenuItem.Size = New System.Drawing.Size(313, 22)
        Me.ExportAsXMLToolStripMenuItem.Text = "Export As XML"
        '
        'ExportAsExcelSheetXLSToolStripMenuItem
        '
        Me.ExportAsExcelSheetXLSToolStripMenuItem.Image = CType(resources.GetObject("ExportAsExcelSheetXLSToolStripMenuItem.Image"), System.Drawing.Image)
        Me.ExportAsExcelSheetXLSToolStripMenuItem.Name = "ExportAsExcelSheetXLSToolStripMenuItem"
        Me.ExportAsExcelSheetXLSToolStripMenuItem.Size = New System.Drawing.Size(313, 22)
        Me.ExportAsExcelSheetXLSToolStripMenuItem.Text = "Export As Excel 93-2003 (XLS)"
        '
        'ExportAsExcel20072013XLSXToolStripMenuItem
        '
        Me.ExportAsExcel20072013XLSXToolStripMenuItem.Image = CType(resources.GetObject("ExportAsExcel20072013XLSXToolStripMenuItem.Image"), System.Drawing.Image)
        Me.ExportAsExcel20072013XLSXToolStripMenuItem.Name = "ExportAsExcel20072013XLSXToolStripMenuItem"
        Me.ExportAsExcel20072013XLSXToolStripMenuItem.Size = New System.Drawing.Size(313, 22)
        Me.ExportAsExcel20072013XLSXToolStripMenuItem.Text = "Export As Excel 2007-2016 (XLSX)"
        '
        'ExportAsXPSDocumentToolStripMenuItem
        '
        Me.ExportAsXPSDocumentToolStripMenuItem.Name = "ExportAsXPSDocumentToolStripMenuItem"
        Me.ExportAsXPSDocumentToolStripMenuItem.Size = New System.Drawing.Size(313, 22)
        Me.ExportAsXPSDocumentToolStripMenuItem.Text = "Export As XPS Document"
        '
        'ExportAsSingleArchivedWebpageMHTToolStripMenuItem
        '
        Me.ExportAsSingleArchivedWebpageMHTToolStripMenuItem.Image = CType(resources.GetObject("ExportAsSingleArchivedWebpageMHTToolStripMenuItem.Image"), System.Drawing.Image)
        Me.ExportAsSingleArchivedWebpageMHTToolStripMenuItem.Name = "ExportAsSingleArchivedWebpageMHTToolStripMenuItem"
        Me.ExportAsSingleArchivedWebpageMHTToolStripMenuItem.Size = New System.Drawing.Size(313, 22)
        Me.ExportAsSingleArchivedWebpageMHTToolStripMenuItem.Text = "Export As Single Archived Webpage (MHT)"
        '
        'ExportAsWordDocument972003DOCToolStripMenuItem
        '
        Me.ExportAsWordDocument972003DOCToolStripMenuItem.Image = CType(resources.GetObject("ExportAsWordDocument972003DOCToolStripMenuItem.Image"), System.Drawing.Image)
        Me.ExportAsWordDocument972003DOCToolStripMenuItem.Name = "ExportAsWordDocument972003DOCToolStripMenuItem"
        Me.ExportAsWordDocument972003DOCToolStripMenuItem.Size = New System.Drawing.Size(313, 22)
        Me.ExportAsWordDocument972003DOCToolStripMenuItem.Text = "Export As Word Document 97-2003 (DOC)"
        '
        'ExportAsWordDocument20072010DOCXToolStripMenuItem
        '
        Me.ExportAsWordDocument20072010DOCXToolStripMenuItem.Image = CType(resources.GetObject("ExportAsWordDocument20072010DOCXToolStripMenuItem.Image"), System.Drawing.Image)
        Me.ExportAsWordDocument20072010DOCXToolStripMenuItem.Name = "ExportAsWordDocument20072010DOCXToolStripMenuItem"
        Me.ExportAsWordDocument20072010DOCXToolStripMenuItem.Size = New System.Drawing.Size(313, 22)
        Me.ExportAsWordDocument20072010DOCXToolStripMenuItem.Text = "Export As Word Document 2007-2016 (DOCX)"
        '
        'ExportAsRichTextRTFToolStripMenuItem
        '
        Me.ExportAsRichTextRTFToolStripMenuItem.Name = "ExportAsRichTextRTFToolStripMenuItem"
        Me.ExportAsRichTextRTFToolStripMenuItem.Size = New System.Drawing.Size(313, 22)
        Me.ExportAsRichTextRTFToolStripMenuItem.Text = "Export As Rich Text (RTF)"
        '
        'ExportAsOpenOfficeDocumentODTToolStripMenuItem
        '
        Me.ExportAsOpenOfficeDocumentODTToolStripMenuItem.Name = "ExportAsOpenOfficeDocumentODTToolStripMenuItem"
        Me.ExportAsOpenOfficeDocumentODTToolStripMenuItem.Size = New System.Drawing.Size(313, 22)
        Me.ExportAsOpenOfficeDocumentODTToolStripMenuItem.Text = "Export As Open Office Document (ODT)"
        '
        'sepExport
        '
        Me.sepExport.Name = "sepExport"
        Me.sepExport.Size = New System.Drawing.Size(6, 30)
        '
        'cmdPrint
        '
        Me.cmdPrint.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.cmdPrint.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.cmdPrint.Name = "cmdPrint"
        Me.cmdPrint.Size = New System.Drawing.Size(23, 27)
        Me.cmdPrint.Text = "ToolStripButton1"
        '
        'sepPrint
        '
        Me.sepPrint.Name = "sepPrint"
        Me.sepPrint.Size = New System.Drawing.Size(6, 30)
        '
        'cmdColumns
        '
        Me.cmdColumns.Image = CType(resources.GetObject("cmdColumns.Image"), System.Drawing.Image)
        Me.cmdColumns.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.cmdColumns.Name = "cmdColumns"
        Me.cmdColumns.Size = New System.Drawing.Size(66, 27)
        Me.cmdColumns.Text = "Fields..."
        '
        'fps
        '
        Me.fps.AccessibleDescription = ""
        Me.fps.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.fps.Dock = System.Windows.Forms.DockStyle.Fill
        Me.fps.HorizontalScrollBarPolicy = FarPoint.Win.Spread.ScrollBarPolicy.AsNeeded
        Me.fps.Location = New System.Drawing.Point(3, 3)
        Me.fps.Name = "fps"
        Me.fps.Sheets.AddRange(New FarPoint.Win.Spread.SheetView() {Me.fps_Sheet1})
        Me.fps.Size = New System.Drawing.Size(581, 460)
        Me.fps.TabIndex = 44
        Me.fps.VerticalScrollBarPolicy = FarPoint.Win.Spread.ScrollBarPolicy.AsNeeded
        '
        'fps_Sheet1
        '
        Me.fps_Sheet1.Reset()
        Me.fps_Sheet1.SheetName = "Sheet1"
        '
        'wwwReportEditor
        '
        Me.wwwReportEditor.Dock = System.Windows.Forms.DockStyle.Fill
        Me.wwwReportEditor.HTML = resources.GetString("wwwReportEditor.HTML")
        Me.wwwReportEditor.Location = New System.Drawing.Point(3, 3)
        Me.wwwReportEditor.Name = "wwwReportEditor"
        Me.wwwReportEditor.Size = New System.Drawing.Size(581, 460)
        Me.wwwReportEditor.TabIndex = 45
        '
        'TimerSearch
        '
        Me.TimerSearch.Interval = 400
        '
        'cmdConfirm
        '
        Me.cmdConfirm.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cmdConfirm.Image = My.Resources.Resources.add
        Me.cmdConfirm.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.cmdConfirm.Location = New System.Drawing.Point(479, 2)
        Me.cmdConfirm.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.cmdConfirm.Name = "cmdConfirm"
        Me.cmdConfirm.Size = New System.Drawing.Size(130, 25)
        Me.cmdConfirm.TabIndex = 5
        Me.cmdConfirm.Text = "Add"
        Me.cmdConfirm.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdConfirm.UseVisualStyleBackColor = True
        '
        'cmdCancel
        '
        Me.cmdCancel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cmdCancel.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.cmdCancel.Location = New System.Drawing.Point(615, 2)
        Me.cmdCancel.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(130, 25)
        Me.cmdCancel.TabIndex = 6
        Me.cmdCancel.Text = "Cancel"
        Me.cmdCancel.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdCancel.UseVisualStyleBackColor = True
        '
        'tlpAddToTicket
        '
        Me.tlpAddToTicket.ColumnCount = 5
        Me.tlpAddToTicket.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 120.0!))
        Me.tlpAddToTicket.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 356.0!))
        Me.tlpAddToTicket.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 136.0!))
        Me.tlpAddToTicket.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 136.0!))
        Me.tlpAddToTicket.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpAddToTicket.Controls.Add(Me.cmdCancel, 3, 0)
        Me.tlpAddToTicket.Controls.Add(Me.cmdConfirm, 2, 0)
        Me.tlpAddToTicket.Controls.Add(Me.lblOutcome, 1, 0)
        Me.tlpAddToTicket.Controls.Add(Me.cmdChooseFieldsAddToTicket, 0, 0)
        Me.tlpAddToTicket.Location = New System.Drawing.Point(505, 50)
        Me.tlpAddToTicket.Margin = New System.Windows.Forms.Padding(0)
        Me.tlpAddToTicket.Name = "tlpAddToTicket"
        Me.tlpAddToTicket.RowCount = 1
        Me.tlpAddToTicket.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpAddToTicket.Size = New System.Drawing.Size(906, 29)
        Me.tlpAddToTicket.TabIndex = 47
        '
        'lblOutcome
        '
        Me.lblOutcome.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblOutcome.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblOutcome.Location = New System.Drawing.Point(123, 0)
        Me.lblOutcome.Name = "lblOutcome"
        Me.lblOutcome.Size = New System.Drawing.Size(350, 29)
        Me.lblOutcome.TabIndex = 47
        Me.lblOutcome.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'cmdChooseFieldsAddToTicket
        '
        Me.cmdChooseFieldsAddToTicket.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.cmdChooseFieldsAddToTicket.ImageKey = "columns"
        Me.cmdChooseFieldsAddToTicket.ImageList = Me.ilSearch
        Me.cmdChooseFieldsAddToTicket.Location = New System.Drawing.Point(3, 2)
        Me.cmdChooseFieldsAddToTicket.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.cmdChooseFieldsAddToTicket.Name = "cmdChooseFieldsAddToTicket"
        Me.cmdChooseFieldsAddToTicket.Size = New System.Drawing.Size(114, 25)
        Me.cmdChooseFieldsAddToTicket.TabIndex = 48
        Me.cmdChooseFieldsAddToTicket.Text = "Fields..."
        Me.cmdChooseFieldsAddToTicket.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdChooseFieldsAddToTicket.UseVisualStyleBackColor = True
        '
        'tabMain
        '
        Me.tabMain.Controls.Add(Me.tbList)
        Me.tabMain.Controls.Add(Me.tbHTML)
        Me.tabMain.Controls.Add(Me.tbHTMLEditable)
        Me.tabMain.Controls.Add(Me.tbGrid)
        Me.tabMain.Location = New System.Drawing.Point(958, 163)
        Me.tabMain.Name = "tabMain"
        Me.tabMain.SelectedIndex = 0
        Me.tabMain.Size = New System.Drawing.Size(595, 492)
        Me.tabMain.TabIndex = 48
        Me.tabMain.Visible = False
        '
        'tbList
        '
        Me.tbList.Location = New System.Drawing.Point(4, 22)
        Me.tbList.Name = "tbList"
        Me.tbList.Padding = New System.Windows.Forms.Padding(3)
        Me.tbList.Size = New System.Drawing.Size(587, 466)
        Me.tbList.TabIndex = 0
        Me.tbList.Text = "List"
        Me.tbList.UseVisualStyleBackColor = True
        '
        'tbHTML
        '
        Me.tbHTML.Controls.Add(Me.webBrowser)
        Me.tbHTML.Location = New System.Drawing.Point(4, 22)
        Me.tbHTML.Name = "tbHTML"
        Me.tbHTML.Padding = New System.Windows.Forms.Padding(3)
        Me.tbHTML.Size = New System.Drawing.Size(587, 466)
        Me.tbHTML.TabIndex = 1
        Me.tbHTML.Text = "HTML"
        Me.tbHTML.UseVisualStyleBackColor = True
        '
        'webBrowser
        '
        Me.webBrowser.Dock = System.Windows.Forms.DockStyle.Fill
        Me.webBrowser.Location = New System.Drawing.Point(3, 3)
        Me.webBrowser.MinimumSize = New System.Drawing.Size(20, 20)
        Me.webBrowser.Name = "webBrowser"
        Me.webBrowser.Size = New System.Drawing.Size(581, 460)
        Me.webBrowser.TabIndex = 0
        '
        'tbHTMLEditable
        '
        Me.tbHTMLEditable.Controls.Add(Me.wwwReportEditor)
        Me.tbHTMLEditable.Location = New System.Drawing.Point(4, 22)
        Me.tbHTMLEditable.Name = "tbHTMLEditable"
        Me.tbHTMLEditable.Padding = New System.Windows.Forms.Padding(3)
        Me.tbHTMLEditable.Size = New System.Drawing.Size(587, 466)
        Me.tbHTMLEditable.TabIndex = 2
        Me.tbHTMLEditable.Text = "HTML Editable"
        Me.tbHTMLEditable.UseVisualStyleBackColor = True
        '
        'tbGrid
        '
        Me.tbGrid.Controls.Add(Me.fps)
        Me.tbGrid.Location = New System.Drawing.Point(4, 22)
        Me.tbGrid.Name = "tbGrid"
        Me.tbGrid.Padding = New System.Windows.Forms.Padding(3)
        Me.tbGrid.Size = New System.Drawing.Size(587, 466)
        Me.tbGrid.TabIndex = 3
        Me.tbGrid.Text = "Grid"
        Me.tbGrid.UseVisualStyleBackColor = True
        '
        'tlpSummaryReportToolbar
        '
        Me.tlpSummaryReportToolbar.ColumnCount = 6
        Me.tlpSummaryReportToolbar.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 150.0!))
        Me.tlpSummaryReportToolbar.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 200.0!))
        Me.tlpSummaryReportToolbar.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 126.0!))
        Me.tlpSummaryReportToolbar.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 136.0!))
        Me.tlpSummaryReportToolbar.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 120.0!))
        Me.tlpSummaryReportToolbar.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 306.0!))
        Me.tlpSummaryReportToolbar.Controls.Add(Me.cmdPrintReport, 2, 0)
        Me.tlpSummaryReportToolbar.Controls.Add(Me.cmdExportToFileReport, 0, 0)
        Me.tlpSummaryReportToolbar.Controls.Add(Me.cmdChooseFieldsReport, 0, 0)
        Me.tlpSummaryReportToolbar.Controls.Add(Me.cmdExitReport, 3, 0)
        Me.tlpSummaryReportToolbar.Location = New System.Drawing.Point(328, 10)
        Me.tlpSummaryReportToolbar.Margin = New System.Windows.Forms.Padding(0)
        Me.tlpSummaryReportToolbar.Name = "tlpSummaryReportToolbar"
        Me.tlpSummaryReportToolbar.RowCount = 1
        Me.tlpSummaryReportToolbar.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpSummaryReportToolbar.Size = New System.Drawing.Size(864, 29)
        Me.tlpSummaryReportToolbar.TabIndex = 49
        '
        'cmdPrintReport
        '
        Me.cmdPrintReport.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cmdPrintReport.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.cmdPrintReport.ImageKey = "print"
        Me.cmdPrintReport.ImageList = Me.ilSearch
        Me.cmdPrintReport.Location = New System.Drawing.Point(353, 2)
        Me.cmdPrintReport.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.cmdPrintReport.Name = "cmdPrintReport"
        Me.cmdPrintReport.Size = New System.Drawing.Size(120, 25)
        Me.cmdPrintReport.TabIndex = 6
        Me.cmdPrintReport.Text = "Print"
        Me.cmdPrintReport.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdPrintReport.UseVisualStyleBackColor = True
        '
        'cmdExportToFileReport
        '
        Me.cmdExportToFileReport.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cmdExportToFileReport.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.cmdExportToFileReport.ImageKey = "export"
        Me.cmdExportToFileReport.ImageList = Me.ilSearch
        Me.cmdExportToFileReport.Location = New System.Drawing.Point(153, 2)
        Me.cmdExportToFileReport.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.cmdExportToFileReport.Name = "cmdExportToFileReport"
        Me.cmdExportToFileReport.Size = New System.Drawing.Size(194, 25)
        Me.cmdExportToFileReport.TabIndex = 51
        Me.cmdExportToFileReport.Text = "Export to File..."
        Me.cmdExportToFileReport.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdExportToFileReport.UseVisualStyleBackColor = True
        '
        'cmdChooseFieldsReport
        '
        Me.cmdChooseFieldsReport.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cmdChooseFieldsReport.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.cmdChooseFieldsReport.ImageKey = "columns"
        Me.cmdChooseFieldsReport.ImageList = Me.ilSearch
        Me.cmdChooseFieldsReport.Location = New System.Drawing.Point(3, 2)
        Me.cmdChooseFieldsReport.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.cmdChooseFieldsReport.Name = "cmdChooseFieldsReport"
        Me.cmdChooseFieldsReport.Size = New System.Drawing.Size(144, 25)
        Me.cmdChooseFieldsReport.TabIndex = 5
        Me.cmdChooseFieldsReport.Text = "Fields..."
        Me.cmdChooseFieldsReport.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdChooseFieldsReport.UseVisualStyleBackColor = True
        '
        'cmdExitReport
        '
        Me.cmdExitReport.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cmdExitReport.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.cmdExitReport.Location = New System.Drawing.Point(479, 2)
        Me.cmdExitReport.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.cmdExitReport.Name = "cmdExitReport"
        Me.cmdExitReport.Size = New System.Drawing.Size(130, 25)
        Me.cmdExitReport.TabIndex = 47
        Me.cmdExitReport.Text = "Exit"
        Me.cmdExitReport.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdExitReport.UseVisualStyleBackColor = True
        '
        'cmsExportReport
        '
        Me.cmsExportReport.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ExportToExcel20072013xlsxToolStripMenuItem, Me.Excel932003xlsToolStripMenuItem, Me.ToolStripSeparator1, Me.Word20072013docxToolStripMenuItem, Me.Word932003docToolStripMenuItem, Me.ToolStripSeparator2, Me.AdobePDFpdfToolStripMenuItem, Me.MicrosoftXPSxpsToolStripMenuItem, Me.ToolStripSeparator3, Me.PlainTexttxtToolStripMenuItem, Me.RichTextrtfToolStripMenuItem, Me.WebPagehtmToolStripMenuItem, Me.XMLxmlToolStripMenuItem})
        Me.cmsExportReport.Name = "cmsExportReport"
        Me.cmsExportReport.Size = New System.Drawing.Size(210, 242)
        '
        'ExportToExcel20072013xlsxToolStripMenuItem
        '
        Me.ExportToExcel20072013xlsxToolStripMenuItem.Image = CType(resources.GetObject("ExportToExcel20072013xlsxToolStripMenuItem.Image"), System.Drawing.Image)
        Me.ExportToExcel20072013xlsxToolStripMenuItem.Name = "ExportToExcel20072013xlsxToolStripMenuItem"
        Me.ExportToExcel20072013xlsxToolStripMenuItem.Size = New System.Drawing.Size(209, 22)
        Me.ExportToExcel20072013xlsxToolStripMenuItem.Text = "Excel 2007 - 2013 (*.xlsx)"
        '
        'Excel932003xlsToolStripMenuItem
        '
        Me.Excel932003xlsToolStripMenuItem.Name = "Excel932003xlsToolStripMenuItem"
        Me.Excel932003xlsToolStripMenuItem.Size = New System.Drawing.Size(209, 22)
        Me.Excel932003xlsToolStripMenuItem.Text = "Excel 93 - 2003 (*.xls)"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(206, 6)
        '
        'Word20072013docxToolStripMenuItem
        '
        Me.Word20072013docxToolStripMenuItem.Image = CType(resources.GetObject("Word20072013docxToolStripMenuItem.Image"), System.Drawing.Image)
        Me.Word20072013docxToolStripMenuItem.Name = "Word20072013docxToolStripMenuItem"
        Me.Word20072013docxToolStripMenuItem.Size = New System.Drawing.Size(209, 22)
        Me.Word20072013docxToolStripMenuItem.Text = "Word 2007 - 2013 (*.docx)"
        '
        'Word932003docToolStripMenuItem
        '
        Me.Word932003docToolStripMenuItem.Name = "Word932003docToolStripMenuItem"
        Me.Word932003docToolStripMenuItem.Size = New System.Drawing.Size(209, 22)
        Me.Word932003docToolStripMenuItem.Text = "Word 93 - 2003 (*.doc)"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(206, 6)
        '
        'AdobePDFpdfToolStripMenuItem
        '
        Me.AdobePDFpdfToolStripMenuItem.Image = CType(resources.GetObject("AdobePDFpdfToolStripMenuItem.Image"), System.Drawing.Image)
        Me.AdobePDFpdfToolStripMenuItem.Name = "AdobePDFpdfToolStripMenuItem"
        Me.AdobePDFpdfToolStripMenuItem.Size = New System.Drawing.Size(209, 22)
        Me.AdobePDFpdfToolStripMenuItem.Text = "Adobe PDF (*.pdf)"
        '
        'MicrosoftXPSxpsToolStripMenuItem
        '
        Me.MicrosoftXPSxpsToolStripMenuItem.Name = "MicrosoftXPSxpsToolStripMenuItem"
        Me.MicrosoftXPSxpsToolStripMenuItem.Size = New System.Drawing.Size(209, 22)
        Me.MicrosoftXPSxpsToolStripMenuItem.Text = "Microsoft XPS (*.xps)"
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(206, 6)
        '
        'PlainTexttxtToolStripMenuItem
        '
        Me.PlainTexttxtToolStripMenuItem.Name = "PlainTexttxtToolStripMenuItem"
        Me.PlainTexttxtToolStripMenuItem.Size = New System.Drawing.Size(209, 22)
        Me.PlainTexttxtToolStripMenuItem.Text = "Plain Text (*.txt)"
        '
        'RichTextrtfToolStripMenuItem
        '
        Me.RichTextrtfToolStripMenuItem.Name = "RichTextrtfToolStripMenuItem"
        Me.RichTextrtfToolStripMenuItem.Size = New System.Drawing.Size(209, 22)
        Me.RichTextrtfToolStripMenuItem.Text = "Rich Text (*.rtf)"
        '
        'WebPagehtmToolStripMenuItem
        '
        Me.WebPagehtmToolStripMenuItem.Image = CType(resources.GetObject("WebPagehtmToolStripMenuItem.Image"), System.Drawing.Image)
        Me.WebPagehtmToolStripMenuItem.Name = "WebPagehtmToolStripMenuItem"
        Me.WebPagehtmToolStripMenuItem.Size = New System.Drawing.Size(209, 22)
        Me.WebPagehtmToolStripMenuItem.Text = "Web Page (*.htm)"
        '
        'XMLxmlToolStripMenuItem
        '
        Me.XMLxmlToolStripMenuItem.Name = "XMLxmlToolStripMenuItem"
        Me.XMLxmlToolStripMenuItem.Size = New System.Drawing.Size(209, 22)
        Me.XMLxmlToolStripMenuItem.Text = "XML (*.xml)"
        '
        'cmsEdit
        '
        Me.cmsEdit.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.cmdReplyM, Me.cmdReplyWithAKBM, Me.cmdForwardM, Me.ToolStripMenuItem1, Me.cmdEditM, Me.cmdResolvedM, Me.cmdReopenM, Me.cmdRejectM, Me.cmdDeleteM, Me.ToolStripMenuItem2, Me.cmdOpenInBrowserM, Me.cmdPrintM, Me.cmdExportM})
        Me.cmsEdit.Name = "cmsEdit"
        Me.cmsEdit.Size = New System.Drawing.Size(189, 258)
        '
        'cmdReplyM
        '
        Me.cmdReplyM.Name = "cmdReplyM"
        Me.cmdReplyM.Size = New System.Drawing.Size(188, 22)
        Me.cmdReplyM.Text = "Reply"
        '
        'cmdReplyWithAKBM
        '
        Me.cmdReplyWithAKBM.Name = "cmdReplyWithAKBM"
        Me.cmdReplyWithAKBM.Size = New System.Drawing.Size(188, 22)
        Me.cmdReplyWithAKBM.Text = "Reply with a KB"
        '
        'cmdForwardM
        '
        Me.cmdForwardM.Name = "cmdForwardM"
        Me.cmdForwardM.Size = New System.Drawing.Size(188, 22)
        Me.cmdForwardM.Text = "Foward"
        '
        'ToolStripMenuItem1
        '
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        Me.ToolStripMenuItem1.Size = New System.Drawing.Size(185, 6)
        '
        'cmdEditM
        '
        Me.cmdEditM.Name = "cmdEditM"
        Me.cmdEditM.Size = New System.Drawing.Size(188, 22)
        Me.cmdEditM.Text = "Edit"
        '
        'cmdResolvedM
        '
        Me.cmdResolvedM.Name = "cmdResolvedM"
        Me.cmdResolvedM.Size = New System.Drawing.Size(188, 22)
        Me.cmdResolvedM.Text = "Mark Completed"
        '
        'cmdReopenM
        '
        Me.cmdReopenM.Name = "cmdReopenM"
        Me.cmdReopenM.Size = New System.Drawing.Size(188, 22)
        Me.cmdReopenM.Text = "Re-Open"
        '
        'cmdRejectM
        '
        Me.cmdRejectM.Name = "cmdRejectM"
        Me.cmdRejectM.Size = New System.Drawing.Size(188, 22)
        Me.cmdRejectM.Text = "Reject"
        '
        'cmdDeleteM
        '
        Me.cmdDeleteM.Name = "cmdDeleteM"
        Me.cmdDeleteM.Size = New System.Drawing.Size(188, 22)
        Me.cmdDeleteM.Text = "Delete"
        '
        'ToolStripMenuItem2
        '
        Me.ToolStripMenuItem2.Name = "ToolStripMenuItem2"
        Me.ToolStripMenuItem2.Size = New System.Drawing.Size(185, 6)
        '
        'cmdOpenInBrowserM
        '
        Me.cmdOpenInBrowserM.Name = "cmdOpenInBrowserM"
        Me.cmdOpenInBrowserM.Size = New System.Drawing.Size(188, 22)
        Me.cmdOpenInBrowserM.Text = "Open in Web Browser"
        '
        'cmdPrintM
        '
        Me.cmdPrintM.Name = "cmdPrintM"
        Me.cmdPrintM.Size = New System.Drawing.Size(188, 22)
        Me.cmdPrintM.Text = "Print"
        '
        'cmdExportM
        '
        Me.cmdExportM.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.AsAdobePDFToolStripMenuItem, Me.AsXPSDocumentToolStripMenuItem, Me.AsExcel972003DocumentToolStripMenuItem, Me.AsExcel20072016DocumentToolStripMenuItem, Me.AsWord972003DocumentdocToolStripMenuItem, Me.AsWord20072016DocumentdocxToolStripMenuItem, Me.AsRichTextrtfToolStripMenuItem, Me.AsOpenOfficeDocumentodtToolStripMenuItem, Me.AsXMLxmlToolStripMenuItem, Me.AsWebpagehtmToolStripMenuItem, Me.AsArchivedWebpagemhtToolStripMenuItem, Me.AsPlainTexttxtToolStripMenuItem})
        Me.cmdExportM.Name = "cmdExportM"
        Me.cmdExportM.Size = New System.Drawing.Size(188, 22)
        Me.cmdExportM.Text = "Export To File..."
        '
        'AsAdobePDFToolStripMenuItem
        '
        Me.AsAdobePDFToolStripMenuItem.Image = CType(resources.GetObject("AsAdobePDFToolStripMenuItem.Image"), System.Drawing.Image)
        Me.AsAdobePDFToolStripMenuItem.Name = "AsAdobePDFToolStripMenuItem"
        Me.AsAdobePDFToolStripMenuItem.Size = New System.Drawing.Size(262, 22)
        Me.AsAdobePDFToolStripMenuItem.Text = "Adobe PDF Document ( *.pdf)"
        '
        'AsXPSDocumentToolStripMenuItem
        '
        Me.AsXPSDocumentToolStripMenuItem.Name = "AsXPSDocumentToolStripMenuItem"
        Me.AsXPSDocumentToolStripMenuItem.Size = New System.Drawing.Size(262, 22)
        Me.AsXPSDocumentToolStripMenuItem.Text = "XPS Document (*.xps)"
        '
        'AsExcel972003DocumentToolStripMenuItem
        '
        Me.AsExcel972003DocumentToolStripMenuItem.Image = CType(resources.GetObject("AsExcel972003DocumentToolStripMenuItem.Image"), System.Drawing.Image)
        Me.AsExcel972003DocumentToolStripMenuItem.Name = "AsExcel972003DocumentToolStripMenuItem"
        Me.AsExcel972003DocumentToolStripMenuItem.Size = New System.Drawing.Size(262, 22)
        Me.AsExcel972003DocumentToolStripMenuItem.Text = "Excel 97-2003 Document (*.xls)"
        '
        'AsExcel20072016DocumentToolStripMenuItem
        '
        Me.AsExcel20072016DocumentToolStripMenuItem.Image = CType(resources.GetObject("AsExcel20072016DocumentToolStripMenuItem.Image"), System.Drawing.Image)
        Me.AsExcel20072016DocumentToolStripMenuItem.Name = "AsExcel20072016DocumentToolStripMenuItem"
        Me.AsExcel20072016DocumentToolStripMenuItem.Size = New System.Drawing.Size(262, 22)
        Me.AsExcel20072016DocumentToolStripMenuItem.Text = "Excel 2007-2016 Document (*.xlsx)"
        '
        'AsWord972003DocumentdocToolStripMenuItem
        '
        Me.AsWord972003DocumentdocToolStripMenuItem.Image = CType(resources.GetObject("AsWord972003DocumentdocToolStripMenuItem.Image"), System.Drawing.Image)
        Me.AsWord972003DocumentdocToolStripMenuItem.Name = "AsWord972003DocumentdocToolStripMenuItem"
        Me.AsWord972003DocumentdocToolStripMenuItem.Size = New System.Drawing.Size(262, 22)
        Me.AsWord972003DocumentdocToolStripMenuItem.Text = "Word 97-2003 Document (*.doc)"
        '
        'AsWord20072016DocumentdocxToolStripMenuItem
        '
        Me.AsWord20072016DocumentdocxToolStripMenuItem.Image = CType(resources.GetObject("AsWord20072016DocumentdocxToolStripMenuItem.Image"), System.Drawing.Image)
        Me.AsWord20072016DocumentdocxToolStripMenuItem.Name = "AsWord20072016DocumentdocxToolStripMenuItem"
        Me.AsWord20072016DocumentdocxToolStripMenuItem.Size = New System.Drawing.Size(262, 22)
        Me.AsWord20072016DocumentdocxToolStripMenuItem.Text = "Word 2007-2016 Document (*.docx)"
        '
        'AsRichTextrtfToolStripMenuItem
        '
        Me.AsRichTextrtfToolStripMenuItem.Name = "AsRichTextrtfToolStripMenuItem"
        Me.AsRichTextrtfToolStripMenuItem.Size = New System.Drawing.Size(262, 22)
        Me.AsRichTextrtfToolStripMenuItem.Text = "Rich Text (*.rtf)"
        '
        'AsOpenOfficeDocumentodtToolStripMenuItem
        '
        Me.AsOpenOfficeDocumentodtToolStripMenuItem.Name = "AsOpenOfficeDocumentodtToolStripMenuItem"
        Me.AsOpenOfficeDocumentodtToolStripMenuItem.Size = New System.Drawing.Size(262, 22)
        Me.AsOpenOfficeDocumentodtToolStripMenuItem.Text = "OpenOffice Document (*.odt)"
        '
        'AsXMLxmlToolStripMenuItem
        '
        Me.AsXMLxmlToolStripMenuItem.Name = "AsXMLxmlToolStripMenuItem"
        Me.AsXMLxmlToolStripMenuItem.Size = New System.Drawing.Size(262, 22)
        Me.AsXMLxmlToolStripMenuItem.Text = "XML (*.xml)"
        '
        'AsWebpagehtmToolStripMenuItem
        '
        Me.AsWebpagehtmToolStripMenuItem.Image = CType(resources.GetObject("AsWebpagehtmToolStripMenuItem.Image"), System.Drawing.Image)
        Me.AsWebpagehtmToolStripMenuItem.Name = "AsWebpagehtmToolStripMenuItem"
        Me.AsWebpagehtmToolStripMenuItem.Size = New System.Drawing.Size(262, 22)
        Me.AsWebpagehtmToolStripMenuItem.Text = "Webpage (*.htm)"
        '
        'AsArchivedWebpagemhtToolStripMenuItem
        '
        Me.AsArchivedWebpagemhtToolStripMenuItem.Image = CType(resources.GetObject("AsArchivedWebpagemhtToolStripMenuItem.Image"), System.Drawing.Image)
        Me.AsArchivedWebpagemhtToolStripMenuItem.Name = "AsArchivedWebpagemhtToolStripMenuItem"
        Me.AsArchivedWebpagemhtToolStripMenuItem.Size = New System.Drawing.Size(262, 22)
        Me.AsArchivedWebpagemhtToolStripMenuItem.Text = "Archived Webpage (*.mht)"
        '
        'AsPlainTexttxtToolStripMenuItem
        '
        Me.AsPlainTexttxtToolStripMenuItem.Name = "AsPlainTexttxtToolStripMenuItem"
        Me.AsPlainTexttxtToolStripMenuItem.Size = New System.Drawing.Size(262, 22)
        Me.AsPlainTexttxtToolStripMenuItem.Text = "Plain Text (*.txt)"
        '
        'frmSearch
        '
        Me.AcceptButton = Me.cmdSearch
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1229, 682)
        Me.Controls.Add(Me.tSearchLayout)
        Me.Controls.Add(Me.tlpAddToTicket)
        Me.Controls.Add(Me.tabMain)
        Me.Controls.Add(Me.tlpSummaryReportToolbar)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmSearch"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Show Tickets from SharePoint"
        Me.tSearchLayout.ResumeLayout(False)
        Me.tSearchLayout.PerformLayout()
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.panelTop.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.panelScope.ResumeLayout(False)
        Me.panelScope.PerformLayout()
        Me.FrameImportance.ResumeLayout(False)
        Me.FrameCompany.ResumeLayout(False)
        Me.FrameServiceLevel.ResumeLayout(False)
        Me.panelFilterDateOn.ResumeLayout(False)
        Me.panelFilterDateBetween.ResumeLayout(False)
        Me.FrameCustomListsParentChild.ResumeLayout(False)
        Me.FrameKeyword.ResumeLayout(False)
        Me.FrameKeyword.PerformLayout()
        Me.frameTechnicians.ResumeLayout(False)
        Me.FrameProblem.ResumeLayout(False)
        Me.frameTimeSpent.ResumeLayout(False)
        Me.frameTimeSpent.PerformLayout()
        Me.FrameCustomFields.ResumeLayout(False)
        Me.FrameStatus.ResumeLayout(False)
        Me.tb.ResumeLayout(False)
        Me.tb.PerformLayout()
        CType(Me.fps, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.fps_Sheet1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tlpAddToTicket.ResumeLayout(False)
        Me.tabMain.ResumeLayout(False)
        Me.tbHTML.ResumeLayout(False)
        Me.tbHTMLEditable.ResumeLayout(False)
        Me.tbGrid.ResumeLayout(False)
        Me.tlpSummaryReportToolbar.ResumeLayout(False)
        Me.cmsExportReport.ResumeLayout(False)
        Me.cmsEdit.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
