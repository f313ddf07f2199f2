<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frmBates
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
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
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.lblPlacement = New System.Windows.Forms.Label()
        Me.tbStart = New System.Windows.Forms.TextBox()
        Me.lblStart = New System.Windows.Forms.Label()
        Me.tbPrefix = New System.Windows.Forms.TextBox()
        Me.lblPrefix = New System.Windows.Forms.Label()
        Me.tbSuffix = New System.Windows.Forms.TextBox()
        Me.lblSuffix = New System.Windows.Forms.Label()
        Me.cboFonts = New System.Windows.Forms.ComboBox()
        Me.lblFont = New System.Windows.Forms.Label()
        Me.cboSize = New System.Windows.Forms.ComboBox()
        Me.lblBates = New System.Windows.Forms.Label()
        Me.gbPageNumber = New System.Windows.Forms.GroupBox()
        Me.optBottomRight = New System.Windows.Forms.RadioButton()
        Me.optBottomMiddle = New System.Windows.Forms.RadioButton()
        Me.optTopLeft = New System.Windows.Forms.RadioButton()
        Me.optTopRight = New System.Windows.Forms.RadioButton()
        Me.optBottomLeft = New System.Windows.Forms.RadioButton()
        Me.optTopMiddle = New System.Windows.Forms.RadioButton()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.cmdExit = New System.Windows.Forms.Button()
        Me.cmdSave = New System.Windows.Forms.Button()
        Me.tlpColor = New System.Windows.Forms.TableLayoutPanel()
        Me.optYELLOW = New System.Windows.Forms.RadioButton()
        Me.optWHITE = New System.Windows.Forms.RadioButton()
        Me.optRED = New System.Windows.Forms.RadioButton()
        Me.optPINK = New System.Windows.Forms.RadioButton()
        Me.optORANGE = New System.Windows.Forms.RadioButton()
        Me.optMAGENTA = New System.Windows.Forms.RadioButton()
        Me.optLIGHT_GRAY = New System.Windows.Forms.RadioButton()
        Me.optGREEN = New System.Windows.Forms.RadioButton()
        Me.optGRAY = New System.Windows.Forms.RadioButton()
        Me.optDARK_GRAY = New System.Windows.Forms.RadioButton()
        Me.optCYAN = New System.Windows.Forms.RadioButton()
        Me.optBLUE = New System.Windows.Forms.RadioButton()
        Me.optBLACK = New System.Windows.Forms.RadioButton()
        Me.PanelCurrentTemplate = New System.Windows.Forms.Panel()
        Me.tbTemplateName = New System.Windows.Forms.TextBox()
        Me.lblProfileName = New System.Windows.Forms.Label()
        Me.lblWarning = New System.Windows.Forms.Label()
        Me.tbDigits = New System.Windows.Forms.TextBox()
        Me.lblDigits = New System.Windows.Forms.Label()
        Me.tbCounter = New System.Windows.Forms.TextBox()
        Me.cbResetCounter = New System.Windows.Forms.Button()
        Me.gpCounter = New System.Windows.Forms.GroupBox()
        Me.CheckBoxResetCounterOnEachPDFFile = New System.Windows.Forms.CheckBox()
        Me.gbPageNumber.SuspendLayout()
        Me.tlpColor.SuspendLayout()
        Me.PanelCurrentTemplate.SuspendLayout()
        Me.gpCounter.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblPlacement
        '
        Me.lblPlacement.AutoSize = True
        Me.lblPlacement.Location = New System.Drawing.Point(15, 290)
        Me.lblPlacement.Name = "lblPlacement"
        Me.lblPlacement.Size = New System.Drawing.Size(57, 13)
        Me.lblPlacement.TabIndex = 16
        Me.lblPlacement.Text = "Placement"
        '
        'tbStart
        '
        Me.tbStart.Location = New System.Drawing.Point(108, 131)
        Me.tbStart.Name = "tbStart"
        Me.tbStart.Size = New System.Drawing.Size(205, 20)
        Me.tbStart.TabIndex = 6
        '
        'lblStart
        '
        Me.lblStart.AutoSize = True
        Me.lblStart.Location = New System.Drawing.Point(14, 131)
        Me.lblStart.Name = "lblStart"
        Me.lblStart.Size = New System.Drawing.Size(41, 13)
        Me.lblStart.TabIndex = 5
        Me.lblStart.Text = "Start at"
        '
        'tbPrefix
        '
        Me.tbPrefix.Location = New System.Drawing.Point(108, 157)
        Me.tbPrefix.Name = "tbPrefix"
        Me.tbPrefix.Size = New System.Drawing.Size(205, 20)
        Me.tbPrefix.TabIndex = 9
        '
        'lblPrefix
        '
        Me.lblPrefix.AutoSize = True
        Me.lblPrefix.Location = New System.Drawing.Point(14, 157)
        Me.lblPrefix.Name = "lblPrefix"
        Me.lblPrefix.Size = New System.Drawing.Size(33, 13)
        Me.lblPrefix.TabIndex = 8
        Me.lblPrefix.Text = "Prefix"
        '
        'tbSuffix
        '
        Me.tbSuffix.Location = New System.Drawing.Point(108, 183)
        Me.tbSuffix.Name = "tbSuffix"
        Me.tbSuffix.Size = New System.Drawing.Size(205, 20)
        Me.tbSuffix.TabIndex = 11
        '
        'lblSuffix
        '
        Me.lblSuffix.AutoSize = True
        Me.lblSuffix.Location = New System.Drawing.Point(14, 183)
        Me.lblSuffix.Name = "lblSuffix"
        Me.lblSuffix.Size = New System.Drawing.Size(33, 13)
        Me.lblSuffix.TabIndex = 10
        Me.lblSuffix.Text = "Suffix"
        '
        'cboFonts
        '
        Me.cboFonts.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboFonts.FormattingEnabled = True
        Me.cboFonts.Location = New System.Drawing.Point(108, 217)
        Me.cboFonts.Name = "cboFonts"
        Me.cboFonts.Size = New System.Drawing.Size(205, 21)
        Me.cboFonts.TabIndex = 13
        '
        'lblFont
        '
        Me.lblFont.Location = New System.Drawing.Point(14, 220)
        Me.lblFont.Name = "lblFont"
        Me.lblFont.Size = New System.Drawing.Size(85, 13)
        Me.lblFont.TabIndex = 12
        Me.lblFont.Text = "Font"
        Me.lblFont.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cboSize
        '
        Me.cboSize.BackColor = System.Drawing.SystemColors.Window
        Me.cboSize.FormattingEnabled = True
        Me.cboSize.Location = New System.Drawing.Point(319, 217)
        Me.cboSize.MaxLength = 3
        Me.cboSize.Name = "cboSize"
        Me.cboSize.Size = New System.Drawing.Size(68, 21)
        Me.cboSize.TabIndex = 14
        '
        'lblBates
        '
        Me.lblBates.AutoEllipsis = True
        Me.lblBates.Font = New System.Drawing.Font("Tahoma", 13.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblBates.ForeColor = System.Drawing.Color.Gray
        Me.lblBates.Location = New System.Drawing.Point(12, 18)
        Me.lblBates.Name = "lblBates"
        Me.lblBates.Size = New System.Drawing.Size(278, 22)
        Me.lblBates.TabIndex = 0
        Me.lblBates.Text = "Bates Number Template"
        '
        'gbPageNumber
        '
        Me.gbPageNumber.Controls.Add(Me.optBottomRight)
        Me.gbPageNumber.Controls.Add(Me.optBottomMiddle)
        Me.gbPageNumber.Controls.Add(Me.optTopLeft)
        Me.gbPageNumber.Controls.Add(Me.optTopRight)
        Me.gbPageNumber.Controls.Add(Me.optBottomLeft)
        Me.gbPageNumber.Controls.Add(Me.optTopMiddle)
        Me.gbPageNumber.Location = New System.Drawing.Point(109, 278)
        Me.gbPageNumber.Name = "gbPageNumber"
        Me.gbPageNumber.Size = New System.Drawing.Size(388, 91)
        Me.gbPageNumber.TabIndex = 17
        Me.gbPageNumber.TabStop = False
        '
        'optBottomRight
        '
        Me.optBottomRight.AutoSize = True
        Me.optBottomRight.Location = New System.Drawing.Point(269, 53)
        Me.optBottomRight.Name = "optBottomRight"
        Me.optBottomRight.Size = New System.Drawing.Size(86, 17)
        Me.optBottomRight.TabIndex = 5
        Me.optBottomRight.TabStop = True
        Me.optBottomRight.Text = "Bottom Right"
        Me.optBottomRight.UseVisualStyleBackColor = True
        '
        'optBottomMiddle
        '
        Me.optBottomMiddle.AutoSize = True
        Me.optBottomMiddle.Location = New System.Drawing.Point(132, 53)
        Me.optBottomMiddle.Name = "optBottomMiddle"
        Me.optBottomMiddle.Size = New System.Drawing.Size(92, 17)
        Me.optBottomMiddle.TabIndex = 4
        Me.optBottomMiddle.TabStop = True
        Me.optBottomMiddle.Text = "Bottom Middle"
        Me.optBottomMiddle.UseVisualStyleBackColor = True
        '
        'optTopLeft
        '
        Me.optTopLeft.AutoSize = True
        Me.optTopLeft.Location = New System.Drawing.Point(20, 19)
        Me.optTopLeft.Name = "optTopLeft"
        Me.optTopLeft.Size = New System.Drawing.Size(65, 17)
        Me.optTopLeft.TabIndex = 0
        Me.optTopLeft.TabStop = True
        Me.optTopLeft.Text = "Top Left"
        Me.optTopLeft.UseVisualStyleBackColor = True
        '
        'optTopRight
        '
        Me.optTopRight.AutoSize = True
        Me.optTopRight.Location = New System.Drawing.Point(270, 19)
        Me.optTopRight.Name = "optTopRight"
        Me.optTopRight.Size = New System.Drawing.Size(72, 17)
        Me.optTopRight.TabIndex = 2
        Me.optTopRight.TabStop = True
        Me.optTopRight.Text = "Top Right"
        Me.optTopRight.UseVisualStyleBackColor = True
        '
        'optBottomLeft
        '
        Me.optBottomLeft.AutoSize = True
        Me.optBottomLeft.Location = New System.Drawing.Point(19, 53)
        Me.optBottomLeft.Name = "optBottomLeft"
        Me.optBottomLeft.Size = New System.Drawing.Size(79, 17)
        Me.optBottomLeft.TabIndex = 3
        Me.optBottomLeft.TabStop = True
        Me.optBottomLeft.Text = "Bottom Left"
        Me.optBottomLeft.UseVisualStyleBackColor = True
        '
        'optTopMiddle
        '
        Me.optTopMiddle.AutoSize = True
        Me.optTopMiddle.Location = New System.Drawing.Point(133, 19)
        Me.optTopMiddle.Name = "optTopMiddle"
        Me.optTopMiddle.Size = New System.Drawing.Size(78, 17)
        Me.optTopMiddle.TabIndex = 1
        Me.optTopMiddle.TabStop = True
        Me.optTopMiddle.Text = "Top Middle"
        Me.optTopMiddle.UseVisualStyleBackColor = True
        '
        'Label4
        '
        Me.Label4.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label4.Location = New System.Drawing.Point(2, 420)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(498, 1)
        Me.Label4.TabIndex = 18
        '
        'cmdExit
        '
        Me.cmdExit.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdExit.Location = New System.Drawing.Point(378, 439)
        Me.cmdExit.Name = "cmdExit"
        Me.cmdExit.Size = New System.Drawing.Size(110, 28)
        Me.cmdExit.TabIndex = 21
        Me.cmdExit.Text = "Cancel"
        Me.cmdExit.UseVisualStyleBackColor = True
        '
        'cmdSave
        '
        Me.cmdSave.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.cmdSave.ImageKey = "PDFsavePDF"
        Me.cmdSave.Location = New System.Drawing.Point(262, 439)
        Me.cmdSave.Name = "cmdSave"
        Me.cmdSave.Size = New System.Drawing.Size(110, 28)
        Me.cmdSave.TabIndex = 20
        Me.cmdSave.Text = "Continue"
        Me.cmdSave.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdSave.UseVisualStyleBackColor = True
        '
        'tlpColor
        '
        Me.tlpColor.ColumnCount = 14
        Me.tlpColor.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 30.0!))
        Me.tlpColor.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 30.0!))
        Me.tlpColor.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 30.0!))
        Me.tlpColor.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 30.0!))
        Me.tlpColor.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 30.0!))
        Me.tlpColor.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 30.0!))
        Me.tlpColor.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 30.0!))
        Me.tlpColor.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 30.0!))
        Me.tlpColor.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 30.0!))
        Me.tlpColor.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 30.0!))
        Me.tlpColor.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 30.0!))
        Me.tlpColor.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 30.0!))
        Me.tlpColor.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 30.0!))
        Me.tlpColor.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpColor.Controls.Add(Me.optYELLOW, 12, 0)
        Me.tlpColor.Controls.Add(Me.optWHITE, 11, 0)
        Me.tlpColor.Controls.Add(Me.optRED, 10, 0)
        Me.tlpColor.Controls.Add(Me.optPINK, 9, 0)
        Me.tlpColor.Controls.Add(Me.optORANGE, 8, 0)
        Me.tlpColor.Controls.Add(Me.optMAGENTA, 7, 0)
        Me.tlpColor.Controls.Add(Me.optLIGHT_GRAY, 6, 0)
        Me.tlpColor.Controls.Add(Me.optGREEN, 5, 0)
        Me.tlpColor.Controls.Add(Me.optGRAY, 4, 0)
        Me.tlpColor.Controls.Add(Me.optDARK_GRAY, 3, 0)
        Me.tlpColor.Controls.Add(Me.optCYAN, 2, 0)
        Me.tlpColor.Controls.Add(Me.optBLUE, 1, 0)
        Me.tlpColor.Controls.Add(Me.optBLACK, 0, 0)
        Me.tlpColor.Location = New System.Drawing.Point(108, 244)
        Me.tlpColor.Name = "tlpColor"
        Me.tlpColor.RowCount = 1
        Me.tlpColor.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpColor.Size = New System.Drawing.Size(390, 28)
        Me.tlpColor.TabIndex = 15
        Me.tlpColor.TabStop = True
        '
        'optYELLOW
        '
        Me.optYELLOW.Appearance = System.Windows.Forms.Appearance.Button
        Me.optYELLOW.BackColor = System.Drawing.Color.Yellow
        Me.optYELLOW.Location = New System.Drawing.Point(361, 2)
        Me.optYELLOW.Margin = New System.Windows.Forms.Padding(1, 2, 0, 0)
        Me.optYELLOW.Name = "optYELLOW"
        Me.optYELLOW.Size = New System.Drawing.Size(28, 24)
        Me.optYELLOW.TabIndex = 12
        Me.optYELLOW.TabStop = True
        Me.optYELLOW.UseVisualStyleBackColor = False
        '
        'optWHITE
        '
        Me.optWHITE.Appearance = System.Windows.Forms.Appearance.Button
        Me.optWHITE.BackColor = System.Drawing.Color.White
        Me.optWHITE.Location = New System.Drawing.Point(331, 2)
        Me.optWHITE.Margin = New System.Windows.Forms.Padding(1, 2, 0, 0)
        Me.optWHITE.Name = "optWHITE"
        Me.optWHITE.Size = New System.Drawing.Size(28, 24)
        Me.optWHITE.TabIndex = 11
        Me.optWHITE.TabStop = True
        Me.optWHITE.UseVisualStyleBackColor = False
        '
        'optRED
        '
        Me.optRED.Appearance = System.Windows.Forms.Appearance.Button
        Me.optRED.BackColor = System.Drawing.Color.Red
        Me.optRED.Location = New System.Drawing.Point(301, 2)
        Me.optRED.Margin = New System.Windows.Forms.Padding(1, 2, 0, 0)
        Me.optRED.Name = "optRED"
        Me.optRED.Size = New System.Drawing.Size(28, 24)
        Me.optRED.TabIndex = 10
        Me.optRED.TabStop = True
        Me.optRED.UseVisualStyleBackColor = False
        '
        'optPINK
        '
        Me.optPINK.Appearance = System.Windows.Forms.Appearance.Button
        Me.optPINK.BackColor = System.Drawing.Color.Pink
        Me.optPINK.Location = New System.Drawing.Point(271, 2)
        Me.optPINK.Margin = New System.Windows.Forms.Padding(1, 2, 0, 0)
        Me.optPINK.Name = "optPINK"
        Me.optPINK.Size = New System.Drawing.Size(28, 24)
        Me.optPINK.TabIndex = 9
        Me.optPINK.TabStop = True
        Me.optPINK.UseVisualStyleBackColor = False
        '
        'optORANGE
        '
        Me.optORANGE.Appearance = System.Windows.Forms.Appearance.Button
        Me.optORANGE.BackColor = System.Drawing.Color.Orange
        Me.optORANGE.Location = New System.Drawing.Point(241, 2)
        Me.optORANGE.Margin = New System.Windows.Forms.Padding(1, 2, 0, 0)
        Me.optORANGE.Name = "optORANGE"
        Me.optORANGE.Size = New System.Drawing.Size(28, 24)
        Me.optORANGE.TabIndex = 8
        Me.optORANGE.TabStop = True
        Me.optORANGE.UseVisualStyleBackColor = False
        '
        'optMAGENTA
        '
        Me.optMAGENTA.Appearance = System.Windows.Forms.Appearance.Button
        Me.optMAGENTA.BackColor = System.Drawing.Color.Magenta
        Me.optMAGENTA.Location = New System.Drawing.Point(211, 2)
        Me.optMAGENTA.Margin = New System.Windows.Forms.Padding(1, 2, 0, 0)
        Me.optMAGENTA.Name = "optMAGENTA"
        Me.optMAGENTA.Size = New System.Drawing.Size(28, 24)
        Me.optMAGENTA.TabIndex = 7
        Me.optMAGENTA.TabStop = True
        Me.optMAGENTA.UseVisualStyleBackColor = False
        '
        'optLIGHT_GRAY
        '
        Me.optLIGHT_GRAY.Appearance = System.Windows.Forms.Appearance.Button
        Me.optLIGHT_GRAY.BackColor = System.Drawing.Color.LightGreen
        Me.optLIGHT_GRAY.Location = New System.Drawing.Point(181, 2)
        Me.optLIGHT_GRAY.Margin = New System.Windows.Forms.Padding(1, 2, 0, 0)
        Me.optLIGHT_GRAY.Name = "optLIGHT_GRAY"
        Me.optLIGHT_GRAY.Size = New System.Drawing.Size(28, 24)
        Me.optLIGHT_GRAY.TabIndex = 6
        Me.optLIGHT_GRAY.TabStop = True
        Me.optLIGHT_GRAY.UseVisualStyleBackColor = False
        '
        'optGREEN
        '
        Me.optGREEN.Appearance = System.Windows.Forms.Appearance.Button
        Me.optGREEN.BackColor = System.Drawing.Color.Green
        Me.optGREEN.Location = New System.Drawing.Point(151, 2)
        Me.optGREEN.Margin = New System.Windows.Forms.Padding(1, 2, 0, 0)
        Me.optGREEN.Name = "optGREEN"
        Me.optGREEN.Size = New System.Drawing.Size(28, 24)
        Me.optGREEN.TabIndex = 5
        Me.optGREEN.TabStop = True
        Me.optGREEN.UseVisualStyleBackColor = False
        '
        'optGRAY
        '
        Me.optGRAY.Appearance = System.Windows.Forms.Appearance.Button
        Me.optGRAY.BackColor = System.Drawing.Color.Gray
        Me.optGRAY.Location = New System.Drawing.Point(121, 2)
        Me.optGRAY.Margin = New System.Windows.Forms.Padding(1, 2, 0, 0)
        Me.optGRAY.Name = "optGRAY"
        Me.optGRAY.Size = New System.Drawing.Size(28, 24)
        Me.optGRAY.TabIndex = 4
        Me.optGRAY.TabStop = True
        Me.optGRAY.UseVisualStyleBackColor = False
        '
        'optDARK_GRAY
        '
        Me.optDARK_GRAY.Appearance = System.Windows.Forms.Appearance.Button
        Me.optDARK_GRAY.BackColor = System.Drawing.Color.DarkGray
        Me.optDARK_GRAY.Location = New System.Drawing.Point(91, 2)
        Me.optDARK_GRAY.Margin = New System.Windows.Forms.Padding(1, 2, 0, 0)
        Me.optDARK_GRAY.Name = "optDARK_GRAY"
        Me.optDARK_GRAY.Size = New System.Drawing.Size(28, 24)
        Me.optDARK_GRAY.TabIndex = 3
        Me.optDARK_GRAY.TabStop = True
        Me.optDARK_GRAY.UseVisualStyleBackColor = False
        '
        'optCYAN
        '
        Me.optCYAN.Appearance = System.Windows.Forms.Appearance.Button
        Me.optCYAN.BackColor = System.Drawing.Color.Cyan
        Me.optCYAN.Location = New System.Drawing.Point(61, 2)
        Me.optCYAN.Margin = New System.Windows.Forms.Padding(1, 2, 0, 0)
        Me.optCYAN.Name = "optCYAN"
        Me.optCYAN.Size = New System.Drawing.Size(28, 24)
        Me.optCYAN.TabIndex = 2
        Me.optCYAN.TabStop = True
        Me.optCYAN.UseVisualStyleBackColor = False
        '
        'optBLUE
        '
        Me.optBLUE.Appearance = System.Windows.Forms.Appearance.Button
        Me.optBLUE.BackColor = System.Drawing.Color.Blue
        Me.optBLUE.Location = New System.Drawing.Point(31, 2)
        Me.optBLUE.Margin = New System.Windows.Forms.Padding(1, 2, 0, 0)
        Me.optBLUE.Name = "optBLUE"
        Me.optBLUE.Size = New System.Drawing.Size(28, 24)
        Me.optBLUE.TabIndex = 1
        Me.optBLUE.TabStop = True
        Me.optBLUE.UseVisualStyleBackColor = False
        '
        'optBLACK
        '
        Me.optBLACK.Appearance = System.Windows.Forms.Appearance.Button
        Me.optBLACK.BackColor = System.Drawing.Color.Black
        Me.optBLACK.Location = New System.Drawing.Point(1, 2)
        Me.optBLACK.Margin = New System.Windows.Forms.Padding(1, 2, 0, 0)
        Me.optBLACK.Name = "optBLACK"
        Me.optBLACK.Size = New System.Drawing.Size(28, 24)
        Me.optBLACK.TabIndex = 0
        Me.optBLACK.TabStop = True
        Me.optBLACK.UseVisualStyleBackColor = False
        '
        'PanelCurrentTemplate
        '
        Me.PanelCurrentTemplate.Controls.Add(Me.tbTemplateName)
        Me.PanelCurrentTemplate.Controls.Add(Me.lblProfileName)
        Me.PanelCurrentTemplate.Location = New System.Drawing.Point(12, 54)
        Me.PanelCurrentTemplate.Name = "PanelCurrentTemplate"
        Me.PanelCurrentTemplate.Size = New System.Drawing.Size(308, 29)
        Me.PanelCurrentTemplate.TabIndex = 1
        Me.PanelCurrentTemplate.TabStop = True
        '
        'tbTemplateName
        '
        Me.tbTemplateName.BackColor = System.Drawing.SystemColors.Window
        Me.tbTemplateName.Location = New System.Drawing.Point(96, 3)
        Me.tbTemplateName.Name = "tbTemplateName"
        Me.tbTemplateName.Size = New System.Drawing.Size(205, 20)
        Me.tbTemplateName.TabIndex = 1
        '
        'lblProfileName
        '
        Me.lblProfileName.Location = New System.Drawing.Point(3, 2)
        Me.lblProfileName.Name = "lblProfileName"
        Me.lblProfileName.Size = New System.Drawing.Size(87, 13)
        Me.lblProfileName.TabIndex = 0
        Me.lblProfileName.Text = "Profile Name"
        Me.lblProfileName.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblWarning
        '
        Me.lblWarning.ForeColor = System.Drawing.Color.Green
        Me.lblWarning.Location = New System.Drawing.Point(108, 89)
        Me.lblWarning.Name = "lblWarning"
        Me.lblWarning.Size = New System.Drawing.Size(391, 13)
        Me.lblWarning.TabIndex = 2
        Me.lblWarning.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'tbDigits
        '
        Me.tbDigits.Location = New System.Drawing.Point(108, 105)
        Me.tbDigits.Name = "tbDigits"
        Me.tbDigits.Size = New System.Drawing.Size(205, 20)
        Me.tbDigits.TabIndex = 4
        '
        'lblDigits
        '
        Me.lblDigits.AutoSize = True
        Me.lblDigits.Location = New System.Drawing.Point(14, 105)
        Me.lblDigits.Name = "lblDigits"
        Me.lblDigits.Size = New System.Drawing.Size(85, 13)
        Me.lblDigits.TabIndex = 3
        Me.lblDigits.Text = "Number of Digits"
        '
        'tbCounter
        '
        Me.tbCounter.BackColor = System.Drawing.SystemColors.Info
        Me.tbCounter.Location = New System.Drawing.Point(10, 19)
        Me.tbCounter.Name = "tbCounter"
        Me.tbCounter.ReadOnly = True
        Me.tbCounter.Size = New System.Drawing.Size(99, 20)
        Me.tbCounter.TabIndex = 0
        '
        'cbResetCounter
        '
        Me.cbResetCounter.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.cbResetCounter.ImageKey = "PDFsavePDF"
        Me.cbResetCounter.Location = New System.Drawing.Point(115, 15)
        Me.cbResetCounter.Name = "cbResetCounter"
        Me.cbResetCounter.Size = New System.Drawing.Size(52, 28)
        Me.cbResetCounter.TabIndex = 1
        Me.cbResetCounter.Text = "Reset"
        Me.cbResetCounter.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cbResetCounter.UseVisualStyleBackColor = True
        '
        'gpCounter
        '
        Me.gpCounter.Controls.Add(Me.tbCounter)
        Me.gpCounter.Controls.Add(Me.cbResetCounter)
        Me.gpCounter.Location = New System.Drawing.Point(321, 105)
        Me.gpCounter.Name = "gpCounter"
        Me.gpCounter.Size = New System.Drawing.Size(179, 50)
        Me.gpCounter.TabIndex = 7
        Me.gpCounter.TabStop = False
        Me.gpCounter.Text = "Current Counter"
        '
        'CheckBoxResetCounterOnEachPDFFile
        '
        Me.CheckBoxResetCounterOnEachPDFFile.AutoSize = True
        Me.CheckBoxResetCounterOnEachPDFFile.Location = New System.Drawing.Point(19, 439)
        Me.CheckBoxResetCounterOnEachPDFFile.Name = "CheckBoxResetCounterOnEachPDFFile"
        Me.CheckBoxResetCounterOnEachPDFFile.Size = New System.Drawing.Size(175, 17)
        Me.CheckBoxResetCounterOnEachPDFFile.TabIndex = 19
        Me.CheckBoxResetCounterOnEachPDFFile.Text = "Reset counter on each PDF file"
        Me.CheckBoxResetCounterOnEachPDFFile.UseVisualStyleBackColor = True
        Me.CheckBoxResetCounterOnEachPDFFile.Visible = False
        '
        'frmBates
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(509, 495)
        Me.Controls.Add(Me.CheckBoxResetCounterOnEachPDFFile)
        Me.Controls.Add(Me.gpCounter)
        Me.Controls.Add(Me.tbDigits)
        Me.Controls.Add(Me.lblDigits)
        Me.Controls.Add(Me.lblWarning)
        Me.Controls.Add(Me.PanelCurrentTemplate)
        Me.Controls.Add(Me.tlpColor)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.cmdExit)
        Me.Controls.Add(Me.cmdSave)
        Me.Controls.Add(Me.gbPageNumber)
        Me.Controls.Add(Me.lblBates)
        Me.Controls.Add(Me.cboFonts)
        Me.Controls.Add(Me.lblFont)
        Me.Controls.Add(Me.cboSize)
        Me.Controls.Add(Me.tbSuffix)
        Me.Controls.Add(Me.lblSuffix)
        Me.Controls.Add(Me.tbPrefix)
        Me.Controls.Add(Me.lblPrefix)
        Me.Controls.Add(Me.lblPlacement)
        Me.Controls.Add(Me.tbStart)
        Me.Controls.Add(Me.lblStart)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmBates"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Bates Numbering"
        Me.gbPageNumber.ResumeLayout(False)
        Me.gbPageNumber.PerformLayout()
        Me.tlpColor.ResumeLayout(False)
        Me.PanelCurrentTemplate.ResumeLayout(False)
        Me.PanelCurrentTemplate.PerformLayout()
        Me.gpCounter.ResumeLayout(False)
        Me.gpCounter.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblPlacement As Label
    Friend WithEvents tbStart As TextBox
    Friend WithEvents lblStart As Label
    Friend WithEvents tbPrefix As TextBox
    Friend WithEvents lblPrefix As Label
    Friend WithEvents tbSuffix As TextBox
    Friend WithEvents lblSuffix As Label
    Friend WithEvents cboFonts As ComboBox
    Friend WithEvents lblFont As Label
    Friend WithEvents cboSize As ComboBox
    Friend WithEvents lblBates As Label
    Friend WithEvents gbPageNumber As GroupBox
    Friend WithEvents optTopLeft As RadioButton
    Friend WithEvents optTopRight As RadioButton
    Friend WithEvents optBottomLeft As RadioButton
    Friend WithEvents optTopMiddle As RadioButton
    Friend WithEvents Label4 As Label
    Friend WithEvents cmdExit As Button
    Friend WithEvents cmdSave As Button
    Friend WithEvents optBottomRight As RadioButton
    Friend WithEvents optBottomMiddle As RadioButton
    Friend WithEvents tlpColor As TableLayoutPanel
    Friend WithEvents optYELLOW As RadioButton
    Friend WithEvents optWHITE As RadioButton
    Friend WithEvents optRED As RadioButton
    Friend WithEvents optPINK As RadioButton
    Friend WithEvents optORANGE As RadioButton
    Friend WithEvents optMAGENTA As RadioButton
    Friend WithEvents optLIGHT_GRAY As RadioButton
    Friend WithEvents optGREEN As RadioButton
    Friend WithEvents optGRAY As RadioButton
    Friend WithEvents optDARK_GRAY As RadioButton
    Friend WithEvents optCYAN As RadioButton
    Friend WithEvents optBLUE As RadioButton
    Friend WithEvents optBLACK As RadioButton
    Friend WithEvents PanelCurrentTemplate As Panel
    Friend WithEvents tbTemplateName As TextBox
    Friend WithEvents lblProfileName As Label
    Friend WithEvents lblWarning As Label
    Friend WithEvents tbDigits As TextBox
    Friend WithEvents lblDigits As Label
    Friend WithEvents tbCounter As TextBox
    Friend WithEvents cbResetCounter As Button
    Friend WithEvents gpCounter As GroupBox
    Friend WithEvents CheckBoxResetCounterOnEachPDFFile As CheckBox
End Class
