<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSelectKB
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmSelectKB))
        Dim CBlendItems1 As AMTWebEditNET.cBlendItems = New AMTWebEditNET.cBlendItems()
        Dim CFocalPoints2 As AMTWebEditNET.cFocalPoints = New AMTWebEditNET.cFocalPoints()
        Me.tlpKB = New System.Windows.Forms.TableLayoutPanel()
        Me.panelTop = New System.Windows.Forms.Panel()
        Me.cbKBHorizontal = New System.Windows.Forms.RadioButton()
        Me.il = New System.Windows.Forms.ImageList(Me.components)
        Me.cmbFolders = New CheckComboBoxTest.CheckedComboBox()
        Me.cbKBVertical = New System.Windows.Forms.RadioButton()
        Me.lblSPSite = New System.Windows.Forms.Label()
        Me.cmbSharePointListsWIN7 = New System.Windows.Forms.ComboBox()
        Me.lblKeywords = New System.Windows.Forms.Label()
        Me.chkPreview = New System.Windows.Forms.CheckBox()
        Me.cbSearch = New System.Windows.Forms.Button()
        Me.tbKeywords = New System.Windows.Forms.TextBox()
        Me.lblSelectKB = New System.Windows.Forms.Label()
        Me.panelBottom = New System.Windows.Forms.Panel()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.panelOK = New System.Windows.Forms.Panel()
        Me.cmdCancel = New System.Windows.Forms.Button()
        Me.cmdInsert = New System.Windows.Forms.Button()
        Me.lblWarning = New System.Windows.Forms.Label()
        Me.chkSendDirectly = New System.Windows.Forms.CheckBox()
        Me.frameAttachmentNaming = New System.Windows.Forms.GroupBox()
        Me.optBoth = New System.Windows.Forms.RadioButton()
        Me.optSubject = New System.Windows.Forms.RadioButton()
        Me.optID = New System.Windows.Forms.RadioButton()
        Me.gbInsertKBAs = New System.Windows.Forms.GroupBox()
        Me.PictureBox4 = New System.Windows.Forms.PictureBox()
        Me.PictureBox3 = New System.Windows.Forms.PictureBox()
        Me.PictureBox2 = New System.Windows.Forms.PictureBox()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.optXPS = New System.Windows.Forms.RadioButton()
        Me.optPDF = New System.Windows.Forms.RadioButton()
        Me.optHTML = New System.Windows.Forms.RadioButton()
        Me.optMHT = New System.Windows.Forms.RadioButton()
        Me.optDOC = New System.Windows.Forms.RadioButton()
        Me.panelSplitter = New System.Windows.Forms.SplitContainer()
        Me.wwwKB = New System.Windows.Forms.WebBrowser()
        Me.tvKB = New System.Windows.Forms.TreeView()
        Me.pb = New AMTWebEditNET.ProgBarPlus()
        Me.optMSG = New System.Windows.Forms.RadioButton()
        Me.tlpKB.SuspendLayout()
        Me.panelTop.SuspendLayout()
        Me.panelBottom.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.panelOK.SuspendLayout()
        Me.frameAttachmentNaming.SuspendLayout()
        Me.gbInsertKBAs.SuspendLayout()
        CType(Me.PictureBox4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.panelSplitter, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.panelSplitter.Panel2.SuspendLayout()
        Me.panelSplitter.SuspendLayout()
        Me.SuspendLayout()
        '
        'tlpKB
        '
        Me.tlpKB.ColumnCount = 1
        Me.tlpKB.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpKB.Controls.Add(Me.panelTop, 0, 0)
        Me.tlpKB.Controls.Add(Me.panelBottom, 0, 2)
        Me.tlpKB.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tlpKB.Location = New System.Drawing.Point(0, 0)
        Me.tlpKB.Name = "tlpKB"
        Me.tlpKB.RowCount = 3
        Me.tlpKB.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 80.0!))
        Me.tlpKB.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpKB.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 140.0!))
        Me.tlpKB.Size = New System.Drawing.Size(762, 544)
        Me.tlpKB.TabIndex = 1
        '
        'panelTop
        '
        Me.panelTop.Controls.Add(Me.cbKBHorizontal)
        Me.panelTop.Controls.Add(Me.cmbFolders)
        Me.panelTop.Controls.Add(Me.cbKBVertical)
        Me.panelTop.Controls.Add(Me.lblSPSite)
        Me.panelTop.Controls.Add(Me.cmbSharePointListsWIN7)
        Me.panelTop.Controls.Add(Me.lblKeywords)
        Me.panelTop.Controls.Add(Me.chkPreview)
        Me.panelTop.Controls.Add(Me.cbSearch)
        Me.panelTop.Controls.Add(Me.tbKeywords)
        Me.panelTop.Controls.Add(Me.lblSelectKB)
        Me.panelTop.Dock = System.Windows.Forms.DockStyle.Fill
        Me.panelTop.Location = New System.Drawing.Point(0, 0)
        Me.panelTop.Margin = New System.Windows.Forms.Padding(0)
        Me.panelTop.Name = "panelTop"
        Me.panelTop.Size = New System.Drawing.Size(762, 80)
        Me.panelTop.TabIndex = 0
        '
        'cbKBHorizontal
        '
        Me.cbKBHorizontal.Appearance = System.Windows.Forms.Appearance.Button
        Me.cbKBHorizontal.ImageKey = "topbottom"
        Me.cbKBHorizontal.ImageList = Me.il
        Me.cbKBHorizontal.Location = New System.Drawing.Point(531, 52)
        Me.cbKBHorizontal.Name = "cbKBHorizontal"
        Me.cbKBHorizontal.Size = New System.Drawing.Size(30, 25)
        Me.cbKBHorizontal.TabIndex = 8
        Me.cbKBHorizontal.TabStop = True
        Me.cbKBHorizontal.UseVisualStyleBackColor = True
        '
        'il
        '
        Me.il.ImageStream = CType(resources.GetObject("il.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.il.TransparentColor = System.Drawing.Color.Transparent
        Me.il.Images.SetKeyName(0, "search")
        Me.il.Images.SetKeyName(1, "kb")
        Me.il.Images.SetKeyName(2, "category")
        Me.il.Images.SetKeyName(3, "type")
        Me.il.Images.SetKeyName(4, "kb_attach")
        Me.il.Images.SetKeyName(5, "leftright")
        Me.il.Images.SetKeyName(6, "topbottom")
        Me.il.Images.SetKeyName(7, "parent")
        '
        'cmbFolders
        '
        Me.cmbFolders.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.cmbFolders.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cmbFolders.BackColor = System.Drawing.SystemColors.Window
        Me.cmbFolders.CheckOnClick = True
        Me.cmbFolders.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawVariable
        Me.cmbFolders.DropDownHeight = 1
        Me.cmbFolders.FormattingEnabled = True
        Me.cmbFolders.IntegralHeight = False
        Me.cmbFolders.Location = New System.Drawing.Point(149, 11)
        Me.cmbFolders.Name = "cmbFolders"
        Me.cmbFolders.Size = New System.Drawing.Size(323, 21)
        Me.cmbFolders.TabIndex = 1
        Me.cmbFolders.ValueSeparator = ", "
        '
        'cbKBVertical
        '
        Me.cbKBVertical.Appearance = System.Windows.Forms.Appearance.Button
        Me.cbKBVertical.ImageKey = "leftright"
        Me.cbKBVertical.ImageList = Me.il
        Me.cbKBVertical.Location = New System.Drawing.Point(498, 52)
        Me.cbKBVertical.Name = "cbKBVertical"
        Me.cbKBVertical.Size = New System.Drawing.Size(30, 25)
        Me.cbKBVertical.TabIndex = 7
        Me.cbKBVertical.TabStop = True
        Me.cbKBVertical.UseVisualStyleBackColor = True
        '
        'lblSPSite
        '
        Me.lblSPSite.Location = New System.Drawing.Point(3, 11)
        Me.lblSPSite.Name = "lblSPSite"
        Me.lblSPSite.Size = New System.Drawing.Size(140, 21)
        Me.lblSPSite.TabIndex = 0
        Me.lblSPSite.Text = "KB Folder"
        Me.lblSPSite.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'cmbSharePointListsWIN7
        '
        Me.cmbSharePointListsWIN7.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.cmbSharePointListsWIN7.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cmbSharePointListsWIN7.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbSharePointListsWIN7.FormattingEnabled = True
        Me.cmbSharePointListsWIN7.Location = New System.Drawing.Point(149, 11)
        Me.cmbSharePointListsWIN7.Name = "cmbSharePointListsWIN7"
        Me.cmbSharePointListsWIN7.Size = New System.Drawing.Size(323, 21)
        Me.cmbSharePointListsWIN7.TabIndex = 2
        '
        'lblKeywords
        '
        Me.lblKeywords.Location = New System.Drawing.Point(42, 37)
        Me.lblKeywords.Name = "lblKeywords"
        Me.lblKeywords.Size = New System.Drawing.Size(104, 15)
        Me.lblKeywords.TabIndex = 4
        Me.lblKeywords.Text = "Filter"
        Me.lblKeywords.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'chkPreview
        '
        Me.chkPreview.Location = New System.Drawing.Point(478, 33)
        Me.chkPreview.Name = "chkPreview"
        Me.chkPreview.Size = New System.Drawing.Size(104, 24)
        Me.chkPreview.TabIndex = 6
        Me.chkPreview.Text = "Preview Article"
        Me.chkPreview.UseVisualStyleBackColor = True
        '
        'cbSearch
        '
        Me.cbSearch.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.cbSearch.ImageKey = "search"
        Me.cbSearch.ImageList = Me.il
        Me.cbSearch.Location = New System.Drawing.Point(478, 9)
        Me.cbSearch.Name = "cbSearch"
        Me.cbSearch.Size = New System.Drawing.Size(104, 25)
        Me.cbSearch.TabIndex = 3
        Me.cbSearch.Text = "Search"
        Me.cbSearch.UseVisualStyleBackColor = False
        '
        'tbKeywords
        '
        Me.tbKeywords.Location = New System.Drawing.Point(149, 35)
        Me.tbKeywords.Name = "tbKeywords"
        Me.tbKeywords.Size = New System.Drawing.Size(323, 20)
        Me.tbKeywords.TabIndex = 5
        '
        'lblSelectKB
        '
        Me.lblSelectKB.Location = New System.Drawing.Point(3, 58)
        Me.lblSelectKB.Name = "lblSelectKB"
        Me.lblSelectKB.Size = New System.Drawing.Size(469, 21)
        Me.lblSelectKB.TabIndex = 9
        Me.lblSelectKB.Text = "Select an article to embed"
        Me.lblSelectKB.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'panelBottom
        '
        Me.panelBottom.Controls.Add(Me.Panel1)
        Me.panelBottom.Dock = System.Windows.Forms.DockStyle.Fill
        Me.panelBottom.Location = New System.Drawing.Point(3, 407)
        Me.panelBottom.Name = "panelBottom"
        Me.panelBottom.Size = New System.Drawing.Size(756, 134)
        Me.panelBottom.TabIndex = 1
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.panelOK)
        Me.Panel1.Controls.Add(Me.lblWarning)
        Me.Panel1.Controls.Add(Me.chkSendDirectly)
        Me.Panel1.Controls.Add(Me.frameAttachmentNaming)
        Me.Panel1.Controls.Add(Me.gbInsertKBAs)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(756, 134)
        Me.Panel1.TabIndex = 0
        '
        'panelOK
        '
        Me.panelOK.Controls.Add(Me.cmdCancel)
        Me.panelOK.Controls.Add(Me.cmdInsert)
        Me.panelOK.Dock = System.Windows.Forms.DockStyle.Right
        Me.panelOK.Location = New System.Drawing.Point(624, 0)
        Me.panelOK.Name = "panelOK"
        Me.panelOK.Size = New System.Drawing.Size(132, 134)
        Me.panelOK.TabIndex = 4
        '
        'cmdCancel
        '
        Me.cmdCancel.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.cmdCancel.Location = New System.Drawing.Point(3, 34)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(124, 27)
        Me.cmdCancel.TabIndex = 1
        Me.cmdCancel.Text = "Cancel"
        Me.cmdCancel.UseVisualStyleBackColor = True
        '
        'cmdInsert
        '
        Me.cmdInsert.Image = CType(resources.GetObject("cmdInsert.Image"), System.Drawing.Image)
        Me.cmdInsert.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.cmdInsert.Location = New System.Drawing.Point(3, 1)
        Me.cmdInsert.Name = "cmdInsert"
        Me.cmdInsert.Size = New System.Drawing.Size(124, 27)
        Me.cmdInsert.TabIndex = 0
        Me.cmdInsert.Text = "Insert"
        Me.cmdInsert.UseVisualStyleBackColor = True
        '
        'lblWarning
        '
        Me.lblWarning.AutoSize = True
        Me.lblWarning.ForeColor = System.Drawing.Color.Red
        Me.lblWarning.Location = New System.Drawing.Point(121, 114)
        Me.lblWarning.Name = "lblWarning"
        Me.lblWarning.Size = New System.Drawing.Size(240, 13)
        Me.lblWarning.TabIndex = 3
        Me.lblWarning.Text = "Note that no compose inspector will be displayed!"
        Me.lblWarning.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'chkSendDirectly
        '
        Me.chkSendDirectly.AutoSize = True
        Me.chkSendDirectly.Location = New System.Drawing.Point(1, 113)
        Me.chkSendDirectly.Name = "chkSendDirectly"
        Me.chkSendDirectly.Size = New System.Drawing.Size(112, 17)
        Me.chkSendDirectly.TabIndex = 2
        Me.chkSendDirectly.Text = "Send reply directly"
        Me.chkSendDirectly.UseVisualStyleBackColor = True
        '
        'frameAttachmentNaming
        '
        Me.frameAttachmentNaming.Controls.Add(Me.optBoth)
        Me.frameAttachmentNaming.Controls.Add(Me.optSubject)
        Me.frameAttachmentNaming.Controls.Add(Me.optID)
        Me.frameAttachmentNaming.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.frameAttachmentNaming.Location = New System.Drawing.Point(0, 61)
        Me.frameAttachmentNaming.Name = "frameAttachmentNaming"
        Me.frameAttachmentNaming.Size = New System.Drawing.Size(371, 46)
        Me.frameAttachmentNaming.TabIndex = 1
        Me.frameAttachmentNaming.TabStop = False
        Me.frameAttachmentNaming.Text = "Attachment Naming"
        '
        'optBoth
        '
        Me.optBoth.AutoSize = True
        Me.optBoth.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optBoth.Location = New System.Drawing.Point(266, 19)
        Me.optBoth.Name = "optBoth"
        Me.optBoth.Size = New System.Drawing.Size(47, 17)
        Me.optBoth.TabIndex = 2
        Me.optBoth.TabStop = True
        Me.optBoth.Text = "Both"
        Me.optBoth.UseVisualStyleBackColor = True
        '
        'optSubject
        '
        Me.optSubject.AutoSize = True
        Me.optSubject.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optSubject.Location = New System.Drawing.Point(149, 19)
        Me.optSubject.Name = "optSubject"
        Me.optSubject.Size = New System.Drawing.Size(78, 17)
        Me.optSubject.TabIndex = 1
        Me.optSubject.TabStop = True
        Me.optSubject.Text = "KB Subject"
        Me.optSubject.UseVisualStyleBackColor = True
        '
        'optID
        '
        Me.optID.AutoSize = True
        Me.optID.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optID.Location = New System.Drawing.Point(30, 19)
        Me.optID.Name = "optID"
        Me.optID.Size = New System.Drawing.Size(53, 17)
        Me.optID.TabIndex = 0
        Me.optID.TabStop = True
        Me.optID.Text = "KB ID"
        Me.optID.UseVisualStyleBackColor = True
        '
        'gbInsertKBAs
        '
        Me.gbInsertKBAs.Controls.Add(Me.optMSG)
        Me.gbInsertKBAs.Controls.Add(Me.PictureBox4)
        Me.gbInsertKBAs.Controls.Add(Me.PictureBox3)
        Me.gbInsertKBAs.Controls.Add(Me.PictureBox2)
        Me.gbInsertKBAs.Controls.Add(Me.PictureBox1)
        Me.gbInsertKBAs.Controls.Add(Me.optXPS)
        Me.gbInsertKBAs.Controls.Add(Me.optPDF)
        Me.gbInsertKBAs.Controls.Add(Me.optHTML)
        Me.gbInsertKBAs.Controls.Add(Me.optMHT)
        Me.gbInsertKBAs.Controls.Add(Me.optDOC)
        Me.gbInsertKBAs.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.gbInsertKBAs.Location = New System.Drawing.Point(0, 0)
        Me.gbInsertKBAs.Name = "gbInsertKBAs"
        Me.gbInsertKBAs.Size = New System.Drawing.Size(371, 60)
        Me.gbInsertKBAs.TabIndex = 0
        Me.gbInsertKBAs.TabStop = False
        Me.gbInsertKBAs.Text = "Insert selected KB as "
        '
        'PictureBox4
        '
        Me.PictureBox4.Image = CType(resources.GetObject("PictureBox4.Image"), System.Drawing.Image)
        Me.PictureBox4.Location = New System.Drawing.Point(126, 37)
        Me.PictureBox4.Name = "PictureBox4"
        Me.PictureBox4.Size = New System.Drawing.Size(18, 18)
        Me.PictureBox4.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBox4.TabIndex = 8
        Me.PictureBox4.TabStop = False
        '
        'PictureBox3
        '
        Me.PictureBox3.Image = CType(resources.GetObject("PictureBox3.Image"), System.Drawing.Image)
        Me.PictureBox3.Location = New System.Drawing.Point(125, 16)
        Me.PictureBox3.Name = "PictureBox3"
        Me.PictureBox3.Size = New System.Drawing.Size(18, 18)
        Me.PictureBox3.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBox3.TabIndex = 7
        Me.PictureBox3.TabStop = False
        '
        'PictureBox2
        '
        Me.PictureBox2.Image = CType(resources.GetObject("PictureBox2.Image"), System.Drawing.Image)
        Me.PictureBox2.Location = New System.Drawing.Point(10, 15)
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.Size = New System.Drawing.Size(18, 18)
        Me.PictureBox2.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBox2.TabIndex = 6
        Me.PictureBox2.TabStop = False
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(10, 35)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(18, 18)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBox1.TabIndex = 5
        Me.PictureBox1.TabStop = False
        '
        'optXPS
        '
        Me.optXPS.AutoSize = True
        Me.optXPS.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optXPS.Location = New System.Drawing.Point(149, 37)
        Me.optXPS.Name = "optXPS"
        Me.optXPS.Size = New System.Drawing.Size(92, 17)
        Me.optXPS.TabIndex = 4
        Me.optXPS.TabStop = True
        Me.optXPS.Text = "Microsoft XPS"
        Me.optXPS.UseVisualStyleBackColor = True
        '
        'optPDF
        '
        Me.optPDF.AutoSize = True
        Me.optPDF.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optPDF.Location = New System.Drawing.Point(33, 37)
        Me.optPDF.Name = "optPDF"
        Me.optPDF.Size = New System.Drawing.Size(80, 17)
        Me.optPDF.TabIndex = 3
        Me.optPDF.TabStop = True
        Me.optPDF.Text = "Adobe PDF"
        Me.optPDF.UseVisualStyleBackColor = True
        '
        'optHTML
        '
        Me.optHTML.AutoSize = True
        Me.optHTML.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optHTML.Location = New System.Drawing.Point(266, 16)
        Me.optHTML.Name = "optHTML"
        Me.optHTML.Size = New System.Drawing.Size(83, 17)
        Me.optHTML.TabIndex = 2
        Me.optHTML.TabStop = True
        Me.optHTML.Text = "Inline HTML"
        Me.optHTML.UseVisualStyleBackColor = True
        '
        'optMHT
        '
        Me.optMHT.AutoSize = True
        Me.optMHT.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optMHT.Location = New System.Drawing.Point(149, 16)
        Me.optMHT.Name = "optMHT"
        Me.optMHT.Size = New System.Drawing.Size(100, 17)
        Me.optMHT.TabIndex = 1
        Me.optMHT.TabStop = True
        Me.optMHT.Text = "Single File MHT"
        Me.optMHT.UseVisualStyleBackColor = True
        '
        'optDOC
        '
        Me.optDOC.AutoSize = True
        Me.optDOC.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optDOC.Location = New System.Drawing.Point(33, 16)
        Me.optDOC.Name = "optDOC"
        Me.optDOC.Size = New System.Drawing.Size(77, 17)
        Me.optDOC.TabIndex = 0
        Me.optDOC.TabStop = True
        Me.optDOC.Text = "Word DOC"
        Me.optDOC.UseVisualStyleBackColor = True
        '
        'panelSplitter
        '
        Me.panelSplitter.Location = New System.Drawing.Point(12, 516)
        Me.panelSplitter.Name = "panelSplitter"
        '
        'panelSplitter.Panel2
        '
        Me.panelSplitter.Panel2.Controls.Add(Me.wwwKB)
        Me.panelSplitter.Size = New System.Drawing.Size(645, 173)
        Me.panelSplitter.SplitterDistance = 227
        Me.panelSplitter.TabIndex = 2
        '
        'wwwKB
        '
        Me.wwwKB.Dock = System.Windows.Forms.DockStyle.Fill
        Me.wwwKB.Location = New System.Drawing.Point(0, 0)
        Me.wwwKB.MinimumSize = New System.Drawing.Size(20, 20)
        Me.wwwKB.Name = "wwwKB"
        Me.wwwKB.Size = New System.Drawing.Size(414, 173)
        Me.wwwKB.TabIndex = 0
        '
        'tvKB
        '
        Me.tvKB.ImageIndex = 0
        Me.tvKB.ImageList = Me.il
        Me.tvKB.Location = New System.Drawing.Point(683, 546)
        Me.tvKB.Name = "tvKB"
        Me.tvKB.SelectedImageIndex = 0
        Me.tvKB.Size = New System.Drawing.Size(167, 130)
        Me.tvKB.TabIndex = 3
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
        Me.pb.BarStyleFill = AMTWebEditNET.ProgBarPlus.eBarStyle.Cylon
        Me.pb.BarStyleLinear = System.Drawing.Drawing2D.LinearGradientMode.Horizontal
        Me.pb.BarStyleTexture = Nothing
        Me.pb.BarType = AMTWebEditNET.ProgBarPlus.eBarType.eLineSolid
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
        CFocalPoints2.CenterPoint = CType(resources.GetObject("CFocalPoints2.CenterPoint"), System.Drawing.PointF)
        CFocalPoints2.FocusScales = CType(resources.GetObject("CFocalPoints2.FocusScales"), System.Drawing.PointF)
        Me.pb.FocalPoints = CFocalPoints2
        Me.pb.Location = New System.Drawing.Point(0, 0)
        Me.pb.Name = "pb"
        Me.pb.ShapeTextFont = New System.Drawing.Font("Arial Black", 30.0!)
        Me.pb.Size = New System.Drawing.Size(762, 6)
        Me.pb.TabIndex = 0
        Me.pb.Value = 50
        Me.pb.Visible = False
        '
        'optMSG
        '
        Me.optMSG.AutoSize = True
        Me.optMSG.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optMSG.Location = New System.Drawing.Point(266, 37)
        Me.optMSG.Name = "optMSG"
        Me.optMSG.Size = New System.Drawing.Size(65, 17)
        Me.optMSG.TabIndex = 9
        Me.optMSG.TabStop = True
        Me.optMSG.Text = "MSG file"
        Me.optMSG.UseVisualStyleBackColor = True
        '
        'frmSelectKB
        '
        Me.AcceptButton = Me.cbSearch
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(762, 544)
        Me.Controls.Add(Me.pb)
        Me.Controls.Add(Me.tlpKB)
        Me.Controls.Add(Me.panelSplitter)
        Me.Controls.Add(Me.tvKB)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MinimizeBox = False
        Me.Name = "frmSelectKB"
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Show
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Choose a KB"
        Me.tlpKB.ResumeLayout(False)
        Me.panelTop.ResumeLayout(False)
        Me.panelTop.PerformLayout()
        Me.panelBottom.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.panelOK.ResumeLayout(False)
        Me.frameAttachmentNaming.ResumeLayout(False)
        Me.frameAttachmentNaming.PerformLayout()
        Me.gbInsertKBAs.ResumeLayout(False)
        Me.gbInsertKBAs.PerformLayout()
        CType(Me.PictureBox4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.panelSplitter.Panel2.ResumeLayout(False)
        CType(Me.panelSplitter, System.ComponentModel.ISupportInitialize).EndInit()
        Me.panelSplitter.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents tlpKB As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents panelTop As System.Windows.Forms.Panel
    Friend WithEvents panelSplitter As System.Windows.Forms.SplitContainer
    Friend WithEvents tvKB As System.Windows.Forms.TreeView
    Friend WithEvents wwwKB As System.Windows.Forms.WebBrowser
    Friend WithEvents panelBottom As System.Windows.Forms.Panel
    Friend WithEvents chkPreview As System.Windows.Forms.CheckBox
    Friend WithEvents lblSelectKB As System.Windows.Forms.Label
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents cmdCancel As System.Windows.Forms.Button
    Friend WithEvents lblWarning As System.Windows.Forms.Label
    Friend WithEvents cmdInsert As System.Windows.Forms.Button
    Friend WithEvents chkSendDirectly As System.Windows.Forms.CheckBox
    Friend WithEvents frameAttachmentNaming As System.Windows.Forms.GroupBox
    Friend WithEvents optBoth As System.Windows.Forms.RadioButton
    Friend WithEvents optSubject As System.Windows.Forms.RadioButton
    Friend WithEvents optID As System.Windows.Forms.RadioButton
    Friend WithEvents gbInsertKBAs As System.Windows.Forms.GroupBox
    Friend WithEvents PictureBox4 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox3 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox2 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents optXPS As System.Windows.Forms.RadioButton
    Friend WithEvents optPDF As System.Windows.Forms.RadioButton
    Friend WithEvents optHTML As System.Windows.Forms.RadioButton
    Friend WithEvents optMHT As System.Windows.Forms.RadioButton
    Friend WithEvents optDOC As System.Windows.Forms.RadioButton
    Friend WithEvents panelOK As System.Windows.Forms.Panel
    Friend WithEvents cbKBHorizontal As System.Windows.Forms.RadioButton
    Friend WithEvents cbKBVertical As System.Windows.Forms.RadioButton
    Friend WithEvents cbSearch As System.Windows.Forms.Button
    Friend WithEvents lblKeywords As System.Windows.Forms.Label
    Friend WithEvents tbKeywords As System.Windows.Forms.TextBox
    Friend WithEvents cmbFolders As CheckComboBoxTest.CheckedComboBox
    Friend WithEvents lblSPSite As System.Windows.Forms.Label
    Friend WithEvents cmbSharePointListsWIN7 As System.Windows.Forms.ComboBox
    Public WithEvents pb As AMTWebEditNET.ProgBarPlus
    Friend WithEvents il As System.Windows.Forms.ImageList
    Friend WithEvents optMSG As System.Windows.Forms.RadioButton
End Class
