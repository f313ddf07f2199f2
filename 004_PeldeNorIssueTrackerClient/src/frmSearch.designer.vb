Partial Class frmSearch
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmSearch))
        Dim CBlendItems3 As AMTWebEditNET.cBlendItems = New AMTWebEditNET.cBlendItems()
        Dim CFocalPoints3 As AMTWebEditNET.cFocalPoints = New AMTWebEditNET.cFocalPoints()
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
        Me.lvResult = New System.Windows.Forms.ListView()
        Me.ilSearch = New System.Windows.Forms.ImageList(Me.components)
        Me.tlpTop = New System.Windows.Forms.TableLayoutPanel()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.cmdReset = New System.Windows.Forms.Button()
        Me.lblActiveSummary = New System.Windows.Forms.Label()
        Me.cmdSearch = New System.Windows.Forms.Button()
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
        Me.panelSharePointLists = New System.Windows.Forms.Panel()
        Me.cbNewIncident = New System.Windows.Forms.Button()
        Me.lblCaseType = New System.Windows.Forms.Label()
        Me.cmbSharePointListsWIN7 = New System.Windows.Forms.ComboBox()
        Me.cmbSharePointLists = New CheckComboBoxTest.CheckedComboBox()
        Me.panelScope = New System.Windows.Forms.Panel()
        Me.optScopeMyTickets = New System.Windows.Forms.RadioButton()
        Me.lblScope = New System.Windows.Forms.Label()
        Me.optScopeAllTickets = New System.Windows.Forms.RadioButton()
        Me.tb = New System.Windows.Forms.ToolStrip()
        Me.cmdReply = New System.Windows.Forms.ToolStripSplitButton()
        Me.cmsReplyInclude = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmsReplyDontInclude = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem3 = New System.Windows.Forms.ToolStripSeparator()
        Me.cmsReplyTemplate = New System.Windows.Forms.ToolStripMenuItem()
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
        Me.IncludePastConversationsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.WithoutPastConversationsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem4 = New System.Windows.Forms.ToolStripSeparator()
        Me.UsingTemplateToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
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
        Me.tlpDashboard = New System.Windows.Forms.TableLayoutPanel()
        Me.tlpSummary = New System.Windows.Forms.TableLayoutPanel()
        Me.pbSummary = New System.Windows.Forms.ProgressBar()
        Me.tlpDueLastWeek = New System.Windows.Forms.TableLayoutPanel()
        Me.TableLayoutPanel6 = New System.Windows.Forms.TableLayoutPanel()
        Me.lblDueLastWeek = New System.Windows.Forms.LinkLabel()
        Me.lblCountDueLastWeek = New System.Windows.Forms.LinkLabel()
        Me.tlpDueNextWeek = New System.Windows.Forms.TableLayoutPanel()
        Me.TableLayoutPanel9 = New System.Windows.Forms.TableLayoutPanel()
        Me.lblDueNextWeek = New System.Windows.Forms.LinkLabel()
        Me.lblCountDueNextWeek = New System.Windows.Forms.LinkLabel()
        Me.tlpToday = New System.Windows.Forms.TableLayoutPanel()
        Me.TableLayoutPanel16 = New System.Windows.Forms.TableLayoutPanel()
        Me.lblCountToday = New System.Windows.Forms.LinkLabel()
        Me.lblToday = New System.Windows.Forms.LinkLabel()
        Me.tlpTotalIncidents = New System.Windows.Forms.TableLayoutPanel()
        Me.TableLayoutPanel17 = New System.Windows.Forms.TableLayoutPanel()
        Me.lblCountTotal = New System.Windows.Forms.LinkLabel()
        Me.lblTotal = New System.Windows.Forms.LinkLabel()
        Me.tlpDueThisWeek = New System.Windows.Forms.TableLayoutPanel()
        Me.TableLayoutPanel10 = New System.Windows.Forms.TableLayoutPanel()
        Me.lblDueThisWeek = New System.Windows.Forms.LinkLabel()
        Me.lblCountDueThisWeek = New System.Windows.Forms.LinkLabel()
        Me.tlpOpen = New System.Windows.Forms.TableLayoutPanel()
        Me.TableLayoutPanel3 = New System.Windows.Forms.TableLayoutPanel()
        Me.lblCountOpen = New System.Windows.Forms.LinkLabel()
        Me.lblOpen = New System.Windows.Forms.LinkLabel()
        Me.tlpDueToday = New System.Windows.Forms.TableLayoutPanel()
        Me.TableLayoutPanel7 = New System.Windows.Forms.TableLayoutPanel()
        Me.lblDueToday = New System.Windows.Forms.LinkLabel()
        Me.lblCountDueToday = New System.Windows.Forms.LinkLabel()
        Me.tlpResolved = New System.Windows.Forms.TableLayoutPanel()
        Me.TableLayoutPanel4 = New System.Windows.Forms.TableLayoutPanel()
        Me.lblCountResolved = New System.Windows.Forms.LinkLabel()
        Me.lblResolved = New System.Windows.Forms.LinkLabel()
        Me.tlpBreached = New System.Windows.Forms.TableLayoutPanel()
        Me.TableLayoutPanel15 = New System.Windows.Forms.TableLayoutPanel()
        Me.lblCountRejected = New System.Windows.Forms.LinkLabel()
        Me.lblRejected = New System.Windows.Forms.LinkLabel()
        Me.tlpUnassigned = New System.Windows.Forms.TableLayoutPanel()
        Me.TableLayoutPanel21 = New System.Windows.Forms.TableLayoutPanel()
        Me.lblUnassigned = New System.Windows.Forms.LinkLabel()
        Me.lblCountUnassigned = New System.Windows.Forms.LinkLabel()
        Me.tlpBreachedWeek = New System.Windows.Forms.TableLayoutPanel()
        Me.TableLayoutPanel14 = New System.Windows.Forms.TableLayoutPanel()
        Me.lblBreachWeek = New System.Windows.Forms.LinkLabel()
        Me.lblCountBreachWeek = New System.Windows.Forms.LinkLabel()
        Me.tlpUnanswered = New System.Windows.Forms.TableLayoutPanel()
        Me.TableLayoutPanel8 = New System.Windows.Forms.TableLayoutPanel()
        Me.lblUnanswered = New System.Windows.Forms.LinkLabel()
        Me.lblCountUnanswered = New System.Windows.Forms.LinkLabel()
        Me.tlpBreachedToday = New System.Windows.Forms.TableLayoutPanel()
        Me.TableLayoutPanel13 = New System.Windows.Forms.TableLayoutPanel()
        Me.lblCountBreachedToday = New System.Windows.Forms.LinkLabel()
        Me.lblBreachedToday = New System.Windows.Forms.LinkLabel()
        Me.tlpTotalArticles = New System.Windows.Forms.TableLayoutPanel()
        Me.TableLayoutPanel2 = New System.Windows.Forms.TableLayoutPanel()
        Me.lblCountArticles = New System.Windows.Forms.LinkLabel()
        Me.lblArticles = New System.Windows.Forms.LinkLabel()
        Me.TimerSummary = New System.Windows.Forms.Timer(Me.components)
        Me.BackgroundWorker1 = New System.ComponentModel.BackgroundWorker()
        Me.timerRefresh = New System.Windows.Forms.Timer(Me.components)
        Me.tSearchLayout.SuspendLayout()
        Me.StatusStrip1.SuspendLayout()
        Me.tlpTop.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.FrameImportance.SuspendLayout()
        Me.FrameCompany.SuspendLayout()
        Me.FrameServiceLevel.SuspendLayout()
        Me.panelFilterDateOn.SuspendLayout()
        Me.panelFilterDateBetween.SuspendLayout()
        Me.FrameKeyword.SuspendLayout()
        Me.frameTechnicians.SuspendLayout()
        Me.FrameProblem.SuspendLayout()
        Me.frameTimeSpent.SuspendLayout()
        Me.FrameCustomFields.SuspendLayout()
        Me.FrameStatus.SuspendLayout()
        Me.panelSharePointLists.SuspendLayout()
        Me.panelScope.SuspendLayout()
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
        Me.tlpDashboard.SuspendLayout()
        Me.tlpSummary.SuspendLayout()
        Me.tlpDueLastWeek.SuspendLayout()
        Me.TableLayoutPanel6.SuspendLayout()
        Me.tlpDueNextWeek.SuspendLayout()
        Me.TableLayoutPanel9.SuspendLayout()
        Me.tlpToday.SuspendLayout()
        Me.TableLayoutPanel16.SuspendLayout()
        Me.tlpTotalIncidents.SuspendLayout()
        Me.TableLayoutPanel17.SuspendLayout()
        Me.tlpDueThisWeek.SuspendLayout()
        Me.TableLayoutPanel10.SuspendLayout()
        Me.tlpOpen.SuspendLayout()
        Me.TableLayoutPanel3.SuspendLayout()
        Me.tlpDueToday.SuspendLayout()
        Me.TableLayoutPanel7.SuspendLayout()
        Me.tlpResolved.SuspendLayout()
        Me.TableLayoutPanel4.SuspendLayout()
        Me.tlpBreached.SuspendLayout()
        Me.TableLayoutPanel15.SuspendLayout()
        Me.tlpUnassigned.SuspendLayout()
        Me.TableLayoutPanel21.SuspendLayout()
        Me.tlpBreachedWeek.SuspendLayout()
        Me.TableLayoutPanel14.SuspendLayout()
        Me.tlpUnanswered.SuspendLayout()
        Me.TableLayoutPanel8.SuspendLayout()
        Me.tlpBreachedToday.SuspendLayout()
        Me.TableLayoutPanel13.SuspendLayout()
        Me.tlpTotalArticles.SuspendLayout()
        Me.TableLayoutPanel2.SuspendLayout()
        Me.SuspendLayout()
        '
        'tSearchLayout
        '
        Me.tSearchLayout.ColumnCount = 1
        Me.tSearchLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tSearchLayout.Controls.Add(Me.StatusStrip1, 0, 3)
        Me.tSearchLayout.Controls.Add(Me.lvResult, 0, 2)
        Me.tSearchLayout.Controls.Add(Me.tlpTop, 0, 0)
        Me.tSearchLayout.Controls.Add(Me.tb, 0, 1)
        Me.tSearchLayout.Location = New System.Drawing.Point(0, 0)
        Me.tSearchLayout.Name = "tSearchLayout"
        Me.tSearchLayout.RowCount = 4
        Me.tSearchLayout.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tSearchLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 30.0!))
        Me.tSearchLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tSearchLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 24.0!))
        Me.tSearchLayout.Size = New System.Drawing.Size(950, 588)
        Me.tSearchLayout.TabIndex = 0
        '
        'StatusStrip1
        '
        Me.StatusStrip1.GripStyle = System.Windows.Forms.ToolStripGripStyle.Visible
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsTotal, Me.tsOngoing, Me.tsColorResponseTimeLapse, Me.tsColorDueTimeLapse, Me.tsColorSLABreachResponseTime, Me.tsColorSLABreachDueTime, Me.tsColorResolved, Me.tsColorRejected, Me.tsWarning})
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 564)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Size = New System.Drawing.Size(950, 24)
        Me.StatusStrip1.TabIndex = 3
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
        Me.tsOngoing.BorderSides = CType((((System.Windows.Forms.ToolStripStatusLabelBorderSides.Left Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Top) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Right) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Bottom), System.Windows.Forms.ToolStripStatusLabelBorderSides)
        Me.tsOngoing.Image = CType(resources.GetObject("tsOngoing.Image"), System.Drawing.Image)
        Me.tsOngoing.Name = "tsOngoing"
        Me.tsOngoing.Size = New System.Drawing.Size(20, 19)
        '
        'tsColorResponseTimeLapse
        '
        Me.tsColorResponseTimeLapse.BackColor = System.Drawing.Color.PeachPuff
        Me.tsColorResponseTimeLapse.BorderSides = CType((((System.Windows.Forms.ToolStripStatusLabelBorderSides.Left Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Top) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Right) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Bottom), System.Windows.Forms.ToolStripStatusLabelBorderSides)
        Me.tsColorResponseTimeLapse.Name = "tsColorResponseTimeLapse"
        Me.tsColorResponseTimeLapse.Size = New System.Drawing.Size(123, 19)
        Me.tsColorResponseTimeLapse.Text = "Response Time Lapse"
        '
        'tsColorDueTimeLapse
        '
        Me.tsColorDueTimeLapse.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.tsColorDueTimeLapse.BorderSides = CType((((System.Windows.Forms.ToolStripStatusLabelBorderSides.Left Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Top) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Right) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Bottom), System.Windows.Forms.ToolStripStatusLabelBorderSides)
        Me.tsColorDueTimeLapse.Name = "tsColorDueTimeLapse"
        Me.tsColorDueTimeLapse.Size = New System.Drawing.Size(94, 19)
        Me.tsColorDueTimeLapse.Text = "Due Time Lapse"
        '
        'tsColorSLABreachResponseTime
        '
        Me.tsColorSLABreachResponseTime.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.tsColorSLABreachResponseTime.BorderSides = CType((((System.Windows.Forms.ToolStripStatusLabelBorderSides.Left Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Top) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Right) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Bottom), System.Windows.Forms.ToolStripStatusLabelBorderSides)
        Me.tsColorSLABreachResponseTime.Name = "tsColorSLABreachResponseTime"
        Me.tsColorSLABreachResponseTime.Size = New System.Drawing.Size(152, 19)
        Me.tsColorSLABreachResponseTime.Text = "SLA Breach Response Time"
        '
        'tsColorSLABreachDueTime
        '
        Me.tsColorSLABreachDueTime.BackColor = System.Drawing.Color.Red
        Me.tsColorSLABreachDueTime.BorderSides = CType((((System.Windows.Forms.ToolStripStatusLabelBorderSides.Left Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Top) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Right) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Bottom), System.Windows.Forms.ToolStripStatusLabelBorderSides)
        Me.tsColorSLABreachDueTime.Name = "tsColorSLABreachDueTime"
        Me.tsColorSLABreachDueTime.Size = New System.Drawing.Size(123, 19)
        Me.tsColorSLABreachDueTime.Text = "SLA Breach Due Time"
        '
        'tsColorResolved
        '
        Me.tsColorResolved.BackColor = System.Drawing.Color.PaleGreen
        Me.tsColorResolved.BorderSides = CType((((System.Windows.Forms.ToolStripStatusLabelBorderSides.Left Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Top) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Right) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Bottom), System.Windows.Forms.ToolStripStatusLabelBorderSides)
        Me.tsColorResolved.Name = "tsColorResolved"
        Me.tsColorResolved.Size = New System.Drawing.Size(58, 19)
        Me.tsColorResolved.Text = "Resolved"
        '
        'tsColorRejected
        '
        Me.tsColorRejected.BackColor = System.Drawing.Color.Gold
        Me.tsColorRejected.BorderSides = CType((((System.Windows.Forms.ToolStripStatusLabelBorderSides.Left Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Top) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Right) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Bottom), System.Windows.Forms.ToolStripStatusLabelBorderSides)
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
        'lvResult
        '
        Me.lvResult.AllowColumnReorder = True
        Me.lvResult.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.lvResult.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lvResult.FullRowSelect = True
        Me.lvResult.Location = New System.Drawing.Point(3, 237)
        Me.lvResult.Name = "lvResult"
        Me.lvResult.Size = New System.Drawing.Size(944, 324)
        Me.lvResult.SmallImageList = Me.ilSearch
        Me.lvResult.Sorting = System.Windows.Forms.SortOrder.Ascending
        Me.lvResult.TabIndex = 2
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
        Me.ilSearch.Images.SetKeyName(17, "agent")
        Me.ilSearch.Images.SetKeyName(18, "agents")
        Me.ilSearch.Images.SetKeyName(19, "new")
        '
        'tlpTop
        '
        Me.tlpTop.ColumnCount = 1
        Me.tlpTop.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpTop.Controls.Add(Me.Panel2, 0, 2)
        Me.tlpTop.Controls.Add(Me.panelSharePointLists, 0, 0)
        Me.tlpTop.Controls.Add(Me.panelScope, 0, 1)
        Me.tlpTop.Dock = System.Windows.Forms.DockStyle.Top
        Me.tlpTop.Location = New System.Drawing.Point(3, 3)
        Me.tlpTop.Name = "tlpTop"
        Me.tlpTop.RowCount = 4
        Me.tlpTop.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 30.0!))
        Me.tlpTop.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 24.0!))
        Me.tlpTop.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 145.0!))
        Me.tlpTop.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tlpTop.Size = New System.Drawing.Size(944, 198)
        Me.tlpTop.TabIndex = 13
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.cmdReset)
        Me.Panel2.Controls.Add(Me.lblActiveSummary)
        Me.Panel2.Controls.Add(Me.cmdSearch)
        Me.Panel2.Controls.Add(Me.FrameImportance)
        Me.Panel2.Controls.Add(Me.FrameCompany)
        Me.Panel2.Controls.Add(Me.FrameServiceLevel)
        Me.Panel2.Controls.Add(Me.panelFilterDateOn)
        Me.Panel2.Controls.Add(Me.pb)
        Me.Panel2.Controls.Add(Me.panelFilterDateBetween)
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
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel2.Location = New System.Drawing.Point(0, 54)
        Me.Panel2.Margin = New System.Windows.Forms.Padding(0)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(944, 145)
        Me.Panel2.TabIndex = 0
        '
        'cmdReset
        '
        Me.cmdReset.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.cmdReset.Location = New System.Drawing.Point(249, 116)
        Me.cmdReset.Name = "cmdReset"
        Me.cmdReset.Size = New System.Drawing.Size(94, 25)
        Me.cmdReset.TabIndex = 5
        Me.cmdReset.Text = "Reset"
        Me.cmdReset.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdReset.UseVisualStyleBackColor = True
        '
        'lblActiveSummary
        '
        Me.lblActiveSummary.AutoSize = True
        Me.lblActiveSummary.Font = New System.Drawing.Font("Tahoma", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblActiveSummary.ForeColor = System.Drawing.SystemColors.ControlDark
        Me.lblActiveSummary.Location = New System.Drawing.Point(347, 108)
        Me.lblActiveSummary.Name = "lblActiveSummary"
        Me.lblActiveSummary.Size = New System.Drawing.Size(559, 29)
        Me.lblActiveSummary.TabIndex = 22
        Me.lblActiveSummary.Text = "Click 'Show' or one of the above Summary Headers"
        Me.lblActiveSummary.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'cmdSearch
        '
        Me.cmdSearch.Image = My.Resources.Resources.media_playback_start_2
        Me.cmdSearch.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.cmdSearch.Location = New System.Drawing.Point(111, 116)
        Me.cmdSearch.Name = "cmdSearch"
        Me.cmdSearch.Size = New System.Drawing.Size(132, 25)
        Me.cmdSearch.TabIndex = 4
        Me.cmdSearch.Text = "Show"
        Me.cmdSearch.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdSearch.UseVisualStyleBackColor = True
        '
        'FrameImportance
        '
        Me.FrameImportance.Controls.Add(Me.lblImportance)
        Me.FrameImportance.Controls.Add(Me.cmbImportance)
        Me.FrameImportance.Location = New System.Drawing.Point(349, 530)
        Me.FrameImportance.Name = "FrameImportance"
        Me.FrameImportance.Size = New System.Drawing.Size(467, 44)
        Me.FrameImportance.TabIndex = 21
        Me.FrameImportance.TabStop = False
        '
        'lblImportance
        '
        Me.lblImportance.Location = New System.Drawing.Point(3, 17)
        Me.lblImportance.Name = "lblImportance"
        Me.lblImportance.Size = New System.Drawing.Size(105, 21)
        Me.lblImportance.TabIndex = 0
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
        Me.cmbImportance.TabIndex = 1
        '
        'FrameCompany
        '
        Me.FrameCompany.Controls.Add(Me.lblCompany)
        Me.FrameCompany.Controls.Add(Me.cmbCompany)
        Me.FrameCompany.Location = New System.Drawing.Point(349, 480)
        Me.FrameCompany.Name = "FrameCompany"
        Me.FrameCompany.Size = New System.Drawing.Size(467, 44)
        Me.FrameCompany.TabIndex = 20
        Me.FrameCompany.TabStop = False
        '
        'lblCompany
        '
        Me.lblCompany.Location = New System.Drawing.Point(3, 17)
        Me.lblCompany.Name = "lblCompany"
        Me.lblCompany.Size = New System.Drawing.Size(105, 21)
        Me.lblCompany.TabIndex = 0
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
        Me.cmbCompany.TabIndex = 1
        '
        'FrameServiceLevel
        '
        Me.FrameServiceLevel.Controls.Add(Me.lblServiceLevel)
        Me.FrameServiceLevel.Controls.Add(Me.cmbSLA)
        Me.FrameServiceLevel.Location = New System.Drawing.Point(349, 430)
        Me.FrameServiceLevel.Name = "FrameServiceLevel"
        Me.FrameServiceLevel.Size = New System.Drawing.Size(467, 44)
        Me.FrameServiceLevel.TabIndex = 19
        Me.FrameServiceLevel.TabStop = False
        '
        'lblServiceLevel
        '
        Me.lblServiceLevel.Location = New System.Drawing.Point(6, 17)
        Me.lblServiceLevel.Name = "lblServiceLevel"
        Me.lblServiceLevel.Size = New System.Drawing.Size(102, 21)
        Me.lblServiceLevel.TabIndex = 0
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
        Me.cmbSLA.TabIndex = 1
        '
        'panelFilterDateOn
        '
        Me.panelFilterDateOn.Controls.Add(Me.lblOn)
        Me.panelFilterDateOn.Controls.Add(Me.dtOn)
        Me.panelFilterDateOn.Location = New System.Drawing.Point(638, 7)
        Me.panelFilterDateOn.Name = "panelFilterDateOn"
        Me.panelFilterDateOn.Size = New System.Drawing.Size(149, 25)
        Me.panelFilterDateOn.TabIndex = 4
        Me.panelFilterDateOn.Visible = False
        '
        'lblOn
        '
        Me.lblOn.Location = New System.Drawing.Point(3, 2)
        Me.lblOn.Name = "lblOn"
        Me.lblOn.Size = New System.Drawing.Size(28, 18)
        Me.lblOn.TabIndex = 0
        Me.lblOn.Text = "On"
        Me.lblOn.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'dtOn
        '
        Me.dtOn.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dtOn.Location = New System.Drawing.Point(34, 1)
        Me.dtOn.Name = "dtOn"
        Me.dtOn.Size = New System.Drawing.Size(112, 21)
        Me.dtOn.TabIndex = 1
        '
        'pb
        '
        CBlendItems3.iColor = New System.Drawing.Color() {System.Drawing.Color.Navy, System.Drawing.Color.Blue}
        CBlendItems3.iPoint = New Single() {0.0!, 1.0!}
        Me.pb.BarColorBlend = CBlendItems3
        Me.pb.BarColorSolid = System.Drawing.Color.Blue
        Me.pb.BarColorSolidB = System.Drawing.Color.White
        Me.pb.BarLengthValue = CType(25, Short)
        Me.pb.BarPadding = New System.Windows.Forms.Padding(0)
        Me.pb.BarStyleFill = AMTWebEditNET.ProgBarPlus.eBarStyle.eGradient
        Me.pb.BarStyleLinear = System.Drawing.Drawing2D.LinearGradientMode.Horizontal
        Me.pb.BarStyleTexture = Nothing
        Me.pb.BarType = AMTWebEditNET.ProgBarPlus.eBarType.eShape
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
        CFocalPoints3.CenterPoint = CType(resources.GetObject("CFocalPoints3.CenterPoint"), System.Drawing.PointF)
        CFocalPoints3.FocusScales = CType(resources.GetObject("CFocalPoints3.FocusScales"), System.Drawing.PointF)
        Me.pb.FocalPoints = CFocalPoints3
        Me.pb.Location = New System.Drawing.Point(0, 0)
        Me.pb.Name = "pb"
        Me.pb.ShapeTextFont = New System.Drawing.Font("Arial Black", 30.0!)
        Me.pb.Size = New System.Drawing.Size(944, 6)
        Me.pb.TabIndex = 0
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
        Me.panelFilterDateBetween.TabIndex = 3
        Me.panelFilterDateBetween.Visible = False
        '
        'lblTo
        '
        Me.lblTo.Location = New System.Drawing.Point(154, 3)
        Me.lblTo.Name = "lblTo"
        Me.lblTo.Size = New System.Drawing.Size(25, 18)
        Me.lblTo.TabIndex = 2
        Me.lblTo.Text = "To"
        Me.lblTo.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblFrom
        '
        Me.lblFrom.Location = New System.Drawing.Point(3, 2)
        Me.lblFrom.Name = "lblFrom"
        Me.lblFrom.Size = New System.Drawing.Size(42, 19)
        Me.lblFrom.TabIndex = 0
        Me.lblFrom.Text = "From"
        Me.lblFrom.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'dtEnd
        '
        Me.dtEnd.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dtEnd.Location = New System.Drawing.Point(185, 1)
        Me.dtEnd.Name = "dtEnd"
        Me.dtEnd.Size = New System.Drawing.Size(95, 21)
        Me.dtEnd.TabIndex = 3
        '
        'dtStart
        '
        Me.dtStart.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dtStart.Location = New System.Drawing.Point(51, 1)
        Me.dtStart.Name = "dtStart"
        Me.dtStart.Size = New System.Drawing.Size(97, 21)
        Me.dtStart.TabIndex = 1
        '
        'lblSelectTimePeriod
        '
        Me.lblSelectTimePeriod.Location = New System.Drawing.Point(3, 6)
        Me.lblSelectTimePeriod.Name = "lblSelectTimePeriod"
        Me.lblSelectTimePeriod.Size = New System.Drawing.Size(103, 21)
        Me.lblSelectTimePeriod.TabIndex = 1
        Me.lblSelectTimePeriod.Text = "Time Period"
        Me.lblSelectTimePeriod.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cmbReportType
        '
        Me.cmbReportType.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.cmbReportType.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cmbReportType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbReportType.FormattingEnabled = True
        Me.cmbReportType.Location = New System.Drawing.Point(112, 35)
        Me.cmbReportType.Name = "cmbReportType"
        Me.cmbReportType.Size = New System.Drawing.Size(231, 21)
        Me.cmbReportType.TabIndex = 6
        '
        'cmbGroupBy
        '
        Me.cmbGroupBy.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.cmbGroupBy.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cmbGroupBy.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbGroupBy.FormattingEnabled = True
        Me.cmbGroupBy.Location = New System.Drawing.Point(112, 89)
        Me.cmbGroupBy.Name = "cmbGroupBy"
        Me.cmbGroupBy.Size = New System.Drawing.Size(231, 21)
        Me.cmbGroupBy.TabIndex = 11
        '
        'lblGroupBy
        '
        Me.lblGroupBy.Location = New System.Drawing.Point(3, 89)
        Me.lblGroupBy.Name = "lblGroupBy"
        Me.lblGroupBy.Size = New System.Drawing.Size(99, 19)
        Me.lblGroupBy.TabIndex = 10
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
        Me.cboTimePeriod.TabIndex = 2
        '
        'lblSpecifyReportType
        '
        Me.lblSpecifyReportType.Location = New System.Drawing.Point(3, 35)
        Me.lblSpecifyReportType.Name = "lblSpecifyReportType"
        Me.lblSpecifyReportType.Size = New System.Drawing.Size(102, 19)
        Me.lblSpecifyReportType.TabIndex = 5
        Me.lblSpecifyReportType.Text = "Ticket Type"
        Me.lblSpecifyReportType.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'FrameKeyword
        '
        Me.FrameKeyword.Controls.Add(Me.txtKeyword)
        Me.FrameKeyword.Location = New System.Drawing.Point(348, 45)
        Me.FrameKeyword.Name = "FrameKeyword"
        Me.FrameKeyword.Size = New System.Drawing.Size(438, 44)
        Me.FrameKeyword.TabIndex = 9
        Me.FrameKeyword.TabStop = False
        Me.FrameKeyword.Text = "Apply Filter (Optional)"
        '
        'txtKeyword
        '
        Me.txtKeyword.Location = New System.Drawing.Point(6, 17)
        Me.txtKeyword.Name = "txtKeyword"
        Me.txtKeyword.Size = New System.Drawing.Size(323, 21)
        Me.txtKeyword.TabIndex = 0
        '
        'frameTechnicians
        '
        Me.frameTechnicians.Controls.Add(Me.lblName)
        Me.frameTechnicians.Controls.Add(Me.cmbTechnicians)
        Me.frameTechnicians.Location = New System.Drawing.Point(349, 379)
        Me.frameTechnicians.Name = "frameTechnicians"
        Me.frameTechnicians.Size = New System.Drawing.Size(468, 44)
        Me.frameTechnicians.TabIndex = 18
        Me.frameTechnicians.TabStop = False
        '
        'lblName
        '
        Me.lblName.Location = New System.Drawing.Point(6, 17)
        Me.lblName.Name = "lblName"
        Me.lblName.Size = New System.Drawing.Size(102, 19)
        Me.lblName.TabIndex = 0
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
        Me.cmbTechnicians.TabIndex = 1
        '
        'lblSearchBy
        '
        Me.lblSearchBy.Location = New System.Drawing.Point(3, 61)
        Me.lblSearchBy.Name = "lblSearchBy"
        Me.lblSearchBy.Size = New System.Drawing.Size(102, 21)
        Me.lblSearchBy.TabIndex = 7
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
        Me.FrameProblem.TabIndex = 15
        Me.FrameProblem.TabStop = False
        '
        'lblType
        '
        Me.lblType.Location = New System.Drawing.Point(231, 20)
        Me.lblType.Name = "lblType"
        Me.lblType.Size = New System.Drawing.Size(76, 17)
        Me.lblType.TabIndex = 2
        Me.lblType.Text = "Type"
        Me.lblType.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblCategory
        '
        Me.lblCategory.Location = New System.Drawing.Point(8, 20)
        Me.lblCategory.Name = "lblCategory"
        Me.lblCategory.Size = New System.Drawing.Size(59, 15)
        Me.lblCategory.TabIndex = 0
        Me.lblCategory.Text = "Category"
        Me.lblCategory.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'cmbType
        '
        Me.cmbType.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.cmbType.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cmbType.FormattingEnabled = True
        Me.cmbType.Location = New System.Drawing.Point(311, 17)
        Me.cmbType.Name = "cmbType"
        Me.cmbType.Size = New System.Drawing.Size(152, 21)
        Me.cmbType.TabIndex = 3
        '
        'cmbCategory
        '
        Me.cmbCategory.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.cmbCategory.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cmbCategory.FormattingEnabled = True
        Me.cmbCategory.Location = New System.Drawing.Point(72, 16)
        Me.cmbCategory.Name = "cmbCategory"
        Me.cmbCategory.Size = New System.Drawing.Size(155, 21)
        Me.cmbCategory.TabIndex = 1
        '
        'cmbSearchFields
        '
        Me.cmbSearchFields.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.cmbSearchFields.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cmbSearchFields.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbSearchFields.FormattingEnabled = True
        Me.cmbSearchFields.Location = New System.Drawing.Point(112, 62)
        Me.cmbSearchFields.Name = "cmbSearchFields"
        Me.cmbSearchFields.Size = New System.Drawing.Size(231, 21)
        Me.cmbSearchFields.TabIndex = 8
        '
        'frameTimeSpent
        '
        Me.frameTimeSpent.Controls.Add(Me.txtTimeSpentValue)
        Me.frameTimeSpent.Controls.Add(Me.cboOperators)
        Me.frameTimeSpent.Location = New System.Drawing.Point(349, 321)
        Me.frameTimeSpent.Name = "frameTimeSpent"
        Me.frameTimeSpent.Size = New System.Drawing.Size(467, 44)
        Me.frameTimeSpent.TabIndex = 17
        Me.frameTimeSpent.TabStop = False
        '
        'txtTimeSpentValue
        '
        Me.txtTimeSpentValue.Location = New System.Drawing.Point(231, 17)
        Me.txtTimeSpentValue.Name = "txtTimeSpentValue"
        Me.txtTimeSpentValue.Size = New System.Drawing.Size(232, 21)
        Me.txtTimeSpentValue.TabIndex = 1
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
        Me.cboOperators.TabIndex = 0
        '
        'FrameCustomFields
        '
        Me.FrameCustomFields.Controls.Add(Me.lblValue)
        Me.FrameCustomFields.Controls.Add(Me.lblField)
        Me.FrameCustomFields.Controls.Add(Me.cboCustomFieldNames)
        Me.FrameCustomFields.Controls.Add(Me.cboCustomFieldValue)
        Me.FrameCustomFields.Location = New System.Drawing.Point(643, 130)
        Me.FrameCustomFields.Name = "FrameCustomFields"
        Me.FrameCustomFields.Size = New System.Drawing.Size(468, 44)
        Me.FrameCustomFields.TabIndex = 13
        Me.FrameCustomFields.TabStop = False
        '
        'lblValue
        '
        Me.lblValue.Location = New System.Drawing.Point(235, 18)
        Me.lblValue.Name = "lblValue"
        Me.lblValue.Size = New System.Drawing.Size(71, 18)
        Me.lblValue.TabIndex = 2
        Me.lblValue.Text = "Value"
        Me.lblValue.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblField
        '
        Me.lblField.Location = New System.Drawing.Point(7, 18)
        Me.lblField.Name = "lblField"
        Me.lblField.Size = New System.Drawing.Size(60, 17)
        Me.lblField.TabIndex = 0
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
        Me.cboCustomFieldNames.TabIndex = 1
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
        Me.cboCustomFieldValue.TabIndex = 3
        '
        'FrameStatus
        '
        Me.FrameStatus.Controls.Add(Me.lblStatus)
        Me.FrameStatus.Controls.Add(Me.cmbStatus)
        Me.FrameStatus.Location = New System.Drawing.Point(349, 263)
        Me.FrameStatus.Name = "FrameStatus"
        Me.FrameStatus.Size = New System.Drawing.Size(467, 44)
        Me.FrameStatus.TabIndex = 16
        Me.FrameStatus.TabStop = False
        '
        'lblStatus
        '
        Me.lblStatus.Location = New System.Drawing.Point(3, 17)
        Me.lblStatus.Name = "lblStatus"
        Me.lblStatus.Size = New System.Drawing.Size(105, 21)
        Me.lblStatus.TabIndex = 0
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
        Me.cmbStatus.TabIndex = 1
        '
        'panelSharePointLists
        '
        Me.panelSharePointLists.Controls.Add(Me.cbNewIncident)
        Me.panelSharePointLists.Controls.Add(Me.lblCaseType)
        Me.panelSharePointLists.Controls.Add(Me.cmbSharePointListsWIN7)
        Me.panelSharePointLists.Controls.Add(Me.cmbSharePointLists)
        Me.panelSharePointLists.Dock = System.Windows.Forms.DockStyle.Fill
        Me.panelSharePointLists.Location = New System.Drawing.Point(0, 0)
        Me.panelSharePointLists.Margin = New System.Windows.Forms.Padding(0)
        Me.panelSharePointLists.Name = "panelSharePointLists"
        Me.panelSharePointLists.Size = New System.Drawing.Size(944, 30)
        Me.panelSharePointLists.TabIndex = 14
        '
        'cbNewIncident
        '
        Me.cbNewIncident.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.cbNewIncident.ImageKey = "new"
        Me.cbNewIncident.ImageList = Me.ilSearch
        Me.cbNewIncident.Location = New System.Drawing.Point(476, 2)
        Me.cbNewIncident.Margin = New System.Windows.Forms.Padding(1, 0, 0, 0)
        Me.cbNewIncident.Name = "cbNewIncident"
        Me.cbNewIncident.Size = New System.Drawing.Size(114, 24)
        Me.cbNewIncident.TabIndex = 4
        Me.cbNewIncident.Text = "New Case"
        Me.cbNewIncident.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cbNewIncident.UseVisualStyleBackColor = True
        '
        'lblCaseType
        '
        Me.lblCaseType.Location = New System.Drawing.Point(3, 2)
        Me.lblCaseType.Name = "lblCaseType"
        Me.lblCaseType.Size = New System.Drawing.Size(99, 20)
        Me.lblCaseType.TabIndex = 1
        Me.lblCaseType.Text = "SharePoint List"
        Me.lblCaseType.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cmbSharePointListsWIN7
        '
        Me.cmbSharePointListsWIN7.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.cmbSharePointListsWIN7.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cmbSharePointListsWIN7.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbSharePointListsWIN7.FormattingEnabled = True
        Me.cmbSharePointListsWIN7.Location = New System.Drawing.Point(111, 3)
        Me.cmbSharePointListsWIN7.Name = "cmbSharePointListsWIN7"
        Me.cmbSharePointListsWIN7.Size = New System.Drawing.Size(358, 21)
        Me.cmbSharePointListsWIN7.TabIndex = 3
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
        Me.cmbSharePointLists.Location = New System.Drawing.Point(111, 3)
        Me.cmbSharePointLists.Name = "cmbSharePointLists"
        Me.cmbSharePointLists.Size = New System.Drawing.Size(358, 22)
        Me.cmbSharePointLists.TabIndex = 2
        Me.cmbSharePointLists.ValueSeparator = ", "
        '
        'panelScope
        '
        Me.panelScope.Controls.Add(Me.optScopeMyTickets)
        Me.panelScope.Controls.Add(Me.lblScope)
        Me.panelScope.Controls.Add(Me.optScopeAllTickets)
        Me.panelScope.Dock = System.Windows.Forms.DockStyle.Fill
        Me.panelScope.Location = New System.Drawing.Point(0, 30)
        Me.panelScope.Margin = New System.Windows.Forms.Padding(0)
        Me.panelScope.Name = "panelScope"
        Me.panelScope.Size = New System.Drawing.Size(944, 24)
        Me.panelScope.TabIndex = 12
        '
        'optScopeMyTickets
        '
        Me.optScopeMyTickets.ImageKey = "agent"
        Me.optScopeMyTickets.ImageList = Me.ilSearch
        Me.optScopeMyTickets.Location = New System.Drawing.Point(282, 0)
        Me.optScopeMyTickets.Name = "optScopeMyTickets"
        Me.optScopeMyTickets.Size = New System.Drawing.Size(183, 25)
        Me.optScopeMyTickets.TabIndex = 2
        Me.optScopeMyTickets.TabStop = True
        Me.optScopeMyTickets.Text = "My Tickets Only"
        Me.optScopeMyTickets.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.optScopeMyTickets.UseVisualStyleBackColor = True
        '
        'lblScope
        '
        Me.lblScope.Location = New System.Drawing.Point(3, 4)
        Me.lblScope.Name = "lblScope"
        Me.lblScope.Size = New System.Drawing.Size(101, 17)
        Me.lblScope.TabIndex = 0
        Me.lblScope.Text = "Scope"
        Me.lblScope.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'optScopeAllTickets
        '
        Me.optScopeAllTickets.ImageKey = "agents"
        Me.optScopeAllTickets.ImageList = Me.ilSearch
        Me.optScopeAllTickets.Location = New System.Drawing.Point(111, 0)
        Me.optScopeAllTickets.Name = "optScopeAllTickets"
        Me.optScopeAllTickets.Size = New System.Drawing.Size(161, 25)
        Me.optScopeAllTickets.TabIndex = 1
        Me.optScopeAllTickets.TabStop = True
        Me.optScopeAllTickets.Text = "All Tickets"
        Me.optScopeAllTickets.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.optScopeAllTickets.UseVisualStyleBackColor = True
        '
        'tb
        '
        Me.tb.AutoSize = False
        Me.tb.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tb.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.tb.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.cmdReply, Me.sepReply, Me.cmdReplyWithAKB, Me.sepReplyKB, Me.cmdForward, Me.sepForward, Me.cmdEdit, Me.sepEdit, Me.cmdResolved, Me.sepResolved, Me.cmdReopen, Me.sepReOpen, Me.cmdReject, Me.sepRejected, Me.cmdDelete, Me.sepDelete, Me.cmdOpenInBrowser, Me.sepBrowser, Me.cmdExport, Me.sepExport, Me.cmdPrint, Me.sepPrint, Me.cmdColumns})
        Me.tb.Location = New System.Drawing.Point(0, 204)
        Me.tb.Name = "tb"
        Me.tb.Size = New System.Drawing.Size(950, 30)
        Me.tb.TabIndex = 1
        Me.tb.Text = "ToolStrip1"
        '
        'cmdReply
        '
        Me.cmdReply.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.cmsReplyInclude, Me.cmsReplyDontInclude, Me.ToolStripMenuItem3, Me.cmsReplyTemplate})
        Me.cmdReply.ImageTransparentColor = System.Drawing.Color.White
        Me.cmdReply.Name = "cmdReply"
        Me.cmdReply.Size = New System.Drawing.Size(52, 27)
        Me.cmdReply.Text = "Reply"
        '
        'cmsReplyInclude
        '
        Me.cmsReplyInclude.Name = "cmsReplyInclude"
        Me.cmsReplyInclude.Size = New System.Drawing.Size(218, 22)
        Me.cmsReplyInclude.Text = "With past conversations"
        '
        'cmsReplyDontInclude
        '
        Me.cmsReplyDontInclude.Name = "cmsReplyDontInclude"
        Me.cmsReplyDontInclude.Size = New System.Drawing.Size(218, 22)
        Me.cmsReplyDontInclude.Text = "Without past conversations"
        '
        'ToolStripMenuItem3
        '
        Me.ToolStripMenuItem3.Name = "ToolStripMenuItem3"
        Me.ToolStripMenuItem3.Size = New System.Drawing.Size(215, 6)
        '
        'cmsReplyTemplate
        '
        Me.cmsReplyTemplate.Name = "cmsReplyTemplate"
        Me.cmsReplyTemplate.Size = New System.Drawing.Size(218, 22)
        Me.cmsReplyTemplate.Text = "Using Template"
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
        Me.ExportAsWebPageHTMLToolStripMenuItem.Size = New System.Drawing.Size(314, 22)
        Me.ExportAsWebPageHTMLToolStripMenuItem.Text = "Export As Web Page (HTML)"
        '
        'ExportAsPlainTextTXTToolStripMenuItem
        '
        Me.ExportAsPlainTextTXTToolStripMenuItem.Name = "ExportAsPlainTextTXTToolStripMenuItem"
        Me.ExportAsPlainTextTXTToolStripMenuItem.Size = New System.Drawing.Size(314, 22)
        Me.ExportAsPlainTextTXTToolStripMenuItem.Text = "Export As Plain Text (TXT)"
        '
        'ExportAsXMLToolStripMenuItem
        '
        Me.ExportAsXMLToolStripMenuItem.Name = "ExportAsXMLToolStripMenuItem"
        Me.ExportAsXMLToolStripMenuItem.Size = New System.Drawing.Size(314, 22)
        Me.ExportAsXMLToolStripMenuItem.Text = "Export As XML"
        '
        'ExportAsExcelSheetXLSToolStripMenuItem
        '
        Me.ExportAsExcelSheetXLSToolStripMenuItem.Image = CType(resources.GetObject("ExportAsExcelSheetXLSToolStripMenuItem.Image"), System.Drawing.Image)
        Me.ExportAsExcelSheetXLSToolStripMenuItem.Name = "ExportAsExcelSheetXLSToolStripMenuItem"
        Me.ExportAsExcelSheetXLSToolStripMenuItem.Size = New System.Drawing.Size(314, 22)
        Me.ExportAsExcelSheetXLSToolStripMenuItem.Text = "Export As Excel 93-2003 (XLS)"
        '
        'ExportAsExcel20072013XLSXToolStripMenuItem
        '
        Me.ExportAsExcel20072013XLSXToolStripMenuItem.Image = CType(resources.GetObject("ExportAsExcel20072013XLSXToolStripMenuItem.Image"), System.Drawing.Image)
        Me.ExportAsExcel20072013XLSXToolStripMenuItem.Name = "ExportAsExcel20072013XLSXToolStripMenuItem"
        Me.ExportAsExcel20072013XLSXToolStripMenuItem.Size = New System.Drawing.Size(314, 22)
        Me.ExportAsExcel20072013XLSXToolStripMenuItem.Text = "Export As Excel 2007-2016 (XLSX)"
        '
        'ExportAsXPSDocumentToolStripMenuItem
        '
        Me.ExportAsXPSDocumentToolStripMenuItem.Name = "ExportAsXPSDocumentToolStripMenuItem"
        Me.ExportAsXPSDocumentToolStripMenuItem.Size = New System.Drawing.Size(314, 22)
        Me.ExportAsXPSDocumentToolStripMenuItem.Text = "Export As XPS Document"
        '
        'ExportAsSingleArchivedWebpageMHTToolStripMenuItem
        '
        Me.ExportAsSingleArchivedWebpageMHTToolStripMenuItem.Image = CType(resources.GetObject("ExportAsSingleArchivedWebpageMHTToolStripMenuItem.Image"), System.Drawing.Image)
        Me.ExportAsSingleArchivedWebpageMHTToolStripMenuItem.Name = "ExportAsSingleArchivedWebpageMHTToolStripMenuItem"
        Me.ExportAsSingleArchivedWebpageMHTToolStripMenuItem.Size = New System.Drawing.Size(314, 22)
        Me.ExportAsSingleArchivedWebpageMHTToolStripMenuItem.Text = "Export As Single Archived Webpage (MHT)"
        '
        'ExportAsWordDocument972003DOCToolStripMenuItem
        '
        Me.ExportAsWordDocument972003DOCToolStripMenuItem.Image = CType(resources.GetObject("ExportAsWordDocument972003DOCToolStripMenuItem.Image"), System.Drawing.Image)
        Me.ExportAsWordDocument972003DOCToolStripMenuItem.Name = "ExportAsWordDocument972003DOCToolStripMenuItem"
        Me.ExportAsWordDocument972003DOCToolStripMenuItem.Size = New System.Drawing.Size(314, 22)
        Me.ExportAsWordDocument972003DOCToolStripMenuItem.Text = "Export As Word Document 97-2003 (DOC)"
        '
        'ExportAsWordDocument20072010DOCXToolStripMenuItem
        '
        Me.ExportAsWordDocument20072010DOCXToolStripMenuItem.Image = CType(resources.GetObject("ExportAsWordDocument20072010DOCXToolStripMenuItem.Image"), System.Drawing.Image)
        Me.ExportAsWordDocument20072010DOCXToolStripMenuItem.Name = "ExportAsWordDocument20072010DOCXToolStripMenuItem"
        Me.ExportAsWordDocument20072010DOCXToolStripMenuItem.Size = New System.Drawing.Size(314, 22)
        Me.ExportAsWordDocument20072010DOCXToolStripMenuItem.Text = "Export As Word Document 2007-2016 (DOCX)"
        '
        'ExportAsRichTextRTFToolStripMenuItem
        '
        Me.ExportAsRichTextRTFToolStripMenuItem.Name = "ExportAsRichTextRTFToolStripMenuItem"
        Me.ExportAsRichTextRTFToolStripMenuItem.Size = New System.Drawing.Size(314, 22)
        Me.ExportAsRichTextRTFToolStripMenuItem.Text = "Export As Rich Text (RTF)"
        '
        'ExportAsOpenOfficeDocumentODTToolStripMenuItem
        '
        Me.ExportAsOpenOfficeDocumentODTToolStripMenuItem.Name = "ExportAsOpenOfficeDocumentODTToolStripMenuItem"
        Me.ExportAsOpenOfficeDocumentODTToolStripMenuItem.Size = New System.Drawing.Size(314, 22)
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
        Me.fps.Size = New System.Drawing.Size(581, 251)
        Me.fps.TabIndex = 0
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
        Me.wwwReportEditor.Size = New System.Drawing.Size(581, 251)
        Me.wwwReportEditor.TabIndex = 0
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
        Me.cmdConfirm.TabIndex = 2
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
        Me.cmdCancel.TabIndex = 3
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
        Me.tlpAddToTicket.TabIndex = 2
        '
        'lblOutcome
        '
        Me.lblOutcome.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblOutcome.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblOutcome.Location = New System.Drawing.Point(123, 0)
        Me.lblOutcome.Name = "lblOutcome"
        Me.lblOutcome.Size = New System.Drawing.Size(350, 29)
        Me.lblOutcome.TabIndex = 1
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
        Me.cmdChooseFieldsAddToTicket.TabIndex = 0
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
        Me.tabMain.Location = New System.Drawing.Point(1111, 341)
        Me.tabMain.Name = "tabMain"
        Me.tabMain.SelectedIndex = 0
        Me.tabMain.Size = New System.Drawing.Size(595, 283)
        Me.tabMain.TabIndex = 3
        Me.tabMain.Visible = False
        '
        'tbList
        '
        Me.tbList.Location = New System.Drawing.Point(4, 22)
        Me.tbList.Name = "tbList"
        Me.tbList.Padding = New System.Windows.Forms.Padding(3)
        Me.tbList.Size = New System.Drawing.Size(587, 257)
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
        Me.tbHTML.Size = New System.Drawing.Size(587, 257)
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
        Me.webBrowser.Size = New System.Drawing.Size(581, 251)
        Me.webBrowser.TabIndex = 0
        '
        'tbHTMLEditable
        '
        Me.tbHTMLEditable.Controls.Add(Me.wwwReportEditor)
        Me.tbHTMLEditable.Location = New System.Drawing.Point(4, 22)
        Me.tbHTMLEditable.Name = "tbHTMLEditable"
        Me.tbHTMLEditable.Padding = New System.Windows.Forms.Padding(3)
        Me.tbHTMLEditable.Size = New System.Drawing.Size(587, 257)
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
        Me.tbGrid.Size = New System.Drawing.Size(587, 257)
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
        Me.tlpSummaryReportToolbar.TabIndex = 1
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
        Me.cmdPrintReport.TabIndex = 2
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
        Me.cmdExportToFileReport.TabIndex = 1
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
        Me.cmdChooseFieldsReport.TabIndex = 0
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
        Me.cmdExitReport.TabIndex = 3
        Me.cmdExitReport.Text = "Exit"
        Me.cmdExitReport.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdExitReport.UseVisualStyleBackColor = True
        '
        'cmsExportReport
        '
        Me.cmsExportReport.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ExportToExcel20072013xlsxToolStripMenuItem, Me.Excel932003xlsToolStripMenuItem, Me.ToolStripSeparator1, Me.Word20072013docxToolStripMenuItem, Me.Word932003docToolStripMenuItem, Me.ToolStripSeparator2, Me.AdobePDFpdfToolStripMenuItem, Me.MicrosoftXPSxpsToolStripMenuItem, Me.ToolStripSeparator3, Me.PlainTexttxtToolStripMenuItem, Me.RichTextrtfToolStripMenuItem, Me.WebPagehtmToolStripMenuItem, Me.XMLxmlToolStripMenuItem})
        Me.cmsExportReport.Name = "cmsExportReport"
        Me.cmsExportReport.Size = New System.Drawing.Size(211, 242)
        '
        'ExportToExcel20072013xlsxToolStripMenuItem
        '
        Me.ExportToExcel20072013xlsxToolStripMenuItem.Image = CType(resources.GetObject("ExportToExcel20072013xlsxToolStripMenuItem.Image"), System.Drawing.Image)
        Me.ExportToExcel20072013xlsxToolStripMenuItem.Name = "ExportToExcel20072013xlsxToolStripMenuItem"
        Me.ExportToExcel20072013xlsxToolStripMenuItem.Size = New System.Drawing.Size(210, 22)
        Me.ExportToExcel20072013xlsxToolStripMenuItem.Text = "Excel 2007 - 2013 (*.xlsx)"
        '
        'Excel932003xlsToolStripMenuItem
        '
        Me.Excel932003xlsToolStripMenuItem.Name = "Excel932003xlsToolStripMenuItem"
        Me.Excel932003xlsToolStripMenuItem.Size = New System.Drawing.Size(210, 22)
        Me.Excel932003xlsToolStripMenuItem.Text = "Excel 93 - 2003 (*.xls)"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(207, 6)
        '
        'Word20072013docxToolStripMenuItem
        '
        Me.Word20072013docxToolStripMenuItem.Image = CType(resources.GetObject("Word20072013docxToolStripMenuItem.Image"), System.Drawing.Image)
        Me.Word20072013docxToolStripMenuItem.Name = "Word20072013docxToolStripMenuItem"
        Me.Word20072013docxToolStripMenuItem.Size = New System.Drawing.Size(210, 22)
        Me.Word20072013docxToolStripMenuItem.Text = "Word 2007 - 2013 (*.docx)"
        '
        'Word932003docToolStripMenuItem
        '
        Me.Word932003docToolStripMenuItem.Name = "Word932003docToolStripMenuItem"
        Me.Word932003docToolStripMenuItem.Size = New System.Drawing.Size(210, 22)
        Me.Word932003docToolStripMenuItem.Text = "Word 93 - 2003 (*.doc)"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(207, 6)
        '
        'AdobePDFpdfToolStripMenuItem
        '
        Me.AdobePDFpdfToolStripMenuItem.Image = CType(resources.GetObject("AdobePDFpdfToolStripMenuItem.Image"), System.Drawing.Image)
        Me.AdobePDFpdfToolStripMenuItem.Name = "AdobePDFpdfToolStripMenuItem"
        Me.AdobePDFpdfToolStripMenuItem.Size = New System.Drawing.Size(210, 22)
        Me.AdobePDFpdfToolStripMenuItem.Text = "Adobe PDF (*.pdf)"
        '
        'MicrosoftXPSxpsToolStripMenuItem
        '
        Me.MicrosoftXPSxpsToolStripMenuItem.Name = "MicrosoftXPSxpsToolStripMenuItem"
        Me.MicrosoftXPSxpsToolStripMenuItem.Size = New System.Drawing.Size(210, 22)
        Me.MicrosoftXPSxpsToolStripMenuItem.Text = "Microsoft XPS (*.xps)"
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(207, 6)
        '
        'PlainTexttxtToolStripMenuItem
        '
        Me.PlainTexttxtToolStripMenuItem.Name = "PlainTexttxtToolStripMenuItem"
        Me.PlainTexttxtToolStripMenuItem.Size = New System.Drawing.Size(210, 22)
        Me.PlainTexttxtToolStripMenuItem.Text = "Plain Text (*.txt)"
        '
        'RichTextrtfToolStripMenuItem
        '
        Me.RichTextrtfToolStripMenuItem.Name = "RichTextrtfToolStripMenuItem"
        Me.RichTextrtfToolStripMenuItem.Size = New System.Drawing.Size(210, 22)
        Me.RichTextrtfToolStripMenuItem.Text = "Rich Text (*.rtf)"
        '
        'WebPagehtmToolStripMenuItem
        '
        Me.WebPagehtmToolStripMenuItem.Image = CType(resources.GetObject("WebPagehtmToolStripMenuItem.Image"), System.Drawing.Image)
        Me.WebPagehtmToolStripMenuItem.Name = "WebPagehtmToolStripMenuItem"
        Me.WebPagehtmToolStripMenuItem.Size = New System.Drawing.Size(210, 22)
        Me.WebPagehtmToolStripMenuItem.Text = "Web Page (*.htm)"
        '
        'XMLxmlToolStripMenuItem
        '
        Me.XMLxmlToolStripMenuItem.Name = "XMLxmlToolStripMenuItem"
        Me.XMLxmlToolStripMenuItem.Size = New System.Drawing.Size(210, 22)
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
        Me.cmdReplyM.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.IncludePastConversationsToolStripMenuItem, Me.WithoutPastConversationsToolStripMenuItem, Me.ToolStripMenuItem4, Me.UsingTemplateToolStripMenuItem})
        Me.cmdReplyM.Name = "cmdReplyM"
        Me.cmdReplyM.Size = New System.Drawing.Size(188, 22)
        Me.cmdReplyM.Text = "Reply"
        '
        'IncludePastConversationsToolStripMenuItem
        '
        Me.IncludePastConversationsToolStripMenuItem.Name = "IncludePastConversationsToolStripMenuItem"
        Me.IncludePastConversationsToolStripMenuItem.Size = New System.Drawing.Size(218, 22)
        Me.IncludePastConversationsToolStripMenuItem.Text = "With past conversations"
        '
        'WithoutPastConversationsToolStripMenuItem
        '
        Me.WithoutPastConversationsToolStripMenuItem.Name = "WithoutPastConversationsToolStripMenuItem"
        Me.WithoutPastConversationsToolStripMenuItem.Size = New System.Drawing.Size(218, 22)
        Me.WithoutPastConversationsToolStripMenuItem.Text = "Without past conversations"
        '
        'ToolStripMenuItem4
        '
        Me.ToolStripMenuItem4.Name = "ToolStripMenuItem4"
        Me.ToolStripMenuItem4.Size = New System.Drawing.Size(215, 6)
        '
        'UsingTemplateToolStripMenuItem
        '
        Me.UsingTemplateToolStripMenuItem.Name = "UsingTemplateToolStripMenuItem"
        Me.UsingTemplateToolStripMenuItem.Size = New System.Drawing.Size(218, 22)
        Me.UsingTemplateToolStripMenuItem.Text = "Using Template"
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
        Me.AsAdobePDFToolStripMenuItem.Size = New System.Drawing.Size(263, 22)
        Me.AsAdobePDFToolStripMenuItem.Text = "Adobe PDF Document ( *.pdf)"
        '
        'AsXPSDocumentToolStripMenuItem
        '
        Me.AsXPSDocumentToolStripMenuItem.Name = "AsXPSDocumentToolStripMenuItem"
        Me.AsXPSDocumentToolStripMenuItem.Size = New System.Drawing.Size(263, 22)
        Me.AsXPSDocumentToolStripMenuItem.Text = "XPS Document (*.xps)"
        '
        'AsExcel972003DocumentToolStripMenuItem
        '
        Me.AsExcel972003DocumentToolStripMenuItem.Image = CType(resources.GetObject("AsExcel972003DocumentToolStripMenuItem.Image"), System.Drawing.Image)
        Me.AsExcel972003DocumentToolStripMenuItem.Name = "AsExcel972003DocumentToolStripMenuItem"
        Me.AsExcel972003DocumentToolStripMenuItem.Size = New System.Drawing.Size(263, 22)
        Me.AsExcel972003DocumentToolStripMenuItem.Text = "Excel 97-2003 Document (*.xls)"
        '
        'AsExcel20072016DocumentToolStripMenuItem
        '
        Me.AsExcel20072016DocumentToolStripMenuItem.Image = CType(resources.GetObject("AsExcel20072016DocumentToolStripMenuItem.Image"), System.Drawing.Image)
        Me.AsExcel20072016DocumentToolStripMenuItem.Name = "AsExcel20072016DocumentToolStripMenuItem"
        Me.AsExcel20072016DocumentToolStripMenuItem.Size = New System.Drawing.Size(263, 22)
        Me.AsExcel20072016DocumentToolStripMenuItem.Text = "Excel 2007-2016 Document (*.xlsx)"
        '
        'AsWord972003DocumentdocToolStripMenuItem
        '
        Me.AsWord972003DocumentdocToolStripMenuItem.Image = CType(resources.GetObject("AsWord972003DocumentdocToolStripMenuItem.Image"), System.Drawing.Image)
        Me.AsWord972003DocumentdocToolStripMenuItem.Name = "AsWord972003DocumentdocToolStripMenuItem"
        Me.AsWord972003DocumentdocToolStripMenuItem.Size = New System.Drawing.Size(263, 22)
        Me.AsWord972003DocumentdocToolStripMenuItem.Text = "Word 97-2003 Document (*.doc)"
        '
        'AsWord20072016DocumentdocxToolStripMenuItem
        '
        Me.AsWord20072016DocumentdocxToolStripMenuItem.Image = CType(resources.GetObject("AsWord20072016DocumentdocxToolStripMenuItem.Image"), System.Drawing.Image)
        Me.AsWord20072016DocumentdocxToolStripMenuItem.Name = "AsWord20072016DocumentdocxToolStripMenuItem"
        Me.AsWord20072016DocumentdocxToolStripMenuItem.Size = New System.Drawing.Size(263, 22)
        Me.AsWord20072016DocumentdocxToolStripMenuItem.Text = "Word 2007-2016 Document (*.docx)"
        '
        'AsRichTextrtfToolStripMenuItem
        '
        Me.AsRichTextrtfToolStripMenuItem.Name = "AsRichTextrtfToolStripMenuItem"
        Me.AsRichTextrtfToolStripMenuItem.Size = New System.Drawing.Size(263, 22)
        Me.AsRichTextrtfToolStripMenuItem.Text = "Rich Text (*.rtf)"
        '
        'AsOpenOfficeDocumentodtToolStripMenuItem
        '
        Me.AsOpenOfficeDocumentodtToolStripMenuItem.Name = "AsOpenOfficeDocumentodtToolStripMenuItem"
        Me.AsOpenOfficeDocumentodtToolStripMenuItem.Size = New System.Drawing.Size(263, 22)
        Me.AsOpenOfficeDocumentodtToolStripMenuItem.Text = "OpenOffice Document (*.odt)"
        '
        'AsXMLxmlToolStripMenuItem
        '
        Me.AsXMLxmlToolStripMenuItem.Name = "AsXMLxmlToolStripMenuItem"
        Me.AsXMLxmlToolStripMenuItem.Size = New System.Drawing.Size(263, 22)
        Me.AsXMLxmlToolStripMenuItem.Text = "XML (*.xml)"
        '
        'AsWebpagehtmToolStripMenuItem
        '
        Me.AsWebpagehtmToolStripMenuItem.Image = CType(resources.GetObject("AsWebpagehtmToolStripMenuItem.Image"), System.Drawing.Image)
        Me.AsWebpagehtmToolStripMenuItem.Name = "AsWebpagehtmToolStripMenuItem"
        Me.AsWebpagehtmToolStripMenuItem.Size = New System.Drawing.Size(263, 22)
        Me.AsWebpagehtmToolStripMenuItem.Text = "Webpage (*.htm)"
        '
        'AsArchivedWebpagemhtToolStripMenuItem
        '
        Me.AsArchivedWebpagemhtToolStripMenuItem.Image = CType(resources.GetObject("AsArchivedWebpagemhtToolStripMenuItem.Image"), System.Drawing.Image)
        Me.AsArchivedWebpagemhtToolStripMenuItem.Name = "AsArchivedWebpagemhtToolStripMenuItem"
        Me.AsArchivedWebpagemhtToolStripMenuItem.Size = New System.Drawing.Size(263, 22)
        Me.AsArchivedWebpagemhtToolStripMenuItem.Text = "Archived Webpage (*.mht)"
        '
        'AsPlainTexttxtToolStripMenuItem
        '
        Me.AsPlainTexttxtToolStripMenuItem.Name = "AsPlainTexttxtToolStripMenuItem"
        Me.AsPlainTexttxtToolStripMenuItem.Size = New System.Drawing.Size(263, 22)
        Me.AsPlainTexttxtToolStripMenuItem.Text = "Plain Text (*.txt)"
        '
        'tlpDashboard
        '
        Me.tlpDashboard.ColumnCount = 1
        Me.tlpDashboard.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.tlpDashboard.Controls.Add(Me.tlpSummary, 0, 0)
        Me.tlpDashboard.Location = New System.Drawing.Point(9, 604)
        Me.tlpDashboard.Name = "tlpDashboard"
        Me.tlpDashboard.RowCount = 2
        Me.tlpDashboard.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tlpDashboard.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpDashboard.Size = New System.Drawing.Size(941, 104)
        Me.tlpDashboard.TabIndex = 4
        '
        'tlpSummary
        '
        Me.tlpSummary.ColumnCount = 15
        Me.tlpSummary.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 64.0!))
        Me.tlpSummary.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 64.0!))
        Me.tlpSummary.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 64.0!))
        Me.tlpSummary.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 64.0!))
        Me.tlpSummary.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 64.0!))
        Me.tlpSummary.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 64.0!))
        Me.tlpSummary.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 64.0!))
        Me.tlpSummary.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 64.0!))
        Me.tlpSummary.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 64.0!))
        Me.tlpSummary.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 64.0!))
        Me.tlpSummary.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 64.0!))
        Me.tlpSummary.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 64.0!))
        Me.tlpSummary.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 64.0!))
        Me.tlpSummary.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 64.0!))
        Me.tlpSummary.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpSummary.Controls.Add(Me.pbSummary, 0, 1)
        Me.tlpSummary.Controls.Add(Me.tlpDueLastWeek, 9, 0)
        Me.tlpSummary.Controls.Add(Me.tlpDueNextWeek, 12, 0)
        Me.tlpSummary.Controls.Add(Me.tlpToday, 1, 0)
        Me.tlpSummary.Controls.Add(Me.tlpTotalIncidents, 0, 0)
        Me.tlpSummary.Controls.Add(Me.tlpDueThisWeek, 11, 0)
        Me.tlpSummary.Controls.Add(Me.tlpOpen, 2, 0)
        Me.tlpSummary.Controls.Add(Me.tlpDueToday, 10, 0)
        Me.tlpSummary.Controls.Add(Me.tlpResolved, 3, 0)
        Me.tlpSummary.Controls.Add(Me.tlpBreached, 8, 0)
        Me.tlpSummary.Controls.Add(Me.tlpUnassigned, 4, 0)
        Me.tlpSummary.Controls.Add(Me.tlpBreachedWeek, 7, 0)
        Me.tlpSummary.Controls.Add(Me.tlpUnanswered, 5, 0)
        Me.tlpSummary.Controls.Add(Me.tlpBreachedToday, 6, 0)
        Me.tlpSummary.Controls.Add(Me.tlpTotalArticles, 13, 0)
        Me.tlpSummary.Dock = System.Windows.Forms.DockStyle.Top
        Me.tlpSummary.Location = New System.Drawing.Point(3, 3)
        Me.tlpSummary.Margin = New System.Windows.Forms.Padding(3, 3, 0, 0)
        Me.tlpSummary.Name = "tlpSummary"
        Me.tlpSummary.RowCount = 2
        Me.tlpSummary.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tlpSummary.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tlpSummary.Size = New System.Drawing.Size(938, 50)
        Me.tlpSummary.TabIndex = 6
        '
        'pbSummary
        '
        Me.tlpSummary.SetColumnSpan(Me.pbSummary, 13)
        Me.pbSummary.Dock = System.Windows.Forms.DockStyle.Top
        Me.pbSummary.Location = New System.Drawing.Point(0, 48)
        Me.pbSummary.Margin = New System.Windows.Forms.Padding(0, 1, 0, 0)
        Me.pbSummary.Name = "pbSummary"
        Me.pbSummary.Size = New System.Drawing.Size(832, 2)
        Me.pbSummary.TabIndex = 7
        Me.pbSummary.Visible = False
        '
        'tlpDueLastWeek
        '
        Me.tlpDueLastWeek.CellBorderStyle = System.Windows.Forms.TableLayoutPanelCellBorderStyle.[Single]
        Me.tlpDueLastWeek.ColumnCount = 1
        Me.tlpDueLastWeek.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpDueLastWeek.Controls.Add(Me.TableLayoutPanel6, 0, 0)
        Me.tlpDueLastWeek.Location = New System.Drawing.Point(577, 0)
        Me.tlpDueLastWeek.Margin = New System.Windows.Forms.Padding(1, 0, 1, 1)
        Me.tlpDueLastWeek.Name = "tlpDueLastWeek"
        Me.tlpDueLastWeek.RowCount = 1
        Me.tlpDueLastWeek.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpDueLastWeek.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 45.0!))
        Me.tlpDueLastWeek.Size = New System.Drawing.Size(60, 46)
        Me.tlpDueLastWeek.TabIndex = 7
        '
        'TableLayoutPanel6
        '
        Me.TableLayoutPanel6.ColumnCount = 1
        Me.TableLayoutPanel6.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel6.Controls.Add(Me.lblDueLastWeek, 0, 1)
        Me.TableLayoutPanel6.Controls.Add(Me.lblCountDueLastWeek, 0, 0)
        Me.TableLayoutPanel6.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel6.Location = New System.Drawing.Point(1, 1)
        Me.TableLayoutPanel6.Margin = New System.Windows.Forms.Padding(0)
        Me.TableLayoutPanel6.Name = "TableLayoutPanel6"
        Me.TableLayoutPanel6.RowCount = 2
        Me.TableLayoutPanel6.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel6.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel6.Size = New System.Drawing.Size(58, 44)
        Me.TableLayoutPanel6.TabIndex = 0
        '
        'lblDueLastWeek
        '
        Me.lblDueLastWeek.BackColor = System.Drawing.Color.MistyRose
        Me.lblDueLastWeek.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblDueLastWeek.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDueLastWeek.LinkBehavior = System.Windows.Forms.LinkBehavior.NeverUnderline
        Me.lblDueLastWeek.LinkColor = System.Drawing.SystemColors.ControlText
        Me.lblDueLastWeek.Location = New System.Drawing.Point(0, 20)
        Me.lblDueLastWeek.Margin = New System.Windows.Forms.Padding(0)
        Me.lblDueLastWeek.Name = "lblDueLastWeek"
        Me.lblDueLastWeek.Size = New System.Drawing.Size(58, 24)
        Me.lblDueLastWeek.TabIndex = 1
        Me.lblDueLastWeek.TabStop = True
        Me.lblDueLastWeek.Text = "Due Last Week"
        Me.lblDueLastWeek.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblCountDueLastWeek
        '
        Me.lblCountDueLastWeek.BackColor = System.Drawing.Color.MistyRose
        Me.lblCountDueLastWeek.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblCountDueLastWeek.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCountDueLastWeek.LinkBehavior = System.Windows.Forms.LinkBehavior.NeverUnderline
        Me.lblCountDueLastWeek.Location = New System.Drawing.Point(0, 0)
        Me.lblCountDueLastWeek.Margin = New System.Windows.Forms.Padding(0)
        Me.lblCountDueLastWeek.Name = "lblCountDueLastWeek"
        Me.lblCountDueLastWeek.Size = New System.Drawing.Size(58, 20)
        Me.lblCountDueLastWeek.TabIndex = 0
        Me.lblCountDueLastWeek.TabStop = True
        Me.lblCountDueLastWeek.Text = "0"
        Me.lblCountDueLastWeek.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'tlpDueNextWeek
        '
        Me.tlpDueNextWeek.CellBorderStyle = System.Windows.Forms.TableLayoutPanelCellBorderStyle.[Single]
        Me.tlpDueNextWeek.ColumnCount = 1
        Me.tlpDueNextWeek.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpDueNextWeek.Controls.Add(Me.TableLayoutPanel9, 0, 0)
        Me.tlpDueNextWeek.Location = New System.Drawing.Point(769, 0)
        Me.tlpDueNextWeek.Margin = New System.Windows.Forms.Padding(1, 0, 1, 1)
        Me.tlpDueNextWeek.Name = "tlpDueNextWeek"
        Me.tlpDueNextWeek.RowCount = 1
        Me.tlpDueNextWeek.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpDueNextWeek.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 45.0!))
        Me.tlpDueNextWeek.Size = New System.Drawing.Size(60, 46)
        Me.tlpDueNextWeek.TabIndex = 25
        '
        'TableLayoutPanel9
        '
        Me.TableLayoutPanel9.ColumnCount = 1
        Me.TableLayoutPanel9.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel9.Controls.Add(Me.lblDueNextWeek, 0, 1)
        Me.TableLayoutPanel9.Controls.Add(Me.lblCountDueNextWeek, 0, 0)
        Me.TableLayoutPanel9.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel9.Location = New System.Drawing.Point(1, 1)
        Me.TableLayoutPanel9.Margin = New System.Windows.Forms.Padding(0)
        Me.TableLayoutPanel9.Name = "TableLayoutPanel9"
        Me.TableLayoutPanel9.RowCount = 2
        Me.TableLayoutPanel9.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel9.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel9.Size = New System.Drawing.Size(58, 44)
        Me.TableLayoutPanel9.TabIndex = 0
        '
        'lblDueNextWeek
        '
        Me.lblDueNextWeek.BackColor = System.Drawing.Color.MistyRose
        Me.lblDueNextWeek.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblDueNextWeek.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDueNextWeek.LinkBehavior = System.Windows.Forms.LinkBehavior.NeverUnderline
        Me.lblDueNextWeek.LinkColor = System.Drawing.SystemColors.ControlText
        Me.lblDueNextWeek.Location = New System.Drawing.Point(0, 20)
        Me.lblDueNextWeek.Margin = New System.Windows.Forms.Padding(0)
        Me.lblDueNextWeek.Name = "lblDueNextWeek"
        Me.lblDueNextWeek.Size = New System.Drawing.Size(58, 24)
        Me.lblDueNextWeek.TabIndex = 1
        Me.lblDueNextWeek.TabStop = True
        Me.lblDueNextWeek.Text = "Due Next Week"
        Me.lblDueNextWeek.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblCountDueNextWeek
        '
        Me.lblCountDueNextWeek.BackColor = System.Drawing.Color.MistyRose
        Me.lblCountDueNextWeek.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblCountDueNextWeek.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCountDueNextWeek.LinkBehavior = System.Windows.Forms.LinkBehavior.NeverUnderline
        Me.lblCountDueNextWeek.Location = New System.Drawing.Point(0, 0)
        Me.lblCountDueNextWeek.Margin = New System.Windows.Forms.Padding(0)
        Me.lblCountDueNextWeek.Name = "lblCountDueNextWeek"
        Me.lblCountDueNextWeek.Size = New System.Drawing.Size(58, 20)
        Me.lblCountDueNextWeek.TabIndex = 0
        Me.lblCountDueNextWeek.TabStop = True
        Me.lblCountDueNextWeek.Text = "0"
        Me.lblCountDueNextWeek.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'tlpToday
        '
        Me.tlpToday.CellBorderStyle = System.Windows.Forms.TableLayoutPanelCellBorderStyle.[Single]
        Me.tlpToday.ColumnCount = 1
        Me.tlpToday.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpToday.Controls.Add(Me.TableLayoutPanel16, 0, 0)
        Me.tlpToday.Location = New System.Drawing.Point(65, 0)
        Me.tlpToday.Margin = New System.Windows.Forms.Padding(1, 0, 1, 1)
        Me.tlpToday.Name = "tlpToday"
        Me.tlpToday.RowCount = 1
        Me.tlpToday.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpToday.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 45.0!))
        Me.tlpToday.Size = New System.Drawing.Size(60, 46)
        Me.tlpToday.TabIndex = 21
        '
        'TableLayoutPanel16
        '
        Me.TableLayoutPanel16.ColumnCount = 1
        Me.TableLayoutPanel16.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel16.Controls.Add(Me.lblCountToday, 0, 0)
        Me.TableLayoutPanel16.Controls.Add(Me.lblToday, 0, 1)
        Me.TableLayoutPanel16.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel16.Location = New System.Drawing.Point(1, 1)
        Me.TableLayoutPanel16.Margin = New System.Windows.Forms.Padding(0)
        Me.TableLayoutPanel16.Name = "TableLayoutPanel16"
        Me.TableLayoutPanel16.RowCount = 2
        Me.TableLayoutPanel16.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel16.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel16.Size = New System.Drawing.Size(58, 44)
        Me.TableLayoutPanel16.TabIndex = 0
        '
        'lblCountToday
        '
        Me.lblCountToday.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.lblCountToday.DisabledLinkColor = System.Drawing.Color.FromArgb(CType(CType(133, Byte), Integer), CType(CType(133, Byte), Integer), CType(CType(133, Byte), Integer))
        Me.lblCountToday.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblCountToday.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCountToday.LinkBehavior = System.Windows.Forms.LinkBehavior.NeverUnderline
        Me.lblCountToday.Location = New System.Drawing.Point(0, 0)
        Me.lblCountToday.Margin = New System.Windows.Forms.Padding(0)
        Me.lblCountToday.Name = "lblCountToday"
        Me.lblCountToday.Size = New System.Drawing.Size(58, 20)
        Me.lblCountToday.TabIndex = 0
        Me.lblCountToday.TabStop = True
        Me.lblCountToday.Text = "0"
        Me.lblCountToday.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'lblToday
        '
        Me.lblToday.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.lblToday.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblToday.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblToday.LinkBehavior = System.Windows.Forms.LinkBehavior.NeverUnderline
        Me.lblToday.LinkColor = System.Drawing.SystemColors.ControlText
        Me.lblToday.Location = New System.Drawing.Point(0, 20)
        Me.lblToday.Margin = New System.Windows.Forms.Padding(0)
        Me.lblToday.Name = "lblToday"
        Me.lblToday.Size = New System.Drawing.Size(58, 24)
        Me.lblToday.TabIndex = 1
        Me.lblToday.TabStop = True
        Me.lblToday.Text = "Today's New"
        Me.lblToday.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'tlpTotalIncidents
        '
        Me.tlpTotalIncidents.CellBorderStyle = System.Windows.Forms.TableLayoutPanelCellBorderStyle.[Single]
        Me.tlpTotalIncidents.ColumnCount = 1
        Me.tlpTotalIncidents.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpTotalIncidents.Controls.Add(Me.TableLayoutPanel17, 0, 0)
        Me.tlpTotalIncidents.Location = New System.Drawing.Point(1, 0)
        Me.tlpTotalIncidents.Margin = New System.Windows.Forms.Padding(1, 0, 1, 1)
        Me.tlpTotalIncidents.Name = "tlpTotalIncidents"
        Me.tlpTotalIncidents.RowCount = 1
        Me.tlpTotalIncidents.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpTotalIncidents.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 45.0!))
        Me.tlpTotalIncidents.Size = New System.Drawing.Size(60, 46)
        Me.tlpTotalIncidents.TabIndex = 14
        '
        'TableLayoutPanel17
        '
        Me.TableLayoutPanel17.ColumnCount = 1
        Me.TableLayoutPanel17.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel17.Controls.Add(Me.lblCountTotal, 0, 0)
        Me.TableLayoutPanel17.Controls.Add(Me.lblTotal, 0, 1)
        Me.TableLayoutPanel17.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel17.Location = New System.Drawing.Point(1, 1)
        Me.TableLayoutPanel17.Margin = New System.Windows.Forms.Padding(0)
        Me.TableLayoutPanel17.Name = "TableLayoutPanel17"
        Me.TableLayoutPanel17.RowCount = 2
        Me.TableLayoutPanel17.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel17.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel17.Size = New System.Drawing.Size(58, 44)
        Me.TableLayoutPanel17.TabIndex = 0
        '
        'lblCountTotal
        '
        Me.lblCountTotal.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.lblCountTotal.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblCountTotal.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCountTotal.LinkBehavior = System.Windows.Forms.LinkBehavior.NeverUnderline
        Me.lblCountTotal.Location = New System.Drawing.Point(0, 0)
        Me.lblCountTotal.Margin = New System.Windows.Forms.Padding(0)
        Me.lblCountTotal.Name = "lblCountTotal"
        Me.lblCountTotal.Size = New System.Drawing.Size(58, 20)
        Me.lblCountTotal.TabIndex = 0
        Me.lblCountTotal.TabStop = True
        Me.lblCountTotal.Text = "0"
        Me.lblCountTotal.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'lblTotal
        '
        Me.lblTotal.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.lblTotal.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblTotal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTotal.LinkBehavior = System.Windows.Forms.LinkBehavior.NeverUnderline
        Me.lblTotal.LinkColor = System.Drawing.SystemColors.ControlText
        Me.lblTotal.Location = New System.Drawing.Point(0, 20)
        Me.lblTotal.Margin = New System.Windows.Forms.Padding(0)
        Me.lblTotal.Name = "lblTotal"
        Me.lblTotal.Size = New System.Drawing.Size(58, 24)
        Me.lblTotal.TabIndex = 1
        Me.lblTotal.TabStop = True
        Me.lblTotal.Text = "Total"
        Me.lblTotal.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'tlpDueThisWeek
        '
        Me.tlpDueThisWeek.CellBorderStyle = System.Windows.Forms.TableLayoutPanelCellBorderStyle.[Single]
        Me.tlpDueThisWeek.ColumnCount = 1
        Me.tlpDueThisWeek.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpDueThisWeek.Controls.Add(Me.TableLayoutPanel10, 0, 0)
        Me.tlpDueThisWeek.Location = New System.Drawing.Point(705, 0)
        Me.tlpDueThisWeek.Margin = New System.Windows.Forms.Padding(1, 0, 1, 1)
        Me.tlpDueThisWeek.Name = "tlpDueThisWeek"
        Me.tlpDueThisWeek.RowCount = 1
        Me.tlpDueThisWeek.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpDueThisWeek.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 45.0!))
        Me.tlpDueThisWeek.Size = New System.Drawing.Size(60, 46)
        Me.tlpDueThisWeek.TabIndex = 24
        '
        'TableLayoutPanel10
        '
        Me.TableLayoutPanel10.ColumnCount = 1
        Me.TableLayoutPanel10.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel10.Controls.Add(Me.lblDueThisWeek, 0, 1)
        Me.TableLayoutPanel10.Controls.Add(Me.lblCountDueThisWeek, 0, 0)
        Me.TableLayoutPanel10.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel10.Location = New System.Drawing.Point(1, 1)
        Me.TableLayoutPanel10.Margin = New System.Windows.Forms.Padding(0)
        Me.TableLayoutPanel10.Name = "TableLayoutPanel10"
        Me.TableLayoutPanel10.RowCount = 2
        Me.TableLayoutPanel10.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel10.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel10.Size = New System.Drawing.Size(58, 44)
        Me.TableLayoutPanel10.TabIndex = 0
        '
        'lblDueThisWeek
        '
        Me.lblDueThisWeek.BackColor = System.Drawing.Color.MistyRose
        Me.lblDueThisWeek.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblDueThisWeek.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDueThisWeek.LinkBehavior = System.Windows.Forms.LinkBehavior.NeverUnderline
        Me.lblDueThisWeek.LinkColor = System.Drawing.SystemColors.ControlText
        Me.lblDueThisWeek.Location = New System.Drawing.Point(0, 20)
        Me.lblDueThisWeek.Margin = New System.Windows.Forms.Padding(0)
        Me.lblDueThisWeek.Name = "lblDueThisWeek"
        Me.lblDueThisWeek.Size = New System.Drawing.Size(58, 24)
        Me.lblDueThisWeek.TabIndex = 1
        Me.lblDueThisWeek.TabStop = True
        Me.lblDueThisWeek.Text = "Due This Week"
        Me.lblDueThisWeek.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblCountDueThisWeek
        '
        Me.lblCountDueThisWeek.BackColor = System.Drawing.Color.MistyRose
        Me.lblCountDueThisWeek.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblCountDueThisWeek.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCountDueThisWeek.LinkBehavior = System.Windows.Forms.LinkBehavior.NeverUnderline
        Me.lblCountDueThisWeek.Location = New System.Drawing.Point(0, 0)
        Me.lblCountDueThisWeek.Margin = New System.Windows.Forms.Padding(0)
        Me.lblCountDueThisWeek.Name = "lblCountDueThisWeek"
        Me.lblCountDueThisWeek.Size = New System.Drawing.Size(58, 20)
        Me.lblCountDueThisWeek.TabIndex = 0
        Me.lblCountDueThisWeek.TabStop = True
        Me.lblCountDueThisWeek.Text = "0"
        Me.lblCountDueThisWeek.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'tlpOpen
        '
        Me.tlpOpen.CellBorderStyle = System.Windows.Forms.TableLayoutPanelCellBorderStyle.[Single]
        Me.tlpOpen.ColumnCount = 1
        Me.tlpOpen.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpOpen.Controls.Add(Me.TableLayoutPanel3, 0, 0)
        Me.tlpOpen.Location = New System.Drawing.Point(129, 0)
        Me.tlpOpen.Margin = New System.Windows.Forms.Padding(1, 0, 1, 1)
        Me.tlpOpen.Name = "tlpOpen"
        Me.tlpOpen.RowCount = 1
        Me.tlpOpen.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpOpen.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 45.0!))
        Me.tlpOpen.Size = New System.Drawing.Size(60, 46)
        Me.tlpOpen.TabIndex = 20
        '
        'TableLayoutPanel3
        '
        Me.TableLayoutPanel3.ColumnCount = 1
        Me.TableLayoutPanel3.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel3.Controls.Add(Me.lblCountOpen, 0, 0)
        Me.TableLayoutPanel3.Controls.Add(Me.lblOpen, 0, 1)
        Me.TableLayoutPanel3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel3.Location = New System.Drawing.Point(1, 1)
        Me.TableLayoutPanel3.Margin = New System.Windows.Forms.Padding(0)
        Me.TableLayoutPanel3.Name = "TableLayoutPanel3"
        Me.TableLayoutPanel3.RowCount = 2
        Me.TableLayoutPanel3.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel3.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel3.Size = New System.Drawing.Size(58, 44)
        Me.TableLayoutPanel3.TabIndex = 0
        '
        'lblCountOpen
        '
        Me.lblCountOpen.BackColor = System.Drawing.Color.White
        Me.lblCountOpen.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblCountOpen.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCountOpen.LinkBehavior = System.Windows.Forms.LinkBehavior.NeverUnderline
        Me.lblCountOpen.Location = New System.Drawing.Point(0, 0)
        Me.lblCountOpen.Margin = New System.Windows.Forms.Padding(0)
        Me.lblCountOpen.Name = "lblCountOpen"
        Me.lblCountOpen.Size = New System.Drawing.Size(58, 20)
        Me.lblCountOpen.TabIndex = 0
        Me.lblCountOpen.TabStop = True
        Me.lblCountOpen.Text = "0"
        Me.lblCountOpen.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'lblOpen
        '
        Me.lblOpen.BackColor = System.Drawing.Color.White
        Me.lblOpen.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblOpen.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblOpen.LinkBehavior = System.Windows.Forms.LinkBehavior.NeverUnderline
        Me.lblOpen.LinkColor = System.Drawing.SystemColors.ControlText
        Me.lblOpen.Location = New System.Drawing.Point(0, 20)
        Me.lblOpen.Margin = New System.Windows.Forms.Padding(0)
        Me.lblOpen.Name = "lblOpen"
        Me.lblOpen.Size = New System.Drawing.Size(58, 24)
        Me.lblOpen.TabIndex = 1
        Me.lblOpen.TabStop = True
        Me.lblOpen.Text = "Open"
        Me.lblOpen.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'tlpDueToday
        '
        Me.tlpDueToday.CellBorderStyle = System.Windows.Forms.TableLayoutPanelCellBorderStyle.[Single]
        Me.tlpDueToday.ColumnCount = 1
        Me.tlpDueToday.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpDueToday.Controls.Add(Me.TableLayoutPanel7, 0, 0)
        Me.tlpDueToday.Location = New System.Drawing.Point(641, 0)
        Me.tlpDueToday.Margin = New System.Windows.Forms.Padding(1, 0, 1, 1)
        Me.tlpDueToday.Name = "tlpDueToday"
        Me.tlpDueToday.RowCount = 1
        Me.tlpDueToday.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpDueToday.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 45.0!))
        Me.tlpDueToday.Size = New System.Drawing.Size(60, 46)
        Me.tlpDueToday.TabIndex = 23
        '
        'TableLayoutPanel7
        '
        Me.TableLayoutPanel7.ColumnCount = 1
        Me.TableLayoutPanel7.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel7.Controls.Add(Me.lblDueToday, 0, 1)
        Me.TableLayoutPanel7.Controls.Add(Me.lblCountDueToday, 0, 0)
        Me.TableLayoutPanel7.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel7.Location = New System.Drawing.Point(1, 1)
        Me.TableLayoutPanel7.Margin = New System.Windows.Forms.Padding(0)
        Me.TableLayoutPanel7.Name = "TableLayoutPanel7"
        Me.TableLayoutPanel7.RowCount = 2
        Me.TableLayoutPanel7.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel7.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel7.Size = New System.Drawing.Size(58, 44)
        Me.TableLayoutPanel7.TabIndex = 0
        '
        'lblDueToday
        '
        Me.lblDueToday.BackColor = System.Drawing.Color.MistyRose
        Me.lblDueToday.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblDueToday.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDueToday.LinkBehavior = System.Windows.Forms.LinkBehavior.NeverUnderline
        Me.lblDueToday.LinkColor = System.Drawing.SystemColors.ControlText
        Me.lblDueToday.Location = New System.Drawing.Point(0, 20)
        Me.lblDueToday.Margin = New System.Windows.Forms.Padding(0)
        Me.lblDueToday.Name = "lblDueToday"
        Me.lblDueToday.Size = New System.Drawing.Size(58, 24)
        Me.lblDueToday.TabIndex = 1
        Me.lblDueToday.TabStop = True
        Me.lblDueToday.Text = "Due Today"
        Me.lblDueToday.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblCountDueToday
        '
        Me.lblCountDueToday.BackColor = System.Drawing.Color.MistyRose
        Me.lblCountDueToday.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblCountDueToday.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCountDueToday.LinkBehavior = System.Windows.Forms.LinkBehavior.NeverUnderline
        Me.lblCountDueToday.Location = New System.Drawing.Point(0, 0)
        Me.lblCountDueToday.Margin = New System.Windows.Forms.Padding(0)
        Me.lblCountDueToday.Name = "lblCountDueToday"
        Me.lblCountDueToday.Size = New System.Drawing.Size(58, 20)
        Me.lblCountDueToday.TabIndex = 0
        Me.lblCountDueToday.TabStop = True
        Me.lblCountDueToday.Text = "0"
        Me.lblCountDueToday.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'tlpResolved
        '
        Me.tlpResolved.CellBorderStyle = System.Windows.Forms.TableLayoutPanelCellBorderStyle.[Single]
        Me.tlpResolved.ColumnCount = 1
        Me.tlpResolved.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpResolved.Controls.Add(Me.TableLayoutPanel4, 0, 0)
        Me.tlpResolved.Location = New System.Drawing.Point(193, 0)
        Me.tlpResolved.Margin = New System.Windows.Forms.Padding(1, 0, 1, 1)
        Me.tlpResolved.Name = "tlpResolved"
        Me.tlpResolved.RowCount = 1
        Me.tlpResolved.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpResolved.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 45.0!))
        Me.tlpResolved.Size = New System.Drawing.Size(60, 46)
        Me.tlpResolved.TabIndex = 15
        '
        'TableLayoutPanel4
        '
        Me.TableLayoutPanel4.ColumnCount = 1
        Me.TableLayoutPanel4.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel4.Controls.Add(Me.lblCountResolved, 0, 0)
        Me.TableLayoutPanel4.Controls.Add(Me.lblResolved, 0, 1)
        Me.TableLayoutPanel4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel4.Location = New System.Drawing.Point(1, 1)
        Me.TableLayoutPanel4.Margin = New System.Windows.Forms.Padding(0)
        Me.TableLayoutPanel4.Name = "TableLayoutPanel4"
        Me.TableLayoutPanel4.RowCount = 2
        Me.TableLayoutPanel4.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel4.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel4.Size = New System.Drawing.Size(58, 44)
        Me.TableLayoutPanel4.TabIndex = 0
        '
        'lblCountResolved
        '
        Me.lblCountResolved.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.lblCountResolved.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblCountResolved.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCountResolved.LinkBehavior = System.Windows.Forms.LinkBehavior.NeverUnderline
        Me.lblCountResolved.Location = New System.Drawing.Point(0, 0)
        Me.lblCountResolved.Margin = New System.Windows.Forms.Padding(0)
        Me.lblCountResolved.Name = "lblCountResolved"
        Me.lblCountResolved.Size = New System.Drawing.Size(58, 20)
        Me.lblCountResolved.TabIndex = 0
        Me.lblCountResolved.TabStop = True
        Me.lblCountResolved.Text = "0"
        Me.lblCountResolved.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'lblResolved
        '
        Me.lblResolved.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.lblResolved.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblResolved.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblResolved.LinkBehavior = System.Windows.Forms.LinkBehavior.NeverUnderline
        Me.lblResolved.LinkColor = System.Drawing.SystemColors.ControlText
        Me.lblResolved.Location = New System.Drawing.Point(0, 20)
        Me.lblResolved.Margin = New System.Windows.Forms.Padding(0)
        Me.lblResolved.Name = "lblResolved"
        Me.lblResolved.Size = New System.Drawing.Size(58, 24)
        Me.lblResolved.TabIndex = 1
        Me.lblResolved.TabStop = True
        Me.lblResolved.Text = "Resolved"
        Me.lblResolved.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'tlpBreached
        '
        Me.tlpBreached.CellBorderStyle = System.Windows.Forms.TableLayoutPanelCellBorderStyle.[Single]
        Me.tlpBreached.ColumnCount = 1
        Me.tlpBreached.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpBreached.Controls.Add(Me.TableLayoutPanel15, 0, 0)
        Me.tlpBreached.Location = New System.Drawing.Point(513, 0)
        Me.tlpBreached.Margin = New System.Windows.Forms.Padding(1, 0, 1, 1)
        Me.tlpBreached.Name = "tlpBreached"
        Me.tlpBreached.RowCount = 1
        Me.tlpBreached.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpBreached.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 45.0!))
        Me.tlpBreached.Size = New System.Drawing.Size(60, 46)
        Me.tlpBreached.TabIndex = 13
        '
        'TableLayoutPanel15
        '
        Me.TableLayoutPanel15.ColumnCount = 1
        Me.TableLayoutPanel15.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel15.Controls.Add(Me.lblCountRejected, 0, 0)
        Me.TableLayoutPanel15.Controls.Add(Me.lblRejected, 0, 1)
        Me.TableLayoutPanel15.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel15.Location = New System.Drawing.Point(1, 1)
        Me.TableLayoutPanel15.Margin = New System.Windows.Forms.Padding(0)
        Me.TableLayoutPanel15.Name = "TableLayoutPanel15"
        Me.TableLayoutPanel15.RowCount = 2
        Me.TableLayoutPanel15.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel15.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel15.Size = New System.Drawing.Size(58, 44)
        Me.TableLayoutPanel15.TabIndex = 0
        '
        'lblCountRejected
        '
        Me.lblCountRejected.BackColor = System.Drawing.Color.Gold
        Me.lblCountRejected.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblCountRejected.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCountRejected.LinkBehavior = System.Windows.Forms.LinkBehavior.NeverUnderline
        Me.lblCountRejected.Location = New System.Drawing.Point(0, 0)
        Me.lblCountRejected.Margin = New System.Windows.Forms.Padding(0)
        Me.lblCountRejected.Name = "lblCountRejected"
        Me.lblCountRejected.Size = New System.Drawing.Size(58, 20)
        Me.lblCountRejected.TabIndex = 0
        Me.lblCountRejected.TabStop = True
        Me.lblCountRejected.Text = "0"
        Me.lblCountRejected.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'lblRejected
        '
        Me.lblRejected.BackColor = System.Drawing.Color.Gold
        Me.lblRejected.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblRejected.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblRejected.LinkBehavior = System.Windows.Forms.LinkBehavior.NeverUnderline
        Me.lblRejected.LinkColor = System.Drawing.SystemColors.ControlText
        Me.lblRejected.Location = New System.Drawing.Point(0, 20)
        Me.lblRejected.Margin = New System.Windows.Forms.Padding(0)
        Me.lblRejected.Name = "lblRejected"
        Me.lblRejected.Size = New System.Drawing.Size(58, 24)
        Me.lblRejected.TabIndex = 1
        Me.lblRejected.TabStop = True
        Me.lblRejected.Text = "Rejected"
        Me.lblRejected.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'tlpUnassigned
        '
        Me.tlpUnassigned.CellBorderStyle = System.Windows.Forms.TableLayoutPanelCellBorderStyle.[Single]
        Me.tlpUnassigned.ColumnCount = 1
        Me.tlpUnassigned.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpUnassigned.Controls.Add(Me.TableLayoutPanel21, 0, 0)
        Me.tlpUnassigned.Location = New System.Drawing.Point(257, 0)
        Me.tlpUnassigned.Margin = New System.Windows.Forms.Padding(1, 0, 1, 1)
        Me.tlpUnassigned.Name = "tlpUnassigned"
        Me.tlpUnassigned.RowCount = 1
        Me.tlpUnassigned.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpUnassigned.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 45.0!))
        Me.tlpUnassigned.Size = New System.Drawing.Size(60, 46)
        Me.tlpUnassigned.TabIndex = 16
        '
        'TableLayoutPanel21
        '
        Me.TableLayoutPanel21.ColumnCount = 1
        Me.TableLayoutPanel21.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel21.Controls.Add(Me.lblUnassigned, 0, 1)
        Me.TableLayoutPanel21.Controls.Add(Me.lblCountUnassigned, 0, 0)
        Me.TableLayoutPanel21.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel21.Location = New System.Drawing.Point(1, 1)
        Me.TableLayoutPanel21.Margin = New System.Windows.Forms.Padding(0)
        Me.TableLayoutPanel21.Name = "TableLayoutPanel21"
        Me.TableLayoutPanel21.RowCount = 2
        Me.TableLayoutPanel21.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel21.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel21.Size = New System.Drawing.Size(58, 44)
        Me.TableLayoutPanel21.TabIndex = 0
        '
        'lblUnassigned
        '
        Me.lblUnassigned.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.lblUnassigned.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblUnassigned.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblUnassigned.LinkBehavior = System.Windows.Forms.LinkBehavior.NeverUnderline
        Me.lblUnassigned.LinkColor = System.Drawing.SystemColors.ControlText
        Me.lblUnassigned.Location = New System.Drawing.Point(0, 20)
        Me.lblUnassigned.Margin = New System.Windows.Forms.Padding(0)
        Me.lblUnassigned.Name = "lblUnassigned"
        Me.lblUnassigned.Size = New System.Drawing.Size(58, 24)
        Me.lblUnassigned.TabIndex = 1
        Me.lblUnassigned.TabStop = True
        Me.lblUnassigned.Text = "Not Assigned"
        Me.lblUnassigned.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblCountUnassigned
        '
        Me.lblCountUnassigned.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.lblCountUnassigned.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblCountUnassigned.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCountUnassigned.LinkBehavior = System.Windows.Forms.LinkBehavior.NeverUnderline
        Me.lblCountUnassigned.Location = New System.Drawing.Point(0, 0)
        Me.lblCountUnassigned.Margin = New System.Windows.Forms.Padding(0)
        Me.lblCountUnassigned.Name = "lblCountUnassigned"
        Me.lblCountUnassigned.Size = New System.Drawing.Size(58, 20)
        Me.lblCountUnassigned.TabIndex = 0
        Me.lblCountUnassigned.TabStop = True
        Me.lblCountUnassigned.Text = "0"
        Me.lblCountUnassigned.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'tlpBreachedWeek
        '
        Me.tlpBreachedWeek.CellBorderStyle = System.Windows.Forms.TableLayoutPanelCellBorderStyle.[Single]
        Me.tlpBreachedWeek.ColumnCount = 1
        Me.tlpBreachedWeek.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpBreachedWeek.Controls.Add(Me.TableLayoutPanel14, 0, 0)
        Me.tlpBreachedWeek.Location = New System.Drawing.Point(449, 0)
        Me.tlpBreachedWeek.Margin = New System.Windows.Forms.Padding(1, 0, 1, 1)
        Me.tlpBreachedWeek.Name = "tlpBreachedWeek"
        Me.tlpBreachedWeek.RowCount = 1
        Me.tlpBreachedWeek.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpBreachedWeek.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 45.0!))
        Me.tlpBreachedWeek.Size = New System.Drawing.Size(60, 46)
        Me.tlpBreachedWeek.TabIndex = 17
        '
        'TableLayoutPanel14
        '
        Me.TableLayoutPanel14.ColumnCount = 1
        Me.TableLayoutPanel14.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel14.Controls.Add(Me.lblBreachWeek, 0, 1)
        Me.TableLayoutPanel14.Controls.Add(Me.lblCountBreachWeek, 0, 0)
        Me.TableLayoutPanel14.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel14.Location = New System.Drawing.Point(1, 1)
        Me.TableLayoutPanel14.Margin = New System.Windows.Forms.Padding(0)
        Me.TableLayoutPanel14.Name = "TableLayoutPanel14"
        Me.TableLayoutPanel14.RowCount = 2
        Me.TableLayoutPanel14.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel14.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel14.Size = New System.Drawing.Size(58, 44)
        Me.TableLayoutPanel14.TabIndex = 0
        '
        'lblBreachWeek
        '
        Me.lblBreachWeek.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.lblBreachWeek.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblBreachWeek.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblBreachWeek.LinkBehavior = System.Windows.Forms.LinkBehavior.NeverUnderline
        Me.lblBreachWeek.LinkColor = System.Drawing.SystemColors.ControlText
        Me.lblBreachWeek.Location = New System.Drawing.Point(0, 20)
        Me.lblBreachWeek.Margin = New System.Windows.Forms.Padding(0)
        Me.lblBreachWeek.Name = "lblBreachWeek"
        Me.lblBreachWeek.Size = New System.Drawing.Size(58, 24)
        Me.lblBreachWeek.TabIndex = 1
        Me.lblBreachWeek.TabStop = True
        Me.lblBreachWeek.Text = "Breaches this Week"
        Me.lblBreachWeek.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblCountBreachWeek
        '
        Me.lblCountBreachWeek.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.lblCountBreachWeek.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblCountBreachWeek.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCountBreachWeek.LinkBehavior = System.Windows.Forms.LinkBehavior.NeverUnderline
        Me.lblCountBreachWeek.Location = New System.Drawing.Point(0, 0)
        Me.lblCountBreachWeek.Margin = New System.Windows.Forms.Padding(0)
        Me.lblCountBreachWeek.Name = "lblCountBreachWeek"
        Me.lblCountBreachWeek.Size = New System.Drawing.Size(58, 20)
        Me.lblCountBreachWeek.TabIndex = 0
        Me.lblCountBreachWeek.TabStop = True
        Me.lblCountBreachWeek.Text = "0"
        Me.lblCountBreachWeek.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'tlpUnanswered
        '
        Me.tlpUnanswered.CellBorderStyle = System.Windows.Forms.TableLayoutPanelCellBorderStyle.[Single]
        Me.tlpUnanswered.ColumnCount = 1
        Me.tlpUnanswered.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpUnanswered.Controls.Add(Me.TableLayoutPanel8, 0, 0)
        Me.tlpUnanswered.Location = New System.Drawing.Point(321, 0)
        Me.tlpUnanswered.Margin = New System.Windows.Forms.Padding(1, 0, 1, 1)
        Me.tlpUnanswered.Name = "tlpUnanswered"
        Me.tlpUnanswered.RowCount = 1
        Me.tlpUnanswered.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpUnanswered.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 45.0!))
        Me.tlpUnanswered.Size = New System.Drawing.Size(60, 46)
        Me.tlpUnanswered.TabIndex = 12
        '
        'TableLayoutPanel8
        '
        Me.TableLayoutPanel8.ColumnCount = 1
        Me.TableLayoutPanel8.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel8.Controls.Add(Me.lblUnanswered, 0, 1)
        Me.TableLayoutPanel8.Controls.Add(Me.lblCountUnanswered, 0, 0)
        Me.TableLayoutPanel8.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel8.Location = New System.Drawing.Point(1, 1)
        Me.TableLayoutPanel8.Margin = New System.Windows.Forms.Padding(0)
        Me.TableLayoutPanel8.Name = "TableLayoutPanel8"
        Me.TableLayoutPanel8.RowCount = 2
        Me.TableLayoutPanel8.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel8.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel8.Size = New System.Drawing.Size(58, 44)
        Me.TableLayoutPanel8.TabIndex = 0
        '
        'lblUnanswered
        '
        Me.lblUnanswered.BackColor = System.Drawing.Color.MistyRose
        Me.lblUnanswered.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblUnanswered.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblUnanswered.LinkBehavior = System.Windows.Forms.LinkBehavior.NeverUnderline
        Me.lblUnanswered.LinkColor = System.Drawing.SystemColors.ControlText
        Me.lblUnanswered.Location = New System.Drawing.Point(0, 20)
        Me.lblUnanswered.Margin = New System.Windows.Forms.Padding(0)
        Me.lblUnanswered.Name = "lblUnanswered"
        Me.lblUnanswered.Size = New System.Drawing.Size(58, 24)
        Me.lblUnanswered.TabIndex = 1
        Me.lblUnanswered.TabStop = True
        Me.lblUnanswered.Text = "Not Answered"
        Me.lblUnanswered.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblCountUnanswered
        '
        Me.lblCountUnanswered.BackColor = System.Drawing.Color.MistyRose
        Me.lblCountUnanswered.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblCountUnanswered.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCountUnanswered.LinkBehavior = System.Windows.Forms.LinkBehavior.NeverUnderline
        Me.lblCountUnanswered.Location = New System.Drawing.Point(0, 0)
        Me.lblCountUnanswered.Margin = New System.Windows.Forms.Padding(0)
        Me.lblCountUnanswered.Name = "lblCountUnanswered"
        Me.lblCountUnanswered.Size = New System.Drawing.Size(58, 20)
        Me.lblCountUnanswered.TabIndex = 0
        Me.lblCountUnanswered.TabStop = True
        Me.lblCountUnanswered.Text = "0"
        Me.lblCountUnanswered.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'tlpBreachedToday
        '
        Me.tlpBreachedToday.CellBorderStyle = System.Windows.Forms.TableLayoutPanelCellBorderStyle.[Single]
        Me.tlpBreachedToday.ColumnCount = 1
        Me.tlpBreachedToday.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpBreachedToday.Controls.Add(Me.TableLayoutPanel13, 0, 0)
        Me.tlpBreachedToday.Location = New System.Drawing.Point(385, 0)
        Me.tlpBreachedToday.Margin = New System.Windows.Forms.Padding(1, 0, 1, 1)
        Me.tlpBreachedToday.Name = "tlpBreachedToday"
        Me.tlpBreachedToday.RowCount = 1
        Me.tlpBreachedToday.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpBreachedToday.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 45.0!))
        Me.tlpBreachedToday.Size = New System.Drawing.Size(60, 46)
        Me.tlpBreachedToday.TabIndex = 18
        '
        'TableLayoutPanel13
        '
        Me.TableLayoutPanel13.ColumnCount = 1
        Me.TableLayoutPanel13.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel13.Controls.Add(Me.lblCountBreachedToday, 0, 0)
        Me.TableLayoutPanel13.Controls.Add(Me.lblBreachedToday, 0, 1)
        Me.TableLayoutPanel13.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel13.Location = New System.Drawing.Point(1, 1)
        Me.TableLayoutPanel13.Margin = New System.Windows.Forms.Padding(0)
        Me.TableLayoutPanel13.Name = "TableLayoutPanel13"
        Me.TableLayoutPanel13.RowCount = 2
        Me.TableLayoutPanel13.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel13.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel13.Size = New System.Drawing.Size(58, 44)
        Me.TableLayoutPanel13.TabIndex = 0
        '
        'lblCountBreachedToday
        '
        Me.lblCountBreachedToday.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.lblCountBreachedToday.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblCountBreachedToday.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCountBreachedToday.LinkBehavior = System.Windows.Forms.LinkBehavior.NeverUnderline
        Me.lblCountBreachedToday.Location = New System.Drawing.Point(0, 0)
        Me.lblCountBreachedToday.Margin = New System.Windows.Forms.Padding(0)
        Me.lblCountBreachedToday.Name = "lblCountBreachedToday"
        Me.lblCountBreachedToday.Size = New System.Drawing.Size(58, 20)
        Me.lblCountBreachedToday.TabIndex = 0
        Me.lblCountBreachedToday.TabStop = True
        Me.lblCountBreachedToday.Text = "0"
        Me.lblCountBreachedToday.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'lblBreachedToday
        '
        Me.lblBreachedToday.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.lblBreachedToday.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblBreachedToday.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblBreachedToday.LinkBehavior = System.Windows.Forms.LinkBehavior.NeverUnderline
        Me.lblBreachedToday.LinkColor = System.Drawing.SystemColors.ControlText
        Me.lblBreachedToday.Location = New System.Drawing.Point(0, 20)
        Me.lblBreachedToday.Margin = New System.Windows.Forms.Padding(0)
        Me.lblBreachedToday.Name = "lblBreachedToday"
        Me.lblBreachedToday.Size = New System.Drawing.Size(58, 24)
        Me.lblBreachedToday.TabIndex = 1
        Me.lblBreachedToday.TabStop = True
        Me.lblBreachedToday.Text = "Breaches Today"
        Me.lblBreachedToday.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'tlpTotalArticles
        '
        Me.tlpTotalArticles.CellBorderStyle = System.Windows.Forms.TableLayoutPanelCellBorderStyle.[Single]
        Me.tlpTotalArticles.ColumnCount = 1
        Me.tlpTotalArticles.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpTotalArticles.Controls.Add(Me.TableLayoutPanel2, 0, 0)
        Me.tlpTotalArticles.Location = New System.Drawing.Point(833, 0)
        Me.tlpTotalArticles.Margin = New System.Windows.Forms.Padding(1, 0, 1, 1)
        Me.tlpTotalArticles.Name = "tlpTotalArticles"
        Me.tlpTotalArticles.RowCount = 1
        Me.tlpTotalArticles.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpTotalArticles.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 45.0!))
        Me.tlpTotalArticles.Size = New System.Drawing.Size(60, 46)
        Me.tlpTotalArticles.TabIndex = 22
        Me.tlpTotalArticles.Visible = False
        '
        'TableLayoutPanel2
        '
        Me.TableLayoutPanel2.ColumnCount = 1
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel2.Controls.Add(Me.lblCountArticles, 0, 0)
        Me.TableLayoutPanel2.Controls.Add(Me.lblArticles, 0, 1)
        Me.TableLayoutPanel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel2.Location = New System.Drawing.Point(1, 1)
        Me.TableLayoutPanel2.Margin = New System.Windows.Forms.Padding(0)
        Me.TableLayoutPanel2.Name = "TableLayoutPanel2"
        Me.TableLayoutPanel2.RowCount = 2
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel2.Size = New System.Drawing.Size(58, 44)
        Me.TableLayoutPanel2.TabIndex = 0
        '
        'lblCountArticles
        '
        Me.lblCountArticles.BackColor = System.Drawing.Color.LightCyan
        Me.lblCountArticles.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblCountArticles.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCountArticles.LinkBehavior = System.Windows.Forms.LinkBehavior.NeverUnderline
        Me.lblCountArticles.Location = New System.Drawing.Point(0, 0)
        Me.lblCountArticles.Margin = New System.Windows.Forms.Padding(0)
        Me.lblCountArticles.Name = "lblCountArticles"
        Me.lblCountArticles.Size = New System.Drawing.Size(58, 20)
        Me.lblCountArticles.TabIndex = 0
        Me.lblCountArticles.TabStop = True
        Me.lblCountArticles.Text = "0"
        Me.lblCountArticles.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'lblArticles
        '
        Me.lblArticles.BackColor = System.Drawing.Color.LightCyan
        Me.lblArticles.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblArticles.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblArticles.LinkBehavior = System.Windows.Forms.LinkBehavior.NeverUnderline
        Me.lblArticles.LinkColor = System.Drawing.SystemColors.ControlText
        Me.lblArticles.Location = New System.Drawing.Point(0, 20)
        Me.lblArticles.Margin = New System.Windows.Forms.Padding(0)
        Me.lblArticles.Name = "lblArticles"
        Me.lblArticles.Size = New System.Drawing.Size(58, 24)
        Me.lblArticles.TabIndex = 1
        Me.lblArticles.TabStop = True
        Me.lblArticles.Text = "Total Articles"
        Me.lblArticles.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'TimerSummary
        '
        Me.TimerSummary.Interval = 400
        '
        'BackgroundWorker1
        '
        Me.BackgroundWorker1.WorkerReportsProgress = True
        Me.BackgroundWorker1.WorkerSupportsCancellation = True
        '
        'timerRefresh
        '
        Me.timerRefresh.Interval = 400
        '
        'frmSearch
        '
        Me.AcceptButton = Me.cmdSearch
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1467, 711)
        Me.Controls.Add(Me.tlpDashboard)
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
        Me.tlpTop.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        Me.FrameImportance.ResumeLayout(False)
        Me.FrameCompany.ResumeLayout(False)
        Me.FrameServiceLevel.ResumeLayout(False)
        Me.panelFilterDateOn.ResumeLayout(False)
        Me.panelFilterDateBetween.ResumeLayout(False)
        Me.FrameKeyword.ResumeLayout(False)
        Me.FrameKeyword.PerformLayout()
        Me.frameTechnicians.ResumeLayout(False)
        Me.FrameProblem.ResumeLayout(False)
        Me.frameTimeSpent.ResumeLayout(False)
        Me.frameTimeSpent.PerformLayout()
        Me.FrameCustomFields.ResumeLayout(False)
        Me.FrameStatus.ResumeLayout(False)
        Me.panelSharePointLists.ResumeLayout(False)
        Me.panelScope.ResumeLayout(False)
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
        Me.tlpDashboard.ResumeLayout(False)
        Me.tlpSummary.ResumeLayout(False)
        Me.tlpDueLastWeek.ResumeLayout(False)
        Me.TableLayoutPanel6.ResumeLayout(False)
        Me.tlpDueNextWeek.ResumeLayout(False)
        Me.TableLayoutPanel9.ResumeLayout(False)
        Me.tlpToday.ResumeLayout(False)
        Me.TableLayoutPanel16.ResumeLayout(False)
        Me.tlpTotalIncidents.ResumeLayout(False)
        Me.TableLayoutPanel17.ResumeLayout(False)
        Me.tlpDueThisWeek.ResumeLayout(False)
        Me.TableLayoutPanel10.ResumeLayout(False)
        Me.tlpOpen.ResumeLayout(False)
        Me.TableLayoutPanel3.ResumeLayout(False)
        Me.tlpDueToday.ResumeLayout(False)
        Me.TableLayoutPanel7.ResumeLayout(False)
        Me.tlpResolved.ResumeLayout(False)
        Me.TableLayoutPanel4.ResumeLayout(False)
        Me.tlpBreached.ResumeLayout(False)
        Me.TableLayoutPanel15.ResumeLayout(False)
        Me.tlpUnassigned.ResumeLayout(False)
        Me.TableLayoutPanel21.ResumeLayout(False)
        Me.tlpBreachedWeek.ResumeLayout(False)
        Me.TableLayoutPanel14.ResumeLayout(False)
        Me.tlpUnanswered.ResumeLayout(False)
        Me.TableLayoutPanel8.ResumeLayout(False)
        Me.tlpBreachedToday.ResumeLayout(False)
        Me.TableLayoutPanel13.ResumeLayout(False)
        Me.tlpTotalArticles.ResumeLayout(False)
        Me.TableLayoutPanel2.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
