''' <summary>
''' The texts the publisher shows, in the applied language.
''' </summary>
Public Module mLanguages

    Public LANG_DATA_SOURCE_CONNECTION_SUCCEED As String
    Public LANG_DATA_SOURCE_CONNECTION_FAILED As String
    Public LANG_ADMIN_ENTER_SETTING_LIST_URL As String
    Public LANG_CLICK_SAVE_TO_CONTINUE As String
    Public LANG_ADMIN_NOTE_SETTINGS_LIST_CREATED As String
    Public LANG_PUBLISHING_ITEM As String
    Public LANG_ITEM_ALREADY_PUBLISHED_EARLIER As String
    Public LANG_CHECKING_UNPROCESSED_ITEM As String

    Public LANG_SAVE As String
    Public LANG_EXIT As String
    Public LANG_CANCEL As String
    Public LANG_OK As String
    Public LANG_NONE As String
    Public LANG_ADMINISTRATIVE_PANEL As String
    Public LANG_cmdTeamSettingsDataSource As String
    Public LANG_ADMIN_SETTINGS_DATA_SOURCE As String
    Public LANG_lblSPSettingsListLocation As String
    Public LANG_cmdExportURLToFile As String
    Public LANG_cmdTest As String
    Public LANG_lblImportantInfoAdminDesc As String
    Public LANG_RESET As String
    Public LANG_BROWSE As String
    Public LANG_CONFIRMATION_RESET_DATA_SOURCE As String
    Public LANG_SELECT_SHAREPOINT_LIST As String
    Public LANG_SITE_URL As String
    Public LANG_CONNECT As String
    Public LANG_NEW_LIST As String

    Public LANG_AUTOMATIONS As String
    Public LANG_ATTACHMENTS As String
    Public LANG_GENERAL As String
    Public LANG_AUTO_UPGRADE As String
    Public LANG_TEAM_SETTINGS As String
    Public LANG_chkUpdateExistingSharePointItem As String
    Public LANG_chkEmbedCaseURL As String
    Public LANG_chkEmbedPublishedIDToOutlookItemSubject As String
    Public LANG_chkMarkCompleteToPublishedOutlookItem As String
    Public LANG_chkNotAllowRePublish As String
    Public LANG_chkDeleteSharePointCase As String
    Public LANG_chkDeleteOutlookItem As String
    Public LANG_chkUploadAttachments As String
    Public LANG_chkRemoveAttachmentsFromOutlookItem As String
    Public LANG_ckhUploadEmails As String
    Public LANG_chkRetainEmbeddedImages As String
    Public LANG_lblUpgradeOption As String
    Public LANG_optAMTSite As String
    Public LANG_optNetworkShare As String
    Public LANG_lblUNCPath As String
    Public LANG_lblUNCPAthInfo As String
    Public LANG_chkDisplayMessageToMemberOnNewVersionAvailiability As String
    Public LANG_FOLDER_LISTS As String
    Public LANG_COMMON_LISTS As String
    Public LANG_NEW As String
    Public LANG_EDIT As String
    Public LANG_REMOVE As String
    Public LANG_FIELD_MAPPINGS As String
    Public LANG_LIST_COLUMN As String
    Public LANG_OUTLOOK_FIELD As String
    Public LANG_LICENSE As String
    Public LANG_LICENSE_TRIAL_DAYS As String
    Public LANG_LICENSE_TRIAL_OVER As String
    Public LANG_LICENSE_REGISTERED As String
    Public LANG_LICENSE_KEY As String
    Public LANG_EMAIL As String
    Public LANG_ACTIVATE As String
    Public LANG_LICENSE_NOT_CONFIRMED As String
    Public LANG_MAIL As String
    Public LANG_APPOINTMENT As String
    Public LANG_TASK As String
    Public LANG_JOURNAL As String
    Public LANG_CONTACT As String

    Public LANG_ADD_COLUMN As String

    Public Sub LoadEnglishPhrases()
        LANG_ADD_COLUMN = "Add column"
        LANG_AUTOMATIONS = "Automations"
        LANG_ATTACHMENTS = "Attachments"
        LANG_GENERAL = "General"
        LANG_AUTO_UPGRADE = "Automatic upgrade"
        LANG_TEAM_SETTINGS = "Team settings"
        LANG_chkUpdateExistingSharePointItem = "Update the existing SharePoint item when an item is published again"
        LANG_chkEmbedCaseURL = "Embed the SharePoint item address in the Outlook item"
        LANG_chkEmbedPublishedIDToOutlookItemSubject = "Add the published ID to the subject of the Outlook item"
        LANG_chkMarkCompleteToPublishedOutlookItem = "Mark the published Outlook item complete"
        LANG_chkNotAllowRePublish = "Do not allow an item to be published to another list"
        LANG_chkDeleteSharePointCase = "Delete the SharePoint item when the Outlook item is deleted"
        LANG_chkDeleteOutlookItem = "Delete the Outlook item after publishing"
        LANG_chkUploadAttachments = "Upload attachments to SharePoint"
        LANG_chkRemoveAttachmentsFromOutlookItem = "Remove the attachments from the Outlook item"
        LANG_ckhUploadEmails = "Upload e-mails as .msg files"
        LANG_chkRetainEmbeddedImages = "Keep embedded images"
        LANG_lblUpgradeOption = "Where members get new versions from:"
        LANG_optAMTSite = "The vendor web site"
        LANG_optNetworkShare = "A network folder"
        LANG_lblUNCPath = "Network folder:"
        LANG_lblUNCPAthInfo = "The folder that holds the setup of the add-in."
        LANG_chkDisplayMessageToMemberOnNewVersionAvailiability = "Tell members when a new version is available"
        LANG_FOLDER_LISTS = "SharePoint lists of the folder [X]"
        LANG_COMMON_LISTS = "SharePoint lists by item type"
        LANG_NEW = "New..."
        LANG_EDIT = "Edit..."
        LANG_REMOVE = "Remove"
        LANG_FIELD_MAPPINGS = "Field mappings"
        LANG_LIST_COLUMN = "List column"
        LANG_OUTLOOK_FIELD = "Outlook field"
        LANG_LICENSE = "License"
        LANG_LICENSE_TRIAL_DAYS = "Trial: [X] days left."
        LANG_LICENSE_TRIAL_OVER = "The trial is over."
        LANG_LICENSE_REGISTERED = "Registered to [X]."
        LANG_LICENSE_KEY = "License key:"
        LANG_EMAIL = "E-mail:"
        LANG_ACTIVATE = "Activate"
        LANG_LICENSE_NOT_CONFIRMED = "The license key could not be confirmed by the license server."
        LANG_MAIL = "Mail"
        LANG_APPOINTMENT = "Appointment"
        LANG_TASK = "Task"
        LANG_JOURNAL = "Journal"
        LANG_CONTACT = "Contact"
        LANG_SAVE = "Save"
        LANG_EXIT = "Exit"
        LANG_CANCEL = "Cancel"
        LANG_OK = "OK"
        LANG_NONE = "None"
        LANG_ADMINISTRATIVE_PANEL = "Administrative Panel"
        LANG_cmdTeamSettingsDataSource = "Team Settings Data Source"
        LANG_ADMIN_SETTINGS_DATA_SOURCE = "Settings data source"
        LANG_lblSPSettingsListLocation = "Settings list location:"
        LANG_cmdExportURLToFile = "Export URL to file"
        LANG_cmdTest = "Test"
        LANG_lblImportantInfoAdminDesc = "Every member of the team reads the team settings from this SharePoint list."
        LANG_RESET = "Reset"
        LANG_BROWSE = "Browse..."
        LANG_CONFIRMATION_RESET_DATA_SOURCE = "Remove the connection to the settings list [SITE_URL]?"
        LANG_SELECT_SHAREPOINT_LIST = "Select SharePoint list"
        LANG_SITE_URL = "Site address:"
        LANG_CONNECT = "Connect"
        LANG_NEW_LIST = "New list"
        LANG_DATA_SOURCE_CONNECTION_SUCCEED = "Connected to the settings list of '[SITE_URL]'."
        LANG_DATA_SOURCE_CONNECTION_FAILED = "Could not find the settings list on '[SITE_URL]'."
        LANG_ADMIN_ENTER_SETTING_LIST_URL = "Enter the address of the SharePoint site that holds the team settings."
        LANG_CLICK_SAVE_TO_CONTINUE = "Click Save to continue."
        LANG_ADMIN_NOTE_SETTINGS_LIST_CREATED = "The settings list is created on the site when it is not there."
        LANG_PUBLISHING_ITEM = "Publishing item [X] of [Y]..."
        LANG_ITEM_ALREADY_PUBLISHED_EARLIER = "The item[X]was published earlier to another list."
        LANG_CHECKING_UNPROCESSED_ITEM = "Checking item [X] of [Y]..."
    End Sub

End Module
