' Holds the program's user-facing text as module-level String members: captions, tooltips,
' prompts, confirmations and error messages. Because they sit in a Module, any code in the project
' can reference them by bare name. Most entries are Public Const, so the compiler copies each
' value into every place that references it. A smaller group near the top and the two regions at
' the end are ordinary Public String fields: they keep their value in the module, are read at
' runtime and can be reassigned by any caller. Several messages carry placeholder tokens such as
' [LF], [DATE], [TOTAL], [LIST_NAME] or TTO_MEMBER. Nothing in the module substitutes them, so
' code that displays such a message must replace the tokens itself or they appear literally.
Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.Model
Public Module mLanguages

    ''' <summary>
    ''' This field and the next three are declared without Const, so they are shared variables
    ''' rather than constants. An assignment anywhere in the program changes the text every later
    ''' reader sees. The message holds a [DATE] token inside parentheses and a [LF] token before the
    ''' note. For example, replacing [DATE] with X yields "...is available (X)! Would you like...".
    ''' </summary>
    Public CONST_NEW_VERSION_AVAILABLE As String = "A new version of Personal TimeSheet Addin is available ([DATE])! Would you like to download and upgrade to this new version? [LF] NOTE: Shutdown Outlook before running the upgrade!"
    Public CONST_NO_INTERNET_CONNECTION_AVAILABLE As String = "No Internet Connection available!"
    ''' <summary>
    ''' [BUILD] sits inside the parentheses, so replacing it with X gives "No version newer than (X)
    ''' released yet!". The surrounding punctuation is part of the stored text, so callers should
    ''' pass only the bare value.
    ''' </summary>
    Public CONST_NO_NEW_VERSION_AVAILABLE As String = "No version newer than ([BUILD]) released yet!"
    ''' <summary>
    ''' Despite its CONST_ prefix, this is a variable, not a Const. The prefix does not tell a
    ''' maintainer which kind a member is; only the declaration does.
    ''' </summary>
    Public CONST_DATE As String = "Date"
    ''' <summary>
    ''' From here until the first region, every member is Const: it cannot be assigned at runtime,
    ''' and its value is inlined where it is used. Editing one of these strings therefore needs a
    ''' rebuild of every project that references it, not just this one.
    ''' </summary>
    Public Const CONST_FORM_OPTIONS As String = "Form Options"
    ''' <summary>
    ''' This LANG_ member is a Const, while the LANG_ members in the regions below are variables.
    ''' The prefix carries no guarantee about mutability.
    ''' </summary>
    Public Const LANG_DRAG_TO_CHANGE_PLACEMENT As String = "(Drag Me To change placement)"
    'MSG Language

    Public Const CONST_AUDIT_OPTIONS As String = "Audit Options"
    ''' <summary>
    ''' "Report Items type", CONST_ITEMS_TYPE ("Items type") and CONST_REPORT_TYPE ("Select reported
    ''' items type") are three separate strings. Rewording one leaves the other two unchanged.
    ''' </summary>
    Public Const CONST_REPORT_ITEMS_TYPE As String = "Report Items type"


    'Report Manager module by population
    Public Const CONST_SELECT_A_FILTER As String = "Select a Filter"
    Public Const CONST_SELECT_A_VALUE As String = "Select a value"
    Public Const CONST_QUERY_BY_DATE As String = "Query by Date (Optional)"
    Public Const CONST_REPORTED_BETWEEN As String = "Reported Between"
    Public Const CONST_QUERY As String = "Query"
    Public Const CONST_RESET As String = "Reset"
    Public Const CONST_MANAGER As String = "Manager"
    Public Const CONST_MEMBER As String = "Member"
    Public Const CONST_BOTH As String = "Both"
    ''' <summary>
    ''' CONST_ON holds the same text as the variable LANG_ON in the summary-report region.
    ''' Reassigning LANG_ON at runtime does not affect this constant, so screens using different
    ''' members can diverge.
    ''' </summary>
    Public Const CONST_ON As String = "On"
    Public Const CONST_BETWEEN As String = "Between"
    Public Const CONST_SUBJECT As String = "Subject"
    Public Const CONST_COST As String = "Cost"
    Public Const CONST_INVALID_FOLDER As String = "Invalid Folder"
    Public Const CONST_CLICK_PLUS_TO_ADD_FOLDER As String = "Click the plus (+) button to add the selected folder"
    Public Const CONST_CLICK_PLUS_TO_ADD_MAILBOX As String = "Click the plus (+) button to add the selected mailbox"
    Public Const CONST_DIALOG_SELECT_MAILBOX As String = "Select an exchange mailbox to monitor"
    ''' <summary>
    ''' The [LF] token here sits directly before "days left". Whatever a caller substitutes for [LF]
    ''' lands in that position, unlike the other messages where [LF] separates two sentences.
    ''' </summary>
    Public Const CONST_LICENSE_TRAIL_DAYS_LEFT As String = "You have [LF] days left to evaluate the product."
    Public Const CONST_CHECK_PERMISSION As String = "Not adequate permission over the folder/items!"
    ''' <summary>
    ''' Users see only the string, which states a requirement of Outlook 2007 or later; the member
    ''' name has no effect on the displayed text.
    ''' </summary>
    Public Const CONST_OUTLOOK2003_NEEDED As String = "Outlook 2007 or later required to use this application!"
    Public Const CONST_ERROR_RUNNING_EXE As String = "Exception occured when running the file"

    Public Const CONST_VIEW_REPORT As String = "View Report"
    Public Const CONST_HIDE_REPORT As String = "Hide Report"
    Public Const CONST_EXCEPTION_DESCRIPTION As String = "An unknown exception has occured. A report on the exception has been generated. It is highly recommended that you send this report to us to help diagnose the exception."
    ''' <summary>
    ''' This sentence quotes the caption 'View Report' literally. If CONST_VIEW_REPORT is reworded,
    ''' this text must be edited to match, or it will point users to a button label that no longer
    ''' exists.
    ''' </summary>
    Public Const CONST_EXCEPTION_DESCRIPTION_2 As String = "The information contained in this report is taken from this application for quality control only, not for marketing purposes or for monitoring individual users or machines. You can opt to view the detail of the report by clicking 'View Report' button."
    ''' <summary>
    ''' The text ends in a comma, so it reads as the first half of a sentence. Whatever is shown
    ''' after it has to supply the rest.
    ''' </summary>
    Public Const CONST_EXCEPTION_LEARN As String = "To learn more about the error reporting,"
    Public Const CONST_SEND_DIRECTLY As String = "Send directly"
    Public Const CONST_OPEN_EMAIL As String = "Open Email"
    Public Const CONST_TEMPORARY_LICENSE_ALREADY_USED As String = "Sorry, the temporary license has already been used!"
    ''' <summary>
    ''' LNG is a third prefix style in the module, but the member is still a Const like its CONST_
    ''' neighbours.
    ''' </summary>
    Public Const LNGUNREG As String = "Unregistered version!"
    Public Const LNGTRIALENDED As String = "The trial period has lapsed! You need to register to use this application further!"

    Public Const CONST_ATTENDTION_NEEDED As String = "Attention Needed!"
    Public Const CONST_EXIT As String = "Exit"
    Public Const LANG_SELECT_A_MAILBOX As String = "Select a mailbox"
    ''' <summary>
    ''' LANG_ADD and CONST_ADD further down both hold "Add" as independent constants. A change to
    ''' one is not reflected in the other.
    ''' </summary>
    Public Const LANG_ADD As String = "Add"

    'License Information manager module language
    Public Const CONST_LICENSE_DESC_GENERIC As String = "This product can be evaluated for 30 days before you decide if the application meets your requirements. To use the application further, you need to license the product."
    Public Const CONST_REGISTERED_EMAIL As String = "Registered Email"
    Public Const CONST_REGISTRATION_KEY As String = "Registration Key"
    Public Const CONST_ACTIVATE As String = "Activate"
    Public Const CONST_BUY_NOW As String = "Buy Now"

    ''' <summary>
    ''' The database name 'TTO_DATABASE' is part of the literal text in quotes, not a bracketed
    ''' token. It is shown as written unless a caller replaces it explicitly.
    ''' </summary>
    Public Const LNGDBCONNECTIONERROR As String = "Connection to the database 'TTO_DATABASE' cannot be established! Make sure you are connected to the network and have access to the database."

    Public Const CONST_OK As String = "OK"
    Public Const CONST_SAVE As String = "Save"
    Public Const CONST_CANCEL As String = "Cancel"

    Public Const CONST_PROJECT As String = "Project"
    Public Const CONST_PROJECT_TT As String = "Specify a project"
    Public Const CONST_ACTIVITY As String = "Activity"
    Public Const CONST_ACTIVITY_TT As String = "Specify an activity"

    Public Const CONST_ALL_PROJECT_FIELDS As String = "All Project Fields"
    Public Const CONST_MESSAGE_MANAGER As String = "Message Manager"
    Public Const CONST_REVIEW_PROBLEM As String = "Please review the following problems with reporting the selected items"
    Public Const CONST_UPDATE As String = "Update"
    Public Const CONST_WITHDRAW As String = "Withdraw"
    Public Const CONST_WITHDRAW_TT As String = "Withdraw the corresponding reported data of the selecte items from the database"
    Public Const CONST_PUBLISH As String = "Publish"
    Public Const CONST_PUBLISH_TT As String = "Report selected items to the database"
    Public Const CONST_ALL_FIELDS As String = "All Fields"
    ''' <summary>
    ''' This combined message covers both the private and the recurring case, while the next two
    ''' constants each name only one of them. A caller that distinguishes the cases can pick the
    ''' narrower text.
    ''' </summary>
    Public Const CONST_CANNOT_REPORT_PRIVATE_RECURRENCE As String = "The selected items cannot be reported as they are marked private or are recurring!"
    Public Const CONST_RECURRENCE_NOT_ALLOWED As String = "Problem: Recurrence Item not allowed for reporting!"
    Public Const CONST_PRIVATE_NOT_ALLOWED As String = "Problem: Private Item not allowed for reporting!"
    Public Const CONST_FIELD_MANDATORY_FOR_REPORTING As String = "This field is mandatory for reporting!"

    Public Const CONST_CONFIGURE_DATABASE_CONNECTION As String = "Please configure the database connectivity first before running statistical tool!"

    Public Const CONST_REPORTING_CONFIRMATION As String = "Are you sure you want to report the selected item(s) to the database?"
    ''' <summary>
    ''' [ID] follows a '#' that is already in the string. Replacing [ID] with 57 gives "(ID #57)",
    ''' so callers should pass the number without its own '#'.
    ''' </summary>
    Public Const CONST_WITHDRAW_CONFIRMATION As String = "Are you sure you want to withdraw the reported data (ID #[ID]) from the database?"

    ''' <summary>
    ''' The note quotes 'Yes' literally, so it reads correctly only beside a prompt whose
    ''' affirmative button is labelled Yes.
    ''' </summary>
    Public Const CONST_WARNING_NO_UNDONE As String = "Note: Once you click 'Yes', this action cannot be undone!"
    'Setup Manager components menus
    Public Const CONST_SYNC_PROJECT_SETTINGS As String = "Sync Project Settings"
    Public Const CONST_MY_TOOLS As String = "My Tools"
    Public Const CONST_MY_PROJECT_DATA_SOURCE As String = "My Project Data Source"
    Public Const CONST_RESET_CONNECTION As String = "Reset Data Connection"
    Public Const CONST_MY_LOCAL_SETTINGS As String = "My Local Settings"
    ''' <summary>
    ''' "My TimeSheet Summary Reports" and CONST_SUMMARY_REPORTS ("TimeSheet Summary Reports") are
    ''' distinct strings, as are the OLAP pair. Menu and window captions can therefore differ by the
    ''' "My " prefix.
    ''' </summary>
    Public Const CONST_MY_TIMESHEET_SUMMARY_REPORTS As String = "My TimeSheet Summary Reports"
    Public Const CONST_MY_TIMESHEET_OLAP_STATISTICS As String = "My TimeSheet OLAP Statistics"
    Public Const CONST_OTHER_INFORMATION As String = "Other Information"
    Public Const CONST_HELP_TOPICS As String = "Help Topics"
    Public Const CONST_VIDEO_TUTORIALS As String = "Video Tutorials"
    Public Const CONST_CHECK_UPDATES As String = "Check Updates"
    Public Const CONST_VISIT_HOMEPAGE As String = "Visit Home page"

    Public Const CONST_ALL_PROJECT_FIELDS_TT As String = "Display other custom fields available"
    Public Const CONST_RESET_CONNECTION_TT As String = "Reset TimeSheet Database connection settings configured on this system"
    Public Const CONST_PROJECT_DATA_SOURCE As String = "Project Data Source"

    Public Const CONST_SEARCH_TIMESHEET_DATA As String = "Search TimeSheet Data"

    Public Const CONST_OLAP_STATISTICS As String = "TimeSheet OLAP Statistics"
    Public Const CONST_SUMMARY_REPORTS As String = "TimeSheet Summary Reports"
    Public Const CONST_AUDIT_MANAGER As String = "Audit Manager"
    Public Const CONST_LICENSE As String = "License"

    Public Const CONST_VISIT_HOMEPAGE_TT As String = "Visit the official home page of Personal TimeSheet for Outlook"

    Public Const CONST_SHUTDOWN As String = "Shutdown"
    Public Const CONST_SHUTDOWN_CONFIRMATION As String = "Are you sure you want to shutdown Personal TimeSheet Manager for Outlook?"

    Public Const CONST_MANAGERIAL_SETTINGS As String = "Managerial Settings"
    Public Const CONST_MANAGERIAL_SETTINGS_TT As String = "Configure TimeSheet drop-down lists and settings"
    Public Const CONST_MEMBERS_LIST As String = "Team Members List"

    Public Const CONST_ACCESS_CONTROL As String = "Access Control"
    Public Const CONST_FIELDS_OPTIONS As String = "Fields Options"
    Public Const CONST_TEMPLATES_MANAGER As String = "Templates Manager"
    Public Const CONST_NOTIFICATION_OPTIONS As String = "Notification Options"
    Public Const CONST_REPORTING_OPTIONS As String = "Reporting Options"
    Public Const CONST_ADVANCED_OPTIONS As String = "Advanced Options"
    Public Const CONST_UPGRADE_OPTIONS As String = "Upgrade Options"

    Public Const CONST_MANAGERIAL_TOOLS As String = "Managerial Tools"

    ''' <summary>
    ''' This confirmation pairs with CONST_RESET_CONNECTION and its tooltip above. The three are
    ''' separate members, so renaming the action in one does not update the others.
    ''' </summary>
    Public Const CONST_RESET_CONNECTION_CONFIRMATION As String = "TimeSheet Database Connection settings have been resetted successfully on this system! Now you can proceed with the new Database connection settings"
    Public Const CONST_CUSTOM_LIST As String = "Custom List"

    Public Const CONST_ALL_AVAILABLE_PROJECTS As String = "All available Projects"
    Public Const CONST_SELECT_ACTIVITIES_FOR_THIS_PROJECT As String = "Select Activities for this project"
    'Consistent Language
    Public Const CONST_PROJECT_NAME As String = "Project Name"
    Public Const CONST_ACTIVITY_NAME As String = "Activity Name"
    Public Const CONST_START_DATE As String = "Start Date"
    ''' <summary>
    ''' Holds the same text as CONST_FINISH_DATE further down; the two are separate constants. Both
    ''' must be edited for every "Finish Date" caption to change.
    ''' </summary>
    Public Const CONST_FINSIH_DATE As String = "Finish Date"
    Public Const CONST_DESCRIPTION As String = "Description"
    Public Const CONST_RATE As String = "Rate"
    Public Const CONST_COLOR As String = "Color"
    Public Const CONST_DUE_DATE As String = "Due Date"
    Public Const CONST_SELECT_ALL As String = "Select All"

    Public Const CONST_NEW As String = "New"

    Public Const CONST_MY_RATE As String = "My Rate"
    Public Const CONST_SELECT_YOUR_LIST As String = "Select your list"
    Public Const CONST_ADD_NEW As String = "Add New"
    Public Const CONST_ADD As String = "Add"

    'Features Options module by population
    Public Const CONST_GENERAL As String = "General"
    Public Const CONST_REPORTING As String = "Reporting"
    Public Const CONST_ALLOW_REPORTING_PRIVATE As String = "Allow reporting of private task and appointment item"
    Public Const CONST_ALLOW_REPORTING_RECURRING As String = "Allow reporting of recurring task and appointment item"
    Public Const CONST_MOVE_REPORTED_TO_SUBFOLDER As String = "Move reported items to subfolder ('Reported Items')"
    Public Const CONST_AUTO_REPORT_OVERDUE_ITEMS As String = "Automatically report overdue items at startup (only applicable to default folders)"
    Public Const CONST_AUTO_REPORT_WHEN_MARK_COMPLETE As String = "Automatically report task item when marked complete"
    Public Const CONST_AUTO_MARK_COMPLETE_ON_REPORTING As String = "Automatically mark task item complete after reporting"
    Public Const CONST_ASK_CONFIRMATION_BEFORE_REPORTING As String = "Ask me for confirmation before reporting to the database"
    Public Const CONST_NO_MULTIPLE_ITEMS_REPORTING As String = "Don't allow multiple items reporting"
    Public Const CONST_LOCK_TIMESHEET_FIELDS_AFTER_REPORTING As String = "Lock the Personal TimeSeet fields of the published item"
    Public Const CONST_DEFAULT_VALUES_FOR_FIELDS As String = "Assign empty fields with the following default values when reporting"
    Public Const CONST_ENABLE_DEFAULT_VALUE_FOR_PROJECT As String = "Enable default value for Project and Activity fields"
    Public Const CONST_DEFAULT_PROJECT As String = "Select a Project as its default value"
    Public Const CONST_DEFAULT_ACTIVITY As String = "Select an Activity as its default value"
    ''' <summary>
    ''' [CUSTOMLIST] is the only token in this text. Replacing it with Clients gives "Enable default
    ''' value for Clients field".
    ''' </summary>
    Public Const CONST_DEFAULT_CUSTOMLIST As String = "Enable default value for [CUSTOMLIST] field"
    Public Const CONST_ALLOW_SYNC_AT_STARTUP As String = "Allow automatic synchronization of settings from the database at startup"
    Public Const CONST_SHOW_TOOLBAR_PROJECT As String = "Show Projects and Tasks drop-down toolbar in Explorer view"
    Public Const CONST_SHOW_TOOLBAR_CUSTOM_FIELDS As String = "Show Custom fields toolbar in Explorer view"
    Public Const CONST_ADD_COLOR_CODES_TO_OUTLOOK As String = "Add Project Color Codes to Master Category List (Only applicable to Outlook 2007 and above)"
    Public Const CONST_ADD_PROJECT_TO_CATEGORIES_FIELD_ITEM As String = "Add Project to the categories field of the item when tagged"
    Public Const CONST_ADD_ACTIVITY_TO_CATEGORIES_FIELD_ITEM As String = "Add Task to the categories field of the item when tagged"
    Public Const CONST_ADD_CUSTOM_FIELD_TO_CATEGORIES_FIELD_ITEM As String = "Add Custom fields to the categories field of the item when tagged"
    Public Const CONST_DISPLAY_CONFIRMATION_MESSAGE As String = "Display a confirmation message when projects data are synchronized successfully"
    ''' <summary>
    ''' Two tokens: [PROJECT] lands inside the single quotes and [LF] splits the two sentences. For
    ''' example, project Alpha gives "The tagged project 'Alpha' has expired!" followed by whatever
    ''' replaces [LF].
    ''' </summary>
    Public Const CONST_PROJECT_EXPIRED As String = "The tagged project '[PROJECT]' has expired! [LF] Please tag a different project to this item and repost again."
    ''' <summary>
    ''' Same layout as the project message, with [ACTIVITY] inside the quotes and [LF] before the
    ''' second sentence.
    ''' </summary>
    Public Const CONST_ACTIVITY_EXPIRED As String = "The tagged activity '[ACTIVITY]' has expired! [LF] Please tag a different activity to this timesheet and repost again."
    ''' <summary>
    ''' Contains only the [LF] token and no value placeholder, so the minimum work time itself is
    ''' not inserted into this text.
    ''' </summary>
    Public Const CONST_MINIMUM_TIME_NOT_MEET As String = "The work time for this item does not meet the minimum work time specified by the manager [LF] Please ammend the work time and repost again!"

    Public Const CONST_ACCESS_CONTROLS_FOR_MEMBERS As String = "Access control for members"
    Public Const CONST_MEMBERS_WITH_NO_ADMIN_ACCESS As String = "Members with no admin access"
    Public Const CONST_MEMBERS_WITH_ADMIN_ACCESS As String = "Members with admin access"
    Public Const CONST_ALLOW_MEMBERS_WITH_ADMIN_ACCESS_TO As String = "Allow members with admin-access to:"
    Public Const CONST_ADD_THEIR_OWN_PROJECTS As String = "Add their own Projects"
    Public Const CONST_ADD_THEIR_OWN_ACTIVITIES As String = "Add their own Activities"
    Public Const CONST_ADD_THEIR_OWN_CUSTOM_LIST_FIELDS As String = "Add their value for the Custom List fields"
    Public Const CONST_VIEW_SUMMARY_REPORTS_FOR_ALL As String = "View Search/Summary Reports on all published timesheets (for all members)"
    Public Const CONST_VIEW_OLAP_ALL_MEMBERS As String = "View OLAP Statistics on all published timesheets (for all members)"
    Public Const CONST_MAKE_REPORT_EDITABLE As String = "Make report editable in Reports Manager"
    Public Const CONST_SUMMARY_REPORT_SHOW_DURATION_IN As String = "In Summary Reports, show 'Duration' in"
    Public Const CONST_MINUTES As String = "Minutes"
    Public Const CONST_HOURS As String = "Hours"
    ''' <summary>
    ''' This constant and the next two, plus CONST_USE_RATE_OF_4, end without a final word. Each
    ''' reads as the opening of a sentence completed by whatever is displayed after it.
    ''' </summary>
    Public Const CONST_USE_RATE_OF_1 As String = "For calculating 'Total Cost' for published items, use the rate of"
    Public Const CONST_USE_RATE_OF_2 As String = "For calculating 'Total Cost' for published Outlook task item, use work duration of"
    Public Const CONST_USE_RATE_OF_3 As String = "For calculating 'Total Cost', take Rate as"
    Public Const CONST_ACTUAL_WORK As String = "Actual Work"
    Public Const CONST_TOTAL_WORK As String = "Total Work"
    ''' <summary>
    ''' CONST_HOURLY holds "Hours", the same text as CONST_HOURS above. They are independent
    ''' constants despite the different names.
    ''' </summary>
    Public Const CONST_HOURLY As String = "Hours"
    Public Const CONST_CUSTOM As String = "Custom"

    ''Audit Options
    Public Const CONST_AUDIT_ENABLE_EDITING_PROJECT_ACTIVITY As String = "Enable editing of Project/Activity columns"
    Public Const CONST_AUDIT_ENABLE_EDITING_COST As String = "Enable editing of Cost"
    Public Const CONST_AUDIT_NOTIFY_MEMBER_WHEN_APPROVED As String = "Notify member when reported timesheet is approved"
    ''' <summary>
    ''' This text is identical to CONST_AUDIT_NOTIFY_MEMBER_WHEN_DECLINED_DISPLAY. Rewording the
    ''' approval option does not reword the decline option.
    ''' </summary>
    Public Const CONST_AUDIT_NOTIFY_MEMBER_WHEN_APPROVED_DISPLAY As String = "Display the email before sending to the member"
    Public Const CONST_AUDIT_NOTIFY_MEMBER_WHEN_DECLINED As String = "Notify member when reported timesheet is declined"
    Public Const CONST_AUDIT_NOTIFY_MEMBER_WHEN_DECLINED_DISPLAY As String = "Display the email before sending to the member"
    Public Const CONST_REMOVE_DECLINED_TIMESHEETS_FROM_DB As String = "Permanently remove declined timesheet from the database"
    ''' <summary>
    ''' Ends with "given to" and no object, so it is a leading fragment for a selection shown next
    ''' to it.
    ''' </summary>
    Public Const CONST_AUTHORITY_TO_AUDIT As String = "Authority to approve/decline given to"

    ' Fields Accessibility module language.
    Public Const CONST_FIELDS_ACCESSIBILITY As String = "Fields Accessibility"
    Public Const CONST_TITLE_TO_USE As String = "Title to use"
    Public Const CONST_FOR As String = "For"
    Public Const CONST_DEPLOY As String = "Deploy"
    Public Const CONST_CHOOSABLE_LIST As String = "Choosable List"
    Public Const CONST_DEPLOY_DESC As String = "Check it to make it available to members"
    Public Const CONST_MANDATORY_DESC As String = "Mandatory for reporting"
    Public Const CONST_CHOOSABLE_LIST_DESC As String = "Allow members to choose their own projects and activities in their Outlook"
    Public Const CONST_TITLE_CUSTOM_FIELDS_TOOLBAR As String = "Specify a title for Custom Fields toolbar"
    Public Const CONST_AUTO_NOTIFICATIONS As String = "Automatic Notifications"

    'Notifications Manager
    Public Const CONST_NOTIFY_MANAGER_ON_TIMESHEET_SUBMISSION As String = "Notify Manager when a team member submits timesheet to the database"
    Public Const CONST_NOTIFY_MANAGER_ON_TIMESHEET_UPDATE As String = "Notify Manager when a team member updates existing timesheet in database"
    Public Const CONST_MANAGER_ON_TIMESHEET_WITHDRAWAL As String = "Notify Manager when a published timesheet is withdrawn by the member"

    Public Const CONST_APPOINTMENTS_REPORTING_FROM_DEFAULT_CAL As String = "For appointments, only allow reporting from the default calendar folder"
    Public Const CONST_TASKS_REPORTING_FROM_DEFAULT_TASK As String = "For tasks, only allow reporting from the default task folder"
    Public Const CONST_ALLOW_UPDATE_PUBLISHED_TIMESHEETS As String = "Allow members to update published timesheet"
    Public Const CONST_ALLOW_WITHDRAWAL_PUBLISHED_TIMESHEETS As String = "Allow members to withdraw published timesheet"

    Public Const CONST_CAPTION_HIDE_EXPIRED_PROJECTS_FROM_MEMBERS As String = "Hide expired projects from members"
    Public Const CONST_CAPTION_HIDE_EXPIRED_ACTIVITIES_FROM_MEMBERS As String = "Hide expired activities from members"
    Public Const CONST_PREVENT_REPORTING_OF_EXPIRED_PROJECT As String = "Prevent members from posting items with expired projects"
    Public Const CONST_PREVENT_REPORTING_OF_EXPIRED_ACTIVITY As String = "Prevent members from posting items with expired activities"

    ''' <summary>
    ''' Ends at "less than", so the threshold value and its unit come from whatever follows it on
    ''' screen, not from this string.
    ''' </summary>
    Public Const CONST_NO_POSTING_LESS_THAN As String = "Don't allow posting of items with work less than"
    Public Const CONST_TOTAL_WORK_HOURS_PER_MONTH As String = "Total Working Hours per month (approx.)"
    Public Const CONST_SHARED_CAL_USE_REPORTEDBY_AS As String = "When reporting from Shared Calendar, ReportedBy field of the timesheet will take the name of"
    Public Const CONST_CURRENT_USER As String = "Current User who is performing the reporting"
    Public Const CONST_USER_NAME_OF_SHARED_CALENDAR As String = "User Name of Shared Calendar"
    Public Const CONST_REPORTED_ITEMS_REPOSITORY As String = "Reported item Repository"
    Public Const CONST_PLACE_COPY_TASK_TO As String = "Place a copy of the reported task item to this public folder"
    Public Const CONST_PLACE_COPY_APPOINTMENT_TO As String = "Place a copy of the reported appointment item to this public folder"
    Public Const CONST_PICK_FOLDER As String = "Pick Folder..."

    Public Const CONST_CLIENT_UPGRADES_ALL_MEMBERS As String = "Client upgrade for all members"
    Public Const CONST_AUTO_ALLOW_CLIENT_UPGRADE As String = "Allow client upgrade from a network path"
    ''' <summary>
    ''' The file name VersionInfo.txt is written literally into the text. Any other file name used
    ''' elsewhere would not be reflected here.
    ''' </summary>
    Public Const CONST_UNC_LOCATION As String = "Specify the UNC network path where the VersionInfo.txt file is located"
    Public Const CONST_UNC_LOCATION_ACCESSIBLE_ALL As String = "NOTE: This network path should be accessible by all members, otherwise, automatic upgrade won't work."
    Public Const CONST_AUTO_CHECK_CLIENT_UPGRADE As String = "Automatically check for new version at Outlook startup"
    Public Const CONST_INSTALL_GUI_MODE As String = "Install in full GUI mode"
    Public Const CONST_INSTALL_SILENT_MODE As String = "Install in silent mode (without the knowlege of the member)"
    ''' <summary>
    ''' Quotes 'Check Updates' literally, which matches CONST_CHECK_UPDATES. If that caption
    ''' changes, this explanation must change with it.
    ''' </summary>
    Public Const CONST_AUTO_UPGRADE_INFO As String = "If automatic check of version is disabled, member can manually check for new version availiability by clicking the 'Check Updates' under Personal TimeSeet Client menu in their Outlook"
    Public Const CONST_REQUIRE_RESTART As String = "NOTE: Might require Outlook restart to effect the update successfully"

    Public Const CONST_DISPLAY_MESSAGE_ON_NEW_UPGRADE_AVAILABLE As String = "Display a message to the member on new version availiability"

    Public Const CONST_CURRENT_LOGO As String = "Current Image"
    Public Const CONST_CHOOSE_LOGO_URL As String = "Specify an image file from your network share or from the web"
    Public Const CONST_SUBSTITUTE_OWN_LOGO As String = "Substitute the logo with your own"

    Public Const CONST_TASK_ITEM As String = "Task Item"
    Public Const CONST_APPOINTMENT_ITEM As String = "Appointment Item"
    Public Const CONST_TOTAL_COST As String = "Total Cost"

    'Common Strings language constants used in TimeSheetQuery report field (within Summary Reports) and in form options field as well.
    Public Const CONST_SAVE_DURATION_BILL_HOURS_IN_DB As String = "Show Duration/Billable Hours in Report As"
    Public Const CONST_TOTAL_COST_CALCULATION As String = "Total Cost Calculation"
    Public Const CONST_USE_RATE_OF_4 As String = "For calculating 'Total Cost', use"
    Public Const CONST_BILLABLE_HOURS As String = "Billable Hours"
    Public Const CONST_HIDE_BILLABLE_HOURS_IN_TIMESHEET_FORM As String = "Hide Billable Hours field in timesheet form"

    'Database Options
    Public Const CONST_DATABASE_TYPE As String = "Database Type"
    Public Const CONST_SERVER As String = "Server"
    Public Const CONST_DATABASE As String = "Database"
    Public Const CONST_USERNAME As String = "UserName"
    Public Const CONST_PASSWORD As String = "Password"
    Public Const CONST_USE_INTEGRATED_SECURITY As String = "Use Integrated Security"
    Public Const CONST_ACCESS_DB_PATH As String = "Select the Access DB Path"
    Public Const CONST_TEST As String = "Test"
    Public Const CONST_CONTINUE As String = "Continue"
    Public Const CONST_BROWSE As String = "Browse..."

    Public Const CONST_DATABASE_OPTIONS As String = "Database Options"
    Public Const CONST_MANAGER_INFO_1 As String = "For instance, if you choose an Access database, make sure you have write permission over the folder containing this Access database."
    Public Const CONST_MANAGER_INFO As String = "Personal TimeSheet requires a database to store project settings, drop down lists, templates and other data. The same database is used to store published timesheets from Outlook appointment or task items."
    Public Const CONST_MANAGER_INFO_2 As String = "If you are using a SQL server database, make sure you have access to it on the network."
    ''' <summary>
    ''' [SQLSERVER] sits inside single quotes, so replacing it with SRV1 gives "Connection to SQL
    ''' Server 'SRV1' succeeded!".
    ''' </summary>
    Public Const CONST_CONNECTION_SQL_SUCCEEDED As String = "Connection to SQL Server '[SQLSERVER]' succeeded!"
    ''' <summary>
    ''' [DATABASE] appears once, inside quotes. The same token is used by
    ''' CONST_CONNECTION_DB_SUCCEEDED and CONST_DB_DONT_EXIST, so one substitution routine can serve
    ''' all three.
    ''' </summary>
    Public Const CONST_DATABASE_INVALID As String = "It appears the specified database '[DATABASE]' is not a compatible Personal TimeSheet database! Either leave the database name empty or specify a correct existing database and try again!"
    Public Const CONST_CONNECTION_DB_SUCCEEDED As String = "Connection to database '[DATABASE]' succeeded!"
    Public Const CONST_DB_DONT_EXIST As String = "Database '[DATABASE]' does not exist!"
    Public Const CONST_DB_CONNECTION_FAILED As String = "Connection Failed! Make sure you have entered a valid instance name of your SQL Server."
    Public Const CONST_SELECT_MDB_FOLDER As String = "Select a folder to save the MDB file"
    ''' <summary>
    ''' The file name PersonalTimeSheet.mdb is literal text, and [LF] separates the error from the
    ''' instruction to retry.
    ''' </summary>
    Public Const CONST_ERROR_MDB_1 As String = "The PersonalTimeSheet.mdb does not exist in the selected network folder path! [LF] Select a valid path and try again!"
    Public Const CONST_ERROR_MDB_2 As String = "Please select a network folder path where the database will be created or located!"
    Public Const CONST_ERROR_MDB_3 As String = "Please specify a valid a network folder path where the database will be created or located!"
    Public Const CONST_SQL_ERROR_1 As String = "Server name is mandatory!"
    Public Const CONST_SAVE_IN As String = "Save in"

    'Statistical Summary Reports

    Public Const CONST_RATE_INFO As String = "Enter your own rate for calculating the total cost on your reported items"
    Public Const CONST_USE_OWN_RATE As String = "Use my own Rate"
    Public Const CONST_EXPORT_REPORT_AS As String = "Export Report As"
    Public Const CONST_SELECT_TIME_PERIOD As String = "Select a time period"
    ''' <summary>
    ''' Holds the same text as the variable LANG_DATE_RANGE. Only the variable can be changed at
    ''' runtime.
    ''' </summary>
    Public Const CONST_DATE_RANGE As String = "Date Range..."
    Public Const CONST_FILTER_BY_OPTIONAL As String = "Filter By (optional)"
    Public Const CONST_GENERATE_REPORT As String = "Generate Report"
    Public Const CONST_REPORT_TYPE As String = "Select reported items type"
    Public Const CONST_FIELDS_TO_BE_INCLUDED As String = "Select Fields to be included"

    Public Const CONST_CUSTOM_FIELD As String = "Custom Field"

    'This time module (YEAR)
    Public Const CONST_TODAY As String = "Today"
    Public Const CONST_YESTERDAY As String = "Yesterday"
    Public Const CONST_THIS_WEEK As String = "This Week"
    Public Const CONST_LAST_WEEK As String = "Last Week"
    Public Const CONST_THIS_MONTH As String = "This Month"
    Public Const CONST_LAST_MONTH As String = "Last Month"
    Public Const CONST_THIS_YEAR As String = "This Year"
    Public Const CONST_LAST_YEAR As String = "Last Year"


    ''' <summary>
    ''' These three subject texts use the unbracketed tokens TTO_REPORTED_ID and TTO_MEMBER. For
    ''' example, replacing TTO_REPORTED_ID with 12 gives "(#12)", since the '#' is already in the
    ''' text. A plain text replace must target the full token names, because they are not delimited
    ''' by brackets.
    ''' </summary>
    Public Const NOTIFY_MANAGER_WHEN_MEMBER_UPDATES_SUBJECT_DEFAULT As String = "Notification: Existing Timesheet (#TTO_REPORTED_ID) revised by TTO_MEMBER"
    Public Const NOTIFY_MANAGER_WHEN_MEMBER_REPORTS_SUBJECT_DEFAULT As String = "Notification: New Timesheet (#TTO_REPORTED_ID) submitted by TTO_MEMBER"
    ''' <summary>
    ''' Unlike the other two subjects, this one says "removed", while
    ''' CONST_EMAIL_MANAGER_WHEN_TIMESHEET_WITHDRAWN speaks of withdrawal. The two are independent
    ''' strings.
    ''' </summary>
    Public Const NOTIFY_MANAGER_WHEN_REPORT_IS_DELETED_SUBJECT_DEFAULT As String = "Notification: Timesheet (#TTO_REPORTED_ID) removed by TTO_MEMBER"

    Public Const CONST_APPLY As String = "Apply"
    Public Const CONST_IMPORT As String = "Import"
    Public Const CONST_ADMIN_PANEL As String = "Administrative Panel"
    Public Const CONST_COLOR_CODE As String = "Color Code"
    Public Const CONST_PROJECT_CODE As String = "Project Code"
    Public Const CONST_NOTIFY_TO_REPORT As String = "Notify to Report"
    Public Const CONST_EMAIL As String = "Email"
    Public Const CONST_DEPARTMENT As String = "Department"
    Public Const CONST_ADMIN_ACCESS As String = "Admin Access"
    ''' <summary>
    ''' See CONST_FINSIH_DATE: both hold "Finish Date" and must be edited together to keep captions
    ''' consistent.
    ''' </summary>
    Public Const CONST_FINISH_DATE As String = "Finish Date"
    Public Const CONST_SEARCH_BY As String = "Search By"
    Public Const CONST_ITEMS_TYPE As String = "Items type"
    Public Const CONST_SEARCH As String = "Search"
    Public Const CONST_ENTER_KEYWORD As String = "Enter Keyword"
    Public Const CONST_SEARCH_RESULTS As String = "Search Results"
    ''' <summary>
    ''' This text ends with a space, unlike LANG_FILTER_BY. Concatenating it with "Project" gives
    ''' "Filter By Project" with no extra separator needed.
    ''' </summary>
    Public Const CONST_FILTER_BY As String = "Filter By "
    Public Const CONST_DURATION As String = "Duration"
    Public Const CONST_LAST_REPORTED As String = "Last Reported"
    ''' <summary>
    ''' These three comparison captions are display text only. Nothing in this module ties them to
    ''' an actual comparison operator.
    ''' </summary>
    Public Const CONST_EQUAL_TO As String = "Equal To"
    Public Const CONST_GREATER_EQUAL_TO As String = "Greater or Equal to"
    Public Const CONST_LESS_EQUAL_TO As String = "Less or Equal to"

    ''' <summary>
    ''' [TOTAL] and two [LF] tokens. With [TOTAL] set to 3, the text reads "remove 3 reported
    ''' item(s)", followed by whatever the two [LF] replacements produce before the note.
    ''' </summary>
    Public Const CONST_DELETE_CONFIRMATION As String = "Are you sure you want to remove [TOTAL] reported item(s) from the database permanently? [LF] [LF] Note: This action cannot be rolled back!"
    ''' <summary>
    ''' Uses the same [TOTAL] token as the delete confirmation, so one count value can fill either
    ''' prompt.
    ''' </summary>
    Public Const CONST_PRINT_CONFIRMATION As String = "Are you sure you want to print [TOTAL] reported item(s)?"


    Public Const CONST_KEYWORD As String = "Keyword"
    Public Const CONST_BY_COST As String = "By Cost"

    Public Const CONST_REPORTED_ON As String = "Reported On"
    Public Const CONST_DUE_ON As String = "Due On"
    Public Const CONST_DUE_BETWEEN As String = "Due Between"

    Public Const CONST_SELECT_TEMPLATE As String = "Select a temnplate to customize"
    Public Const CONST_SAVE_TEMPLATES As String = "Save Templates"
    Public Const CONST_SUBJECT_TEMPLATE As String = "Subject of the selected template"
    Public Const CONST_AVAILALE_VARIABLES As String = "Available Variables"

    ''' <summary>
    ''' These three option captions describe the same events as the three NOTIFY_MANAGER subject
    ''' texts above. The wording is independent, so changes to one set do not carry over to the
    ''' other.
    ''' </summary>
    Public Const CONST_EMAIL_MANAGER_ON_NEW_TIMESHEET_REPORT As String = "Email Manager when new timesheet is reported"
    Public Const CONST_EMAIL_MANAGER_WHEN_TIMESHEET_WITHDRAWN As String = "Email Manager when timesheet is withdrawn"
    Public Const CONST_EMAIL_MANAGER_WHEN_TIMESHEET_REVISED As String = "Email Manager when timesheet is revised"

    Public Const CONST_PRINT As String = "Print"
    Public Const CONST_SELECT_RECIPIENTS As String = "Select recipients"
    Public Const CONST_SELECT_MEMBERS_FOR_NOTIFICATIONS As String = "Select members for notification"

    Public Const CONST_ALLOW_REPORTING As String = "Allow reporting for the following Outlook items"


#Region "Consistent Language "

    ''' <summary>
    ''' Fields Accessibility module language.
    ''' </summary>
    ''' <remarks></remarks>
    Public CONST_CUSTOM_FIELDS As String = "Custom Fields"
    ''' <summary>
    ''' From here to the end of the module, every member is a Public String variable without Const.
    ''' Their values are read at runtime and any code can overwrite them. The #Region blocks around
    ''' them only group the source and have no effect on this.
    ''' </summary>
    Public CONST_NAME As String = "Name"
    Public CONST_TYPE As String = "Type"
    Public CONST_MANDATORY As String = "Mandatory"
    ''' <summary>
    ''' Uses [NEXT_LINE] as its break token, not the [LF] used by the constants above. A routine
    ''' that replaces only [LF] would leave [NEXT_LINE] visible. [LIST_NAME] sits inside single
    ''' quotes.
    ''' </summary>
    Public LANG_CUSTOM_LIST_RENAME As String = "Enter the new name of this custom list '[LIST_NAME]' [NEXT_LINE] NOTE: Renaming this custom list will affect the current fields mapping settings involving the old name. You should run the fields mapping tool to map a SharePoint field for this new custom list"
    Public LANG_CUSTOM_LIST_REMOVE_CONFIRMATION As String = "Are you sure you want to remove the custom list '[LIST_NAME]'?"
    Public LANG_ENTER_NAME_CUSTOM_LIST As String = "Enter the name for this custom list:"
    Public LANG_RENAME_LIST As String = "Rename List"
    Public LANG_NEW_CUSTOM_LIST As String = "New Custom List"
    ''' <summary>
    ''' Replacing [LIST_NAME] with Clients gives "'Clients' already exists!". [NEXT_LINE] precedes
    ''' the retry question, which expects a yes/no answer.
    ''' </summary>
    Public LANG_LIST_NAME_ALREADY_EXIST_TRY_AGAIN As String = "'[LIST_NAME]' already exists! You need to specify a unique name for this new list. [NEXT_LINE]Do you want to try again?"

#Region "Localized_SummaryReport"

    ''' <summary>
    ''' Has no trailing space, unlike CONST_FILTER_BY. Concatenating it directly with another word
    ''' runs the two together, e.g. "Filter ByProject".
    ''' </summary>
    Public LANG_FILTER_BY As String = "Filter By"


    ''' <summary>
    ''' TimeSheet Summary title 
    ''' </summary>
    ''' <remarks></remarks>
    Public LANG_SUMMARY_REPORTS As String = "Summary Reports"
    ''' <summary>
    ''' A variable despite the CONST_ prefix, like CONST_CUSTOM_FIELDS and its neighbours at the
    ''' start of the region.
    ''' </summary>
    Public CONST_VALUE As String = "Value"
    Public LANG_SUMMARY As String = "Summary"

    ''' <summary>
    ''' Appears on the footer of summary report and filter
    ''' </summary>
    ''' <remarks></remarks>
    Public LANG_COUNT As String = "Count"
    ''' <summary>
    ''' Status summary
    ''' </summary>
    ''' <remarks></remarks>
    Public LANG_ONGOING As String = "Ongoing"
    Public LANG_COMPLETED As String = "Completed"

    ''' <summary>
    ''' Header summary 
    ''' </summary>
    ''' <remarks></remarks>
    Public LANG_TOTAL_TIMESHEETS As String = "Total TimeSheets"

    ' Time Sub Summary (filter by time module subsummary)
    Public LANG_TODAY As String = "Today"
    Public LANG_YESTERDAY As String = "Yesterday"
    Public LANG_THIS_WEEK As String = "This Week"
    Public LANG_LAST_WEEK As String = "Last Week"
    Public LANG_THIS_MONTH As String = "This Month"
    Public LANG_LAST_MONTH As String = "Last Month"
    Public LANG_THIS_YEAR As String = "This Year"
    Public LANG_LAST_YEAR As String = "Last Year"
    Public LANG_BETWEEN_DATES As String = "Between dates"
    Public LANG_TOMORROW As String = "Tomorrow"
    Public LANG_NEXT_WEEK As String = "Next Week"
    Public LANG_NEXT_MONTH As String = "Next Month"
    Public LANG_DATE_RANGE As String = "Date Range..."
    Public LANG_ON As String = "On"

    ' third level filter sub summary
    Public LANG_ANY As String = "Any"
    Public LANG_TIMESHEETS_STARTING As String = "TimeSheets Starting"
    Public LANG_TIMESHEETS_ENDING As String = "TimeSheets Ending"
    Public LANG_TIMESHEETS_REPORTING As String = "TimeSheets Reported"
    Public LANG_TIMESHEETS_ONGOING As String = "TimeSheets Ongoing"
    Public LANG_TIMESHEETS_COMPLETED As String = "TimeSheets Completed"
    ''' <summary>
    ''' These two captions differ only in the field named at the end. Rewording the shared part
    ''' means editing both.
    ''' </summary>
    Public LANG_TIMESHEETS_WITH_EMPTY_PROJECT As String = "TimeSheets with Empty Project"
    Public LANG_TIMESHEETS_WITH_EMPTY_ACTIVITY As String = "TimeSheets with Empty Activity"
    Public LANG_NONE As String = "None"

    Public LANG_KEYWORDS As String = "Keywords"
    Public LANG_PROJECT_ACTIVITY As String = "Project/Activity"
    Public LANG_DURATION As String = "Duration"
    Public LANG_BILLABLE_HOURS As String = "Billable Hours"
    Public LANG_IMPORTANCE As String = "Importance"
    Public LANG_CUSTOM_LISTS As String = "Custom Lists"
    Public LANG_PROJECT As String = "Project"
    Public LANG_ACTIVITY As String = "Activity"
    Public LANG_LOCATION As String = "Location"
    Public LANG_CATEGORIES As String = "Categories"

    ''' <summary>
    ''' The text states a more-than-three-character rule. The module only stores the message and
    ''' performs no length check itself.
    ''' </summary>
    Public LANG_KEYWORDS_3CHARS As String = "You need to specify more than 3 character word"

#End Region

#End Region

End Module
