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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmSettings))
        Me.tabMain = New System.Windows.Forms.TabControl()
        Me.tpGeneral = New System.Windows.Forms.TabPage()
        Me.chkAllowPreFillOnTicketFromMail = New System.Windows.Forms.CheckBox()
        Me.lblMultipleTicketsPreFilling = New System.Windows.Forms.Label()
        Me.chkReplyAll = New System.Windows.Forms.CheckBox()
        Me.chkHidePopupMessage = New System.Windows.Forms.CheckBox()
        Me.lblTickets = New System.Windows.Forms.Label()
        Me.chkContextMenuOnTop = New System.Windows.Forms.CheckBox()
        Me.chkUseReplyTemplate = New System.Windows.Forms.CheckBox()
        Me.lblMultipleTicketsPreFillingNOTE = New System.Windows.Forms.Label()
        Me.lblDefaultProblemCategory = New System.Windows.Forms.Label()
        Me.cboProblemCategoryNewCase = New System.Windows.Forms.ComboBox()
        Me.cmbMultipleTicketsPreFilling = New System.Windows.Forms.ComboBox()
        Me.cboProblemTypeNewCase = New System.Windows.Forms.ComboBox()
        Me.lblDefaultProblemType = New System.Windows.Forms.Label()
        Me.tpID = New System.Windows.Forms.TabPage()
        Me.Panel6 = New System.Windows.Forms.Panel()
        Me.optPlacementOfIDEnd = New System.Windows.Forms.RadioButton()
        Me.optPlacementOfIDBeginning = New System.Windows.Forms.RadioButton()
        Me.lblPlacementCaseID = New System.Windows.Forms.Label()
        Me.chkAddIdInSubject = New System.Windows.Forms.CheckBox()
        Me.lblCONST_CHANGE_CASE_NUMBER_COUNTER = New System.Windows.Forms.GroupBox()
        Me.lblCONST_WARNING_CAN_UNDONE2 = New System.Windows.Forms.Label()
        Me.cmdResetUserCounter = New System.Windows.Forms.Button()
        Me.txtNewCounter = New System.Windows.Forms.TextBox()
        Me.lblCONST_CHANGE_COUNTER = New System.Windows.Forms.Label()
        Me.txtCurrentCounter = New System.Windows.Forms.TextBox()
        Me.lblCONST_CURRENT_COUNTER = New System.Windows.Forms.Label()
        Me.tpForm = New System.Windows.Forms.TabPage()
        Me.picAMT = New System.Windows.Forms.PictureBox()
        Me.lblLogoSize = New System.Windows.Forms.Label()
        Me.lblLogoCurrentImage = New System.Windows.Forms.Label()
        Me.cmdApply = New System.Windows.Forms.Button()
        Me.lblLogoEg = New System.Windows.Forms.Label()
        Me.lblSelectLogoImage = New System.Windows.Forms.Label()
        Me.cmdPickLogo = New System.Windows.Forms.Button()
        Me.txtLogoURL = New System.Windows.Forms.TextBox()
        Me.lblLogoYourOwn = New System.Windows.Forms.Label()
        Me.tpNotifications = New System.Windows.Forms.TabPage()
        Me.chkNotifyStakeHoldersOnNewTicket = New System.Windows.Forms.CheckBox()
        Me.txtNotifyTheseStakeHoldersOnNewTicket = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.tpUI = New System.Windows.Forms.TabPage()
        Me.gbUIPlacementDesc = New System.Windows.Forms.GroupBox()
        Me.chkDedicatedRibbonTabInspector = New System.Windows.Forms.CheckBox()
        Me.lblExplorerWindow = New System.Windows.Forms.Label()
        Me.Panel5 = New System.Windows.Forms.Panel()
        Me.optExplorerRibbonLast = New System.Windows.Forms.RadioButton()
        Me.optExplorerRibbonFirst = New System.Windows.Forms.RadioButton()
        Me.lblnspectorWindow = New System.Windows.Forms.Label()
        Me.Panel4 = New System.Windows.Forms.Panel()
        Me.optInspectorRibbonLast = New System.Windows.Forms.RadioButton()
        Me.optInspectorRibbonFirst = New System.Windows.Forms.RadioButton()
        Me.lblRibbonRestartRequired = New System.Windows.Forms.Label()
        Me.chkDedicatedRibbonTabExplorer = New System.Windows.Forms.CheckBox()
        Me.il = New System.Windows.Forms.ImageList(Me.components)
        Me.BrowseFolderDialog = New System.Windows.Forms.FolderBrowserDialog()
        Me.OFD = New System.Windows.Forms.OpenFileDialog()
        Me.cmdOK = New System.Windows.Forms.Button()
        Me.cmdCancel = New System.Windows.Forms.Button()
        Me.chkCheckNewVersion = New System.Windows.Forms.CheckBox()
        Me.tabMain.SuspendLayout()
        Me.tpGeneral.SuspendLayout()
        Me.tpID.SuspendLayout()
        Me.Panel6.SuspendLayout()
        Me.lblCONST_CHANGE_CASE_NUMBER_COUNTER.SuspendLayout()
        Me.tpForm.SuspendLayout()
        CType(Me.picAMT, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tpNotifications.SuspendLayout()
        Me.tpUI.SuspendLayout()
        Me.gbUIPlacementDesc.SuspendLayout()
        Me.Panel5.SuspendLayout()
        Me.Panel4.SuspendLayout()
        Me.SuspendLayout()
        '
        'tabMain
        '
        Me.tabMain.Controls.Add(Me.tpGeneral)
        Me.tabMain.Controls.Add(Me.tpID)
        Me.tabMain.Controls.Add(Me.tpForm)
        Me.tabMain.Controls.Add(Me.tpNotifications)
        Me.tabMain.Controls.Add(Me.tpUI)
        Me.tabMain.ImageList = Me.il
        Me.tabMain.Location = New System.Drawing.Point(3, 3)
        Me.tabMain.Name = "tabMain"
        Me.tabMain.SelectedIndex = 0
        Me.tabMain.Size = New System.Drawing.Size(663, 357)
        Me.tabMain.TabIndex = 0
        '
        'tpGeneral
        '
        Me.tpGeneral.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.tpGeneral.Controls.Add(Me.chkCheckNewVersion)
        Me.tpGeneral.Controls.Add(Me.chkAllowPreFillOnTicketFromMail)
        Me.tpGeneral.Controls.Add(Me.lblMultipleTicketsPreFilling)
        Me.tpGeneral.Controls.Add(Me.chkReplyAll)
        Me.tpGeneral.Controls.Add(Me.chkHidePopupMessage)
        Me.tpGeneral.Controls.Add(Me.lblTickets)
        Me.tpGeneral.Controls.Add(Me.chkContextMenuOnTop)
        Me.tpGeneral.Controls.Add(Me.chkUseReplyTemplate)
        Me.tpGeneral.Controls.Add(Me.lblMultipleTicketsPreFillingNOTE)
        Me.tpGeneral.Controls.Add(Me.lblDefaultProblemCategory)
        Me.tpGeneral.Controls.Add(Me.cboProblemCategoryNewCase)
        Me.tpGeneral.Controls.Add(Me.cmbMultipleTicketsPreFilling)
        Me.tpGeneral.Controls.Add(Me.cboProblemTypeNewCase)
        Me.tpGeneral.Controls.Add(Me.lblDefaultProblemType)
        Me.tpGeneral.Location = New System.Drawing.Point(4, 23)
        Me.tpGeneral.Name = "tpGeneral"
        Me.tpGeneral.Padding = New System.Windows.Forms.Padding(3)
        Me.tpGeneral.Size = New System.Drawing.Size(655, 330)
        Me.tpGeneral.TabIndex = 9
        Me.tpGeneral.Text = "General"
        '
        'chkAllowPreFillOnTicketFromMail
        '
        Me.chkAllowPreFillOnTicketFromMail.Location = New System.Drawing.Point(6, 217)
        Me.chkAllowPreFillOnTicketFromMail.Name = "chkAllowPreFillOnTicketFromMail"
        Me.chkAllowPreFillOnTicketFromMail.Size = New System.Drawing.Size(638, 17)
        Me.chkAllowPreFillOnTicketFromMail.TabIndex = 0
        Me.chkAllowPreFillOnTicketFromMail.Text = "Allow pre-fill information when generating new KB from an email"
        Me.chkAllowPreFillOnTicketFromMail.UseVisualStyleBackColor = True
        '
        'lblMultipleTicketsPreFilling
        '
        Me.lblMultipleTicketsPreFilling.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMultipleTicketsPreFilling.Location = New System.Drawing.Point(21, 237)
        Me.lblMultipleTicketsPreFilling.Name = "lblMultipleTicketsPreFilling"
        Me.lblMultipleTicketsPreFilling.Size = New System.Drawing.Size(420, 18)
        Me.lblMultipleTicketsPreFilling.TabIndex = 1
        Me.lblMultipleTicketsPreFilling.Text = "When generating KBs from multiple emails, allow prefilling on KB form on upto"
        Me.lblMultipleTicketsPreFilling.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'chkReplyAll
        '
        Me.chkReplyAll.Location = New System.Drawing.Point(6, 94)
        Me.chkReplyAll.Name = "chkReplyAll"
        Me.chkReplyAll.Size = New System.Drawing.Size(567, 19)
        Me.chkReplyAll.TabIndex = 20
        Me.chkReplyAll.Text = "When replying a KB to an email, use 'Reply All'"
        Me.chkReplyAll.UseVisualStyleBackColor = True
        '
        'chkHidePopupMessage
        '
        Me.chkHidePopupMessage.Location = New System.Drawing.Point(6, 15)
        Me.chkHidePopupMessage.Name = "chkHidePopupMessage"
        Me.chkHidePopupMessage.Size = New System.Drawing.Size(574, 30)
        Me.chkHidePopupMessage.TabIndex = 13
        Me.chkHidePopupMessage.Text = "Hide pop-up confirmation message"
        Me.chkHidePopupMessage.UseVisualStyleBackColor = True
        '
        'lblTickets
        '
        Me.lblTickets.AutoSize = True
        Me.lblTickets.Location = New System.Drawing.Point(123, 261)
        Me.lblTickets.Name = "lblTickets"
        Me.lblTickets.Size = New System.Drawing.Size(24, 13)
        Me.lblTickets.TabIndex = 3
        Me.lblTickets.Text = "KBs"
        '
        'chkContextMenuOnTop
        '
        Me.chkContextMenuOnTop.Location = New System.Drawing.Point(6, 70)
        Me.chkContextMenuOnTop.Name = "chkContextMenuOnTop"
        Me.chkContextMenuOnTop.Size = New System.Drawing.Size(567, 19)
        Me.chkContextMenuOnTop.TabIndex = 19
        Me.chkContextMenuOnTop.Text = "Show helpdesk Context menu on top"
        Me.chkContextMenuOnTop.UseVisualStyleBackColor = True
        '
        'chkUseReplyTemplate
        '
        Me.chkUseReplyTemplate.Location = New System.Drawing.Point(6, 39)
        Me.chkUseReplyTemplate.Name = "chkUseReplyTemplate"
        Me.chkUseReplyTemplate.Size = New System.Drawing.Size(574, 30)
        Me.chkUseReplyTemplate.TabIndex = 14
        Me.chkUseReplyTemplate.Text = "Use Reply Template when using KB to reply to an email"
        Me.chkUseReplyTemplate.UseVisualStyleBackColor = True
        '
        'lblMultipleTicketsPreFillingNOTE
        '
        Me.lblMultipleTicketsPreFillingNOTE.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMultipleTicketsPreFillingNOTE.ForeColor = System.Drawing.Color.Green
        Me.lblMultipleTicketsPreFillingNOTE.Location = New System.Drawing.Point(175, 261)
        Me.lblMultipleTicketsPreFillingNOTE.Name = "lblMultipleTicketsPreFillingNOTE"
        Me.lblMultipleTicketsPreFillingNOTE.Size = New System.Drawing.Size(469, 13)
        Me.lblMultipleTicketsPreFillingNOTE.TabIndex = 4
        Me.lblMultipleTicketsPreFillingNOTE.Text = "NOTE: KBs that fall above the specified limit will be raised directly to KB folde" & _
    "r"
        Me.lblMultipleTicketsPreFillingNOTE.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblDefaultProblemCategory
        '
        Me.lblDefaultProblemCategory.Location = New System.Drawing.Point(3, 140)
        Me.lblDefaultProblemCategory.Name = "lblDefaultProblemCategory"
        Me.lblDefaultProblemCategory.Size = New System.Drawing.Size(326, 20)
        Me.lblDefaultProblemCategory.TabIndex = 15
        Me.lblDefaultProblemCategory.Text = "Default Problem Category of newly generated KB"
        Me.lblDefaultProblemCategory.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cboProblemCategoryNewCase
        '
        Me.cboProblemCategoryNewCase.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.cboProblemCategoryNewCase.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cboProblemCategoryNewCase.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboProblemCategoryNewCase.FormattingEnabled = True
        Me.cboProblemCategoryNewCase.Location = New System.Drawing.Point(335, 140)
        Me.cboProblemCategoryNewCase.Name = "cboProblemCategoryNewCase"
        Me.cboProblemCategoryNewCase.Size = New System.Drawing.Size(238, 21)
        Me.cboProblemCategoryNewCase.TabIndex = 16
        '
        'cmbMultipleTicketsPreFilling
        '
        Me.cmbMultipleTicketsPreFilling.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.cmbMultipleTicketsPreFilling.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cmbMultipleTicketsPreFilling.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbMultipleTicketsPreFilling.FormattingEnabled = True
        Me.cmbMultipleTicketsPreFilling.Location = New System.Drawing.Point(24, 258)
        Me.cmbMultipleTicketsPreFilling.Name = "cmbMultipleTicketsPreFilling"
        Me.cmbMultipleTicketsPreFilling.Size = New System.Drawing.Size(86, 21)
        Me.cmbMultipleTicketsPreFilling.TabIndex = 2
        '
        'cboProblemTypeNewCase
        '
        Me.cboProblemTypeNewCase.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.cboProblemTypeNewCase.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cboProblemTypeNewCase.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboProblemTypeNewCase.FormattingEnabled = True
        Me.cboProblemTypeNewCase.Location = New System.Drawing.Point(335, 167)
        Me.cboProblemTypeNewCase.Name = "cboProblemTypeNewCase"
        Me.cboProblemTypeNewCase.Size = New System.Drawing.Size(238, 21)
        Me.cboProblemTypeNewCase.TabIndex = 18
        '
        'lblDefaultProblemType
        '
        Me.lblDefaultProblemType.Location = New System.Drawing.Point(3, 167)
        Me.lblDefaultProblemType.Name = "lblDefaultProblemType"
        Me.lblDefaultProblemType.Size = New System.Drawing.Size(326, 21)
        Me.lblDefaultProblemType.TabIndex = 17
        Me.lblDefaultProblemType.Text = "Default Problem Type of newly generated KB"
        Me.lblDefaultProblemType.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'tpID
        '
        Me.tpID.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.tpID.Controls.Add(Me.Panel6)
        Me.tpID.Controls.Add(Me.lblPlacementCaseID)
        Me.tpID.Controls.Add(Me.chkAddIdInSubject)
        Me.tpID.Controls.Add(Me.lblCONST_CHANGE_CASE_NUMBER_COUNTER)
        Me.tpID.Location = New System.Drawing.Point(4, 23)
        Me.tpID.Name = "tpID"
        Me.tpID.Padding = New System.Windows.Forms.Padding(3)
        Me.tpID.Size = New System.Drawing.Size(655, 330)
        Me.tpID.TabIndex = 8
        Me.tpID.Text = "Article ID"
        '
        'Panel6
        '
        Me.Panel6.Controls.Add(Me.optPlacementOfIDEnd)
        Me.Panel6.Controls.Add(Me.optPlacementOfIDBeginning)
        Me.Panel6.Location = New System.Drawing.Point(27, 212)
        Me.Panel6.Name = "Panel6"
        Me.Panel6.Size = New System.Drawing.Size(348, 66)
        Me.Panel6.TabIndex = 3
        '
        'optPlacementOfIDEnd
        '
        Me.optPlacementOfIDEnd.AutoSize = True
        Me.optPlacementOfIDEnd.Location = New System.Drawing.Point(16, 25)
        Me.optPlacementOfIDEnd.Name = "optPlacementOfIDEnd"
        Me.optPlacementOfIDEnd.Size = New System.Drawing.Size(43, 17)
        Me.optPlacementOfIDEnd.TabIndex = 1
        Me.optPlacementOfIDEnd.TabStop = True
        Me.optPlacementOfIDEnd.Text = "End"
        Me.optPlacementOfIDEnd.UseVisualStyleBackColor = True
        '
        'optPlacementOfIDBeginning
        '
        Me.optPlacementOfIDBeginning.AutoSize = True
        Me.optPlacementOfIDBeginning.Location = New System.Drawing.Point(16, 4)
        Me.optPlacementOfIDBeginning.Name = "optPlacementOfIDBeginning"
        Me.optPlacementOfIDBeginning.Size = New System.Drawing.Size(71, 17)
        Me.optPlacementOfIDBeginning.TabIndex = 0
        Me.optPlacementOfIDBeginning.TabStop = True
        Me.optPlacementOfIDBeginning.Text = "Beginning"
        Me.optPlacementOfIDBeginning.UseVisualStyleBackColor = True
        '
        'lblPlacementCaseID
        '
        Me.lblPlacementCaseID.Location = New System.Drawing.Point(24, 189)
        Me.lblPlacementCaseID.Name = "lblPlacementCaseID"
        Me.lblPlacementCaseID.Size = New System.Drawing.Size(351, 18)
        Me.lblPlacementCaseID.TabIndex = 2
        Me.lblPlacementCaseID.Text = "Placement of ID in Subject"
        '
        'chkAddIdInSubject
        '
        Me.chkAddIdInSubject.Location = New System.Drawing.Point(6, 167)
        Me.chkAddIdInSubject.Name = "chkAddIdInSubject"
        Me.chkAddIdInSubject.Size = New System.Drawing.Size(642, 19)
        Me.chkAddIdInSubject.TabIndex = 1
        Me.chkAddIdInSubject.Text = "Place KB Article ID in KB Subject"
        Me.chkAddIdInSubject.UseVisualStyleBackColor = True
        '
        'lblCONST_CHANGE_CASE_NUMBER_COUNTER
        '
        Me.lblCONST_CHANGE_CASE_NUMBER_COUNTER.Controls.Add(Me.lblCONST_WARNING_CAN_UNDONE2)
        Me.lblCONST_CHANGE_CASE_NUMBER_COUNTER.Controls.Add(Me.cmdResetUserCounter)
        Me.lblCONST_CHANGE_CASE_NUMBER_COUNTER.Controls.Add(Me.txtNewCounter)
        Me.lblCONST_CHANGE_CASE_NUMBER_COUNTER.Controls.Add(Me.lblCONST_CHANGE_COUNTER)
        Me.lblCONST_CHANGE_CASE_NUMBER_COUNTER.Controls.Add(Me.txtCurrentCounter)
        Me.lblCONST_CHANGE_CASE_NUMBER_COUNTER.Controls.Add(Me.lblCONST_CURRENT_COUNTER)
        Me.lblCONST_CHANGE_CASE_NUMBER_COUNTER.Location = New System.Drawing.Point(6, 6)
        Me.lblCONST_CHANGE_CASE_NUMBER_COUNTER.Name = "lblCONST_CHANGE_CASE_NUMBER_COUNTER"
        Me.lblCONST_CHANGE_CASE_NUMBER_COUNTER.Size = New System.Drawing.Size(642, 155)
        Me.lblCONST_CHANGE_CASE_NUMBER_COUNTER.TabIndex = 0
        Me.lblCONST_CHANGE_CASE_NUMBER_COUNTER.TabStop = False
        Me.lblCONST_CHANGE_CASE_NUMBER_COUNTER.Text = "Change the KB Article ID Counter"
        '
        'lblCONST_WARNING_CAN_UNDONE2
        '
        Me.lblCONST_WARNING_CAN_UNDONE2.ForeColor = System.Drawing.Color.Red
        Me.lblCONST_WARNING_CAN_UNDONE2.Location = New System.Drawing.Point(6, 110)
        Me.lblCONST_WARNING_CAN_UNDONE2.Name = "lblCONST_WARNING_CAN_UNDONE2"
        Me.lblCONST_WARNING_CAN_UNDONE2.Size = New System.Drawing.Size(620, 32)
        Me.lblCONST_WARNING_CAN_UNDONE2.TabIndex = 5
        Me.lblCONST_WARNING_CAN_UNDONE2.Text = "Warning! This action can't be undone once performed!"
        Me.lblCONST_WARNING_CAN_UNDONE2.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'cmdResetUserCounter
        '
        Me.cmdResetUserCounter.Image = CType(resources.GetObject("cmdResetUserCounter.Image"), System.Drawing.Image)
        Me.cmdResetUserCounter.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.cmdResetUserCounter.Location = New System.Drawing.Point(191, 77)
        Me.cmdResetUserCounter.Name = "cmdResetUserCounter"
        Me.cmdResetUserCounter.Size = New System.Drawing.Size(157, 26)
        Me.cmdResetUserCounter.TabIndex = 4
        Me.cmdResetUserCounter.Text = "Reset"
        Me.cmdResetUserCounter.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdResetUserCounter.UseVisualStyleBackColor = True
        '
        'txtNewCounter
        '
        Me.txtNewCounter.Location = New System.Drawing.Point(191, 51)
        Me.txtNewCounter.Name = "txtNewCounter"
        Me.txtNewCounter.Size = New System.Drawing.Size(157, 21)
        Me.txtNewCounter.TabIndex = 2
        '
        'lblCONST_CHANGE_COUNTER
        '
        Me.lblCONST_CHANGE_COUNTER.Location = New System.Drawing.Point(6, 55)
        Me.lblCONST_CHANGE_COUNTER.Name = "lblCONST_CHANGE_COUNTER"
        Me.lblCONST_CHANGE_COUNTER.Size = New System.Drawing.Size(179, 18)
        Me.lblCONST_CHANGE_COUNTER.TabIndex = 3
        Me.lblCONST_CHANGE_COUNTER.Text = "Change Counter"
        '
        'txtCurrentCounter
        '
        Me.txtCurrentCounter.BackColor = System.Drawing.Color.AliceBlue
        Me.txtCurrentCounter.Location = New System.Drawing.Point(191, 22)
        Me.txtCurrentCounter.Name = "txtCurrentCounter"
        Me.txtCurrentCounter.ReadOnly = True
        Me.txtCurrentCounter.Size = New System.Drawing.Size(157, 21)
        Me.txtCurrentCounter.TabIndex = 0
        '
        'lblCONST_CURRENT_COUNTER
        '
        Me.lblCONST_CURRENT_COUNTER.Location = New System.Drawing.Point(6, 26)
        Me.lblCONST_CURRENT_COUNTER.Name = "lblCONST_CURRENT_COUNTER"
        Me.lblCONST_CURRENT_COUNTER.Size = New System.Drawing.Size(179, 18)
        Me.lblCONST_CURRENT_COUNTER.TabIndex = 1
        Me.lblCONST_CURRENT_COUNTER.Text = "Current Counter"
        '
        'tpForm
        '
        Me.tpForm.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.tpForm.Controls.Add(Me.picAMT)
        Me.tpForm.Controls.Add(Me.lblLogoSize)
        Me.tpForm.Controls.Add(Me.lblLogoCurrentImage)
        Me.tpForm.Controls.Add(Me.cmdApply)
        Me.tpForm.Controls.Add(Me.lblLogoEg)
        Me.tpForm.Controls.Add(Me.lblSelectLogoImage)
        Me.tpForm.Controls.Add(Me.cmdPickLogo)
        Me.tpForm.Controls.Add(Me.txtLogoURL)
        Me.tpForm.Controls.Add(Me.lblLogoYourOwn)
        Me.tpForm.ImageKey = "logo"
        Me.tpForm.Location = New System.Drawing.Point(4, 23)
        Me.tpForm.Name = "tpForm"
        Me.tpForm.Padding = New System.Windows.Forms.Padding(3)
        Me.tpForm.Size = New System.Drawing.Size(655, 330)
        Me.tpForm.TabIndex = 6
        Me.tpForm.Text = "Logo"
        '
        'picAMT
        '
        Me.picAMT.Image = CType(resources.GetObject("picAMT.Image"), System.Drawing.Image)
        Me.picAMT.Location = New System.Drawing.Point(106, 151)
        Me.picAMT.Name = "picAMT"
        Me.picAMT.Size = New System.Drawing.Size(144, 82)
        Me.picAMT.TabIndex = 63
        Me.picAMT.TabStop = False
        '
        'lblLogoSize
        '
        Me.lblLogoSize.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblLogoSize.Location = New System.Drawing.Point(164, 116)
        Me.lblLogoSize.Name = "lblLogoSize"
        Me.lblLogoSize.Size = New System.Drawing.Size(402, 18)
        Me.lblLogoSize.TabIndex = 7
        Me.lblLogoSize.Text = "144 x 82"
        Me.lblLogoSize.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblLogoCurrentImage
        '
        Me.lblLogoCurrentImage.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblLogoCurrentImage.Location = New System.Drawing.Point(6, 116)
        Me.lblLogoCurrentImage.Name = "lblLogoCurrentImage"
        Me.lblLogoCurrentImage.Size = New System.Drawing.Size(152, 18)
        Me.lblLogoCurrentImage.TabIndex = 6
        Me.lblLogoCurrentImage.Text = "Current Image"
        Me.lblLogoCurrentImage.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'cmdApply
        '
        Me.cmdApply.Location = New System.Drawing.Point(512, 52)
        Me.cmdApply.Name = "cmdApply"
        Me.cmdApply.Size = New System.Drawing.Size(100, 26)
        Me.cmdApply.TabIndex = 4
        Me.cmdApply.Text = "Apply"
        Me.cmdApply.UseVisualStyleBackColor = True
        '
        'lblLogoEg
        '
        Me.lblLogoEg.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblLogoEg.Location = New System.Drawing.Point(16, 81)
        Me.lblLogoEg.Name = "lblLogoEg"
        Me.lblLogoEg.Size = New System.Drawing.Size(550, 24)
        Me.lblLogoEg.TabIndex = 5
        Me.lblLogoEg.Text = "Eg. \\Server\Image\logo.gif, or http://www.mycompany.com/images/logo.gif"
        '
        'lblSelectLogoImage
        '
        Me.lblSelectLogoImage.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSelectLogoImage.Location = New System.Drawing.Point(16, 31)
        Me.lblSelectLogoImage.Name = "lblSelectLogoImage"
        Me.lblSelectLogoImage.Size = New System.Drawing.Size(550, 18)
        Me.lblSelectLogoImage.TabIndex = 1
        Me.lblSelectLogoImage.Text = "Specify an image file from your network share or from the web"
        Me.lblSelectLogoImage.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'cmdPickLogo
        '
        Me.cmdPickLogo.Image = CType(resources.GetObject("cmdPickLogo.Image"), System.Drawing.Image)
        Me.cmdPickLogo.Location = New System.Drawing.Point(474, 52)
        Me.cmdPickLogo.Name = "cmdPickLogo"
        Me.cmdPickLogo.Size = New System.Drawing.Size(32, 26)
        Me.cmdPickLogo.TabIndex = 3
        Me.cmdPickLogo.UseVisualStyleBackColor = True
        '
        'txtLogoURL
        '
        Me.txtLogoURL.Location = New System.Drawing.Point(19, 52)
        Me.txtLogoURL.Name = "txtLogoURL"
        Me.txtLogoURL.Size = New System.Drawing.Size(449, 21)
        Me.txtLogoURL.TabIndex = 2
        '
        'lblLogoYourOwn
        '
        Me.lblLogoYourOwn.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblLogoYourOwn.Location = New System.Drawing.Point(19, 13)
        Me.lblLogoYourOwn.Name = "lblLogoYourOwn"
        Me.lblLogoYourOwn.Size = New System.Drawing.Size(547, 18)
        Me.lblLogoYourOwn.TabIndex = 0
        Me.lblLogoYourOwn.Text = "Substitute the logo with your own "
        '
        'tpNotifications
        '
        Me.tpNotifications.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.tpNotifications.Controls.Add(Me.chkNotifyStakeHoldersOnNewTicket)
        Me.tpNotifications.Controls.Add(Me.txtNotifyTheseStakeHoldersOnNewTicket)
        Me.tpNotifications.Controls.Add(Me.Label1)
        Me.tpNotifications.ImageKey = "notification"
        Me.tpNotifications.Location = New System.Drawing.Point(4, 23)
        Me.tpNotifications.Name = "tpNotifications"
        Me.tpNotifications.Size = New System.Drawing.Size(655, 330)
        Me.tpNotifications.TabIndex = 7
        Me.tpNotifications.Text = "Notifications"
        '
        'chkNotifyStakeHoldersOnNewTicket
        '
        Me.chkNotifyStakeHoldersOnNewTicket.AutoSize = True
        Me.chkNotifyStakeHoldersOnNewTicket.Location = New System.Drawing.Point(5, 11)
        Me.chkNotifyStakeHoldersOnNewTicket.Name = "chkNotifyStakeHoldersOnNewTicket"
        Me.chkNotifyStakeHoldersOnNewTicket.Size = New System.Drawing.Size(317, 17)
        Me.chkNotifyStakeHoldersOnNewTicket.TabIndex = 0
        Me.chkNotifyStakeHoldersOnNewTicket.Text = "Notify the following stakeholders when a new KB is published"
        Me.chkNotifyStakeHoldersOnNewTicket.UseVisualStyleBackColor = True
        '
        'txtNotifyTheseStakeHoldersOnNewTicket
        '
        Me.txtNotifyTheseStakeHoldersOnNewTicket.Location = New System.Drawing.Point(20, 34)
        Me.txtNotifyTheseStakeHoldersOnNewTicket.Multiline = True
        Me.txtNotifyTheseStakeHoldersOnNewTicket.Name = "txtNotifyTheseStakeHoldersOnNewTicket"
        Me.txtNotifyTheseStakeHoldersOnNewTicket.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtNotifyTheseStakeHoldersOnNewTicket.Size = New System.Drawing.Size(613, 281)
        Me.txtNotifyTheseStakeHoldersOnNewTicket.TabIndex = 2
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.Green
        Me.Label1.Location = New System.Drawing.Point(399, 11)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(234, 13)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "Eg., abc@domain.com; xyz@domain.com"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'tpUI
        '
        Me.tpUI.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.tpUI.Controls.Add(Me.gbUIPlacementDesc)
        Me.tpUI.Location = New System.Drawing.Point(4, 23)
        Me.tpUI.Name = "tpUI"
        Me.tpUI.Padding = New System.Windows.Forms.Padding(3)
        Me.tpUI.Size = New System.Drawing.Size(655, 330)
        Me.tpUI.TabIndex = 10
        Me.tpUI.Text = "UI"
        '
        'gbUIPlacementDesc
        '
        Me.gbUIPlacementDesc.Controls.Add(Me.chkDedicatedRibbonTabInspector)
        Me.gbUIPlacementDesc.Controls.Add(Me.lblExplorerWindow)
        Me.gbUIPlacementDesc.Controls.Add(Me.Panel5)
        Me.gbUIPlacementDesc.Controls.Add(Me.lblnspectorWindow)
        Me.gbUIPlacementDesc.Controls.Add(Me.Panel4)
        Me.gbUIPlacementDesc.Controls.Add(Me.lblRibbonRestartRequired)
        Me.gbUIPlacementDesc.Controls.Add(Me.chkDedicatedRibbonTabExplorer)
        Me.gbUIPlacementDesc.Location = New System.Drawing.Point(6, 15)
        Me.gbUIPlacementDesc.Name = "gbUIPlacementDesc"
        Me.gbUIPlacementDesc.Size = New System.Drawing.Size(574, 207)
        Me.gbUIPlacementDesc.TabIndex = 10
        Me.gbUIPlacementDesc.TabStop = False
        Me.gbUIPlacementDesc.Text = "Ribbon placement of toolbars in Outlook 2007, 2010, 2013 and 2016"
        '
        'chkDedicatedRibbonTabInspector
        '
        Me.chkDedicatedRibbonTabInspector.AutoSize = True
        Me.chkDedicatedRibbonTabInspector.Location = New System.Drawing.Point(25, 138)
        Me.chkDedicatedRibbonTabInspector.Name = "chkDedicatedRibbonTabInspector"
        Me.chkDedicatedRibbonTabInspector.Size = New System.Drawing.Size(225, 17)
        Me.chkDedicatedRibbonTabInspector.TabIndex = 5
        Me.chkDedicatedRibbonTabInspector.Text = "Use a dedicated tab on Inspector window"
        Me.chkDedicatedRibbonTabInspector.UseVisualStyleBackColor = True
        '
        'lblExplorerWindow
        '
        Me.lblExplorerWindow.AutoSize = True
        Me.lblExplorerWindow.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblExplorerWindow.Location = New System.Drawing.Point(20, 17)
        Me.lblExplorerWindow.Name = "lblExplorerWindow"
        Me.lblExplorerWindow.Size = New System.Drawing.Size(114, 13)
        Me.lblExplorerWindow.TabIndex = 0
        Me.lblExplorerWindow.Text = "In Explorer window"
        '
        'Panel5
        '
        Me.Panel5.Controls.Add(Me.optExplorerRibbonLast)
        Me.Panel5.Controls.Add(Me.optExplorerRibbonFirst)
        Me.Panel5.Location = New System.Drawing.Point(20, 30)
        Me.Panel5.Name = "Panel5"
        Me.Panel5.Size = New System.Drawing.Size(532, 24)
        Me.Panel5.TabIndex = 1
        '
        'optExplorerRibbonLast
        '
        Me.optExplorerRibbonLast.AutoSize = True
        Me.optExplorerRibbonLast.Location = New System.Drawing.Point(247, 4)
        Me.optExplorerRibbonLast.Name = "optExplorerRibbonLast"
        Me.optExplorerRibbonLast.Size = New System.Drawing.Size(97, 17)
        Me.optExplorerRibbonLast.TabIndex = 1
        Me.optExplorerRibbonLast.TabStop = True
        Me.optExplorerRibbonLast.Text = "Last Placement"
        Me.optExplorerRibbonLast.UseVisualStyleBackColor = True
        '
        'optExplorerRibbonFirst
        '
        Me.optExplorerRibbonFirst.AutoSize = True
        Me.optExplorerRibbonFirst.Location = New System.Drawing.Point(11, 3)
        Me.optExplorerRibbonFirst.Name = "optExplorerRibbonFirst"
        Me.optExplorerRibbonFirst.Size = New System.Drawing.Size(98, 17)
        Me.optExplorerRibbonFirst.TabIndex = 0
        Me.optExplorerRibbonFirst.TabStop = True
        Me.optExplorerRibbonFirst.Text = "First Placement"
        Me.optExplorerRibbonFirst.UseVisualStyleBackColor = True
        '
        'lblnspectorWindow
        '
        Me.lblnspectorWindow.AutoSize = True
        Me.lblnspectorWindow.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblnspectorWindow.Location = New System.Drawing.Point(22, 88)
        Me.lblnspectorWindow.Name = "lblnspectorWindow"
        Me.lblnspectorWindow.Size = New System.Drawing.Size(124, 13)
        Me.lblnspectorWindow.TabIndex = 3
        Me.lblnspectorWindow.Text = "In Inspector Window"
        '
        'Panel4
        '
        Me.Panel4.Controls.Add(Me.optInspectorRibbonLast)
        Me.Panel4.Controls.Add(Me.optInspectorRibbonFirst)
        Me.Panel4.Location = New System.Drawing.Point(22, 107)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(530, 25)
        Me.Panel4.TabIndex = 4
        '
        'optInspectorRibbonLast
        '
        Me.optInspectorRibbonLast.AutoSize = True
        Me.optInspectorRibbonLast.Location = New System.Drawing.Point(245, 3)
        Me.optInspectorRibbonLast.Name = "optInspectorRibbonLast"
        Me.optInspectorRibbonLast.Size = New System.Drawing.Size(97, 17)
        Me.optInspectorRibbonLast.TabIndex = 1
        Me.optInspectorRibbonLast.TabStop = True
        Me.optInspectorRibbonLast.Text = "Last Placement"
        Me.optInspectorRibbonLast.UseVisualStyleBackColor = True
        '
        'optInspectorRibbonFirst
        '
        Me.optInspectorRibbonFirst.AutoSize = True
        Me.optInspectorRibbonFirst.Location = New System.Drawing.Point(11, 3)
        Me.optInspectorRibbonFirst.Name = "optInspectorRibbonFirst"
        Me.optInspectorRibbonFirst.Size = New System.Drawing.Size(98, 17)
        Me.optInspectorRibbonFirst.TabIndex = 0
        Me.optInspectorRibbonFirst.TabStop = True
        Me.optInspectorRibbonFirst.Text = "First Placement"
        Me.optInspectorRibbonFirst.UseVisualStyleBackColor = True
        '
        'lblRibbonRestartRequired
        '
        Me.lblRibbonRestartRequired.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblRibbonRestartRequired.Location = New System.Drawing.Point(6, 158)
        Me.lblRibbonRestartRequired.Name = "lblRibbonRestartRequired"
        Me.lblRibbonRestartRequired.Size = New System.Drawing.Size(556, 34)
        Me.lblRibbonRestartRequired.TabIndex = 6
        Me.lblRibbonRestartRequired.Text = "Please note that changes in these ribbon settings would be applied only after Out" & _
    "look restart"
        Me.lblRibbonRestartRequired.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'chkDedicatedRibbonTabExplorer
        '
        Me.chkDedicatedRibbonTabExplorer.AutoSize = True
        Me.chkDedicatedRibbonTabExplorer.Location = New System.Drawing.Point(25, 60)
        Me.chkDedicatedRibbonTabExplorer.Name = "chkDedicatedRibbonTabExplorer"
        Me.chkDedicatedRibbonTabExplorer.Size = New System.Drawing.Size(219, 17)
        Me.chkDedicatedRibbonTabExplorer.TabIndex = 2
        Me.chkDedicatedRibbonTabExplorer.Text = "Use a dedicated tab on Explorer window"
        Me.chkDedicatedRibbonTabExplorer.UseVisualStyleBackColor = True
        '
        'il
        '
        Me.il.ImageStream = CType(resources.GetObject("il.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.il.TransparentColor = System.Drawing.Color.Transparent
        Me.il.Images.SetKeyName(0, "kb")
        Me.il.Images.SetKeyName(1, "notification")
        Me.il.Images.SetKeyName(2, "logo")
        Me.il.Images.SetKeyName(3, "upgrade")
        '
        'cmdOK
        '
        Me.cmdOK.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.cmdOK.Location = New System.Drawing.Point(406, 379)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.Size = New System.Drawing.Size(125, 29)
        Me.cmdOK.TabIndex = 1
        Me.cmdOK.Text = "Save"
        Me.cmdOK.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdOK.UseVisualStyleBackColor = True
        '
        'cmdCancel
        '
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.cmdCancel.Location = New System.Drawing.Point(537, 379)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(125, 29)
        Me.cmdCancel.TabIndex = 2
        Me.cmdCancel.Text = "Cancel"
        Me.cmdCancel.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdCancel.UseVisualStyleBackColor = True
        '
        'chkCheckNewVersion
        '
        Me.chkCheckNewVersion.CheckAlign = System.Drawing.ContentAlignment.TopLeft
        Me.chkCheckNewVersion.Location = New System.Drawing.Point(6, 303)
        Me.chkCheckNewVersion.Name = "chkCheckNewVersion"
        Me.chkCheckNewVersion.Size = New System.Drawing.Size(602, 21)
        Me.chkCheckNewVersion.TabIndex = 21
        Me.chkCheckNewVersion.Text = "Auto-check of new version from www.peldenor.com and offer to install if a new" & _
    " version is available"
        Me.chkCheckNewVersion.TextAlign = System.Drawing.ContentAlignment.TopLeft
        Me.chkCheckNewVersion.UseVisualStyleBackColor = True
        '
        'frmSettings
        '
        Me.AcceptButton = Me.cmdOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.cmdCancel
        Me.ClientSize = New System.Drawing.Size(668, 435)
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.tabMain)
        Me.Controls.Add(Me.cmdCancel)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmSettings"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "My Settings"
        Me.tabMain.ResumeLayout(False)
        Me.tpGeneral.ResumeLayout(False)
        Me.tpGeneral.PerformLayout()
        Me.tpID.ResumeLayout(False)
        Me.Panel6.ResumeLayout(False)
        Me.Panel6.PerformLayout()
        Me.lblCONST_CHANGE_CASE_NUMBER_COUNTER.ResumeLayout(False)
        Me.lblCONST_CHANGE_CASE_NUMBER_COUNTER.PerformLayout()
        Me.tpForm.ResumeLayout(False)
        Me.tpForm.PerformLayout()
        CType(Me.picAMT, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tpNotifications.ResumeLayout(False)
        Me.tpNotifications.PerformLayout()
        Me.tpUI.ResumeLayout(False)
        Me.gbUIPlacementDesc.ResumeLayout(False)
        Me.gbUIPlacementDesc.PerformLayout()
        Me.Panel5.ResumeLayout(False)
        Me.Panel5.PerformLayout()
        Me.Panel4.ResumeLayout(False)
        Me.Panel4.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents cmdCancel As System.Windows.Forms.Button
    Friend WithEvents tabMain As System.Windows.Forms.TabControl
    Friend WithEvents txtNotifyTheseStakeHoldersOnNewTicket As System.Windows.Forms.TextBox
    Friend WithEvents chkNotifyStakeHoldersOnNewTicket As System.Windows.Forms.CheckBox
    Friend WithEvents cmdOK As System.Windows.Forms.Button
    Friend WithEvents BrowseFolderDialog As FolderBrowserDialog
    Friend WithEvents cmdPickLogo As Button
    Friend WithEvents txtLogoURL As TextBox
    Friend WithEvents cmdApply As Button
    Friend WithEvents lblLogoEg As Label
    Friend WithEvents lblLogoYourOwn As Label
    Friend WithEvents lblLogoSize As Label
    Friend WithEvents lblLogoCurrentImage As Label
    Friend WithEvents lblSelectLogoImage As Label
    Friend WithEvents picAMT As PictureBox
    Friend WithEvents OFD As OpenFileDialog
    Friend WithEvents il As ImageList
    Friend WithEvents lblMultipleTicketsPreFillingNOTE As Label
    Friend WithEvents lblTickets As Label
    Friend WithEvents lblMultipleTicketsPreFilling As Label
    Friend WithEvents cmbMultipleTicketsPreFilling As ComboBox
    Friend WithEvents chkAllowPreFillOnTicketFromMail As CheckBox
    Friend WithEvents Label1 As Label
    Friend WithEvents tpForm As TabPage
    Friend WithEvents tpNotifications As TabPage
    Friend WithEvents tpID As TabPage
    Friend WithEvents chkAddIdInSubject As CheckBox
    Friend WithEvents lblCONST_CHANGE_CASE_NUMBER_COUNTER As GroupBox
    Friend WithEvents lblCONST_WARNING_CAN_UNDONE2 As Label
    Friend WithEvents cmdResetUserCounter As Button
    Friend WithEvents txtNewCounter As TextBox
    Friend WithEvents lblCONST_CHANGE_COUNTER As Label
    Friend WithEvents txtCurrentCounter As TextBox
    Friend WithEvents lblCONST_CURRENT_COUNTER As Label
    Friend WithEvents Panel6 As Panel
    Friend WithEvents optPlacementOfIDEnd As RadioButton
    Friend WithEvents optPlacementOfIDBeginning As RadioButton
    Friend WithEvents lblPlacementCaseID As Label
    Friend WithEvents tpGeneral As TabPage
    Friend WithEvents chkReplyAll As CheckBox
    Friend WithEvents chkHidePopupMessage As CheckBox
    Friend WithEvents chkContextMenuOnTop As CheckBox
    Friend WithEvents chkUseReplyTemplate As CheckBox
    Friend WithEvents lblDefaultProblemCategory As Label
    Friend WithEvents cboProblemCategoryNewCase As ComboBox
    Friend WithEvents cboProblemTypeNewCase As ComboBox
    Friend WithEvents lblDefaultProblemType As Label
    Friend WithEvents tpUI As TabPage
    Friend WithEvents gbUIPlacementDesc As GroupBox
    Friend WithEvents chkDedicatedRibbonTabInspector As CheckBox
    Friend WithEvents lblExplorerWindow As Label
    Friend WithEvents Panel5 As Panel
    Friend WithEvents optExplorerRibbonLast As RadioButton
    Friend WithEvents optExplorerRibbonFirst As RadioButton
    Friend WithEvents lblnspectorWindow As Label
    Friend WithEvents Panel4 As Panel
    Friend WithEvents optInspectorRibbonLast As RadioButton
    Friend WithEvents optInspectorRibbonFirst As RadioButton
    Friend WithEvents lblRibbonRestartRequired As Label
    Friend WithEvents chkDedicatedRibbonTabExplorer As CheckBox
    Friend WithEvents chkCheckNewVersion As CheckBox
End Class
