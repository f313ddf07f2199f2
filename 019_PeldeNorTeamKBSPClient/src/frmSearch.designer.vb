Partial Class frmSearch
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmSearch))
        Dim CBlendItems1 As ZenneRix.cBlendItems = New ZenneRix.cBlendItems()
        Dim CFocalPoints1 As ZenneRix.cFocalPoints = New ZenneRix.cFocalPoints()
        Me.tSearchLayout = New System.Windows.Forms.TableLayoutPanel()
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
        Me.tsTotal = New System.Windows.Forms.ToolStripStatusLabel()
        Me.tsReady = New System.Windows.Forms.ToolStripStatusLabel()
        Me.tsNotReady = New System.Windows.Forms.ToolStripStatusLabel()
        Me.tsWarning = New System.Windows.Forms.ToolStripStatusLabel()
        Me.panelTop = New System.Windows.Forms.Panel()
        Me.cmbSharePointLists = New CheckComboBoxTest.CheckedComboBox()
        Me.lblCaseType = New System.Windows.Forms.Label()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.FrameKeyword = New System.Windows.Forms.GroupBox()
        Me.txtKeyword = New System.Windows.Forms.TextBox()
        Me.panelFilterDateOn = New System.Windows.Forms.Panel()
        Me.lblOn = New System.Windows.Forms.Label()
        Me.dtOn = New System.Windows.Forms.DateTimePicker()
        Me.pb = New ZenneRix.ProgBarPlus()
        Me.panelFilterDateBetween = New System.Windows.Forms.Panel()
        Me.lblTo = New System.Windows.Forms.Label()
        Me.lblFrom = New System.Windows.Forms.Label()
        Me.dtEnd = New System.Windows.Forms.DateTimePicker()
        Me.dtStart = New System.Windows.Forms.DateTimePicker()
        Me.lblSelectTimePeriod = New System.Windows.Forms.Label()
        Me.cmbGroupBy = New System.Windows.Forms.ComboBox()
        Me.lblGroupBy = New System.Windows.Forms.Label()
        Me.cboTimePeriod = New System.Windows.Forms.ComboBox()
        Me.lblSearchBy = New System.Windows.Forms.Label()
        Me.FrameProblem = New System.Windows.Forms.GroupBox()
        Me.lblType = New System.Windows.Forms.Label()
        Me.lblCategory = New System.Windows.Forms.Label()
        Me.cmbType = New System.Windows.Forms.ComboBox()
        Me.cmbCategory = New System.Windows.Forms.ComboBox()
        Me.cmbSearchFields = New System.Windows.Forms.ComboBox()
        Me.FrameCustomFields = New System.Windows.Forms.GroupBox()
        Me.lblValue = New System.Windows.Forms.Label()
        Me.lblField = New System.Windows.Forms.Label()
        Me.cboCustomFieldNames = New System.Windows.Forms.ComboBox()
        Me.cboCustomFieldValue = New System.Windows.Forms.ComboBox()
        Me.cmdReset = New System.Windows.Forms.Button()
        Me.cmdSearch = New System.Windows.Forms.Button()
        Me.cmbSharePointListsWIN7 = New System.Windows.Forms.ComboBox()
        Me.lvResult = New System.Windows.Forms.ListView()
        Me.ilSearch = New System.Windows.Forms.ImageList(Me.components)
        Me.tb = New System.Windows.Forms.ToolStrip()
        Me.cmdForward = New System.Windows.Forms.ToolStripButton()
        Me.sepForward = New System.Windows.Forms.ToolStripSeparator()
        Me.cmdEdit = New System.Windows.Forms.ToolStripButton()
        Me.sepEdit = New System.Windows.Forms.ToolStripSeparator()
        Me.cmdReady = New System.Windows.Forms.ToolStripButton()
        Me.sepResolved = New System.Windows.Forms.ToolStripSeparator()
        Me.cmdNotReady = New System.Windows.Forms.ToolStripButton()
        Me.sepReOpen = New System.Windows.Forms.ToolStripSeparator()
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
        Me.FBD = New System.Windows.Forms.FolderBrowserDialog()
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog()
        Me.TimerSearch = New System.Windows.Forms.Timer(Me.components)
        Me.cmsEdit = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.cmdForwardM = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripSeparator()
        Me.cmdEditM = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmdReadyM = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmdNotReadyM = New System.Windows.Forms.ToolStripMenuItem()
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
        Me.fps = New FarPoint.Win.Spread.FpSpread()
        Me.fps_Sheet1 = New FarPoint.Win.Spread.SheetView()
        Me.tSearchLayout.SuspendLayout()
        Me.StatusStrip1.SuspendLayout()
        Me.panelTop.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.FrameKeyword.SuspendLayout()
        Me.panelFilterDateOn.SuspendLayout()
        Me.panelFilterDateBetween.SuspendLayout()
        Me.FrameProblem.SuspendLayout()
        Me.FrameCustomFields.SuspendLayout()
        Me.tb.SuspendLayout()
        Me.cmsEdit.SuspendLayout()
        CType(Me.fps, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.fps_Sheet1, System.ComponentModel.ISupportInitialize).BeginInit()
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
        Me.tSearchLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 110.0!))
        Me.tSearchLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 30.0!))
        Me.tSearchLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tSearchLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 24.0!))
        Me.tSearchLayout.Size = New System.Drawing.Size(829, 682)
        Me.tSearchLayout.TabIndex = 43
        '
        'StatusStrip1
        '
        Me.StatusStrip1.GripStyle = System.Windows.Forms.ToolStripGripStyle.Visible
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsTotal, Me.tsReady, Me.tsNotReady, Me.tsWarning})
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 658)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Size = New System.Drawing.Size(829, 24)
        Me.StatusStrip1.TabIndex = 46
        Me.StatusStrip1.Text = "StatusStrip1"
        '
        'tsTotal
        '
        Me.tsTotal.BorderStyle = System.Windows.Forms.Border3DStyle.Raised
        Me.tsTotal.Name = "tsTotal"
        Me.tsTotal.Size = New System.Drawing.Size(0, 19)
        '
        'tsReady
        '
        Me.tsReady.BorderSides = CType((((System.Windows.Forms.ToolStripStatusLabelBorderSides.Left Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Top) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Right) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Bottom), System.Windows.Forms.ToolStripStatusLabelBorderSides)
        Me.tsReady.Image = CType(resources.GetObject("tsReady.Image"), System.Drawing.Image)
        Me.tsReady.Name = "tsReady"
        Me.tsReady.Size = New System.Drawing.Size(20, 19)
        '
        'tsNotReady
        '
        Me.tsNotReady.BackColor = System.Drawing.Color.PaleGreen
        Me.tsNotReady.BorderSides = CType((((System.Windows.Forms.ToolStripStatusLabelBorderSides.Left Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Top) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Right) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Bottom), System.Windows.Forms.ToolStripStatusLabelBorderSides)
        Me.tsNotReady.Name = "tsNotReady"
        Me.tsNotReady.Size = New System.Drawing.Size(58, 19)
        Me.tsNotReady.Text = "Resolved"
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
        Me.panelTop.Controls.Add(Me.cmbSharePointLists)
        Me.panelTop.Controls.Add(Me.lblCaseType)
        Me.panelTop.Controls.Add(Me.Panel2)
        Me.panelTop.Controls.Add(Me.cmdReset)
        Me.panelTop.Controls.Add(Me.cmdSearch)
        Me.panelTop.Controls.Add(Me.cmbSharePointListsWIN7)
        Me.panelTop.Dock = System.Windows.Forms.DockStyle.Fill
        Me.panelTop.Location = New System.Drawing.Point(3, 3)
        Me.panelTop.Name = "panelTop"
        Me.panelTop.Size = New System.Drawing.Size(823, 104)
        Me.panelTop.TabIndex = 45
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
        Me.cmbSharePointLists.Location = New System.Drawing.Point(112, 80)
        Me.cmbSharePointLists.Name = "cmbSharePointLists"
        Me.cmbSharePointLists.Size = New System.Drawing.Size(358, 22)
        Me.cmbSharePointLists.TabIndex = 10
        Me.cmbSharePointLists.ValueSeparator = ", "
        '
        'lblCaseType
        '
        Me.lblCaseType.Location = New System.Drawing.Point(3, 80)
        Me.lblCaseType.Name = "lblCaseType"
        Me.lblCaseType.Size = New System.Drawing.Size(103, 20)
        Me.lblCaseType.TabIndex = 29
        Me.lblCaseType.Text = "SharePoint List"
        Me.lblCaseType.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.FrameKeyword)
        Me.Panel2.Controls.Add(Me.panelFilterDateOn)
        Me.Panel2.Controls.Add(Me.pb)
        Me.Panel2.Controls.Add(Me.panelFilterDateBetween)
        Me.Panel2.Controls.Add(Me.lblSelectTimePeriod)
        Me.Panel2.Controls.Add(Me.cmbGroupBy)
        Me.Panel2.Controls.Add(Me.lblGroupBy)
        Me.Panel2.Controls.Add(Me.cboTimePeriod)
        Me.Panel2.Controls.Add(Me.lblSearchBy)
        Me.Panel2.Controls.Add(Me.FrameProblem)
        Me.Panel2.Controls.Add(Me.cmbSearchFields)
        Me.Panel2.Controls.Add(Me.FrameCustomFields)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel2.Location = New System.Drawing.Point(0, 0)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(823, 80)
        Me.Panel2.TabIndex = 59
        '
        'FrameKeyword
        '
        Me.FrameKeyword.Controls.Add(Me.txtKeyword)
        Me.FrameKeyword.Location = New System.Drawing.Point(349, 35)
        Me.FrameKeyword.Name = "FrameKeyword"
        Me.FrameKeyword.Size = New System.Drawing.Size(438, 43)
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
        Me.pb.BarStyleFill = ZenneRix.ProgBarPlus.eBarStyle.TwoColorBlend
        Me.pb.BarStyleLinear = System.Drawing.Drawing2D.LinearGradientMode.Horizontal
        Me.pb.BarStyleTexture = Nothing
        Me.pb.BarType = ZenneRix.ProgBarPlus.eBarType.Cylon1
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
        Me.pb.Size = New System.Drawing.Size(823, 6)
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
        'lblSelectTimePeriod
        '
        Me.lblSelectTimePeriod.Location = New System.Drawing.Point(3, 11)
        Me.lblSelectTimePeriod.Name = "lblSelectTimePeriod"
        Me.lblSelectTimePeriod.Size = New System.Drawing.Size(103, 19)
        Me.lblSelectTimePeriod.TabIndex = 61
        Me.lblSelectTimePeriod.Text = "Time Period"
        Me.lblSelectTimePeriod.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cmbGroupBy
        '
        Me.cmbGroupBy.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.cmbGroupBy.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cmbGroupBy.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbGroupBy.FormattingEnabled = True
        Me.cmbGroupBy.Location = New System.Drawing.Point(112, 57)
        Me.cmbGroupBy.Name = "cmbGroupBy"
        Me.cmbGroupBy.Size = New System.Drawing.Size(231, 21)
        Me.cmbGroupBy.TabIndex = 7
        '
        'lblGroupBy
        '
        Me.lblGroupBy.Location = New System.Drawing.Point(3, 58)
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
        Me.cboTimePeriod.Location = New System.Drawing.Point(112, 11)
        Me.cboTimePeriod.Name = "cboTimePeriod"
        Me.cboTimePeriod.Size = New System.Drawing.Size(231, 21)
        Me.cboTimePeriod.TabIndex = 0
        '
        'lblSearchBy
        '
        Me.lblSearchBy.Location = New System.Drawing.Point(3, 34)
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
        Me.FrameProblem.Location = New System.Drawing.Point(349, 162)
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
        Me.cmbSearchFields.Location = New System.Drawing.Point(112, 34)
        Me.cmbSearchFields.Name = "cmbSearchFields"
        Me.cmbSearchFields.Size = New System.Drawing.Size(231, 21)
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
        'cmdReset
        '
        Me.cmdReset.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.cmdReset.Location = New System.Drawing.Point(610, 79)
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
        Me.cmdSearch.Location = New System.Drawing.Point(476, 79)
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
        Me.cmbSharePointListsWIN7.Location = New System.Drawing.Point(112, 80)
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
        Me.lvResult.Location = New System.Drawing.Point(3, 143)
        Me.lvResult.Name = "lvResult"
        Me.lvResult.Size = New System.Drawing.Size(823, 512)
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
        Me.ilSearch.Images.SetKeyName(2, "notready")
        Me.ilSearch.Images.SetKeyName(3, "notready_attach")
        Me.ilSearch.Images.SetKeyName(4, "ready")
        Me.ilSearch.Images.SetKeyName(5, "ready_attach")
        Me.ilSearch.Images.SetKeyName(6, "forward")
        Me.ilSearch.Images.SetKeyName(7, "delete")
        Me.ilSearch.Images.SetKeyName(8, "print")
        Me.ilSearch.Images.SetKeyName(9, "pdf")
        Me.ilSearch.Images.SetKeyName(10, "export")
        Me.ilSearch.Images.SetKeyName(11, "columns")
        '
        'tb
        '
        Me.tb.AutoSize = False
        Me.tb.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tb.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.tb.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.cmdForward, Me.sepForward, Me.cmdEdit, Me.sepEdit, Me.cmdReady, Me.sepResolved, Me.cmdNotReady, Me.sepReOpen, Me.cmdDelete, Me.sepDelete, Me.cmdOpenInBrowser, Me.sepBrowser, Me.cmdExport, Me.sepExport, Me.cmdPrint, Me.sepPrint, Me.cmdColumns})
        Me.tb.Location = New System.Drawing.Point(0, 110)
        Me.tb.Name = "tb"
        Me.tb.Size = New System.Drawing.Size(829, 30)
        Me.tb.TabIndex = 14
        Me.tb.Text = "ToolStrip1"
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
        'cmdReady
        '
        Me.cmdReady.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.cmdReady.Name = "cmdReady"
        Me.cmdReady.Size = New System.Drawing.Size(115, 27)
        Me.cmdReady.Text = "Mark Ready For Use"
        '
        'sepResolved
        '
        Me.sepResolved.Name = "sepResolved"
        Me.sepResolved.Size = New System.Drawing.Size(6, 30)
        '
        'cmdNotReady
        '
        Me.cmdNotReady.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.cmdNotReady.Name = "cmdNotReady"
        Me.cmdNotReady.Size = New System.Drawing.Size(138, 27)
        Me.cmdNotReady.Text = "Mark Not Ready For Use"
        '
        'sepReOpen
        '
        Me.sepReOpen.Name = "sepReOpen"
        Me.sepReOpen.Size = New System.Drawing.Size(6, 30)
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
        'TimerSearch
        '
        Me.TimerSearch.Interval = 400
        '
        'cmsEdit
        '
        Me.cmsEdit.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.cmdForwardM, Me.ToolStripMenuItem1, Me.cmdEditM, Me.cmdReadyM, Me.cmdNotReadyM, Me.cmdDeleteM, Me.ToolStripMenuItem2, Me.cmdOpenInBrowserM, Me.cmdPrintM, Me.cmdExportM})
        Me.cmsEdit.Name = "cmsEdit"
        Me.cmsEdit.Size = New System.Drawing.Size(189, 192)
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
        'cmdReadyM
        '
        Me.cmdReadyM.Name = "cmdReadyM"
        Me.cmdReadyM.Size = New System.Drawing.Size(188, 22)
        Me.cmdReadyM.Text = "Mark Completed"
        '
        'cmdNotReadyM
        '
        Me.cmdNotReadyM.Name = "cmdNotReadyM"
        Me.cmdNotReadyM.Size = New System.Drawing.Size(188, 22)
        Me.cmdNotReadyM.Text = "Re-Open"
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
        'fps
        '
        Me.fps.AccessibleDescription = ""
        Me.fps.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.fps.HorizontalScrollBarPolicy = FarPoint.Win.Spread.ScrollBarPolicy.Never
        Me.fps.Location = New System.Drawing.Point(934, 528)
        Me.fps.Name = "fps"
        Me.fps.Sheets.AddRange(New FarPoint.Win.Spread.SheetView() {Me.fps_Sheet1})
        Me.fps.Size = New System.Drawing.Size(176, 117)
        Me.fps.TabIndex = 45
        Me.fps.VerticalScrollBarPolicy = FarPoint.Win.Spread.ScrollBarPolicy.Never
        Me.fps.Visible = False
        '
        'fps_Sheet1
        '
        Me.fps_Sheet1.Reset()
        Me.fps_Sheet1.SheetName = "Sheet1"
        '
        'frmSearch
        '
        Me.AcceptButton = Me.cmdSearch
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1377, 715)
        Me.Controls.Add(Me.fps)
        Me.Controls.Add(Me.tSearchLayout)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmSearch"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Show KBs from SharePoint"
        Me.tSearchLayout.ResumeLayout(False)
        Me.tSearchLayout.PerformLayout()
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.panelTop.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.FrameKeyword.ResumeLayout(False)
        Me.FrameKeyword.PerformLayout()
        Me.panelFilterDateOn.ResumeLayout(False)
        Me.panelFilterDateBetween.ResumeLayout(False)
        Me.FrameProblem.ResumeLayout(False)
        Me.FrameCustomFields.ResumeLayout(False)
        Me.tb.ResumeLayout(False)
        Me.tb.PerformLayout()
        Me.cmsEdit.ResumeLayout(False)
        CType(Me.fps, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.fps_Sheet1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
End Class
