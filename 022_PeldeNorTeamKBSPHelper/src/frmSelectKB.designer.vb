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
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmSelectKB))
        Dim CBlendItems2 As AMTWebEditNET.cBlendItems = New AMTWebEditNET.cBlendItems
        Dim CFocalPoints1 As AMTWebEditNET.cFocalPoints = New AMTWebEditNET.cFocalPoints
        Me.tvKB = New System.Windows.Forms.TreeView
        Me.il = New System.Windows.Forms.ImageList(Me.components)
        Me.tlpKB = New System.Windows.Forms.TableLayoutPanel
        Me.TableLayoutPanel2 = New System.Windows.Forms.TableLayoutPanel
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel
        Me.lblWarning = New System.Windows.Forms.Label
        Me.gbInsertKBAs = New System.Windows.Forms.GroupBox
        Me.optURL = New System.Windows.Forms.RadioButton
        Me.PictureBox4 = New System.Windows.Forms.PictureBox
        Me.PictureBox3 = New System.Windows.Forms.PictureBox
        Me.PictureBox2 = New System.Windows.Forms.PictureBox
        Me.PictureBox1 = New System.Windows.Forms.PictureBox
        Me.optXPS = New System.Windows.Forms.RadioButton
        Me.optPDF = New System.Windows.Forms.RadioButton
        Me.optHTML = New System.Windows.Forms.RadioButton
        Me.optMHT = New System.Windows.Forms.RadioButton
        Me.optDOC = New System.Windows.Forms.RadioButton
        Me.Panel2 = New System.Windows.Forms.Panel
        Me.cmdCancel = New System.Windows.Forms.Button
        Me.chkSendDirectly = New System.Windows.Forms.CheckBox
        Me.cmdInsert = New System.Windows.Forms.Button
        Me.frameAttachmentNaming = New System.Windows.Forms.GroupBox
        Me.optBoth = New System.Windows.Forms.RadioButton
        Me.optSubject = New System.Windows.Forms.RadioButton
        Me.optID = New System.Windows.Forms.RadioButton
        Me.tlpTop = New System.Windows.Forms.TableLayoutPanel
        Me.panelTop = New System.Windows.Forms.Panel
        Me.Label1 = New System.Windows.Forms.Label
        Me.cmbSharePointLists = New CheckComboBoxTest.CheckedComboBox
        Me.lblSPSite = New System.Windows.Forms.Label
        Me.lblKeywords = New System.Windows.Forms.Label
        Me.cbSearch = New System.Windows.Forms.Button
        Me.tbKeywords = New System.Windows.Forms.TextBox
        Me.lblSelectKB = New System.Windows.Forms.Label
        Me.cmbSharePointListsWIN7 = New System.Windows.Forms.ComboBox
        Me.pb = New AMTWebEditNET.ProgBarPlus
        Me.TimerSearch = New System.Windows.Forms.Timer(Me.components)
        Me.tlpKB.SuspendLayout()
        Me.TableLayoutPanel2.SuspendLayout()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.gbInsertKBAs.SuspendLayout()
        CType(Me.PictureBox4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel2.SuspendLayout()
        Me.frameAttachmentNaming.SuspendLayout()
        Me.tlpTop.SuspendLayout()
        Me.panelTop.SuspendLayout()
        Me.SuspendLayout()
        '
        'tvKB
        '
        Me.tvKB.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.tvKB.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tvKB.FullRowSelect = True
        Me.tvKB.ImageIndex = 0
        Me.tvKB.ImageList = Me.il
        Me.tvKB.Location = New System.Drawing.Point(3, 90)
        Me.tvKB.Margin = New System.Windows.Forms.Padding(3, 0, 3, 0)
        Me.tvKB.Name = "tvKB"
        Me.tvKB.SelectedImageIndex = 0
        Me.tvKB.Size = New System.Drawing.Size(676, 408)
        Me.tvKB.TabIndex = 1
        '
        'il
        '
        Me.il.ImageStream = CType(resources.GetObject("il.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.il.TransparentColor = System.Drawing.Color.Transparent
        Me.il.Images.SetKeyName(0, "search")
        Me.il.Images.SetKeyName(1, "parent")
        Me.il.Images.SetKeyName(2, "kb")
        Me.il.Images.SetKeyName(3, "category")
        Me.il.Images.SetKeyName(4, "type")
        Me.il.Images.SetKeyName(5, "kb_attach")
        '
        'tlpKB
        '
        Me.tlpKB.ColumnCount = 1
        Me.tlpKB.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpKB.Controls.Add(Me.TableLayoutPanel2, 0, 2)
        Me.tlpKB.Controls.Add(Me.tlpTop, 0, 0)
        Me.tlpKB.Controls.Add(Me.tvKB, 0, 1)
        Me.tlpKB.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tlpKB.Location = New System.Drawing.Point(0, 0)
        Me.tlpKB.Name = "tlpKB"
        Me.tlpKB.RowCount = 3
        Me.tlpKB.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 90.0!))
        Me.tlpKB.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpKB.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 120.0!))
        Me.tlpKB.Size = New System.Drawing.Size(682, 618)
        Me.tlpKB.TabIndex = 1
        '
        'TableLayoutPanel2
        '
        Me.TableLayoutPanel2.ColumnCount = 1
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel2.Controls.Add(Me.TableLayoutPanel1, 0, 0)
        Me.TableLayoutPanel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel2.Location = New System.Drawing.Point(3, 501)
        Me.TableLayoutPanel2.Name = "TableLayoutPanel2"
        Me.TableLayoutPanel2.RowCount = 1
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel2.Size = New System.Drawing.Size(676, 114)
        Me.TableLayoutPanel2.TabIndex = 2
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.ColumnCount = 2
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 380.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.lblWarning, 1, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.gbInsertKBAs, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.Panel2, 1, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.frameAttachmentNaming, 0, 1)
        Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel1.Margin = New System.Windows.Forms.Padding(0)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 2
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 70.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(676, 114)
        Me.TableLayoutPanel1.TabIndex = 0
        '
        'lblWarning
        '
        Me.lblWarning.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblWarning.ForeColor = System.Drawing.Color.Red
        Me.lblWarning.Location = New System.Drawing.Point(383, 70)
        Me.lblWarning.Name = "lblWarning"
        Me.lblWarning.Size = New System.Drawing.Size(290, 44)
        Me.lblWarning.TabIndex = 3
        Me.lblWarning.Text = "Note that no compose inspector will be displayed!"
        Me.lblWarning.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'gbInsertKBAs
        '
        Me.gbInsertKBAs.Controls.Add(Me.optURL)
        Me.gbInsertKBAs.Controls.Add(Me.PictureBox4)
        Me.gbInsertKBAs.Controls.Add(Me.PictureBox3)
        Me.gbInsertKBAs.Controls.Add(Me.PictureBox2)
        Me.gbInsertKBAs.Controls.Add(Me.PictureBox1)
        Me.gbInsertKBAs.Controls.Add(Me.optXPS)
        Me.gbInsertKBAs.Controls.Add(Me.optPDF)
        Me.gbInsertKBAs.Controls.Add(Me.optHTML)
        Me.gbInsertKBAs.Controls.Add(Me.optMHT)
        Me.gbInsertKBAs.Controls.Add(Me.optDOC)
        Me.gbInsertKBAs.Dock = System.Windows.Forms.DockStyle.Fill
        Me.gbInsertKBAs.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.gbInsertKBAs.Location = New System.Drawing.Point(0, 0)
        Me.gbInsertKBAs.Margin = New System.Windows.Forms.Padding(0)
        Me.gbInsertKBAs.Name = "gbInsertKBAs"
        Me.gbInsertKBAs.Size = New System.Drawing.Size(380, 70)
        Me.gbInsertKBAs.TabIndex = 0
        Me.gbInsertKBAs.TabStop = False
        Me.gbInsertKBAs.Text = "Insert selected KB as "
        '
        'optURL
        '
        Me.optURL.AutoSize = True
        Me.optURL.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optURL.Location = New System.Drawing.Point(266, 37)
        Me.optURL.Name = "optURL"
        Me.optURL.Size = New System.Drawing.Size(100, 17)
        Me.optURL.TabIndex = 5
        Me.optURL.TabStop = True
        Me.optURL.Text = "Hyperlink (URL)"
        Me.optURL.UseVisualStyleBackColor = True
        '
        'PictureBox4
        '
        Me.PictureBox4.Image = Global.PeldeNor.TeamKBSPHelper.My.Resources.Resources.xps
        Me.PictureBox4.Location = New System.Drawing.Point(126, 37)
        Me.PictureBox4.Name = "PictureBox4"
        Me.PictureBox4.Size = New System.Drawing.Size(18, 18)
        Me.PictureBox4.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBox4.TabIndex = 8
        Me.PictureBox4.TabStop = False
        '
        'PictureBox3
        '
        Me.PictureBox3.Image = Global.PeldeNor.TeamKBSPHelper.My.Resources.Resources.mht
        Me.PictureBox3.Location = New System.Drawing.Point(125, 16)
        Me.PictureBox3.Name = "PictureBox3"
        Me.PictureBox3.Size = New System.Drawing.Size(18, 18)
        Me.PictureBox3.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBox3.TabIndex = 7
        Me.PictureBox3.TabStop = False
        '
        'PictureBox2
        '
        Me.PictureBox2.Image = Global.PeldeNor.TeamKBSPHelper.My.Resources.Resources.worddoc
        Me.PictureBox2.Location = New System.Drawing.Point(10, 15)
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.Size = New System.Drawing.Size(18, 18)
        Me.PictureBox2.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBox2.TabIndex = 6
        Me.PictureBox2.TabStop = False
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = Global.PeldeNor.TeamKBSPHelper.My.Resources.Resources.pdf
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
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.cmdCancel)
        Me.Panel2.Controls.Add(Me.chkSendDirectly)
        Me.Panel2.Controls.Add(Me.cmdInsert)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Right
        Me.Panel2.Location = New System.Drawing.Point(396, 3)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(277, 64)
        Me.Panel2.TabIndex = 1
        '
        'cmdCancel
        '
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.Image = Global.PeldeNor.TeamKBSPHelper.My.Resources.Resources.shutdown
        Me.cmdCancel.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.cmdCancel.Location = New System.Drawing.Point(139, 3)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(131, 30)
        Me.cmdCancel.TabIndex = 1
        Me.cmdCancel.Text = "Cancel"
        Me.cmdCancel.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdCancel.UseVisualStyleBackColor = True
        '
        'chkSendDirectly
        '
        Me.chkSendDirectly.AutoSize = True
        Me.chkSendDirectly.Location = New System.Drawing.Point(3, 39)
        Me.chkSendDirectly.Name = "chkSendDirectly"
        Me.chkSendDirectly.Size = New System.Drawing.Size(112, 17)
        Me.chkSendDirectly.TabIndex = 2
        Me.chkSendDirectly.Text = "Send reply directly"
        Me.chkSendDirectly.UseVisualStyleBackColor = True
        '
        'cmdInsert
        '
        Me.cmdInsert.Image = Global.PeldeNor.TeamKBSPHelper.My.Resources.Resources.KB
        Me.cmdInsert.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.cmdInsert.Location = New System.Drawing.Point(2, 3)
        Me.cmdInsert.Name = "cmdInsert"
        Me.cmdInsert.Size = New System.Drawing.Size(131, 30)
        Me.cmdInsert.TabIndex = 0
        Me.cmdInsert.Text = "Insert"
        Me.cmdInsert.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdInsert.UseVisualStyleBackColor = True
        '
        'frameAttachmentNaming
        '
        Me.frameAttachmentNaming.Controls.Add(Me.optBoth)
        Me.frameAttachmentNaming.Controls.Add(Me.optSubject)
        Me.frameAttachmentNaming.Controls.Add(Me.optID)
        Me.frameAttachmentNaming.Dock = System.Windows.Forms.DockStyle.Fill
        Me.frameAttachmentNaming.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.frameAttachmentNaming.Location = New System.Drawing.Point(0, 70)
        Me.frameAttachmentNaming.Margin = New System.Windows.Forms.Padding(0)
        Me.frameAttachmentNaming.Name = "frameAttachmentNaming"
        Me.frameAttachmentNaming.Size = New System.Drawing.Size(380, 44)
        Me.frameAttachmentNaming.TabIndex = 2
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
        Me.optID.Size = New System.Drawing.Size(68, 17)
        Me.optID.TabIndex = 0
        Me.optID.TabStop = True
        Me.optID.Text = "Article ID"
        Me.optID.UseVisualStyleBackColor = True
        '
        'tlpTop
        '
        Me.tlpTop.ColumnCount = 1
        Me.tlpTop.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpTop.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.tlpTop.Controls.Add(Me.panelTop, 0, 0)
        Me.tlpTop.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tlpTop.Location = New System.Drawing.Point(0, 0)
        Me.tlpTop.Margin = New System.Windows.Forms.Padding(0)
        Me.tlpTop.Name = "tlpTop"
        Me.tlpTop.RowCount = 1
        Me.tlpTop.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpTop.Size = New System.Drawing.Size(682, 90)
        Me.tlpTop.TabIndex = 0
        '
        'panelTop
        '
        Me.panelTop.Controls.Add(Me.Label1)
        Me.panelTop.Controls.Add(Me.cmbSharePointLists)
        Me.panelTop.Controls.Add(Me.lblSPSite)
        Me.panelTop.Controls.Add(Me.lblKeywords)
        Me.panelTop.Controls.Add(Me.cbSearch)
        Me.panelTop.Controls.Add(Me.tbKeywords)
        Me.panelTop.Controls.Add(Me.lblSelectKB)
        Me.panelTop.Controls.Add(Me.cmbSharePointListsWIN7)
        Me.panelTop.Dock = System.Windows.Forms.DockStyle.Fill
        Me.panelTop.Location = New System.Drawing.Point(0, 0)
        Me.panelTop.Margin = New System.Windows.Forms.Padding(0)
        Me.panelTop.Name = "panelTop"
        Me.panelTop.Size = New System.Drawing.Size(682, 90)
        Me.panelTop.TabIndex = 0
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(555, 36)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(122, 22)
        Me.Label1.TabIndex = 6
        Me.Label1.Text = "Optional"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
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
        Me.cmbSharePointLists.Location = New System.Drawing.Point(191, 9)
        Me.cmbSharePointLists.Name = "cmbSharePointLists"
        Me.cmbSharePointLists.Size = New System.Drawing.Size(358, 21)
        Me.cmbSharePointLists.TabIndex = 1
        Me.cmbSharePointLists.ValueSeparator = ", "
        '
        'lblSPSite
        '
        Me.lblSPSite.Location = New System.Drawing.Point(3, 9)
        Me.lblSPSite.Name = "lblSPSite"
        Me.lblSPSite.Size = New System.Drawing.Size(182, 21)
        Me.lblSPSite.TabIndex = 0
        Me.lblSPSite.Text = "SharePoint Site/List"
        Me.lblSPSite.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblKeywords
        '
        Me.lblKeywords.Location = New System.Drawing.Point(3, 34)
        Me.lblKeywords.Name = "lblKeywords"
        Me.lblKeywords.Size = New System.Drawing.Size(182, 22)
        Me.lblKeywords.TabIndex = 4
        Me.lblKeywords.Text = "Search Keyword"
        Me.lblKeywords.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'cbSearch
        '
        Me.cbSearch.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.cbSearch.ImageKey = "search"
        Me.cbSearch.ImageList = Me.il
        Me.cbSearch.Location = New System.Drawing.Point(555, 7)
        Me.cbSearch.Name = "cbSearch"
        Me.cbSearch.Size = New System.Drawing.Size(122, 25)
        Me.cbSearch.TabIndex = 3
        Me.cbSearch.Text = "Search"
        Me.cbSearch.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cbSearch.UseVisualStyleBackColor = False
        '
        'tbKeywords
        '
        Me.tbKeywords.BackColor = System.Drawing.SystemColors.Window
        Me.tbKeywords.Location = New System.Drawing.Point(191, 36)
        Me.tbKeywords.Name = "tbKeywords"
        Me.tbKeywords.Size = New System.Drawing.Size(358, 20)
        Me.tbKeywords.TabIndex = 5
        '
        'lblSelectKB
        '
        Me.lblSelectKB.Location = New System.Drawing.Point(3, 69)
        Me.lblSelectKB.Name = "lblSelectKB"
        Me.lblSelectKB.Size = New System.Drawing.Size(513, 21)
        Me.lblSelectKB.TabIndex = 7
        Me.lblSelectKB.Text = "Select an article to embed"
        Me.lblSelectKB.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cmbSharePointListsWIN7
        '
        Me.cmbSharePointListsWIN7.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.cmbSharePointListsWIN7.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cmbSharePointListsWIN7.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbSharePointListsWIN7.FormattingEnabled = True
        Me.cmbSharePointListsWIN7.Location = New System.Drawing.Point(191, 9)
        Me.cmbSharePointListsWIN7.Name = "cmbSharePointListsWIN7"
        Me.cmbSharePointListsWIN7.Size = New System.Drawing.Size(358, 21)
        Me.cmbSharePointListsWIN7.TabIndex = 2
        '
        'pb
        '
        CBlendItems2.iColor = New System.Drawing.Color() {System.Drawing.Color.Navy, System.Drawing.Color.Blue}
        CBlendItems2.iPoint = New Single() {0.0!, 1.0!}
        Me.pb.BarColorBlend = CBlendItems2
        Me.pb.BarColorSolid = System.Drawing.Color.Blue
        Me.pb.BarColorSolidB = System.Drawing.Color.White
        Me.pb.BarLengthValue = CType(25, Short)
        Me.pb.BarPadding = New System.Windows.Forms.Padding(0)
        Me.pb.BarStyleFill = AMTWebEditNET.ProgBarPlus.eBarStyle.Cylon
        Me.pb.BarStyleLinear = System.Drawing.Drawing2D.LinearGradientMode.Horizontal
        Me.pb.BarStyleTexture = Nothing
        Me.pb.BarType = AMTWebEditNET.ProgBarPlus.eBarType.Indeterminate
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
        Me.pb.Size = New System.Drawing.Size(682, 6)
        Me.pb.TabIndex = 0
        Me.pb.Value = 50
        Me.pb.Visible = False
        '
        'TimerSearch
        '
        Me.TimerSearch.Interval = 400
        '
        'frmSelectKB
        '
        Me.AcceptButton = Me.cmdInsert
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.cmdCancel
        Me.ClientSize = New System.Drawing.Size(682, 618)
        Me.Controls.Add(Me.pb)
        Me.Controls.Add(Me.tlpKB)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MinimizeBox = False
        Me.Name = "frmSelectKB"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Select a KB to reply to the email"
        Me.tlpKB.ResumeLayout(False)
        Me.TableLayoutPanel2.ResumeLayout(False)
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.gbInsertKBAs.ResumeLayout(False)
        Me.gbInsertKBAs.PerformLayout()
        CType(Me.PictureBox4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        Me.frameAttachmentNaming.ResumeLayout(False)
        Me.frameAttachmentNaming.PerformLayout()
        Me.tlpTop.ResumeLayout(False)
        Me.panelTop.ResumeLayout(False)
        Me.panelTop.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents tlpKB As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents tvKB As System.Windows.Forms.TreeView
    Friend WithEvents TableLayoutPanel2 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents chkSendDirectly As System.Windows.Forms.CheckBox
    Friend WithEvents frameAttachmentNaming As System.Windows.Forms.GroupBox
    Friend WithEvents gbInsertKBAs As System.Windows.Forms.GroupBox
    Friend WithEvents cmdCancel As System.Windows.Forms.Button
    Friend WithEvents cmdInsert As System.Windows.Forms.Button
    Friend WithEvents optID As System.Windows.Forms.RadioButton
    Friend WithEvents optXPS As System.Windows.Forms.RadioButton
    Friend WithEvents optPDF As System.Windows.Forms.RadioButton
    Friend WithEvents optHTML As System.Windows.Forms.RadioButton
    Friend WithEvents optMHT As System.Windows.Forms.RadioButton
    Friend WithEvents optDOC As System.Windows.Forms.RadioButton
    Friend WithEvents optBoth As System.Windows.Forms.RadioButton
    Friend WithEvents optSubject As System.Windows.Forms.RadioButton
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox2 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox3 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox4 As System.Windows.Forms.PictureBox
    Friend WithEvents lblWarning As System.Windows.Forms.Label
    Friend WithEvents optURL As System.Windows.Forms.RadioButton
    Friend WithEvents tlpTop As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents panelTop As System.Windows.Forms.Panel
    Friend WithEvents lblKeywords As System.Windows.Forms.Label
    Friend WithEvents cbSearch As System.Windows.Forms.Button
    Friend WithEvents il As System.Windows.Forms.ImageList
    Friend WithEvents tbKeywords As System.Windows.Forms.TextBox
    Friend WithEvents lblSelectKB As System.Windows.Forms.Label
    Public WithEvents pb As AMTWebEditNET.ProgBarPlus
    Private WithEvents TimerSearch As System.Windows.Forms.Timer
    Friend WithEvents lblSPSite As System.Windows.Forms.Label
    Friend WithEvents cmbSharePointLists As CheckComboBoxTest.CheckedComboBox
    Friend WithEvents cmbSharePointListsWIN7 As System.Windows.Forms.ComboBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
End Class
