''' <summary>
''' Kinds of built-in text in CommonResources (notification and reply templates, view XML, the
''' phrase table). The lower-case names are the admin's template keys for the same texts.
''' </summary>
Public Enum enNotification
    NotifyCallerOnNewTicket = 1
    NotifyCallerWhenTicketIsResolved
    NotifyCallerWhenTicketIsRejected
    NotifyTechnicianOnTicketAssignment
    NotifyTechnicianOnReplyReceived
    NotifyTechnicianOnTicketReopening
    NotifyTechnicianOnTicketDueDateLapsed
    NotifyTechnicianOnTicketResponseDateLapsed
    NotifyAllTechniciansOnNewKBPublication
    NotifySupervisorsOnTicketSLABreachResponseTime
    NotifySupervisorsOnTicketSLABreachDueTime
    NotifySupervisorsOnTicketCompletion
    NotifySupervisorsOnTicketReopening
    NotifySupervisorsOnTicketAssignment
    NotifySupervisorsOnReplyReceived
    NotifySupervisorsWhenTicketIsRejected
    NotifyStakeHoldersOnNewTicket
    NotifyStakeHoldersOnTicketDueDateLapsed
    NotifyStakeHoldersOnTicketResponseDateLapsed
    NotifyStakeHoldersOnTicketCompletion
    TemplateEmailReply
    TemplateEmailTechReply
    TemplateFile
    TemplateInline
    TemplateUrl
    MailsId
    MailsList
    MailsSite
    MailsSiteList
    TicketAssignedTo
    TicketCategoriesTypes
    TicketCompanies
    TicketSLAs
    TicketSharePointLists
    TicketID
    TicketStatus
    KBAuthors
    KBCategoriesTypes
    KBId
    LANG
    ' the reply editor's defaults (036 frmTemplates' Reset), in the order of its templates
    NOTIFICATION_DEFAULT_MESSAGE_TEMPLATE_SEND_KB = TemplateFile
    NOTIFICATION_DEFAULT_MESSAGE_TEMPLATE_SEND_TICKET_KB = TemplateInline
    NOTIFICATION_DEFAULT_MESSAGE_TEMPLATE_SEND_ESCALATION = TemplateUrl
    NOTIFICATION_DEFAULT_MESSAGE_TEMPLATE_REPLY_TICKET = TemplateEmailReply
    NOTIFICATION_DEFAULT_MESSAGE_TEMPLATE_REPLY_TICKET_WELCOME = TemplateEmailTechReply
    callerTicketRaisingNotify = NotifyCallerOnNewTicket
    callerTicketResolutionNotify = NotifyCallerWhenTicketIsResolved
    callerTicketRejectionNotify = NotifyCallerWhenTicketIsRejected
    technicianTicketAssignmentNotify = NotifyTechnicianOnTicketAssignment
    technicianTicketReplyNotify = NotifyTechnicianOnReplyReceived
    technicianTicketReopeningNotify = NotifyTechnicianOnTicketReopening
    technicianTicketDueDateLapsedNotify = NotifyTechnicianOnTicketDueDateLapsed
    technicianTicketStateLapsedNotify = NotifyTechnicianOnTicketResponseDateLapsed
    technicianNewKBNotify = NotifyAllTechniciansOnNewKBPublication
    supervisorsSLANewRespondTimeBreachNotify = NotifySupervisorsOnTicketSLABreachResponseTime
    supervisorsSLANewDueTimeBreachNotify = NotifySupervisorsOnTicketSLABreachDueTime
    supervisorsResolvedTicketNotify = NotifySupervisorsOnTicketCompletion
    supervisorsTicketReopeningNotify = NotifySupervisorsOnTicketReopening
    supervisorsNewTicketAssignmentNotify = NotifySupervisorsOnTicketAssignment
    supervisorsNewTicketReplyNotify = NotifySupervisorsOnReplyReceived
    supervisorsRejectedTicketNotify = NotifySupervisorsWhenTicketIsRejected
    stakeHoldersTicketRaisingNotify = NotifyStakeHoldersOnNewTicket
    stakeHoldersTicketDueDateLapsedNotify = NotifyStakeHoldersOnTicketDueDateLapsed
    stakeHoldersTicketStateLapsedNotify = NotifyStakeHoldersOnTicketResponseDateLapsed
    stakeHoldersTicketResolutionNotify = NotifyStakeHoldersOnTicketCompletion
End Enum

''' <summary>
''' Who a notification template is written for.
''' </summary>
Public Enum enTemplateGroup
    Callers = 0
    Technicians = 1
    Supervisors = 2
    StakeHolders = 3
    Caller = Callers
    Technician = Technicians
    Supervisor = Supervisors
    Stakeholder = StakeHolders
End Enum

''' <summary>
''' The kind of Outlook folder a configured list is kept for. MailFolder is 0.
''' </summary>
Public Enum enDefaultFolderMode
    MailFolder = 0
    AppointmentFolder = 1
    TaskFolder = 2
    JournalFolder = 3
    ContactFolder = 4
End Enum

''' <summary>
''' Word's save formats (the numbers of Word's WdSaveFormat) used when a ticket is exported.
''' </summary>
Public Enum typExportToFile
    wdFormatDocument = 0
    wdFormatRTF = 6
    wdFormatDocumentDefault = 16
    wdFormatPDF = 17
    wdFormatXPS = 18
    wdFormatOpenDocumentText = 23
    wdFormatMHT = 9
End Enum

''' <summary>Which team list SaveGlobalSettings writes (its strTPS column).</summary>
Public Enum enGlobalSettings
    ProblemCategories = 0
    ProblemTypes = 1
    ProblemStatuses = 2
    CustomLists = 3
    MessageTemplates = 4
    Technicians = 5
    CustomFields = 6
    ParentLists = 7
    ParentChildLists = 8
    SLAs = 9
    Companies = 10
End Enum

''' <summary>Whether technicians may type their own category and type.</summary>
Public Enum enumAllowOwnProblemCategoryType
    NotAllowed = 0
    Allowed = 1
End Enum

''' <summary>Whether the images of a mail are kept in SharePoint.</summary>
Public Enum enumRetainImagesInSharePoint
    No = 0
    Yes = 1
End Enum

''' <summary>The team list a form saves (the numbers SaveGlobalSettings takes).</summary>
Public Enum LookupListType
    ProblemCategory = 0
    ProblemType = 1
    ProblemStatus = 2
    CustomList = 3
End Enum

''' <summary>The team setting a form saves (the numbers SaveGlobalSettings takes).</summary>
Public Enum enumSetting
    NotificationTemplate = 4
    Technicians = 5
    CustomFields = 6
End Enum

''' <summary>What happens to the choice columns of the mapped lists when an admin list changes.</summary>
Public Enum enDropDownChoice
    eAutoUpdateChoice = 0
    ePromptMe = 1
    eDoNotUpdateChoice = 2
End Enum

Public Enum enmDropDownAutoUpdateChoiceFields
    Yes_Lists_Will_Automatically_Update_when_Admin_Settings_Updated = 0
    No_I_Want_to_be_Asked_Each_Time_Admin_Settings_Updated = 1
    No_Never_Update = 2
End Enum

''' <summary>Messages the programs send to the add-in through its pipe.</summary>
Public Module mEnum
    Public Enum eventMessage
        HelpdeskSettingsChanged = 100
        RefreshUserInterface = 101
    End Enum
End Module
