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
        Me.tb = New System.Windows.Forms.ToolStrip()
        Me.cmdInfo = New System.Windows.Forms.ToolStripButton()
        Me.sepReply = New System.Windows.Forms.ToolStripSeparator()
        Me.cmdEdit = New System.Windows.Forms.ToolStripButton()
        Me.sepEdit = New System.Windows.Forms.ToolStripSeparator()
        Me.cmdPrint = New System.Windows.Forms.ToolStripButton()
        Me.cmdDelete = New System.Windows.Forms.ToolStripButton()
        Me.sepResolved = New System.Windows.Forms.ToolStripSeparator()
        Me.cmdExport = New System.Windows.Forms.ToolStripSplitButton()
        Me.ExportAsWebPageHTMLToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ExportAsXPSDocumentToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ExportAsSingleArchivedWebpageMHTToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ExportAsWordDocument972003DOCToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ExportAsWordDocument20072010DOCXToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ExportAsRichTextRTFToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ExportAsOpenOfficeDocumentODTToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.sepExport = New System.Windows.Forms.ToolStripSeparator()
        Me.panelTop = New System.Windows.Forms.Panel()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.frameDuration = New System.Windows.Forms.GroupBox()
        Me.tbDurationValue = New System.Windows.Forms.TextBox()
        Me.cboOperators = New System.Windows.Forms.ComboBox()
        Me.FrameKeyword = New System.Windows.Forms.GroupBox()
        Me.txtKeyword = New System.Windows.Forms.TextBox()
        Me.FrameImportance = New System.Windows.Forms.GroupBox()
        Me.lblImportance = New System.Windows.Forms.Label()
        Me.cmbImportance = New System.Windows.Forms.ComboBox()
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
        Me.lblSearchBy = New System.Windows.Forms.Label()
        Me.FrameProblem = New System.Windows.Forms.GroupBox()
        Me.lblType = New System.Windows.Forms.Label()
        Me.lblCategory = New System.Windows.Forms.Label()
        Me.cmbActivity = New System.Windows.Forms.ComboBox()
        Me.cmbProject = New System.Windows.Forms.ComboBox()
        Me.cmbSearchFields = New System.Windows.Forms.ComboBox()
        Me.FrameCustomFields = New System.Windows.Forms.GroupBox()
        Me.lblValue = New System.Windows.Forms.Label()
        Me.lblField = New System.Windows.Forms.Label()
        Me.cboCustomFieldNames = New System.Windows.Forms.ComboBox()
        Me.cboCustomFieldValue = New System.Windows.Forms.ComboBox()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.optTasks = New System.Windows.Forms.RadioButton()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.optAppointments = New System.Windows.Forms.RadioButton()
        Me.cmdChooseFieldsReport = New System.Windows.Forms.Button()
        Me.ilSearch = New System.Windows.Forms.ImageList(Me.components)
        Me.cmdReset = New System.Windows.Forms.Button()
        Me.cmdSearch = New System.Windows.Forms.Button()
        Me.lvResult = New System.Windows.Forms.ListView()
        Me.fps = New FarPoint.Win.Spread.FpSpread()
        Me.fps_Sheet1 = New FarPoint.Win.Spread.SheetView()
        Me.FBD = New System.Windows.Forms.FolderBrowserDialog()
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog()
        Me.wwwReportEditor = New AMTWebEditNET.HTMLEditor()
        Me.TimerSearch = New System.Windows.Forms.Timer(Me.components)
        Me.tabMain = New System.Windows.Forms.TabControl()
        Me.tbList = New System.Windows.Forms.TabPage()
        Me.tbHTML = New System.Windows.Forms.TabPage()
        Me.webBrowser = New System.Windows.Forms.WebBrowser()
        Me.tbHTMLEditable = New System.Windows.Forms.TabPage()
        Me.tbGrid = New System.Windows.Forms.TabPage()
        Me.tlpSummaryReportToolbar = New System.Windows.Forms.TableLayoutPanel()
        Me.cmdRefreshReport = New System.Windows.Forms.Button()
        Me.cmdPrintReport = New System.Windows.Forms.Button()
        Me.cmdExportToFileReport = New System.Windows.Forms.Button()
        Me.cmdExitReport = New System.Windows.Forms.Button()
        Me.cmsEdit = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.cmdInfo2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmdEdit2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmdPrint2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.sepDelete2 = New System.Windows.Forms.ToolStripSeparator()
        Me.cmdDelete2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem2 = New System.Windows.Forms.ToolStripSeparator()
        Me.cmdExport2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.AsAdobePDFToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AsXPSDocumentToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AsWord972003DocumentdocToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AsWord20072016DocumentdocxToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AsRichTextrtfToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AsOpenOfficeDocumentodtToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AsWebpagehtmToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AsArchivedWebpagemhtToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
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
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
        Me.tsTotalTimeSheets = New System.Windows.Forms.ToolStripStatusLabel()
        Me.tsColorCompleted = New System.Windows.Forms.ToolStripStatusLabel()
        Me.tsColorOngoing = New System.Windows.Forms.ToolStripStatusLabel()
        Me.tsWarning = New System.Windows.Forms.ToolStripStatusLabel()
        Me.tSearchLayout.SuspendLayout()
        Me.tb.SuspendLayout()
        Me.panelTop.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.frameDuration.SuspendLayout()
        Me.FrameKeyword.SuspendLayout()
        Me.FrameImportance.SuspendLayout()
        Me.panelFilterDateOn.SuspendLayout()
        Me.panelFilterDateBetween.SuspendLayout()
        Me.FrameProblem.SuspendLayout()
        Me.FrameCustomFields.SuspendLayout()
        Me.Panel1.SuspendLayout()
        CType(Me.fps, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.fps_Sheet1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabMain.SuspendLayout()
        Me.tbHTML.SuspendLayout()
        Me.tbHTMLEditable.SuspendLayout()
        Me.tbGrid.SuspendLayout()
        Me.tlpSummaryReportToolbar.SuspendLayout()
        Me.cmsEdit.SuspendLayout()
        Me.cmsExportReport.SuspendLayout()
        Me.StatusStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'tSearchLayout
        '
        Me.tSearchLayout.ColumnCount = 1
        Me.tSearchLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tSearchLayout.Controls.Add(Me.StatusStrip1, 0, 3)
        Me.tSearchLayout.Controls.Add(Me.tb, 0, 1)
        Me.tSearchLayout.Controls.Add(Me.panelTop, 0, 0)
        Me.tSearchLayout.Controls.Add(Me.lvResult, 0, 2)
        Me.tSearchLayout.Location = New System.Drawing.Point(0, 0)
        Me.tSearchLayout.Name = "tSearchLayout"
        Me.tSearchLayout.RowCount = 4
        Me.tSearchLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 140.0!))
        Me.tSearchLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 30.0!))
        Me.tSearchLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tSearchLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 24.0!))
        Me.tSearchLayout.Size = New System.Drawing.Size(838, 591)
        Me.tSearchLayout.TabIndex = 43
        '
        'tb
        '
        Me.tb.AutoSize = False
        Me.tb.Dock = System.Windows.Forms.DockStyle.None
        Me.tb.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.tb.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.cmdInfo, Me.sepReply, Me.cmdEdit, Me.sepEdit, Me.cmdPrint, Me.cmdDelete, Me.sepResolved, Me.cmdExport, Me.sepExport})
        Me.tb.Location = New System.Drawing.Point(0, 140)
        Me.tb.Name = "tb"
        Me.tb.Size = New System.Drawing.Size(823, 30)
        Me.tb.TabIndex = 50
        Me.tb.Text = "ToolStrip1"
        '
        'cmdInfo
        '
        Me.cmdInfo.ImageTransparentColor = System.Drawing.Color.White
        Me.cmdInfo.Name = "cmdInfo"
        Me.cmdInfo.Size = New System.Drawing.Size(65, 27)
        Me.cmdInfo.Text = "Detail Info"
        '
        'sepReply
        '
        Me.sepReply.Name = "sepReply"
        Me.sepReply.Size = New System.Drawing.Size(6, 30)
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
        'cmdPrint
        '
        Me.cmdPrint.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.cmdPrint.Name = "cmdPrint"
        Me.cmdPrint.Size = New System.Drawing.Size(36, 27)
        Me.cmdPrint.Text = "Print"
        '
        'cmdDelete
        '
        Me.cmdDelete.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.cmdDelete.Name = "cmdDelete"
        Me.cmdDelete.Size = New System.Drawing.Size(44, 27)
        Me.cmdDelete.Text = "Delete"
        '
        'sepResolved
        '
        Me.sepResolved.Name = "sepResolved"
        Me.sepResolved.Size = New System.Drawing.Size(6, 30)
        '
        'cmdExport
        '
        Me.cmdExport.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ExportAsWebPageHTMLToolStripMenuItem, Me.ExportAsXPSDocumentToolStripMenuItem, Me.ExportAsSingleArchivedWebpageMHTToolStripMenuItem, Me.ExportAsWordDocument972003DOCToolStripMenuItem, Me.ExportAsWordDocument20072010DOCXToolStripMenuItem, Me.ExportAsRichTextRTFToolStripMenuItem, Me.ExportAsOpenOfficeDocumentODTToolStripMenuItem})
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
        'panelTop
        '
        Me.panelTop.Controls.Add(Me.Panel2)
        Me.panelTop.Controls.Add(Me.Panel1)
        Me.panelTop.Controls.Add(Me.cmdChooseFieldsReport)
        Me.panelTop.Controls.Add(Me.cmdReset)
        Me.panelTop.Controls.Add(Me.cmdSearch)
        Me.panelTop.Dock = System.Windows.Forms.DockStyle.Fill
        Me.panelTop.Location = New System.Drawing.Point(3, 3)
        Me.panelTop.Name = "panelTop"
        Me.panelTop.Size = New System.Drawing.Size(832, 134)
        Me.panelTop.TabIndex = 45
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.frameDuration)
        Me.Panel2.Controls.Add(Me.FrameKeyword)
        Me.Panel2.Controls.Add(Me.FrameImportance)
        Me.Panel2.Controls.Add(Me.panelFilterDateOn)
        Me.Panel2.Controls.Add(Me.pb)
        Me.Panel2.Controls.Add(Me.panelFilterDateBetween)
        Me.Panel2.Controls.Add(Me.lblSelectTimePeriod)
        Me.Panel2.Controls.Add(Me.cmbReportType)
        Me.Panel2.Controls.Add(Me.cmbGroupBy)
        Me.Panel2.Controls.Add(Me.lblGroupBy)
        Me.Panel2.Controls.Add(Me.cboTimePeriod)
        Me.Panel2.Controls.Add(Me.lblSpecifyReportType)
        Me.Panel2.Controls.Add(Me.lblSearchBy)
        Me.Panel2.Controls.Add(Me.FrameProblem)
        Me.Panel2.Controls.Add(Me.cmbSearchFields)
        Me.Panel2.Controls.Add(Me.FrameCustomFields)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel2.Location = New System.Drawing.Point(0, 0)
        Me.Panel2.Margin = New System.Windows.Forms.Padding(0)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(832, 99)
        Me.Panel2.TabIndex = 59
        '
        'frameDuration
        '
        Me.frameDuration.Controls.Add(Me.tbDurationValue)
        Me.frameDuration.Controls.Add(Me.cboOperators)
        Me.frameDuration.Location = New System.Drawing.Point(350, 257)
        Me.frameDuration.Name = "frameDuration"
        Me.frameDuration.Size = New System.Drawing.Size(467, 44)
        Me.frameDuration.TabIndex = 77
        Me.frameDuration.TabStop = False
        '
        'tbDurationValue
        '
        Me.tbDurationValue.Location = New System.Drawing.Point(231, 17)
        Me.tbDurationValue.Name = "tbDurationValue"
        Me.tbDurationValue.Size = New System.Drawing.Size(232, 21)
        Me.tbDurationValue.TabIndex = 13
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
        'FrameKeyword
        '
        Me.FrameKeyword.Controls.Add(Me.txtKeyword)
        Me.FrameKeyword.Location = New System.Drawing.Point(403, 37)
        Me.FrameKeyword.Name = "FrameKeyword"
        Me.FrameKeyword.Size = New System.Drawing.Size(438, 53)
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
        'FrameImportance
        '
        Me.FrameImportance.Controls.Add(Me.lblImportance)
        Me.FrameImportance.Controls.Add(Me.cmbImportance)
        Me.FrameImportance.Location = New System.Drawing.Point(355, 307)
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
        'panelFilterDateOn
        '
        Me.panelFilterDateOn.Controls.Add(Me.lblOn)
        Me.panelFilterDateOn.Controls.Add(Me.dtOn)
        Me.panelFilterDateOn.Location = New System.Drawing.Point(689, 6)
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
        CBlendItems3.iColor = New System.Drawing.Color() {System.Drawing.Color.Navy, System.Drawing.Color.Blue}
        CBlendItems3.iPoint = New Single() {0.0!, 1.0!}
        Me.pb.BarColorBlend = CBlendItems3
        Me.pb.BarColorSolid = System.Drawing.Color.Blue
        Me.pb.BarColorSolidB = System.Drawing.Color.White
        Me.pb.BarLengthValue = CType(25, Short)
        Me.pb.BarPadding = New System.Windows.Forms.Padding(0)
        Me.pb.BarStyleFill = AMTWebEditNET.ProgBarPlus.eBarStyle.Lines
        Me.pb.BarStyleLinear = System.Drawing.Drawing2D.LinearGradientMode.Horizontal
        Me.pb.BarStyleTexture = Nothing
        Me.pb.BarType = AMTWebEditNET.ProgBarPlus.eBarType.Cylon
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
        CFocalPoints3.CenterPoint = CType(resources.GetObject("CFocalPoints2.CenterPoint"), System.Drawing.PointF)
        CFocalPoints3.FocusScales = CType(resources.GetObject("CFocalPoints2.FocusScales"), System.Drawing.PointF)
        Me.pb.FocalPoints = CFocalPoints3
        Me.pb.Location = New System.Drawing.Point(0, 0)
        Me.pb.Name = "pb"
        Me.pb.ShapeTextFont = New System.Drawing.Font("Arial Black", 30.0!)
        Me.pb.Size = New System.Drawing.Size(832, 6)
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
        Me.panelFilterDateBetween.Location = New System.Drawing.Point(403, 6)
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
        'lblSelectTimePeriod
        '
        Me.lblSelectTimePeriod.Location = New System.Drawing.Point(3, 6)
        Me.lblSelectTimePeriod.Name = "lblSelectTimePeriod"
        Me.lblSelectTimePeriod.Size = New System.Drawing.Size(131, 21)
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
        Me.cmbReportType.Location = New System.Drawing.Point(140, 30)
        Me.cmbReportType.Name = "cmbReportType"
        Me.cmbReportType.Size = New System.Drawing.Size(257, 21)
        Me.cmbReportType.TabIndex = 4
        '
        'cmbGroupBy
        '
        Me.cmbGroupBy.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.cmbGroupBy.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cmbGroupBy.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbGroupBy.FormattingEnabled = True
        Me.cmbGroupBy.Location = New System.Drawing.Point(140, 76)
        Me.cmbGroupBy.Name = "cmbGroupBy"
        Me.cmbGroupBy.Size = New System.Drawing.Size(257, 21)
        Me.cmbGroupBy.TabIndex = 7
        '
        'lblGroupBy
        '
        Me.lblGroupBy.Location = New System.Drawing.Point(3, 77)
        Me.lblGroupBy.Name = "lblGroupBy"
        Me.lblGroupBy.Size = New System.Drawing.Size(131, 19)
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
        Me.cboTimePeriod.Location = New System.Drawing.Point(140, 7)
        Me.cboTimePeriod.Name = "cboTimePeriod"
        Me.cboTimePeriod.Size = New System.Drawing.Size(257, 21)
        Me.cboTimePeriod.TabIndex = 0
        '
        'lblSpecifyReportType
        '
        Me.lblSpecifyReportType.Location = New System.Drawing.Point(3, 32)
        Me.lblSpecifyReportType.Name = "lblSpecifyReportType"
        Me.lblSpecifyReportType.Size = New System.Drawing.Size(131, 19)
        Me.lblSpecifyReportType.TabIndex = 63
        Me.lblSpecifyReportType.Text = "Report type"
        Me.lblSpecifyReportType.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblSearchBy
        '
        Me.lblSearchBy.Location = New System.Drawing.Point(3, 53)
        Me.lblSearchBy.Name = "lblSearchBy"
        Me.lblSearchBy.Size = New System.Drawing.Size(131, 21)
        Me.lblSearchBy.TabIndex = 31
        Me.lblSearchBy.Text = "Search by"
        Me.lblSearchBy.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'FrameProblem
        '
        Me.FrameProblem.Controls.Add(Me.lblType)
        Me.FrameProblem.Controls.Add(Me.lblCategory)
        Me.FrameProblem.Controls.Add(Me.cmbActivity)
        Me.FrameProblem.Controls.Add(Me.cmbProject)
        Me.FrameProblem.Location = New System.Drawing.Point(349, 157)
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
        Me.lblType.Text = "Activity"
        Me.lblType.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblCategory
        '
        Me.lblCategory.Location = New System.Drawing.Point(8, 20)
        Me.lblCategory.Name = "lblCategory"
        Me.lblCategory.Size = New System.Drawing.Size(59, 15)
        Me.lblCategory.TabIndex = 8
        Me.lblCategory.Text = "Project"
        Me.lblCategory.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'cmbActivity
        '
        Me.cmbActivity.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.cmbActivity.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cmbActivity.FormattingEnabled = True
        Me.cmbActivity.Location = New System.Drawing.Point(311, 17)
        Me.cmbActivity.Name = "cmbActivity"
        Me.cmbActivity.Size = New System.Drawing.Size(152, 21)
        Me.cmbActivity.Sorted = True
        Me.cmbActivity.TabIndex = 10
        '
        'cmbProject
        '
        Me.cmbProject.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.cmbProject.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cmbProject.FormattingEnabled = True
        Me.cmbProject.Location = New System.Drawing.Point(72, 16)
        Me.cmbProject.Name = "cmbProject"
        Me.cmbProject.Size = New System.Drawing.Size(155, 21)
        Me.cmbProject.Sorted = True
        Me.cmbProject.TabIndex = 9
        '
        'cmbSearchFields
        '
        Me.cmbSearchFields.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.cmbSearchFields.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cmbSearchFields.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbSearchFields.FormattingEnabled = True
        Me.cmbSearchFields.Location = New System.Drawing.Point(140, 53)
        Me.cmbSearchFields.Name = "cmbSearchFields"
        Me.cmbSearchFields.Size = New System.Drawing.Size(257, 21)
        Me.cmbSearchFields.TabIndex = 5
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
        Me.cboCustomFieldValue.FormattingEnabled = True
        Me.cboCustomFieldValue.Location = New System.Drawing.Point(311, 17)
        Me.cboCustomFieldValue.Name = "cboCustomFieldValue"
        Me.cboCustomFieldValue.Size = New System.Drawing.Size(152, 21)
        Me.cboCustomFieldValue.TabIndex = 7
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.optTasks)
        Me.Panel1.Controls.Add(Me.Label1)
        Me.Panel1.Controls.Add(Me.optAppointments)
        Me.Panel1.Location = New System.Drawing.Point(2, 102)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(394, 30)
        Me.Panel1.TabIndex = 73
        '
        'optTasks
        '
        Me.optTasks.AutoSize = True
        Me.optTasks.Location = New System.Drawing.Point(243, 10)
        Me.optTasks.Name = "optTasks"
        Me.optTasks.Size = New System.Drawing.Size(52, 17)
        Me.optTasks.TabIndex = 9
        Me.optTasks.TabStop = True
        Me.optTasks.Text = "Tasks"
        Me.optTasks.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(2, 8)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(128, 17)
        Me.Label1.TabIndex = 66
        Me.Label1.Text = "TimeSheet Type"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'optAppointments
        '
        Me.optAppointments.AutoSize = True
        Me.optAppointments.Location = New System.Drawing.Point(136, 10)
        Me.optAppointments.Name = "optAppointments"
        Me.optAppointments.Size = New System.Drawing.Size(91, 17)
        Me.optAppointments.TabIndex = 8
        Me.optAppointments.TabStop = True
        Me.optAppointments.Text = "Appointments"
        Me.optAppointments.UseVisualStyleBackColor = True
        '
        'cmdChooseFieldsReport
        '
        Me.cmdChooseFieldsReport.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.cmdChooseFieldsReport.ImageKey = "columns"
        Me.cmdChooseFieldsReport.ImageList = Me.ilSearch
        Me.cmdChooseFieldsReport.Location = New System.Drawing.Point(670, 107)
        Me.cmdChooseFieldsReport.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.cmdChooseFieldsReport.Name = "cmdChooseFieldsReport"
        Me.cmdChooseFieldsReport.Size = New System.Drawing.Size(130, 25)
        Me.cmdChooseFieldsReport.TabIndex = 5
        Me.cmdChooseFieldsReport.Text = "Fields..."
        Me.cmdChooseFieldsReport.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdChooseFieldsReport.UseVisualStyleBackColor = True
        '
        'ilSearch
        '
        Me.ilSearch.ImageStream = CType(resources.GetObject("ilSearch.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ilSearch.TransparentColor = System.Drawing.Color.Transparent
        Me.ilSearch.Images.SetKeyName(0, "print")
        Me.ilSearch.Images.SetKeyName(1, "pdf")
        Me.ilSearch.Images.SetKeyName(2, "export")
        Me.ilSearch.Images.SetKeyName(3, "columns")
        Me.ilSearch.Images.SetKeyName(4, "html")
        Me.ilSearch.Images.SetKeyName(5, "grid")
        Me.ilSearch.Images.SetKeyName(6, "list")
        Me.ilSearch.Images.SetKeyName(7, "editHTML")
        Me.ilSearch.Images.SetKeyName(8, "refresh")
        Me.ilSearch.Images.SetKeyName(9, "appointment")
        Me.ilSearch.Images.SetKeyName(10, "approve")
        Me.ilSearch.Images.SetKeyName(11, "approved_appointment")
        Me.ilSearch.Images.SetKeyName(12, "approved_task")
        Me.ilSearch.Images.SetKeyName(13, "decline")
        Me.ilSearch.Images.SetKeyName(14, "declined_appointment")
        Me.ilSearch.Images.SetKeyName(15, "declined_task")
        Me.ilSearch.Images.SetKeyName(16, "task")
        Me.ilSearch.Images.SetKeyName(17, "search_db")
        Me.ilSearch.Images.SetKeyName(18, "info")
        Me.ilSearch.Images.SetKeyName(19, "edit")
        Me.ilSearch.Images.SetKeyName(20, "delete")
        '
        'cmdReset
        '
        Me.cmdReset.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.cmdReset.Location = New System.Drawing.Point(536, 107)
        Me.cmdReset.Name = "cmdReset"
        Me.cmdReset.Size = New System.Drawing.Size(130, 25)
        Me.cmdReset.TabIndex = 12
        Me.cmdReset.Text = "Reset"
        Me.cmdReset.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdReset.UseVisualStyleBackColor = True
        '
        'cmdSearch
        '
        Me.cmdSearch.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.cmdSearch.ImageKey = "search_db"
        Me.cmdSearch.ImageList = Me.ilSearch
        Me.cmdSearch.Location = New System.Drawing.Point(402, 107)
        Me.cmdSearch.Name = "cmdSearch"
        Me.cmdSearch.Size = New System.Drawing.Size(130, 25)
        Me.cmdSearch.TabIndex = 11
        Me.cmdSearch.Text = "Search"
        Me.cmdSearch.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdSearch.UseVisualStyleBackColor = True
        '
        'lvResult
        '
        Me.lvResult.AllowColumnReorder = True
        Me.lvResult.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.lvResult.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lvResult.FullRowSelect = True
        Me.lvResult.Location = New System.Drawing.Point(3, 173)
        Me.lvResult.Name = "lvResult"
        Me.lvResult.Size = New System.Drawing.Size(832, 391)
        Me.lvResult.SmallImageList = Me.ilSearch
        Me.lvResult.Sorting = System.Windows.Forms.SortOrder.Ascending
        Me.lvResult.TabIndex = 13
        Me.lvResult.UseCompatibleStateImageBehavior = False
        Me.lvResult.View = System.Windows.Forms.View.Details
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
        Me.fps.Size = New System.Drawing.Size(201, 459)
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
        Me.wwwReportEditor.Size = New System.Drawing.Size(201, 459)
        Me.wwwReportEditor.TabIndex = 45
        '
        'TimerSearch
        '
        Me.TimerSearch.Interval = 400
        '
        'tabMain
        '
        Me.tabMain.Controls.Add(Me.tbList)
        Me.tabMain.Controls.Add(Me.tbHTML)
        Me.tabMain.Controls.Add(Me.tbHTMLEditable)
        Me.tabMain.Controls.Add(Me.tbGrid)
        Me.tabMain.ImageList = Me.ilSearch
        Me.tabMain.Location = New System.Drawing.Point(977, 84)
        Me.tabMain.Name = "tabMain"
        Me.tabMain.SelectedIndex = 0
        Me.tabMain.Size = New System.Drawing.Size(215, 492)
        Me.tabMain.TabIndex = 48
        Me.tabMain.Visible = False
        '
        'tbList
        '
        Me.tbList.ImageKey = "list"
        Me.tbList.Location = New System.Drawing.Point(4, 23)
        Me.tbList.Name = "tbList"
        Me.tbList.Padding = New System.Windows.Forms.Padding(3)
        Me.tbList.Size = New System.Drawing.Size(207, 465)
        Me.tbList.TabIndex = 0
        Me.tbList.Text = "List"
        Me.tbList.UseVisualStyleBackColor = True
        '
        'tbHTML
        '
        Me.tbHTML.Controls.Add(Me.webBrowser)
        Me.tbHTML.ImageKey = "html"
        Me.tbHTML.Location = New System.Drawing.Point(4, 23)
        Me.tbHTML.Name = "tbHTML"
        Me.tbHTML.Padding = New System.Windows.Forms.Padding(3)
        Me.tbHTML.Size = New System.Drawing.Size(207, 465)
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
        Me.webBrowser.Size = New System.Drawing.Size(201, 459)
        Me.webBrowser.TabIndex = 0
        '
        'tbHTMLEditable
        '
        Me.tbHTMLEditable.Controls.Add(Me.wwwReportEditor)
        Me.tbHTMLEditable.ImageKey = "editHTML"
        Me.tbHTMLEditable.Location = New System.Drawing.Point(4, 23)
        Me.tbHTMLEditable.Name = "tbHTMLEditable"
        Me.tbHTMLEditable.Padding = New System.Windows.Forms.Padding(3)
        Me.tbHTMLEditable.Size = New System.Drawing.Size(207, 465)
        Me.tbHTMLEditable.TabIndex = 2
        Me.tbHTMLEditable.Text = "HTML Editable"
        Me.tbHTMLEditable.UseVisualStyleBackColor = True
        '
        'tbGrid
        '
        Me.tbGrid.Controls.Add(Me.fps)
        Me.tbGrid.ImageKey = "grid"
        Me.tbGrid.Location = New System.Drawing.Point(4, 23)
        Me.tbGrid.Name = "tbGrid"
        Me.tbGrid.Padding = New System.Windows.Forms.Padding(3)
        Me.tbGrid.Size = New System.Drawing.Size(207, 465)
        Me.tbGrid.TabIndex = 3
        Me.tbGrid.Text = "Grid"
        Me.tbGrid.UseVisualStyleBackColor = True
        '
        'tlpSummaryReportToolbar
        '
        Me.tlpSummaryReportToolbar.ColumnCount = 6
        Me.tlpSummaryReportToolbar.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 150.0!))
        Me.tlpSummaryReportToolbar.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 253.0!))
        Me.tlpSummaryReportToolbar.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 136.0!))
        Me.tlpSummaryReportToolbar.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 136.0!))
        Me.tlpSummaryReportToolbar.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 120.0!))
        Me.tlpSummaryReportToolbar.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 306.0!))
        Me.tlpSummaryReportToolbar.Controls.Add(Me.cmdRefreshReport, 3, 0)
        Me.tlpSummaryReportToolbar.Controls.Add(Me.cmdPrintReport, 0, 0)
        Me.tlpSummaryReportToolbar.Controls.Add(Me.cmdExportToFileReport, 1, 0)
        Me.tlpSummaryReportToolbar.Controls.Add(Me.cmdExitReport, 2, 0)
        Me.tlpSummaryReportToolbar.Location = New System.Drawing.Point(841, 25)
        Me.tlpSummaryReportToolbar.Margin = New System.Windows.Forms.Padding(0)
        Me.tlpSummaryReportToolbar.Name = "tlpSummaryReportToolbar"
        Me.tlpSummaryReportToolbar.RowCount = 1
        Me.tlpSummaryReportToolbar.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpSummaryReportToolbar.Size = New System.Drawing.Size(864, 29)
        Me.tlpSummaryReportToolbar.TabIndex = 49
        '
        'cmdRefreshReport
        '
        Me.cmdRefreshReport.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cmdRefreshReport.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.cmdRefreshReport.ImageKey = "refresh"
        Me.cmdRefreshReport.ImageList = Me.ilSearch
        Me.cmdRefreshReport.Location = New System.Drawing.Point(541, 2)
        Me.cmdRefreshReport.Margin = New System.Windows.Forms.Padding(2, 2, 4, 2)
        Me.cmdRefreshReport.Name = "cmdRefreshReport"
        Me.cmdRefreshReport.Size = New System.Drawing.Size(130, 25)
        Me.cmdRefreshReport.TabIndex = 50
        Me.cmdRefreshReport.Text = "Refresh"
        Me.cmdRefreshReport.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdRefreshReport.UseVisualStyleBackColor = True
        '
        'cmdPrintReport
        '
        Me.cmdPrintReport.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cmdPrintReport.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.cmdPrintReport.ImageKey = "print"
        Me.cmdPrintReport.ImageList = Me.ilSearch
        Me.cmdPrintReport.Location = New System.Drawing.Point(3, 2)
        Me.cmdPrintReport.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.cmdPrintReport.Name = "cmdPrintReport"
        Me.cmdPrintReport.Size = New System.Drawing.Size(144, 25)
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
        Me.cmdExportToFileReport.Size = New System.Drawing.Size(247, 25)
        Me.cmdExportToFileReport.TabIndex = 51
        Me.cmdExportToFileReport.Text = "Export to File..."
        Me.cmdExportToFileReport.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdExportToFileReport.UseVisualStyleBackColor = True
        '
        'cmdExitReport
        '
        Me.cmdExitReport.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.cmdExitReport.Location = New System.Drawing.Point(406, 2)
        Me.cmdExitReport.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.cmdExitReport.Name = "cmdExitReport"
        Me.cmdExitReport.Size = New System.Drawing.Size(130, 25)
        Me.cmdExitReport.TabIndex = 47
        Me.cmdExitReport.Text = "Exit"
        Me.cmdExitReport.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdExitReport.UseVisualStyleBackColor = True
        '
        'cmsEdit
        '
        Me.cmsEdit.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.cmdInfo2, Me.cmdEdit2, Me.cmdPrint2, Me.sepDelete2, Me.cmdDelete2, Me.ToolStripMenuItem2, Me.cmdExport2})
        Me.cmsEdit.Name = "cmsEdit"
        Me.cmsEdit.Size = New System.Drawing.Size(136, 126)
        '
        'cmdInfo2
        '
        Me.cmdInfo2.Name = "cmdInfo2"
        Me.cmdInfo2.Size = New System.Drawing.Size(135, 22)
        Me.cmdInfo2.Text = "More Info"
        '
        'cmdEdit2
        '
        Me.cmdEdit2.Name = "cmdEdit2"
        Me.cmdEdit2.Size = New System.Drawing.Size(135, 22)
        Me.cmdEdit2.Text = "Edit"
        '
        'cmdPrint2
        '
        Me.cmdPrint2.Name = "cmdPrint2"
        Me.cmdPrint2.Size = New System.Drawing.Size(135, 22)
        Me.cmdPrint2.Text = "Print..."
        '
        'sepDelete2
        '
        Me.sepDelete2.Name = "sepDelete2"
        Me.sepDelete2.Size = New System.Drawing.Size(132, 6)
        '
        'cmdDelete2
        '
        Me.cmdDelete2.Name = "cmdDelete2"
        Me.cmdDelete2.Size = New System.Drawing.Size(135, 22)
        Me.cmdDelete2.Text = "Delete"
        '
        'ToolStripMenuItem2
        '
        Me.ToolStripMenuItem2.Name = "ToolStripMenuItem2"
        Me.ToolStripMenuItem2.Size = New System.Drawing.Size(132, 6)
        '
        'cmdExport2
        '
        Me.cmdExport2.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.AsAdobePDFToolStripMenuItem, Me.AsXPSDocumentToolStripMenuItem, Me.AsWord972003DocumentdocToolStripMenuItem, Me.AsWord20072016DocumentdocxToolStripMenuItem, Me.AsRichTextrtfToolStripMenuItem, Me.AsOpenOfficeDocumentodtToolStripMenuItem, Me.AsWebpagehtmToolStripMenuItem, Me.AsArchivedWebpagemhtToolStripMenuItem})
        Me.cmdExport2.Name = "cmdExport2"
        Me.cmdExport2.Size = New System.Drawing.Size(135, 22)
        Me.cmdExport2.Text = "Export To ..."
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
        'StatusStrip1
        '
        Me.StatusStrip1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.StatusStrip1.GripStyle = System.Windows.Forms.ToolStripGripStyle.Visible
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsTotalTimeSheets, Me.tsColorCompleted, Me.tsColorOngoing, Me.tsWarning})
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 567)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Size = New System.Drawing.Size(838, 24)
        Me.StatusStrip1.TabIndex = 50
        Me.StatusStrip1.Text = "StatusStrip1"
        '
        'tsTotalTimeSheets
        '
        Me.tsTotalTimeSheets.BorderSides = CType((((System.Windows.Forms.ToolStripStatusLabelBorderSides.Left Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Top) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Right) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Bottom), System.Windows.Forms.ToolStripStatusLabelBorderSides)
        Me.tsTotalTimeSheets.Name = "tsTotalTimeSheets"
        Me.tsTotalTimeSheets.Size = New System.Drawing.Size(4, 19)
        '
        'tsColorCompleted
        '
        Me.tsColorCompleted.ActiveLinkColor = System.Drawing.Color.Red
        Me.tsColorCompleted.BackColor = System.Drawing.Color.LightGreen
        Me.tsColorCompleted.BorderSides = CType((((System.Windows.Forms.ToolStripStatusLabelBorderSides.Left Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Top) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Right) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Bottom), System.Windows.Forms.ToolStripStatusLabelBorderSides)
        Me.tsColorCompleted.Name = "tsColorCompleted"
        Me.tsColorCompleted.Size = New System.Drawing.Size(70, 19)
        Me.tsColorCompleted.Text = "Completed"
        '
        'tsColorOngoing
        '
        Me.tsColorOngoing.BackColor = System.Drawing.Color.PeachPuff
        Me.tsColorOngoing.BorderSides = CType((((System.Windows.Forms.ToolStripStatusLabelBorderSides.Left Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Top) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Right) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Bottom), System.Windows.Forms.ToolStripStatusLabelBorderSides)
        Me.tsColorOngoing.Name = "tsColorOngoing"
        Me.tsColorOngoing.Size = New System.Drawing.Size(58, 19)
        Me.tsColorOngoing.Text = "Ongoing"
        '
        'tsWarning
        '
        Me.tsWarning.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.tsWarning.ForeColor = System.Drawing.Color.Red
        Me.tsWarning.Name = "tsWarning"
        Me.tsWarning.Size = New System.Drawing.Size(55, 19)
        Me.tsWarning.Text = "Warning:"
        Me.tsWarning.Visible = False
        '
        'frmSearch
        '
        Me.AcceptButton = Me.cmdSearch
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1466, 720)
        Me.Controls.Add(Me.tSearchLayout)
        Me.Controls.Add(Me.tabMain)
        Me.Controls.Add(Me.tlpSummaryReportToolbar)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmSearch"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Search"
        Me.tSearchLayout.ResumeLayout(False)
        Me.tSearchLayout.PerformLayout()
        Me.tb.ResumeLayout(False)
        Me.tb.PerformLayout()
        Me.panelTop.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.frameDuration.ResumeLayout(False)
        Me.frameDuration.PerformLayout()
        Me.FrameKeyword.ResumeLayout(False)
        Me.FrameKeyword.PerformLayout()
        Me.FrameImportance.ResumeLayout(False)
        Me.panelFilterDateOn.ResumeLayout(False)
        Me.panelFilterDateBetween.ResumeLayout(False)
        Me.FrameProblem.ResumeLayout(False)
        Me.FrameCustomFields.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        CType(Me.fps, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.fps_Sheet1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabMain.ResumeLayout(False)
        Me.tbHTML.ResumeLayout(False)
        Me.tbHTMLEditable.ResumeLayout(False)
        Me.tbGrid.ResumeLayout(False)
        Me.tlpSummaryReportToolbar.ResumeLayout(False)
        Me.cmsEdit.ResumeLayout(False)
        Me.cmsExportReport.ResumeLayout(False)
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

End Class
