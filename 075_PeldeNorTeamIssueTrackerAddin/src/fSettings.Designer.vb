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
        Me.cboStatusNewCase = New System.Windows.Forms.ComboBox()
        Me.lblDefaultStatus = New System.Windows.Forms.Label()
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
        Me.gbUIPlacementDesc = New System.Windows.Forms.GroupBox()
        Me.chkDedicatedRibbonTabInspector = New System.Windows.Forms.CheckBox()
        Me.lblExplorerWindow = New System.Windows.Forms.Label()
        Me.Panel5 = New System.Windows.Forms.Panel()
        Me.optExplorerRibbonLast = New System.Windows.Forms.RadioButton()
        Me.optExplorerRibbonFirst = New System.Windows.Forms.RadioButton()
        Me.cboLangs = New System.Windows.Forms.ComboBox()
        Me.lblSelectLang = New System.Windows.Forms.Label()
        Me.lblnspectorWindow = New System.Windows.Forms.Label()
        Me.Panel4 = New System.Windows.Forms.Panel()
        Me.optInspectorRibbonLast = New System.Windows.Forms.RadioButton()
        Me.optInspectorRibbonFirst = New System.Windows.Forms.RadioButton()
        Me.lblRibbonRestartRequired = New System.Windows.Forms.Label()
        Me.chkDedicatedRibbonTabExplorer = New System.Windows.Forms.CheckBox()
        Me.tpEmailTracking = New System.Windows.Forms.TabPage()
        Me.lvEmailTrackingOutgoing = New System.Windows.Forms.ListView()
        Me.colOutgoingName = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.colOutgoingType = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.chkTractOutgoingReplies = New System.Windows.Forms.CheckBox()
        Me.lvEmailTrackingIncoming = New System.Windows.Forms.ListView()
        Me.colIncomingName = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.colIncomingType = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.chkTrackIncomingReplies = New System.Windows.Forms.CheckBox()
        Me.tpOthers = New System.Windows.Forms.TabPage()
        Me.chkRetainOtherAttachmentsInReply = New System.Windows.Forms.CheckBox()
        Me.chkRetainInlineImagesInReply = New System.Windows.Forms.CheckBox()
        Me.lblReplyExistingTicket = New System.Windows.Forms.Label()
        Me.chkEmbedTicketBodyInReply = New System.Windows.Forms.CheckBox()
        Me.chkContextMenuOnTop = New System.Windows.Forms.CheckBox()
        Me.Panel1.SuspendLayout()
        Me.panelProcessedEmailsWorkflow.SuspendLayout()
        Me.tabMy.SuspendLayout()
        Me.tpGeneral.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.tpDefaultValues.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.tpUI.SuspendLayout()
        Me.gbUIPlacementDesc.SuspendLayout()
        Me.Panel5.SuspendLayout()
        Me.Panel4.SuspendLayout()
        Me.tpEmailTracking.SuspendLayout()
        Me.tpOthers.SuspendLayout()
        Me.SuspendLayout()
        '
        'chkHideProgressDialog
        '
        Me.chkHideProgressDialog.Location = New System.Drawing.Point(6, 6)
        Me.chkHideProgressDialog.Name = "chkHideProgressDialog"
        Me.chkHideProgressDialog.Size = New System.Drawing.Size(574, 30)
        Me.chkHideProgressDialog.TabIndex = 0
        Me.chkHideProgressDialog.Text = "Hide progress dialog shown in SharePoint Upload"
        Me.chkHideProgressDialog.UseVisualStyleBackColor = True
        '
        'chkOpenItemAfterSuccessfulPublish
        '
        Me.chkOpenItemAfterSuccessfulPublish.Location = New System.Drawing.Point(6, 42)
        Me.chkOpenItemAfterSuccessfulPublish.Name = "chkOpenItemAfterSuccessfulPublish"
        Me.chkOpenItemAfterSuccessfulPublish.Size = New System.Drawing.Size(574, 30)
        Me.chkOpenItemAfterSuccessfulPublish.TabIndex = 1
        Me.chkOpenItemAfterSuccessfulPublish.Text = "Open the newly published SharePoint item in a web browser"
        Me.chkOpenItemAfterSuccessfulPublish.UseVisualStyleBackColor = True
        '
        'chkAssignSelf
        '
        Me.chkAssignSelf.Location = New System.Drawing.Point(6, 78)
        Me.chkAssignSelf.Name = "chkAssignSelf"
        Me.chkAssignSelf.Size = New System.Drawing.Size(574, 30)
        Me.chkAssignSelf.TabIndex = 2
        Me.chkAssignSelf.Text = "Assign 'Self' as the Technician for newly generated Tickets"
        Me.chkAssignSelf.UseVisualStyleBackColor = True
        '
        'chkAllowMultipleTickets
        '
        Me.chkAllowMultipleTickets.Location = New System.Drawing.Point(13, 572)
        Me.chkAllowMultipleTickets.Name = "chkAllowMultipleTickets"
        Me.chkAllowMultipleTickets.Size = New System.Drawing.Size(574, 18)
        Me.chkAllowMultipleTickets.TabIndex = 3
        Me.chkAllowMultipleTickets.Text = "Allow multiple tickets generation from multiple selected emails"
        Me.chkAllowMultipleTickets.UseVisualStyleBackColor = True
        Me.chkAllowMultipleTickets.Visible = False
        '
        'lblMultipleItemsWarning
        '
        Me.lblMultipleItemsWarning.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMultipleItemsWarning.Location = New System.Drawing.Point(10, 593)
        Me.lblMultipleItemsWarning.Name = "lblMultipleItemsWarning"
        Me.lblMultipleItemsWarning.Size = New System.Drawing.Size(552, 11)
        Me.lblMultipleItemsWarning.TabIndex = 6
        Me.lblMultipleItemsWarning.Text = "If unchecked, only the first item of the multiple selected emails would be proces" & _
    "sed to ticket"
        Me.lblMultipleItemsWarning.Visible = False
        '
        'chkUseReplyTemplate
        '
        Me.chkUseReplyTemplate.Location = New System.Drawing.Point(5, 114)
        Me.chkUseReplyTemplate.Name = "chkUseReplyTemplate"
        Me.chkUseReplyTemplate.Size = New System.Drawing.Size(574, 30)
        Me.chkUseReplyTemplate.TabIndex = 4
        Me.chkUseReplyTemplate.Text = "Use Reply Template when using KB to reply to an email"
        Me.chkUseReplyTemplate.UseVisualStyleBackColor = True
        '
        'lblDefaultProblemCategory
        '
        Me.lblDefaultProblemCategory.Location = New System.Drawing.Point(3, 3)
        Me.lblDefaultProblemCategory.Name = "lblDefaultProblemCategory"
        Me.lblDefaultProblemCategory.Size = New System.Drawing.Size(573, 20)
        Me.lblDefaultProblemCategory.TabIndex = 8
        Me.lblDefaultProblemCategory.Text = "Default Problem Category of newly generated Ticket"
        Me.lblDefaultProblemCategory.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'cboProblemCategoryNewCase
        '
        Me.cboProblemCategoryNewCase.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.cboProblemCategoryNewCase.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cboProblemCategoryNewCase.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboProblemCategoryNewCase.FormattingEnabled = True
        Me.cboProblemCategoryNewCase.Location = New System.Drawing.Point(6, 26)
        Me.cboProblemCategoryNewCase.Name = "cboProblemCategoryNewCase"
        Me.cboProblemCategoryNewCase.Size = New System.Drawing.Size(305, 21)
        Me.cboProblemCategoryNewCase.TabIndex = 0
        '
        'cboProblemTypeNewCase
        '
        Me.cboProblemTypeNewCase.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.cboProblemTypeNewCase.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cboProblemTypeNewCase.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboProblemTypeNewCase.FormattingEnabled = True
        Me.cboProblemTypeNewCase.Location = New System.Drawing.Point(6, 74)
        Me.cboProblemTypeNewCase.Name = "cboProblemTypeNewCase"
        Me.cboProblemTypeNewCase.Size = New System.Drawing.Size(305, 21)
        Me.cboProblemTypeNewCase.TabIndex = 1
        '
        'lblDefaultProblemType
        '
        Me.lblDefaultProblemType.Location = New System.Drawing.Point(6, 50)
        Me.lblDefaultProblemType.Name = "lblDefaultProblemType"
        Me.lblDefaultProblemType.Size = New System.Drawing.Size(570, 21)
        Me.lblDefaultProblemType.TabIndex = 10
        Me.lblDefaultProblemType.Text = "Default Problem Type of newly generated Ticket"
        Me.lblDefaultProblemType.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'cboStatusNewCase
        '
        Me.cboStatusNewCase.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.cboStatusNewCase.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cboStatusNewCase.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboStatusNewCase.FormattingEnabled = True
        Me.cboStatusNewCase.Location = New System.Drawing.Point(6, 122)
        Me.cboStatusNewCase.Name = "cboStatusNewCase"
        Me.cboStatusNewCase.Size = New System.Drawing.Size(305, 21)
        Me.cboStatusNewCase.TabIndex = 2
        '
        'lblDefaultStatus
        '
        Me.lblDefaultStatus.Location = New System.Drawing.Point(3, 98)
        Me.lblDefaultStatus.Name = "lblDefaultStatus"
        Me.lblDefaultStatus.Size = New System.Drawing.Size(573, 21)
        Me.lblDefaultStatus.TabIndex = 12
        Me.lblDefaultStatus.Text = "Default Status of newly generated Ticket"
        Me.lblDefaultStatus.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'lblDueDateForNewTicket
        '
        Me.lblDueDateForNewTicket.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDueDateForNewTicket.Location = New System.Drawing.Point(6, 324)
        Me.lblDueDateForNewTicket.Name = "lblDueDateForNewTicket"
        Me.lblDueDateForNewTicket.Size = New System.Drawing.Size(570, 16)
        Me.lblDueDateForNewTicket.TabIndex = 14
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
        Me.Panel1.TabIndex = 5
        '
        'lblDaysAhead
        '
        Me.lblDaysAhead.AutoSize = True
        Me.lblDaysAhead.Location = New System.Drawing.Point(296, 30)
        Me.lblDaysAhead.Name = "lblDaysAhead"
        Me.lblDaysAhead.Size = New System.Drawing.Size(68, 13)
        Me.lblDaysAhead.TabIndex = 4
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
        Me.optDueDateNone.AutoSize = True
        Me.optDueDateNone.Location = New System.Drawing.Point(7, 53)
        Me.optDueDateNone.Name = "optDueDateNone"
        Me.optDueDateNone.Size = New System.Drawing.Size(51, 17)
        Me.optDueDateNone.TabIndex = 3
        Me.optDueDateNone.TabStop = True
        Me.optDueDateNone.Text = "None"
        Me.optDueDateNone.UseVisualStyleBackColor = True
        '
        'optDueDateSchedule
        '
        Me.optDueDateSchedule.AutoSize = True
        Me.optDueDateSchedule.Location = New System.Drawing.Point(7, 30)
        Me.optDueDateSchedule.Name = "optDueDateSchedule"
        Me.optDueDateSchedule.Size = New System.Drawing.Size(70, 17)
        Me.optDueDateSchedule.TabIndex = 1
        Me.optDueDateSchedule.TabStop = True
        Me.optDueDateSchedule.Text = "Schedule"
        Me.optDueDateSchedule.UseVisualStyleBackColor = True
        '
        'optDueDateCurrentTime
        '
        Me.optDueDateCurrentTime.AutoSize = True
        Me.optDueDateCurrentTime.Location = New System.Drawing.Point(7, 7)
        Me.optDueDateCurrentTime.Name = "optDueDateCurrentTime"
        Me.optDueDateCurrentTime.Size = New System.Drawing.Size(147, 17)
        Me.optDueDateCurrentTime.TabIndex = 0
        Me.optDueDateCurrentTime.TabStop = True
        Me.optDueDateCurrentTime.Text = "Assign Current Date/Time"
        Me.optDueDateCurrentTime.UseVisualStyleBackColor = True
        '
        'lblProcessedEmailsDesc
        '
        Me.lblProcessedEmailsDesc.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblProcessedEmailsDesc.Location = New System.Drawing.Point(2, 231)
        Me.lblProcessedEmailsDesc.Name = "lblProcessedEmailsDesc"
        Me.lblProcessedEmailsDesc.Size = New System.Drawing.Size(570, 33)
        Me.lblProcessedEmailsDesc.TabIndex = 18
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
        Me.panelProcessedEmailsWorkflow.Location = New System.Drawing.Point(9, 272)
        Me.panelProcessedEmailsWorkflow.Name = "panelProcessedEmailsWorkflow"
        Me.panelProcessedEmailsWorkflow.Size = New System.Drawing.Size(566, 117)
        Me.panelProcessedEmailsWorkflow.TabIndex = 6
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
        Me.cmdBrowse.UseVisualStyleBackColor = True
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
        Me.optMoveMailsToThisFolder.AutoSize = True
        Me.optMoveMailsToThisFolder.Location = New System.Drawing.Point(7, 49)
        Me.optMoveMailsToThisFolder.Name = "optMoveMailsToThisFolder"
        Me.optMoveMailsToThisFolder.Size = New System.Drawing.Size(198, 17)
        Me.optMoveMailsToThisFolder.TabIndex = 2
        Me.optMoveMailsToThisFolder.TabStop = True
        Me.optMoveMailsToThisFolder.Text = "Move to the following Outlook folder "
        Me.optMoveMailsToThisFolder.UseVisualStyleBackColor = True
        '
        'optMoveMailsToSubfolder
        '
        Me.optMoveMailsToSubfolder.AutoSize = True
        Me.optMoveMailsToSubfolder.Location = New System.Drawing.Point(7, 26)
        Me.optMoveMailsToSubfolder.Name = "optMoveMailsToSubfolder"
        Me.optMoveMailsToSubfolder.Size = New System.Drawing.Size(262, 17)
        Me.optMoveMailsToSubfolder.TabIndex = 1
        Me.optMoveMailsToSubfolder.TabStop = True
        Me.optMoveMailsToSubfolder.Text = "Move to 'Tickets' subfolder within the parent folder"
        Me.optMoveMailsToSubfolder.UseVisualStyleBackColor = True
        '
        'optMoveMailsToNone
        '
        Me.optMoveMailsToNone.AutoSize = True
        Me.optMoveMailsToNone.Location = New System.Drawing.Point(7, 3)
        Me.optMoveMailsToNone.Name = "optMoveMailsToNone"
        Me.optMoveMailsToNone.Size = New System.Drawing.Size(234, 17)
        Me.optMoveMailsToNone.TabIndex = 0
        Me.optMoveMailsToNone.TabStop = True
        Me.optMoveMailsToNone.Text = "Nothing (leave it intact in its original location)"
        Me.optMoveMailsToNone.UseVisualStyleBackColor = True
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
        Me.cmdSave.UseVisualStyleBackColor = True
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
        Me.cmdCancel.UseVisualStyleBackColor = True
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
        Me.tpGeneral.Controls.Add(Me.lblShowDurationInReportIn)
        Me.tpGeneral.Controls.Add(Me.Panel2)
        Me.tpGeneral.Controls.Add(Me.chkHideProgressDialog)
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
        Me.tpGeneral.UseVisualStyleBackColor = True
        '
        'lblShowDurationInReportIn
        '
        Me.lblShowDurationInReportIn.AutoSize = True
        Me.lblShowDurationInReportIn.Location = New System.Drawing.Point(6, 157)
        Me.lblShowDurationInReportIn.Name = "lblShowDurationInReportIn"
        Me.lblShowDurationInReportIn.Size = New System.Drawing.Size(146, 13)
        Me.lblShowDurationInReportIn.TabIndex = 40
        Me.lblShowDurationInReportIn.Text = "Show duration in Reporting in"
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.optDurationDays)
        Me.Panel2.Controls.Add(Me.optDurationInMinutes)
        Me.Panel2.Controls.Add(Me.optDurationInHours)
        Me.Panel2.Location = New System.Drawing.Point(9, 173)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(566, 31)
        Me.Panel2.TabIndex = 5
        '
        'optDurationDays
        '
        Me.optDurationDays.AutoSize = True
        Me.optDurationDays.Location = New System.Drawing.Point(0, 3)
        Me.optDurationDays.Name = "optDurationDays"
        Me.optDurationDays.Size = New System.Drawing.Size(49, 17)
        Me.optDurationDays.TabIndex = 0
        Me.optDurationDays.TabStop = True
        Me.optDurationDays.Text = "Days"
        Me.optDurationDays.UseVisualStyleBackColor = True
        '
        'optDurationInMinutes
        '
        Me.optDurationInMinutes.AutoSize = True
        Me.optDurationInMinutes.Location = New System.Drawing.Point(270, 3)
        Me.optDurationInMinutes.Name = "optDurationInMinutes"
        Me.optDurationInMinutes.Size = New System.Drawing.Size(62, 17)
        Me.optDurationInMinutes.TabIndex = 2
        Me.optDurationInMinutes.TabStop = True
        Me.optDurationInMinutes.Text = "Minutes"
        Me.optDurationInMinutes.UseVisualStyleBackColor = True
        '
        'optDurationInHours
        '
        Me.optDurationInHours.AutoSize = True
        Me.optDurationInHours.Location = New System.Drawing.Point(138, 3)
        Me.optDurationInHours.Name = "optDurationInHours"
        Me.optDurationInHours.Size = New System.Drawing.Size(53, 17)
        Me.optDurationInHours.TabIndex = 1
        Me.optDurationInHours.TabStop = True
        Me.optDurationInHours.Text = "Hours"
        Me.optDurationInHours.UseVisualStyleBackColor = True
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
        Me.tpDefaultValues.Controls.Add(Me.lblDefaultStatus)
        Me.tpDefaultValues.Controls.Add(Me.cboStatusNewCase)
        Me.tpDefaultValues.Location = New System.Drawing.Point(4, 22)
        Me.tpDefaultValues.Name = "tpDefaultValues"
        Me.tpDefaultValues.Padding = New System.Windows.Forms.Padding(3)
        Me.tpDefaultValues.Size = New System.Drawing.Size(586, 434)
        Me.tpDefaultValues.TabIndex = 1
        Me.tpDefaultValues.Text = "Default Values"
        Me.tpDefaultValues.UseVisualStyleBackColor = True
        '
        'lblResponseDateForNewTicket
        '
        Me.lblResponseDateForNewTicket.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblResponseDateForNewTicket.Location = New System.Drawing.Point(6, 210)
        Me.lblResponseDateForNewTicket.Name = "lblResponseDateForNewTicket"
        Me.lblResponseDateForNewTicket.Size = New System.Drawing.Size(570, 16)
        Me.lblResponseDateForNewTicket.TabIndex = 16
        Me.lblResponseDateForNewTicket.Text = "Response Date for new ticket"
        '
        'cboDefaultList
        '
        Me.cboDefaultList.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.cboDefaultList.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cboDefaultList.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboDefaultList.FormattingEnabled = True
        Me.cboDefaultList.Location = New System.Drawing.Point(6, 174)
        Me.cboDefaultList.Name = "cboDefaultList"
        Me.cboDefaultList.Size = New System.Drawing.Size(305, 21)
        Me.cboDefaultList.TabIndex = 3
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
        Me.Panel3.TabIndex = 4
        '
        'lblDaysAhead2
        '
        Me.lblDaysAhead2.AutoSize = True
        Me.lblDaysAhead2.Location = New System.Drawing.Point(296, 30)
        Me.lblDaysAhead2.Name = "lblDaysAhead2"
        Me.lblDaysAhead2.Size = New System.Drawing.Size(68, 13)
        Me.lblDaysAhead2.TabIndex = 4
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
        Me.optResponseDateNone.AutoSize = True
        Me.optResponseDateNone.Location = New System.Drawing.Point(7, 53)
        Me.optResponseDateNone.Name = "optResponseDateNone"
        Me.optResponseDateNone.Size = New System.Drawing.Size(51, 17)
        Me.optResponseDateNone.TabIndex = 3
        Me.optResponseDateNone.TabStop = True
        Me.optResponseDateNone.Text = "None"
        Me.optResponseDateNone.UseVisualStyleBackColor = True
        '
        'optResponseDateSchedule
        '
        Me.optResponseDateSchedule.AutoSize = True
        Me.optResponseDateSchedule.Location = New System.Drawing.Point(7, 30)
        Me.optResponseDateSchedule.Name = "optResponseDateSchedule"
        Me.optResponseDateSchedule.Size = New System.Drawing.Size(70, 17)
        Me.optResponseDateSchedule.TabIndex = 1
        Me.optResponseDateSchedule.TabStop = True
        Me.optResponseDateSchedule.Text = "Schedule"
        Me.optResponseDateSchedule.UseVisualStyleBackColor = True
        '
        'optResponseDateCurrentTime
        '
        Me.optResponseDateCurrentTime.AutoSize = True
        Me.optResponseDateCurrentTime.Location = New System.Drawing.Point(7, 7)
        Me.optResponseDateCurrentTime.Name = "optResponseDateCurrentTime"
        Me.optResponseDateCurrentTime.Size = New System.Drawing.Size(147, 17)
        Me.optResponseDateCurrentTime.TabIndex = 0
        Me.optResponseDateCurrentTime.TabStop = True
        Me.optResponseDateCurrentTime.Text = "Assign Current Date/Time"
        Me.optResponseDateCurrentTime.UseVisualStyleBackColor = True
        '
        'lblDefaultList
        '
        Me.lblDefaultList.Location = New System.Drawing.Point(6, 150)
        Me.lblDefaultList.Name = "lblDefaultList"
        Me.lblDefaultList.Size = New System.Drawing.Size(570, 21)
        Me.lblDefaultList.TabIndex = 14
        Me.lblDefaultList.Text = "Default SharePoint list on new empty ticket"
        Me.lblDefaultList.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'tpUI
        '
        Me.tpUI.Controls.Add(Me.chkContextMenuOnTop)
        Me.tpUI.Controls.Add(Me.gbUIPlacementDesc)
        Me.tpUI.Location = New System.Drawing.Point(4, 22)
        Me.tpUI.Name = "tpUI"
        Me.tpUI.Padding = New System.Windows.Forms.Padding(3)
        Me.tpUI.Size = New System.Drawing.Size(586, 434)
        Me.tpUI.TabIndex = 2
        Me.tpUI.Text = "User Interface"
        Me.tpUI.UseVisualStyleBackColor = True
        '
        'gbUIPlacementDesc
        '
        Me.gbUIPlacementDesc.Controls.Add(Me.chkDedicatedRibbonTabInspector)
        Me.gbUIPlacementDesc.Controls.Add(Me.lblExplorerWindow)
        Me.gbUIPlacementDesc.Controls.Add(Me.Panel5)
        Me.gbUIPlacementDesc.Controls.Add(Me.cboLangs)
        Me.gbUIPlacementDesc.Controls.Add(Me.lblSelectLang)
        Me.gbUIPlacementDesc.Controls.Add(Me.lblnspectorWindow)
        Me.gbUIPlacementDesc.Controls.Add(Me.Panel4)
        Me.gbUIPlacementDesc.Controls.Add(Me.lblRibbonRestartRequired)
        Me.gbUIPlacementDesc.Controls.Add(Me.chkDedicatedRibbonTabExplorer)
        Me.gbUIPlacementDesc.Location = New System.Drawing.Point(6, 6)
        Me.gbUIPlacementDesc.Name = "gbUIPlacementDesc"
        Me.gbUIPlacementDesc.Size = New System.Drawing.Size(574, 312)
        Me.gbUIPlacementDesc.TabIndex = 22
        Me.gbUIPlacementDesc.TabStop = False
        Me.gbUIPlacementDesc.Text = "Ribbon placement for Issue Tracker toolbars in Outlook 2007, 2010, 2013 and 2016"
        '
        'chkDedicatedRibbonTabInspector
        '
        Me.chkDedicatedRibbonTabInspector.AutoSize = True
        Me.chkDedicatedRibbonTabInspector.Location = New System.Drawing.Point(25, 138)
        Me.chkDedicatedRibbonTabInspector.Name = "chkDedicatedRibbonTabInspector"
        Me.chkDedicatedRibbonTabInspector.Size = New System.Drawing.Size(223, 17)
        Me.chkDedicatedRibbonTabInspector.TabIndex = 3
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
        Me.lblExplorerWindow.TabIndex = 11
        Me.lblExplorerWindow.Text = "In Explorer window"
        '
        'Panel5
        '
        Me.Panel5.Controls.Add(Me.optExplorerRibbonLast)
        Me.Panel5.Controls.Add(Me.optExplorerRibbonFirst)
        Me.Panel5.Location = New System.Drawing.Point(20, 30)
        Me.Panel5.Name = "Panel5"
        Me.Panel5.Size = New System.Drawing.Size(532, 24)
        Me.Panel5.TabIndex = 0
        '
        'optExplorerRibbonLast
        '
        Me.optExplorerRibbonLast.AutoSize = True
        Me.optExplorerRibbonLast.Location = New System.Drawing.Point(247, 4)
        Me.optExplorerRibbonLast.Name = "optExplorerRibbonLast"
        Me.optExplorerRibbonLast.Size = New System.Drawing.Size(98, 17)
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
        Me.optExplorerRibbonFirst.Size = New System.Drawing.Size(97, 17)
        Me.optExplorerRibbonFirst.TabIndex = 0
        Me.optExplorerRibbonFirst.TabStop = True
        Me.optExplorerRibbonFirst.Text = "First Placement"
        Me.optExplorerRibbonFirst.UseVisualStyleBackColor = True
        '
        'cboLangs
        '
        Me.cboLangs.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.cboLangs.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cboLangs.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboLangs.FormattingEnabled = True
        Me.cboLangs.Location = New System.Drawing.Point(20, 198)
        Me.cboLangs.Name = "cboLangs"
        Me.cboLangs.Size = New System.Drawing.Size(239, 21)
        Me.cboLangs.TabIndex = 4
        '
        'lblSelectLang
        '
        Me.lblSelectLang.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSelectLang.Location = New System.Drawing.Point(17, 177)
        Me.lblSelectLang.Name = "lblSelectLang"
        Me.lblSelectLang.Size = New System.Drawing.Size(535, 18)
        Me.lblSelectLang.TabIndex = 32
        Me.lblSelectLang.Text = "Select a Language"
        Me.lblSelectLang.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblnspectorWindow
        '
        Me.lblnspectorWindow.AutoSize = True
        Me.lblnspectorWindow.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblnspectorWindow.Location = New System.Drawing.Point(22, 88)
        Me.lblnspectorWindow.Name = "lblnspectorWindow"
        Me.lblnspectorWindow.Size = New System.Drawing.Size(124, 13)
        Me.lblnspectorWindow.TabIndex = 9
        Me.lblnspectorWindow.Text = "In Inspector Window"
        '
        'Panel4
        '
        Me.Panel4.Controls.Add(Me.optInspectorRibbonLast)
        Me.Panel4.Controls.Add(Me.optInspectorRibbonFirst)
        Me.Panel4.Location = New System.Drawing.Point(22, 107)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(530, 25)
        Me.Panel4.TabIndex = 2
        '
        'optInspectorRibbonLast
        '
        Me.optInspectorRibbonLast.AutoSize = True
        Me.optInspectorRibbonLast.Location = New System.Drawing.Point(245, 3)
        Me.optInspectorRibbonLast.Name = "optInspectorRibbonLast"
        Me.optInspectorRibbonLast.Size = New System.Drawing.Size(98, 17)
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
        Me.optInspectorRibbonFirst.Size = New System.Drawing.Size(97, 17)
        Me.optInspectorRibbonFirst.TabIndex = 0
        Me.optInspectorRibbonFirst.TabStop = True
        Me.optInspectorRibbonFirst.Text = "First Placement"
        Me.optInspectorRibbonFirst.UseVisualStyleBackColor = True
        '
        'lblRibbonRestartRequired
        '
        Me.lblRibbonRestartRequired.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblRibbonRestartRequired.Location = New System.Drawing.Point(6, 248)
        Me.lblRibbonRestartRequired.Name = "lblRibbonRestartRequired"
        Me.lblRibbonRestartRequired.Size = New System.Drawing.Size(562, 61)
        Me.lblRibbonRestartRequired.TabIndex = 5
        Me.lblRibbonRestartRequired.Text = "Please note that changes in these ribbon settings would be applied only after Out" & _
    "look restart"
        Me.lblRibbonRestartRequired.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'chkDedicatedRibbonTabExplorer
        '
        Me.chkDedicatedRibbonTabExplorer.AutoSize = True
        Me.chkDedicatedRibbonTabExplorer.Location = New System.Drawing.Point(25, 60)
        Me.chkDedicatedRibbonTabExplorer.Name = "chkDedicatedRibbonTabExplorer"
        Me.chkDedicatedRibbonTabExplorer.Size = New System.Drawing.Size(217, 17)
        Me.chkDedicatedRibbonTabExplorer.TabIndex = 1
        Me.chkDedicatedRibbonTabExplorer.Text = "Use a dedicated tab on Explorer window"
        Me.chkDedicatedRibbonTabExplorer.UseVisualStyleBackColor = True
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
        Me.tpEmailTracking.UseVisualStyleBackColor = True
        '
        'lvEmailTrackingOutgoing
        '
        Me.lvEmailTrackingOutgoing.CheckBoxes = True
        Me.lvEmailTrackingOutgoing.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.colOutgoingName, Me.colOutgoingType})
        Me.lvEmailTrackingOutgoing.FullRowSelect = True
        Me.lvEmailTrackingOutgoing.Location = New System.Drawing.Point(19, 254)
        Me.lvEmailTrackingOutgoing.Name = "lvEmailTrackingOutgoing"
        Me.lvEmailTrackingOutgoing.Size = New System.Drawing.Size(551, 174)
        Me.lvEmailTrackingOutgoing.TabIndex = 3
        Me.lvEmailTrackingOutgoing.UseCompatibleStateImageBehavior = False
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
        Me.chkTractOutgoingReplies.Text = "Automatically track outgoing replies and notifications and update the SharePoint " & _
    "ticket"
        Me.chkTractOutgoingReplies.UseVisualStyleBackColor = True
        '
        'lvEmailTrackingIncoming
        '
        Me.lvEmailTrackingIncoming.CheckBoxes = True
        Me.lvEmailTrackingIncoming.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.colIncomingName, Me.colIncomingType})
        Me.lvEmailTrackingIncoming.FullRowSelect = True
        Me.lvEmailTrackingIncoming.Location = New System.Drawing.Point(19, 47)
        Me.lvEmailTrackingIncoming.Name = "lvEmailTrackingIncoming"
        Me.lvEmailTrackingIncoming.Size = New System.Drawing.Size(551, 158)
        Me.lvEmailTrackingIncoming.TabIndex = 1
        Me.lvEmailTrackingIncoming.UseCompatibleStateImageBehavior = False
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
        Me.chkTrackIncomingReplies.UseVisualStyleBackColor = True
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
        Me.tpOthers.UseVisualStyleBackColor = True
        '
        'chkRetainOtherAttachmentsInReply
        '
        Me.chkRetainOtherAttachmentsInReply.Location = New System.Drawing.Point(24, 96)
        Me.chkRetainOtherAttachmentsInReply.Name = "chkRetainOtherAttachmentsInReply"
        Me.chkRetainOtherAttachmentsInReply.Size = New System.Drawing.Size(556, 18)
        Me.chkRetainOtherAttachmentsInReply.TabIndex = 2
        Me.chkRetainOtherAttachmentsInReply.Text = "Retain any other attachments from the SharePoint ticket to the reply"
        Me.chkRetainOtherAttachmentsInReply.UseVisualStyleBackColor = True
        '
        'chkRetainInlineImagesInReply
        '
        Me.chkRetainInlineImagesInReply.Location = New System.Drawing.Point(24, 72)
        Me.chkRetainInlineImagesInReply.Name = "chkRetainInlineImagesInReply"
        Me.chkRetainInlineImagesInReply.Size = New System.Drawing.Size(556, 18)
        Me.chkRetainInlineImagesInReply.TabIndex = 1
        Me.chkRetainInlineImagesInReply.Text = "Retain inline images from the SharePoint ticket to the reply"
        Me.chkRetainInlineImagesInReply.UseVisualStyleBackColor = True
        '
        'lblReplyExistingTicket
        '
        Me.lblReplyExistingTicket.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblReplyExistingTicket.Location = New System.Drawing.Point(3, 12)
        Me.lblReplyExistingTicket.Name = "lblReplyExistingTicket"
        Me.lblReplyExistingTicket.Size = New System.Drawing.Size(577, 33)
        Me.lblReplyExistingTicket.TabIndex = 35
        Me.lblReplyExistingTicket.Text = "When making reply to an existing ticket from 'My Tickets' or 'Search' panels"
        Me.lblReplyExistingTicket.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'chkEmbedTicketBodyInReply
        '
        Me.chkEmbedTicketBodyInReply.Location = New System.Drawing.Point(6, 48)
        Me.chkEmbedTicketBodyInReply.Name = "chkEmbedTicketBodyInReply"
        Me.chkEmbedTicketBodyInReply.Size = New System.Drawing.Size(574, 18)
        Me.chkEmbedTicketBodyInReply.TabIndex = 0
        Me.chkEmbedTicketBodyInReply.Text = "Embed past conversation from the SharePoint ticket to the reply"
        Me.chkEmbedTicketBodyInReply.UseVisualStyleBackColor = True
        '
        'chkContextMenuOnTop
        '
        Me.chkContextMenuOnTop.Location = New System.Drawing.Point(6, 324)
        Me.chkContextMenuOnTop.Name = "chkContextMenuOnTop"
        Me.chkContextMenuOnTop.Size = New System.Drawing.Size(574, 19)
        Me.chkContextMenuOnTop.TabIndex = 59
        Me.chkContextMenuOnTop.Text = "Show helpdesk Context menu on top"
        Me.chkContextMenuOnTop.UseVisualStyleBackColor = True
        '
        'fSettings
        '
        Me.AcceptButton = Me.cmdSave
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.cmdCancel
        Me.ClientSize = New System.Drawing.Size(605, 539)
        Me.Controls.Add(Me.tabMy)
        Me.Controls.Add(Me.cmdSave)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.chkAllowMultipleTickets)
        Me.Controls.Add(Me.lblMultipleItemsWarning)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "fSettings"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "My Preferences"
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.panelProcessedEmailsWorkflow.ResumeLayout(False)
        Me.panelProcessedEmailsWorkflow.PerformLayout()
        Me.tabMy.ResumeLayout(False)
        Me.tpGeneral.ResumeLayout(False)
        Me.tpGeneral.PerformLayout()
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        Me.tpDefaultValues.ResumeLayout(False)
        Me.Panel3.ResumeLayout(False)
        Me.Panel3.PerformLayout()
        Me.tpUI.ResumeLayout(False)
        Me.gbUIPlacementDesc.ResumeLayout(False)
        Me.gbUIPlacementDesc.PerformLayout()
        Me.Panel5.ResumeLayout(False)
        Me.Panel5.PerformLayout()
        Me.Panel4.ResumeLayout(False)
        Me.Panel4.PerformLayout()
        Me.tpEmailTracking.ResumeLayout(False)
        Me.tpOthers.ResumeLayout(False)
        Me.ResumeLayout(False)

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
    Friend WithEvents cboStatusNewCase As System.Windows.Forms.ComboBox
    Friend WithEvents lblDefaultStatus As System.Windows.Forms.Label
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
    Friend WithEvents gbUIPlacementDesc As System.Windows.Forms.GroupBox
    Friend WithEvents chkDedicatedRibbonTabInspector As System.Windows.Forms.CheckBox
    Friend WithEvents lblExplorerWindow As System.Windows.Forms.Label
    Friend WithEvents Panel5 As System.Windows.Forms.Panel
    Friend WithEvents optExplorerRibbonLast As System.Windows.Forms.RadioButton
    Friend WithEvents optExplorerRibbonFirst As System.Windows.Forms.RadioButton
    Friend WithEvents lblnspectorWindow As System.Windows.Forms.Label
    Friend WithEvents Panel4 As System.Windows.Forms.Panel
    Friend WithEvents optInspectorRibbonLast As System.Windows.Forms.RadioButton
    Friend WithEvents optInspectorRibbonFirst As System.Windows.Forms.RadioButton
    Friend WithEvents lblRibbonRestartRequired As System.Windows.Forms.Label
    Friend WithEvents chkDedicatedRibbonTabExplorer As System.Windows.Forms.CheckBox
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
    Friend WithEvents chkContextMenuOnTop As System.Windows.Forms.CheckBox
End Class
