''' <summary>
''' Holds the user-facing text of the Outlook add-in: menu and button captions, tooltips, option
''' labels, confirmations and error messages. Every member is public in a module, so any code in the
''' project can read it by bare name without qualifying it. The members at the top are Const, so the
''' compiler fixes their text and places it directly into the code that uses them. The rest are
''' ordinary public String fields: they start with the text shown, and any code can assign new text
''' while the add-in runs. Many messages carry tokens such as [KB_ID] or [LIST_NAME] that nothing
''' here fills in, so whoever shows such a string must replace the token first. Line breaks are
''' either built in with vbCrLf or written as [LF] or [NEXT_LINE] tokens, depending on the string.
''' </summary>
Public Module mLanguages

    ''' <summary>
    ''' The doubled vbCrLf ends the first sentence and then leaves one empty line before the hint
    ''' about syncing. Because this is a Const, its wording cannot be changed at runtime.
    ''' LNGTRIALENDED further down is a separate field with different wording, and the two are not
    ''' linked.
    ''' </summary>
    Public Const LANG_TRIAL_ENDED As String = "This feature is not available now because either, the trial has ended or the KB client add-in can't connect to the KB central database." & vbCrLf & vbCrLf & "Try clicking 'Sync Settings' from Outlook > PelviVan toolbar > My Options"

    ''' <summary>
    ''' Two tokens sit in this text with different markings: SCO_FOLDER appears bare and SCO_OWNER
    ''' appears inside angle brackets. A replacement must search for exactly those spellings, angle
    ''' brackets included if they are to disappear. Each vbCrLf forces a line break. The doubled one
    ''' before item 1 leaves an empty line above the numbered list of four permission levels.
    ''' </summary>
    Public Const LNGFRIENDLYERRORPUBLICFOLDERPERMISSION As String = "You don't appear to have enough permission over the SCO_FOLDER folder. " & vbCrLf & "To continue, you would need to request the owner of the folder <SCO_OWNER>" & vbCrLf & "(or other users that have owner's permission over the folder) to grant you one " & vbCrLf & "of the following permission levels:" & vbCrLf & vbCrLf & "1) Author - to be able to create, read, edit, and delete their own items" & vbCrLf & "2) Editor - to be able to create, read, edit and delete all cases in the folder" & vbCrLf & "3) Publishing Editor - Editor + to be able to create sub-folders" & vbCrLf & "4) Owner - Publishing Editor + to be able to modify permissions for all other users of the folder"

    'Change other Outlook Addin languages here
    Public Const CONST_DATABASE_OPTIONS As String = "Database Options"
    ''' <summary>
    ''' CONST_MANAGER_INFO and its _1 and _2 siblings are three separate constants, and nothing here
    ''' joins them. Any screen that shows them together decides their order and spacing itself.
    ''' </summary>
    Public Const CONST_MANAGER_INFO As String = "PelviVan requires a database to store KB settings, drop down lists, templates and other data. The same database is used by other PelviVan Client add-ins. So make sure that database is accessible to all members"
    Public Const CONST_MANAGER_INFO_1 As String = "For instance, if you choose an Access database, make sure you specify a shared network folder (UNC path) where the MDB file is to be placed. It is also important that all members have write permission over this shared folder."
    Public Const CONST_MANAGER_INFO_2 As String = "If you are using a SQL server database, make sure all members have access to it on the network."
    ''' <summary>
    ''' The client texts form a second base, _1 and _2 set like the manager texts above. Each is
    ''' independent, so rewording one does not keep the others consistent.
    ''' </summary>
    Public Const CONST_CLIENT_INFO As String = "PelviVan Client connects to the central database (whenever required) to retrieve categories and types lists. You need to ask your KB manager to provide you with database information such as network path to the MDB file (in case it is an Access database) or the server and database name of the SQL Server."
    Public Const CONST_CLIENT_INFO_1 As String = "For instance, if you choose an Access database, you need to enter the shared network folder (UNC path) where the MDB file is located. Do note that you need write permission over this MDB file and the shared folder to be able to report Outlook data successfully."
    ''' <summary>
    ''' The wording mentions an optional user name and password and Windows authentication. Nothing
    ''' in this module is linked to those settings, so if the login options change, this text must
    ''' be updated by hand.
    ''' </summary>
    Public Const CONST_CLIENT_INFO_2 As String = "If it is a SQL Server database, you need to enter the server name and the database name (optional, can be left empty if your manager had left it empty when configuring it). The Username and the Password are optional, and if you use 'Integrity Security', it uses Windows authentication (NTLM) to login to the SQL server."

    ''' <summary>
    ''' From here on the members are plain Public fields, not Const, so any code can replace their
    ''' text at runtime. [TEMPLATE_NAME] is a literal token that must be replaced with the
    ''' template's name before the prompt is shown; otherwise the token itself appears in the
    ''' quotes.
    ''' </summary>
    Public LANG_RESET_TEMPLATE_CONFIRMATION As String = "Are you sure you want to reset the subject/body of the notification '[TEMPLATE_NAME]' to the original state?"
    Public LANG_RESET_ORIGINAL As String = "Reset to Original"
    ''' <summary>
    ''' The '#' is already part of the text, so [KB_ID] should be replaced with the bare number. For
    ''' example, 42 gives 'Reply to Caller of KB #42'.
    ''' </summary>
    Public LANG_REPLY_TO_CALLER_OF_TICKET As String = "Reply to Caller of KB #[KB_ID]"
    Public LANG_TEMPLATE_REPLY_EMAIL_KB_ATTACHMENT As String = "Reply Email with a KB as file attachment"
    Public LANG_TEMPLATE_REPLY_EMAIL_KB_INLINE As String = "Reply Email with a KB as inline"

    ''' <summary>
    ''' This message carries two tokens: [DATE] inside the parentheses and [LF], which stands for a
    ''' line break. [LF] is not a break by itself. Until a caller replaces it, the dialog shows
    ''' those four characters literally in the middle of the message.
    ''' </summary>
    Public CONST_NEW_VERSION_AVAILABLE As String = "A new version of PelviVan Addin is available ([DATE])! Would you like to download and upgrade to this new version? [LF] NOTE: Shutdown Outlook before running the upgrade!"
    ''' <summary>
    ''' This field holds only the word 'Date'. It is unrelated to the [DATE] token in the message
    ''' above, which is a placeholder inside that text.
    ''' </summary>
    Public CONST_DATE As String = "Date"
    Public CONST_NO_INTERNET_CONNECTION_AVAILABLE As String = "No Internet Connection available!"
    ''' <summary>
    ''' [BUILD] sits inside parentheses in the text, so replacing it with the current build number
    ''' shows that number in brackets, followed by 'released yet!'.
    ''' </summary>
    Public CONST_NO_NEW_VERSION_AVAILABLE As String = "No version newer than ([BUILD]) released yet!"


    Public LANG_PLACEHOLDER_VARIABLES As String = "Placeholder Variables"
    ''' <summary>
    ''' This field is Public, not Const, even though its name starts with CONST_. Only the members
    ''' at the very top of the module are real constants, so the prefix does not tell whether a
    ''' value can change at runtime.
    ''' </summary>
    Public CONST_ATTENDTION_NEEDED As String = "Attention Needed!"
    ''' <summary>
    ''' CONST_EXIT and CONST_NONE hold the same text as LANG_EXIT and LANG_NONE further down, but
    ''' they are separate fields. Assigning new text to one leaves the other unchanged.
    ''' </summary>
    Public CONST_EXIT As String = "Exit"
    Public CONST_NONE As String = "None"

    Public LANG_DATA As String = "Data"
    Public LANG_DELETE_SELECTED_ITEMS As String = "Delete the selected items"
    Public LANG_PRINT_SELECTED_ITEMS As String = "Print the selected items"
    Public LANG_NEW As String = "New"
    Public LANG_CHOOSE_UPGRADE_OPTION_ON_WORKSTATIONS As String = "Choose an upgrade option for this tool on workstations"
    ''' <summary>
    ''' The site named in this caption is only display text. No request or check is made from this
    ''' module.
    ''' </summary>
    Public LANG_AUTO_CHECK_NEW_VERSION_FROM_WWW As String = "Auto-check new version from www.peldenor.com and offer to install if a new version is available"
    Public LANG_CONTROLLED_UPGRADE As String = "Controlled Upgrade - from an admin specified network folder share"
    ''' <summary>
    ''' The file name VersionInfo.txt is written into the wording itself. No separate member in this
    ''' module carries that name.
    ''' </summary>
    Public LANG_SPECIFY_NETWORK_PATH_UPGRADE As String = "Specify the UNC network path where the VersionInfo.txt file is located"
    Public LANG_NETWORK_PATH_UPGRADE_NOTE As String = "NOTE: This network path should be accessible by all members otherwise automatic upgrade may fail."
    Public LANG_DISPLAY_MESSAGE_ON_NEW_VERSION As String = "Display a message to the member on new version availability"
    Public LANG_AUTOMATIC_UPGRADE As String = "Automatic Upgrade"
    Public LANG_CHECK_UPDATE As String = "Check Update"
    ''' <summary>
    ''' This caption uses the single ellipsis character (…) rather than three dots, as several other
    ''' captions do. The source file must stay in an encoding that keeps that character, or the
    ''' shown text will change. Some other captions use '...' instead, so the two forms are mixed on
    ''' purpose or by habit and must be matched by hand.
    ''' </summary>
    Public LANG_MY_SETTINGS As String = "My Settings…"
    Public LANG_TEMPLATE_NOTIFY_ALL_TECHNICIANS_ON_NEW_KB_PUBLICATION As String = "Notify all technicians on new KB publication"
    Public LANG_UPGRADE As String = "Upgrade"

    Public LANG_PUBLISH As String = "Publish"

    Public LANG_EDIT_SOLUTION As String = "Edit Solution"
    Public LANG_SAVE_DRAFT As String = "Save As Draft"

    ''' <summary>
    ''' Member names here still say TICKET or ISSUE while the text says KB. When looking for the
    ''' field behind a caption, search by the wording, not by the name.
    ''' </summary>
    Public LANG_DELETE_TICKET As String = "Delete KB"
    Public LANG_REJECT As String = "Reject"
    Public LANG_COMPLETED As String = "Completed"
    Public LANG_APPLY_DEFAULT As String = "Apply Default"
    Public LANG_ADDRESS As String = "Address"
    Public LANG_COMPLETED_ON As String = "Completed On"
    Public LANG_MODIFIED_BY As String = "Last Modified By"
    Public LANG_AUTHOR As String = "Author"
    Public LANG_UPDATE_ISSUE As String = "Update KB"
    Public LANG_TRIAL_OVER_REGISTER As String = "Trial Over! Please register to continue…"
    Public LANG_CHOOSE_FOLDER_TO_SAVE_TICKETS As String = "Choose the folder where you want to save the selected KBs to.."
    Public LANG_SELECT_A_TICKET_TO_CONTINUE As String = "Select a KB item to continue!"
    Public LANG_GLOBAL_SETTINGS_REPOSITORY As String = "Global Settings - Storage"
    Public LANG_CUSTOMIZE_FIELDS_DROPDOWNS As String = "Customize Fields and Drop-downs"
    Public LANG_CUSTOMIZE_SETTINGS As String = "Customize Settings"
    Public LANG_REPORTS_STATISTICS As String = "Reports and Statistics"
    Public LANG_CHECK_SUPPORT_SUBSCRIPTION As String = "Check validity of your Support Contract"
    Public LANG_KNOWLEDGE_BASE As String = "PeldeNor Knowledgebase Site"
    ''' <summary>
    ''' This member and LANG_VIEW_KB_CATEGORIES_TYPES_DESC carry identical text. They are
    ''' independent fields, so editing one does not change the other.
    ''' </summary>
    Public LANG_VIEW_TICKET_CATEGORIES_TYPES_DESC As String = "Categories and Types"
    Public LANG_VIEW_KB_ID_DESC As String = "KB ID"
    Public LANG_VIEW_TICKET_STATUS_DESC As String = "KB Status"
    Public LANG_VIEW_KB_AUTHORS_DESC As String = "Authors"
    Public LANG_VIEW_KB_CATEGORIES_TYPES_DESC As String = "Categories and Types"
    Public LANG_GENERATE_KB_TT As String = "Generate a new KB article using the solution and data from this KB"
    Public LANG_DELETE_TICKET_TT As String = "Cancel this KB and delete it permanently from the folder"
    Public LANG_COMPLETED_ON_TT As String = "The date and time this KB was Completed"
    Public LANG_MODIFIED_BY_TT As String = "The user who last modified and updated this particular KB"
    Public LANG_AUTHOR_TT As String = "The user who generated this KB"
    Public LANG_RAISE_ISSUE_TT As String = "Save and generate a new KB item using the data from this form"
    Public LANG_EXIT_TT As String = "Close and exit the KB form in Outlook"
    Public LANG_MODIFIED_TT As String = "The date and time this KB was last Modified"
    Public LANG_CATEGORY_TT As String = "Select the relevant 'Category' to which this KB article will belong to"
    ''' <summary>
    ''' [CATEGORY] must be replaced with the chosen category's name. If the caller skips that step,
    ''' the tooltip shows the token itself between the quotes.
    ''' </summary>
    Public LANG_TYPE_TT As String = "Select a particular 'Type' of '[CATEGORY]' to which this KB article will belong to"
    Public LANG_RAISE_KB_TT As String = "Save and publish a new KB item in KB folder using the data from this form"
    Public LANG_UPDATE_KB_TT As String = "Save and update the changes made to this KB form in Outlook"
    Public LANG_EDIT_SOLUTION_TT As String = "Click this button to make the conversation/solution editable"
    Public LANG_DELETE_KB_TT As String = "Cancel this KB article and delete it permanently"
    Public LANG_KB_NUMBER_TT As String = "The KB article ID"
    Public LANG_KB_ARTICLE As String = "KB Article"
    Public LANG_TOTAL_TICKETS As String = "Total KBs"
    Public LANG_SUMMARY As String = "Summary"
    Public LANG_COUNT As String = "Count"
    Public LANG_ALL As String = "All"
    Public LANG_ALL_PERIODS As String = "All Periods"
    Public LANG_DAY As String = "Day"
    Public LANG_MINUTE As String = "Minute"
    Public LANG_CREATED As String = "Created"
    Public LANG_MODIFIED As String = "Modified"
    Public LANG_ANY As String = "Any"
    Public LANG_ANY_TICKETS As String = "Any KBs"
    Public LANG_QUESTION As String = "Question"
    Public LANG_ANSWER As String = "Answer"
    Public LANG_SELECT_TO_INSERT As String = "Select an item to insert:"
    ''' <summary>
    ''' The text 'Found' is the same as LANG_FOUND, but the two are separate fields that can drift
    ''' apart if only one is edited.
    ''' </summary>
    Public LANG_SEARCH_RESULTS As String = "Found"
    Public LANG_COMPLETED_BY As String = "Completed By"

    Public LANG_READY_FOR_USE As String = "Ready For Use"
    Public LANG_NOT_READY_TO_USE As String = "Not Ready For Use"
    Public LANG_PROBLEM_CATEGORY As String = "Problem Category"
    Public LANG_PROBLEM_TYPE As String = "Problem Type"
    Public LANG_ISSUE_CONVERSATION As String = "Solution"

    Public LANG_SITE_ADMIN As String = "Site Admin"
    Public LANG_SELECT_ALL As String = "Select All"
    Public LANG_NOT_MAPPED As String = "Not Mapped"
    Public LANG_RAISE_ISSUE As String = "Raise KB"
    ''' <summary>
    ''' Some names copy control-style naming (chk, lbl, opt, gb) in mixed case. Nothing in this
    ''' module connects a field to any control, so any link between them is made by the code that
    ''' reads the field.
    ''' </summary>
    Public LANG_chNotifyTechniciansOnNewKB As String = "Send notification to all technicians on new KB publication"
    Public LANG_chkNotifyStakeHoldersOnKBCompletion As String = "Notify the following stakeholders when a KB is completed"
    Public LANG_lblLogoYourOwn As String = "Substitute the logo with your own"
    Public LANG_lblSelectLogoImage As String = "Specify an image file from your network share or from the web"
    Public LANG_lblLogoCurrentImage As String = "Current Image"
    ''' <summary>
    ''' The text stops at 'upto' with no number or token. Any limit shown next to it comes from
    ''' outside this string.
    ''' </summary>
    Public LANG_lblMultipleKBsPreFilling As String = "When generating KBs from multiple emails, allow prefilling on KB form on upto"
    ''' <summary>
    ''' This note pairs with the caption above. It describes what happens past the limit, but it
    ''' holds no value for the limit itself.
    ''' </summary>
    Public LANG_lblMultipleKBsPreFillingNOTE As String = "NOTE: KBs that fall above the specified limit will be generated directly to KB folder"
    Public LANG_chkAllowKBActionOnMultipleKBs As String = "Allow KB action workflow on multiple selected KBs in Search panel"

    Public LANG_GROUP_BY As String = "Group by"
    Public LANG_ALL_TICKETS As String = "All KBs"
    Public LANG_CHOOSE_COLUMNS_TO_DISPLAY As String = "Choose columns to display"
    Public LANG_PRINT As String = "Print"
    Public LANG_EXPORT_TO_FILE As String = "Export to File…"

    Public LANG_DOMAIN As String = "Domain"
    Public LANG_USER_NAME As String = "User Name"
    Public LANG_PASSWORD As String = "Password"
    Public LANG_CONTINUE As String = "Continue"

    Public LANG_NEW_SITE As String = "New Site..."
    Public LANG_NEW_LIST As String = "New List..."
    Public LANG_MANDATORY_FIELDS As String = "Mandatory Fields"
    Public LANG_TO_BE_CREATED_UNDER As String = "to be created under:"
    Public LANG_TEMPLATE As String = "Template"
    Public LANG_DESCRIPTION As String = "Description"
    Public LANG_CREATE As String = "Create"

    Public LANG_TITLE As String = "Title"
    Public LANG_LANGUAGE As String = "Language"

    Public LANG_EDIT_ITEM As String = "Edit Item"
    Public LANG_ENTER_TICKET_NUMBER_TO_EDIT As String = "Enter KB Number to Edit"
    ''' <summary>
    ''' This text is identical to LANG_ENTER_TICKET_NUMBER_TO_EDIT, yet the two are kept as separate
    ''' fields.
    ''' </summary>
    Public LANG_ENTER_KB_NUMBER_TO_EDIT As String = "Enter KB Number to Edit"
    Public LANG_THROUGH_SEARCH As String = "Through Search"
    Public LANG_THROUGH_ID As String = "Through ID"
    Public LANG_KB_ARTICLES As String = "KB Articles"
    Public LANG_FOR_THE_FOLLOWING_FIELDS As String = "For the following fields…"

    Public LANG_RESET_COLUMNS_SIZE As String = "Reset Columns Size"

    ''' <summary>
    ''' [ID] follows '#' directly. Replacing it with 7 makes the message begin 'KB #7 does not
    ''' exist'.
    ''' </summary>
    Public LANG_KB_ID_DOES_NOT_EXIST_IN_LIST As String = "KB #[ID] does not exist in the SharePoint List"

    Public LANG_CONFIRMATION_SYNC_SUCCESSFUL As String = "Team Settings and mappings synced successfully"
    Public LANG_SYNC_COMPLETED As String = "Sync Completed!"

    Public LANG_LICENSE_APPLIED_CONFIRMATION As String = "Enterprise License succesfully applied for all users of this product!"
    Public LANG_LICENSE_ACTIVATED As String = "License Activated!"

    ''' <summary>
    ''' The 15-day figure is fixed in the wording. LANG_LICENSE_DESC, by contrast, takes a
    ''' [TOTAL_DAYS] token. If the length of an extension changes, this sentence must be edited by
    ''' hand.
    ''' </summary>
    Public LANG_TRIAL_EXTENSION_CONFIRMATION As String = "The trial of this product is successfully extended to 15 more days!"
    Public LANG_TRIAL_EXTENDED As String = "Trial Extended!"

    Public LANG_CHANGED_SAVED_SUCCESSFUL As String = "Changes to Team Settings successfully Saved"
    ''' <summary>
    ''' This text and the next both use [ID] after '#', so the same replacement gives, for example,
    ''' 'New comment added to KB #12' or 'New KB article #12 published'.
    ''' </summary>
    Public LANG_NEW_COMMENT_ADDED_TO_TICKET_IN_SP As String = "New comment added to KB #[ID]"
    Public LANG_NEW_KB_PUBLISHED_IN_SP As String = "New KB article #[ID] published"

    ''' <summary>
    ''' [ID] appears once, after '#'. The rest of the sentence refers to a 'Reset' button by its
    ''' caption, so renaming LANG_RESET would leave this wording out of step.
    ''' </summary>
    Public LANG_TICKET_NO_LONGER_EXISTS_IN_SP As String = "The KB #[ID] no longer exists in the particular KB Folder. You can press 'Reset' and generate a new KB instead!"

    Public LANG_NO_SHAREPOINT_LISTS_CONFIGURED_YET_IN_ADMIN As String = "A KB folder has not been chosen yet to be used for storing KBs raised from Outlook! Goto Personal KB > My Settings > Choose KB folders."

    Public LANG_PLACE_FORM_RIGHT_SIDE As String = "Place form on right side"
    Public LANG_PLACE_FORM_LEFT_SIDE As String = "Place form on left side"
    Public LANG_CONTEXT_MENU_ON_TOP As String = "Show KB Context menu on top"
    Public LANG_TICKETS As String = "KBs"

    Public LANG_chkAllowOwnProblemCategoryTypeValue As String = "Allow Users to Fill their own Problem Category and Type value"
    Public LANG_chkAllowOwnProblemStatusValue As String = "Allow Users to Fill their own Problem Status value"
    Public LANG_optReadMode As String = "Read Mode"
    Public LANG_optEditMode As String = "Edit Mode"
    Public LANG_gbUpdateListCategoryDesc As String = "Changes in drop-down list of Problem Category, Type should:"
    Public LANG_optProblemDropDownPromptMeForConfirmation As String = "Prompt Me for Confirmation"
    Public LANG_DO_NOTHING As String = "Do Nothing"
    Public LANG_AUTO_UPDATE_LIST_OF_CUSTOM_LISTS As String = "Changes in drop-down list of custom fields should:"
    Public LANG_CHOOSE As String = "Choose…"
    Public LANG_ATTACHMENTS As String = "Attachments"

    Public LANG_NOTIFICATIONS As String = "Notifications"
    Public LANG_chkNotifyUsersOnNewKB As String = "Notify the following users when a new KB is generated"
    Public LANG_SAVE As String = "Save"
    Public LANG_CANCEL As String = "Cancel"
    Public LANG_EXIT As String = "Exit"
    Public LANG_PROBLEM_CATEGORIES As String = "Problem Categories"
    Public LANG_PROBLEM_TYPES As String = "Problem Types"
    Public LANG_PROBLEMS_LIST As String = "Problems List"
    Public LANG_CUSTOM_FIELDS As String = "Custom Fields"
    Public LANG_CUSTOM_LISTS As String = "Custom Lists"
    Public LANG_APPLY As String = "Apply"
    Public LANG_CLEAR As String = "Clear"

    Public LANG_AVAILABLE_VARIABLES As String = "Available Variables (Press 'Ctrl + C' to copy)"
    Public LANG_lblSelectTemplate As String = "Select a template to customize"
    Public LANG_lblTemplateSubject As String = "Subject of the selected template"

    Public LANG_TEAM_SETTINGS As String = "Team Settings…"
    Public LANG_ADMIN_SETTINGS_DATA_SOURCE As String = "Configure KB Settings Data Source…"

    Public LANG_MY_PREFERENCES As String = "My Preferences…"
    Public LANG_REPLY_TEMPLATES As String = "Reply Templates"
    Public LANG_CLEAR_CREDENTIALS As String = "Clear Cached Credentials"
    Public LANG_NEW_EMPTY_TICKET As String = "New Empty KB"
    Public LANG_UPDATE As String = "Update"
    Public LANG_EDIT As String = "Edit"
    Public LANG_OPEN_TICKET As String = "Open KB"
    Public LANG_UNTAG As String = "Untag"
    Public LANG_RAISE_TICKET_IN As String = "Raise KB In…"
    Public LANG_ADD_TO_TICKET As String = "Add to KB"
    Public LANG_NEW_KB As String = "New KB"
    Public LANG_REPLY_WITH_KB As String = "Reply with KB"
    Public LANG_SYNC_SETTINGS As String = "Sync Settings…"
    Public LANG_TOOLS As String = "Tools"
    Public LANG_SEARCH_TICKETS As String = "Search KBs"
    Public LANG_HELP As String = "Help"
    Public LANG_HELP_TOPICS As String = "Help Topics"
    Public LANG_LICENSE_INFORMATION As String = "License Information"
    Public LANG_VIDEO_TOUR As String = "Video Tour"
    Public LANG_VISIT_PAGE As String = "Visit the product page"
    Public LANG_ABOUT As String = "About"

    Public LANG_GENERAL As String = "General"
    Public LANG_chkHideProgressDialog As String = "Hide progress dialog shown in KB processing"
    Public LANG_chkOpenItemAfterSuccessfulPublish As String = "Open the newly published KB article"
    Public LANG_chkAllowMultipleKBs As String = "Allow multiple KBs generation from multiple selected emails"
    Public LANG_lblMultipleItemsWarning As String = "If unchecked, only the first item of the multiple selected emails would be processed to KB"
    Public LANG_chkUseReplyTemplate As String = "Use Reply Template when using KB to reply to an email"
    Public LANG_NONE As String = "None"
    Public LANG_BROWSE As String = "Browse"
    Public LANG_DEFAULT_VALUES As String = "Default Values"
    Public LANG_lblDefaultProblemCategory As String = "Default Problem Category of newly generated KB"
    Public LANG_lblDefaultProblemType As String = "Default Problem Type of newly generated KB"
    ''' <summary>
    ''' The caption for ribbon placement sits with the explorer and inspector labels that follow.
    ''' LANG_lblRibbonRestartRequired explains that these settings take effect only after a restart,
    ''' and it is stored as a separate field.
    ''' </summary>
    Public LANG_gbUIPlacementDesc As String = "Ribbon placement for PelviVan toolbars in Outlook"
    Public LANG_lblExplorerWindow As String = "In Explorer Window"
    Public LANG_FIRST_PLACEMENT As String = "First Placement"
    Public LANG_LAST_PLACEMENT As String = "Last Placement"
    Public LANG_lblnspectorWindow As String = "In Inspector Window"
    Public LANG_chkDedicatedRibbonTabInspector As String = "Use a dedicated tab on Inspector window"
    Public LANG_lblRibbonRestartRequired As String = "Please note that changes in these ribbon settings would be applied only after Outlook restart"
    Public LANG_OTHERS As String = "Others"
    Public LANG_REMOVE As String = "Remove"
    Public LANG_REMOVE_ALL As String = "Remove All"
    Public LANG_SELECT_A_CATEGORY As String = "Select a Problem Category"
    Public LANG_SELECT_A_TYPE As String = "Select a Problem Type"
    Public LANG_GENERATE_KB_FROM_EMAIL As String = "Generate new KB from selected Email"
    Public LANG_GENERATE_KB As String = "Generate KB"
    Public LANG_PROCEED As String = "Proceed"
    Public LANG_SUBJECT As String = "Subject"
    Public LANG_NAME As String = "Name"
    Public LANG_READY As String = "Mark Ready"
    Public LANG_NOT_READY As String = "Mark Not Ready"
    Public LANG_CATEGORY As String = "Category"
    Public LANG_TYPE As String = "Type"
    Public LANG_ADD_NEW As String = "Add New"
    Public LANG_CREATE_NEW_TICKET_IN As String = "Create New KB In"
    Public LANG_TICKET As String = "KB"
    Public LANG_ADD_COMMENT As String = "Add Comment"
    Public LANG_NEW_COMMENT_HERE As String = "Type in your new comment here"
    Public LANG_ATTACHMENT_NAME As String = "Name"
    Public LANG_DELETE As String = "Delete"
    Public LANG_RAISE_TICKETS As String = "Raise KBs"
    Public LANG_FROM_SHAREPOINT_TICKET_LIST As String = "From KB Folder"
    Public LANG_SHOW As String = "Show"
    Public LANG_FOUND As String = "Found"
    Public LANG_REPLY As String = "Reply"
    Public LANG_REPLY_WITH_A_KB As String = "Reply with a KB"
    Public LANG_OPEN_IN_BROWSER As String = "Open in Browser"
    Public LANG_SELECT_DESTINATION_LIST As String = "Select the destination KB folder:"
    Public LANG_SELCT_KB_ID_ADD_EMAILS As String = "Choose the KB Number to which the selected emails will be added to:"

    Public LANG_ID As String = "ID"
    Public LANG_CONFIRM As String = "Confirm"
    Public LANG_SEARCH_TICKETS_IN_SP As String = "Search KBs in KB folders"
    Public LANG_SEARCH_BY As String = "Search By"
    Public LANG_SEARCH As String = "Search KBs"
    Public LANG_RESET As String = "Reset"
    Public LANG_ENTER_KEYWORDS As String = "Enter Keywords"

    Public LANG_SEARCH_RESULT As String = "Search Result"
    Public LANG_EXISTING_LISTS_MAPPED As String = "Existing KB Folders that were already chosen and configured"
    Public LANG_MAPPING As String = "Mapping…"
    Public LANG_LIST_NAME As String = "List Name"
    Public LANG_PREFIX_CODE As String = "Prefix Code"
    Public LANG_CONFIGURE_LISTS As String = "Configure KB Folders"
    Public LANG_CHOOSE_A_LIST As String = "Choose KB Folders"
    Public LANG_REQUIRED_FIELDS As String = "Required Fields"
    Public LANG_DATA_TYPE As String = "Data Type"


    ''' <summary>
    ''' [TOTAL_DAYS] must be replaced before display. For example, 30 gives 'evaluated for 30 days'.
    ''' </summary>
    Public LANG_LICENSE_DESC As String = "This product can be evaluated for [TOTAL_DAYS] days before you decide if the application meets your requirements. To use the application further, you need a valid license."
    Public LANG_REGISTER As String = "Register"
    ''' <summary>
    ''' This message uses [CONST_DAYS], not [TOTAL_DAYS]. A replacement written for one token leaves
    ''' the other in place. With 5 days remaining, the text reads 'You have 5 days left to evaluate
    ''' the product.'
    ''' </summary>
    Public LANG_DAYS_LEFT As String = "You have [CONST_DAYS] days left to evaluate the product."
    Public LANG_REGISTERED_EMAIL As String = "Registered Email"
    Public LANG_REGISTREATION_KEY As String = "Registration Key"
    Public LANG_ACTIVATE As String = "Activate"
    Public LANG_PURCHASE_LICENSE As String = "Purchase a License"
    Public LANG_LICENSE_NOTE As String = "NOTE: Registration requires a live connection to our server!"
    Public LANG_LICENSE_ENTER_AGAIN As String = "Registered Email and license key are required fields!"
    Public LANG_LICENSE_INVALID As String = "Invalid License Information!"
    Public LANG_LICENSE_FAILED_POSSIBLE_REASON As String = "Possible Reason: Please check your internet connection!"


    ''' <summary>
    ''' The trailing dots are literal punctuation: three here and four in LANG_PLEASE_WAIT.
    ''' </summary>
    Public LANG_PLEASE_WAIT_PROCESSING As String = "Please wait... processing request"
    Public LANG_SELECT_TIME_PERIOD As String = "Select Time Period"
    Public LANG_DATE_RANGE As String = "Date Range…"
    Public LANG_SELECT_FIELDS_TO_BE_INCLUDED As String = "Select fields to be included"
    Public LANG_FILTER_BY As String = "Filter By (Optional)"
    Public LANG_EXPORT_TO As String = "Export To…"
    Public LANG_SELECT_KB_TO_REPLY_EMAIL As String = "Select a KB to reply to the email"
    Public LANG_INSERT_SELECTED_KB As String = "Insert selected KB as"

    Public LANG_ATTACHMENT_NAMING As String = "Attachment Naming"
    Public LANG_ARTICLE_ID As String = "Article ID"
    Public LANG_ARTICLE_SUBJECT As String = "KB subject"
    Public LANG_BOTH As String = "Both"
    Public LANG_SEND_REPLY_DIRECTLY As String = "Send reply directly"
    Public LANG_INSERT As String = "Insert"
    Public LANG_NO_COMPOSE_WINDOW As String = "Note that no compose inspector will be displayed!"

    Public LANG_LOGIN_CONNECT_TO As String = "Connect to"
    Public LANG_LOGIN_USERNAME As String = "User name"
    Public LANG_LOGIN_PASSWORD As String = "Password"
    Public LANG_LOGIN_REMEMBER As String = "Remember"
    Public LANG_LOGIN_AUTHENTICATION_MODE As String = "Authentication Mode"
    Public LANG_OPTIONAL As String = "Optional"
    Public LANG_OK As String = "OK"


    Public LANG_PLEASE_WAIT As String = "Please wait...."
    ''' <summary>
    ''' This message marks its line break with [LF], the same token as the new-version message. The
    ''' list texts further down use [NEXT_LINE] instead, so one replacement routine must handle both
    ''' tokens.
    ''' </summary>
    Public LANG_NO_CONFIGURED_LISTS_YET As String = "There are no configured KB Folders yet! [LF] Go to Team Settings > Chosen KB Folders"
    Public LANG_DESIGNED_TO_BE_EXECUTED_FROM_OUTLOOK As String = "This application is designed to be executed from Outlook!"
    Public LANG_UNEXPECTED_ERROR_SYNC As String = "Unexpected Error! Please sync the Team Settings and try again!"

    Public LANG_chkAllowPreFillOnKBFromMail As String = "Allow Technician to Pre-fill information on new KB generated from an email"
    Public LANG_TEMPLATES_MANAGER As String = "Templates Manager"
    Public LANG_ADVANCED_OPTIONS As String = "Advanced Options"
    Public LANG_FROM As String = "From"
    Public LANG_ON As String = "On"
    ''' <summary>
    ''' Unlike LANG_REPLY_TO_CALLER_OF_TICKET, a space separates '#' from [KB_ID] here. Substituting
    ''' 12 gives 'KB # 12 generated at:', and the next message follows the same spacing.
    ''' </summary>
    Public LANG_TICKET_GENERATED_AT As String = "KB # [KB_ID] generated at:"
    Public LANG_ADDED_TO_TICKET_AT As String = "Added to KB # [KB_ID] at:"

    Public LANG_CONNECT_TO As String = "Connect to"
    ''' <summary>
    ''' This text ends with '#' and holds no token, so the number must be appended after it rather
    ''' than substituted into it.
    ''' </summary>
    Public LANG_ADD_REPLY_TO_TICKET As String = "Add Reply to KB #"

    Public LANG_RAISE_TO_TT As String = "Generate KBs from the selected mails to KB Folder"
    Public LANG_MY_OPTIONS As String = "My Options…"

    Public CONST_TEMPORARY_LICENSE_ALREADY_USED As String = "Sorry, the temporary license has already been used!"
    ''' <summary>
    ''' The short names LNGUNREG and LNGTRIALENDED break the LANG_ pattern. LNGTRIALENDED is a field
    ''' whose wording differs from the Const LANG_TRIAL_ENDED at the top, and nothing ties the two
    ''' together.
    ''' </summary>
    Public LNGUNREG As String = "Unregistered version!"
    Public LNGTRIALENDED As String = "The trial period has lapsed! You need to register to use this application further!"

    Public LANG_chkDedicatedRibbonTabExplorer As String = "Use a dedicated tab on Explorer window"
    Public LANG_ADD As String = "Add"
    Public LANG_TICKET_SELECT_LIST As String = "Select the destination KB Folder where this KB will be generated"
    Public LANG_SUBJECT_TT As String = "Enter a title for the KB Article"
    Public LANG_PROBLEM_CATEGORY_TT As String = "Select the relevant 'Problem Category' to which this KB will belong to"
    ''' <summary>
    ''' The _OWN_TT variants add 'enter your own' to the plain tooltips. Which of the pair is shown
    ''' is decided by the code that reads them, not here.
    ''' </summary>
    Public LANG_PROBLEM_CATEGORY_OWN_TT As String = "Select or enter your own relevant 'Problem Category' to which this KB will belong to"
    ''' <summary>
    ''' Both problem-type tooltips contain [CATEGORY] inside quotes, so the same replacement as for
    ''' LANG_TYPE_TT applies to them.
    ''' </summary>
    Public LANG_PROBLEM_TYPE_TT As String = "Select a particular 'Problem Type' of '[CATEGORY]'"
    Public LANG_PROBLEM_TYPE_OWN_TT As String = "Select or enter your own relevant 'Problem Type' of '[CATEGORY]'"
    Public LANG_VALUE As String = "Value"
    Public LANG_KB_ID As String = "KB ID"
    Public LANG_TOTAL As String = "Total"
    Public LANG_GENERATE As String = "Generate"

    Public LANG_NEW_ATTACHMENTS As String = "New Attachments"
    Public LANG_NEW_COMMENT_TT As String = "Add new comment to this KB"
    Public LANG_EXISTING_ATTACHMENTS_TT As String = "List of all available attachments on this particular KB"
    Public LANG_NEW_ATTACHMENTS_TT As String = "List of new files that will be added as attachments to this KB in SharePoint"
    Public LANG_FORWARD As String = "Forward"
    Public LANG_NO_CONFIGURED_LISTS As String = "There are no configured KB Folders!"
    ''' <summary>
    ''' These are fixed texts for zero results and for one result. No string in this module covers
    ''' larger counts with a number in it, so a longer result line must be built elsewhere.
    ''' </summary>
    Public LANG_SEARCH_RESULT_NO As String = "Search Result : No KBs found!"
    Public LANG_SEARCH_FOUND_1 As String = "Search Result : 1 KB found!"
    Public LANG_KEYWORDS As String = "Keywords"
    Public LANG_PROBLEM As String = "Problem"
    ''' <summary>
    ''' The number 3 exists only as text. No numeric value in this module ties it to a length check,
    ''' so changing the rule means editing this wording as well.
    ''' </summary>
    Public LANG_KEYWORDS_3CHARS As String = "You need to specify more than 3 character word"
    Public LANG_SPECIFY_UNIQUE_NAME As String = "Specify a unique name for the new field!"
    Public LANG_FIELD_NAME As String = "Field Name"

    Public LANG_ENTER_NAME_CUSTOM_LIST As String = "Enter the name for this custom list:"
    ''' <summary>
    ''' This message carries two tokens: [LIST_NAME], replaced inside the quotes, and [NEXT_LINE],
    ''' which marks a line break. With a list named Vendors, it begins ''Vendors' already exists!'
    ''' and moves the question to its own line once [NEXT_LINE] is replaced.
    ''' </summary>
    Public LANG_LIST_NAME_ALREADY_EXIST_TRY_AGAIN As String = "'[LIST_NAME]' already exists! You need to specify a unique name for this new list. [NEXT_LINE]Do you want to try again?"
    Public LANG_NEW_CUSTOM_LIST As String = "New Custom List"
    ''' <summary>
    ''' This text uses the same two tokens as the message above. The note warns that renaming
    ''' affects field mappings, but the module itself changes no mapping; it only supplies the
    ''' words.
    ''' </summary>
    Public LANG_CUSTOM_LIST_RENAME As String = "Enter the new name of this custom list '[LIST_NAME]' [NEXT_LINE] NOTE: Renaming this custom list will affect the current fields mapping settings involving the old name. You should run the fields mapping tool to map a SharePoint field for this new custom list"
    ''' <summary>
    ''' [LIST_NAME] appears once, inside quotes, so a single replacement completes the confirmation.
    ''' </summary>
    Public LANG_CUSTOM_LIST_REMOVE_CONFIRMATION As String = "Are you sure you want to remove the custom list '[LIST_NAME]'?"
    Public LANG_SELECT_A_CUSTOM_LIST As String = "Select a Custom List"
    Public LANG_RENAME_LIST As String = "Rename List"

    Public LANG_cmdImportURLFromFile As String = "Import URL from file…"
    Public LANG_cmdTest As String = "Test Connection"
    Public LANG_lblImportantInfo As String = "Important Information"

    Public LANG_CLICK_SAVE_TO_CONTINUE As String = "Now click 'Save' to continue…"
    Public LANG_SELECT_A_KB_TO_INSERT As String = "Please select a KB item to insert!"

    Public LANG_TO As String = "To"
    Public LANG_NO_ITEMS_TO_EXPORT As String = "There are no items to be exported!"
    Public LANG_PLEASE_SELECT_A_LIST_TO_CONTINUE As String = "Please select a KB Folder to continue!"
    ''' <summary>
    ''' A space sits between the closing quote after [LIST_NAME] and the '?', and that spacing is
    ''' part of the shown text.
    ''' </summary>
    Public LANG_REMOVE_CONFIGURED_LIST_CONFIRMATION As String = "Are you sure you want to permanently remove the link to this KB Folder '[LIST_NAME]' ?"

End Module
