Partial Class frmSettings
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmSettings))
        Me.chkUploadAttachments = New System.Windows.Forms.CheckBox()
        Me.chkRemoveAttachmentsFromOutlookItem = New System.Windows.Forms.CheckBox()
        Me.ckhUploadEmails = New System.Windows.Forms.CheckBox()
        Me.chkRetainEmbeddedImages = New System.Windows.Forms.CheckBox()
        Me.chkAutoSyncSettingsAtStartup = New System.Windows.Forms.CheckBox()
        Me.chkEmbedCaseURL = New System.Windows.Forms.CheckBox()
        Me.chkAllowUntag = New System.Windows.Forms.CheckBox()
        Me.chkAllowPreFillOnTicketFromMail = New System.Windows.Forms.CheckBox()
        Me.chkAllowOwnProblemCategoryTypeValue = New System.Windows.Forms.CheckBox()
        Me.chkAllowOwnProblemStatusValue = New System.Windows.Forms.CheckBox()
        Me.chkRemoveTickerURLFromOutgoingMail = New System.Windows.Forms.CheckBox()
        Me.chkAddTechnicianFieldToOutlookView = New System.Windows.Forms.CheckBox()
        Me.tabMain = New System.Windows.Forms.TabControl()
        Me.tpGeneral = New System.Windows.Forms.TabPage()
        Me.lblMultipleTicketsPreFilling = New System.Windows.Forms.Label()
        Me.cmbMultipleTicketsPreFilling = New System.Windows.Forms.ComboBox()
        Me.lblMultipleTicketsPreFillingNOTE = New System.Windows.Forms.Label()
        Me.lblTickets = New System.Windows.Forms.Label()
        Me.chkAllowHelpdeskActionOnMultipleTickets = New System.Windows.Forms.CheckBox()
        Me.chkRejectWorkflow = New System.Windows.Forms.CheckBox()
        Me.gbCustomFieldsDropDownShould = New System.Windows.Forms.GroupBox()
        Me.Panel5 = New System.Windows.Forms.Panel()
        Me.optCustomDropDownDoNothing = New System.Windows.Forms.RadioButton()
        Me.optCustomDropDownPromptMeForConfirmation = New System.Windows.Forms.RadioButton()
        Me.optCustomDropDownAutoUpdateChoiceFields = New System.Windows.Forms.RadioButton()
        Me.gbUpdateListCategoryDesc = New System.Windows.Forms.GroupBox()
        Me.Panel4 = New System.Windows.Forms.Panel()
        Me.optProblemDropDownDoNothing = New System.Windows.Forms.RadioButton()
        Me.optProblemDropDownPromptMeForConfirmation = New System.Windows.Forms.RadioButton()
        Me.optProblemDropDownAutoUpdateChoiceFields = New System.Windows.Forms.RadioButton()
        Me.gbURLDesc = New System.Windows.Forms.GroupBox()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.optEditMode = New System.Windows.Forms.RadioButton()
        Me.optReadMode = New System.Windows.Forms.RadioButton()
        Me.tpDefaultValues = New System.Windows.Forms.TabPage()
        Me.gbDefaultStatusTicket = New System.Windows.Forms.GroupBox()
        Me.lblWhenRejected = New System.Windows.Forms.Label()
        Me.cboStatusRejectedTicket = New System.Windows.Forms.ComboBox()
        Me.lblStatusWhenSent = New System.Windows.Forms.Label()
        Me.cboStatusReplySent = New System.Windows.Forms.ComboBox()
        Me.lblStatusWhenReplyReceived = New System.Windows.Forms.Label()
        Me.cboStatusReplyReceived = New System.Windows.Forms.ComboBox()
        Me.lblWhenReopened = New System.Windows.Forms.Label()
        Me.lblWhenResolved = New System.Windows.Forms.Label()
        Me.cboStatusResolvedTicket = New System.Windows.Forms.ComboBox()
        Me.cboStatusReopenedTicket = New System.Windows.Forms.ComboBox()
        Me.gbTicketConversation = New System.Windows.Forms.GroupBox()
        Me.lblThreadBackColor = New System.Windows.Forms.Label()
        Me.cboColorThreadBG = New AMTWebEditNET.ColorCombobox()
        Me.lblThreadFontColor = New System.Windows.Forms.Label()
        Me.cboColorThreadFont = New AMTWebEditNET.ColorCombobox()
        Me.chkAutoAssignTechsProblem = New System.Windows.Forms.CheckBox()
        Me.chkAutoAssignTechsCompany = New System.Windows.Forms.CheckBox()
        Me.tpAutomation = New System.Windows.Forms.TabPage()
        Me.chkAutoReopenTicket = New System.Windows.Forms.CheckBox()
        Me.chkProcessTicketsEmailsOnlyFromDomainsList = New System.Windows.Forms.CheckBox()
        Me.txtCallersSharePointListContactURL = New System.Windows.Forms.TextBox()
        Me.chkAutoSaveCallersInSharePointContactsList = New System.Windows.Forms.CheckBox()
        Me.chkEnableCallersSharePointContactList = New System.Windows.Forms.CheckBox()
        Me.chkGlobalSettingProcessedMailitem = New System.Windows.Forms.CheckBox()
        Me.panelProcessedEmailsWorkflow = New System.Windows.Forms.Panel()
        Me.cmdBrowse = New System.Windows.Forms.Button()
        Me.txtOwnFolder = New System.Windows.Forms.TextBox()
        Me.optMoveMailsToThisFolder = New System.Windows.Forms.RadioButton()
        Me.optMoveMailsToSubfolder = New System.Windows.Forms.RadioButton()
        Me.optMoveMailsToNone = New System.Windows.Forms.RadioButton()
        Me.lblProcessedEmailsDesc = New System.Windows.Forms.Label()
        Me.chkForwardEmailToTechniciansOnNewTicket = New System.Windows.Forms.CheckBox()
        Me.Panel8 = New System.Windows.Forms.Panel()
        Me.optSharePointCalendarActual = New System.Windows.Forms.RadioButton()
        Me.optSharePointCalendarPoint = New System.Windows.Forms.RadioButton()
        Me.Panel7 = New System.Windows.Forms.Panel()
        Me.optTechnicianCalendarActual = New System.Windows.Forms.RadioButton()
        Me.optTechnicianCalendarPoint = New System.Windows.Forms.RadioButton()
        Me.txtDueDateSharePointCalendarURL = New System.Windows.Forms.TextBox()
        Me.chkMaintainDueDateSchedulesInSharePointCalendar = New System.Windows.Forms.CheckBox()
        Me.chkAddDueDateAppointmentToTechMailbox = New System.Windows.Forms.CheckBox()
        Me.lblPermissionOnAssigner = New System.Windows.Forms.Label()
        Me.tpAttachments = New System.Windows.Forms.TabPage()
        Me.chkHTMLBodyOptional = New System.Windows.Forms.CheckBox()
        Me.tpNotifications = New System.Windows.Forms.TabPage()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.chkNotifySupervisorsOnTicketRejection = New System.Windows.Forms.CheckBox()
        Me.chkSendReceived = New System.Windows.Forms.CheckBox()
        Me.chkDontNotifySelf = New System.Windows.Forms.CheckBox()
        Me.chkNotifySupervisorsReplyReceived = New System.Windows.Forms.CheckBox()
        Me.chkNotifySupervisorsOnTicketCompletion = New System.Windows.Forms.CheckBox()
        Me.chkNotifySupervisorsOnTicketReopening = New System.Windows.Forms.CheckBox()
        Me.chkNotifyCallerNewTicket = New System.Windows.Forms.CheckBox()
        Me.chkDisableNotificationToCallerIfNoTechnicianAssigned = New System.Windows.Forms.CheckBox()
        Me.chkNotifyTechnicianOnDueDateLapsed = New System.Windows.Forms.CheckBox()
        Me.chkNotifyTechnicianReplyReceived = New System.Windows.Forms.CheckBox()
        Me.chkNotifyTechnicianOnRespondDateLapsed = New System.Windows.Forms.CheckBox()
        Me.chkNotifyTechnicianOnTicketReopening = New System.Windows.Forms.CheckBox()
        Me.chkNotifyTechnicianWhenAssigned = New System.Windows.Forms.CheckBox()
        Me.chkNotifySupervisorsWhenAssigned = New System.Windows.Forms.CheckBox()
        Me.chkNotifySupervisorsOnSLABreachDueDate = New System.Windows.Forms.CheckBox()
        Me.chkNotifySupervisorsOnSLABreachRespondDate = New System.Windows.Forms.CheckBox()
        Me.chNotifyTechniciansOnNewKB = New System.Windows.Forms.CheckBox()
        Me.TableLayoutPanel2 = New System.Windows.Forms.TableLayoutPanel()
        Me.gbDueDateLapseCheckBasedOn = New System.Windows.Forms.GroupBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.optDueDateLapsedCurrent = New System.Windows.Forms.RadioButton()
        Me.lblDueDateWarning = New System.Windows.Forms.Label()
        Me.cboDueDateHours = New System.Windows.Forms.ComboBox()
        Me.optDueDateLapsedCustomHours = New System.Windows.Forms.RadioButton()
        Me.gbRespondDateLapseCheckBasedOn = New System.Windows.Forms.GroupBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.optRespondDateLapsedCurrent = New System.Windows.Forms.RadioButton()
        Me.lblRespondByDateWarning = New System.Windows.Forms.Label()
        Me.cboRespondDateHours = New System.Windows.Forms.ComboBox()
        Me.optRespondDateLapsedCustomHours = New System.Windows.Forms.RadioButton()
        Me.chkNotifyCallerWhenTicketIsResolved = New System.Windows.Forms.CheckBox()
        Me.chkNotifyCallerOnTicketRejection = New System.Windows.Forms.CheckBox()
        Me.tpGroupAlerts = New System.Windows.Forms.TabPage()
        Me.txtNotifyTheseStakeHoldersOnDueDateLapse = New System.Windows.Forms.TextBox()
        Me.txtNotifyTheseStakeHoldersOnRespondDateLapse = New System.Windows.Forms.TextBox()
        Me.txtNotifyTheseStakeHoldersOnTicketCompletion = New System.Windows.Forms.TextBox()
        Me.chkNotifyStakeHoldersOnTicketCompletion = New System.Windows.Forms.CheckBox()
        Me.chkNotifyStakeHoldersOnRespondDateLapse = New System.Windows.Forms.CheckBox()
        Me.chkNotifyStakeHoldersOnDueDateLapse = New System.Windows.Forms.CheckBox()
        Me.txtNotifyTheseStakeHoldersOnNewTicket = New System.Windows.Forms.TextBox()
        Me.chkNotifyStakeHoldersOnNewTicket = New System.Windows.Forms.CheckBox()
        Me.tpStatistics = New System.Windows.Forms.TabPage()
        Me.gbCalculateRatePer = New System.Windows.Forms.GroupBox()
        Me.lblHrs = New System.Windows.Forms.Label()
        Me.txtTakeRateAsCustom = New System.Windows.Forms.TextBox()
        Me.optTakeRateAsCustom = New System.Windows.Forms.RadioButton()
        Me.optTakeRateAsDay = New System.Windows.Forms.RadioButton()
        Me.optTakeRateAsHour = New System.Windows.Forms.RadioButton()
        Me.gbTakeTimeSpentDesc = New System.Windows.Forms.GroupBox()
        Me.optTimeSpentDays = New System.Windows.Forms.RadioButton()
        Me.optTimeSpentHours = New System.Windows.Forms.RadioButton()
        Me.optTimeSpentMinutes = New System.Windows.Forms.RadioButton()
        Me.gbRateDesc = New System.Windows.Forms.GroupBox()
        Me.Panel6 = New System.Windows.Forms.Panel()
        Me.lblRateFieldMappingRequired = New System.Windows.Forms.Label()
        Me.txtRateFixed = New System.Windows.Forms.TextBox()
        Me.optRateFixed = New System.Windows.Forms.RadioButton()
        Me.optRateTicket = New System.Windows.Forms.RadioButton()
        Me.optRateProblem = New System.Windows.Forms.RadioButton()
        Me.optRateTechnician = New System.Windows.Forms.RadioButton()
        Me.tpForms = New System.Windows.Forms.TabPage()
        Me.lblSelectLogoImage = New System.Windows.Forms.Label()
        Me.chkTakeCallerInfoFromReplyTo = New System.Windows.Forms.CheckBox()
        Me.gbData = New System.Windows.Forms.GroupBox()
        Me.Panel11 = New System.Windows.Forms.Panel()
        Me.rbTTYTDDTelephoneNumber = New System.Windows.Forms.RadioButton()
        Me.rbRadioTelephoneNumber = New System.Windows.Forms.RadioButton()
        Me.rbPrimaryTelephoneNumber = New System.Windows.Forms.RadioButton()
        Me.rbPagerNumber = New System.Windows.Forms.RadioButton()
        Me.rbOtherTelephoneNumber = New System.Windows.Forms.RadioButton()
        Me.rbHome2TelephoneNumber = New System.Windows.Forms.RadioButton()
        Me.rbHomeTelephoneNumber = New System.Windows.Forms.RadioButton()
        Me.rbHomeFaxNumber = New System.Windows.Forms.RadioButton()
        Me.rbCompanyMainTelephoneNumber = New System.Windows.Forms.RadioButton()
        Me.rbCarTelephoneNumber = New System.Windows.Forms.RadioButton()
        Me.rbBusiness2TelephoneNumber = New System.Windows.Forms.RadioButton()
        Me.rbBusinessTelephoneNumber = New System.Windows.Forms.RadioButton()
        Me.rbBusinessFaxNumber = New System.Windows.Forms.RadioButton()
        Me.rbAssistantTelephoneNumber = New System.Windows.Forms.RadioButton()
        Me.txtLogoURL = New System.Windows.Forms.TextBox()
        Me.cmdApply = New System.Windows.Forms.Button()
        Me.lblLogoEg = New System.Windows.Forms.Label()
        Me.lblLogoYourOwn = New System.Windows.Forms.Label()
        Me.lblLogoSize = New System.Windows.Forms.Label()
        Me.lblLogoCurrentImage = New System.Windows.Forms.Label()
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
        Me.cmdChooseCallersSharePointContactList = New System.Windows.Forms.Button()
        Me.cmdChooseDueDateSharePointCalendar = New System.Windows.Forms.Button()
        Me.cmdChooseStakeHoldersToNotifyOnTicketCompletion = New System.Windows.Forms.Button()
        Me.cmdChooseStakeHoldersToNotifyOnRespondDateLapse = New System.Windows.Forms.Button()
        Me.cmdChooseStakeHoldersToNotifyOnNewTicket = New System.Windows.Forms.Button()
        Me.cmdChooseStakeHoldersToNotifyOnDueDateLapse = New System.Windows.Forms.Button()
        Me.picAMT = New System.Windows.Forms.PictureBox()
        Me.cmdPickLogo = New System.Windows.Forms.Button()
        Me.tabMain.SuspendLayout()
        Me.tpGeneral.SuspendLayout()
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
        Me.tpGroupAlerts.SuspendLayout()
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
        CType(Me.picAMT, System.ComponentModel.ISupportInitialize).BeginInit()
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
        Me.ckhUploadEmails.Text = "Upload Outlook mail item as MSG file attachment within the SharePoint Ticket Item"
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
        Me.chkAutoSyncSettingsAtStartup.TabIndex = 0
        Me.chkAutoSyncSettingsAtStartup.Text = "Sync Issue Tracking configurations from Team Settings Data Source at Outlook Star" & _
    "t Up"
        Me.chkAutoSyncSettingsAtStartup.UseVisualStyleBackColor = True
        Me.chkAutoSyncSettingsAtStartup.Visible = False
        '
        'chkEmbedCaseURL
        '
        Me.chkEmbedCaseURL.Location = New System.Drawing.Point(9, 11)
        Me.chkEmbedCaseURL.Name = "chkEmbedCaseURL"
        Me.chkEmbedCaseURL.Size = New System.Drawing.Size(795, 17)
        Me.chkEmbedCaseURL.TabIndex = 1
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
        Me.chkAllowPreFillOnTicketFromMail.Location = New System.Drawing.Point(6, 24)
        Me.chkAllowPreFillOnTicketFromMail.Name = "chkAllowPreFillOnTicketFromMail"
        Me.chkAllowPreFillOnTicketFromMail.Size = New System.Drawing.Size(798, 17)
        Me.chkAllowPreFillOnTicketFromMail.TabIndex = 1
        Me.chkAllowPreFillOnTicketFromMail.Text = "Allow Technician to Pre-fill information on new Ticket generated from an email"
        Me.chkAllowPreFillOnTicketFromMail.UseVisualStyleBackColor = True
        '
        'chkAllowOwnProblemCategoryTypeValue
        '
        Me.chkAllowOwnProblemCategoryTypeValue.AutoSize = True
        Me.chkAllowOwnProblemCategoryTypeValue.Location = New System.Drawing.Point(6, 96)
        Me.chkAllowOwnProblemCategoryTypeValue.Name = "chkAllowOwnProblemCategoryTypeValue"
        Me.chkAllowOwnProblemCategoryTypeValue.Size = New System.Drawing.Size(346, 17)
        Me.chkAllowOwnProblemCategoryTypeValue.TabIndex = 2
        Me.chkAllowOwnProblemCategoryTypeValue.Text = "Allow Technician to Fill their own Problem Category and Type value"
        Me.chkAllowOwnProblemCategoryTypeValue.UseVisualStyleBackColor = True
        '
        'chkAllowOwnProblemStatusValue
        '
        Me.chkAllowOwnProblemStatusValue.AutoSize = True
        Me.chkAllowOwnProblemStatusValue.Location = New System.Drawing.Point(6, 114)
        Me.chkAllowOwnProblemStatusValue.Name = "chkAllowOwnProblemStatusValue"
        Me.chkAllowOwnProblemStatusValue.Size = New System.Drawing.Size(284, 17)
        Me.chkAllowOwnProblemStatusValue.TabIndex = 3
        Me.chkAllowOwnProblemStatusValue.Text = "Allow Technician to Fill their own Problem Status value"
        Me.chkAllowOwnProblemStatusValue.UseVisualStyleBackColor = True
        '
        'chkRemoveTickerURLFromOutgoingMail
        '
        Me.chkRemoveTickerURLFromOutgoingMail.Location = New System.Drawing.Point(9, 30)
        Me.chkRemoveTickerURLFromOutgoingMail.Name = "chkRemoveTickerURLFromOutgoingMail"
        Me.chkRemoveTickerURLFromOutgoingMail.Size = New System.Drawing.Size(795, 17)
        Me.chkRemoveTickerURLFromOutgoingMail.TabIndex = 2
        Me.chkRemoveTickerURLFromOutgoingMail.Text = "Remove embedded ticket URL in outgoing email reply"
        Me.chkRemoveTickerURLFromOutgoingMail.UseVisualStyleBackColor = True
        '
        'chkAddTechnicianFieldToOutlookView
        '
        Me.chkAddTechnicianFieldToOutlookView.Location = New System.Drawing.Point(9, 50)
        Me.chkAddTechnicianFieldToOutlookView.Name = "chkAddTechnicianFieldToOutlookView"
        Me.chkAddTechnicianFieldToOutlookView.Size = New System.Drawing.Size(795, 17)
        Me.chkAddTechnicianFieldToOutlookView.TabIndex = 3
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
        Me.tabMain.Controls.Add(Me.tpGroupAlerts)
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
        Me.tpGeneral.UseVisualStyleBackColor = True
        '
        'lblMultipleTicketsPreFilling
        '
        Me.lblMultipleTicketsPreFilling.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMultipleTicketsPreFilling.Location = New System.Drawing.Point(25, 47)
        Me.lblMultipleTicketsPreFilling.Name = "lblMultipleTicketsPreFilling"
        Me.lblMultipleTicketsPreFilling.Size = New System.Drawing.Size(641, 18)
        Me.lblMultipleTicketsPreFilling.TabIndex = 17
        Me.lblMultipleTicketsPreFilling.Text = "When raising tickets from multiple emails, allow prefilling on ticket form on upt" & _
    "o"
        Me.lblMultipleTicketsPreFilling.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'cmbMultipleTicketsPreFilling
        '
        Me.cmbMultipleTicketsPreFilling.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.cmbMultipleTicketsPreFilling.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cmbMultipleTicketsPreFilling.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbMultipleTicketsPreFilling.FormattingEnabled = True
        Me.cmbMultipleTicketsPreFilling.Location = New System.Drawing.Point(672, 44)
        Me.cmbMultipleTicketsPreFilling.Name = "cmbMultipleTicketsPreFilling"
        Me.cmbMultipleTicketsPreFilling.Size = New System.Drawing.Size(86, 21)
        Me.cmbMultipleTicketsPreFilling.TabIndex = 16
        '
        'lblMultipleTicketsPreFillingNOTE
        '
        Me.lblMultipleTicketsPreFillingNOTE.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMultipleTicketsPreFillingNOTE.ForeColor = System.Drawing.Color.Green
        Me.lblMultipleTicketsPreFillingNOTE.Location = New System.Drawing.Point(25, 68)
        Me.lblMultipleTicketsPreFillingNOTE.Name = "lblMultipleTicketsPreFillingNOTE"
        Me.lblMultipleTicketsPreFillingNOTE.Size = New System.Drawing.Size(779, 13)
        Me.lblMultipleTicketsPreFillingNOTE.TabIndex = 15
        Me.lblMultipleTicketsPreFillingNOTE.Text = "NOTE: Tickets that fall above the specified limit will be raised directly to Shar" & _
    "ePoint"
        Me.lblMultipleTicketsPreFillingNOTE.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblTickets
        '
        Me.lblTickets.AutoSize = True
        Me.lblTickets.Location = New System.Drawing.Point(764, 47)
        Me.lblTickets.Name = "lblTickets"
        Me.lblTickets.Size = New System.Drawing.Size(40, 13)
        Me.lblTickets.TabIndex = 14
        Me.lblTickets.Text = "Tickets"
        '
        'chkAllowHelpdeskActionOnMultipleTickets
        '
        Me.chkAllowHelpdeskActionOnMultipleTickets.Location = New System.Drawing.Point(6, 156)
        Me.chkAllowHelpdeskActionOnMultipleTickets.Name = "chkAllowHelpdeskActionOnMultipleTickets"
        Me.chkAllowHelpdeskActionOnMultipleTickets.Size = New System.Drawing.Size(821, 17)
        Me.chkAllowHelpdeskActionOnMultipleTickets.TabIndex = 10
        Me.chkAllowHelpdeskActionOnMultipleTickets.Text = "Allow helpdesk action workflow on multiple selected tickets in Search panel"
        Me.chkAllowHelpdeskActionOnMultipleTickets.UseVisualStyleBackColor = True
        '
        'chkRejectWorkflow
        '
        Me.chkRejectWorkflow.AutoSize = True
        Me.chkRejectWorkflow.Location = New System.Drawing.Point(6, 133)
        Me.chkRejectWorkflow.Name = "chkRejectWorkflow"
        Me.chkRejectWorkflow.Size = New System.Drawing.Size(202, 17)
        Me.chkRejectWorkflow.TabIndex = 4
        Me.chkRejectWorkflow.Text = "Allow 'Reject Workflow' in ticket form"
        Me.chkRejectWorkflow.UseVisualStyleBackColor = True
        '
        'gbCustomFieldsDropDownShould
        '
        Me.gbCustomFieldsDropDownShould.Controls.Add(Me.Panel5)
        Me.gbCustomFieldsDropDownShould.Location = New System.Drawing.Point(6, 315)
        Me.gbCustomFieldsDropDownShould.Name = "gbCustomFieldsDropDownShould"
        Me.gbCustomFieldsDropDownShould.Size = New System.Drawing.Size(798, 47)
        Me.gbCustomFieldsDropDownShould.TabIndex = 9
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
        Me.Panel5.Size = New System.Drawing.Size(675, 29)
        Me.Panel5.TabIndex = 0
        '
        'optCustomDropDownDoNothing
        '
        Me.optCustomDropDownDoNothing.AutoSize = True
        Me.optCustomDropDownDoNothing.Location = New System.Drawing.Point(504, 8)
        Me.optCustomDropDownDoNothing.Name = "optCustomDropDownDoNothing"
        Me.optCustomDropDownDoNothing.Size = New System.Drawing.Size(78, 17)
        Me.optCustomDropDownDoNothing.TabIndex = 1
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
        Me.optCustomDropDownPromptMeForConfirmation.TabIndex = 0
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
        Me.optCustomDropDownAutoUpdateChoiceFields.TabIndex = 2
        Me.optCustomDropDownAutoUpdateChoiceFields.TabStop = True
        Me.optCustomDropDownAutoUpdateChoiceFields.Text = "Auto-Update SharePoint lists"
        Me.optCustomDropDownAutoUpdateChoiceFields.UseVisualStyleBackColor = True
        '
        'gbUpdateListCategoryDesc
        '
        Me.gbUpdateListCategoryDesc.Controls.Add(Me.Panel4)
        Me.gbUpdateListCategoryDesc.Location = New System.Drawing.Point(6, 247)
        Me.gbUpdateListCategoryDesc.Name = "gbUpdateListCategoryDesc"
        Me.gbUpdateListCategoryDesc.Size = New System.Drawing.Size(798, 54)
        Me.gbUpdateListCategoryDesc.TabIndex = 8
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
        Me.Panel4.Size = New System.Drawing.Size(675, 28)
        Me.Panel4.TabIndex = 0
        '
        'optProblemDropDownDoNothing
        '
        Me.optProblemDropDownDoNothing.AutoSize = True
        Me.optProblemDropDownDoNothing.Location = New System.Drawing.Point(504, 3)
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
        Me.gbURLDesc.Location = New System.Drawing.Point(6, 192)
        Me.gbURLDesc.Name = "gbURLDesc"
        Me.gbURLDesc.Size = New System.Drawing.Size(798, 40)
        Me.gbURLDesc.TabIndex = 7
        Me.gbURLDesc.TabStop = False
        Me.gbURLDesc.Text = "Clicking the URL or Button in Email opens the SharePoint Ticket in:"
        '
        'Panel3
        '
        Me.Panel3.Controls.Add(Me.optEditMode)
        Me.Panel3.Controls.Add(Me.optReadMode)
        Me.Panel3.Location = New System.Drawing.Point(6, 14)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(675, 22)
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
        Me.tpDefaultValues.UseVisualStyleBackColor = True
        '
        'gbDefaultStatusTicket
        '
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
        Me.gbDefaultStatusTicket.Location = New System.Drawing.Point(14, 16)
        Me.gbDefaultStatusTicket.Name = "gbDefaultStatusTicket"
        Me.gbDefaultStatusTicket.Size = New System.Drawing.Size(754, 161)
        Me.gbDefaultStatusTicket.TabIndex = 10
        Me.gbDefaultStatusTicket.TabStop = False
        Me.gbDefaultStatusTicket.Text = "Default Status of Ticket"
        '
        'lblWhenRejected
        '
        Me.lblWhenRejected.Location = New System.Drawing.Point(6, 128)
        Me.lblWhenRejected.Name = "lblWhenRejected"
        Me.lblWhenRejected.Size = New System.Drawing.Size(263, 21)
        Me.lblWhenRejected.TabIndex = 8
        Me.lblWhenRejected.Text = "When Rejected"
        Me.lblWhenRejected.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'cboStatusRejectedTicket
        '
        Me.cboStatusRejectedTicket.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.cboStatusRejectedTicket.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cboStatusRejectedTicket.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboStatusRejectedTicket.FormattingEnabled = True
        Me.cboStatusRejectedTicket.Location = New System.Drawing.Point(275, 128)
        Me.cboStatusRejectedTicket.Name = "cboStatusRejectedTicket"
        Me.cboStatusRejectedTicket.Size = New System.Drawing.Size(220, 21)
        Me.cboStatusRejectedTicket.TabIndex = 9
        '
        'lblStatusWhenSent
        '
        Me.lblStatusWhenSent.Location = New System.Drawing.Point(11, 101)
        Me.lblStatusWhenSent.Name = "lblStatusWhenSent"
        Me.lblStatusWhenSent.Size = New System.Drawing.Size(258, 21)
        Me.lblStatusWhenSent.TabIndex = 6
        Me.lblStatusWhenSent.Text = "When Reply Sent"
        Me.lblStatusWhenSent.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'cboStatusReplySent
        '
        Me.cboStatusReplySent.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.cboStatusReplySent.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cboStatusReplySent.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboStatusReplySent.FormattingEnabled = True
        Me.cboStatusReplySent.Location = New System.Drawing.Point(275, 101)
        Me.cboStatusReplySent.Name = "cboStatusReplySent"
        Me.cboStatusReplySent.Size = New System.Drawing.Size(220, 21)
        Me.cboStatusReplySent.TabIndex = 7
        '
        'lblStatusWhenReplyReceived
        '
        Me.lblStatusWhenReplyReceived.Location = New System.Drawing.Point(8, 47)
        Me.lblStatusWhenReplyReceived.Name = "lblStatusWhenReplyReceived"
        Me.lblStatusWhenReplyReceived.Size = New System.Drawing.Size(261, 21)
        Me.lblStatusWhenReplyReceived.TabIndex = 4
        Me.lblStatusWhenReplyReceived.Text = "When Reply Received"
        Me.lblStatusWhenReplyReceived.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'cboStatusReplyReceived
        '
        Me.cboStatusReplyReceived.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.cboStatusReplyReceived.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cboStatusReplyReceived.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboStatusReplyReceived.FormattingEnabled = True
        Me.cboStatusReplyReceived.Location = New System.Drawing.Point(275, 47)
        Me.cboStatusReplyReceived.Name = "cboStatusReplyReceived"
        Me.cboStatusReplyReceived.Size = New System.Drawing.Size(220, 21)
        Me.cboStatusReplyReceived.TabIndex = 5
        '
        'lblWhenReopened
        '
        Me.lblWhenReopened.Location = New System.Drawing.Point(11, 74)
        Me.lblWhenReopened.Name = "lblWhenReopened"
        Me.lblWhenReopened.Size = New System.Drawing.Size(258, 21)
        Me.lblWhenReopened.TabIndex = 2
        Me.lblWhenReopened.Text = "When Re-Opened"
        Me.lblWhenReopened.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblWhenResolved
        '
        Me.lblWhenResolved.Location = New System.Drawing.Point(8, 17)
        Me.lblWhenResolved.Name = "lblWhenResolved"
        Me.lblWhenResolved.Size = New System.Drawing.Size(261, 24)
        Me.lblWhenResolved.TabIndex = 0
        Me.lblWhenResolved.Text = "When Resolved"
        Me.lblWhenResolved.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'cboStatusResolvedTicket
        '
        Me.cboStatusResolvedTicket.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.cboStatusResolvedTicket.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cboStatusResolvedTicket.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboStatusResolvedTicket.FormattingEnabled = True
        Me.cboStatusResolvedTicket.Location = New System.Drawing.Point(275, 20)
        Me.cboStatusResolvedTicket.Name = "cboStatusResolvedTicket"
        Me.cboStatusResolvedTicket.Size = New System.Drawing.Size(220, 21)
        Me.cboStatusResolvedTicket.TabIndex = 1
        '
        'cboStatusReopenedTicket
        '
        Me.cboStatusReopenedTicket.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.cboStatusReopenedTicket.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cboStatusReopenedTicket.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboStatusReopenedTicket.FormattingEnabled = True
        Me.cboStatusReopenedTicket.Location = New System.Drawing.Point(275, 74)
        Me.cboStatusReopenedTicket.Name = "cboStatusReopenedTicket"
        Me.cboStatusReopenedTicket.Size = New System.Drawing.Size(220, 21)
        Me.cboStatusReopenedTicket.TabIndex = 3
        '
        'gbTicketConversation
        '
        Me.gbTicketConversation.Controls.Add(Me.lblThreadBackColor)
        Me.gbTicketConversation.Controls.Add(Me.cboColorThreadBG)
        Me.gbTicketConversation.Controls.Add(Me.lblThreadFontColor)
        Me.gbTicketConversation.Controls.Add(Me.cboColorThreadFont)
        Me.gbTicketConversation.Location = New System.Drawing.Point(14, 183)
        Me.gbTicketConversation.Name = "gbTicketConversation"
        Me.gbTicketConversation.Size = New System.Drawing.Size(754, 78)
        Me.gbTicketConversation.TabIndex = 11
        Me.gbTicketConversation.TabStop = False
        Me.gbTicketConversation.Text = "Ticket Conversation "
        '
        'lblThreadBackColor
        '
        Me.lblThreadBackColor.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblThreadBackColor.Location = New System.Drawing.Point(8, 20)
        Me.lblThreadBackColor.Name = "lblThreadBackColor"
        Me.lblThreadBackColor.Size = New System.Drawing.Size(333, 13)
        Me.lblThreadBackColor.TabIndex = 0
        Me.lblThreadBackColor.Text = "BackColor of Email Thread Box"
        Me.lblThreadBackColor.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'cboColorThreadBG
        '
        Me.cboColorThreadBG.ColorType = CType(0, AMTWebEditNET.ColorCombobox.ColorEnum)
        Me.cboColorThreadBG.FocusStyle = CType(0, AMTWebEditNET.ColorCombobox.FocusStyleEnum)
        Me.cboColorThreadBG.Location = New System.Drawing.Point(347, 20)
        Me.cboColorThreadBG.Name = "cboColorThreadBG"
        Me.cboColorThreadBG.SelectedColor = System.Drawing.Color.Empty
        Me.cboColorThreadBG.Size = New System.Drawing.Size(173, 24)
        Me.cboColorThreadBG.TabIndex = 1
        '
        'lblThreadFontColor
        '
        Me.lblThreadFontColor.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblThreadFontColor.Location = New System.Drawing.Point(11, 44)
        Me.lblThreadFontColor.Name = "lblThreadFontColor"
        Me.lblThreadFontColor.Size = New System.Drawing.Size(330, 22)
        Me.lblThreadFontColor.TabIndex = 2
        Me.lblThreadFontColor.Text = "Font Color of Email Thread Heading"
        Me.lblThreadFontColor.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'cboColorThreadFont
        '
        Me.cboColorThreadFont.ColorType = CType(0, AMTWebEditNET.ColorCombobox.ColorEnum)
        Me.cboColorThreadFont.FocusStyle = CType(0, AMTWebEditNET.ColorCombobox.FocusStyleEnum)
        Me.cboColorThreadFont.Location = New System.Drawing.Point(347, 44)
        Me.cboColorThreadFont.Name = "cboColorThreadFont"
        Me.cboColorThreadFont.SelectedColor = System.Drawing.Color.Empty
        Me.cboColorThreadFont.Size = New System.Drawing.Size(173, 24)
        Me.cboColorThreadFont.TabIndex = 3
        '
        'chkAutoAssignTechsProblem
        '
        Me.chkAutoAssignTechsProblem.Location = New System.Drawing.Point(14, 267)
        Me.chkAutoAssignTechsProblem.Name = "chkAutoAssignTechsProblem"
        Me.chkAutoAssignTechsProblem.Size = New System.Drawing.Size(816, 17)
        Me.chkAutoAssignTechsProblem.TabIndex = 5
        Me.chkAutoAssignTechsProblem.Text = "Auto assign default technicians associated with a Problem Category/Type to new t" & _
    "ickets"
        Me.chkAutoAssignTechsProblem.UseVisualStyleBackColor = True
        '
        'chkAutoAssignTechsCompany
        '
        Me.chkAutoAssignTechsCompany.Location = New System.Drawing.Point(14, 287)
        Me.chkAutoAssignTechsCompany.Name = "chkAutoAssignTechsCompany"
        Me.chkAutoAssignTechsCompany.Size = New System.Drawing.Size(816, 17)
        Me.chkAutoAssignTechsCompany.TabIndex = 6
        Me.chkAutoAssignTechsCompany.Text = "Auto assign default technicians associated with a Company to new tickets"
        Me.chkAutoAssignTechsCompany.UseVisualStyleBackColor = True
        '
        'tpAutomation
        '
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
        Me.tpAutomation.UseVisualStyleBackColor = True
        '
        'chkAutoReopenTicket
        '
        Me.chkAutoReopenTicket.Location = New System.Drawing.Point(9, 90)
        Me.chkAutoReopenTicket.Name = "chkAutoReopenTicket"
        Me.chkAutoReopenTicket.Size = New System.Drawing.Size(818, 17)
        Me.chkAutoReopenTicket.TabIndex = 18
        Me.chkAutoReopenTicket.Text = "Automatically re-open ticket when new reply email is updated to the ticket"
        Me.chkAutoReopenTicket.UseVisualStyleBackColor = True
        '
        'chkProcessTicketsEmailsOnlyFromDomainsList
        '
        Me.chkProcessTicketsEmailsOnlyFromDomainsList.Location = New System.Drawing.Point(9, 70)
        Me.chkProcessTicketsEmailsOnlyFromDomainsList.Name = "chkProcessTicketsEmailsOnlyFromDomainsList"
        Me.chkProcessTicketsEmailsOnlyFromDomainsList.Size = New System.Drawing.Size(795, 17)
        Me.chkProcessTicketsEmailsOnlyFromDomainsList.TabIndex = 4
        Me.chkProcessTicketsEmailsOnlyFromDomainsList.Text = "Only process incoming tickets and emails from domain names defined under Companies" & _
    " List"
        Me.chkProcessTicketsEmailsOnlyFromDomainsList.UseVisualStyleBackColor = True
        '
        'txtCallersSharePointListContactURL
        '
        Me.txtCallersSharePointListContactURL.BackColor = System.Drawing.Color.AliceBlue
        Me.txtCallersSharePointListContactURL.Location = New System.Drawing.Point(29, 283)
        Me.txtCallersSharePointListContactURL.Name = "txtCallersSharePointListContactURL"
        Me.txtCallersSharePointListContactURL.ReadOnly = True
        Me.txtCallersSharePointListContactURL.Size = New System.Drawing.Size(527, 21)
        Me.txtCallersSharePointListContactURL.TabIndex = 12
        '
        'chkAutoSaveCallersInSharePointContactsList
        '
        Me.chkAutoSaveCallersInSharePointContactsList.AutoSize = True
        Me.chkAutoSaveCallersInSharePointContactsList.Location = New System.Drawing.Point(30, 307)
        Me.chkAutoSaveCallersInSharePointContactsList.Name = "chkAutoSaveCallersInSharePointContactsList"
        Me.chkAutoSaveCallersInSharePointContactsList.Size = New System.Drawing.Size(326, 17)
        Me.chkAutoSaveCallersInSharePointContactsList.TabIndex = 14
        Me.chkAutoSaveCallersInSharePointContactsList.Text = "Automatically save callers detail to this SharePoint Contact List"
        Me.chkAutoSaveCallersInSharePointContactsList.UseVisualStyleBackColor = True
        '
        'chkEnableCallersSharePointContactList
        '
        Me.chkEnableCallersSharePointContactList.Location = New System.Drawing.Point(9, 267)
        Me.chkEnableCallersSharePointContactList.Name = "chkEnableCallersSharePointContactList"
        Me.chkEnableCallersSharePointContactList.Size = New System.Drawing.Size(784, 17)
        Me.chkEnableCallersSharePointContactList.TabIndex = 11
        Me.chkEnableCallersSharePointContactList.Text = "Save Callers detail in this SharePoint Contact List"
        Me.chkEnableCallersSharePointContactList.UseVisualStyleBackColor = True
        '
        'chkGlobalSettingProcessedMailitem
        '
        Me.chkGlobalSettingProcessedMailitem.Location = New System.Drawing.Point(12, 405)
        Me.chkGlobalSettingProcessedMailitem.Name = "chkGlobalSettingProcessedMailitem"
        Me.chkGlobalSettingProcessedMailitem.Size = New System.Drawing.Size(681, 18)
        Me.chkGlobalSettingProcessedMailitem.TabIndex = 16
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
        Me.panelProcessedEmailsWorkflow.TabIndex = 17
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
        Me.lblProcessedEmailsDesc.TabIndex = 16
        Me.lblProcessedEmailsDesc.Text = "What do you want to do with the processed mail item?"
        '
        'chkForwardEmailToTechniciansOnNewTicket
        '
        Me.chkForwardEmailToTechniciansOnNewTicket.CheckAlign = System.Drawing.ContentAlignment.TopLeft
        Me.chkForwardEmailToTechniciansOnNewTicket.Location = New System.Drawing.Point(9, 345)
        Me.chkForwardEmailToTechniciansOnNewTicket.Name = "chkForwardEmailToTechniciansOnNewTicket"
        Me.chkForwardEmailToTechniciansOnNewTicket.Size = New System.Drawing.Size(795, 29)
        Me.chkForwardEmailToTechniciansOnNewTicket.TabIndex = 15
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
        Me.Panel8.TabIndex = 10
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
        Me.Panel7.TabIndex = 6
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
        Me.txtDueDateSharePointCalendarURL.TabIndex = 8
        '
        'chkMaintainDueDateSchedulesInSharePointCalendar
        '
        Me.chkMaintainDueDateSchedulesInSharePointCalendar.Location = New System.Drawing.Point(9, 190)
        Me.chkMaintainDueDateSchedulesInSharePointCalendar.Name = "chkMaintainDueDateSchedulesInSharePointCalendar"
        Me.chkMaintainDueDateSchedulesInSharePointCalendar.Size = New System.Drawing.Size(795, 17)
        Me.chkMaintainDueDateSchedulesInSharePointCalendar.TabIndex = 7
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
        Me.lblPermissionOnAssigner.TabIndex = 9
        Me.lblPermissionOnAssigner.Text = "This option will only work if the assigner has permission over the technician's " & _
    "mailbox"
        '
        'tpAttachments
        '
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
        Me.tpAttachments.UseVisualStyleBackColor = True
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
        Me.tpNotifications.Controls.Add(Me.TableLayoutPanel1)
        Me.tpNotifications.Location = New System.Drawing.Point(4, 23)
        Me.tpNotifications.Name = "tpNotifications"
        Me.tpNotifications.Padding = New System.Windows.Forms.Padding(3)
        Me.tpNotifications.Size = New System.Drawing.Size(833, 536)
        Me.tpNotifications.TabIndex = 3
        Me.tpNotifications.Text = "Notifications"
        Me.tpNotifications.UseVisualStyleBackColor = True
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
        Me.TableLayoutPanel1.TabIndex = 19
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
        Me.chkNotifySupervisorsOnSLABreachRespondDate.Text = "Send notification to Supervisors when a SLA breach occurs (on response time lapse" & _
    ")"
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
        Me.TableLayoutPanel2.TabIndex = 14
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
        Me.gbDueDateLapseCheckBasedOn.TabIndex = 20
        Me.gbDueDateLapseCheckBasedOn.TabStop = False
        Me.gbDueDateLapseCheckBasedOn.Text = "Alert on 'Due Time' lapse should be sent to technicians"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(367, 47)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(23, 13)
        Me.Label2.TabIndex = 6
        Me.Label2.Text = "Hrs"
        '
        'optDueDateLapsedCurrent
        '
        Me.optDueDateLapsedCurrent.AutoSize = True
        Me.optDueDateLapsedCurrent.Location = New System.Drawing.Point(6, 23)
        Me.optDueDateLapsedCurrent.Name = "optDueDateLapsedCurrent"
        Me.optDueDateLapsedCurrent.Size = New System.Drawing.Size(76, 17)
        Me.optDueDateLapsedCurrent.TabIndex = 0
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
        Me.lblDueDateWarning.TabIndex = 3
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
        Me.optDueDateLapsedCustomHours.TabIndex = 1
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
        Me.gbRespondDateLapseCheckBasedOn.TabIndex = 19
        Me.gbRespondDateLapseCheckBasedOn.TabStop = False
        Me.gbRespondDateLapseCheckBasedOn.Text = "Alert on 'Response Time' lapse should be send to technicians"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(367, 47)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(23, 13)
        Me.Label1.TabIndex = 5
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
        Me.lblRespondByDateWarning.TabIndex = 3
        Me.lblRespondByDateWarning.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'cboRespondDateHours
        '
        Me.cboRespondDateHours.FormattingEnabled = True
        Me.cboRespondDateHours.Location = New System.Drawing.Point(296, 45)
        Me.cboRespondDateHours.MaxLength = 5
        Me.cboRespondDateHours.Name = "cboRespondDateHours"
        Me.cboRespondDateHours.Size = New System.Drawing.Size(65, 21)
        Me.cboRespondDateHours.TabIndex = 2
        '
        'optRespondDateLapsedCustomHours
        '
        Me.optRespondDateLapsedCustomHours.AutoSize = True
        Me.optRespondDateLapsedCustomHours.Location = New System.Drawing.Point(6, 46)
        Me.optRespondDateLapsedCustomHours.Name = "optRespondDateLapsedCustomHours"
        Me.optRespondDateLapsedCustomHours.Size = New System.Drawing.Size(155, 17)
        Me.optRespondDateLapsedCustomHours.TabIndex = 1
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
        'tpGroupAlerts
        '
        Me.tpGroupAlerts.Controls.Add(Me.txtNotifyTheseStakeHoldersOnDueDateLapse)
        Me.tpGroupAlerts.Controls.Add(Me.txtNotifyTheseStakeHoldersOnRespondDateLapse)
        Me.tpGroupAlerts.Controls.Add(Me.txtNotifyTheseStakeHoldersOnTicketCompletion)
        Me.tpGroupAlerts.Controls.Add(Me.chkNotifyStakeHoldersOnTicketCompletion)
        Me.tpGroupAlerts.Controls.Add(Me.chkNotifyStakeHoldersOnRespondDateLapse)
        Me.tpGroupAlerts.Controls.Add(Me.chkNotifyStakeHoldersOnDueDateLapse)
        Me.tpGroupAlerts.Controls.Add(Me.txtNotifyTheseStakeHoldersOnNewTicket)
        Me.tpGroupAlerts.Controls.Add(Me.chkNotifyStakeHoldersOnNewTicket)
        Me.tpGroupAlerts.Controls.Add(Me.cmdChooseStakeHoldersToNotifyOnTicketCompletion)
        Me.tpGroupAlerts.Controls.Add(Me.cmdChooseStakeHoldersToNotifyOnRespondDateLapse)
        Me.tpGroupAlerts.Controls.Add(Me.cmdChooseStakeHoldersToNotifyOnNewTicket)
        Me.tpGroupAlerts.Controls.Add(Me.cmdChooseStakeHoldersToNotifyOnDueDateLapse)
        Me.tpGroupAlerts.Location = New System.Drawing.Point(4, 23)
        Me.tpGroupAlerts.Name = "tpGroupAlerts"
        Me.tpGroupAlerts.Padding = New System.Windows.Forms.Padding(3)
        Me.tpGroupAlerts.Size = New System.Drawing.Size(833, 536)
        Me.tpGroupAlerts.TabIndex = 9
        Me.tpGroupAlerts.Text = "Group Alerts"
        Me.tpGroupAlerts.UseVisualStyleBackColor = True
        '
        'txtNotifyTheseStakeHoldersOnDueDateLapse
        '
        Me.txtNotifyTheseStakeHoldersOnDueDateLapse.Location = New System.Drawing.Point(28, 286)
        Me.txtNotifyTheseStakeHoldersOnDueDateLapse.Multiline = True
        Me.txtNotifyTheseStakeHoldersOnDueDateLapse.Name = "txtNotifyTheseStakeHoldersOnDueDateLapse"
        Me.txtNotifyTheseStakeHoldersOnDueDateLapse.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtNotifyTheseStakeHoldersOnDueDateLapse.Size = New System.Drawing.Size(660, 92)
        Me.txtNotifyTheseStakeHoldersOnDueDateLapse.TabIndex = 7
        '
        'txtNotifyTheseStakeHoldersOnRespondDateLapse
        '
        Me.txtNotifyTheseStakeHoldersOnRespondDateLapse.Location = New System.Drawing.Point(28, 156)
        Me.txtNotifyTheseStakeHoldersOnRespondDateLapse.Multiline = True
        Me.txtNotifyTheseStakeHoldersOnRespondDateLapse.Name = "txtNotifyTheseStakeHoldersOnRespondDateLapse"
        Me.txtNotifyTheseStakeHoldersOnRespondDateLapse.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtNotifyTheseStakeHoldersOnRespondDateLapse.Size = New System.Drawing.Size(660, 89)
        Me.txtNotifyTheseStakeHoldersOnRespondDateLapse.TabIndex = 4
        '
        'txtNotifyTheseStakeHoldersOnTicketCompletion
        '
        Me.txtNotifyTheseStakeHoldersOnTicketCompletion.Location = New System.Drawing.Point(28, 422)
        Me.txtNotifyTheseStakeHoldersOnTicketCompletion.Multiline = True
        Me.txtNotifyTheseStakeHoldersOnTicketCompletion.Name = "txtNotifyTheseStakeHoldersOnTicketCompletion"
        Me.txtNotifyTheseStakeHoldersOnTicketCompletion.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtNotifyTheseStakeHoldersOnTicketCompletion.Size = New System.Drawing.Size(660, 80)
        Me.txtNotifyTheseStakeHoldersOnTicketCompletion.TabIndex = 10
        '
        'chkNotifyStakeHoldersOnTicketCompletion
        '
        Me.chkNotifyStakeHoldersOnTicketCompletion.AutoSize = True
        Me.chkNotifyStakeHoldersOnTicketCompletion.Location = New System.Drawing.Point(6, 399)
        Me.chkNotifyStakeHoldersOnTicketCompletion.Name = "chkNotifyStakeHoldersOnTicketCompletion"
        Me.chkNotifyStakeHoldersOnTicketCompletion.Size = New System.Drawing.Size(312, 17)
        Me.chkNotifyStakeHoldersOnTicketCompletion.TabIndex = 9
        Me.chkNotifyStakeHoldersOnTicketCompletion.Text = "Notify the following stakeholders when a ticket is completed"
        Me.chkNotifyStakeHoldersOnTicketCompletion.UseVisualStyleBackColor = True
        '
        'chkNotifyStakeHoldersOnRespondDateLapse
        '
        Me.chkNotifyStakeHoldersOnRespondDateLapse.AutoSize = True
        Me.chkNotifyStakeHoldersOnRespondDateLapse.Location = New System.Drawing.Point(6, 133)
        Me.chkNotifyStakeHoldersOnRespondDateLapse.Name = "chkNotifyStakeHoldersOnRespondDateLapse"
        Me.chkNotifyStakeHoldersOnRespondDateLapse.Size = New System.Drawing.Size(293, 17)
        Me.chkNotifyStakeHoldersOnRespondDateLapse.TabIndex = 3
        Me.chkNotifyStakeHoldersOnRespondDateLapse.Text = "Notify the following stakeholders on respond date lapse"
        Me.chkNotifyStakeHoldersOnRespondDateLapse.UseVisualStyleBackColor = True
        '
        'chkNotifyStakeHoldersOnDueDateLapse
        '
        Me.chkNotifyStakeHoldersOnDueDateLapse.AutoSize = True
        Me.chkNotifyStakeHoldersOnDueDateLapse.Location = New System.Drawing.Point(6, 263)
        Me.chkNotifyStakeHoldersOnDueDateLapse.Name = "chkNotifyStakeHoldersOnDueDateLapse"
        Me.chkNotifyStakeHoldersOnDueDateLapse.Size = New System.Drawing.Size(272, 17)
        Me.chkNotifyStakeHoldersOnDueDateLapse.TabIndex = 6
        Me.chkNotifyStakeHoldersOnDueDateLapse.Text = "Notify the following stakeholders on due date lapse"
        Me.chkNotifyStakeHoldersOnDueDateLapse.UseVisualStyleBackColor = True
        '
        'txtNotifyTheseStakeHoldersOnNewTicket
        '
        Me.txtNotifyTheseStakeHoldersOnNewTicket.Location = New System.Drawing.Point(28, 34)
        Me.txtNotifyTheseStakeHoldersOnNewTicket.Multiline = True
        Me.txtNotifyTheseStakeHoldersOnNewTicket.Name = "txtNotifyTheseStakeHoldersOnNewTicket"
        Me.txtNotifyTheseStakeHoldersOnNewTicket.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtNotifyTheseStakeHoldersOnNewTicket.Size = New System.Drawing.Size(660, 83)
        Me.txtNotifyTheseStakeHoldersOnNewTicket.TabIndex = 1
        '
        'chkNotifyStakeHoldersOnNewTicket
        '
        Me.chkNotifyStakeHoldersOnNewTicket.AutoSize = True
        Me.chkNotifyStakeHoldersOnNewTicket.Location = New System.Drawing.Point(6, 11)
        Me.chkNotifyStakeHoldersOnNewTicket.Name = "chkNotifyStakeHoldersOnNewTicket"
        Me.chkNotifyStakeHoldersOnNewTicket.Size = New System.Drawing.Size(288, 17)
        Me.chkNotifyStakeHoldersOnNewTicket.TabIndex = 0
        Me.chkNotifyStakeHoldersOnNewTicket.Text = "Notify the following stakeholders when on a new ticket"
        Me.chkNotifyStakeHoldersOnNewTicket.UseVisualStyleBackColor = True
        '
        'tpStatistics
        '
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
        Me.tpStatistics.UseVisualStyleBackColor = True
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
        Me.optTakeRateAsCustom.TabIndex = 2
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
        Me.optTakeRateAsHour.TabIndex = 0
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
        Me.tpForms.Controls.Add(Me.lblSelectLogoImage)
        Me.tpForms.Controls.Add(Me.chkTakeCallerInfoFromReplyTo)
        Me.tpForms.Controls.Add(Me.gbData)
        Me.tpForms.Controls.Add(Me.txtLogoURL)
        Me.tpForms.Controls.Add(Me.cmdApply)
        Me.tpForms.Controls.Add(Me.lblLogoEg)
        Me.tpForms.Controls.Add(Me.lblLogoYourOwn)
        Me.tpForms.Controls.Add(Me.lblLogoSize)
        Me.tpForms.Controls.Add(Me.lblLogoCurrentImage)
        Me.tpForms.Controls.Add(Me.picAMT)
        Me.tpForms.Controls.Add(Me.cmdPickLogo)
        Me.tpForms.ImageKey = "form"
        Me.tpForms.Location = New System.Drawing.Point(4, 23)
        Me.tpForms.Name = "tpForms"
        Me.tpForms.Padding = New System.Windows.Forms.Padding(3)
        Me.tpForms.Size = New System.Drawing.Size(833, 536)
        Me.tpForms.TabIndex = 8
        Me.tpForms.Text = "Form"
        Me.tpForms.UseVisualStyleBackColor = True
        '
        'lblSelectLogoImage
        '
        Me.lblSelectLogoImage.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSelectLogoImage.Location = New System.Drawing.Point(153, 24)
        Me.lblSelectLogoImage.Name = "lblSelectLogoImage"
        Me.lblSelectLogoImage.Size = New System.Drawing.Size(674, 18)
        Me.lblSelectLogoImage.TabIndex = 58
        Me.lblSelectLogoImage.Text = "Specify an image file from your network share or from the web"
        Me.lblSelectLogoImage.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'chkTakeCallerInfoFromReplyTo
        '
        Me.chkTakeCallerInfoFromReplyTo.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.chkTakeCallerInfoFromReplyTo.Location = New System.Drawing.Point(6, 505)
        Me.chkTakeCallerInfoFromReplyTo.Name = "chkTakeCallerInfoFromReplyTo"
        Me.chkTakeCallerInfoFromReplyTo.Size = New System.Drawing.Size(798, 25)
        Me.chkTakeCallerInfoFromReplyTo.TabIndex = 1
        Me.chkTakeCallerInfoFromReplyTo.Text = "When raising new ticket from an Email, take the Caller information from the 'Repl" & _
    "y To' if specified"
        Me.chkTakeCallerInfoFromReplyTo.UseVisualStyleBackColor = True
        '
        'gbData
        '
        Me.gbData.Controls.Add(Me.Panel11)
        Me.gbData.Location = New System.Drawing.Point(6, 143)
        Me.gbData.Name = "gbData"
        Me.gbData.Size = New System.Drawing.Size(798, 356)
        Me.gbData.TabIndex = 0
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
        Me.Panel11.Location = New System.Drawing.Point(6, 11)
        Me.Panel11.Name = "Panel11"
        Me.Panel11.Size = New System.Drawing.Size(786, 331)
        Me.Panel11.TabIndex = 0
        '
        'rbTTYTDDTelephoneNumber
        '
        Me.rbTTYTDDTelephoneNumber.AutoSize = True
        Me.rbTTYTDDTelephoneNumber.Location = New System.Drawing.Point(4, 299)
        Me.rbTTYTDDTelephoneNumber.Name = "rbTTYTDDTelephoneNumber"
        Me.rbTTYTDDTelephoneNumber.Size = New System.Drawing.Size(156, 17)
        Me.rbTTYTDDTelephoneNumber.TabIndex = 14
        Me.rbTTYTDDTelephoneNumber.Text = "TTYTDD Telephone Number"
        Me.rbTTYTDDTelephoneNumber.UseVisualStyleBackColor = True
        '
        'rbRadioTelephoneNumber
        '
        Me.rbRadioTelephoneNumber.AutoSize = True
        Me.rbRadioTelephoneNumber.Location = New System.Drawing.Point(4, 276)
        Me.rbRadioTelephoneNumber.Name = "rbRadioTelephoneNumber"
        Me.rbRadioTelephoneNumber.Size = New System.Drawing.Size(145, 17)
        Me.rbRadioTelephoneNumber.TabIndex = 13
        Me.rbRadioTelephoneNumber.Text = "Radio Telephone Number"
        Me.rbRadioTelephoneNumber.UseVisualStyleBackColor = True
        '
        'rbPrimaryTelephoneNumber
        '
        Me.rbPrimaryTelephoneNumber.AutoSize = True
        Me.rbPrimaryTelephoneNumber.Location = New System.Drawing.Point(4, 253)
        Me.rbPrimaryTelephoneNumber.Name = "rbPrimaryTelephoneNumber"
        Me.rbPrimaryTelephoneNumber.Size = New System.Drawing.Size(154, 17)
        Me.rbPrimaryTelephoneNumber.TabIndex = 12
        Me.rbPrimaryTelephoneNumber.Text = "Primary Telephone Number"
        Me.rbPrimaryTelephoneNumber.UseVisualStyleBackColor = True
        '
        'rbPagerNumber
        '
        Me.rbPagerNumber.AutoSize = True
        Me.rbPagerNumber.Location = New System.Drawing.Point(4, 231)
        Me.rbPagerNumber.Name = "rbPagerNumber"
        Me.rbPagerNumber.Size = New System.Drawing.Size(93, 17)
        Me.rbPagerNumber.TabIndex = 11
        Me.rbPagerNumber.Text = "Pager Number"
        Me.rbPagerNumber.UseVisualStyleBackColor = True
        '
        'rbOtherTelephoneNumber
        '
        Me.rbOtherTelephoneNumber.AutoSize = True
        Me.rbOtherTelephoneNumber.Location = New System.Drawing.Point(4, 208)
        Me.rbOtherTelephoneNumber.Name = "rbOtherTelephoneNumber"
        Me.rbOtherTelephoneNumber.Size = New System.Drawing.Size(146, 17)
        Me.rbOtherTelephoneNumber.TabIndex = 10
        Me.rbOtherTelephoneNumber.Text = "Other Telephone Number"
        Me.rbOtherTelephoneNumber.UseVisualStyleBackColor = True
        '
        'rbHome2TelephoneNumber
        '
        Me.rbHome2TelephoneNumber.AutoSize = True
        Me.rbHome2TelephoneNumber.Location = New System.Drawing.Point(4, 185)
        Me.rbHome2TelephoneNumber.Name = "rbHome2TelephoneNumber"
        Me.rbHome2TelephoneNumber.Size = New System.Drawing.Size(151, 17)
        Me.rbHome2TelephoneNumber.TabIndex = 8
        Me.rbHome2TelephoneNumber.Text = "Home2 Telephone Number"
        Me.rbHome2TelephoneNumber.UseVisualStyleBackColor = True
        '
        'rbHomeTelephoneNumber
        '
        Me.rbHomeTelephoneNumber.AutoSize = True
        Me.rbHomeTelephoneNumber.Location = New System.Drawing.Point(4, 162)
        Me.rbHomeTelephoneNumber.Name = "rbHomeTelephoneNumber"
        Me.rbHomeTelephoneNumber.Size = New System.Drawing.Size(145, 17)
        Me.rbHomeTelephoneNumber.TabIndex = 7
        Me.rbHomeTelephoneNumber.Text = "Home Telephone Number"
        Me.rbHomeTelephoneNumber.UseVisualStyleBackColor = True
        '
        'rbHomeFaxNumber
        '
        Me.rbHomeFaxNumber.AutoSize = True
        Me.rbHomeFaxNumber.Location = New System.Drawing.Point(4, 139)
        Me.rbHomeFaxNumber.Name = "rbHomeFaxNumber"
        Me.rbHomeFaxNumber.Size = New System.Drawing.Size(113, 17)
        Me.rbHomeFaxNumber.TabIndex = 6
        Me.rbHomeFaxNumber.Text = "Home Fax Number"
        Me.rbHomeFaxNumber.UseVisualStyleBackColor = True
        '
        'rbCompanyMainTelephoneNumber
        '
        Me.rbCompanyMainTelephoneNumber.AutoSize = True
        Me.rbCompanyMainTelephoneNumber.Location = New System.Drawing.Point(4, 116)
        Me.rbCompanyMainTelephoneNumber.Name = "rbCompanyMainTelephoneNumber"
        Me.rbCompanyMainTelephoneNumber.Size = New System.Drawing.Size(188, 17)
        Me.rbCompanyMainTelephoneNumber.TabIndex = 5
        Me.rbCompanyMainTelephoneNumber.Text = "Company Main Telephone Number"
        Me.rbCompanyMainTelephoneNumber.UseVisualStyleBackColor = True
        '
        'rbCarTelephoneNumber
        '
        Me.rbCarTelephoneNumber.AutoSize = True
        Me.rbCarTelephoneNumber.Location = New System.Drawing.Point(4, 93)
        Me.rbCarTelephoneNumber.Name = "rbCarTelephoneNumber"
        Me.rbCarTelephoneNumber.Size = New System.Drawing.Size(135, 17)
        Me.rbCarTelephoneNumber.TabIndex = 4
        Me.rbCarTelephoneNumber.Text = "Car Telephone Number"
        Me.rbCarTelephoneNumber.UseVisualStyleBackColor = True
        '
        'rbBusiness2TelephoneNumber
        '
        Me.rbBusiness2TelephoneNumber.AutoSize = True
        Me.rbBusiness2TelephoneNumber.Location = New System.Drawing.Point(4, 72)
        Me.rbBusiness2TelephoneNumber.Name = "rbBusiness2TelephoneNumber"
        Me.rbBusiness2TelephoneNumber.Size = New System.Drawing.Size(165, 17)
        Me.rbBusiness2TelephoneNumber.TabIndex = 3
        Me.rbBusiness2TelephoneNumber.Text = "Business2 Telephone Number"
        Me.rbBusiness2TelephoneNumber.UseVisualStyleBackColor = True
        '
        'rbBusinessTelephoneNumber
        '
        Me.rbBusinessTelephoneNumber.AutoSize = True
        Me.rbBusinessTelephoneNumber.Location = New System.Drawing.Point(4, 49)
        Me.rbBusinessTelephoneNumber.Name = "rbBusinessTelephoneNumber"
        Me.rbBusinessTelephoneNumber.Size = New System.Drawing.Size(159, 17)
        Me.rbBusinessTelephoneNumber.TabIndex = 2
        Me.rbBusinessTelephoneNumber.Text = "Business Telephone Number"
        Me.rbBusinessTelephoneNumber.UseVisualStyleBackColor = True
        '
        'rbBusinessFaxNumber
        '
        Me.rbBusinessFaxNumber.AutoSize = True
        Me.rbBusinessFaxNumber.Location = New System.Drawing.Point(4, 26)
        Me.rbBusinessFaxNumber.Name = "rbBusinessFaxNumber"
        Me.rbBusinessFaxNumber.Size = New System.Drawing.Size(127, 17)
        Me.rbBusinessFaxNumber.TabIndex = 1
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
        'txtLogoURL
        '
        Me.txtLogoURL.Location = New System.Drawing.Point(156, 45)
        Me.txtLogoURL.Name = "txtLogoURL"
        Me.txtLogoURL.Size = New System.Drawing.Size(447, 21)
        Me.txtLogoURL.TabIndex = 0
        '
        'cmdApply
        '
        Me.cmdApply.Location = New System.Drawing.Point(649, 45)
        Me.cmdApply.Name = "cmdApply"
        Me.cmdApply.Size = New System.Drawing.Size(108, 26)
        Me.cmdApply.TabIndex = 2
        Me.cmdApply.Text = "Apply"
        Me.cmdApply.UseVisualStyleBackColor = True
        '
        'lblLogoEg
        '
        Me.lblLogoEg.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblLogoEg.Location = New System.Drawing.Point(153, 74)
        Me.lblLogoEg.Name = "lblLogoEg"
        Me.lblLogoEg.Size = New System.Drawing.Size(674, 24)
        Me.lblLogoEg.TabIndex = 60
        Me.lblLogoEg.Text = "Eg. \\Server\Image\logo.gif, or http://www.mycompany.com/images/logo.gif"
        '
        'lblLogoYourOwn
        '
        Me.lblLogoYourOwn.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblLogoYourOwn.Location = New System.Drawing.Point(156, 6)
        Me.lblLogoYourOwn.Name = "lblLogoYourOwn"
        Me.lblLogoYourOwn.Size = New System.Drawing.Size(648, 18)
        Me.lblLogoYourOwn.TabIndex = 55
        Me.lblLogoYourOwn.Text = "Substitute the logo with your own "
        '
        'lblLogoSize
        '
        Me.lblLogoSize.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblLogoSize.Location = New System.Drawing.Point(301, 109)
        Me.lblLogoSize.Name = "lblLogoSize"
        Me.lblLogoSize.Size = New System.Drawing.Size(456, 18)
        Me.lblLogoSize.TabIndex = 59
        Me.lblLogoSize.Text = "144 x 82"
        Me.lblLogoSize.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblLogoCurrentImage
        '
        Me.lblLogoCurrentImage.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblLogoCurrentImage.Location = New System.Drawing.Point(6, 109)
        Me.lblLogoCurrentImage.Name = "lblLogoCurrentImage"
        Me.lblLogoCurrentImage.Size = New System.Drawing.Size(289, 18)
        Me.lblLogoCurrentImage.TabIndex = 57
        Me.lblLogoCurrentImage.Text = "Current Image"
        Me.lblLogoCurrentImage.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'tpUpgrade
        '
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
        Me.tpUpgrade.UseVisualStyleBackColor = True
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
        Me.optAMTSite.Text = "Auto-check of new version from www.vendor.example and offer to install if a new " & _
    "version is available"
        Me.optAMTSite.UseVisualStyleBackColor = True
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
        Me.il.Images.SetKeyName(0, "attachment")
        Me.il.Images.SetKeyName(1, "statistics")
        Me.il.Images.SetKeyName(2, "form")
        Me.il.Images.SetKeyName(3, "default")
        Me.il.Images.SetKeyName(4, "ticket")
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
        'cmdChooseCallersSharePointContactList
        '
        Me.cmdChooseCallersSharePointContactList.Image = My.Resources.Resources.site
        Me.cmdChooseCallersSharePointContactList.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.cmdChooseCallersSharePointContactList.Location = New System.Drawing.Point(562, 281)
        Me.cmdChooseCallersSharePointContactList.Name = "cmdChooseCallersSharePointContactList"
        Me.cmdChooseCallersSharePointContactList.Size = New System.Drawing.Size(128, 25)
        Me.cmdChooseCallersSharePointContactList.TabIndex = 13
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
        Me.cmdChooseDueDateSharePointCalendar.TabIndex = 9
        Me.cmdChooseDueDateSharePointCalendar.Text = "Choose..."
        Me.cmdChooseDueDateSharePointCalendar.UseVisualStyleBackColor = True
        '
        'cmdChooseStakeHoldersToNotifyOnTicketCompletion
        '
        Me.cmdChooseStakeHoldersToNotifyOnTicketCompletion.Image = My.Resources.Resources.addressBook
        Me.cmdChooseStakeHoldersToNotifyOnTicketCompletion.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.cmdChooseStakeHoldersToNotifyOnTicketCompletion.Location = New System.Drawing.Point(694, 422)
        Me.cmdChooseStakeHoldersToNotifyOnTicketCompletion.Name = "cmdChooseStakeHoldersToNotifyOnTicketCompletion"
        Me.cmdChooseStakeHoldersToNotifyOnTicketCompletion.Size = New System.Drawing.Size(133, 25)
        Me.cmdChooseStakeHoldersToNotifyOnTicketCompletion.TabIndex = 11
        Me.cmdChooseStakeHoldersToNotifyOnTicketCompletion.Text = "Choose..."
        Me.cmdChooseStakeHoldersToNotifyOnTicketCompletion.UseVisualStyleBackColor = True
        '
        'cmdChooseStakeHoldersToNotifyOnRespondDateLapse
        '
        Me.cmdChooseStakeHoldersToNotifyOnRespondDateLapse.Image = My.Resources.Resources.addressBook
        Me.cmdChooseStakeHoldersToNotifyOnRespondDateLapse.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.cmdChooseStakeHoldersToNotifyOnRespondDateLapse.Location = New System.Drawing.Point(694, 156)
        Me.cmdChooseStakeHoldersToNotifyOnRespondDateLapse.Name = "cmdChooseStakeHoldersToNotifyOnRespondDateLapse"
        Me.cmdChooseStakeHoldersToNotifyOnRespondDateLapse.Size = New System.Drawing.Size(133, 25)
        Me.cmdChooseStakeHoldersToNotifyOnRespondDateLapse.TabIndex = 5
        Me.cmdChooseStakeHoldersToNotifyOnRespondDateLapse.Text = "Choose..."
        Me.cmdChooseStakeHoldersToNotifyOnRespondDateLapse.UseVisualStyleBackColor = True
        '
        'cmdChooseStakeHoldersToNotifyOnNewTicket
        '
        Me.cmdChooseStakeHoldersToNotifyOnNewTicket.Image = My.Resources.Resources.addressBook
        Me.cmdChooseStakeHoldersToNotifyOnNewTicket.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.cmdChooseStakeHoldersToNotifyOnNewTicket.Location = New System.Drawing.Point(694, 34)
        Me.cmdChooseStakeHoldersToNotifyOnNewTicket.Name = "cmdChooseStakeHoldersToNotifyOnNewTicket"
        Me.cmdChooseStakeHoldersToNotifyOnNewTicket.Size = New System.Drawing.Size(133, 25)
        Me.cmdChooseStakeHoldersToNotifyOnNewTicket.TabIndex = 2
        Me.cmdChooseStakeHoldersToNotifyOnNewTicket.Text = "Choose..."
        Me.cmdChooseStakeHoldersToNotifyOnNewTicket.UseVisualStyleBackColor = True
        '
        'cmdChooseStakeHoldersToNotifyOnDueDateLapse
        '
        Me.cmdChooseStakeHoldersToNotifyOnDueDateLapse.Image = My.Resources.Resources.addressBook
        Me.cmdChooseStakeHoldersToNotifyOnDueDateLapse.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.cmdChooseStakeHoldersToNotifyOnDueDateLapse.Location = New System.Drawing.Point(694, 286)
        Me.cmdChooseStakeHoldersToNotifyOnDueDateLapse.Name = "cmdChooseStakeHoldersToNotifyOnDueDateLapse"
        Me.cmdChooseStakeHoldersToNotifyOnDueDateLapse.Size = New System.Drawing.Size(133, 25)
        Me.cmdChooseStakeHoldersToNotifyOnDueDateLapse.TabIndex = 8
        Me.cmdChooseStakeHoldersToNotifyOnDueDateLapse.Text = "Choose..."
        Me.cmdChooseStakeHoldersToNotifyOnDueDateLapse.UseVisualStyleBackColor = True
        '
        'picAMT
        '
        Me.picAMT.Image = CType(resources.GetObject("picAMT.Image"), System.Drawing.Image)
        Me.picAMT.Location = New System.Drawing.Point(6, 6)
        Me.picAMT.Name = "picAMT"
        Me.picAMT.Size = New System.Drawing.Size(144, 82)
        Me.picAMT.TabIndex = 63
        Me.picAMT.TabStop = False
        '
        'cmdPickLogo
        '
        Me.cmdPickLogo.Image = CType(resources.GetObject("cmdPickLogo.Image"), System.Drawing.Image)
        Me.cmdPickLogo.Location = New System.Drawing.Point(611, 45)
        Me.cmdPickLogo.Name = "cmdPickLogo"
        Me.cmdPickLogo.Size = New System.Drawing.Size(32, 26)
        Me.cmdPickLogo.TabIndex = 1
        Me.cmdPickLogo.UseVisualStyleBackColor = True
        '
        'frmSettings
        '
        Me.AcceptButton = Me.cmdOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.cmdCancel
        Me.ClientSize = New System.Drawing.Size(987, 569)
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
        Me.tpGroupAlerts.ResumeLayout(False)
        Me.tpGroupAlerts.PerformLayout()
        Me.tpStatistics.ResumeLayout(False)
        Me.gbCalculateRatePer.ResumeLayout(False)
        Me.gbCalculateRatePer.PerformLayout()
        Me.gbTakeTimeSpentDesc.ResumeLayout(False)
        Me.gbTakeTimeSpentDesc.PerformLayout()
        Me.gbRateDesc.ResumeLayout(False)
        Me.Panel6.ResumeLayout(False)
        Me.Panel6.PerformLayout()
        Me.tpForms.ResumeLayout(False)
        Me.tpForms.PerformLayout()
        Me.gbData.ResumeLayout(False)
        Me.Panel11.ResumeLayout(False)
        Me.Panel11.PerformLayout()
        Me.tpUpgrade.ResumeLayout(False)
        Me.tpUpgrade.PerformLayout()
        Me.Panel9.ResumeLayout(False)
        Me.Panel9.PerformLayout()
        CType(Me.picAMT, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
End Class
