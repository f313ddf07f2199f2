<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class fSettings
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(fSettings))
        Me.chkHideProgressDialog = New System.Windows.Forms.CheckBox()
        Me.chkOpenItemAfterSuccessfulPublish = New System.Windows.Forms.CheckBox()
        Me.chkAssignSelf = New System.Windows.Forms.CheckBox()
        Me.chkAllowMultipleTickets = New System.Windows.Forms.CheckBox()
        Me.lblMultipleItemsWarning = New System.Windows.Forms.Label()
        Me.chkUseReplyTemplate = New System.Windows.Forms.CheckBox()
        Me.lblDefaultProblemCategory = New System.Windows.Forms.Label()
        Me.cboProblemCategoryNewCase = New System.Windows.Forms.ComboBox()
        Me.cboProblemTypeNewCase = New System.Windows.Forms.ComboBox()
        Me.lblDefaultProblemType = New System.Windows.Forms.Label()
        Me.lblDueDateForNewTicket = New System.Windows.Forms.Label()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.lblDaysAhead = New System.Windows.Forms.Label()
        Me.txtDueDateAhead = New System.Windows.Forms.TextBox()
        Me.optDueDateNone = New System.Windows.Forms.RadioButton()
        Me.optDueDateSchedule = New System.Windows.Forms.RadioButton()
        Me.optDueDateCurrentTime = New System.Windows.Forms.RadioButton()
        Me.lblProcessedEmailsDesc = New System.Windows.Forms.Label()
        Me.panelProcessedEmailsWorkflow = New System.Windows.Forms.Panel()
        Me.cmdBrowse = New System.Windows.Forms.Button()
        Me.txtOwnFolder = New System.Windows.Forms.TextBox()
        Me.optMoveMailsToThisFolder = New System.Windows.Forms.RadioButton()
        Me.optMoveMailsToSubfolder = New System.Windows.Forms.RadioButton()
        Me.optMoveMailsToNone = New System.Windows.Forms.RadioButton()
        Me.cmdSave = New System.Windows.Forms.Button()
        Me.cmdCancel = New System.Windows.Forms.Button()
        Me.tabMy = New System.Windows.Forms.TabControl()
        Me.tpGeneral = New System.Windows.Forms.TabPage()
        Me.chkHidePopupMessage = New System.Windows.Forms.CheckBox()
        Me.lblShowDurationInReportIn = New System.Windows.Forms.Label()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.optDurationDays = New System.Windows.Forms.RadioButton()
        Me.optDurationInMinutes = New System.Windows.Forms.RadioButton()
        Me.optDurationInHours = New System.Windows.Forms.RadioButton()
        Me.tpDefaultValues = New System.Windows.Forms.TabPage()
        Me.lblResponseDateForNewTicket = New System.Windows.Forms.Label()
        Me.cboDefaultList = New System.Windows.Forms.ComboBox()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.lblDaysAhead2 = New System.Windows.Forms.Label()
        Me.txtResponseDateAhead = New System.Windows.Forms.TextBox()
        Me.optResponseDateNone = New System.Windows.Forms.RadioButton()
        Me.optResponseDateSchedule = New System.Windows.Forms.RadioButton()
        Me.optResponseDateCurrentTime = New System.Windows.Forms.RadioButton()
        Me.lblDefaultList = New System.Windows.Forms.Label()
        Me.tpUI = New System.Windows.Forms.TabPage()
        Me.chkContextMenuOnTop = New System.Windows.Forms.CheckBox()
        Me.cboLangs = New System.Windows.Forms.ComboBox()
        Me.lblSelectLang = New System.Windows.Forms.Label()
        Me.lblRibbonRestartRequired = New System.Windows.Forms.Label()
        Me.tpEmailTracking = New System.Windows.Forms.TabPage()
        Me.lvEmailTrackingOutgoing = New System.Windows.Forms.ListView()
        Me.colOutgoingName = CType(New System.Windows.Forms.ColumnHeader(),System.Windows.Forms.ColumnHeader)
        Me.colOutgoingType = CType(New System.Windows.Forms.ColumnHeader(),System.Windows.Forms.ColumnHeader)
        Me.chkTractOutgoingReplies = New System.Windows.Forms.CheckBox()
        Me.lvEmailTrackingIncoming = New System.Windows.Forms.ListView()
        Me.colIncomingName = CType(New System.Windows.Forms.ColumnHeader(),System.Windows.Forms.ColumnHeader)
        Me.colIncomingType = CType(New System.Windows.Forms.ColumnHeader(),System.Windows.Forms.ColumnHeader)
        Me.chkTrackIncomingReplies = New System.Windows.Forms.CheckBox()
        Me.tpOthers = New System.Windows.Forms.TabPage()
        Me.chkRetainOtherAttachmentsInReply = New System.Windows.Forms.CheckBox()
        Me.chkRetainInlineImagesInReply = New System.Windows.Forms.CheckBox()
        Me.lblReplyExistingTicket = New System.Windows.Forms.Label()
        Me.chkEmbedTicketBodyInReply = New System.Windows.Forms.CheckBox()
        Me.cboRefreshDashboardTimeFormat = New System.Windows.Forms.ComboBox()
        Me.cboRefreshDasboardDuration = New System.Windows.Forms.ComboBox()
        Me.chkRefreshDashboard = New System.Windows.Forms.CheckBox()
        Me.Panel1.SuspendLayout
        Me.panelProcessedEmailsWorkflow.SuspendLayout
        Me.tabMy.SuspendLayout
        Me.tpGeneral.SuspendLayout
        Me.Panel2.SuspendLayout
        Me.tpDefaultValues.SuspendLayout
        Me.Panel3.SuspendLayout
        Me.tpUI.SuspendLayout
        Me.tpEmailTracking.SuspendLayout
        Me.tpOthers.SuspendLayout
        Me.SuspendLayout
        '
        'chkHideProgressDialog
        '
        Me.chkHideProgressDialog.Location = New System.Drawing.Point(6, 49)
        Me.chkHideProgressDialog.Name = "chkHideProgressDialog"
        Me.chkHideProgressDialog.Size = New System.Drawing.Size(574, 30)
        Me.chkHideProgressDialog.TabIndex = 0
        Me.chkHideProgressDialog.Text = "Hide progress dialog shown in SharePoint Upload"
        Me.chkHideProgressDialog.UseVisualStyleBackColor = true
        '
        'chkOpenItemAfterSuccessfulPublish
        '
        Me.chkOpenItemAfterSuccessfulPublish.Location = New System.Drawing.Point(6, 121)
        Me.chkOpenItemAfterSuccessfulPublish.Name = "chkOpenItemAfterSuccessfulPublish"
        Me.chkOpenItemAfterSuccessfulPublish.Size = New System.Drawing.Size(574, 30)
        Me.chkOpenItemAfterSuccessfulPublish.TabIndex = 2
        Me.chkOpenItemAfterSuccessfulPublish.Text = "Open the newly published SharePoint item in a web browser"
        Me.chkOpenItemAfterSuccessfulPublish.UseVisualStyleBackColor = true
        '
        'chkAssignSelf
        '
        Me.chkAssignSelf.Location = New System.Drawing.Point(6, 157)
        Me.chkAssignSelf.Name = "chkAssignSelf"
        Me.chkAssignSelf.Size = New System.Drawing.Size(574, 30)
        Me.chkAssignSelf.TabIndex = 3
        Me.chkAssignSelf.Text = "Assign 'Self' as the Technician for newly generated Tickets"
        Me.chkAssignSelf.UseVisualStyleBackColor = true
        '
        'chkAllowMultipleTickets
        '
        Me.chkAllowMultipleTickets.Location = New System.Drawing.Point(13, 572)
        Me.chkAllowMultipleTickets.Name = "chkAllowMultipleTickets"
        Me.chkAllowMultipleTickets.Size = New System.Drawing.Size(574, 18)
        Me.chkAllowMultipleTickets.TabIndex = 3
        Me.chkAllowMultipleTickets.Text = "Allow multiple tickets generation from multiple selected emails"
        Me.chkAllowMultipleTickets.UseVisualStyleBackColor = true
        Me.chkAllowMultipleTickets.Visible = false
        '
        'lblMultipleItemsWarning
        '
        Me.lblMultipleItemsWarning.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.lblMultipleItemsWarning.Location = New System.Drawing.Point(10, 593)
        Me.lblMultipleItemsWarning.Name = "lblMultipleItemsWarning"
        Me.lblMultipleItemsWarning.Size = New System.Drawing.Size(552, 11)
        Me.lblMultipleItemsWarning.TabIndex = 4
        Me.lblMultipleItemsWarning.Text = "If unchecked, only the first item of the multiple selected emails would be proces"& _ 
    "sed to ticket"
        Me.lblMultipleItemsWarning.Visible = false
        '
        'chkUseReplyTemplate
        '
        Me.chkUseReplyTemplate.Location = New System.Drawing.Point(5, 193)
        Me.chkUseReplyTemplate.Name = "chkUseReplyTemplate"
        Me.chkUseReplyTemplate.Size = New System.Drawing.Size(574, 30)
        Me.chkUseReplyTemplate.TabIndex = 4
        Me.chkUseReplyTemplate.Text = "Use Reply Template when using KB to reply to an email"
        Me.chkUseReplyTemplate.UseVisualStyleBackColor = true
        '
        'lblDefaultProblemCategory
        '
        Me.lblDefaultProblemCategory.Location = New System.Drawing.Point(3, 3)
        Me.lblDefaultProblemCategory.Name = "lblDefaultProblemCategory"
        Me.lblDefaultProblemCategory.Size = New System.Drawing.Size(573, 20)
        Me.lblDefaultProblemCategory.TabIndex = 0
        Me.lblDefaultProblemCategory.Text = "Default Problem Category of newly generated Ticket"
        Me.lblDefaultProblemCategory.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'cboProblemCategoryNewCase
        '
        Me.cboProblemCategoryNewCase.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.cboProblemCategoryNewCase.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cboProblemCategoryNewCase.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboProblemCategoryNewCase.FormattingEnabled = true
        Me.cboProblemCategoryNewCase.Location = New System.Drawing.Point(6, 26)
        Me.cboProblemCategoryNewCase.Name = "cboProblemCategoryNewCase"
        Me.cboProblemCategoryNewCase.Size = New System.Drawing.Size(305, 21)
        Me.cboProblemCategoryNewCase.TabIndex = 1
        '
        'cboProblemTypeNewCase
        '
        Me.cboProblemTypeNewCase.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.cboProblemTypeNewCase.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cboProblemTypeNewCase.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboProblemTypeNewCase.FormattingEnabled = true
        Me.cboProblemTypeNewCase.Location = New System.Drawing.Point(6, 74)
        Me.cboProblemTypeNewCase.Name = "cboProblemTypeNewCase"
        Me.cboProblemTypeNewCase.Size = New System.Drawing.Size(305, 21)
        Me.cboProblemTypeNewCase.TabIndex = 3
        '
        'lblDefaultProblemType
        '
        Me.lblDefaultProblemType.Location = New System.Drawing.Point(6, 50)
        Me.lblDefaultProblemType.Name = "lblDefaultProblemType"
        Me.lblDefaultProblemType.Size = New System.Drawing.Size(570, 21)
        Me.lblDefaultProblemType.TabIndex = 2
        Me.lblDefaultProblemType.Text = "Default Problem Type of newly generated Ticket"
        Me.lblDefaultProblemType.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'lblDueDateForNewTicket
        '
        Me.lblDueDateForNewTicket.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.lblDueDateForNewTicket.Location = New System.Drawing.Point(6, 324)
        Me.lblDueDateForNewTicket.Name = "lblDueDateForNewTicket"
        Me.lblDueDateForNewTicket.Size = New System.Drawing.Size(570, 16)
        Me.lblDueDateForNewTicket.TabIndex = 10
        Me.lblDueDateForNewTicket.Text = "Due Date for new ticket"
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.lblDaysAhead)
        Me.Panel1.Controls.Add(Me.txtDueDateAhead)
        Me.Panel1.Controls.Add(Me.optDueDateNone)
        Me.Panel1.Controls.Add(Me.optDueDateSchedule)
        Me.Panel1.Controls.Add(Me.optDueDateCurrentTime)
        Me.Panel1.Location = New System.Drawing.Point(21, 343)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(555, 77)
        Me.Panel1.TabIndex = 11
        '
        'lblDaysAhead
        '
        Me.lblDaysAhead.AutoSize = true
        Me.lblDaysAhead.Location = New System.Drawing.Point(296, 30)
        Me.lblDaysAhead.Name = "lblDaysAhead"
        Me.lblDaysAhead.Size = New System.Drawing.Size(68, 13)
        Me.lblDaysAhead.TabIndex = 3
        Me.lblDaysAhead.Text = "day(s) ahead"
        '
        'txtDueDateAhead
        '
        Me.txtDueDateAhead.Location = New System.Drawing.Point(207, 27)
        Me.txtDueDateAhead.Name = "txtDueDateAhead"
        Me.txtDueDateAhead.Size = New System.Drawing.Size(83, 20)
        Me.txtDueDateAhead.TabIndex = 2
        '
        'optDueDateNone
        '
        Me.optDueDateNone.AutoSize = true
        Me.optDueDateNone.Location = New System.Drawing.Point(7, 53)
        Me.optDueDateNone.Name = "optDueDateNone"
        Me.optDueDateNone.Size = New System.Drawing.Size(51, 17)
        Me.optDueDateNone.TabIndex = 4
        Me.optDueDateNone.TabStop = true
        Me.optDueDateNone.Text = "None"
        Me.optDueDateNone.UseVisualStyleBackColor = true
        '
        'optDueDateSchedule
        '
        Me.optDueDateSchedule.AutoSize = true
        Me.optDueDateSchedule.Location = New System.Drawing.Point(7, 30)
        Me.optDueDateSchedule.Name = "optDueDateSchedule"
        Me.optDueDateSchedule.Size = New System.Drawing.Size(70, 17)
        Me.optDueDateSchedule.TabIndex = 1
        Me.optDueDateSchedule.TabStop = true
        Me.optDueDateSchedule.Text = "Schedule"
        Me.optDueDateSchedule.UseVisualStyleBackColor = true
        '
        'optDueDateCurrentTime
        '
        Me.optDueDateCurrentTime.AutoSize = true
        Me.optDueDateCurrentTime.Location = New System.Drawing.Point(7, 7)
        Me.optDueDateCurrentTime.Name = "optDueDateCurrentTime"
        Me.optDueDateCurrentTime.Size = New System.Drawing.Size(147, 17)
        Me.optDueDateCurrentTime.TabIndex = 0
        Me.optDueDateCurrentTime.TabStop = true
        Me.optDueDateCurrentTime.Text = "Assign Current Date/Time"
        Me.optDueDateCurrentTime.UseVisualStyleBackColor = true
        '
        'lblProcessedEmailsDesc
        '
        Me.lblProcessedEmailsDesc.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.lblProcessedEmailsDesc.Location = New System.Drawing.Point(6, 286)
        Me.lblProcessedEmailsDesc.Name = "lblProcessedEmailsDesc"
        Me.lblProcessedEmailsDesc.Size = New System.Drawing.Size(570, 33)
        Me.lblProcessedEmailsDesc.TabIndex = 7
        Me.lblProcessedEmailsDesc.Text = "What do you want to do with the processed mail item?"
        Me.lblProcessedEmailsDesc.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'panelProcessedEmailsWorkflow
        '
        Me.panelProcessedEmailsWorkflow.Controls.Add(Me.cmdBrowse)
        Me.panelProcessedEmailsWorkflow.Controls.Add(Me.txtOwnFolder)
        Me.panelProcessedEmailsWorkflow.Controls.Add(Me.optMoveMailsToThisFolder)
        Me.panelProcessedEmailsWorkflow.Controls.Add(Me.optMoveMailsToSubfolder)
        Me.panelProcessedEmailsWorkflow.Controls.Add(Me.optMoveMailsToNone)
        Me.panelProcessedEmailsWorkflow.Location = New System.Drawing.Point(9, 325)
        Me.panelProcessedEmailsWorkflow.Name = "panelProcessedEmailsWorkflow"
        Me.panelProcessedEmailsWorkflow.Size = New System.Drawing.Size(566, 103)
        Me.panelProcessedEmailsWorkflow.TabIndex = 8
        '
        'cmdBrowse
        '
        Me.cmdBrowse.Image = My.Resources.Resources.ChooseExchangeFolder
        Me.cmdBrowse.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.cmdBrowse.Location = New System.Drawing.Point(406, 67)
        Me.cmdBrowse.Name = "cmdBrowse"
        Me.cmdBrowse.Size = New System.Drawing.Size(157, 26)
        Me.cmdBrowse.TabIndex = 4
        Me.cmdBrowse.Text = "Browse..."
        Me.cmdBrowse.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdBrowse.UseVisualStyleBackColor = true
        '
        'txtOwnFolder
        '
        Me.txtOwnFolder.Location = New System.Drawing.Point(27, 71)
        Me.txtOwnFolder.Name = "txtOwnFolder"
        Me.txtOwnFolder.Size = New System.Drawing.Size(373, 20)
        Me.txtOwnFolder.TabIndex = 3
        '
        'optMoveMailsToThisFolder
        '
        Me.optMoveMailsToThisFolder.AutoSize = true
        Me.optMoveMailsToThisFolder.Location = New System.Drawing.Point(7, 49)
        Me.optMoveMailsToThisFolder.Name = "optMoveMailsToThisFolder"
        Me.optMoveMailsToThisFolder.Size = New System.Drawing.Size(198, 17)
        Me.optMoveMailsToThisFolder.TabIndex = 2
        Me.optMoveMailsToThisFolder.TabStop = true
        Me.optMoveMailsToThisFolder.Text = "Move to the following Outlook folder "
        Me.optMoveMailsToThisFolder.UseVisualStyleBackColor = true
        '
        'optMoveMailsToSubfolder
        '
        Me.optMoveMailsToSubfolder.AutoSize = true
        Me.optMoveMailsToSubfolder.Location = New System.Drawing.Point(7, 26)
        Me.optMoveMailsToSubfolder.Name = "optMoveMailsToSubfolder"
        Me.optMoveMailsToSubfolder.Size = New System.Drawing.Size(262, 17)
        Me.optMoveMailsToSubfolder.TabIndex = 1
        Me.optMoveMailsToSubfolder.TabStop = true
        Me.optMoveMailsToSubfolder.Text = "Move to 'Tickets' subfolder within the parent folder"
        Me.optMoveMailsToSubfolder.UseVisualStyleBackColor = true
        '
        'optMoveMailsToNone
        '
        Me.optMoveMailsToNone.AutoSize = true
        Me.optMoveMailsToNone.Location = New System.Drawing.Point(7, 3)
        Me.optMoveMailsToNone.Name = "optMoveMailsToNone"
        Me.optMoveMailsToNone.Size = New System.Drawing.Size(234, 17)
        Me.optMoveMailsToNone.TabIndex = 0
        Me.optMoveMailsToNone.TabStop = true
        Me.optMoveMailsToNone.Text = "Nothing (leave it intact in its original location)"
        Me.optMoveMailsToNone.UseVisualStyleBackColor = true
        '
        'cmdSave
        '
        Me.cmdSave.Image = My.Resources.Resources.Save
        Me.cmdSave.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.cmdSave.Location = New System.Drawing.Point(361, 481)
        Me.cmdSave.Name = "cmdSave"
        Me.cmdSave.Size = New System.Drawing.Size(114, 30)
        Me.cmdSave.TabIndex = 1
        Me.cmdSave.Text = "&Save"
        Me.cmdSave.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdSave.UseVisualStyleBackColor = true
        '
        'cmdCancel
        '
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.Image = My.Resources.Resources.shutdown
        Me.cmdCancel.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.cmdCancel.Location = New System.Drawing.Point(481, 481)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(115, 30)
        Me.cmdCancel.TabIndex = 2
        Me.cmdCancel.Text = "&Cancel"
        Me.cmdCancel.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdCancel.UseVisualStyleBackColor = true
        '
        'tabMy
        '
        Me.tabMy.Controls.Add(Me.tpGeneral)
        Me.tabMy.Controls.Add(Me.tpDefaultValues)
        Me.tabMy.Controls.Add(Me.tpUI)
        Me.tabMy.Controls.Add(Me.tpEmailTracking)
        Me.tabMy.Controls.Add(Me.tpOthers)
        Me.tabMy.Location = New System.Drawing.Point(6, 12)
        Me.tabMy.Name = "tabMy"
        Me.tabMy.SelectedIndex = 0
        Me.tabMy.Size = New System.Drawing.Size(594, 460)
        Me.tabMy.TabIndex = 0
        '
        'tpGeneral
        '
        Me.tpGeneral.Controls.Add(Me.cboRefreshDashboardTimeFormat)
        Me.tpGeneral.Controls.Add(Me.chkHidePopupMessage)
        Me.tpGeneral.Controls.Add(Me.lblShowDurationInReportIn)
        Me.tpGeneral.Controls.Add(Me.cboRefreshDasboardDuration)
        Me.tpGeneral.Controls.Add(Me.Panel2)
        Me.tpGeneral.Controls.Add(Me.chkHideProgressDialog)
        Me.tpGeneral.Controls.Add(Me.chkRefreshDashboard)
        Me.tpGeneral.Controls.Add(Me.chkAssignSelf)
        Me.tpGeneral.Controls.Add(Me.chkOpenItemAfterSuccessfulPublish)
        Me.tpGeneral.Controls.Add(Me.panelProcessedEmailsWorkflow)
        Me.tpGeneral.Controls.Add(Me.lblProcessedEmailsDesc)
        Me.tpGeneral.Controls.Add(Me.chkUseReplyTemplate)
        Me.tpGeneral.Location = New System.Drawing.Point(4, 22)
        Me.tpGeneral.Name = "tpGeneral"
        Me.tpGeneral.Padding = New System.Windows.Forms.Padding(3)
        Me.tpGeneral.Size = New System.Drawing.Size(586, 434)
        Me.tpGeneral.TabIndex = 0
        Me.tpGeneral.Text = "General"
        Me.tpGeneral.UseVisualStyleBackColor = true
        '
        'chkHidePopupMessage
        '
        Me.chkHidePopupMessage.Location = New System.Drawing.Point(5, 85)
        Me.chkHidePopupMessage.Name = "chkHidePopupMessage"
        Me.chkHidePopupMessage.Size = New System.Drawing.Size(574, 30)
        Me.chkHidePopupMessage.TabIndex = 1
        Me.chkHidePopupMessage.Text = "Hide pop-up confirmation message"
        Me.chkHidePopupMessage.UseVisualStyleBackColor = true
        '
        'lblShowDurationInReportIn
        '
        Me.lblShowDurationInReportIn.AutoSize = true
        Me.lblShowDurationInReportIn.Location = New System.Drawing.Point(6, 236)
        Me.lblShowDurationInReportIn.Name = "lblShowDurationInReportIn"
        Me.lblShowDurationInReportIn.Size = New System.Drawing.Size(146, 13)
        Me.lblShowDurationInReportIn.TabIndex = 5
        Me.lblShowDurationInReportIn.Text = "Show duration in Reporting in"
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.optDurationDays)
        Me.Panel2.Controls.Add(Me.optDurationInMinutes)
        Me.Panel2.Controls.Add(Me.optDurationInHours)
        Me.Panel2.Location = New System.Drawing.Point(9, 252)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(566, 31)
        Me.Panel2.TabIndex = 6
        '
        'optDurationDays
        '
        Me.optDurationDays.AutoSize = true
        Me.optDurationDays.Location = New System.Drawing.Point(0, 3)
        Me.optDurationDays.Name = "optDurationDays"
        Me.optDurationDays.Size = New System.Drawing.Size(49, 17)
        Me.optDurationDays.TabIndex = 0
        Me.optDurationDays.TabStop = true
        Me.optDurationDays.Text = "Days"
        Me.optDurationDays.UseVisualStyleBackColor = true
        '
        'optDurationInMinutes
        '
        Me.optDurationInMinutes.AutoSize = true
        Me.optDurationInMinutes.Location = New System.Drawing.Point(270, 3)
        Me.optDurationInMinutes.Name = "optDurationInMinutes"
        Me.optDurationInMinutes.Size = New System.Drawing.Size(62, 17)
        Me.optDurationInMinutes.TabIndex = 2
        Me.optDurationInMinutes.TabStop = true
        Me.optDurationInMinutes.Text = "Minutes"
        Me.optDurationInMinutes.UseVisualStyleBackColor = true
        '
        'optDurationInHours
        '
        Me.optDurationInHours.AutoSize = true
        Me.optDurationInHours.Location = New System.Drawing.Point(138, 3)
        Me.optDurationInHours.Name = "optDurationInHours"
        Me.optDurationInHours.Size = New System.Drawing.Size(53, 17)
        Me.optDurationInHours.TabIndex = 1
        Me.optDurationInHours.TabStop = true
        Me.optDurationInHours.Text = "Hours"
        Me.optDurationInHours.UseVisualStyleBackColor = true
        '
        'tpDefaultValues
        '
        Me.tpDefaultValues.Controls.Add(Me.lblResponseDateForNewTicket)
        Me.tpDefaultValues.Controls.Add(Me.cboDefaultList)
        Me.tpDefaultValues.Controls.Add(Me.Panel3)
        Me.tpDefaultValues.Controls.Add(Me.lblDefaultList)
        Me.tpDefaultValues.Controls.Add(Me.lblDefaultProblemCategory)
        Me.tpDefaultValues.Controls.Add(Me.lblDueDateForNewTicket)
        Me.tpDefaultValues.Controls.Add(Me.Panel1)
        Me.tpDefaultValues.Controls.Add(Me.cboProblemCategoryNewCase)
        Me.tpDefaultValues.Controls.Add(Me.lblDefaultProblemType)
        Me.tpDefaultValues.Controls.Add(Me.cboProblemTypeNewCase)
        Me.tpDefaultValues.Location = New System.Drawing.Point(4, 22)
        Me.tpDefaultValues.Name = "tpDefaultValues"
        Me.tpDefaultValues.Padding = New System.Windows.Forms.Padding(3)
        Me.tpDefaultValues.Size = New System.Drawing.Size(586, 434)
        Me.tpDefaultValues.TabIndex = 1
        Me.tpDefaultValues.Text = "Default Values"
        Me.tpDefaultValues.UseVisualStyleBackColor = true
        '
        'lblResponseDateForNewTicket
        '
        Me.lblResponseDateForNewTicket.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.lblResponseDateForNewTicket.Location = New System.Drawing.Point(6, 210)
        Me.lblResponseDateForNewTicket.Name = "lblResponseDateForNewTicket"
        Me.lblResponseDateForNewTicket.Size = New System.Drawing.Size(570, 16)
        Me.lblResponseDateForNewTicket.TabIndex = 8
        Me.lblResponseDateForNewTicket.Text = "Response Date for new ticket"
        '
        'cboDefaultList
        '
        Me.cboDefaultList.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.cboDefaultList.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cboDefaultList.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboDefaultList.FormattingEnabled = true
        Me.cboDefaultList.Location = New System.Drawing.Point(6, 174)
        Me.cboDefaultList.Name = "cboDefaultList"
        Me.cboDefaultList.Size = New System.Drawing.Size(305, 21)
        Me.cboDefaultList.TabIndex = 7
        '
        'Panel3
        '
        Me.Panel3.Controls.Add(Me.lblDaysAhead2)
        Me.Panel3.Controls.Add(Me.txtResponseDateAhead)
        Me.Panel3.Controls.Add(Me.optResponseDateNone)
        Me.Panel3.Controls.Add(Me.optResponseDateSchedule)
        Me.Panel3.Controls.Add(Me.optResponseDateCurrentTime)
        Me.Panel3.Location = New System.Drawing.Point(21, 229)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(555, 77)
        Me.Panel3.TabIndex = 9
        '
        'lblDaysAhead2
        '
        Me.lblDaysAhead2.AutoSize = true
        Me.lblDaysAhead2.Location = New System.Drawing.Point(296, 30)
        Me.lblDaysAhead2.Name = "lblDaysAhead2"
        Me.lblDaysAhead2.Size = New System.Drawing.Size(68, 13)
        Me.lblDaysAhead2.TabIndex = 3
        Me.lblDaysAhead2.Text = "day(s) ahead"
        '
        'txtResponseDateAhead
        '
        Me.txtResponseDateAhead.Location = New System.Drawing.Point(207, 27)
        Me.txtResponseDateAhead.Name = "txtResponseDateAhead"
        Me.txtResponseDateAhead.Size = New System.Drawing.Size(83, 20)
        Me.txtResponseDateAhead.TabIndex = 2
        '
        'optResponseDateNone
        '
        Me.optResponseDateNone.AutoSize = true
        Me.optResponseDateNone.Location = New System.Drawing.Point(7, 53)
        Me.optResponseDateNone.Name = "optResponseDateNone"
        Me.optResponseDateNone.Size = New System.Drawing.Size(51, 17)
        Me.optResponseDateNone.TabIndex = 4
        Me.optResponseDateNone.TabStop = true
        Me.optResponseDateNone.Text = "None"
        Me.optResponseDateNone.UseVisualStyleBackColor = true
        '
        'optResponseDateSchedule
        '
        Me.optResponseDateSchedule.AutoSize = true
        Me.optResponseDateSchedule.Location = New System.Drawing.Point(7, 30)
        Me.optResponseDateSchedule.Name = "optResponseDateSchedule"
        Me.optResponseDateSchedule.Size = New System.Drawing.Size(70, 17)
        Me.optResponseDateSchedule.TabIndex = 1
        Me.optResponseDateSchedule.TabStop = true
        Me.optResponseDateSchedule.Text = "Schedule"
        Me.optResponseDateSchedule.UseVisualStyleBackColor = true
        '
        'optResponseDateCurrentTime
        '
        Me.optResponseDateCurrentTime.AutoSize = true
        Me.optResponseDateCurrentTime.Location = New System.Drawing.Point(7, 7)
        Me.optResponseDateCurrentTime.Name = "optResponseDateCurrentTime"
        Me.optResponseDateCurrentTime.Size = New System.Drawing.Size(147, 17)
        Me.optResponseDateCurrentTime.TabIndex = 0
        Me.optResponseDateCurrentTime.TabStop = true
        Me.optResponseDateCurrentTime.Text = "Assign Current Date/Time"
        Me.optResponseDateCurrentTime.UseVisualStyleBackColor = true
        '
        'lblDefaultList
        '
        Me.lblDefaultList.Location = New System.Drawing.Point(6, 150)
        Me.lblDefaultList.Name = "lblDefaultList"
        Me.lblDefaultList.Size = New System.Drawing.Size(570, 21)
        Me.lblDefaultList.TabIndex = 6
        Me.lblDefaultList.Text = "Default SharePoint list on new empty ticket"
        Me.lblDefaultList.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'tpUI
        '
        Me.tpUI.Controls.Add(Me.chkContextMenuOnTop)
        Me.tpUI.Controls.Add(Me.cboLangs)
        Me.tpUI.Controls.Add(Me.lblSelectLang)
        Me.tpUI.Controls.Add(Me.lblRibbonRestartRequired)
        Me.tpUI.Location = New System.Drawing.Point(4, 22)
        Me.tpUI.Name = "tpUI"
        Me.tpUI.Padding = New System.Windows.Forms.Padding(3)
        Me.tpUI.Size = New System.Drawing.Size(586, 434)
        Me.tpUI.TabIndex = 2
        Me.tpUI.Text = "User Interface"
        Me.tpUI.UseVisualStyleBackColor = true
        '
        'chkContextMenuOnTop
        '
        Me.chkContextMenuOnTop.Location = New System.Drawing.Point(9, 6)
        Me.chkContextMenuOnTop.Name = "chkContextMenuOnTop"
        Me.chkContextMenuOnTop.Size = New System.Drawing.Size(574, 19)
        Me.chkContextMenuOnTop.TabIndex = 0
        Me.chkContextMenuOnTop.Text = "Show helpdesk Context menu on top"
        Me.chkContextMenuOnTop.UseVisualStyleBackColor = true
        '
        'cboLangs
        '
        Me.cboLangs.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.cboLangs.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cboLangs.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboLangs.FormattingEnabled = true
        Me.cboLangs.Location = New System.Drawing.Point(9, 49)
        Me.cboLangs.Name = "cboLangs"
        Me.cboLangs.Size = New System.Drawing.Size(239, 21)
        Me.cboLangs.TabIndex = 2
        '
        'lblSelectLang
        '
        Me.lblSelectLang.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.lblSelectLang.Location = New System.Drawing.Point(6, 28)
        Me.lblSelectLang.Name = "lblSelectLang"
        Me.lblSelectLang.Size = New System.Drawing.Size(535, 18)
        Me.lblSelectLang.TabIndex = 1
        Me.lblSelectLang.Text = "Select a Language"
        Me.lblSelectLang.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblRibbonRestartRequired
        '
        Me.lblRibbonRestartRequired.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.lblRibbonRestartRequired.Location = New System.Drawing.Point(6, 88)
        Me.lblRibbonRestartRequired.Name = "lblRibbonRestartRequired"
        Me.lblRibbonRestartRequired.Size = New System.Drawing.Size(562, 61)
        Me.lblRibbonRestartRequired.TabIndex = 3
        Me.lblRibbonRestartRequired.Text = "Please note that changes in these ribbon settings would be applied only after Out"& _ 
    "look restart"
        Me.lblRibbonRestartRequired.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'tpEmailTracking
        '
        Me.tpEmailTracking.Controls.Add(Me.lvEmailTrackingOutgoing)
        Me.tpEmailTracking.Controls.Add(Me.chkTractOutgoingReplies)
        Me.tpEmailTracking.Controls.Add(Me.lvEmailTrackingIncoming)
        Me.tpEmailTracking.Controls.Add(Me.chkTrackIncomingReplies)
        Me.tpEmailTracking.Location = New System.Drawing.Point(4, 22)
        Me.tpEmailTracking.Name = "tpEmailTracking"
        Me.tpEmailTracking.Padding = New System.Windows.Forms.Padding(3)
        Me.tpEmailTracking.Size = New System.Drawing.Size(586, 434)
        Me.tpEmailTracking.TabIndex = 4
        Me.tpEmailTracking.Text = "Email Tracking"
        Me.tpEmailTracking.UseVisualStyleBackColor = true
        '
        'lvEmailTrackingOutgoing
        '
        Me.lvEmailTrackingOutgoing.CheckBoxes = true
        Me.lvEmailTrackingOutgoing.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.colOutgoingName, Me.colOutgoingType})
        Me.lvEmailTrackingOutgoing.FullRowSelect = true
        Me.lvEmailTrackingOutgoing.Location = New System.Drawing.Point(19, 254)
        Me.lvEmailTrackingOutgoing.Name = "lvEmailTrackingOutgoing"
        Me.lvEmailTrackingOutgoing.Size = New System.Drawing.Size(551, 174)
        Me.lvEmailTrackingOutgoing.TabIndex = 3
        Me.lvEmailTrackingOutgoing.UseCompatibleStateImageBehavior = false
        Me.lvEmailTrackingOutgoing.View = System.Windows.Forms.View.Details
        '
        'colOutgoingName
        '
        Me.colOutgoingName.Text = "Account"
        Me.colOutgoingName.Width = 175
        '
        'colOutgoingType
        '
        Me.colOutgoingType.Text = "Type"
        Me.colOutgoingType.Width = 339
        '
        'chkTractOutgoingReplies
        '
        Me.chkTractOutgoingReplies.Location = New System.Drawing.Point(6, 211)
        Me.chkTractOutgoingReplies.Name = "chkTractOutgoingReplies"
        Me.chkTractOutgoingReplies.Size = New System.Drawing.Size(564, 37)
        Me.chkTractOutgoingReplies.TabIndex = 2
        Me.chkTractOutgoingReplies.Text = "Automatically track outgoing replies and notifications and update the SharePoint "& _ 
    "ticket"
        Me.chkTractOutgoingReplies.UseVisualStyleBackColor = true
        '
        'lvEmailTrackingIncoming
        '
        Me.lvEmailTrackingIncoming.CheckBoxes = true
        Me.lvEmailTrackingIncoming.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.colIncomingName, Me.colIncomingType})
        Me.lvEmailTrackingIncoming.FullRowSelect = true
        Me.lvEmailTrackingIncoming.Location = New System.Drawing.Point(19, 47)
        Me.lvEmailTrackingIncoming.Name = "lvEmailTrackingIncoming"
        Me.lvEmailTrackingIncoming.Size = New System.Drawing.Size(551, 158)
        Me.lvEmailTrackingIncoming.TabIndex = 1
        Me.lvEmailTrackingIncoming.UseCompatibleStateImageBehavior = false
        Me.lvEmailTrackingIncoming.View = System.Windows.Forms.View.Details
        '
        'colIncomingName
        '
        Me.colIncomingName.Text = "Account"
        Me.colIncomingName.Width = 175
        '
        'colIncomingType
        '
        Me.colIncomingType.Text = "Type"
        Me.colIncomingType.Width = 303
        '
        'chkTrackIncomingReplies
        '
        Me.chkTrackIncomingReplies.Location = New System.Drawing.Point(6, 6)
        Me.chkTrackIncomingReplies.Name = "chkTrackIncomingReplies"
        Me.chkTrackIncomingReplies.Size = New System.Drawing.Size(574, 35)
        Me.chkTrackIncomingReplies.TabIndex = 0
        Me.chkTrackIncomingReplies.Text = "Automatically track incoming replies and update the SharePoint ticket"
        Me.chkTrackIncomingReplies.UseVisualStyleBackColor = true
        '
        'tpOthers
        '
        Me.tpOthers.Controls.Add(Me.chkRetainOtherAttachmentsInReply)
        Me.tpOthers.Controls.Add(Me.chkRetainInlineImagesInReply)
        Me.tpOthers.Controls.Add(Me.lblReplyExistingTicket)
        Me.tpOthers.Controls.Add(Me.chkEmbedTicketBodyInReply)
        Me.tpOthers.Location = New System.Drawing.Point(4, 22)
        Me.tpOthers.Name = "tpOthers"
        Me.tpOthers.Padding = New System.Windows.Forms.Padding(3)
        Me.tpOthers.Size = New System.Drawing.Size(586, 434)
        Me.tpOthers.TabIndex = 3
        Me.tpOthers.Text = "Others"
        Me.tpOthers.UseVisualStyleBackColor = true
        '
        'chkRetainOtherAttachmentsInReply
        '
        Me.chkRetainOtherAttachmentsInReply.Location = New System.Drawing.Point(24, 96)
        Me.chkRetainOtherAttachmentsInReply.Name = "chkRetainOtherAttachmentsInReply"
        Me.chkRetainOtherAttachmentsInReply.Size = New System.Drawing.Size(556, 18)
        Me.chkRetainOtherAttachmentsInReply.TabIndex = 3
        Me.chkRetainOtherAttachmentsInReply.Text = "Retain any other attachments from the SharePoint ticket to the reply"
        Me.chkRetainOtherAttachmentsInReply.UseVisualStyleBackColor = true
        '
        'chkRetainInlineImagesInReply
        '
        Me.chkRetainInlineImagesInReply.Location = New System.Drawing.Point(24, 72)
        Me.chkRetainInlineImagesInReply.Name = "chkRetainInlineImagesInReply"
        Me.chkRetainInlineImagesInReply.Size = New System.Drawing.Size(556, 18)
        Me.chkRetainInlineImagesInReply.TabIndex = 2
        Me.chkRetainInlineImagesInReply.Text = "Retain inline images from the SharePoint ticket to the reply"
        Me.chkRetainInlineImagesInReply.UseVisualStyleBackColor = true
        '
        'lblReplyExistingTicket
        '
        Me.lblReplyExistingTicket.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.lblReplyExistingTicket.Location = New System.Drawing.Point(3, 12)
        Me.lblReplyExistingTicket.Name = "lblReplyExistingTicket"
        Me.lblReplyExistingTicket.Size = New System.Drawing.Size(577, 33)
        Me.lblReplyExistingTicket.TabIndex = 0
        Me.lblReplyExistingTicket.Text = "When making reply to an existing ticket from 'My Tickets' or 'Search' panels"
        Me.lblReplyExistingTicket.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'chkEmbedTicketBodyInReply
        '
        Me.chkEmbedTicketBodyInReply.Location = New System.Drawing.Point(6, 48)
        Me.chkEmbedTicketBodyInReply.Name = "chkEmbedTicketBodyInReply"
        Me.chkEmbedTicketBodyInReply.Size = New System.Drawing.Size(574, 18)
        Me.chkEmbedTicketBodyInReply.TabIndex = 1
        Me.chkEmbedTicketBodyInReply.Text = "Embed past conversation from the SharePoint ticket to the reply"
        Me.chkEmbedTicketBodyInReply.UseVisualStyleBackColor = true
        '
        'cboRefreshDashboardTimeFormat
        '
        Me.cboRefreshDashboardTimeFormat.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.cboRefreshDashboardTimeFormat.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cboRefreshDashboardTimeFormat.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboRefreshDashboardTimeFormat.FormattingEnabled = true
        Me.cboRefreshDashboardTimeFormat.Location = New System.Drawing.Point(351, 15)
        Me.cboRefreshDashboardTimeFormat.Name = "cboRefreshDashboardTimeFormat"
        Me.cboRefreshDashboardTimeFormat.Size = New System.Drawing.Size(110, 21)
        Me.cboRefreshDashboardTimeFormat.TabIndex = 13
        '
        'cboRefreshDasboardDuration
        '
        Me.cboRefreshDasboardDuration.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.cboRefreshDasboardDuration.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cboRefreshDasboardDuration.FormattingEnabled = true
        Me.cboRefreshDasboardDuration.Location = New System.Drawing.Point(263, 15)
        Me.cboRefreshDasboardDuration.Name = "cboRefreshDasboardDuration"
        Me.cboRefreshDasboardDuration.Size = New System.Drawing.Size(82, 21)
        Me.cboRefreshDasboardDuration.TabIndex = 12
        '
        'chkRefreshDashboard
        '
        Me.chkRefreshDashboard.AutoSize = true
        Me.chkRefreshDashboard.Location = New System.Drawing.Point(5, 17)
        Me.chkRefreshDashboard.Name = "chkRefreshDashboard"
        Me.chkRefreshDashboard.Size = New System.Drawing.Size(145, 17)
        Me.chkRefreshDashboard.TabIndex = 11
        Me.chkRefreshDashboard.Text = "Refresh dashboard every"
        Me.chkRefreshDashboard.UseVisualStyleBackColor = true
        '
        'fSettings
        '
        Me.AcceptButton = Me.cmdSave
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6!, 13!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.cmdCancel
        Me.ClientSize = New System.Drawing.Size(605, 539)
        Me.Controls.Add(Me.tabMy)
        Me.Controls.Add(Me.cmdSave)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.chkAllowMultipleTickets)
        Me.Controls.Add(Me.lblMultipleItemsWarning)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"),System.Drawing.Icon)
        Me.MaximizeBox = false
        Me.MinimizeBox = false
        Me.Name = "fSettings"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "My Preferences"
        Me.Panel1.ResumeLayout(false)
        Me.Panel1.PerformLayout
        Me.panelProcessedEmailsWorkflow.ResumeLayout(false)
        Me.panelProcessedEmailsWorkflow.PerformLayout
        Me.tabMy.ResumeLayout(false)
        Me.tpGeneral.ResumeLayout(false)
        Me.tpGeneral.PerformLayout
        Me.Panel2.ResumeLayout(false)
        Me.Panel2.PerformLayout
        Me.tpDefaultValues.ResumeLayout(false)
        Me.Panel3.ResumeLayout(false)
        Me.Panel3.PerformLayout
        Me.tpUI.ResumeLayout(false)
        Me.tpEmailTracking.ResumeLayout(false)
        Me.tpOthers.ResumeLayout(false)
        Me.ResumeLayout(false)

End Sub
    Friend WithEvents chkHideProgressDialog As System.Windows.Forms.CheckBox
    Friend WithEvents chkOpenItemAfterSuccessfulPublish As System.Windows.Forms.CheckBox
    Friend WithEvents chkAssignSelf As System.Windows.Forms.CheckBox
    Friend WithEvents chkAllowMultipleTickets As System.Windows.Forms.CheckBox
    Friend WithEvents lblMultipleItemsWarning As System.Windows.Forms.Label
    Friend WithEvents chkUseReplyTemplate As System.Windows.Forms.CheckBox
    Friend WithEvents lblDefaultProblemCategory As System.Windows.Forms.Label
    Friend WithEvents cboProblemCategoryNewCase As System.Windows.Forms.ComboBox
    Friend WithEvents cboProblemTypeNewCase As System.Windows.Forms.ComboBox
    Friend WithEvents lblDefaultProblemType As System.Windows.Forms.Label
    Friend WithEvents lblDueDateForNewTicket As System.Windows.Forms.Label
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents lblDaysAhead As System.Windows.Forms.Label
    Friend WithEvents txtDueDateAhead As System.Windows.Forms.TextBox
    Friend WithEvents optDueDateNone As System.Windows.Forms.RadioButton
    Friend WithEvents optDueDateSchedule As System.Windows.Forms.RadioButton
    Friend WithEvents optDueDateCurrentTime As System.Windows.Forms.RadioButton
    Friend WithEvents lblProcessedEmailsDesc As System.Windows.Forms.Label
    Friend WithEvents panelProcessedEmailsWorkflow As System.Windows.Forms.Panel
    Friend WithEvents cmdBrowse As System.Windows.Forms.Button
    Friend WithEvents txtOwnFolder As System.Windows.Forms.TextBox
    Friend WithEvents optMoveMailsToThisFolder As System.Windows.Forms.RadioButton
    Friend WithEvents optMoveMailsToSubfolder As System.Windows.Forms.RadioButton
    Friend WithEvents optMoveMailsToNone As System.Windows.Forms.RadioButton
    Friend WithEvents cmdCancel As System.Windows.Forms.Button
    Friend WithEvents cmdSave As System.Windows.Forms.Button
    Friend WithEvents tabMy As System.Windows.Forms.TabControl
    Friend WithEvents tpGeneral As System.Windows.Forms.TabPage
    Friend WithEvents tpDefaultValues As System.Windows.Forms.TabPage
    Friend WithEvents tpUI As System.Windows.Forms.TabPage
    Friend WithEvents lblRibbonRestartRequired As System.Windows.Forms.Label
    Friend WithEvents tpOthers As System.Windows.Forms.TabPage
    Friend WithEvents cboLangs As System.Windows.Forms.ComboBox
    Friend WithEvents lblSelectLang As System.Windows.Forms.Label
    Friend WithEvents cboDefaultList As System.Windows.Forms.ComboBox
    Friend WithEvents lblDefaultList As System.Windows.Forms.Label
    Friend WithEvents chkRetainOtherAttachmentsInReply As System.Windows.Forms.CheckBox
    Friend WithEvents chkRetainInlineImagesInReply As System.Windows.Forms.CheckBox
    Friend WithEvents lblReplyExistingTicket As System.Windows.Forms.Label
    Friend WithEvents chkEmbedTicketBodyInReply As System.Windows.Forms.CheckBox
    Friend WithEvents tpEmailTracking As System.Windows.Forms.TabPage
    Private WithEvents lvEmailTrackingOutgoing As System.Windows.Forms.ListView
    Friend WithEvents colOutgoingName As System.Windows.Forms.ColumnHeader
    Friend WithEvents colOutgoingType As System.Windows.Forms.ColumnHeader
    Friend WithEvents chkTractOutgoingReplies As System.Windows.Forms.CheckBox
    Private WithEvents lvEmailTrackingIncoming As System.Windows.Forms.ListView
    Friend WithEvents colIncomingName As System.Windows.Forms.ColumnHeader
    Friend WithEvents colIncomingType As System.Windows.Forms.ColumnHeader
    Friend WithEvents chkTrackIncomingReplies As System.Windows.Forms.CheckBox
    Friend WithEvents lblShowDurationInReportIn As System.Windows.Forms.Label
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents optDurationInMinutes As System.Windows.Forms.RadioButton
    Friend WithEvents optDurationInHours As System.Windows.Forms.RadioButton
    Friend WithEvents lblResponseDateForNewTicket As System.Windows.Forms.Label
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents lblDaysAhead2 As System.Windows.Forms.Label
    Friend WithEvents txtResponseDateAhead As System.Windows.Forms.TextBox
    Friend WithEvents optResponseDateNone As System.Windows.Forms.RadioButton
    Friend WithEvents optResponseDateSchedule As System.Windows.Forms.RadioButton
    Friend WithEvents optResponseDateCurrentTime As System.Windows.Forms.RadioButton
    Friend WithEvents optDurationDays As System.Windows.Forms.RadioButton
    Friend WithEvents chkContextMenuOnTop As CheckBox
    Friend WithEvents chkHidePopupMessage As CheckBox
    Friend WithEvents cboRefreshDashboardTimeFormat As ComboBox
    Friend WithEvents cboRefreshDasboardDuration As ComboBox
    Friend WithEvents chkRefreshDashboard As CheckBox
End Class
