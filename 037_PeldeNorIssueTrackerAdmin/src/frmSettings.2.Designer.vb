Partial Class frmSettings
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmSettings))
        Me.chkUploadAttachments = New System.Windows.Forms.CheckBox
        Me.chkRemoveAttachmentsFromOutlookItem = New System.Windows.Forms.CheckBox
        Me.ckhUploadEmails = New System.Windows.Forms.CheckBox
        Me.chkRetainEmbeddedImages = New System.Windows.Forms.CheckBox
        Me.chkAutoSyncSettingsAtStartup = New System.Windows.Forms.CheckBox
        Me.chkEmbedCaseURL = New System.Windows.Forms.CheckBox
        Me.chkAllowUntag = New System.Windows.Forms.CheckBox
        Me.chkAllowPreFillOnTicketFromMail = New System.Windows.Forms.CheckBox
        Me.chkAllowOwnProblemCategoryTypeValue = New System.Windows.Forms.CheckBox
        Me.chkAllowOwnProblemStatusValue = New System.Windows.Forms.CheckBox
        Me.chkRemoveTickerURLFromOutgoingMail = New System.Windows.Forms.CheckBox
        Me.chkAddTechnicianFieldToOutlookView = New System.Windows.Forms.CheckBox
        Me.tabMain = New System.Windows.Forms.TabControl
        Me.tpGeneral = New System.Windows.Forms.TabPage
        Me.gbFields = New System.Windows.Forms.GroupBox
        Me.chkDisableAssociatedUsers = New System.Windows.Forms.CheckBox
        Me.chkDisableComment = New System.Windows.Forms.CheckBox
        Me.chkDisableCustomFields = New System.Windows.Forms.CheckBox
        Me.chkDisableSLA = New System.Windows.Forms.CheckBox
        Me.chkDisableRate = New System.Windows.Forms.CheckBox
        Me.chkDisableDueDate = New System.Windows.Forms.CheckBox
        Me.chkDisableDelete = New System.Windows.Forms.CheckBox
        Me.chkDisableResponseDate = New System.Windows.Forms.CheckBox
        Me.chkDisableType = New System.Windows.Forms.CheckBox
        Me.chkDisableCallerInfo = New System.Windows.Forms.CheckBox
        Me.chkDisableCategory = New System.Windows.Forms.CheckBox
        Me.chkDisableTechnicians = New System.Windows.Forms.CheckBox
        Me.lblMultipleTicketsPreFilling = New System.Windows.Forms.Label
        Me.cmbMultipleTicketsPreFilling = New System.Windows.Forms.ComboBox
        Me.lblMultipleTicketsPreFillingNOTE = New System.Windows.Forms.Label
        Me.lblTickets = New System.Windows.Forms.Label
        Me.chkAllowHelpdeskActionOnMultipleTickets = New System.Windows.Forms.CheckBox
        Me.chkRejectWorkflow = New System.Windows.Forms.CheckBox
        Me.gbCustomFieldsDropDownShould = New System.Windows.Forms.GroupBox
        Me.Panel5 = New System.Windows.Forms.Panel
        Me.optCustomDropDownDoNothing = New System.Windows.Forms.RadioButton
        Me.optCustomDropDownPromptMeForConfirmation = New System.Windows.Forms.RadioButton
        Me.optCustomDropDownAutoUpdateChoiceFields = New System.Windows.Forms.RadioButton
        Me.gbUpdateListCategoryDesc = New System.Windows.Forms.GroupBox
        Me.Panel4 = New System.Windows.Forms.Panel
        Me.optProblemDropDownDoNothing = New System.Windows.Forms.RadioButton
        Me.optProblemDropDownPromptMeForConfirmation = New System.Windows.Forms.RadioButton
        Me.optProblemDropDownAutoUpdateChoiceFields = New System.Windows.Forms.RadioButton
        Me.gbURLDesc = New System.Windows.Forms.GroupBox
        Me.Panel3 = New System.Windows.Forms.Panel
        Me.optEditMode = New System.Windows.Forms.RadioButton
        Me.optReadMode = New System.Windows.Forms.RadioButton
        Me.tpDefaultValues = New System.Windows.Forms.TabPage
        Me.gbDefaultStatusTicket = New System.Windows.Forms.GroupBox
        Me.Label14 = New System.Windows.Forms.Label
        Me.cboStatusSLABreach = New System.Windows.Forms.ComboBox
        Me.cboStatusDueDateLapse = New System.Windows.Forms.ComboBox
        Me.Label13 = New System.Windows.Forms.Label
        Me.cboStatusRespondByDateLapsedCase = New System.Windows.Forms.ComboBox
        Me.Label12 = New System.Windows.Forms.Label
        Me.cboStatusNewlyAssignedCase = New System.Windows.Forms.ComboBox
        Me.cboStatusNewCase = New System.Windows.Forms.ComboBox
        Me.Label11 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.lblWhenRejected = New System.Windows.Forms.Label
        Me.cboStatusRejectedTicket = New System.Windows.Forms.ComboBox
        Me.lblStatusWhenSent = New System.Windows.Forms.Label
        Me.cboStatusReplySent = New System.Windows.Forms.ComboBox
        Me.lblStatusWhenReplyReceived = New System.Windows.Forms.Label
        Me.cboStatusReplyReceived = New System.Windows.Forms.ComboBox
        Me.lblWhenReopened = New System.Windows.Forms.Label
        Me.lblWhenResolved = New System.Windows.Forms.Label
        Me.cboStatusResolvedTicket = New System.Windows.Forms.ComboBox
        Me.cboStatusReopenedTicket = New System.Windows.Forms.ComboBox
        Me.gbTicketConversation = New System.Windows.Forms.GroupBox
        Me.cbColorRejected = New System.Windows.Forms.Button
        Me.Label7 = New System.Windows.Forms.Label
        Me.cbColorReopened = New System.Windows.Forms.Button
        Me.Label15 = New System.Windows.Forms.Label
        Me.cbColorMarkResolved = New System.Windows.Forms.Button
        Me.Label10 = New System.Windows.Forms.Label
        Me.cbColorCommentAdded = New System.Windows.Forms.Button
        Me.Label8 = New System.Windows.Forms.Label
        Me.Label9 = New System.Windows.Forms.Label
        Me.cbColorAutomatedMessages = New System.Windows.Forms.Button
        Me.cbColorReplyReceivedFromCaller = New System.Windows.Forms.Button
        Me.Label4 = New System.Windows.Forms.Label
        Me.cbColorOriginalMessage = New System.Windows.Forms.Button
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.cbColorReplySendByAgents = New System.Windows.Forms.Button
        Me.chkAutoAssignTechsProblem = New System.Windows.Forms.CheckBox
        Me.chkAutoAssignTechsCompany = New System.Windows.Forms.CheckBox
        Me.tpAutomation = New System.Windows.Forms.TabPage
        Me.chkAutoReopenTicket = New System.Windows.Forms.CheckBox
        Me.chkProcessTicketsEmailsOnlyFromDomainsList = New System.Windows.Forms.CheckBox
        Me.txtCallersSharePointListContactURL = New System.Windows.Forms.TextBox
        Me.chkAutoSaveCallersInSharePointContactsList = New System.Windows.Forms.CheckBox
        Me.chkEnableCallersSharePointContactList = New System.Windows.Forms.CheckBox
        Me.chkGlobalSettingProcessedMailitem = New System.Windows.Forms.CheckBox
        Me.panelProcessedEmailsWorkflow = New System.Windows.Forms.Panel
        Me.cmdBrowse = New System.Windows.Forms.Button
        Me.txtOwnFolder = New System.Windows.Forms.TextBox
        Me.optMoveMailsToThisFolder = New System.Windows.Forms.RadioButton
        Me.optMoveMailsToSubfolder = New System.Windows.Forms.RadioButton
        Me.optMoveMailsToNone = New System.Windows.Forms.RadioButton
        Me.lblProcessedEmailsDesc = New System.Windows.Forms.Label
        Me.chkForwardEmailToTechniciansOnNewTicket = New System.Windows.Forms.CheckBox
        Me.Panel8 = New System.Windows.Forms.Panel
        Me.optSharePointCalendarActual = New System.Windows.Forms.RadioButton
        Me.optSharePointCalendarPoint = New System.Windows.Forms.RadioButton
        Me.Panel7 = New System.Windows.Forms.Panel
        Me.optTechnicianCalendarActual = New System.Windows.Forms.RadioButton
        Me.optTechnicianCalendarPoint = New System.Windows.Forms.RadioButton
        Me.txtDueDateSharePointCalendarURL = New System.Windows.Forms.TextBox
        Me.chkMaintainDueDateSchedulesInSharePointCalendar = New System.Windows.Forms.CheckBox
        Me.chkAddDueDateAppointmentToTechMailbox = New System.Windows.Forms.CheckBox
        Me.lblPermissionOnAssigner = New System.Windows.Forms.Label
        Me.cmdChooseCallersSharePointContactList = New System.Windows.Forms.Button
        Me.cmdChooseDueDateSharePointCalendar = New System.Windows.Forms.Button
        Me.tpAttachments = New System.Windows.Forms.TabPage
        Me.chkHTMLBodyOptional = New System.Windows.Forms.CheckBox
        Me.tpNotifications = New System.Windows.Forms.TabPage
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel
        Me.chkNotifySupervisorsOnTicketRejection = New System.Windows.Forms.CheckBox
        Me.chkSendReceived = New System.Windows.Forms.CheckBox
        Me.chkDontNotifySelf = New System.Windows.Forms.CheckBox
        Me.chkNotifySupervisorsReplyReceived = New System.Windows.Forms.CheckBox
        Me.chkNotifySupervisorsOnTicketCompletion = New System.Windows.Forms.CheckBox
        Me.chkNotifySupervisorsOnTicketReopening = New System.Windows.Forms.CheckBox
        Me.chkNotifyCallerNewTicket = New System.Windows.Forms.CheckBox
        Me.chkDisableNotificationToCallerIfNoTechnicianAssigned = New System.Windows.Forms.CheckBox
        Me.chkNotifyTechnicianOnDueDateLapsed = New System.Windows.Forms.CheckBox
        Me.chkNotifyTechnicianReplyReceived = New System.Windows.Forms.CheckBox
        Me.chkNotifyTechnicianOnRespondDateLapsed = New System.Windows.Forms.CheckBox
        Me.chkNotifyTechnicianOnTicketReopening = New System.Windows.Forms.CheckBox
        Me.chkNotifyTechnicianWhenAssigned = New System.Windows.Forms.CheckBox
        Me.chkNotifySupervisorsWhenAssigned = New System.Windows.Forms.CheckBox
        Me.chkNotifySupervisorsOnSLABreachDueDate = New System.Windows.Forms.CheckBox
        Me.chkNotifySupervisorsOnSLABreachRespondDate = New System.Windows.Forms.CheckBox
        Me.chNotifyTechniciansOnNewKB = New System.Windows.Forms.CheckBox
        Me.TableLayoutPanel2 = New System.Windows.Forms.TableLayoutPanel
        Me.gbDueDateLapseCheckBasedOn = New System.Windows.Forms.GroupBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.optDueDateLapsedCurrent = New System.Windows.Forms.RadioButton
        Me.lblDueDateWarning = New System.Windows.Forms.Label
        Me.cboDueDateHours = New System.Windows.Forms.ComboBox
        Me.optDueDateLapsedCustomHours = New System.Windows.Forms.RadioButton
        Me.gbRespondDateLapseCheckBasedOn = New System.Windows.Forms.GroupBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.optRespondDateLapsedCurrent = New System.Windows.Forms.RadioButton
        Me.lblRespondByDateWarning = New System.Windows.Forms.Label
        Me.cboRespondDateHours = New System.Windows.Forms.ComboBox
        Me.optRespondDateLapsedCustomHours = New System.Windows.Forms.RadioButton
        Me.chkNotifyCallerWhenTicketIsResolved = New System.Windows.Forms.CheckBox
        Me.chkNotifyCallerOnTicketRejection = New System.Windows.Forms.CheckBox
        Me.tpAssociatedUsers = New System.Windows.Forms.TabPage
        Me.chkNotifyTechnicianAlertsToAssociatedUsers = New System.Windows.Forms.CheckBox
        Me.chkNotifyCallerAlertsToAssociatedUsers = New System.Windows.Forms.CheckBox
        Me.chkAssumeCCRecipientsAsAssociatedUsers = New System.Windows.Forms.CheckBox
        Me.tpStatistics = New System.Windows.Forms.TabPage
        Me.gbCalculateRatePer = New System.Windows.Forms.GroupBox
        Me.lblHrs = New System.Windows.Forms.Label
        Me.txtTakeRateAsCustom = New System.Windows.Forms.TextBox
        Me.optTakeRateAsCustom = New System.Windows.Forms.RadioButton
        Me.optTakeRateAsDay = New System.Windows.Forms.RadioButton
        Me.optTakeRateAsHour = New System.Windows.Forms.RadioButton
        Me.gbTakeTimeSpentDesc = New System.Windows.Forms.GroupBox
        Me.optTimeSpentDays = New System.Windows.Forms.RadioButton
        Me.optTimeSpentHours = New System.Windows.Forms.RadioButton
        Me.optTimeSpentMinutes = New System.Windows.Forms.RadioButton
        Me.gbRateDesc = New System.Windows.Forms.GroupBox
        Me.Panel6 = New System.Windows.Forms.Panel
        Me.lblRateFieldMappingRequired = New System.Windows.Forms.Label
        Me.txtRateFixed = New System.Windows.Forms.TextBox
        Me.optRateFixed = New System.Windows.Forms.RadioButton
        Me.optRateTicket = New System.Windows.Forms.RadioButton
        Me.optRateProblem = New System.Windows.Forms.RadioButton
        Me.optRateTechnician = New System.Windows.Forms.RadioButton
        Me.tpForms = New System.Windows.Forms.TabPage
        Me.chkPromptToCustomizeAlertOnTicketRejection = New System.Windows.Forms.CheckBox
        Me.chkPromptToCustomizeAlertOnTicketClosure = New System.Windows.Forms.CheckBox
        Me.chkTakeCallerInfoFromReplyTo = New System.Windows.Forms.CheckBox
        Me.gbData = New System.Windows.Forms.GroupBox
        Me.Panel11 = New System.Windows.Forms.Panel
        Me.rbTTYTDDTelephoneNumber = New System.Windows.Forms.RadioButton
        Me.rbRadioTelephoneNumber = New System.Windows.Forms.RadioButton
        Me.rbPrimaryTelephoneNumber = New System.Windows.Forms.RadioButton
        Me.rbPagerNumber = New System.Windows.Forms.RadioButton
        Me.rbOtherTelephoneNumber = New System.Windows.Forms.RadioButton
        Me.rbHome2TelephoneNumber = New System.Windows.Forms.RadioButton
        Me.rbHomeTelephoneNumber = New System.Windows.Forms.RadioButton
        Me.rbHomeFaxNumber = New System.Windows.Forms.RadioButton
        Me.rbCompanyMainTelephoneNumber = New System.Windows.Forms.RadioButton
        Me.rbCarTelephoneNumber = New System.Windows.Forms.RadioButton
        Me.rbBusiness2TelephoneNumber = New System.Windows.Forms.RadioButton
        Me.rbBusinessTelephoneNumber = New System.Windows.Forms.RadioButton
        Me.rbBusinessFaxNumber = New System.Windows.Forms.RadioButton
        Me.rbAssistantTelephoneNumber = New System.Windows.Forms.RadioButton
        Me.tpUpgrade = New System.Windows.Forms.TabPage
        Me.chkDisplayMessageToMemberOnNewVersionAvailiability = New System.Windows.Forms.CheckBox
        Me.Panel9 = New System.Windows.Forms.Panel
        Me.optNone = New System.Windows.Forms.RadioButton
        Me.optNetworkShare = New System.Windows.Forms.RadioButton
        Me.optAMTSite = New System.Windows.Forms.RadioButton
        Me.optELREVANSite = New System.Windows.Forms.RadioButton
        Me.lblChooseUpgradeOption = New System.Windows.Forms.Label
        Me.lblNetworkPathUpgradeNote = New System.Windows.Forms.Label
        Me.cmdBrowseUNCPath = New System.Windows.Forms.Button
        Me.txtUNCPath = New System.Windows.Forms.TextBox
        Me.lblUNCNetworkPath = New System.Windows.Forms.Label
        Me.il = New System.Windows.Forms.ImageList(Me.components)
        Me.BrowseFolderDialog = New System.Windows.Forms.FolderBrowserDialog
        Me.OFD = New System.Windows.Forms.OpenFileDialog
        Me.lblWarning = New System.Windows.Forms.Label
        Me.cmdOK = New System.Windows.Forms.Button
        Me.cmdCancel = New System.Windows.Forms.Button
        Me.CD = New System.Windows.Forms.ColorDialog
        Me.tabMain.SuspendLayout()
        Me.tpGeneral.SuspendLayout()
        Me.gbFields.SuspendLayout()
        Me.gbCustomFieldsDropDownShould.SuspendLayout()
        Me.Panel5.SuspendLayout()
        Me.gbUpdateListCategoryDesc.SuspendLayout()
        Me.Panel4.SuspendLayout()
        Me.gbURLDesc.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.tpDefaultValues.SuspendLayout()
        Me.gbDefaultStatusTicket.SuspendLayout()
        Me.gbTicketConversation.SuspendLayout()
        Me.tpAutomation.SuspendLayout()
        Me.panelProcessedEmailsWorkflow.SuspendLayout()
        Me.Panel8.SuspendLayout()
        Me.Panel7.SuspendLayout()
        Me.tpAttachments.SuspendLayout()
        Me.tpNotifications.SuspendLayout()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.TableLayoutPanel2.SuspendLayout()
        Me.gbDueDateLapseCheckBasedOn.SuspendLayout()
        Me.gbRespondDateLapseCheckBasedOn.SuspendLayout()
        Me.tpAssociatedUsers.SuspendLayout()
        Me.tpStatistics.SuspendLayout()
        Me.gbCalculateRatePer.SuspendLayout()
        Me.gbTakeTimeSpentDesc.SuspendLayout()
        Me.gbRateDesc.SuspendLayout()
        Me.Panel6.SuspendLayout()
        Me.tpForms.SuspendLayout()
        Me.gbData.SuspendLayout()
        Me.Panel11.SuspendLayout()
        Me.tpUpgrade.SuspendLayout()
        Me.Panel9.SuspendLayout()
        Me.SuspendLayout()
        '
        'chkUploadAttachments
        '
        Me.chkUploadAttachments.AutoSize = True
        Me.chkUploadAttachments.Location = New System.Drawing.Point(3, 13)
        Me.chkUploadAttachments.Name = "chkUploadAttachments"
        Me.chkUploadAttachments.Size = New System.Drawing.Size(242, 17)
        Me.chkUploadAttachments.TabIndex = 0
        Me.chkUploadAttachments.Text = "Retain attachments in SharePoint Ticket Item"
        Me.chkUploadAttachments.UseVisualStyleBackColor = True
        '
        'chkRemoveAttachmentsFromOutlookItem
        '
        Me.chkRemoveAttachmentsFromOutlookItem.AutoSize = True
        Me.chkRemoveAttachmentsFromOutlookItem.Location = New System.Drawing.Point(27, 30)
        Me.chkRemoveAttachmentsFromOutlookItem.Name = "chkRemoveAttachmentsFromOutlookItem"
        Me.chkRemoveAttachmentsFromOutlookItem.Size = New System.Drawing.Size(289, 17)
        Me.chkRemoveAttachmentsFromOutlookItem.TabIndex = 1
        Me.chkRemoveAttachmentsFromOutlookItem.Text = "Remove attachments from processed Outlook mail item"
        Me.chkRemoveAttachmentsFromOutlookItem.UseVisualStyleBackColor = True
        '
        'ckhUploadEmails
        '
        Me.ckhUploadEmails.AutoSize = True
        Me.ckhUploadEmails.Location = New System.Drawing.Point(3, 53)
        Me.ckhUploadEmails.Name = "ckhUploadEmails"
        Me.ckhUploadEmails.Size = New System.Drawing.Size(417, 17)
        Me.ckhUploadEmails.TabIndex = 2
        Me.ckhUploadEmails.Text = "Upload Outlook mail item as MSG file attachment within the SharePoint Ticket Item" & _
            ""
        Me.ckhUploadEmails.UseVisualStyleBackColor = True
        '
        'chkRetainEmbeddedImages
        '
        Me.chkRetainEmbeddedImages.AutoSize = True
        Me.chkRetainEmbeddedImages.Location = New System.Drawing.Point(3, 72)
        Me.chkRetainEmbeddedImages.Name = "chkRetainEmbeddedImages"
        Me.chkRetainEmbeddedImages.Size = New System.Drawing.Size(266, 17)
        Me.chkRetainEmbeddedImages.TabIndex = 3
        Me.chkRetainEmbeddedImages.Text = "Retain embedded images in SharePoint Ticket item"
        Me.chkRetainEmbeddedImages.UseVisualStyleBackColor = True
        '
        'chkAutoSyncSettingsAtStartup
        '
        Me.chkAutoSyncSettingsAtStartup.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.chkAutoSyncSettingsAtStartup.Location = New System.Drawing.Point(16, 627)
        Me.chkAutoSyncSettingsAtStartup.Name = "chkAutoSyncSettingsAtStartup"
        Me.chkAutoSyncSettingsAtStartup.Size = New System.Drawing.Size(684, 22)
        Me.chkAutoSyncSettingsAtStartup.TabIndex = 4
        Me.chkAutoSyncSettingsAtStartup.Text = "Sync Issue Tracking configurations from Team Settings Data Source at Outlook Start" & _
            " Up"
        Me.chkAutoSyncSettingsAtStartup.UseVisualStyleBackColor = True
        Me.chkAutoSyncSettingsAtStartup.Visible = False
        '
        'chkEmbedCaseURL
        '
        Me.chkEmbedCaseURL.Location = New System.Drawing.Point(9, 11)
        Me.chkEmbedCaseURL.Name = "chkEmbedCaseURL"
        Me.chkEmbedCaseURL.Size = New System.Drawing.Size(795, 17)
        Me.chkEmbedCaseURL.TabIndex = 0
        Me.chkEmbedCaseURL.Text = "Embed shortcut to the SharePoint Ticket URL into the processed Outlook mail item"
        Me.chkEmbedCaseURL.UseVisualStyleBackColor = True
        '
        'chkAllowUntag
        '
        Me.chkAllowUntag.AutoSize = True
        Me.chkAllowUntag.Location = New System.Drawing.Point(6, 6)
        Me.chkAllowUntag.Name = "chkAllowUntag"
        Me.chkAllowUntag.Size = New System.Drawing.Size(341, 17)
        Me.chkAllowUntag.TabIndex = 0
        Me.chkAllowUntag.Text = "Allow Technician to Untag and reset published mail item in Outlook"
        Me.chkAllowUntag.UseVisualStyleBackColor = True
        '
        'chkAllowPreFillOnTicketFromMail
        '
        Me.chkAllowPreFillOnTicketFromMail.Location = New System.Drawing.Point(6, 28)
        Me.chkAllowPreFillOnTicketFromMail.Name = "chkAllowPreFillOnTicketFromMail"
        Me.chkAllowPreFillOnTicketFromMail.Size = New System.Drawing.Size(798, 17)
        Me.chkAllowPreFillOnTicketFromMail.TabIndex = 1
        Me.chkAllowPreFillOnTicketFromMail.Text = "Allow Technician to Pre-fill information on new Ticket generated from an email"
        Me.chkAllowPreFillOnTicketFromMail.UseVisualStyleBackColor = True
        '
        'chkAllowOwnProblemCategoryTypeValue
        '
        Me.chkAllowOwnProblemCategoryTypeValue.AutoSize = True
        Me.chkAllowOwnProblemCategoryTypeValue.Location = New System.Drawing.Point(6, 110)
        Me.chkAllowOwnProblemCategoryTypeValue.Name = "chkAllowOwnProblemCategoryTypeValue"
        Me.chkAllowOwnProblemCategoryTypeValue.Size = New System.Drawing.Size(346, 17)
        Me.chkAllowOwnProblemCategoryTypeValue.TabIndex = 6
        Me.chkAllowOwnProblemCategoryTypeValue.Text = "Allow Technician to Fill their own Problem Category and Type value"
        Me.chkAllowOwnProblemCategoryTypeValue.UseVisualStyleBackColor = True
        '
        'chkAllowOwnProblemStatusValue
        '
        Me.chkAllowOwnProblemStatusValue.AutoSize = True
        Me.chkAllowOwnProblemStatusValue.Location = New System.Drawing.Point(6, 131)
        Me.chkAllowOwnProblemStatusValue.Name = "chkAllowOwnProblemStatusValue"
        Me.chkAllowOwnProblemStatusValue.Size = New System.Drawing.Size(284, 17)
        Me.chkAllowOwnProblemStatusValue.TabIndex = 7
        Me.chkAllowOwnProblemStatusValue.Text = "Allow Technician to Fill their own Problem Status value"
        Me.chkAllowOwnProblemStatusValue.UseVisualStyleBackColor = True
        '
        'chkRemoveTickerURLFromOutgoingMail
        '
        Me.chkRemoveTickerURLFromOutgoingMail.Location = New System.Drawing.Point(9, 30)
        Me.chkRemoveTickerURLFromOutgoingMail.Name = "chkRemoveTickerURLFromOutgoingMail"
        Me.chkRemoveTickerURLFromOutgoingMail.Size = New System.Drawing.Size(795, 17)
        Me.chkRemoveTickerURLFromOutgoingMail.TabIndex = 1
        Me.chkRemoveTickerURLFromOutgoingMail.Text = "Remove embedded ticket URL in outgoing email reply"
        Me.chkRemoveTickerURLFromOutgoingMail.UseVisualStyleBackColor = True
        '
        'chkAddTechnicianFieldToOutlookView
        '
        Me.chkAddTechnicianFieldToOutlookView.Location = New System.Drawing.Point(9, 50)
        Me.chkAddTechnicianFieldToOutlookView.Name = "chkAddTechnicianFieldToOutlookView"
        Me.chkAddTechnicianFieldToOutlookView.Size = New System.Drawing.Size(795, 17)
        Me.chkAddTechnicianFieldToOutlookView.TabIndex = 2
        Me.chkAddTechnicianFieldToOutlookView.Text = "Add Technician field in the Outlook view for tracking purpose"
        Me.chkAddTechnicianFieldToOutlookView.UseVisualStyleBackColor = True
        '
        'tabMain
        '
        Me.tabMain.Controls.Add(Me.tpGeneral)
        Me.tabMain.Controls.Add(Me.tpDefaultValues)
        Me.tabMain.Controls.Add(Me.tpAutomation)
        Me.tabMain.Controls.Add(Me.tpAttachments)
        Me.tabMain.Controls.Add(Me.tpNotifications)
        Me.tabMain.Controls.Add(Me.tpAssociatedUsers)
        Me.tabMain.Controls.Add(Me.tpStatistics)
        Me.tabMain.Controls.Add(Me.tpForms)
        Me.tabMain.Controls.Add(Me.tpUpgrade)
        Me.tabMain.ImageList = Me.il
        Me.tabMain.Location = New System.Drawing.Point(3, 3)
        Me.tabMain.Name = "tabMain"
        Me.tabMain.SelectedIndex = 0
        Me.tabMain.Size = New System.Drawing.Size(841, 563)
        Me.tabMain.TabIndex = 0
        '
        'tpGeneral
        '
        Me.tpGeneral.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.tpGeneral.Controls.Add(Me.gbFields)
        Me.tpGeneral.Controls.Add(Me.lblMultipleTicketsPreFilling)
        Me.tpGeneral.Controls.Add(Me.cmbMultipleTicketsPreFilling)
        Me.tpGeneral.Controls.Add(Me.lblMultipleTicketsPreFillingNOTE)
        Me.tpGeneral.Controls.Add(Me.lblTickets)
        Me.tpGeneral.Controls.Add(Me.chkAllowHelpdeskActionOnMultipleTickets)
        Me.tpGeneral.Controls.Add(Me.chkRejectWorkflow)
        Me.tpGeneral.Controls.Add(Me.gbCustomFieldsDropDownShould)
        Me.tpGeneral.Controls.Add(Me.gbUpdateListCategoryDesc)
        Me.tpGeneral.Controls.Add(Me.gbURLDesc)
        Me.tpGeneral.Controls.Add(Me.chkAllowUntag)
        Me.tpGeneral.Controls.Add(Me.chkAllowPreFillOnTicketFromMail)
        Me.tpGeneral.Controls.Add(Me.chkAllowOwnProblemCategoryTypeValue)
        Me.tpGeneral.Controls.Add(Me.chkAllowOwnProblemStatusValue)
        Me.tpGeneral.ImageKey = "ticket"
        Me.tpGeneral.Location = New System.Drawing.Point(4, 23)
        Me.tpGeneral.Name = "tpGeneral"
        Me.tpGeneral.Padding = New System.Windows.Forms.Padding(3)
        Me.tpGeneral.Size = New System.Drawing.Size(833, 536)
        Me.tpGeneral.TabIndex = 0
        Me.tpGeneral.Text = "Tickets"
        '
        'gbFields
        '
        Me.gbFields.Controls.Add(Me.chkDisableAssociatedUsers)
        Me.gbFields.Controls.Add(Me.chkDisableComment)
        Me.gbFields.Controls.Add(Me.chkDisableCustomFields)
        Me.gbFields.Controls.Add(Me.chkDisableSLA)
        Me.gbFields.Controls.Add(Me.chkDisableRate)
        Me.gbFields.Controls.Add(Me.chkDisableDueDate)
        Me.gbFields.Controls.Add(Me.chkDisableDelete)
        Me.gbFields.Controls.Add(Me.chkDisableResponseDate)
        Me.gbFields.Controls.Add(Me.chkDisableType)
        Me.gbFields.Controls.Add(Me.chkDisableCallerInfo)
        Me.gbFields.Controls.Add(Me.chkDisableCategory)
        Me.gbFields.Controls.Add(Me.chkDisableTechnicians)
        Me.gbFields.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.gbFields.Location = New System.Drawing.Point(9, 208)
        Me.gbFields.Name = "gbFields"
        Me.gbFields.Size = New System.Drawing.Size(806, 122)
        Me.gbFields.TabIndex = 10
        Me.gbFields.TabStop = False
        Me.gbFields.Text = "When editing an existing ticket in Outlook, disable the following fields for non-" & _
            "admin technicians"
        '
        'chkDisableAssociatedUsers
        '
        Me.chkDisableAssociatedUsers.Location = New System.Drawing.Point(560, 92)
        Me.chkDisableAssociatedUsers.Name = "chkDisableAssociatedUsers"
        Me.chkDisableAssociatedUsers.Size = New System.Drawing.Size(240, 17)
        Me.chkDisableAssociatedUsers.TabIndex = 11
        Me.chkDisableAssociatedUsers.Text = "Associated Users"
        Me.chkDisableAssociatedUsers.UseVisualStyleBackColor = True
        '
        'chkDisableComment
        '
        Me.chkDisableComment.Location = New System.Drawing.Point(17, 23)
        Me.chkDisableComment.Name = "chkDisableComment"
        Me.chkDisableComment.Size = New System.Drawing.Size(264, 17)
        Me.chkDisableComment.TabIndex = 0
        Me.chkDisableComment.Text = "Issue Conversation"
        Me.chkDisableComment.UseVisualStyleBackColor = True
        '
        'chkDisableCustomFields
        '
        Me.chkDisableCustomFields.Location = New System.Drawing.Point(560, 69)
        Me.chkDisableCustomFields.Name = "chkDisableCustomFields"
        Me.chkDisableCustomFields.Size = New System.Drawing.Size(240, 17)
        Me.chkDisableCustomFields.TabIndex = 8
        Me.chkDisableCustomFields.Text = "Custom Fields"
        Me.chkDisableCustomFields.UseVisualStyleBackColor = True
        '
        'chkDisableSLA
        '
        Me.chkDisableSLA.Location = New System.Drawing.Point(17, 46)
        Me.chkDisableSLA.Name = "chkDisableSLA"
        Me.chkDisableSLA.Size = New System.Drawing.Size(264, 17)
        Me.chkDisableSLA.TabIndex = 3
        Me.chkDisableSLA.Text = "Service Level"
        Me.chkDisableSLA.UseVisualStyleBackColor = True
        '
        'chkDisableRate
        '
        Me.chkDisableRate.Location = New System.Drawing.Point(560, 46)
        Me.chkDisableRate.Name = "chkDisableRate"
        Me.chkDisableRate.Size = New System.Drawing.Size(240, 17)
        Me.chkDisableRate.TabIndex = 5
        Me.chkDisableRate.Text = "Rate"
        Me.chkDisableRate.UseVisualStyleBackColor = True
        '
        'chkDisableDueDate
        '
        Me.chkDisableDueDate.Location = New System.Drawing.Point(17, 69)
        Me.chkDisableDueDate.Name = "chkDisableDueDate"
        Me.chkDisableDueDate.Size = New System.Drawing.Size(264, 17)
        Me.chkDisableDueDate.TabIndex = 6
        Me.chkDisableDueDate.Text = "Due Date"
        Me.chkDisableDueDate.UseVisualStyleBackColor = True
        '
        'chkDisableDelete
        '
        Me.chkDisableDelete.Location = New System.Drawing.Point(560, 23)
        Me.chkDisableDelete.Name = "chkDisableDelete"
        Me.chkDisableDelete.Size = New System.Drawing.Size(240, 17)
        Me.chkDisableDelete.TabIndex = 2
        Me.chkDisableDelete.Text = "Delete button"
        Me.chkDisableDelete.UseVisualStyleBackColor = True
        '
        'chkDisableResponseDate
        '
        Me.chkDisableResponseDate.Location = New System.Drawing.Point(17, 92)
        Me.chkDisableResponseDate.Name = "chkDisableResponseDate"
        Me.chkDisableResponseDate.Size = New System.Drawing.Size(264, 17)
        Me.chkDisableResponseDate.TabIndex = 9
        Me.chkDisableResponseDate.Text = "Response Date"
        Me.chkDisableResponseDate.UseVisualStyleBackColor = True
        '
        'chkDisableType
        '
        Me.chkDisableType.Location = New System.Drawing.Point(300, 92)
        Me.chkDisableType.Name = "chkDisableType"
        Me.chkDisableType.Size = New System.Drawing.Size(240, 17)
        Me.chkDisableType.TabIndex = 10
        Me.chkDisableType.Text = "Problem Type"
        Me.chkDisableType.UseVisualStyleBackColor = True
        '
        'chkDisableCallerInfo
        '
        Me.chkDisableCallerInfo.Location = New System.Drawing.Point(300, 23)
        Me.chkDisableCallerInfo.Name = "chkDisableCallerInfo"
        Me.chkDisableCallerInfo.Size = New System.Drawing.Size(240, 17)
        Me.chkDisableCallerInfo.TabIndex = 1
        Me.chkDisableCallerInfo.Text = "Caller Info"
        Me.chkDisableCallerInfo.UseVisualStyleBackColor = True
        '
        'chkDisableCategory
        '
        Me.chkDisableCategory.Location = New System.Drawing.Point(300, 69)
        Me.chkDisableCategory.Name = "chkDisableCategory"
        Me.chkDisableCategory.Size = New System.Drawing.Size(240, 17)
        Me.chkDisableCategory.TabIndex = 7
        Me.chkDisableCategory.Text = "Problem Category"
        Me.chkDisableCategory.UseVisualStyleBackColor = True
        '
        'chkDisableTechnicians
        '
        Me.chkDisableTechnicians.Location = New System.Drawing.Point(300, 46)
        Me.chkDisableTechnicians.Name = "chkDisableTechnicians"
        Me.chkDisableTechnicians.Size = New System.Drawing.Size(240, 17)
        Me.chkDisableTechnicians.TabIndex = 4
        Me.chkDisableTechnicians.Text = "Assigned Technicians"
        Me.chkDisableTechnicians.UseVisualStyleBackColor = True
        '
        'lblMultipleTicketsPreFilling
        '
        Me.lblMultipleTicketsPreFilling.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMultipleTicketsPreFilling.Location = New System.Drawing.Point(25, 47)
        Me.lblMultipleTicketsPreFilling.Name = "lblMultipleTicketsPreFilling"
        Me.lblMultipleTicketsPreFilling.Size = New System.Drawing.Size(790, 18)
        Me.lblMultipleTicketsPreFilling.TabIndex = 2
        Me.lblMultipleTicketsPreFilling.Text = "When raising tickets from multiple emails, allow prefilling on ticket form on upt" & _
            "o"
        Me.lblMultipleTicketsPreFilling.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cmbMultipleTicketsPreFilling
        '
        Me.cmbMultipleTicketsPreFilling.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.cmbMultipleTicketsPreFilling.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cmbMultipleTicketsPreFilling.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbMultipleTicketsPreFilling.FormattingEnabled = True
        Me.cmbMultipleTicketsPreFilling.Location = New System.Drawing.Point(28, 68)
        Me.cmbMultipleTicketsPreFilling.Name = "cmbMultipleTicketsPreFilling"
        Me.cmbMultipleTicketsPreFilling.Size = New System.Drawing.Size(86, 21)
        Me.cmbMultipleTicketsPreFilling.TabIndex = 3
        '
        'lblMultipleTicketsPreFillingNOTE
        '
        Me.lblMultipleTicketsPreFillingNOTE.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMultipleTicketsPreFillingNOTE.ForeColor = System.Drawing.Color.Green
        Me.lblMultipleTicketsPreFillingNOTE.Location = New System.Drawing.Point(229, 71)
        Me.lblMultipleTicketsPreFillingNOTE.Name = "lblMultipleTicketsPreFillingNOTE"
        Me.lblMultipleTicketsPreFillingNOTE.Size = New System.Drawing.Size(598, 28)
        Me.lblMultipleTicketsPreFillingNOTE.TabIndex = 5
        Me.lblMultipleTicketsPreFillingNOTE.Text = "NOTE: Tickets that fall above the specified limit will be raised directly to Shar" & _
            "ePoint"
        '
        'lblTickets
        '
        Me.lblTickets.AutoSize = True
        Me.lblTickets.Location = New System.Drawing.Point(120, 71)
        Me.lblTickets.Name = "lblTickets"
        Me.lblTickets.Size = New System.Drawing.Size(40, 13)
        Me.lblTickets.TabIndex = 4
        Me.lblTickets.Text = "Tickets"
        '
        'chkAllowHelpdeskActionOnMultipleTickets
        '
        Me.chkAllowHelpdeskActionOnMultipleTickets.Location = New System.Drawing.Point(6, 173)
        Me.chkAllowHelpdeskActionOnMultipleTickets.Name = "chkAllowHelpdeskActionOnMultipleTickets"
        Me.chkAllowHelpdeskActionOnMultipleTickets.Size = New System.Drawing.Size(821, 17)
        Me.chkAllowHelpdeskActionOnMultipleTickets.TabIndex = 9
        Me.chkAllowHelpdeskActionOnMultipleTickets.Text = "Allow helpdesk action workflow on multiple selected tickets in Search panel"
        Me.chkAllowHelpdeskActionOnMultipleTickets.UseVisualStyleBackColor = True
        '
        'chkRejectWorkflow
        '
        Me.chkRejectWorkflow.AutoSize = True
        Me.chkRejectWorkflow.Location = New System.Drawing.Point(6, 152)
        Me.chkRejectWorkflow.Name = "chkRejectWorkflow"
        Me.chkRejectWorkflow.Size = New System.Drawing.Size(202, 17)
        Me.chkRejectWorkflow.TabIndex = 8
        Me.chkRejectWorkflow.Text = "Allow 'Reject Workflow' in ticket form"
        Me.chkRejectWorkflow.UseVisualStyleBackColor = True
        '
        'gbCustomFieldsDropDownShould
        '
        Me.gbCustomFieldsDropDownShould.Controls.Add(Me.Panel5)
        Me.gbCustomFieldsDropDownShould.Location = New System.Drawing.Point(9, 480)
        Me.gbCustomFieldsDropDownShould.Name = "gbCustomFieldsDropDownShould"
        Me.gbCustomFieldsDropDownShould.Size = New System.Drawing.Size(806, 47)
        Me.gbCustomFieldsDropDownShould.TabIndex = 13
        Me.gbCustomFieldsDropDownShould.TabStop = False
        Me.gbCustomFieldsDropDownShould.Text = "Changes in drop-down list of custom fields should:"
        '
        'Panel5
        '
        Me.Panel5.Controls.Add(Me.optCustomDropDownDoNothing)
        Me.Panel5.Controls.Add(Me.optCustomDropDownPromptMeForConfirmation)
        Me.Panel5.Controls.Add(Me.optCustomDropDownAutoUpdateChoiceFields)
        Me.Panel5.Location = New System.Drawing.Point(6, 12)
        Me.Panel5.Name = "Panel5"
        Me.Panel5.Size = New System.Drawing.Size(776, 29)
        Me.Panel5.TabIndex = 0
        '
        'optCustomDropDownDoNothing
        '
        Me.optCustomDropDownDoNothing.AutoSize = True
        Me.optCustomDropDownDoNothing.Location = New System.Drawing.Point(554, 8)
        Me.optCustomDropDownDoNothing.Name = "optCustomDropDownDoNothing"
        Me.optCustomDropDownDoNothing.Size = New System.Drawing.Size(78, 17)
        Me.optCustomDropDownDoNothing.TabIndex = 2
        Me.optCustomDropDownDoNothing.TabStop = True
        Me.optCustomDropDownDoNothing.Text = "Do Nothing"
        Me.optCustomDropDownDoNothing.UseVisualStyleBackColor = True
        '
        'optCustomDropDownPromptMeForConfirmation
        '
        Me.optCustomDropDownPromptMeForConfirmation.AutoSize = True
        Me.optCustomDropDownPromptMeForConfirmation.Location = New System.Drawing.Point(294, 8)
        Me.optCustomDropDownPromptMeForConfirmation.Name = "optCustomDropDownPromptMeForConfirmation"
        Me.optCustomDropDownPromptMeForConfirmation.Size = New System.Drawing.Size(157, 17)
        Me.optCustomDropDownPromptMeForConfirmation.TabIndex = 1
        Me.optCustomDropDownPromptMeForConfirmation.TabStop = True
        Me.optCustomDropDownPromptMeForConfirmation.Text = "Prompt Me for Confirmation"
        Me.optCustomDropDownPromptMeForConfirmation.UseVisualStyleBackColor = True
        '
        'optCustomDropDownAutoUpdateChoiceFields
        '
        Me.optCustomDropDownAutoUpdateChoiceFields.AutoSize = True
        Me.optCustomDropDownAutoUpdateChoiceFields.Location = New System.Drawing.Point(5, 8)
        Me.optCustomDropDownAutoUpdateChoiceFields.Name = "optCustomDropDownAutoUpdateChoiceFields"
        Me.optCustomDropDownAutoUpdateChoiceFields.Size = New System.Drawing.Size(163, 17)
        Me.optCustomDropDownAutoUpdateChoiceFields.TabIndex = 0
        Me.optCustomDropDownAutoUpdateChoiceFields.TabStop = True
        Me.optCustomDropDownAutoUpdateChoiceFields.Text = "Auto-Update SharePoint lists"
        Me.optCustomDropDownAutoUpdateChoiceFields.UseVisualStyleBackColor = True
        '
        'gbUpdateListCategoryDesc
        '
        Me.gbUpdateListCategoryDesc.Controls.Add(Me.Panel4)
        Me.gbUpdateListCategoryDesc.Location = New System.Drawing.Point(9, 412)
        Me.gbUpdateListCategoryDesc.Name = "gbUpdateListCategoryDesc"
        Me.gbUpdateListCategoryDesc.Size = New System.Drawing.Size(806, 54)
        Me.gbUpdateListCategoryDesc.TabIndex = 12
        Me.gbUpdateListCategoryDesc.TabStop = False
        Me.gbUpdateListCategoryDesc.Text = "Changes in drop-down list of Problem Category, Type, Status or SLA should:"
        '
        'Panel4
        '
        Me.Panel4.Controls.Add(Me.optProblemDropDownDoNothing)
        Me.Panel4.Controls.Add(Me.optProblemDropDownPromptMeForConfirmation)
        Me.Panel4.Controls.Add(Me.optProblemDropDownAutoUpdateChoiceFields)
        Me.Panel4.Location = New System.Drawing.Point(6, 20)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(776, 28)
        Me.Panel4.TabIndex = 0
        '
        'optProblemDropDownDoNothing
        '
        Me.optProblemDropDownDoNothing.AutoSize = True
        Me.optProblemDropDownDoNothing.Location = New System.Drawing.Point(554, 3)
        Me.optProblemDropDownDoNothing.Name = "optProblemDropDownDoNothing"
        Me.optProblemDropDownDoNothing.Size = New System.Drawing.Size(78, 17)
        Me.optProblemDropDownDoNothing.TabIndex = 2
        Me.optProblemDropDownDoNothing.TabStop = True
        Me.optProblemDropDownDoNothing.Text = "Do Nothing"
        Me.optProblemDropDownDoNothing.UseVisualStyleBackColor = True
        '
        'optProblemDropDownPromptMeForConfirmation
        '
        Me.optProblemDropDownPromptMeForConfirmation.AutoSize = True
        Me.optProblemDropDownPromptMeForConfirmation.Location = New System.Drawing.Point(294, 3)
        Me.optProblemDropDownPromptMeForConfirmation.Name = "optProblemDropDownPromptMeForConfirmation"
        Me.optProblemDropDownPromptMeForConfirmation.Size = New System.Drawing.Size(157, 17)
        Me.optProblemDropDownPromptMeForConfirmation.TabIndex = 1
        Me.optProblemDropDownPromptMeForConfirmation.TabStop = True
        Me.optProblemDropDownPromptMeForConfirmation.Text = "Prompt Me for Confirmation"
        Me.optProblemDropDownPromptMeForConfirmation.UseVisualStyleBackColor = True
        '
        'optProblemDropDownAutoUpdateChoiceFields
        '
        Me.optProblemDropDownAutoUpdateChoiceFields.AutoSize = True
        Me.optProblemDropDownAutoUpdateChoiceFields.Location = New System.Drawing.Point(3, 3)
        Me.optProblemDropDownAutoUpdateChoiceFields.Name = "optProblemDropDownAutoUpdateChoiceFields"
        Me.optProblemDropDownAutoUpdateChoiceFields.Size = New System.Drawing.Size(163, 17)
        Me.optProblemDropDownAutoUpdateChoiceFields.TabIndex = 0
        Me.optProblemDropDownAutoUpdateChoiceFields.TabStop = True
        Me.optProblemDropDownAutoUpdateChoiceFields.Text = "Auto-Update SharePoint lists"
        Me.optProblemDropDownAutoUpdateChoiceFields.UseVisualStyleBackColor = True
        '
        'gbURLDesc
        '
        Me.gbURLDesc.Controls.Add(Me.Panel3)
        Me.gbURLDesc.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.gbURLDesc.Location = New System.Drawing.Point(9, 357)
        Me.gbURLDesc.Name = "gbURLDesc"
        Me.gbURLDesc.Size = New System.Drawing.Size(806, 40)
        Me.gbURLDesc.TabIndex = 11
        Me.gbURLDesc.TabStop = False
        Me.gbURLDesc.Text = "Clicking the URL or Button in Email opens the SharePoint Ticket in:"
        '
        'Panel3
        '
        Me.Panel3.Controls.Add(Me.optEditMode)
        Me.Panel3.Controls.Add(Me.optReadMode)
        Me.Panel3.Location = New System.Drawing.Point(6, 14)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(776, 22)
        Me.Panel3.TabIndex = 0
        '
        'optEditMode
        '
        Me.optEditMode.AutoSize = True
        Me.optEditMode.Location = New System.Drawing.Point(294, 3)
        Me.optEditMode.Name = "optEditMode"
        Me.optEditMode.Size = New System.Drawing.Size(72, 17)
        Me.optEditMode.TabIndex = 1
        Me.optEditMode.TabStop = True
        Me.optEditMode.Text = "Edit Mode"
        Me.optEditMode.UseVisualStyleBackColor = True
        '
        'optReadMode
        '
        Me.optReadMode.AutoSize = True
        Me.optReadMode.Location = New System.Drawing.Point(4, 3)
        Me.optReadMode.Name = "optReadMode"
        Me.optReadMode.Size = New System.Drawing.Size(79, 17)
        Me.optReadMode.TabIndex = 0
        Me.optReadMode.TabStop = True
        Me.optReadMode.Text = "Read Mode"
        Me.optReadMode.UseVisualStyleBackColor = True
        '
        'tpDefaultValues
        '
        Me.tpDefaultValues.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.tpDefaultValues.Controls.Add(Me.gbDefaultStatusTicket)
        Me.tpDefaultValues.Controls.Add(Me.gbTicketConversation)
        Me.tpDefaultValues.Controls.Add(Me.chkAutoAssignTechsProblem)
        Me.tpDefaultValues.Controls.Add(Me.chkAutoAssignTechsCompany)
        Me.tpDefaultValues.ImageKey = "default"
        Me.tpDefaultValues.Location = New System.Drawing.Point(4, 23)
        Me.tpDefaultValues.Name = "tpDefaultValues"
        Me.tpDefaultValues.Size = New System.Drawing.Size(833, 536)
        Me.tpDefaultValues.TabIndex = 10
        Me.tpDefaultValues.Text = "Default Values"
        '
        'gbDefaultStatusTicket
        '
        Me.gbDefaultStatusTicket.Controls.Add(Me.Label14)
        Me.gbDefaultStatusTicket.Controls.Add(Me.cboStatusSLABreach)
        Me.gbDefaultStatusTicket.Controls.Add(Me.cboStatusDueDateLapse)
        Me.gbDefaultStatusTicket.Controls.Add(Me.Label13)
        Me.gbDefaultStatusTicket.Controls.Add(Me.cboStatusRespondByDateLapsedCase)
        Me.gbDefaultStatusTicket.Controls.Add(Me.Label12)
        Me.gbDefaultStatusTicket.Controls.Add(Me.cboStatusNewlyAssignedCase)
        Me.gbDefaultStatusTicket.Controls.Add(Me.cboStatusNewCase)
        Me.gbDefaultStatusTicket.Controls.Add(Me.Label11)
        Me.gbDefaultStatusTicket.Controls.Add(Me.Label3)
        Me.gbDefaultStatusTicket.Controls.Add(Me.lblWhenRejected)
        Me.gbDefaultStatusTicket.Controls.Add(Me.cboStatusRejectedTicket)
        Me.gbDefaultStatusTicket.Controls.Add(Me.lblStatusWhenSent)
        Me.gbDefaultStatusTicket.Controls.Add(Me.cboStatusReplySent)
        Me.gbDefaultStatusTicket.Controls.Add(Me.lblStatusWhenReplyReceived)
        Me.gbDefaultStatusTicket.Controls.Add(Me.cboStatusReplyReceived)
        Me.gbDefaultStatusTicket.Controls.Add(Me.lblWhenReopened)
        Me.gbDefaultStatusTicket.Controls.Add(Me.lblWhenResolved)
        Me.gbDefaultStatusTicket.Controls.Add(Me.cboStatusResolvedTicket)
        Me.gbDefaultStatusTicket.Controls.Add(Me.cboStatusReopenedTicket)
        Me.gbDefaultStatusTicket.Location = New System.Drawing.Point(5, 3)
        Me.gbDefaultStatusTicket.Name = "gbDefaultStatusTicket"
        Me.gbDefaultStatusTicket.Size = New System.Drawing.Size(459, 338)
        Me.gbDefaultStatusTicket.TabIndex = 0
        Me.gbDefaultStatusTicket.TabStop = False
        Me.gbDefaultStatusTicket.Text = "Default Status of Ticket"
        '
        'Label14
        '
        Me.Label14.Location = New System.Drawing.Point(4, 179)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(236, 24)
        Me.Label14.TabIndex = 23
        Me.Label14.Text = "When SLA is breached"
        Me.Label14.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cboStatusSLABreach
        '
        Me.cboStatusSLABreach.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.cboStatusSLABreach.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cboStatusSLABreach.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboStatusSLABreach.FormattingEnabled = True
        Me.cboStatusSLABreach.Location = New System.Drawing.Point(271, 182)
        Me.cboStatusSLABreach.Name = "cboStatusSLABreach"
        Me.cboStatusSLABreach.Size = New System.Drawing.Size(175, 21)
        Me.cboStatusSLABreach.TabIndex = 24
        '
        'cboStatusDueDateLapse
        '
        Me.cboStatusDueDateLapse.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboStatusDueDateLapse.FormattingEnabled = True
        Me.cboStatusDueDateLapse.Location = New System.Drawing.Point(271, 155)
        Me.cboStatusDueDateLapse.Name = "cboStatusDueDateLapse"
        Me.cboStatusDueDateLapse.Size = New System.Drawing.Size(175, 21)
        Me.cboStatusDueDateLapse.TabIndex = 22
        '
        'Label13
        '
        Me.Label13.Location = New System.Drawing.Point(4, 152)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(261, 24)
        Me.Label13.TabIndex = 21
        Me.Label13.Text = "When Due Date Lapse"
        Me.Label13.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cboStatusRespondByDateLapsedCase
        '
        Me.cboStatusRespondByDateLapsedCase.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboStatusRespondByDateLapsedCase.FormattingEnabled = True
        Me.cboStatusRespondByDateLapsedCase.Location = New System.Drawing.Point(271, 128)
        Me.cboStatusRespondByDateLapsedCase.Name = "cboStatusRespondByDateLapsedCase"
        Me.cboStatusRespondByDateLapsedCase.Size = New System.Drawing.Size(175, 21)
        Me.cboStatusRespondByDateLapsedCase.TabIndex = 20
        '
        'Label12
        '
        Me.Label12.Location = New System.Drawing.Point(4, 125)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(261, 24)
        Me.Label12.TabIndex = 19
        Me.Label12.Text = "When Respond Date Lapse"
        Me.Label12.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cboStatusNewlyAssignedCase
        '
        Me.cboStatusNewlyAssignedCase.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboStatusNewlyAssignedCase.FormattingEnabled = True
        Me.cboStatusNewlyAssignedCase.Location = New System.Drawing.Point(271, 47)
        Me.cboStatusNewlyAssignedCase.Name = "cboStatusNewlyAssignedCase"
        Me.cboStatusNewlyAssignedCase.Size = New System.Drawing.Size(175, 21)
        Me.cboStatusNewlyAssignedCase.TabIndex = 18
        '
        'cboStatusNewCase
        '
        Me.cboStatusNewCase.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboStatusNewCase.FormattingEnabled = True
        Me.cboStatusNewCase.Location = New System.Drawing.Point(271, 20)
        Me.cboStatusNewCase.Name = "cboStatusNewCase"
        Me.cboStatusNewCase.Size = New System.Drawing.Size(175, 21)
        Me.cboStatusNewCase.TabIndex = 12
        '
        'Label11
        '
        Me.Label11.Location = New System.Drawing.Point(4, 44)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(261, 24)
        Me.Label11.TabIndex = 11
        Me.Label11.Text = "When Assigned"
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(4, 17)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(261, 24)
        Me.Label3.TabIndex = 10
        Me.Label3.Text = "When Generated"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblWhenRejected
        '
        Me.lblWhenRejected.Location = New System.Drawing.Point(4, 263)
        Me.lblWhenRejected.Name = "lblWhenRejected"
        Me.lblWhenRejected.Size = New System.Drawing.Size(236, 21)
        Me.lblWhenRejected.TabIndex = 8
        Me.lblWhenRejected.Text = "When Rejected"
        Me.lblWhenRejected.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cboStatusRejectedTicket
        '
        Me.cboStatusRejectedTicket.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.cboStatusRejectedTicket.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cboStatusRejectedTicket.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboStatusRejectedTicket.FormattingEnabled = True
        Me.cboStatusRejectedTicket.Location = New System.Drawing.Point(271, 263)
        Me.cboStatusRejectedTicket.Name = "cboStatusRejectedTicket"
        Me.cboStatusRejectedTicket.Size = New System.Drawing.Size(175, 21)
        Me.cboStatusRejectedTicket.TabIndex = 9
        '
        'lblStatusWhenSent
        '
        Me.lblStatusWhenSent.Location = New System.Drawing.Point(4, 74)
        Me.lblStatusWhenSent.Name = "lblStatusWhenSent"
        Me.lblStatusWhenSent.Size = New System.Drawing.Size(236, 21)
        Me.lblStatusWhenSent.TabIndex = 6
        Me.lblStatusWhenSent.Text = "When Reply Sent"
        Me.lblStatusWhenSent.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cboStatusReplySent
        '
        Me.cboStatusReplySent.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.cboStatusReplySent.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cboStatusReplySent.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboStatusReplySent.FormattingEnabled = True
        Me.cboStatusReplySent.Location = New System.Drawing.Point(271, 74)
        Me.cboStatusReplySent.Name = "cboStatusReplySent"
        Me.cboStatusReplySent.Size = New System.Drawing.Size(175, 21)
        Me.cboStatusReplySent.TabIndex = 7
        '
        'lblStatusWhenReplyReceived
        '
        Me.lblStatusWhenReplyReceived.Location = New System.Drawing.Point(4, 101)
        Me.lblStatusWhenReplyReceived.Name = "lblStatusWhenReplyReceived"
        Me.lblStatusWhenReplyReceived.Size = New System.Drawing.Size(236, 21)
        Me.lblStatusWhenReplyReceived.TabIndex = 2
        Me.lblStatusWhenReplyReceived.Text = "When Reply Received"
        Me.lblStatusWhenReplyReceived.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cboStatusReplyReceived
        '
        Me.cboStatusReplyReceived.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.cboStatusReplyReceived.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cboStatusReplyReceived.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboStatusReplyReceived.FormattingEnabled = True
        Me.cboStatusReplyReceived.Location = New System.Drawing.Point(271, 101)
        Me.cboStatusReplyReceived.Name = "cboStatusReplyReceived"
        Me.cboStatusReplyReceived.Size = New System.Drawing.Size(175, 21)
        Me.cboStatusReplyReceived.TabIndex = 3
        '
        'lblWhenReopened
        '
        Me.lblWhenReopened.Location = New System.Drawing.Point(4, 236)
        Me.lblWhenReopened.Name = "lblWhenReopened"
        Me.lblWhenReopened.Size = New System.Drawing.Size(236, 21)
        Me.lblWhenReopened.TabIndex = 4
        Me.lblWhenReopened.Text = "When Re-Opened"
        Me.lblWhenReopened.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblWhenResolved
        '
        Me.lblWhenResolved.Location = New System.Drawing.Point(4, 206)
        Me.lblWhenResolved.Name = "lblWhenResolved"
        Me.lblWhenResolved.Size = New System.Drawing.Size(236, 24)
        Me.lblWhenResolved.TabIndex = 0
        Me.lblWhenResolved.Text = "When Resolved"
        Me.lblWhenResolved.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cboStatusResolvedTicket
        '
        Me.cboStatusResolvedTicket.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.cboStatusResolvedTicket.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cboStatusResolvedTicket.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboStatusResolvedTicket.FormattingEnabled = True
        Me.cboStatusResolvedTicket.Location = New System.Drawing.Point(271, 209)
        Me.cboStatusResolvedTicket.Name = "cboStatusResolvedTicket"
        Me.cboStatusResolvedTicket.Size = New System.Drawing.Size(175, 21)
        Me.cboStatusResolvedTicket.TabIndex = 1
        '
        'cboStatusReopenedTicket
        '
        Me.cboStatusReopenedTicket.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.cboStatusReopenedTicket.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cboStatusReopenedTicket.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboStatusReopenedTicket.FormattingEnabled = True
        Me.cboStatusReopenedTicket.Location = New System.Drawing.Point(271, 236)
        Me.cboStatusReopenedTicket.Name = "cboStatusReopenedTicket"
        Me.cboStatusReopenedTicket.Size = New System.Drawing.Size(175, 21)
        Me.cboStatusReopenedTicket.TabIndex = 5
        '
        'gbTicketConversation
        '
        Me.gbTicketConversation.Controls.Add(Me.cbColorRejected)
        Me.gbTicketConversation.Controls.Add(Me.Label7)
        Me.gbTicketConversation.Controls.Add(Me.cbColorReopened)
        Me.gbTicketConversation.Controls.Add(Me.Label15)
        Me.gbTicketConversation.Controls.Add(Me.cbColorMarkResolved)
        Me.gbTicketConversation.Controls.Add(Me.Label10)
        Me.gbTicketConversation.Controls.Add(Me.cbColorCommentAdded)
        Me.gbTicketConversation.Controls.Add(Me.Label8)
        Me.gbTicketConversation.Controls.Add(Me.Label9)
        Me.gbTicketConversation.Controls.Add(Me.cbColorAutomatedMessages)
        Me.gbTicketConversation.Controls.Add(Me.cbColorReplyReceivedFromCaller)
        Me.gbTicketConversation.Controls.Add(Me.Label4)
        Me.gbTicketConversation.Controls.Add(Me.cbColorOriginalMessage)
        Me.gbTicketConversation.Controls.Add(Me.Label5)
        Me.gbTicketConversation.Controls.Add(Me.Label6)
        Me.gbTicketConversation.Controls.Add(Me.cbColorReplySendByAgents)
        Me.gbTicketConversation.Location = New System.Drawing.Point(470, 3)
        Me.gbTicketConversation.Name = "gbTicketConversation"
        Me.gbTicketConversation.Size = New System.Drawing.Size(358, 338)
        Me.gbTicketConversation.TabIndex = 1
        Me.gbTicketConversation.TabStop = False
        Me.gbTicketConversation.Text = "Customize the background color of the conversation headers"
        '
        'cbColorRejected
        '
        Me.cbColorRejected.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.cbColorRejected.Location = New System.Drawing.Point(244, 270)
        Me.cbColorRejected.Name = "cbColorRejected"
        Me.cbColorRejected.Size = New System.Drawing.Size(101, 22)
        Me.cbColorRejected.TabIndex = 39
        Me.cbColorRejected.Text = "Click"
        Me.cbColorRejected.UseVisualStyleBackColor = False
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(22, 271)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(50, 13)
        Me.Label7.TabIndex = 38
        Me.Label7.Text = "Rejected"
        '
        'cbColorReopened
        '
        Me.cbColorReopened.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.cbColorReopened.Location = New System.Drawing.Point(244, 234)
        Me.cbColorReopened.Name = "cbColorReopened"
        Me.cbColorReopened.Size = New System.Drawing.Size(101, 22)
        Me.cbColorReopened.TabIndex = 37
        Me.cbColorReopened.Text = "Click"
        Me.cbColorReopened.UseVisualStyleBackColor = False
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Location = New System.Drawing.Point(22, 234)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(56, 13)
        Me.Label15.TabIndex = 36
        Me.Label15.Text = "Reopened"
        '
        'cbColorMarkResolved
        '
        Me.cbColorMarkResolved.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.cbColorMarkResolved.Location = New System.Drawing.Point(244, 200)
        Me.cbColorMarkResolved.Name = "cbColorMarkResolved"
        Me.cbColorMarkResolved.Size = New System.Drawing.Size(101, 22)
        Me.cbColorMarkResolved.TabIndex = 35
        Me.cbColorMarkResolved.Text = "Click"
        Me.cbColorMarkResolved.UseVisualStyleBackColor = False
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(22, 200)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(77, 13)
        Me.Label10.TabIndex = 34
        Me.Label10.Text = "Mark Resolved"
        '
        'cbColorCommentAdded
        '
        Me.cbColorCommentAdded.BackColor = System.Drawing.Color.Silver
        Me.cbColorCommentAdded.Location = New System.Drawing.Point(244, 164)
        Me.cbColorCommentAdded.Name = "cbColorCommentAdded"
        Me.cbColorCommentAdded.Size = New System.Drawing.Size(101, 22)
        Me.cbColorCommentAdded.TabIndex = 33
        Me.cbColorCommentAdded.Text = "Click"
        Me.cbColorCommentAdded.UseVisualStyleBackColor = False
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(19, 131)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(110, 13)
        Me.Label8.TabIndex = 30
        Me.Label8.Text = "Automated Messages"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(19, 164)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(86, 13)
        Me.Label9.TabIndex = 31
        Me.Label9.Text = "Comment Added"
        '
        'cbColorAutomatedMessages
        '
        Me.cbColorAutomatedMessages.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(204, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.cbColorAutomatedMessages.Location = New System.Drawing.Point(244, 130)
        Me.cbColorAutomatedMessages.Name = "cbColorAutomatedMessages"
        Me.cbColorAutomatedMessages.Size = New System.Drawing.Size(101, 22)
        Me.cbColorAutomatedMessages.TabIndex = 32
        Me.cbColorAutomatedMessages.Text = "Click"
        Me.cbColorAutomatedMessages.UseVisualStyleBackColor = False
        '
        'cbColorReplyReceivedFromCaller
        '
        Me.cbColorReplyReceivedFromCaller.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(102, Byte), Integer))
        Me.cbColorReplyReceivedFromCaller.Location = New System.Drawing.Point(244, 94)
        Me.cbColorReplyReceivedFromCaller.Name = "cbColorReplyReceivedFromCaller"
        Me.cbColorReplyReceivedFromCaller.Size = New System.Drawing.Size(101, 22)
        Me.cbColorReplyReceivedFromCaller.TabIndex = 28
        Me.cbColorReplyReceivedFromCaller.Text = "Click"
        Me.cbColorReplyReceivedFromCaller.UseVisualStyleBackColor = False
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(19, 24)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(88, 13)
        Me.Label4.TabIndex = 23
        Me.Label4.Text = "Original Message"
        '
        'cbColorOriginalMessage
        '
        Me.cbColorOriginalMessage.BackColor = System.Drawing.Color.FromArgb(CType(CType(254, Byte), Integer), CType(CType(156, Byte), Integer), CType(CType(173, Byte), Integer))
        Me.cbColorOriginalMessage.Location = New System.Drawing.Point(244, 24)
        Me.cbColorOriginalMessage.Name = "cbColorOriginalMessage"
        Me.cbColorOriginalMessage.Size = New System.Drawing.Size(101, 22)
        Me.cbColorOriginalMessage.TabIndex = 24
        Me.cbColorOriginalMessage.Text = "Click"
        Me.cbColorOriginalMessage.UseVisualStyleBackColor = False
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(19, 60)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(113, 13)
        Me.Label5.TabIndex = 25
        Me.Label5.Text = "Reply Send by Agents"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(19, 94)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(136, 13)
        Me.Label6.TabIndex = 26
        Me.Label6.Text = "Reply Received from Caller"
        '
        'cbColorReplySendByAgents
        '
        Me.cbColorReplySendByAgents.BackColor = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(193, Byte), Integer))
        Me.cbColorReplySendByAgents.Location = New System.Drawing.Point(244, 60)
        Me.cbColorReplySendByAgents.Name = "cbColorReplySendByAgents"
        Me.cbColorReplySendByAgents.Size = New System.Drawing.Size(101, 22)
        Me.cbColorReplySendByAgents.TabIndex = 27
        Me.cbColorReplySendByAgents.Text = "Click"
        Me.cbColorReplySendByAgents.UseVisualStyleBackColor = False
        '
        'chkAutoAssignTechsProblem
        '
        Me.chkAutoAssignTechsProblem.Location = New System.Drawing.Point(12, 357)
        Me.chkAutoAssignTechsProblem.Name = "chkAutoAssignTechsProblem"
        Me.chkAutoAssignTechsProblem.Size = New System.Drawing.Size(816, 17)
        Me.chkAutoAssignTechsProblem.TabIndex = 2
        Me.chkAutoAssignTechsProblem.Text = "Auto assign default technicians associated with a Problem Category/Type to new ti" & _
            "ckets"
        Me.chkAutoAssignTechsProblem.UseVisualStyleBackColor = True
        '
        'chkAutoAssignTechsCompany
        '
        Me.chkAutoAssignTechsCompany.Location = New System.Drawing.Point(12, 377)
        Me.chkAutoAssignTechsCompany.Name = "chkAutoAssignTechsCompany"
        Me.chkAutoAssignTechsCompany.Size = New System.Drawing.Size(816, 17)
        Me.chkAutoAssignTechsCompany.TabIndex = 3
        Me.chkAutoAssignTechsCompany.Text = "Auto assign default technicians associated with a Company to new tickets"
        Me.chkAutoAssignTechsCompany.UseVisualStyleBackColor = True
        '
        'tpAutomation
        '
        Me.tpAutomation.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.tpAutomation.Controls.Add(Me.chkAutoReopenTicket)
        Me.tpAutomation.Controls.Add(Me.chkProcessTicketsEmailsOnlyFromDomainsList)
        Me.tpAutomation.Controls.Add(Me.txtCallersSharePointListContactURL)
        Me.tpAutomation.Controls.Add(Me.chkAutoSaveCallersInSharePointContactsList)
        Me.tpAutomation.Controls.Add(Me.chkEnableCallersSharePointContactList)
        Me.tpAutomation.Controls.Add(Me.chkGlobalSettingProcessedMailitem)
        Me.tpAutomation.Controls.Add(Me.panelProcessedEmailsWorkflow)
        Me.tpAutomation.Controls.Add(Me.lblProcessedEmailsDesc)
        Me.tpAutomation.Controls.Add(Me.chkForwardEmailToTechniciansOnNewTicket)
        Me.tpAutomation.Controls.Add(Me.Panel8)
        Me.tpAutomation.Controls.Add(Me.Panel7)
        Me.tpAutomation.Controls.Add(Me.txtDueDateSharePointCalendarURL)
        Me.tpAutomation.Controls.Add(Me.chkMaintainDueDateSchedulesInSharePointCalendar)
        Me.tpAutomation.Controls.Add(Me.chkAddDueDateAppointmentToTechMailbox)
        Me.tpAutomation.Controls.Add(Me.lblPermissionOnAssigner)
        Me.tpAutomation.Controls.Add(Me.chkAddTechnicianFieldToOutlookView)
        Me.tpAutomation.Controls.Add(Me.chkRemoveTickerURLFromOutgoingMail)
        Me.tpAutomation.Controls.Add(Me.chkEmbedCaseURL)
        Me.tpAutomation.Controls.Add(Me.cmdChooseCallersSharePointContactList)
        Me.tpAutomation.Controls.Add(Me.cmdChooseDueDateSharePointCalendar)
        Me.tpAutomation.Location = New System.Drawing.Point(4, 23)
        Me.tpAutomation.Name = "tpAutomation"
        Me.tpAutomation.Padding = New System.Windows.Forms.Padding(3)
        Me.tpAutomation.Size = New System.Drawing.Size(833, 536)
        Me.tpAutomation.TabIndex = 1
        Me.tpAutomation.Text = "Automation"
        '
        'chkAutoReopenTicket
        '
        Me.chkAutoReopenTicket.Location = New System.Drawing.Point(9, 90)
        Me.chkAutoReopenTicket.Name = "chkAutoReopenTicket"
        Me.chkAutoReopenTicket.Size = New System.Drawing.Size(818, 17)
        Me.chkAutoReopenTicket.TabIndex = 4
        Me.chkAutoReopenTicket.Text = "Automatically re-open ticket when new reply email is updated to the ticket"
        Me.chkAutoReopenTicket.UseVisualStyleBackColor = True
        '
        'chkProcessTicketsEmailsOnlyFromDomainsList
        '
        Me.chkProcessTicketsEmailsOnlyFromDomainsList.Location = New System.Drawing.Point(9, 70)
        Me.chkProcessTicketsEmailsOnlyFromDomainsList.Name = "chkProcessTicketsEmailsOnlyFromDomainsList"
        Me.chkProcessTicketsEmailsOnlyFromDomainsList.Size = New System.Drawing.Size(795, 17)
        Me.chkProcessTicketsEmailsOnlyFromDomainsList.TabIndex = 3
        Me.chkProcessTicketsEmailsOnlyFromDomainsList.Text = "Only process incoming tickets and emails from domain names defined under Companie" & _
            "s List"
        Me.chkProcessTicketsEmailsOnlyFromDomainsList.UseVisualStyleBackColor = True
        '
        'txtCallersSharePointListContactURL
        '
        Me.txtCallersSharePointListContactURL.BackColor = System.Drawing.Color.AliceBlue
        Me.txtCallersSharePointListContactURL.Location = New System.Drawing.Point(29, 283)
        Me.txtCallersSharePointListContactURL.Name = "txtCallersSharePointListContactURL"
        Me.txtCallersSharePointListContactURL.ReadOnly = True
        Me.txtCallersSharePointListContactURL.Size = New System.Drawing.Size(527, 21)
        Me.txtCallersSharePointListContactURL.TabIndex = 13
        '
        'chkAutoSaveCallersInSharePointContactsList
        '
        Me.chkAutoSaveCallersInSharePointContactsList.AutoSize = True
        Me.chkAutoSaveCallersInSharePointContactsList.Location = New System.Drawing.Point(30, 307)
        Me.chkAutoSaveCallersInSharePointContactsList.Name = "chkAutoSaveCallersInSharePointContactsList"
        Me.chkAutoSaveCallersInSharePointContactsList.Size = New System.Drawing.Size(326, 17)
        Me.chkAutoSaveCallersInSharePointContactsList.TabIndex = 15
        Me.chkAutoSaveCallersInSharePointContactsList.Text = "Automatically save callers detail to this SharePoint Contact List"
        Me.chkAutoSaveCallersInSharePointContactsList.UseVisualStyleBackColor = True
        '
        'chkEnableCallersSharePointContactList
        '
        Me.chkEnableCallersSharePointContactList.Location = New System.Drawing.Point(9, 267)
        Me.chkEnableCallersSharePointContactList.Name = "chkEnableCallersSharePointContactList"
        Me.chkEnableCallersSharePointContactList.Size = New System.Drawing.Size(784, 17)
        Me.chkEnableCallersSharePointContactList.TabIndex = 12
        Me.chkEnableCallersSharePointContactList.Text = "Save Callers detail in this SharePoint Contact List"
        Me.chkEnableCallersSharePointContactList.UseVisualStyleBackColor = True
        '
        'chkGlobalSettingProcessedMailitem
        '
        Me.chkGlobalSettingProcessedMailitem.Location = New System.Drawing.Point(12, 405)
        Me.chkGlobalSettingProcessedMailitem.Name = "chkGlobalSettingProcessedMailitem"
        Me.chkGlobalSettingProcessedMailitem.Size = New System.Drawing.Size(681, 18)
        Me.chkGlobalSettingProcessedMailitem.TabIndex = 18
        Me.chkGlobalSettingProcessedMailitem.Text = "Apply global configuration"
        Me.chkGlobalSettingProcessedMailitem.UseVisualStyleBackColor = True
        '
        'panelProcessedEmailsWorkflow
        '
        Me.panelProcessedEmailsWorkflow.Controls.Add(Me.cmdBrowse)
        Me.panelProcessedEmailsWorkflow.Controls.Add(Me.txtOwnFolder)
        Me.panelProcessedEmailsWorkflow.Controls.Add(Me.optMoveMailsToThisFolder)
        Me.panelProcessedEmailsWorkflow.Controls.Add(Me.optMoveMailsToSubfolder)
        Me.panelProcessedEmailsWorkflow.Controls.Add(Me.optMoveMailsToNone)
        Me.panelProcessedEmailsWorkflow.Location = New System.Drawing.Point(24, 429)
        Me.panelProcessedEmailsWorkflow.Name = "panelProcessedEmailsWorkflow"
        Me.panelProcessedEmailsWorkflow.Size = New System.Drawing.Size(669, 100)
        Me.panelProcessedEmailsWorkflow.TabIndex = 19
        '
        'cmdBrowse
        '
        Me.cmdBrowse.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.cmdBrowse.Location = New System.Drawing.Point(485, 69)
        Me.cmdBrowse.Name = "cmdBrowse"
        Me.cmdBrowse.Size = New System.Drawing.Size(122, 26)
        Me.cmdBrowse.TabIndex = 4
        Me.cmdBrowse.Text = "Browse..."
        Me.cmdBrowse.UseVisualStyleBackColor = True
        '
        'txtOwnFolder
        '
        Me.txtOwnFolder.Location = New System.Drawing.Point(27, 71)
        Me.txtOwnFolder.Name = "txtOwnFolder"
        Me.txtOwnFolder.Size = New System.Drawing.Size(452, 21)
        Me.txtOwnFolder.TabIndex = 3
        '
        'optMoveMailsToThisFolder
        '
        Me.optMoveMailsToThisFolder.AutoSize = True
        Me.optMoveMailsToThisFolder.Location = New System.Drawing.Point(7, 49)
        Me.optMoveMailsToThisFolder.Name = "optMoveMailsToThisFolder"
        Me.optMoveMailsToThisFolder.Size = New System.Drawing.Size(202, 17)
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
        Me.optMoveMailsToSubfolder.Size = New System.Drawing.Size(268, 17)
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
        Me.optMoveMailsToNone.Size = New System.Drawing.Size(240, 17)
        Me.optMoveMailsToNone.TabIndex = 0
        Me.optMoveMailsToNone.TabStop = True
        Me.optMoveMailsToNone.Text = "Nothing (leave it intact in its original location)"
        Me.optMoveMailsToNone.UseVisualStyleBackColor = True
        '
        'lblProcessedEmailsDesc
        '
        Me.lblProcessedEmailsDesc.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblProcessedEmailsDesc.ForeColor = System.Drawing.SystemColors.ControlDarkDark
        Me.lblProcessedEmailsDesc.Location = New System.Drawing.Point(9, 386)
        Me.lblProcessedEmailsDesc.Name = "lblProcessedEmailsDesc"
        Me.lblProcessedEmailsDesc.Size = New System.Drawing.Size(795, 16)
        Me.lblProcessedEmailsDesc.TabIndex = 17
        Me.lblProcessedEmailsDesc.Text = "What do you want to do with the processed mail item?"
        '
        'chkForwardEmailToTechniciansOnNewTicket
        '
        Me.chkForwardEmailToTechniciansOnNewTicket.CheckAlign = System.Drawing.ContentAlignment.TopLeft
        Me.chkForwardEmailToTechniciansOnNewTicket.Location = New System.Drawing.Point(9, 345)
        Me.chkForwardEmailToTechniciansOnNewTicket.Name = "chkForwardEmailToTechniciansOnNewTicket"
        Me.chkForwardEmailToTechniciansOnNewTicket.Size = New System.Drawing.Size(795, 29)
        Me.chkForwardEmailToTechniciansOnNewTicket.TabIndex = 16
        Me.chkForwardEmailToTechniciansOnNewTicket.Text = "Forward the original email to the assigned technicians when a new ticket is raised" & _
            " from an email"
        Me.chkForwardEmailToTechniciansOnNewTicket.TextAlign = System.Drawing.ContentAlignment.TopLeft
        Me.chkForwardEmailToTechniciansOnNewTicket.UseVisualStyleBackColor = True
        '
        'Panel8
        '
        Me.Panel8.Controls.Add(Me.optSharePointCalendarActual)
        Me.Panel8.Controls.Add(Me.optSharePointCalendarPoint)
        Me.Panel8.Location = New System.Drawing.Point(29, 232)
        Me.Panel8.Name = "Panel8"
        Me.Panel8.Size = New System.Drawing.Size(527, 24)
        Me.Panel8.TabIndex = 11
        '
        'optSharePointCalendarActual
        '
        Me.optSharePointCalendarActual.AutoSize = True
        Me.optSharePointCalendarActual.Location = New System.Drawing.Point(189, 3)
        Me.optSharePointCalendarActual.Name = "optSharePointCalendarActual"
        Me.optSharePointCalendarActual.Size = New System.Drawing.Size(96, 17)
        Me.optSharePointCalendarActual.TabIndex = 1
        Me.optSharePointCalendarActual.TabStop = True
        Me.optSharePointCalendarActual.Text = "Actual Interval"
        Me.optSharePointCalendarActual.UseVisualStyleBackColor = True
        '
        'optSharePointCalendarPoint
        '
        Me.optSharePointCalendarPoint.AutoSize = True
        Me.optSharePointCalendarPoint.Location = New System.Drawing.Point(3, 3)
        Me.optSharePointCalendarPoint.Name = "optSharePointCalendarPoint"
        Me.optSharePointCalendarPoint.Size = New System.Drawing.Size(90, 17)
        Me.optSharePointCalendarPoint.TabIndex = 0
        Me.optSharePointCalendarPoint.TabStop = True
        Me.optSharePointCalendarPoint.Text = "Point Interval"
        Me.optSharePointCalendarPoint.UseVisualStyleBackColor = True
        '
        'Panel7
        '
        Me.Panel7.Controls.Add(Me.optTechnicianCalendarActual)
        Me.Panel7.Controls.Add(Me.optTechnicianCalendarPoint)
        Me.Panel7.Location = New System.Drawing.Point(29, 153)
        Me.Panel7.Name = "Panel7"
        Me.Panel7.Size = New System.Drawing.Size(527, 24)
        Me.Panel7.TabIndex = 7
        '
        'optTechnicianCalendarActual
        '
        Me.optTechnicianCalendarActual.AutoSize = True
        Me.optTechnicianCalendarActual.Location = New System.Drawing.Point(189, 3)
        Me.optTechnicianCalendarActual.Name = "optTechnicianCalendarActual"
        Me.optTechnicianCalendarActual.Size = New System.Drawing.Size(96, 17)
        Me.optTechnicianCalendarActual.TabIndex = 1
        Me.optTechnicianCalendarActual.TabStop = True
        Me.optTechnicianCalendarActual.Text = "Actual Interval"
        Me.optTechnicianCalendarActual.UseVisualStyleBackColor = True
        '
        'optTechnicianCalendarPoint
        '
        Me.optTechnicianCalendarPoint.AutoSize = True
        Me.optTechnicianCalendarPoint.Location = New System.Drawing.Point(3, 3)
        Me.optTechnicianCalendarPoint.Name = "optTechnicianCalendarPoint"
        Me.optTechnicianCalendarPoint.Size = New System.Drawing.Size(90, 17)
        Me.optTechnicianCalendarPoint.TabIndex = 0
        Me.optTechnicianCalendarPoint.TabStop = True
        Me.optTechnicianCalendarPoint.Text = "Point Interval"
        Me.optTechnicianCalendarPoint.UseVisualStyleBackColor = True
        '
        'txtDueDateSharePointCalendarURL
        '
        Me.txtDueDateSharePointCalendarURL.BackColor = System.Drawing.Color.AliceBlue
        Me.txtDueDateSharePointCalendarURL.Location = New System.Drawing.Point(29, 208)
        Me.txtDueDateSharePointCalendarURL.Name = "txtDueDateSharePointCalendarURL"
        Me.txtDueDateSharePointCalendarURL.ReadOnly = True
        Me.txtDueDateSharePointCalendarURL.Size = New System.Drawing.Size(527, 21)
        Me.txtDueDateSharePointCalendarURL.TabIndex = 9
        '
        'chkMaintainDueDateSchedulesInSharePointCalendar
        '
        Me.chkMaintainDueDateSchedulesInSharePointCalendar.Location = New System.Drawing.Point(9, 190)
        Me.chkMaintainDueDateSchedulesInSharePointCalendar.Name = "chkMaintainDueDateSchedulesInSharePointCalendar"
        Me.chkMaintainDueDateSchedulesInSharePointCalendar.Size = New System.Drawing.Size(795, 17)
        Me.chkMaintainDueDateSchedulesInSharePointCalendar.TabIndex = 8
        Me.chkMaintainDueDateSchedulesInSharePointCalendar.Text = "Maintain ticket Due Date schedules in this SharePoint Calendar"
        Me.chkMaintainDueDateSchedulesInSharePointCalendar.UseVisualStyleBackColor = True
        '
        'chkAddDueDateAppointmentToTechMailbox
        '
        Me.chkAddDueDateAppointmentToTechMailbox.AutoSize = True
        Me.chkAddDueDateAppointmentToTechMailbox.Location = New System.Drawing.Point(9, 117)
        Me.chkAddDueDateAppointmentToTechMailbox.Name = "chkAddDueDateAppointmentToTechMailbox"
        Me.chkAddDueDateAppointmentToTechMailbox.Size = New System.Drawing.Size(401, 17)
        Me.chkAddDueDateAppointmentToTechMailbox.TabIndex = 5
        Me.chkAddDueDateAppointmentToTechMailbox.Text = "Automatically add due date appointment into the technician's mailbox calendar"
        Me.chkAddDueDateAppointmentToTechMailbox.UseVisualStyleBackColor = True
        '
        'lblPermissionOnAssigner
        '
        Me.lblPermissionOnAssigner.AutoSize = True
        Me.lblPermissionOnAssigner.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPermissionOnAssigner.ForeColor = System.Drawing.Color.Green
        Me.lblPermissionOnAssigner.Location = New System.Drawing.Point(26, 137)
        Me.lblPermissionOnAssigner.Name = "lblPermissionOnAssigner"
        Me.lblPermissionOnAssigner.Size = New System.Drawing.Size(410, 13)
        Me.lblPermissionOnAssigner.TabIndex = 6
        Me.lblPermissionOnAssigner.Text = "This option will only work if the assigner has permission over the technician's m" & _
            "ailbox"
        '
        'cmdChooseCallersSharePointContactList
        '
        Me.cmdChooseCallersSharePointContactList.Image = My.Resources.Resources.site
        Me.cmdChooseCallersSharePointContactList.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.cmdChooseCallersSharePointContactList.Location = New System.Drawing.Point(562, 281)
        Me.cmdChooseCallersSharePointContactList.Name = "cmdChooseCallersSharePointContactList"
        Me.cmdChooseCallersSharePointContactList.Size = New System.Drawing.Size(128, 25)
        Me.cmdChooseCallersSharePointContactList.TabIndex = 14
        Me.cmdChooseCallersSharePointContactList.Text = "Choose..."
        Me.cmdChooseCallersSharePointContactList.UseVisualStyleBackColor = True
        '
        'cmdChooseDueDateSharePointCalendar
        '
        Me.cmdChooseDueDateSharePointCalendar.Image = My.Resources.Resources.site
        Me.cmdChooseDueDateSharePointCalendar.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.cmdChooseDueDateSharePointCalendar.Location = New System.Drawing.Point(562, 206)
        Me.cmdChooseDueDateSharePointCalendar.Name = "cmdChooseDueDateSharePointCalendar"
        Me.cmdChooseDueDateSharePointCalendar.Size = New System.Drawing.Size(128, 25)
        Me.cmdChooseDueDateSharePointCalendar.TabIndex = 10
        Me.cmdChooseDueDateSharePointCalendar.Text = "Choose..."
        Me.cmdChooseDueDateSharePointCalendar.UseVisualStyleBackColor = True
        '
        'tpAttachments
        '
        Me.tpAttachments.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.tpAttachments.Controls.Add(Me.chkHTMLBodyOptional)
        Me.tpAttachments.Controls.Add(Me.chkUploadAttachments)
        Me.tpAttachments.Controls.Add(Me.chkRemoveAttachmentsFromOutlookItem)
        Me.tpAttachments.Controls.Add(Me.ckhUploadEmails)
        Me.tpAttachments.Controls.Add(Me.chkRetainEmbeddedImages)
        Me.tpAttachments.ImageKey = "attachment"
        Me.tpAttachments.Location = New System.Drawing.Point(4, 23)
        Me.tpAttachments.Name = "tpAttachments"
        Me.tpAttachments.Size = New System.Drawing.Size(833, 536)
        Me.tpAttachments.TabIndex = 2
        Me.tpAttachments.Text = "Attachments"
        '
        'chkHTMLBodyOptional
        '
        Me.chkHTMLBodyOptional.AutoSize = True
        Me.chkHTMLBodyOptional.Location = New System.Drawing.Point(3, 112)
        Me.chkHTMLBodyOptional.Name = "chkHTMLBodyOptional"
        Me.chkHTMLBodyOptional.Size = New System.Drawing.Size(284, 17)
        Me.chkHTMLBodyOptional.TabIndex = 4
        Me.chkHTMLBodyOptional.Text = "Make the HTMLBody mapping requirement as Optional"
        Me.chkHTMLBodyOptional.UseVisualStyleBackColor = True
        '
        'tpNotifications
        '
        Me.tpNotifications.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.tpNotifications.Controls.Add(Me.TableLayoutPanel1)
        Me.tpNotifications.Location = New System.Drawing.Point(4, 23)
        Me.tpNotifications.Name = "tpNotifications"
        Me.tpNotifications.Padding = New System.Windows.Forms.Padding(3)
        Me.tpNotifications.Size = New System.Drawing.Size(833, 536)
        Me.tpNotifications.TabIndex = 3
        Me.tpNotifications.Text = "Notifications"
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.ColumnCount = 2
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 28.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.chkNotifySupervisorsOnTicketRejection, 0, 7)
        Me.TableLayoutPanel1.Controls.Add(Me.chkSendReceived, 0, 27)
        Me.TableLayoutPanel1.Controls.Add(Me.chkDontNotifySelf, 0, 26)
        Me.TableLayoutPanel1.Controls.Add(Me.chkNotifySupervisorsReplyReceived, 0, 16)
        Me.TableLayoutPanel1.Controls.Add(Me.chkNotifySupervisorsOnTicketCompletion, 0, 4)
        Me.TableLayoutPanel1.Controls.Add(Me.chkNotifySupervisorsOnTicketReopening, 0, 13)
        Me.TableLayoutPanel1.Controls.Add(Me.chkNotifyCallerNewTicket, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.chkDisableNotificationToCallerIfNoTechnicianAssigned, 1, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.chkNotifyTechnicianOnDueDateLapsed, 0, 18)
        Me.TableLayoutPanel1.Controls.Add(Me.chkNotifyTechnicianReplyReceived, 0, 15)
        Me.TableLayoutPanel1.Controls.Add(Me.chkNotifyTechnicianOnRespondDateLapsed, 0, 21)
        Me.TableLayoutPanel1.Controls.Add(Me.chkNotifyTechnicianOnTicketReopening, 0, 12)
        Me.TableLayoutPanel1.Controls.Add(Me.chkNotifyTechnicianWhenAssigned, 0, 9)
        Me.TableLayoutPanel1.Controls.Add(Me.chkNotifySupervisorsWhenAssigned, 0, 10)
        Me.TableLayoutPanel1.Controls.Add(Me.chkNotifySupervisorsOnSLABreachDueDate, 0, 19)
        Me.TableLayoutPanel1.Controls.Add(Me.chkNotifySupervisorsOnSLABreachRespondDate, 0, 22)
        Me.TableLayoutPanel1.Controls.Add(Me.chNotifyTechniciansOnNewKB, 0, 24)
        Me.TableLayoutPanel1.Controls.Add(Me.TableLayoutPanel2, 0, 28)
        Me.TableLayoutPanel1.Controls.Add(Me.chkNotifyCallerWhenTicketIsResolved, 0, 3)
        Me.TableLayoutPanel1.Controls.Add(Me.chkNotifyCallerOnTicketRejection, 0, 6)
        Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(3, 3)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 29
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 8.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 8.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 8.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 8.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 8.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 8.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 8.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 8.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 8.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(827, 530)
        Me.TableLayoutPanel1.TabIndex = 0
        '
        'chkNotifySupervisorsOnTicketRejection
        '
        Me.chkNotifySupervisorsOnTicketRejection.AutoSize = True
        Me.chkNotifySupervisorsOnTicketRejection.BackColor = System.Drawing.Color.Transparent
        Me.TableLayoutPanel1.SetColumnSpan(Me.chkNotifySupervisorsOnTicketRejection, 2)
        Me.chkNotifySupervisorsOnTicketRejection.Dock = System.Windows.Forms.DockStyle.Fill
        Me.chkNotifySupervisorsOnTicketRejection.Location = New System.Drawing.Point(0, 116)
        Me.chkNotifySupervisorsOnTicketRejection.Margin = New System.Windows.Forms.Padding(0)
        Me.chkNotifySupervisorsOnTicketRejection.Name = "chkNotifySupervisorsOnTicketRejection"
        Me.chkNotifySupervisorsOnTicketRejection.Size = New System.Drawing.Size(827, 20)
        Me.chkNotifySupervisorsOnTicketRejection.TabIndex = 5
        Me.chkNotifySupervisorsOnTicketRejection.Text = "Send notification to Supervisors when ticket is Rejected"
        Me.chkNotifySupervisorsOnTicketRejection.UseVisualStyleBackColor = False
        '
        'chkSendReceived
        '
        Me.chkSendReceived.AutoSize = True
        Me.TableLayoutPanel1.SetColumnSpan(Me.chkSendReceived, 2)
        Me.chkSendReceived.Dock = System.Windows.Forms.DockStyle.Fill
        Me.chkSendReceived.Location = New System.Drawing.Point(0, 432)
        Me.chkSendReceived.Margin = New System.Windows.Forms.Padding(0)
        Me.chkSendReceived.Name = "chkSendReceived"
        Me.chkSendReceived.Size = New System.Drawing.Size(827, 20)
        Me.chkSendReceived.TabIndex = 18
        Me.chkSendReceived.Text = "Force Outlook Send/Received action to immediately start the email delivery"
        Me.chkSendReceived.UseVisualStyleBackColor = True
        '
        'chkDontNotifySelf
        '
        Me.chkDontNotifySelf.AutoSize = True
        Me.TableLayoutPanel1.SetColumnSpan(Me.chkDontNotifySelf, 2)
        Me.chkDontNotifySelf.Dock = System.Windows.Forms.DockStyle.Fill
        Me.chkDontNotifySelf.Location = New System.Drawing.Point(0, 412)
        Me.chkDontNotifySelf.Margin = New System.Windows.Forms.Padding(0)
        Me.chkDontNotifySelf.Name = "chkDontNotifySelf"
        Me.chkDontNotifySelf.Size = New System.Drawing.Size(827, 20)
        Me.chkDontNotifySelf.TabIndex = 17
        Me.chkDontNotifySelf.Text = "Don't notify the technician if he/she is the same current user of the system"
        Me.chkDontNotifySelf.UseVisualStyleBackColor = True
        '
        'chkNotifySupervisorsReplyReceived
        '
        Me.chkNotifySupervisorsReplyReceived.AutoSize = True
        Me.TableLayoutPanel1.SetColumnSpan(Me.chkNotifySupervisorsReplyReceived, 2)
        Me.chkNotifySupervisorsReplyReceived.Dock = System.Windows.Forms.DockStyle.Fill
        Me.chkNotifySupervisorsReplyReceived.Location = New System.Drawing.Point(0, 260)
        Me.chkNotifySupervisorsReplyReceived.Margin = New System.Windows.Forms.Padding(0)
        Me.chkNotifySupervisorsReplyReceived.Name = "chkNotifySupervisorsReplyReceived"
        Me.chkNotifySupervisorsReplyReceived.Size = New System.Drawing.Size(827, 20)
        Me.chkNotifySupervisorsReplyReceived.TabIndex = 11
        Me.chkNotifySupervisorsReplyReceived.Text = "Send notification to Supervisors on new reply from the caller"
        Me.chkNotifySupervisorsReplyReceived.UseVisualStyleBackColor = True
        '
        'chkNotifySupervisorsOnTicketCompletion
        '
        Me.chkNotifySupervisorsOnTicketCompletion.AutoSize = True
        Me.TableLayoutPanel1.SetColumnSpan(Me.chkNotifySupervisorsOnTicketCompletion, 2)
        Me.chkNotifySupervisorsOnTicketCompletion.Dock = System.Windows.Forms.DockStyle.Fill
        Me.chkNotifySupervisorsOnTicketCompletion.Location = New System.Drawing.Point(0, 68)
        Me.chkNotifySupervisorsOnTicketCompletion.Margin = New System.Windows.Forms.Padding(0)
        Me.chkNotifySupervisorsOnTicketCompletion.Name = "chkNotifySupervisorsOnTicketCompletion"
        Me.chkNotifySupervisorsOnTicketCompletion.Size = New System.Drawing.Size(827, 20)
        Me.chkNotifySupervisorsOnTicketCompletion.TabIndex = 3
        Me.chkNotifySupervisorsOnTicketCompletion.Text = "Send notification to Supervisors on completion of ticket"
        Me.chkNotifySupervisorsOnTicketCompletion.UseVisualStyleBackColor = True
        '
        'chkNotifySupervisorsOnTicketReopening
        '
        Me.chkNotifySupervisorsOnTicketReopening.AutoSize = True
        Me.TableLayoutPanel1.SetColumnSpan(Me.chkNotifySupervisorsOnTicketReopening, 2)
        Me.chkNotifySupervisorsOnTicketReopening.Dock = System.Windows.Forms.DockStyle.Fill
        Me.chkNotifySupervisorsOnTicketReopening.Location = New System.Drawing.Point(0, 212)
        Me.chkNotifySupervisorsOnTicketReopening.Margin = New System.Windows.Forms.Padding(0)
        Me.chkNotifySupervisorsOnTicketReopening.Name = "chkNotifySupervisorsOnTicketReopening"
        Me.chkNotifySupervisorsOnTicketReopening.Size = New System.Drawing.Size(827, 20)
        Me.chkNotifySupervisorsOnTicketReopening.TabIndex = 9
        Me.chkNotifySupervisorsOnTicketReopening.Text = "Send notification to Supervisors when ticket is reopened"
        Me.chkNotifySupervisorsOnTicketReopening.UseVisualStyleBackColor = True
        '
        'chkNotifyCallerNewTicket
        '
        Me.chkNotifyCallerNewTicket.AutoSize = True
        Me.TableLayoutPanel1.SetColumnSpan(Me.chkNotifyCallerNewTicket, 2)
        Me.chkNotifyCallerNewTicket.Dock = System.Windows.Forms.DockStyle.Fill
        Me.chkNotifyCallerNewTicket.Location = New System.Drawing.Point(0, 0)
        Me.chkNotifyCallerNewTicket.Margin = New System.Windows.Forms.Padding(0)
        Me.chkNotifyCallerNewTicket.Name = "chkNotifyCallerNewTicket"
        Me.chkNotifyCallerNewTicket.Size = New System.Drawing.Size(827, 20)
        Me.chkNotifyCallerNewTicket.TabIndex = 0
        Me.chkNotifyCallerNewTicket.Text = "Send confirmation notification to Caller when a new ticket is generated"
        Me.chkNotifyCallerNewTicket.UseVisualStyleBackColor = True
        '
        'chkDisableNotificationToCallerIfNoTechnicianAssigned
        '
        Me.chkDisableNotificationToCallerIfNoTechnicianAssigned.AutoSize = True
        Me.chkDisableNotificationToCallerIfNoTechnicianAssigned.Dock = System.Windows.Forms.DockStyle.Fill
        Me.chkDisableNotificationToCallerIfNoTechnicianAssigned.Location = New System.Drawing.Point(28, 20)
        Me.chkDisableNotificationToCallerIfNoTechnicianAssigned.Margin = New System.Windows.Forms.Padding(0)
        Me.chkDisableNotificationToCallerIfNoTechnicianAssigned.Name = "chkDisableNotificationToCallerIfNoTechnicianAssigned"
        Me.chkDisableNotificationToCallerIfNoTechnicianAssigned.Size = New System.Drawing.Size(799, 20)
        Me.chkDisableNotificationToCallerIfNoTechnicianAssigned.TabIndex = 1
        Me.chkDisableNotificationToCallerIfNoTechnicianAssigned.Text = "Do not send notification to Caller if no Technician is assigned to the Ticket"
        Me.chkDisableNotificationToCallerIfNoTechnicianAssigned.UseVisualStyleBackColor = True
        '
        'chkNotifyTechnicianOnDueDateLapsed
        '
        Me.chkNotifyTechnicianOnDueDateLapsed.AutoSize = True
        Me.chkNotifyTechnicianOnDueDateLapsed.BackColor = System.Drawing.Color.Transparent
        Me.TableLayoutPanel1.SetColumnSpan(Me.chkNotifyTechnicianOnDueDateLapsed, 2)
        Me.chkNotifyTechnicianOnDueDateLapsed.Dock = System.Windows.Forms.DockStyle.Fill
        Me.chkNotifyTechnicianOnDueDateLapsed.Location = New System.Drawing.Point(0, 288)
        Me.chkNotifyTechnicianOnDueDateLapsed.Margin = New System.Windows.Forms.Padding(0)
        Me.chkNotifyTechnicianOnDueDateLapsed.Name = "chkNotifyTechnicianOnDueDateLapsed"
        Me.chkNotifyTechnicianOnDueDateLapsed.Size = New System.Drawing.Size(827, 20)
        Me.chkNotifyTechnicianOnDueDateLapsed.TabIndex = 12
        Me.chkNotifyTechnicianOnDueDateLapsed.Text = "Send notification to assigned Technicians on ticket due date lapsed"
        Me.chkNotifyTechnicianOnDueDateLapsed.UseVisualStyleBackColor = False
        '
        'chkNotifyTechnicianReplyReceived
        '
        Me.chkNotifyTechnicianReplyReceived.AutoSize = True
        Me.chkNotifyTechnicianReplyReceived.BackColor = System.Drawing.Color.Transparent
        Me.TableLayoutPanel1.SetColumnSpan(Me.chkNotifyTechnicianReplyReceived, 2)
        Me.chkNotifyTechnicianReplyReceived.Dock = System.Windows.Forms.DockStyle.Fill
        Me.chkNotifyTechnicianReplyReceived.Location = New System.Drawing.Point(0, 240)
        Me.chkNotifyTechnicianReplyReceived.Margin = New System.Windows.Forms.Padding(0)
        Me.chkNotifyTechnicianReplyReceived.Name = "chkNotifyTechnicianReplyReceived"
        Me.chkNotifyTechnicianReplyReceived.Size = New System.Drawing.Size(827, 20)
        Me.chkNotifyTechnicianReplyReceived.TabIndex = 10
        Me.chkNotifyTechnicianReplyReceived.Text = "Send notification to Technicians on new reply from the caller"
        Me.chkNotifyTechnicianReplyReceived.UseVisualStyleBackColor = False
        '
        'chkNotifyTechnicianOnRespondDateLapsed
        '
        Me.chkNotifyTechnicianOnRespondDateLapsed.AutoSize = True
        Me.TableLayoutPanel1.SetColumnSpan(Me.chkNotifyTechnicianOnRespondDateLapsed, 2)
        Me.chkNotifyTechnicianOnRespondDateLapsed.Dock = System.Windows.Forms.DockStyle.Fill
        Me.chkNotifyTechnicianOnRespondDateLapsed.Location = New System.Drawing.Point(0, 336)
        Me.chkNotifyTechnicianOnRespondDateLapsed.Margin = New System.Windows.Forms.Padding(0)
        Me.chkNotifyTechnicianOnRespondDateLapsed.Name = "chkNotifyTechnicianOnRespondDateLapsed"
        Me.chkNotifyTechnicianOnRespondDateLapsed.Size = New System.Drawing.Size(827, 20)
        Me.chkNotifyTechnicianOnRespondDateLapsed.TabIndex = 14
        Me.chkNotifyTechnicianOnRespondDateLapsed.Text = "Send notification to assigned Technicians on response date lapsed"
        Me.chkNotifyTechnicianOnRespondDateLapsed.UseVisualStyleBackColor = True
        '
        'chkNotifyTechnicianOnTicketReopening
        '
        Me.chkNotifyTechnicianOnTicketReopening.AutoSize = True
        Me.chkNotifyTechnicianOnTicketReopening.BackColor = System.Drawing.Color.Transparent
        Me.TableLayoutPanel1.SetColumnSpan(Me.chkNotifyTechnicianOnTicketReopening, 2)
        Me.chkNotifyTechnicianOnTicketReopening.Dock = System.Windows.Forms.DockStyle.Fill
        Me.chkNotifyTechnicianOnTicketReopening.Location = New System.Drawing.Point(0, 192)
        Me.chkNotifyTechnicianOnTicketReopening.Margin = New System.Windows.Forms.Padding(0)
        Me.chkNotifyTechnicianOnTicketReopening.Name = "chkNotifyTechnicianOnTicketReopening"
        Me.chkNotifyTechnicianOnTicketReopening.Size = New System.Drawing.Size(827, 20)
        Me.chkNotifyTechnicianOnTicketReopening.TabIndex = 8
        Me.chkNotifyTechnicianOnTicketReopening.Text = "Send notification to assigned Technicians when ticket is reopened"
        Me.chkNotifyTechnicianOnTicketReopening.UseVisualStyleBackColor = False
        '
        'chkNotifyTechnicianWhenAssigned
        '
        Me.chkNotifyTechnicianWhenAssigned.AutoSize = True
        Me.chkNotifyTechnicianWhenAssigned.BackColor = System.Drawing.Color.Transparent
        Me.TableLayoutPanel1.SetColumnSpan(Me.chkNotifyTechnicianWhenAssigned, 2)
        Me.chkNotifyTechnicianWhenAssigned.Dock = System.Windows.Forms.DockStyle.Fill
        Me.chkNotifyTechnicianWhenAssigned.Location = New System.Drawing.Point(0, 144)
        Me.chkNotifyTechnicianWhenAssigned.Margin = New System.Windows.Forms.Padding(0)
        Me.chkNotifyTechnicianWhenAssigned.Name = "chkNotifyTechnicianWhenAssigned"
        Me.chkNotifyTechnicianWhenAssigned.Size = New System.Drawing.Size(827, 20)
        Me.chkNotifyTechnicianWhenAssigned.TabIndex = 6
        Me.chkNotifyTechnicianWhenAssigned.Text = "Send notification to Technicians on ticket assignment"
        Me.chkNotifyTechnicianWhenAssigned.UseVisualStyleBackColor = False
        '
        'chkNotifySupervisorsWhenAssigned
        '
        Me.chkNotifySupervisorsWhenAssigned.AutoSize = True
        Me.TableLayoutPanel1.SetColumnSpan(Me.chkNotifySupervisorsWhenAssigned, 2)
        Me.chkNotifySupervisorsWhenAssigned.Dock = System.Windows.Forms.DockStyle.Fill
        Me.chkNotifySupervisorsWhenAssigned.Location = New System.Drawing.Point(0, 164)
        Me.chkNotifySupervisorsWhenAssigned.Margin = New System.Windows.Forms.Padding(0)
        Me.chkNotifySupervisorsWhenAssigned.Name = "chkNotifySupervisorsWhenAssigned"
        Me.chkNotifySupervisorsWhenAssigned.Size = New System.Drawing.Size(827, 20)
        Me.chkNotifySupervisorsWhenAssigned.TabIndex = 7
        Me.chkNotifySupervisorsWhenAssigned.Text = "Send notification to Supervisors on ticket assignment"
        Me.chkNotifySupervisorsWhenAssigned.UseVisualStyleBackColor = True
        '
        'chkNotifySupervisorsOnSLABreachDueDate
        '
        Me.chkNotifySupervisorsOnSLABreachDueDate.AutoSize = True
        Me.TableLayoutPanel1.SetColumnSpan(Me.chkNotifySupervisorsOnSLABreachDueDate, 2)
        Me.chkNotifySupervisorsOnSLABreachDueDate.Dock = System.Windows.Forms.DockStyle.Fill
        Me.chkNotifySupervisorsOnSLABreachDueDate.Location = New System.Drawing.Point(0, 308)
        Me.chkNotifySupervisorsOnSLABreachDueDate.Margin = New System.Windows.Forms.Padding(0)
        Me.chkNotifySupervisorsOnSLABreachDueDate.Name = "chkNotifySupervisorsOnSLABreachDueDate"
        Me.chkNotifySupervisorsOnSLABreachDueDate.Size = New System.Drawing.Size(827, 20)
        Me.chkNotifySupervisorsOnSLABreachDueDate.TabIndex = 13
        Me.chkNotifySupervisorsOnSLABreachDueDate.Text = "Send notification to Supervisors when a SLA breach occurs (on due time lapse)"
        Me.chkNotifySupervisorsOnSLABreachDueDate.UseVisualStyleBackColor = True
        '
        'chkNotifySupervisorsOnSLABreachRespondDate
        '
        Me.chkNotifySupervisorsOnSLABreachRespondDate.AutoSize = True
        Me.TableLayoutPanel1.SetColumnSpan(Me.chkNotifySupervisorsOnSLABreachRespondDate, 2)
        Me.chkNotifySupervisorsOnSLABreachRespondDate.Dock = System.Windows.Forms.DockStyle.Fill
        Me.chkNotifySupervisorsOnSLABreachRespondDate.Location = New System.Drawing.Point(0, 356)
        Me.chkNotifySupervisorsOnSLABreachRespondDate.Margin = New System.Windows.Forms.Padding(0)
        Me.chkNotifySupervisorsOnSLABreachRespondDate.Name = "chkNotifySupervisorsOnSLABreachRespondDate"
        Me.chkNotifySupervisorsOnSLABreachRespondDate.Size = New System.Drawing.Size(827, 20)
        Me.chkNotifySupervisorsOnSLABreachRespondDate.TabIndex = 15
        Me.chkNotifySupervisorsOnSLABreachRespondDate.Text = "Send notification to Supervisors when a SLA breach occurs (on response time lapse)" & _
            ""
        Me.chkNotifySupervisorsOnSLABreachRespondDate.UseVisualStyleBackColor = True
        '
        'chNotifyTechniciansOnNewKB
        '
        Me.chNotifyTechniciansOnNewKB.AutoSize = True
        Me.TableLayoutPanel1.SetColumnSpan(Me.chNotifyTechniciansOnNewKB, 2)
        Me.chNotifyTechniciansOnNewKB.Dock = System.Windows.Forms.DockStyle.Fill
        Me.chNotifyTechniciansOnNewKB.Location = New System.Drawing.Point(0, 384)
        Me.chNotifyTechniciansOnNewKB.Margin = New System.Windows.Forms.Padding(0)
        Me.chNotifyTechniciansOnNewKB.Name = "chNotifyTechniciansOnNewKB"
        Me.chNotifyTechniciansOnNewKB.Size = New System.Drawing.Size(827, 20)
        Me.chNotifyTechniciansOnNewKB.TabIndex = 16
        Me.chNotifyTechniciansOnNewKB.Text = "Send notification to all technicians on new KB publication"
        Me.chNotifyTechniciansOnNewKB.UseVisualStyleBackColor = True
        '
        'TableLayoutPanel2
        '
        Me.TableLayoutPanel2.ColumnCount = 2
        Me.TableLayoutPanel1.SetColumnSpan(Me.TableLayoutPanel2, 2)
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel2.Controls.Add(Me.gbDueDateLapseCheckBasedOn, 1, 0)
        Me.TableLayoutPanel2.Controls.Add(Me.gbRespondDateLapseCheckBasedOn, 0, 0)
        Me.TableLayoutPanel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel2.Location = New System.Drawing.Point(0, 452)
        Me.TableLayoutPanel2.Margin = New System.Windows.Forms.Padding(0)
        Me.TableLayoutPanel2.Name = "TableLayoutPanel2"
        Me.TableLayoutPanel2.RowCount = 1
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 78.0!))
        Me.TableLayoutPanel2.Size = New System.Drawing.Size(827, 78)
        Me.TableLayoutPanel2.TabIndex = 19
        '
        'gbDueDateLapseCheckBasedOn
        '
        Me.gbDueDateLapseCheckBasedOn.Controls.Add(Me.Label2)
        Me.gbDueDateLapseCheckBasedOn.Controls.Add(Me.optDueDateLapsedCurrent)
        Me.gbDueDateLapseCheckBasedOn.Controls.Add(Me.lblDueDateWarning)
        Me.gbDueDateLapseCheckBasedOn.Controls.Add(Me.cboDueDateHours)
        Me.gbDueDateLapseCheckBasedOn.Controls.Add(Me.optDueDateLapsedCustomHours)
        Me.gbDueDateLapseCheckBasedOn.Dock = System.Windows.Forms.DockStyle.Fill
        Me.gbDueDateLapseCheckBasedOn.Location = New System.Drawing.Point(416, 3)
        Me.gbDueDateLapseCheckBasedOn.Name = "gbDueDateLapseCheckBasedOn"
        Me.gbDueDateLapseCheckBasedOn.Size = New System.Drawing.Size(408, 72)
        Me.gbDueDateLapseCheckBasedOn.TabIndex = 1
        Me.gbDueDateLapseCheckBasedOn.TabStop = False
        Me.gbDueDateLapseCheckBasedOn.Text = "Alert on 'Due Time' lapse should be sent to technicians"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(367, 47)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(23, 13)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "Hrs"
        '
        'optDueDateLapsedCurrent
        '
        Me.optDueDateLapsedCurrent.AutoSize = True
        Me.optDueDateLapsedCurrent.Location = New System.Drawing.Point(6, 23)
        Me.optDueDateLapsedCurrent.Name = "optDueDateLapsedCurrent"
        Me.optDueDateLapsedCurrent.Size = New System.Drawing.Size(76, 17)
        Me.optDueDateLapsedCurrent.TabIndex = 1
        Me.optDueDateLapsedCurrent.TabStop = True
        Me.optDueDateLapsedCurrent.Text = "On Lapsed"
        Me.optDueDateLapsedCurrent.UseVisualStyleBackColor = True
        '
        'lblDueDateWarning
        '
        Me.lblDueDateWarning.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.lblDueDateWarning.Location = New System.Drawing.Point(193, 19)
        Me.lblDueDateWarning.Name = "lblDueDateWarning"
        Me.lblDueDateWarning.Size = New System.Drawing.Size(209, 20)
        Me.lblDueDateWarning.TabIndex = 0
        Me.lblDueDateWarning.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'cboDueDateHours
        '
        Me.cboDueDateHours.FormattingEnabled = True
        Me.cboDueDateHours.Location = New System.Drawing.Point(296, 44)
        Me.cboDueDateHours.MaxLength = 5
        Me.cboDueDateHours.Name = "cboDueDateHours"
        Me.cboDueDateHours.Size = New System.Drawing.Size(65, 21)
        Me.cboDueDateHours.TabIndex = 2
        '
        'optDueDateLapsedCustomHours
        '
        Me.optDueDateLapsedCustomHours.AutoSize = True
        Me.optDueDateLapsedCustomHours.Location = New System.Drawing.Point(6, 48)
        Me.optDueDateLapsedCustomHours.Name = "optDueDateLapsedCustomHours"
        Me.optDueDateLapsedCustomHours.Size = New System.Drawing.Size(155, 17)
        Me.optDueDateLapsedCustomHours.TabIndex = 4
        Me.optDueDateLapsedCustomHours.TabStop = True
        Me.optDueDateLapsedCustomHours.Text = "When it is about to lapse in"
        Me.optDueDateLapsedCustomHours.UseVisualStyleBackColor = True
        '
        'gbRespondDateLapseCheckBasedOn
        '
        Me.gbRespondDateLapseCheckBasedOn.Controls.Add(Me.Label1)
        Me.gbRespondDateLapseCheckBasedOn.Controls.Add(Me.optRespondDateLapsedCurrent)
        Me.gbRespondDateLapseCheckBasedOn.Controls.Add(Me.lblRespondByDateWarning)
        Me.gbRespondDateLapseCheckBasedOn.Controls.Add(Me.cboRespondDateHours)
        Me.gbRespondDateLapseCheckBasedOn.Controls.Add(Me.optRespondDateLapsedCustomHours)
        Me.gbRespondDateLapseCheckBasedOn.Dock = System.Windows.Forms.DockStyle.Fill
        Me.gbRespondDateLapseCheckBasedOn.Location = New System.Drawing.Point(3, 3)
        Me.gbRespondDateLapseCheckBasedOn.Name = "gbRespondDateLapseCheckBasedOn"
        Me.gbRespondDateLapseCheckBasedOn.Size = New System.Drawing.Size(407, 72)
        Me.gbRespondDateLapseCheckBasedOn.TabIndex = 0
        Me.gbRespondDateLapseCheckBasedOn.TabStop = False
        Me.gbRespondDateLapseCheckBasedOn.Text = "Alert on 'Response Time' lapse should be send to technicians"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(367, 47)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(23, 13)
        Me.Label1.TabIndex = 4
        Me.Label1.Text = "Hrs"
        '
        'optRespondDateLapsedCurrent
        '
        Me.optRespondDateLapsedCurrent.AutoSize = True
        Me.optRespondDateLapsedCurrent.Location = New System.Drawing.Point(6, 23)
        Me.optRespondDateLapsedCurrent.Name = "optRespondDateLapsedCurrent"
        Me.optRespondDateLapsedCurrent.Size = New System.Drawing.Size(76, 17)
        Me.optRespondDateLapsedCurrent.TabIndex = 0
        Me.optRespondDateLapsedCurrent.TabStop = True
        Me.optRespondDateLapsedCurrent.Text = "On Lapsed"
        Me.optRespondDateLapsedCurrent.UseVisualStyleBackColor = True
        '
        'lblRespondByDateWarning
        '
        Me.lblRespondByDateWarning.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.lblRespondByDateWarning.Location = New System.Drawing.Point(185, 23)
        Me.lblRespondByDateWarning.Name = "lblRespondByDateWarning"
        Me.lblRespondByDateWarning.Size = New System.Drawing.Size(216, 17)
        Me.lblRespondByDateWarning.TabIndex = 1
        Me.lblRespondByDateWarning.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'cboRespondDateHours
        '
        Me.cboRespondDateHours.FormattingEnabled = True
        Me.cboRespondDateHours.Location = New System.Drawing.Point(296, 45)
        Me.cboRespondDateHours.MaxLength = 5
        Me.cboRespondDateHours.Name = "cboRespondDateHours"
        Me.cboRespondDateHours.Size = New System.Drawing.Size(65, 21)
        Me.cboRespondDateHours.TabIndex = 3
        '
        'optRespondDateLapsedCustomHours
        '
        Me.optRespondDateLapsedCustomHours.AutoSize = True
        Me.optRespondDateLapsedCustomHours.Location = New System.Drawing.Point(6, 46)
        Me.optRespondDateLapsedCustomHours.Name = "optRespondDateLapsedCustomHours"
        Me.optRespondDateLapsedCustomHours.Size = New System.Drawing.Size(155, 17)
        Me.optRespondDateLapsedCustomHours.TabIndex = 2
        Me.optRespondDateLapsedCustomHours.TabStop = True
        Me.optRespondDateLapsedCustomHours.Text = "When it is about to lapse in"
        Me.optRespondDateLapsedCustomHours.UseVisualStyleBackColor = True
        '
        'chkNotifyCallerWhenTicketIsResolved
        '
        Me.chkNotifyCallerWhenTicketIsResolved.AutoSize = True
        Me.chkNotifyCallerWhenTicketIsResolved.BackColor = System.Drawing.Color.Transparent
        Me.TableLayoutPanel1.SetColumnSpan(Me.chkNotifyCallerWhenTicketIsResolved, 2)
        Me.chkNotifyCallerWhenTicketIsResolved.Dock = System.Windows.Forms.DockStyle.Fill
        Me.chkNotifyCallerWhenTicketIsResolved.Location = New System.Drawing.Point(0, 48)
        Me.chkNotifyCallerWhenTicketIsResolved.Margin = New System.Windows.Forms.Padding(0)
        Me.chkNotifyCallerWhenTicketIsResolved.Name = "chkNotifyCallerWhenTicketIsResolved"
        Me.chkNotifyCallerWhenTicketIsResolved.Size = New System.Drawing.Size(827, 20)
        Me.chkNotifyCallerWhenTicketIsResolved.TabIndex = 2
        Me.chkNotifyCallerWhenTicketIsResolved.Text = "Send notification to Caller when ticket is marked resolved"
        Me.chkNotifyCallerWhenTicketIsResolved.UseVisualStyleBackColor = False
        '
        'chkNotifyCallerOnTicketRejection
        '
        Me.chkNotifyCallerOnTicketRejection.AutoSize = True
        Me.chkNotifyCallerOnTicketRejection.BackColor = System.Drawing.Color.Transparent
        Me.TableLayoutPanel1.SetColumnSpan(Me.chkNotifyCallerOnTicketRejection, 2)
        Me.chkNotifyCallerOnTicketRejection.Dock = System.Windows.Forms.DockStyle.Fill
        Me.chkNotifyCallerOnTicketRejection.Location = New System.Drawing.Point(0, 96)
        Me.chkNotifyCallerOnTicketRejection.Margin = New System.Windows.Forms.Padding(0)
        Me.chkNotifyCallerOnTicketRejection.Name = "chkNotifyCallerOnTicketRejection"
        Me.chkNotifyCallerOnTicketRejection.Size = New System.Drawing.Size(827, 20)
        Me.chkNotifyCallerOnTicketRejection.TabIndex = 4
        Me.chkNotifyCallerOnTicketRejection.Text = "Send notification to Caller when ticket is Rejected"
        Me.chkNotifyCallerOnTicketRejection.UseVisualStyleBackColor = False
        '
        'tpAssociatedUsers
        '
        Me.tpAssociatedUsers.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.tpAssociatedUsers.Controls.Add(Me.chkNotifyTechnicianAlertsToAssociatedUsers)
        Me.tpAssociatedUsers.Controls.Add(Me.chkNotifyCallerAlertsToAssociatedUsers)
        Me.tpAssociatedUsers.Controls.Add(Me.chkAssumeCCRecipientsAsAssociatedUsers)
        Me.tpAssociatedUsers.Location = New System.Drawing.Point(4, 23)
        Me.tpAssociatedUsers.Name = "tpAssociatedUsers"
        Me.tpAssociatedUsers.Padding = New System.Windows.Forms.Padding(3)
        Me.tpAssociatedUsers.Size = New System.Drawing.Size(833, 536)
        Me.tpAssociatedUsers.TabIndex = 9
        Me.tpAssociatedUsers.Text = "Associated Users"
        '
        'chkNotifyTechnicianAlertsToAssociatedUsers
        '
        Me.chkNotifyTechnicianAlertsToAssociatedUsers.Location = New System.Drawing.Point(6, 52)
        Me.chkNotifyTechnicianAlertsToAssociatedUsers.Name = "chkNotifyTechnicianAlertsToAssociatedUsers"
        Me.chkNotifyTechnicianAlertsToAssociatedUsers.Size = New System.Drawing.Size(456, 17)
        Me.chkNotifyTechnicianAlertsToAssociatedUsers.TabIndex = 2
        Me.chkNotifyTechnicianAlertsToAssociatedUsers.Text = "Send Technician specific Notifications to Associated Users"
        Me.chkNotifyTechnicianAlertsToAssociatedUsers.UseVisualStyleBackColor = True
        '
        'chkNotifyCallerAlertsToAssociatedUsers
        '
        Me.chkNotifyCallerAlertsToAssociatedUsers.Location = New System.Drawing.Point(6, 29)
        Me.chkNotifyCallerAlertsToAssociatedUsers.Name = "chkNotifyCallerAlertsToAssociatedUsers"
        Me.chkNotifyCallerAlertsToAssociatedUsers.Size = New System.Drawing.Size(456, 17)
        Me.chkNotifyCallerAlertsToAssociatedUsers.TabIndex = 1
        Me.chkNotifyCallerAlertsToAssociatedUsers.Text = "Send Caller specific Notifications to Associated Users"
        Me.chkNotifyCallerAlertsToAssociatedUsers.UseVisualStyleBackColor = True
        '
        'chkAssumeCCRecipientsAsAssociatedUsers
        '
        Me.chkAssumeCCRecipientsAsAssociatedUsers.Location = New System.Drawing.Point(6, 6)
        Me.chkAssumeCCRecipientsAsAssociatedUsers.Name = "chkAssumeCCRecipientsAsAssociatedUsers"
        Me.chkAssumeCCRecipientsAsAssociatedUsers.Size = New System.Drawing.Size(821, 17)
        Me.chkAssumeCCRecipientsAsAssociatedUsers.TabIndex = 0
        Me.chkAssumeCCRecipientsAsAssociatedUsers.Text = "When raising a new Ticket from an Email, add CC recipients as Associated Users"
        Me.chkAssumeCCRecipientsAsAssociatedUsers.UseVisualStyleBackColor = True
        '
        'tpStatistics
        '
        Me.tpStatistics.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.tpStatistics.Controls.Add(Me.gbCalculateRatePer)
        Me.tpStatistics.Controls.Add(Me.gbTakeTimeSpentDesc)
        Me.tpStatistics.Controls.Add(Me.gbRateDesc)
        Me.tpStatistics.ImageKey = "statistics"
        Me.tpStatistics.Location = New System.Drawing.Point(4, 23)
        Me.tpStatistics.Name = "tpStatistics"
        Me.tpStatistics.Padding = New System.Windows.Forms.Padding(3)
        Me.tpStatistics.Size = New System.Drawing.Size(833, 536)
        Me.tpStatistics.TabIndex = 4
        Me.tpStatistics.Text = "Statistics"
        '
        'gbCalculateRatePer
        '
        Me.gbCalculateRatePer.Controls.Add(Me.lblHrs)
        Me.gbCalculateRatePer.Controls.Add(Me.txtTakeRateAsCustom)
        Me.gbCalculateRatePer.Controls.Add(Me.optTakeRateAsCustom)
        Me.gbCalculateRatePer.Controls.Add(Me.optTakeRateAsDay)
        Me.gbCalculateRatePer.Controls.Add(Me.optTakeRateAsHour)
        Me.gbCalculateRatePer.Location = New System.Drawing.Point(18, 168)
        Me.gbCalculateRatePer.Name = "gbCalculateRatePer"
        Me.gbCalculateRatePer.Size = New System.Drawing.Size(772, 55)
        Me.gbCalculateRatePer.TabIndex = 1
        Me.gbCalculateRatePer.TabStop = False
        Me.gbCalculateRatePer.Text = "Calculate Rate Per"
        '
        'lblHrs
        '
        Me.lblHrs.AutoSize = True
        Me.lblHrs.Location = New System.Drawing.Point(506, 22)
        Me.lblHrs.Name = "lblHrs"
        Me.lblHrs.Size = New System.Drawing.Size(23, 13)
        Me.lblHrs.TabIndex = 4
        Me.lblHrs.Text = "Hrs"
        '
        'txtTakeRateAsCustom
        '
        Me.txtTakeRateAsCustom.Location = New System.Drawing.Point(414, 16)
        Me.txtTakeRateAsCustom.Name = "txtTakeRateAsCustom"
        Me.txtTakeRateAsCustom.Size = New System.Drawing.Size(86, 21)
        Me.txtTakeRateAsCustom.TabIndex = 3
        '
        'optTakeRateAsCustom
        '
        Me.optTakeRateAsCustom.AutoSize = True
        Me.optTakeRateAsCustom.Location = New System.Drawing.Point(291, 17)
        Me.optTakeRateAsCustom.Name = "optTakeRateAsCustom"
        Me.optTakeRateAsCustom.Size = New System.Drawing.Size(61, 17)
        Me.optTakeRateAsCustom.TabIndex = 0
        Me.optTakeRateAsCustom.TabStop = True
        Me.optTakeRateAsCustom.Text = "Custom"
        Me.optTakeRateAsCustom.UseVisualStyleBackColor = True
        '
        'optTakeRateAsDay
        '
        Me.optTakeRateAsDay.AutoSize = True
        Me.optTakeRateAsDay.Location = New System.Drawing.Point(143, 19)
        Me.optTakeRateAsDay.Name = "optTakeRateAsDay"
        Me.optTakeRateAsDay.Size = New System.Drawing.Size(85, 17)
        Me.optTakeRateAsDay.TabIndex = 1
        Me.optTakeRateAsDay.TabStop = True
        Me.optTakeRateAsDay.Text = "Day (24 hrs)"
        Me.optTakeRateAsDay.UseVisualStyleBackColor = True
        '
        'optTakeRateAsHour
        '
        Me.optTakeRateAsHour.AutoSize = True
        Me.optTakeRateAsHour.Location = New System.Drawing.Point(19, 20)
        Me.optTakeRateAsHour.Name = "optTakeRateAsHour"
        Me.optTakeRateAsHour.Size = New System.Drawing.Size(48, 17)
        Me.optTakeRateAsHour.TabIndex = 2
        Me.optTakeRateAsHour.TabStop = True
        Me.optTakeRateAsHour.Text = "Hour"
        Me.optTakeRateAsHour.UseVisualStyleBackColor = True
        '
        'gbTakeTimeSpentDesc
        '
        Me.gbTakeTimeSpentDesc.Controls.Add(Me.optTimeSpentDays)
        Me.gbTakeTimeSpentDesc.Controls.Add(Me.optTimeSpentHours)
        Me.gbTakeTimeSpentDesc.Controls.Add(Me.optTimeSpentMinutes)
        Me.gbTakeTimeSpentDesc.Location = New System.Drawing.Point(18, 229)
        Me.gbTakeTimeSpentDesc.Name = "gbTakeTimeSpentDesc"
        Me.gbTakeTimeSpentDesc.Size = New System.Drawing.Size(772, 52)
        Me.gbTakeTimeSpentDesc.TabIndex = 2
        Me.gbTakeTimeSpentDesc.TabStop = False
        Me.gbTakeTimeSpentDesc.Text = "Take Time Spent entered on ticket as"
        '
        'optTimeSpentDays
        '
        Me.optTimeSpentDays.AutoSize = True
        Me.optTimeSpentDays.Location = New System.Drawing.Point(291, 20)
        Me.optTimeSpentDays.Name = "optTimeSpentDays"
        Me.optTimeSpentDays.Size = New System.Drawing.Size(49, 17)
        Me.optTimeSpentDays.TabIndex = 2
        Me.optTimeSpentDays.TabStop = True
        Me.optTimeSpentDays.Text = "Days"
        Me.optTimeSpentDays.UseVisualStyleBackColor = True
        '
        'optTimeSpentHours
        '
        Me.optTimeSpentHours.AutoSize = True
        Me.optTimeSpentHours.Location = New System.Drawing.Point(143, 20)
        Me.optTimeSpentHours.Name = "optTimeSpentHours"
        Me.optTimeSpentHours.Size = New System.Drawing.Size(53, 17)
        Me.optTimeSpentHours.TabIndex = 1
        Me.optTimeSpentHours.TabStop = True
        Me.optTimeSpentHours.Text = "Hours"
        Me.optTimeSpentHours.UseVisualStyleBackColor = True
        '
        'optTimeSpentMinutes
        '
        Me.optTimeSpentMinutes.AutoSize = True
        Me.optTimeSpentMinutes.Location = New System.Drawing.Point(19, 20)
        Me.optTimeSpentMinutes.Name = "optTimeSpentMinutes"
        Me.optTimeSpentMinutes.Size = New System.Drawing.Size(62, 17)
        Me.optTimeSpentMinutes.TabIndex = 0
        Me.optTimeSpentMinutes.TabStop = True
        Me.optTimeSpentMinutes.Text = "Minutes"
        Me.optTimeSpentMinutes.UseVisualStyleBackColor = True
        '
        'gbRateDesc
        '
        Me.gbRateDesc.Controls.Add(Me.Panel6)
        Me.gbRateDesc.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.gbRateDesc.Location = New System.Drawing.Point(18, 15)
        Me.gbRateDesc.Name = "gbRateDesc"
        Me.gbRateDesc.Size = New System.Drawing.Size(772, 147)
        Me.gbRateDesc.TabIndex = 0
        Me.gbRateDesc.TabStop = False
        Me.gbRateDesc.Text = "Choose which rate is to be used for calculating total cost on time spent on a tic" & _
            "ket"
        '
        'Panel6
        '
        Me.Panel6.Controls.Add(Me.lblRateFieldMappingRequired)
        Me.Panel6.Controls.Add(Me.txtRateFixed)
        Me.Panel6.Controls.Add(Me.optRateFixed)
        Me.Panel6.Controls.Add(Me.optRateTicket)
        Me.Panel6.Controls.Add(Me.optRateProblem)
        Me.Panel6.Controls.Add(Me.optRateTechnician)
        Me.Panel6.Location = New System.Drawing.Point(15, 20)
        Me.Panel6.Name = "Panel6"
        Me.Panel6.Size = New System.Drawing.Size(585, 120)
        Me.Panel6.TabIndex = 0
        '
        'lblRateFieldMappingRequired
        '
        Me.lblRateFieldMappingRequired.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblRateFieldMappingRequired.ForeColor = System.Drawing.Color.Green
        Me.lblRateFieldMappingRequired.Location = New System.Drawing.Point(22, 96)
        Me.lblRateFieldMappingRequired.Name = "lblRateFieldMappingRequired"
        Me.lblRateFieldMappingRequired.Size = New System.Drawing.Size(551, 19)
        Me.lblRateFieldMappingRequired.TabIndex = 5
        Me.lblRateFieldMappingRequired.Text = "'Rate' Field mapping is required with all SharePoint Lists"
        '
        'txtRateFixed
        '
        Me.txtRateFixed.Location = New System.Drawing.Point(288, 49)
        Me.txtRateFixed.Name = "txtRateFixed"
        Me.txtRateFixed.Size = New System.Drawing.Size(86, 21)
        Me.txtRateFixed.TabIndex = 3
        '
        'optRateFixed
        '
        Me.optRateFixed.AutoSize = True
        Me.optRateFixed.Location = New System.Drawing.Point(4, 49)
        Me.optRateFixed.Name = "optRateFixed"
        Me.optRateFixed.Size = New System.Drawing.Size(116, 17)
        Me.optRateFixed.TabIndex = 2
        Me.optRateFixed.TabStop = True
        Me.optRateFixed.Text = "Use this fixed Rate"
        Me.optRateFixed.UseVisualStyleBackColor = True
        '
        'optRateTicket
        '
        Me.optRateTicket.AutoSize = True
        Me.optRateTicket.Location = New System.Drawing.Point(4, 76)
        Me.optRateTicket.Name = "optRateTicket"
        Me.optRateTicket.Size = New System.Drawing.Size(239, 17)
        Me.optRateTicket.TabIndex = 4
        Me.optRateTicket.TabStop = True
        Me.optRateTicket.Text = "Let technician enter the Rate for each Ticket"
        Me.optRateTicket.UseVisualStyleBackColor = True
        '
        'optRateProblem
        '
        Me.optRateProblem.AutoSize = True
        Me.optRateProblem.Location = New System.Drawing.Point(4, 26)
        Me.optRateProblem.Name = "optRateProblem"
        Me.optRateProblem.Size = New System.Drawing.Size(89, 17)
        Me.optRateProblem.TabIndex = 1
        Me.optRateProblem.TabStop = True
        Me.optRateProblem.Text = "Problem Rate"
        Me.optRateProblem.UseVisualStyleBackColor = True
        '
        'optRateTechnician
        '
        Me.optRateTechnician.AutoSize = True
        Me.optRateTechnician.Location = New System.Drawing.Point(4, 3)
        Me.optRateTechnician.Name = "optRateTechnician"
        Me.optRateTechnician.Size = New System.Drawing.Size(101, 17)
        Me.optRateTechnician.TabIndex = 0
        Me.optRateTechnician.TabStop = True
        Me.optRateTechnician.Text = "Technician Rate"
        Me.optRateTechnician.UseVisualStyleBackColor = True
        '
        'tpForms
        '
        Me.tpForms.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.tpForms.Controls.Add(Me.chkPromptToCustomizeAlertOnTicketRejection)
        Me.tpForms.Controls.Add(Me.chkPromptToCustomizeAlertOnTicketClosure)
        Me.tpForms.Controls.Add(Me.chkTakeCallerInfoFromReplyTo)
        Me.tpForms.Controls.Add(Me.gbData)
        Me.tpForms.ImageKey = "form"
        Me.tpForms.Location = New System.Drawing.Point(4, 23)
        Me.tpForms.Name = "tpForms"
        Me.tpForms.Padding = New System.Windows.Forms.Padding(3)
        Me.tpForms.Size = New System.Drawing.Size(833, 536)
        Me.tpForms.TabIndex = 8
        Me.tpForms.Text = "Form"
        '
        'chkPromptToCustomizeAlertOnTicketRejection
        '
        Me.chkPromptToCustomizeAlertOnTicketRejection.Location = New System.Drawing.Point(6, 248)
        Me.chkPromptToCustomizeAlertOnTicketRejection.Name = "chkPromptToCustomizeAlertOnTicketRejection"
        Me.chkPromptToCustomizeAlertOnTicketRejection.Size = New System.Drawing.Size(708, 19)
        Me.chkPromptToCustomizeAlertOnTicketRejection.TabIndex = 10
        Me.chkPromptToCustomizeAlertOnTicketRejection.Text = "Prompt me if to customize the auto alert for Ticket Rejection"
        Me.chkPromptToCustomizeAlertOnTicketRejection.UseVisualStyleBackColor = True
        '
        'chkPromptToCustomizeAlertOnTicketClosure
        '
        Me.chkPromptToCustomizeAlertOnTicketClosure.Location = New System.Drawing.Point(6, 223)
        Me.chkPromptToCustomizeAlertOnTicketClosure.Name = "chkPromptToCustomizeAlertOnTicketClosure"
        Me.chkPromptToCustomizeAlertOnTicketClosure.Size = New System.Drawing.Size(708, 19)
        Me.chkPromptToCustomizeAlertOnTicketClosure.TabIndex = 9
        Me.chkPromptToCustomizeAlertOnTicketClosure.Text = "Prompt me if to customize the auto alert for Ticket Closure"
        Me.chkPromptToCustomizeAlertOnTicketClosure.UseVisualStyleBackColor = True
        '
        'chkTakeCallerInfoFromReplyTo
        '
        Me.chkTakeCallerInfoFromReplyTo.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.chkTakeCallerInfoFromReplyTo.Location = New System.Drawing.Point(7, 269)
        Me.chkTakeCallerInfoFromReplyTo.Name = "chkTakeCallerInfoFromReplyTo"
        Me.chkTakeCallerInfoFromReplyTo.Size = New System.Drawing.Size(798, 25)
        Me.chkTakeCallerInfoFromReplyTo.TabIndex = 11
        Me.chkTakeCallerInfoFromReplyTo.Text = "When raising new ticket from an Email, take the Caller information from the 'Repl" & _
            "y To' if specified"
        Me.chkTakeCallerInfoFromReplyTo.UseVisualStyleBackColor = True
        '
        'gbData
        '
        Me.gbData.Controls.Add(Me.Panel11)
        Me.gbData.Location = New System.Drawing.Point(6, 22)
        Me.gbData.Name = "gbData"
        Me.gbData.Size = New System.Drawing.Size(798, 186)
        Me.gbData.TabIndex = 8
        Me.gbData.TabStop = False
        Me.gbData.Text = "Take the caller phone data from"
        '
        'Panel11
        '
        Me.Panel11.Controls.Add(Me.rbTTYTDDTelephoneNumber)
        Me.Panel11.Controls.Add(Me.rbRadioTelephoneNumber)
        Me.Panel11.Controls.Add(Me.rbPrimaryTelephoneNumber)
        Me.Panel11.Controls.Add(Me.rbPagerNumber)
        Me.Panel11.Controls.Add(Me.rbOtherTelephoneNumber)
        Me.Panel11.Controls.Add(Me.rbHome2TelephoneNumber)
        Me.Panel11.Controls.Add(Me.rbHomeTelephoneNumber)
        Me.Panel11.Controls.Add(Me.rbHomeFaxNumber)
        Me.Panel11.Controls.Add(Me.rbCompanyMainTelephoneNumber)
        Me.Panel11.Controls.Add(Me.rbCarTelephoneNumber)
        Me.Panel11.Controls.Add(Me.rbBusiness2TelephoneNumber)
        Me.Panel11.Controls.Add(Me.rbBusinessTelephoneNumber)
        Me.Panel11.Controls.Add(Me.rbBusinessFaxNumber)
        Me.Panel11.Controls.Add(Me.rbAssistantTelephoneNumber)
        Me.Panel11.Location = New System.Drawing.Point(6, 13)
        Me.Panel11.Name = "Panel11"
        Me.Panel11.Size = New System.Drawing.Size(786, 167)
        Me.Panel11.TabIndex = 0
        '
        'rbTTYTDDTelephoneNumber
        '
        Me.rbTTYTDDTelephoneNumber.AutoSize = True
        Me.rbTTYTDDTelephoneNumber.Location = New System.Drawing.Point(317, 140)
        Me.rbTTYTDDTelephoneNumber.Name = "rbTTYTDDTelephoneNumber"
        Me.rbTTYTDDTelephoneNumber.Size = New System.Drawing.Size(156, 17)
        Me.rbTTYTDDTelephoneNumber.TabIndex = 13
        Me.rbTTYTDDTelephoneNumber.Text = "TTYTDD Telephone Number"
        Me.rbTTYTDDTelephoneNumber.UseVisualStyleBackColor = True
        '
        'rbRadioTelephoneNumber
        '
        Me.rbRadioTelephoneNumber.AutoSize = True
        Me.rbRadioTelephoneNumber.Location = New System.Drawing.Point(317, 117)
        Me.rbRadioTelephoneNumber.Name = "rbRadioTelephoneNumber"
        Me.rbRadioTelephoneNumber.Size = New System.Drawing.Size(145, 17)
        Me.rbRadioTelephoneNumber.TabIndex = 11
        Me.rbRadioTelephoneNumber.Text = "Radio Telephone Number"
        Me.rbRadioTelephoneNumber.UseVisualStyleBackColor = True
        '
        'rbPrimaryTelephoneNumber
        '
        Me.rbPrimaryTelephoneNumber.AutoSize = True
        Me.rbPrimaryTelephoneNumber.Location = New System.Drawing.Point(317, 94)
        Me.rbPrimaryTelephoneNumber.Name = "rbPrimaryTelephoneNumber"
        Me.rbPrimaryTelephoneNumber.Size = New System.Drawing.Size(154, 17)
        Me.rbPrimaryTelephoneNumber.TabIndex = 9
        Me.rbPrimaryTelephoneNumber.Text = "Primary Telephone Number"
        Me.rbPrimaryTelephoneNumber.UseVisualStyleBackColor = True
        '
        'rbPagerNumber
        '
        Me.rbPagerNumber.AutoSize = True
        Me.rbPagerNumber.Location = New System.Drawing.Point(317, 72)
        Me.rbPagerNumber.Name = "rbPagerNumber"
        Me.rbPagerNumber.Size = New System.Drawing.Size(93, 17)
        Me.rbPagerNumber.TabIndex = 7
        Me.rbPagerNumber.Text = "Pager Number"
        Me.rbPagerNumber.UseVisualStyleBackColor = True
        '
        'rbOtherTelephoneNumber
        '
        Me.rbOtherTelephoneNumber.AutoSize = True
        Me.rbOtherTelephoneNumber.Location = New System.Drawing.Point(317, 49)
        Me.rbOtherTelephoneNumber.Name = "rbOtherTelephoneNumber"
        Me.rbOtherTelephoneNumber.Size = New System.Drawing.Size(146, 17)
        Me.rbOtherTelephoneNumber.TabIndex = 5
        Me.rbOtherTelephoneNumber.Text = "Other Telephone Number"
        Me.rbOtherTelephoneNumber.UseVisualStyleBackColor = True
        '
        'rbHome2TelephoneNumber
        '
        Me.rbHome2TelephoneNumber.AutoSize = True
        Me.rbHome2TelephoneNumber.Location = New System.Drawing.Point(317, 26)
        Me.rbHome2TelephoneNumber.Name = "rbHome2TelephoneNumber"
        Me.rbHome2TelephoneNumber.Size = New System.Drawing.Size(151, 17)
        Me.rbHome2TelephoneNumber.TabIndex = 3
        Me.rbHome2TelephoneNumber.Text = "Home2 Telephone Number"
        Me.rbHome2TelephoneNumber.UseVisualStyleBackColor = True
        '
        'rbHomeTelephoneNumber
        '
        Me.rbHomeTelephoneNumber.AutoSize = True
        Me.rbHomeTelephoneNumber.Location = New System.Drawing.Point(317, 3)
        Me.rbHomeTelephoneNumber.Name = "rbHomeTelephoneNumber"
        Me.rbHomeTelephoneNumber.Size = New System.Drawing.Size(145, 17)
        Me.rbHomeTelephoneNumber.TabIndex = 1
        Me.rbHomeTelephoneNumber.Text = "Home Telephone Number"
        Me.rbHomeTelephoneNumber.UseVisualStyleBackColor = True
        '
        'rbHomeFaxNumber
        '
        Me.rbHomeFaxNumber.AutoSize = True
        Me.rbHomeFaxNumber.Location = New System.Drawing.Point(4, 139)
        Me.rbHomeFaxNumber.Name = "rbHomeFaxNumber"
        Me.rbHomeFaxNumber.Size = New System.Drawing.Size(113, 17)
        Me.rbHomeFaxNumber.TabIndex = 12
        Me.rbHomeFaxNumber.Text = "Home Fax Number"
        Me.rbHomeFaxNumber.UseVisualStyleBackColor = True
        '
        'rbCompanyMainTelephoneNumber
        '
        Me.rbCompanyMainTelephoneNumber.AutoSize = True
        Me.rbCompanyMainTelephoneNumber.Location = New System.Drawing.Point(4, 116)
        Me.rbCompanyMainTelephoneNumber.Name = "rbCompanyMainTelephoneNumber"
        Me.rbCompanyMainTelephoneNumber.Size = New System.Drawing.Size(188, 17)
        Me.rbCompanyMainTelephoneNumber.TabIndex = 10
        Me.rbCompanyMainTelephoneNumber.Text = "Company Main Telephone Number"
        Me.rbCompanyMainTelephoneNumber.UseVisualStyleBackColor = True
        '
        'rbCarTelephoneNumber
        '
        Me.rbCarTelephoneNumber.AutoSize = True
        Me.rbCarTelephoneNumber.Location = New System.Drawing.Point(4, 93)
        Me.rbCarTelephoneNumber.Name = "rbCarTelephoneNumber"
        Me.rbCarTelephoneNumber.Size = New System.Drawing.Size(135, 17)
        Me.rbCarTelephoneNumber.TabIndex = 8
        Me.rbCarTelephoneNumber.Text = "Car Telephone Number"
        Me.rbCarTelephoneNumber.UseVisualStyleBackColor = True
        '
        'rbBusiness2TelephoneNumber
        '
        Me.rbBusiness2TelephoneNumber.AutoSize = True
        Me.rbBusiness2TelephoneNumber.Location = New System.Drawing.Point(4, 72)
        Me.rbBusiness2TelephoneNumber.Name = "rbBusiness2TelephoneNumber"
        Me.rbBusiness2TelephoneNumber.Size = New System.Drawing.Size(165, 17)
        Me.rbBusiness2TelephoneNumber.TabIndex = 6
        Me.rbBusiness2TelephoneNumber.Text = "Business2 Telephone Number"
        Me.rbBusiness2TelephoneNumber.UseVisualStyleBackColor = True
        '
        'rbBusinessTelephoneNumber
        '
        Me.rbBusinessTelephoneNumber.AutoSize = True
        Me.rbBusinessTelephoneNumber.Location = New System.Drawing.Point(4, 49)
        Me.rbBusinessTelephoneNumber.Name = "rbBusinessTelephoneNumber"
        Me.rbBusinessTelephoneNumber.Size = New System.Drawing.Size(159, 17)
        Me.rbBusinessTelephoneNumber.TabIndex = 4
        Me.rbBusinessTelephoneNumber.Text = "Business Telephone Number"
        Me.rbBusinessTelephoneNumber.UseVisualStyleBackColor = True
        '
        'rbBusinessFaxNumber
        '
        Me.rbBusinessFaxNumber.AutoSize = True
        Me.rbBusinessFaxNumber.Location = New System.Drawing.Point(4, 26)
        Me.rbBusinessFaxNumber.Name = "rbBusinessFaxNumber"
        Me.rbBusinessFaxNumber.Size = New System.Drawing.Size(127, 17)
        Me.rbBusinessFaxNumber.TabIndex = 2
        Me.rbBusinessFaxNumber.Text = "Business Fax Number"
        Me.rbBusinessFaxNumber.UseVisualStyleBackColor = True
        '
        'rbAssistantTelephoneNumber
        '
        Me.rbAssistantTelephoneNumber.AutoSize = True
        Me.rbAssistantTelephoneNumber.Checked = True
        Me.rbAssistantTelephoneNumber.Location = New System.Drawing.Point(4, 3)
        Me.rbAssistantTelephoneNumber.Name = "rbAssistantTelephoneNumber"
        Me.rbAssistantTelephoneNumber.Size = New System.Drawing.Size(162, 17)
        Me.rbAssistantTelephoneNumber.TabIndex = 0
        Me.rbAssistantTelephoneNumber.TabStop = True
        Me.rbAssistantTelephoneNumber.Text = "Assistant Telephone Number"
        Me.rbAssistantTelephoneNumber.UseVisualStyleBackColor = True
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
        Me.tpUpgrade.Location = New System.Drawing.Point(4, 23)
        Me.tpUpgrade.Name = "tpUpgrade"
        Me.tpUpgrade.Padding = New System.Windows.Forms.Padding(3)
        Me.tpUpgrade.Size = New System.Drawing.Size(833, 536)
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
        Me.Panel9.Controls.Add(Me.optELREVANSite)
        Me.Panel9.Location = New System.Drawing.Point(11, 37)
        Me.Panel9.Name = "Panel9"
        Me.Panel9.Size = New System.Drawing.Size(793, 77)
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
        'optAMTSite
        '
        Me.optAMTSite.AutoSize = True
        Me.optAMTSite.Location = New System.Drawing.Point(3, 26)
        Me.optAMTSite.Name = "optAMTSite"
        Me.optAMTSite.TabIndex = 1
        Me.optAMTSite.TabStop = True
        Me.optAMTSite.UseVisualStyleBackColor = True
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
        'optELREVANSite
        '
        Me.optELREVANSite.AutoSize = True
        Me.optELREVANSite.Location = New System.Drawing.Point(3, 26)
        Me.optELREVANSite.Name = "optELREVANSite"
        Me.optELREVANSite.Size = New System.Drawing.Size(522, 17)
        Me.optELREVANSite.TabIndex = 1
        Me.optELREVANSite.TabStop = True
        Me.optELREVANSite.Text = "Auto-check of new version from www.vendor-site.example and offer to install if a new" & _
            " version is available"
        Me.optELREVANSite.UseVisualStyleBackColor = True
        '
        'lblChooseUpgradeOption
        '
        Me.lblChooseUpgradeOption.AutoSize = True
        Me.lblChooseUpgradeOption.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblChooseUpgradeOption.Location = New System.Drawing.Point(6, 13)
        Me.lblChooseUpgradeOption.Name = "lblChooseUpgradeOption"
        Me.lblChooseUpgradeOption.Size = New System.Drawing.Size(392, 13)
        Me.lblChooseUpgradeOption.TabIndex = 0
        Me.lblChooseUpgradeOption.Text = "Choose a upgrade option for Issue Tracker Addin on all workstations"
        '
        'lblNetworkPathUpgradeNote
        '
        Me.lblNetworkPathUpgradeNote.Location = New System.Drawing.Point(33, 159)
        Me.lblNetworkPathUpgradeNote.Name = "lblNetworkPathUpgradeNote"
        Me.lblNetworkPathUpgradeNote.Size = New System.Drawing.Size(771, 34)
        Me.lblNetworkPathUpgradeNote.TabIndex = 5
        Me.lblNetworkPathUpgradeNote.Text = "NOTE: This network path should be accessible by all members, otherwise, automati" & _
            "c upgrade won't work."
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
        Me.il.Images.SetKeyName(0, "attachment")
        Me.il.Images.SetKeyName(1, "statistics")
        Me.il.Images.SetKeyName(2, "form")
        Me.il.Images.SetKeyName(3, "default")
        Me.il.Images.SetKeyName(4, "ticket")
        '
        'lblWarning
        '
        Me.lblWarning.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblWarning.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.lblWarning.Location = New System.Drawing.Point(850, 97)
        Me.lblWarning.Name = "lblWarning"
        Me.lblWarning.Size = New System.Drawing.Size(125, 285)
        Me.lblWarning.TabIndex = 3
        '
        'cmdOK
        '
        Me.cmdOK.Image = My.Resources.Resources.Save
        Me.cmdOK.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.cmdOK.Location = New System.Drawing.Point(850, 25)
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
        Me.cmdCancel.Location = New System.Drawing.Point(850, 60)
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
        Me.ClientSize = New System.Drawing.Size(984, 572)
        Me.Controls.Add(Me.lblWarning)
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.tabMain)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.chkAutoSyncSettingsAtStartup)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmSettings"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Advanced Team Settings"
        Me.tabMain.ResumeLayout(False)
        Me.tpGeneral.ResumeLayout(False)
        Me.tpGeneral.PerformLayout()
        Me.gbFields.ResumeLayout(False)
        Me.gbCustomFieldsDropDownShould.ResumeLayout(False)
        Me.Panel5.ResumeLayout(False)
        Me.Panel5.PerformLayout()
        Me.gbUpdateListCategoryDesc.ResumeLayout(False)
        Me.Panel4.ResumeLayout(False)
        Me.Panel4.PerformLayout()
        Me.gbURLDesc.ResumeLayout(False)
        Me.Panel3.ResumeLayout(False)
        Me.Panel3.PerformLayout()
        Me.tpDefaultValues.ResumeLayout(False)
        Me.gbDefaultStatusTicket.ResumeLayout(False)
        Me.gbTicketConversation.ResumeLayout(False)
        Me.gbTicketConversation.PerformLayout()
        Me.tpAutomation.ResumeLayout(False)
        Me.tpAutomation.PerformLayout()
        Me.panelProcessedEmailsWorkflow.ResumeLayout(False)
        Me.panelProcessedEmailsWorkflow.PerformLayout()
        Me.Panel8.ResumeLayout(False)
        Me.Panel8.PerformLayout()
        Me.Panel7.ResumeLayout(False)
        Me.Panel7.PerformLayout()
        Me.tpAttachments.ResumeLayout(False)
        Me.tpAttachments.PerformLayout()
        Me.tpNotifications.ResumeLayout(False)
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TableLayoutPanel1.PerformLayout()
        Me.TableLayoutPanel2.ResumeLayout(False)
        Me.gbDueDateLapseCheckBasedOn.ResumeLayout(False)
        Me.gbDueDateLapseCheckBasedOn.PerformLayout()
        Me.gbRespondDateLapseCheckBasedOn.ResumeLayout(False)
        Me.gbRespondDateLapseCheckBasedOn.PerformLayout()
        Me.tpAssociatedUsers.ResumeLayout(False)
        Me.tpStatistics.ResumeLayout(False)
        Me.gbCalculateRatePer.ResumeLayout(False)
        Me.gbCalculateRatePer.PerformLayout()
        Me.gbTakeTimeSpentDesc.ResumeLayout(False)
        Me.gbTakeTimeSpentDesc.PerformLayout()
        Me.gbRateDesc.ResumeLayout(False)
        Me.Panel6.ResumeLayout(False)
        Me.Panel6.PerformLayout()
        Me.tpForms.ResumeLayout(False)
        Me.gbData.ResumeLayout(False)
        Me.Panel11.ResumeLayout(False)
        Me.Panel11.PerformLayout()
        Me.tpUpgrade.ResumeLayout(False)
        Me.tpUpgrade.PerformLayout()
        Me.Panel9.ResumeLayout(False)
        Me.Panel9.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
End Class
