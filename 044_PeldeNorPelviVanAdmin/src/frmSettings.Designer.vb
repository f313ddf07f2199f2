Imports FarPoint.Win.Spread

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
        Me.chkDontAllowUserToEditKB = New System.Windows.Forms.CheckBox()
        Me.chkDontAllowUsersToGenerateKBs = New System.Windows.Forms.CheckBox()
        Me.chkAllowPreFillOnTicketFromMail = New System.Windows.Forms.CheckBox()
        Me.lblMultipleTicketsPreFilling = New System.Windows.Forms.Label()
        Me.lblTickets = New System.Windows.Forms.Label()
        Me.lblMultipleTicketsPreFillingNOTE = New System.Windows.Forms.Label()
        Me.cmbMultipleTicketsPreFilling = New System.Windows.Forms.ComboBox()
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
        Me.tpUpgrade = New System.Windows.Forms.TabPage()
        Me.chkDisplayMessageToMemberOnNewVersionAvailiability = New System.Windows.Forms.CheckBox()
        Me.Panel9 = New System.Windows.Forms.Panel()
        Me.optNone = New System.Windows.Forms.RadioButton()
        Me.optNetworkShare = New System.Windows.Forms.RadioButton()
        Me.optAMTSite = New System.Windows.Forms.RadioButton()
        Me.lblChooseUpgradeOption = New System.Windows.Forms.Label()
        Me.lblNetworkPathUpgradeNote = New System.Windows.Forms.Label()
        Me.cmdBrowseUNCPath = New System.Windows.Forms.Button()
        Me.txtUNCPath = New System.Windows.Forms.TextBox()
        Me.lblUNCNetworkPath = New System.Windows.Forms.Label()
        Me.il = New System.Windows.Forms.ImageList(Me.components)
        Me.BrowseFolderDialog = New System.Windows.Forms.FolderBrowserDialog()
        Me.OFD = New System.Windows.Forms.OpenFileDialog()
        Me.cmdOK = New System.Windows.Forms.Button()
        Me.cmdCancel = New System.Windows.Forms.Button()
        Me.tabMain.SuspendLayout()
        Me.tpGeneral.SuspendLayout()
        Me.tpID.SuspendLayout()
        Me.Panel6.SuspendLayout()
        Me.lblCONST_CHANGE_CASE_NUMBER_COUNTER.SuspendLayout()
        Me.tpForm.SuspendLayout()
        CType(Me.picAMT, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tpNotifications.SuspendLayout()
        Me.tpUpgrade.SuspendLayout()
        Me.Panel9.SuspendLayout()
        Me.SuspendLayout()
        '
        'tabMain
        '
        Me.tabMain.Controls.Add(Me.tpGeneral)
        Me.tabMain.Controls.Add(Me.tpID)
        Me.tabMain.Controls.Add(Me.tpForm)
        Me.tabMain.Controls.Add(Me.tpNotifications)
        Me.tabMain.Controls.Add(Me.tpUpgrade)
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
        Me.tpGeneral.Controls.Add(Me.chkDontAllowUserToEditKB)
        Me.tpGeneral.Controls.Add(Me.chkDontAllowUsersToGenerateKBs)
        Me.tpGeneral.Controls.Add(Me.chkAllowPreFillOnTicketFromMail)
        Me.tpGeneral.Controls.Add(Me.lblMultipleTicketsPreFilling)
        Me.tpGeneral.Controls.Add(Me.lblTickets)
        Me.tpGeneral.Controls.Add(Me.lblMultipleTicketsPreFillingNOTE)
        Me.tpGeneral.Controls.Add(Me.cmbMultipleTicketsPreFilling)
        Me.tpGeneral.ImageKey = "kb"
        Me.tpGeneral.Location = New System.Drawing.Point(4, 23)
        Me.tpGeneral.Name = "tpGeneral"
        Me.tpGeneral.Padding = New System.Windows.Forms.Padding(3)
        Me.tpGeneral.Size = New System.Drawing.Size(655, 330)
        Me.tpGeneral.TabIndex = 0
        Me.tpGeneral.Text = "KB"
        '
        'chkDontAllowUserToEditKB
        '
        Me.chkDontAllowUserToEditKB.Location = New System.Drawing.Point(6, 117)
        Me.chkDontAllowUserToEditKB.Name = "chkDontAllowUserToEditKB"
        Me.chkDontAllowUserToEditKB.Size = New System.Drawing.Size(638, 17)
        Me.chkDontAllowUserToEditKB.TabIndex = 7
        Me.chkDontAllowUserToEditKB.Text = "Don't allow users to edit existing KBs"
        Me.chkDontAllowUserToEditKB.UseVisualStyleBackColor = True
        '
        'chkDontAllowUsersToGenerateKBs
        '
        Me.chkDontAllowUsersToGenerateKBs.Location = New System.Drawing.Point(6, 94)
        Me.chkDontAllowUsersToGenerateKBs.Name = "chkDontAllowUsersToGenerateKBs"
        Me.chkDontAllowUsersToGenerateKBs.Size = New System.Drawing.Size(638, 17)
        Me.chkDontAllowUsersToGenerateKBs.TabIndex = 5
        Me.chkDontAllowUsersToGenerateKBs.Text = "Don't allow users to generate new KBs"
        Me.chkDontAllowUsersToGenerateKBs.UseVisualStyleBackColor = True
        '
        'chkAllowPreFillOnTicketFromMail
        '
        Me.chkAllowPreFillOnTicketFromMail.Location = New System.Drawing.Point(6, 14)
        Me.chkAllowPreFillOnTicketFromMail.Name = "chkAllowPreFillOnTicketFromMail"
        Me.chkAllowPreFillOnTicketFromMail.Size = New System.Drawing.Size(638, 17)
        Me.chkAllowPreFillOnTicketFromMail.TabIndex = 0
        Me.chkAllowPreFillOnTicketFromMail.Text = "Allow pre-fill information when generating new KB from an email"
        Me.chkAllowPreFillOnTicketFromMail.UseVisualStyleBackColor = True
        '
        'lblMultipleTicketsPreFilling
        '
        Me.lblMultipleTicketsPreFilling.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMultipleTicketsPreFilling.Location = New System.Drawing.Point(21, 34)
        Me.lblMultipleTicketsPreFilling.Name = "lblMultipleTicketsPreFilling"
        Me.lblMultipleTicketsPreFilling.Size = New System.Drawing.Size(420, 18)
        Me.lblMultipleTicketsPreFilling.TabIndex = 1
        Me.lblMultipleTicketsPreFilling.Text = "When generating KBs from multiple emails, allow prefilling on KB form on upto"
        Me.lblMultipleTicketsPreFilling.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblTickets
        '
        Me.lblTickets.AutoSize = True
        Me.lblTickets.Location = New System.Drawing.Point(123, 58)
        Me.lblTickets.Name = "lblTickets"
        Me.lblTickets.Size = New System.Drawing.Size(24, 13)
        Me.lblTickets.TabIndex = 3
        Me.lblTickets.Text = "KBs"
        '
        'lblMultipleTicketsPreFillingNOTE
        '
        Me.lblMultipleTicketsPreFillingNOTE.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMultipleTicketsPreFillingNOTE.ForeColor = System.Drawing.Color.Green
        Me.lblMultipleTicketsPreFillingNOTE.Location = New System.Drawing.Point(175, 58)
        Me.lblMultipleTicketsPreFillingNOTE.Name = "lblMultipleTicketsPreFillingNOTE"
        Me.lblMultipleTicketsPreFillingNOTE.Size = New System.Drawing.Size(469, 13)
        Me.lblMultipleTicketsPreFillingNOTE.TabIndex = 4
        Me.lblMultipleTicketsPreFillingNOTE.Text = "NOTE: KBs that fall above the specified limit will be raised directly to SharePoin" & _
    "t"
        Me.lblMultipleTicketsPreFillingNOTE.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cmbMultipleTicketsPreFilling
        '
        Me.cmbMultipleTicketsPreFilling.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.cmbMultipleTicketsPreFilling.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cmbMultipleTicketsPreFilling.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbMultipleTicketsPreFilling.FormattingEnabled = True
        Me.cmbMultipleTicketsPreFilling.Location = New System.Drawing.Point(24, 55)
        Me.cmbMultipleTicketsPreFilling.Name = "cmbMultipleTicketsPreFilling"
        Me.cmbMultipleTicketsPreFilling.Size = New System.Drawing.Size(86, 21)
        Me.cmbMultipleTicketsPreFilling.TabIndex = 2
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
        'tpUpgrade
        '
        Me.tpUpgrade.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.tpUpgrade.Controls.Add(Me.chkDisplayMessageToMemberOnNewVersionAvailiability)
        Me.tpUpgrade.Controls.Add(Me.Panel9)
        Me.tpUpgrade.Controls.Add(Me.lblChooseUpgradeOption)
        Me.tpUpgrade.Controls.Add(Me.lblNetworkPathUpgradeNote)
        Me.tpUpgrade.Controls.Add(Me.cmdBrowseUNCPath)
        Me.tpUpgrade.Controls.Add(Me.txtUNCPath)
        Me.tpUpgrade.Controls.Add(Me.lblUNCNetworkPath)
        Me.tpUpgrade.ImageKey = "upgrade"
        Me.tpUpgrade.Location = New System.Drawing.Point(4, 23)
        Me.tpUpgrade.Name = "tpUpgrade"
        Me.tpUpgrade.Padding = New System.Windows.Forms.Padding(3)
        Me.tpUpgrade.Size = New System.Drawing.Size(655, 330)
        Me.tpUpgrade.TabIndex = 5
        Me.tpUpgrade.Text = "Upgrade"
        '
        'chkDisplayMessageToMemberOnNewVersionAvailiability
        '
        Me.chkDisplayMessageToMemberOnNewVersionAvailiability.AutoSize = True
        Me.chkDisplayMessageToMemberOnNewVersionAvailiability.Location = New System.Drawing.Point(36, 196)
        Me.chkDisplayMessageToMemberOnNewVersionAvailiability.Name = "chkDisplayMessageToMemberOnNewVersionAvailiability"
        Me.chkDisplayMessageToMemberOnNewVersionAvailiability.Size = New System.Drawing.Size(318, 17)
        Me.chkDisplayMessageToMemberOnNewVersionAvailiability.TabIndex = 6
        Me.chkDisplayMessageToMemberOnNewVersionAvailiability.Text = "Display a message to the member on new version availiability"
        Me.chkDisplayMessageToMemberOnNewVersionAvailiability.UseVisualStyleBackColor = True
        '
        'Panel9
        '
        Me.Panel9.Controls.Add(Me.optNone)
        Me.Panel9.Controls.Add(Me.optNetworkShare)
        Me.Panel9.Controls.Add(Me.optAMTSite)
        Me.Panel9.Location = New System.Drawing.Point(11, 37)
        Me.Panel9.Name = "Panel9"
        Me.Panel9.Size = New System.Drawing.Size(619, 77)
        Me.Panel9.TabIndex = 1
        '
        'optNone
        '
        Me.optNone.AutoSize = True
        Me.optNone.Location = New System.Drawing.Point(3, 3)
        Me.optNone.Name = "optNone"
        Me.optNone.Size = New System.Drawing.Size(50, 17)
        Me.optNone.TabIndex = 0
        Me.optNone.TabStop = True
        Me.optNone.Text = "None"
        Me.optNone.UseVisualStyleBackColor = True
        '
        'optNetworkShare
        '
        Me.optNetworkShare.AutoSize = True
        Me.optNetworkShare.Location = New System.Drawing.Point(3, 49)
        Me.optNetworkShare.Name = "optNetworkShare"
        Me.optNetworkShare.Size = New System.Drawing.Size(344, 17)
        Me.optNetworkShare.TabIndex = 2
        Me.optNetworkShare.TabStop = True
        Me.optNetworkShare.Text = "Controlled Upgrade - from an admin specified network folder share"
        Me.optNetworkShare.UseVisualStyleBackColor = True
        '
        'optAMTSite
        '
        Me.optAMTSite.AutoSize = True
        Me.optAMTSite.Location = New System.Drawing.Point(3, 26)
        Me.optAMTSite.Name = "optAMTSite"
        Me.optAMTSite.Size = New System.Drawing.Size(522, 17)
        Me.optAMTSite.TabIndex = 1
        Me.optAMTSite.TabStop = True
        Me.optAMTSite.Text = "Auto-check of new version from www.peldenor.com and offer to install if a new" & _
    " version is available"
        Me.optAMTSite.UseVisualStyleBackColor = True
        '
        'lblChooseUpgradeOption
        '
        Me.lblChooseUpgradeOption.AutoSize = True
        Me.lblChooseUpgradeOption.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblChooseUpgradeOption.Location = New System.Drawing.Point(6, 13)
        Me.lblChooseUpgradeOption.Name = "lblChooseUpgradeOption"
        Me.lblChooseUpgradeOption.Size = New System.Drawing.Size(363, 13)
        Me.lblChooseUpgradeOption.TabIndex = 0
        Me.lblChooseUpgradeOption.Text = "Choose a upgrade option for PelviVan Addin on all workstations"
        '
        'lblNetworkPathUpgradeNote
        '
        Me.lblNetworkPathUpgradeNote.Location = New System.Drawing.Point(33, 159)
        Me.lblNetworkPathUpgradeNote.Name = "lblNetworkPathUpgradeNote"
        Me.lblNetworkPathUpgradeNote.Size = New System.Drawing.Size(607, 34)
        Me.lblNetworkPathUpgradeNote.TabIndex = 5
        Me.lblNetworkPathUpgradeNote.Text = "NOTE: This network path should be accessible by all members, otherwise, automatic" & _
    " upgrade won't work."
        '
        'cmdBrowseUNCPath
        '
        Me.cmdBrowseUNCPath.Location = New System.Drawing.Point(579, 134)
        Me.cmdBrowseUNCPath.Name = "cmdBrowseUNCPath"
        Me.cmdBrowseUNCPath.Size = New System.Drawing.Size(38, 21)
        Me.cmdBrowseUNCPath.TabIndex = 3
        Me.cmdBrowseUNCPath.Text = "..."
        Me.cmdBrowseUNCPath.UseVisualStyleBackColor = True
        '
        'txtUNCPath
        '
        Me.txtUNCPath.Location = New System.Drawing.Point(34, 135)
        Me.txtUNCPath.Name = "txtUNCPath"
        Me.txtUNCPath.Size = New System.Drawing.Size(539, 21)
        Me.txtUNCPath.TabIndex = 4
        '
        'lblUNCNetworkPath
        '
        Me.lblUNCNetworkPath.AutoSize = True
        Me.lblUNCNetworkPath.Location = New System.Drawing.Point(33, 117)
        Me.lblUNCNetworkPath.Name = "lblUNCNetworkPath"
        Me.lblUNCNetworkPath.Size = New System.Drawing.Size(345, 13)
        Me.lblUNCNetworkPath.TabIndex = 2
        Me.lblUNCNetworkPath.Text = "Specify the UNC network path where the VersionInfo.txt file is located"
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
        Me.cmdOK.Image = My.Resources.Resources.Save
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
        Me.cmdCancel.Image = My.Resources.Resources.shutdown
        Me.cmdCancel.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.cmdCancel.Location = New System.Drawing.Point(537, 379)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(125, 29)
        Me.cmdCancel.TabIndex = 2
        Me.cmdCancel.Text = "Cancel"
        Me.cmdCancel.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdCancel.UseVisualStyleBackColor = True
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
        Me.Text = "Team Settings"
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
        Me.tpUpgrade.ResumeLayout(False)
        Me.tpUpgrade.PerformLayout()
        Me.Panel9.ResumeLayout(False)
        Me.Panel9.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents cmdCancel As System.Windows.Forms.Button
    Friend WithEvents tabMain As System.Windows.Forms.TabControl
    Friend WithEvents tpGeneral As System.Windows.Forms.TabPage
    Friend WithEvents txtNotifyTheseStakeHoldersOnNewTicket As System.Windows.Forms.TextBox
    Friend WithEvents chkNotifyStakeHoldersOnNewTicket As System.Windows.Forms.CheckBox
    Friend WithEvents cmdOK As System.Windows.Forms.Button
    Friend WithEvents tpUpgrade As System.Windows.Forms.TabPage
    Friend WithEvents chkDisplayMessageToMemberOnNewVersionAvailiability As System.Windows.Forms.CheckBox
    Private WithEvents Panel9 As System.Windows.Forms.Panel
    Friend WithEvents optNone As System.Windows.Forms.RadioButton
    Friend WithEvents optNetworkShare As System.Windows.Forms.RadioButton
    Friend WithEvents optAMTSite As System.Windows.Forms.RadioButton
    Friend WithEvents lblChooseUpgradeOption As System.Windows.Forms.Label
    Friend WithEvents lblNetworkPathUpgradeNote As System.Windows.Forms.Label
    Friend WithEvents cmdBrowseUNCPath As System.Windows.Forms.Button
    Friend WithEvents txtUNCPath As System.Windows.Forms.TextBox
    Friend WithEvents lblUNCNetworkPath As System.Windows.Forms.Label
    Friend WithEvents BrowseFolderDialog As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents cmdPickLogo As System.Windows.Forms.Button
    Friend WithEvents txtLogoURL As System.Windows.Forms.TextBox
    Friend WithEvents cmdApply As System.Windows.Forms.Button
    Friend WithEvents lblLogoEg As System.Windows.Forms.Label
    Friend WithEvents lblLogoYourOwn As System.Windows.Forms.Label
    Friend WithEvents lblLogoSize As System.Windows.Forms.Label
    Friend WithEvents lblLogoCurrentImage As System.Windows.Forms.Label
    Friend WithEvents lblSelectLogoImage As System.Windows.Forms.Label
    Friend WithEvents picAMT As System.Windows.Forms.PictureBox
    Friend WithEvents OFD As System.Windows.Forms.OpenFileDialog
    Friend WithEvents il As System.Windows.Forms.ImageList
    Friend WithEvents lblMultipleTicketsPreFillingNOTE As System.Windows.Forms.Label
    Friend WithEvents lblTickets As System.Windows.Forms.Label
    Friend WithEvents lblMultipleTicketsPreFilling As System.Windows.Forms.Label
    Friend WithEvents cmbMultipleTicketsPreFilling As System.Windows.Forms.ComboBox
    Friend WithEvents chkAllowPreFillOnTicketFromMail As System.Windows.Forms.CheckBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents chkDontAllowUsersToGenerateKBs As System.Windows.Forms.CheckBox
    Friend WithEvents chkDontAllowUserToEditKB As System.Windows.Forms.CheckBox
    Friend WithEvents tpForm As System.Windows.Forms.TabPage
    Friend WithEvents tpNotifications As System.Windows.Forms.TabPage
    Friend WithEvents tpID As System.Windows.Forms.TabPage
    Friend WithEvents chkAddIdInSubject As System.Windows.Forms.CheckBox
    Friend WithEvents lblCONST_CHANGE_CASE_NUMBER_COUNTER As System.Windows.Forms.GroupBox
    Friend WithEvents lblCONST_WARNING_CAN_UNDONE2 As System.Windows.Forms.Label
    Friend WithEvents cmdResetUserCounter As System.Windows.Forms.Button
    Friend WithEvents txtNewCounter As System.Windows.Forms.TextBox
    Friend WithEvents lblCONST_CHANGE_COUNTER As System.Windows.Forms.Label
    Friend WithEvents txtCurrentCounter As System.Windows.Forms.TextBox
    Friend WithEvents lblCONST_CURRENT_COUNTER As System.Windows.Forms.Label
    Friend WithEvents Panel6 As System.Windows.Forms.Panel
    Friend WithEvents optPlacementOfIDEnd As System.Windows.Forms.RadioButton
    Friend WithEvents optPlacementOfIDBeginning As System.Windows.Forms.RadioButton
    Friend WithEvents lblPlacementCaseID As System.Windows.Forms.Label
End Class
