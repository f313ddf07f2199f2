''' <summary>
''' Holds the English text the timesheet application shows to users, as named string members of a
''' single module that any code in the project can read without an instance. The members use two
''' kinds of storage. The first region is Public Const: fixed at compile time and copied into each
''' assembly that references it. The later two regions are Public shared fields that any code can
''' overwrite at runtime. Many strings carry placeholder tokens, written either in square brackets
''' or with a TTO_ prefix; the module only stores the raw text, so a caller must replace every token
''' before showing it. The CONST_, LANG_ and LNG prefixes do not reliably show which kind of storage
''' a member uses.
''' </summary>
Public Module mLanguages
#Region "Language Strings used in this project"
    ''' <summary>
    ''' Public Const values are compiled into each assembly that reads them. After editing any text
    ''' in this region, every referencing project must be rebuilt before the new text appears there.
    ''' </summary>
    Public Const CONST_FORM_OPTIONS As String = "Form Options"
    ''' <summary>
    ''' Despite its LANG_ prefix, this member is a Const like its neighbours, not one of the
    ''' writable LANG_ fields further down, so it cannot be reassigned at runtime.
    ''' </summary>
    Public Const LANG_DRAG_TO_CHANGE_PLACEMENT As String = "(Drag Me To change placement)"
    Public Const CONST_AUDIT_OPTIONS As String = "Audit Options"
    Public Const CONST_REPORT_ITEMS_TYPE As String = "Report Items type"
    Public Const CONST_SELECT_A_FILTER As String = "Select a Filter"
    Public Const CONST_SELECT_A_VALUE As String = "Select a value"
    Public Const CONST_QUERY_BY_DATE As String = "Query by Date (Optional)"
    Public Const CONST_REPORTED_BETWEEN As String = "Reported Between"
    Public Const CONST_QUERY As String = "Query"
    Public Const CONST_RESET As String = "Reset"
    Public Const CONST_ALL_APPROVED_TIMESHEETS As String = "All unapproved timesheets"
    ''' <summary>
    ''' The text ends with a space, a colon and a space, so text appended directly after it reads as
    ''' a label followed by its value. Trimming the trailing space would join the two.
    ''' </summary>
    Public Const CONST_UNAPPROVED_TIMESHEETS As String = "Unapproved timesheets : "
    Public Const CONST_MANAGER As String = "Manager"
    ''' <summary>
    ''' CONST_MANAGER, CONST_MEMBER and CONST_BOTH are three short role words kept as separate
    ''' constants. Any code that compares displayed text against them must match case and spacing
    ''' exactly.
    ''' </summary>
    Public Const CONST_MEMBER As String = "Member"
    Public Const CONST_BOTH As String = "Both"
    ''' <summary>
    ''' Same text as the writable LANG_ON further down, but the two are independent: overwriting
    ''' LANG_ON at runtime leaves this Const unchanged.
    ''' </summary>
    Public Const CONST_ON As String = "On"
    Public Const CONST_BETWEEN As String = "Between"
    Public Const CONST_SUBJECT As String = "Subject"
    Public Const CONST_COST As String = "Cost"
    Public Const CONST_REPORTED As String = "Reported"
    Public Const CONST_REPORTED_BY As String = "Reported By"
    ''' <summary>
    ''' Holds the literal tokens [ID] and [SUBJECT], and nothing here fills them. For example,
    ''' replacing [ID] with 7 and [SUBJECT] with Design review yields: Continue approval for
    ''' timesheet #7 'Design review'?
    ''' </summary>
    Public Const CONST_APPROVAL_CONFIRMATION As String = "Continue approval for timesheet #[ID] '[SUBJECT]'?"
    ''' <summary>
    ''' Uses the same [ID] and [SUBJECT] tokens as the approval text, plus an [LF] token. A caller
    ''' that fills only [ID] and [SUBJECT] would leave [LF] visible in the message.
    ''' </summary>
    Public Const CONST_DECLINE_CONFIRMATION As String = "Continue decline of timesheet #[ID] '[SUBJECT]'? [LF] NOTE: If yes, this timesheet will be deleted from SharePoint"
    ''' <summary>
    ''' Begins with a space while the two neighbouring choices do not, so the displayed text differs
    ''' by that leading space when it is joined to other text or compared exactly.
    ''' </summary>
    Public Const CONST_PROJECT_MANAGER_ONLY As String = " Project Manager only"
    Public Const CONST_ACTIVITY_COORDINATOR_ONLY As String = "Activity Coordinator only"
    ''' <summary>
    ''' The doubled ampersand matters if this text is placed in a WinForms control that treats a
    ''' single ampersand as an access-key marker: there &amp;&amp; shows as one ampersand, while
    ''' elsewhere both characters appear.
    ''' </summary>
    Public Const CONST_BOTH_MANAGER_COORDINATOR As String = "both Project Manager && Activity Coordinator"
    Public Const CONST_INVALID_FOLDER As String = "Invalid Folder"
    Public Const CONST_CLICK_PLUS_TO_ADD_FOLDER As String = "Click the plus (+) button to add the selected folder"
    Public Const CONST_CLICK_PLUS_TO_ADD_MAILBOX As String = "Click the plus (+) button to add the selected mailbox"
    Public Const CONST_DIALOG_SELECT_MAILBOX As String = "Select an exchange mailbox to monitor"
    Public Const CONST_LICENSE_TRAIL_DAYS_LEFT As String = "You have [LF] days left to evaluate the product."
    Public Const CONST_CHECK_PERMISSION As String = "Not adequate permission over the folder/items!"
    Public Const CONST_OUTLOOK2003_NEEDED As String = "Outlook 2003 or later required to use this application!"
    Public Const CONST_ERROR_RUNNING_EXE As String = "Exception occured when running the file"
    ''' <summary>
    ''' The View and Hide captions are separate constants, so any code that swaps a caption between
    ''' them must pick the one that matches the current state.
    ''' </summary>
    Public Const CONST_VIEW_REPORT As String = "View Report"
    Public Const CONST_HIDE_REPORT As String = "Hide Report"

    ''' <summary>
    ''' This member and the next two read as consecutive parts of one explanation, split across
    ''' separate constants. Each is shown or changed on its own, so a wording edit that spans them
    ''' must keep all three consistent.
    ''' </summary>
    Public Const CONST_EXCEPTION_DESCRIPTION As String = "An unknown exception has occured. A report on the exception has been generated. It is highly recommended that you send this report to us to help diagnose the exception."

    Public Const CONST_EXCEPTION_DESCRIPTION_2 As String = "The information contained in this report is taken from this application for quality control only, not for marketing purposes or for monitoring individual users or machines. You can opt to view the detail of the report by clicking 'View Report' button."
    ''' <summary>
    ''' Ends with a comma, so the sentence is complete only with whatever text or control is placed
    ''' after it.
    ''' </summary>
    Public Const CONST_EXCEPTION_LEARN As String = "To learn more about the error reporting,"

    Public Const CONST_SEND_DIRECTLY As String = "Send directly"
    Public Const CONST_OPEN_EMAIL As String = "Open Email"
    Public Const CONST_TEMPORARY_LICENSE_ALREADY_USED As String = "Sorry, the temporary license has already been used!"

    ''' <summary>
    ''' LNG is a third naming style; like the CONST_ members in this region, this member is a Const.
    ''' </summary>
    Public Const LNGUNREG As String = "Unregistered version!"
    Public Const LNGTRIALENDED As String = "The trial period has lapsed! You need to register to use this application further!"

    Public Const CONST_ATTENDTION_NEEDED As String = "Attention Needed!"
    Public Const CONST_EXIT As String = "Exit"
    Public Const LANG_SELECT_A_MAILBOX As String = "Select a mailbox"
    ''' <summary>
    ''' Has the same text as CONST_ADD further down. The two are separate constants, so changing one
    ''' does not change the other.
    ''' </summary>
    Public Const LANG_ADD As String = "Add"
    ''' <summary>
    ''' The 30 days here is fixed wording only. No member in this module links it to a trial length,
    ''' so a different trial period has to be edited into this text by hand.
    ''' </summary>
    Public Const CONST_LICENSE_DESC_GENERIC As String = "This product can be evaluated for 30 days before you decide if the application meets your requirements. To use the application further, you need to license the product."
    Public Const CONST_REGISTERED_EMAIL As String = "Registered Email"
    Public Const CONST_REGISTRATION_KEY As String = "Registration Key"
    Public Const CONST_ACTIVATE As String = "Activate"
    Public Const CONST_BUY_NOW As String = "Buy Now"
    ''' <summary>
    ''' TTO_DATABASE has the same TTO_ form as the placeholders in the notification subjects below.
    ''' This module does not replace it, so it stays exactly as written unless a caller replaces it.
    ''' </summary>
    Public Const LNGDBCONNECTIONERROR As String = "Connection to the database 'TTO_DATABASE' cannot be established! Make sure you are connected to the network and have access to the database."
    Public Const CONST_OK As String = "OK"
    Public Const CONST_SAVE As String = "Save"
    Public Const CONST_CANCEL As String = "Cancel"
    Public Const CONST_PROJECT As String = "Project"
    ''' <summary>
    ''' Pairs by name with CONST_PROJECT and holds a longer instruction for the same field;
    ''' CONST_ACTIVITY_TT does the same for CONST_ACTIVITY.
    ''' </summary>
    Public Const CONST_PROJECT_TT As String = "Specify a project"
    Public Const CONST_ACTIVITY As String = "Activity"
    Public Const CONST_ACTIVITY_TT As String = "Specify an activity"
    Public Const CONST_ALL_PROJECT_FIELDS As String = "All Project Fields"
    Public Const CONST_MESSAGE_MANAGER As String = "Message Manager"
    Public Const CONST_REVIEW_PROBLEM As String = "Please review the following problems with reporting the selected items"
    Public Const CONST_UPDATE As String = "Update"
    Public Const CONST_WITHDRAW As String = "Withdraw"
    ''' <summary>
    ''' Pairs by name with CONST_WITHDRAW as the longer text for that caption, in the same way that
    ''' CONST_PUBLISH_TT pairs with CONST_PUBLISH.
    ''' </summary>
    Public Const CONST_WITHDRAW_TT As String = "Withdraw the corresponding reported data of the selecte items from the database"
    Public Const CONST_PUBLISH As String = "Publish"
    Public Const CONST_PUBLISH_TT As String = "Report selected items to the database"
    Public Const CONST_ALL_FIELDS As String = "All Fields"
    Public Const CONST_CANNOT_REPORT_PRIVATE_RECURRENCE As String = "The selected items cannot be reported as they are marked private or are recurring!"
    ''' <summary>
    ''' The recurring and private cases each have their own problem text, in addition to the
    ''' combined message in CONST_CANNOT_REPORT_PRIVATE_RECURRENCE. A wording change to one case may
    ''' need repeating in the combined text.
    ''' </summary>
    Public Const CONST_RECURRENCE_NOT_ALLOWED As String = "Problem: Recurrence Item not allowed for reporting!"
    Public Const CONST_PRIVATE_NOT_ALLOWED As String = "Problem: Private Item not allowed for reporting!"
    Public Const CONST_FIELD_MANDATORY_FOR_REPORTING As String = "This field is mandatory for reporting!"
    Public Const CONST_CONFIGURE_DATABASE_CONNECTION As String = "Please configure the database connectivity first before running statistical tool!"
    Public Const CONST_REPORTING_CONFIRMATION As String = "Are you sure you want to report the selected item(s) to the database?"
    ''' <summary>
    ''' Carries the [ID] token inside the parenthesis. For example, replacing [ID] with 15 makes
    ''' that part read (ID #15).
    ''' </summary>
    Public Const CONST_WITHDRAW_CONFIRMATION As String = "Are you sure you want to withdraw the reported data (ID #[ID]) from the database?"
    Public Const CONST_WARNING_NO_UNDONE As String = "Note: Once you click 'Yes', this action cannot be undone!"
    Public Const CONST_SYNC_PROJECT_SETTINGS As String = "Sync Project Settings"
    Public Const CONST_MY_TOOLS As String = "My Tools"
    Public Const CONST_MY_PROJECT_DATA_SOURCE As String = "My Project Data Source"
    Public Const CONST_RESET_CONNECTION As String = "Reset Data Connection"
    Public Const CONST_MY_LOCAL_SETTINGS As String = "My Local Settings"
    Public Const CONST_MY_TIMESHEET_SUMMARY_REPORTS As String = "My TimeSheet Summary Reports"
    Public Const CONST_MY_TIMESHEET_OLAP_STATISTICS As String = "My TimeSheet OLAP Statistics"
    Public Const CONST_OTHER_INFORMATION As String = "Other Information"
    Public Const CONST_HELP_TOPICS As String = "Help Topics"
    Public Const CONST_VIDEO_TUTORIALS As String = "Video Tutorials"
    Public Const CONST_CHECK_UPDATES As String = "Check Updates"
    Public Const CONST_VISIT_HOMEPAGE As String = "Visit Home page"
    Public Const CONST_ALL_PROJECT_FIELDS_TT As String = "Display other custom fields available"
    Public Const CONST_RESET_CONNECTION_TT As String = "Reset Team TimeSheet Database connection settings configured on this system"
    Public Const CONST_PROJECT_DATA_SOURCE As String = "Project Data Source"
    Public Const CONST_SEARCH_TIMESHEET_DATA As String = "Search TimeSheet Data"
    Public Const CONST_OLAP_STATISTICS As String = "TimeSheet OLAP Statistics"
    Public Const CONST_SUMMARY_REPORTS As String = "TimeSheet Summary Reports"
    Public Const CONST_AUDIT_MANAGER As String = "Audit Manager"
    Public Const CONST_LICENSE As String = "License"
    Public Const CONST_VISIT_HOMEPAGE_TT As String = "Visit the official home page of Team TimeSheet for Outlook"
    Public Const CONST_SHUTDOWN As String = "Shutdown"
    Public Const CONST_SHUTDOWN_CONFIRMATION As String = "Are you sure you want to shutdown Team TimeSheet Manager for Outlook?"
    Public Const CONST_MANAGERIAL_SETTINGS As String = "Managerial Settings"
    Public Const CONST_MANAGERIAL_SETTINGS_TT As String = "Configure Team TimeSheet drop-down lists and settings"

    Public Const CONST_MEMBERS_LIST As String = "Team Members List"
    Public Const CONST_ACCESS_CONTROL As String = "Access Control"
    Public Const CONST_FIELDS_OPTIONS As String = "Fields Options"
    Public Const CONST_TEMPLATES_MANAGER As String = "Templates Manager"

    Public Const CONST_NOTIFICATION_OPTIONS As String = "Notification Options"
    Public Const CONST_REPORTING_OPTIONS As String = "Reporting Options"
    Public Const CONST_ADVANCED_OPTIONS As String = "Advanced Options"
    Public Const CONST_UPGRADE_OPTIONS As String = "Upgrade Options"
    Public Const CONST_MANAGERIAL_TOOLS As String = "Managerial Tools"

    Public Const CONST_RESET_CONNECTION_CONFIRMATION As String = "Team TimeSheet Database Connection settings have been resetted successfully on this system! Now you can proceed with the new Database connection settings"
    Public Const CONST_CUSTOM_LIST As String = "Custom List"
    Public Const CONST_ALL_AVAILABLE_PROJECTS As String = "All available Projects"
    Public Const CONST_SELECT_ACTIVITIES_FOR_THIS_PROJECT As String = "Select Activities for this project"

    'SharePoint Structure
    Public Const CONST_PROJECT_NAME As String = "Project Name"
    Public Const CONST_ACTIVITY_NAME As String = "Activity Name"
    Public Const CONST_START_DATE As String = "Start Date"
    ''' <summary>
    ''' CONST_FINSIH_DATE and CONST_FINISH_DATE further down both hold Finish Date under different
    ''' spellings. Code may reference either one, so changing the caption means editing both.
    ''' </summary>
    Public Const CONST_FINSIH_DATE As String = "Finish Date"
    Public Const CONST_DESCRIPTION As String = "Description"
    Public Const CONST_RATE As String = "Rate"
    Public Const CONST_COLOR As String = "Color"
    Public Const CONST_COORDINATOR As String = "Coordinator"
    Public Const CONST_DUE_DATE As String = "Due Date"
    Public Const CONST_SELECT_ALL As String = "Select All"
    Public Const CONST_NEW As String = "New"
    Public Const CONST_MY_RATE As String = "My Rate"
    Public Const CONST_SELECT_YOUR_LIST As String = "Select your list"
    Public Const CONST_ADD_NEW As String = "Add New"
    Public Const CONST_ADD As String = "Add"
    Public Const CONST_GENERAL As String = "General"

    'Options Labels (Localization) in English
    'Reporting Tab
    Public Const CONST_REPORTING As String = "Reporting"
    Public Const CONST_ALLOW_REPORTING_PRIVATE As String = "Allow reporting of private task and appointment item"
    Public Const CONST_ALLOW_REPORTING_RECURRING As String = "Allow reporting of recurring task and appointment item"
    ''' <summary>
    ''' The folder name in parentheses is display text only; no member of this module defines the
    ''' subfolder name used when items are moved.
    ''' </summary>
    Public Const CONST_MOVE_REPORTED_TO_SUBFOLDER As String = "Move reported items to subfolder ('Reported Items')"
    Public Const CONST_AUTO_REPORT_OVERDUE_ITEMS As String = "Automatically report overdue items at startup (only applicable to default folders)"
    Public Const CONST_AUTO_REPORT_WHEN_MARK_COMPLETE As String = "Automatically report task item when marked complete"
    Public Const CONST_AUTO_MARK_COMPLETE_ON_REPORTING As String = "Automatically mark task item complete after reporting"
    Public Const CONST_ASK_CONFIRMATION_BEFORE_REPORTING As String = "Ask me for confirmation before reporting to the database"
    Public Const CONST_NO_MULTIPLE_ITEMS_REPORTING As String = "Don't allow multiple items reporting"
    Public Const CONST_LOCK_TIMESHEET_FIELDS_AFTER_REPORTING As String = "Lock the Team TimeSheet fields of the published item"

    ''' <summary>
    ''' A heading sentence for a set of default-value fields; it names no fields itself and carries
    ''' no tokens.
    ''' </summary>
    Public Const CONST_DEFAULT_VALUES_FOR_FIELDS As String = "Assign empty fields with the following default values when reporting"

    'Advanced Tab
    Public Const CONST_ENABLE_DEFAULT_VALUE_FOR_PROJECT As String = "Enable default value for Project and Activity fields"
    ''' <summary>
    ''' The caption says Task while the constants are named ACTIVITY. Code refers to them by name,
    ''' so the wording can change without touching callers.
    ''' </summary>
    Public Const CONST_DEFAULT_PROJECT As String = "Select a Project as its default value"
    Public Const CONST_DEFAULT_ACTIVITY As String = "Select a Task as its default value"
    ''' <summary>
    ''' Holds the [CUSTOMLIST] token where a custom list's name belongs. For example, with the token
    ''' replaced by Region, the caption reads Enable default value for Region field.
    ''' </summary>
    Public Const CONST_DEFAULT_CUSTOMLIST As String = "Enable default value for [CUSTOMLIST] field"
    Public Const CONST_ALLOW_SYNC_AT_STARTUP As String = "Allow automatic synchronization of settings from the database at startup"
    Public Const CONST_SHOW_TOOLBAR_PROJECT As String = "Show Projects and Tasks drop-down toolbar in Explorer view"
    Public Const CONST_SHOW_TOOLBAR_CUSTOM_FIELDS As String = "Show Custom fields toolbar in Explorer view"
    ''' <summary>
    ''' The Outlook version condition is stated only in the caption; nothing in this module checks
    ''' it.
    ''' </summary>
    Public Const CONST_ADD_COLOR_CODES_TO_OUTLOOK As String = "Add Project Color Codes to Master Category List (Only applicable to Outlook 2007 and above)"
    Public Const CONST_ADD_PROJECT_TO_CATEGORIES_FIELD_ITEM As String = "Add Project to the categories field of the item when tagged"
    Public Const CONST_ADD_ACTIVITY_TO_CATEGORIES_FIELD_ITEM As String = "Add Task to the categories field of the item when tagged"
    Public Const CONST_ADD_CUSTOM_FIELD_TO_CATEGORIES_FIELD_ITEM As String = "Add Custom fields to the categories field of the item when tagged"
    Public Const CONST_DISPLAY_CONFIRMATION_MESSAGE As String = "Display a confirmation message when projects data are synchronized successfully"


    'EventMessages
    Public Const CONST_PROJECT_EXPIRED As String = "The tagged project '[PROJECT]' has expired! [LF] Please tag a different project to this item and repost again."
    ''' <summary>
    ''' Mirrors the project message, with [ACTIVITY] instead of [PROJECT]. A caller that replaces
    ''' [PROJECT] on this string would leave its token unfilled.
    ''' </summary>
    Public Const CONST_ACTIVITY_EXPIRED As String = "The tagged activity '[ACTIVITY]' has expired! [LF] Please tag a different activity to this timesheet and repost again."
    ''' <summary>
    ''' Has an [LF] token but no placeholder for the minimum time itself, so the limit value never
    ''' appears in this text.
    ''' </summary>
    Public Const CONST_MINIMUM_TIME_NOT_MEET As String = "The work time for this item does not meet the minimum work time specified by the manager [LF] Please ammend the work time and repost again!"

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

    'Database Connection Options
    Public Const CONST_MANAGER_INFO As String = "Team TimeSheet requires a database to store project settings, drop down lists, templates and other data. The same database is used by the Team TimeSheet Client to report task/time and other Outlook data. So make sure that database is accessible to all members"
    Public Const CONST_MANAGER_INFO_1 As String = "For instance, if you choose an Access database, make sure you specify a shared network folder (UNC path) where the MDB file is to be placed. It is also important that all members have write permission over this shared folder."
    Public Const CONST_MANAGER_INFO_2 As String = "If you are using a SQL server database, make sure all members have access to it on the network."
    Public Const CONST_CLIENT_INFO As String = "Team TimeSheet Client connects to the central database (whenever required) to retrieve projects and activity lists, and to submit timesheet. You need to ask your manager to provide you with database information such as network path to the MDB file (in case it is an Access database) or the server and database name of the SQL Server."
    Public Const CONST_CLIENT_INFO_1 As String = "For instance, if you choose an Access database, you need to enter the shared network folder (UNC path) where the MDB file is located. Do note that you need write permission over this MDB file and the shared folder to be able to report Outlook data successfully."
    Public Const CONST_CLIENT_INFO_2 As String = "If it is a SQL Server database, you need to enter the server name and the database name (optional, can be left empty if your manager had left it empty when configuring it). The Username and the Password are optional, and if you use 'Integrity Security', it uses Windows authentication (NTLM) to login to the SQL server."

    ''' <summary>
    ''' [SQLSERVER] is the only token here, while the next three messages use [DATABASE] instead, so
    ''' each message needs the replacement that matches its own token.
    ''' </summary>
    Public Const CONST_CONNECTION_SQL_SUCCEEDED As String = "Connection to SQL Server '[SQLSERVER]' succeeded!"
    ''' <summary>
    ''' The token appears once, inside quotes. For example, replacing [DATABASE] with Timesheets
    ''' yields: It appears the specified database 'Timesheets' is not a compatible Team TimeSheet
    ''' database!
    ''' </summary>
    Public Const CONST_DATABASE_INVALID As String = "It appears the specified database '[DATABASE]' is not a compatible Team TimeSheet database! Either leave the database name empty or specify a correct existing database and try again!"
    Public Const CONST_CONNECTION_DB_SUCCEEDED As String = "Connection to database '[DATABASE]' succeeded!"
    Public Const CONST_DB_DONT_EXIST As String = "Database '[DATABASE]' does not exist!"
    ''' <summary>
    ''' Has no token, so the instance name that was entered is not echoed back in this message.
    ''' </summary>
    Public Const CONST_DB_CONNECTION_FAILED As String = "Connection Failed! Make sure you have entered a valid instance name of your SQL Server."
    Public Const CONST_SELECT_MDB_FOLDER As String = "Select a folder to save the MDB file"

    ''' <summary>
    ''' The file name TeamTimeSheet.mdb is literal text here, and an [LF] token sits between the two
    ''' sentences, so the message needs that token replaced before display.
    ''' </summary>
    Public Const CONST_ERROR_MDB_1 As String = "The TeamTimeSheet.mdb does not exist in the selected network folder path! [LF] Select a valid path and try again!"
    ''' <summary>
    ''' This message and CONST_ERROR_MDB_3 differ only in describing a missing path versus an
    ''' invalid one; keeping them separate lets each case show its own wording.
    ''' </summary>
    Public Const CONST_ERROR_MDB_2 As String = "Please select a network folder path where the database will be created or located!"
    Public Const CONST_ERROR_MDB_3 As String = "Please specify a valid a network folder path where the database will be created or located!"

    Public Const CONST_SQL_ERROR_1 As String = "Server name is mandatory!"
    Public Const CONST_SAVE_IN As String = "Save in"
    Public Const CONST_RATE_INFO As String = "Enter your own rate for calculating the total cost on your reported items"
    Public Const CONST_USE_OWN_RATE As String = "Use my own Rate"
    Public Const CONST_EXPORT_REPORT_AS As String = "Export Report As"
    Public Const CONST_SELECT_TIME_PERIOD As String = "Select a time period"
    ''' <summary>
    ''' Same text as the writable LANG_DATE_RANGE, including the ellipsis. They are separate
    ''' members, so a runtime change to LANG_DATE_RANGE does not reach this Const.
    ''' </summary>
    Public Const CONST_DATE_RANGE As String = "Date Range..."
    Public Const CONST_FILTER_BY_OPTIONAL As String = "Filter By (optional)"
    Public Const CONST_GENERATE_REPORT As String = "Generate Report"
    Public Const CONST_REPORT_TYPE As String = "Select reported items type"
    Public Const CONST_FIELDS_TO_BE_INCLUDED As String = "Select Fields to be included"
    Public Const CONST_CUSTOM_FIELD As String = "Custom Field"
    ''' <summary>
    ''' CONST_TODAY through CONST_LAST_YEAR hold, as Consts, the same eight period names that
    ''' LANG_TODAY through LANG_LAST_YEAR hold as writable fields. Changing one set does not affect
    ''' the other.
    ''' </summary>
    Public Const CONST_TODAY As String = "Today"
    Public Const CONST_YESTERDAY As String = "Yesterday"
    Public Const CONST_THIS_WEEK As String = "This Week"
    Public Const CONST_LAST_WEEK As String = "Last Week"
    Public Const CONST_THIS_MONTH As String = "This Month"
    Public Const CONST_LAST_MONTH As String = "Last Month"
    Public Const CONST_THIS_YEAR As String = "This Year"
    Public Const CONST_LAST_YEAR As String = "Last Year"

    ''' <summary>
    ''' TTO_REPORTED_ID and TTO_MEMBER are bare tokens without brackets, a different style from the
    ''' bracket tokens above, so code that fills bracket tokens leaves these untouched. For example,
    ''' replacing TTO_REPORTED_ID with 42 gives: Notification: Existing Timesheet (#42) revised by,
    ''' followed by whatever replaces TTO_MEMBER.
    ''' </summary>
    Public Const NOTIFY_MANAGER_WHEN_MEMBER_UPDATES_SUBJECT_DEFAULT As String = "Notification: Existing Timesheet (#TTO_REPORTED_ID) revised by TTO_MEMBER"
    ''' <summary>
    ''' Identical text to the manager version above. They are separate defaults, so either can be
    ''' changed without affecting the other.
    ''' </summary>
    Public Const NOTIFY_COORDINATOR_WHEN_MEMBER_UPDATES_SUBJECT_DEFAULT As String = "Notification: Existing Timesheet (#TTO_REPORTED_ID) revised by TTO_MEMBER"

    ''' <summary>
    ''' Differs from the revision subjects above only in the words New and submitted, and uses the
    ''' same two tokens.
    ''' </summary>
    Public Const NOTIFY_MANAGER_WHEN_MEMBER_REPORTS_SUBJECT_DEFAULT As String = "Notification: New Timesheet (#TTO_REPORTED_ID) submitted by TTO_MEMBER"
    Public Const NOTIFY_COORDINATOR_WHEN_MEMBER_REPORTS_SUBJECT_DEFAULT As String = "Notification: New Timesheet (#TTO_REPORTED_ID) submitted by TTO_MEMBER"

    ''' <summary>
    ''' This subject and the next contain no tokens, so they need no replacement before use.
    ''' </summary>
    Public Const NOTIFY_MEMBERS_WHEN_NEW_PROJECTS_ARE_ADDED_SUBJECT_DEFAULT As String = "Notification: New Projects Available"
    Public Const NOTIFY_MEMBERS_WHEN_NEW_ACTIVITIES_ARE_ADDED_SUBJECT_DEFAULT As String = "Notification: New Activities Available"

    ''' <summary>
    ''' TTO_PROJECT sits inside quotes. For example, replacing it with Alpha gives: Notification:
    ''' Project 'Alpha' Assignment; the activity subject below works the same way with TTO_ACTIVITY.
    ''' </summary>
    Public Const NOTIFY_MANAGER_WHEN_ASSIGNED_PROJECT_SUBJECT_DEFAULT As String = "Notification: Project 'TTO_PROJECT' Assignment"
    Public Const NOTIFY_COORDINATOR_WHEN_ASSIGNED_ACTIVITY_SUBJECT_DEFAULT As String = "Notification: Activity 'TTO_ACTIVITY' Assignment"

    ''' <summary>
    ''' Uses the same token pair as the submission subjects; only the verb differs.
    ''' </summary>
    Public Const NOTIFY_MANAGER_WHEN_REPORT_IS_DELETED_SUBJECT_DEFAULT As String = "Notification: Timesheet (#TTO_REPORTED_ID) removed by TTO_MEMBER"
    Public Const NOTIFY_COORDINATOR_WHEN_REPORT_IS_DELETED_SUBJECT_DEFAULT As String = "Notification: Timesheet (#TTO_REPORTED_ID) removed by TTO_MEMBER"

    ''' <summary>
    ''' These three subjects narrow from one project, to one activity, to a single member. The last
    ''' one carries no token at all.
    ''' </summary>
    Public Const NOTIFY_MEMBERS_TO_REPORT_ON_A_PROJECT_SUBJECT_DEFAULT As String = "Notification: Report all Timesheets on project 'TTO_PROJECT'"
    Public Const NOTIFY_MEMBERS_TO_REPORT_ON_AN_ACTIVITY_SUBJECT_DEFAULT As String = "Notification: Report all Timesheets on activity 'TTO_ACTIVITY'"
    Public Const NOTIFY_MEMBER_TO_REPORT_SUBJECT_DEFAULT As String = "Notification: Report all Timesheets"

    ''' <summary>
    ''' Only TTO_REPORTED_ID appears in this subject and the next one; neither contains a member
    ''' token.
    ''' </summary>
    Public Const NOTIFY_TO_MEMBER_WHEN_APPROVED_SUBJECT_DEFAULT As String = "Notification: Your Timesheet (#TTO_REPORTED_ID) is approved!"
    Public Const NOTIFY_TO_MEMBER_WHEN_DECLINE_SUBJECT_DEFAULT As String = "Notification: Your Timesheet (#TTO_REPORTED_ID) is declined!"


    Public Const CONST_APPLY As String = "Apply"
    Public Const CONST_IMPORT As String = "Import"


    Public Const CONST_ADMIN_PANEL As String = "Administrative Panel"

    Public Const CONST_COLOR_CODE As String = "Color Code"
    Public Const CONST_PROJECT_CODE As String = "Project Code"

    Public Const CONST_NOTIFY_TO_REPORT As String = "Notify to Report"
    Public Const CONST_EMAIL As String = "Email"
    Public Const CONST_DEPARTMENT As String = "Department"

    Public Const CONST_ADMIN_ACCESS As String = "Admin Access"
    Public Const CONST_FINISH_DATE As String = "Finish Date"

    ''' <summary>
    ''' [PROJECT], [ACTIVITY] and [MEMBER] are each used by exactly one of these three
    ''' confirmations, so the caller must fill the token that matches the string it chose.
    ''' </summary>
    Public Const CONST_NOTIFY_TO_REPORT_CONFIRMATION_PROJECT As String = "Continue with notification email to all members to report to the database relating to project '[PROJECT]'?"
    Public Const CONST_NOTIFY_TO_REPORT_CONFIRMATION_ACTIVITY As String = "Continue with notification email to all members to report to the database relating to activity '[ACTIVITY]'?"
    Public Const CONST_NOTIFY_TO_REPORT_CONFIRMATION_MEMBER As String = "Continue with notification email to member '[MEMBER]' to report ?"


    Public Const CONST_SEARCH_BY As String = "Search By"
    Public Const CONST_ITEMS_TYPE As String = "Items type"
    Public Const CONST_SEARCH As String = "Search"
    Public Const CONST_ENTER_KEYWORD As String = "Enter Keyword"
    Public Const CONST_SEARCH_RESULTS As String = "Search Results"
    ''' <summary>
    ''' Ends with a trailing space, unlike LANG_FILTER_BY, which has none. Exact comparisons or
    ''' joins between the two differ by that space.
    ''' </summary>
    Public Const CONST_FILTER_BY As String = "Filter By "
    Public Const CONST_DURATION As String = "Duration"
    Public Const CONST_LAST_REPORTED As String = "Last Reported"
    Public Const CONST_EQUAL_TO As String = "Equal To"
    Public Const CONST_GREATER_EQUAL_TO As String = "Greater or Equal to"
    Public Const CONST_LESS_EQUAL_TO As String = "Less or Equal to"

    ''' <summary>
    ''' [TOTAL] appears once and [LF] appears twice. String.Replace handles both [LF] tokens, but a
    ''' replacement that handles only the first match would leave the second one visible. For
    ''' example, with [TOTAL] set to 3, the text begins: Are you sure you want to remove 3 reported
    ''' item(s).
    ''' </summary>
    Public Const CONST_DELETE_CONFIRMATION As String = "Are you sure you want to remove [TOTAL] reported item(s) from the database permanently? [LF] [LF] Note: This action cannot be rolled back!"

    ''' <summary>
    ''' Uses the same [TOTAL] token as the delete confirmation, but has no [LF].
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
    ''' These captions match in meaning the NOTIFY_..._SUBJECT_DEFAULT texts above, but nothing
    ''' links them. Changing a caption leaves the matching subject text, a separate member,
    ''' unchanged.
    ''' </summary>
    Public Const CONST_EMAIL_MANAGER_ON_NEW_TIMESHEET_REPORT As String = "Email Manager when new timesheet is reported"
    Public Const CONST_EMAIL_COORDINATOR_ON_NEW_TIMESHEET_REPORT As String = "Email Coordinator when new timesheet is reported"
    Public Const CONST_EMAIL_MEMBERS_ON_NEW_PROJECTS_ADDED As String = "Email Members when new projects are added"
    Public Const CONST_EMAIL_MEMBERS_ON_NEW_ACTIVITIES_ADDED As String = "Email Members when new activities are added"
    Public Const CONST_EMAIL_MANAGER_WHEN_ASSIGNED_A_PROJECT As String = "Email Manager when assigned a project"
    Public Const CONST_EMAIL_COORDINATOR_WHEN_ASSIGNED_AN_ACTIVITY As String = "Email Coordintator when assigned an activity"
    Public Const CONST_EMAIL_MANAGER_WHEN_TIMESHEET_WITHDRAWN As String = "Email Manager when timesheet is withdrawn"
    Public Const CONST_EMAIL_COORDINATOR_WHEN_TIMESHEET_WITHDRAWN As String = "Email Coordinator when timesheet is withdrawn"
    Public Const CONST_EMAIL_MEMBERS_TO_REPORT_ON_PROJECT As String = "Email Members to report timesheets on a project"
    Public Const CONST_EMAIL_MEMBERS_TO_REPORT_ON_ACTIVITY As String = "Email Members to report timesheets on an activity"
    Public Const CONST_EMAIL_MEMBER_TO_REPORT As String = "Email Member to report"
    Public Const CONST_EMAIL_MEMBER_WHEN_TIMESHEET_APPROVED As String = "Email Member when timesheet is approved"
    Public Const CONST_EMAIL_MEMBER_WHEN_TIMESHEET_DECLINED As String = "Email Member when timesheet is declined"
    Public Const CONST_EMAIL_MANAGER_WHEN_TIMESHEET_REVISED As String = "Email Manager when timesheet is revised"
    Public Const CONST_EMAIL_COORDINATOR_WHEN_TIMESHEET_REVISED As String = "Email Coordinator when timesheet is revised"
    Public Const CONST_PRINT As String = "Print"
    Public Const CONST_SELECT_RECIPIENTS As String = "Select recipients"
    Public Const CONST_SELECT_MEMBERS_FOR_NOTIFICATIONS As String = "Select members for notification"
    Public Const CONST_ALLOW_REPORTING As String = "Allow reporting for the following Outlook items"
    Public Const CONST_ACCESS_CONTROLS_FOR_MEMBERS As String = "Access control for members"
    Public Const CONST_MEMBERS_WITH_NO_ADMIN_ACCESS As String = "Members with no admin access"
    Public Const CONST_MEMBERS_WITH_ADMIN_ACCESS As String = "Members with admin access"
    Public Const CONST_ALLOW_MEMBERS_WITH_ADMIN_ACCESS_TO As String = "Allow members with admin-access to:"
    Public Const CONST_ADD_THEIR_OWN_PROJECTS As String = "Add their own Projects"
    Public Const CONST_ADD_THEIR_OWN_ACTIVITIES As String = "Add their own Activities"
    Public Const CONST_ADD_THEIR_OWN_CUSTOM_LIST_FIELDS As String = "Add their value for the Custom List fields"
    Public Const CONST_VIEW_SUMMARY_REPORTS_FOR_ALL As String = "View Search/Summary Reports on all published timesheets (for all members)"
    Public Const CONST_VIEW_OLAP_ALL_MEMBERS As String = "View OLAP Statistics on all published timesheets (for all members)"
    Public Const CONST_PROMPT_ON_CLICKING_NOTIFY As String = "In Project/Activity List, prompt me to select recipients before sending email reminder to report"
    Public Const CONST_ALLOW_EDIT_OF_REMAINDER_BEFORE_SENDING As String = "In Project/Activity List, allow edit of the email reminder before sending to the recipients"
    Public Const CONST_MAKE_REPORT_EDITABLE As String = "Make report editable in Reports Manager"
    Public Const CONST_SUMMARY_REPORT_SHOW_DURATION_IN As String = "In Summary Reports, show 'Duration' in"
    Public Const CONST_MINUTES As String = "Minutes"
    ''' <summary>
    ''' CONST_HOURLY below also holds Hours. The two are separate constants with the same text.
    ''' </summary>
    Public Const CONST_HOURS As String = "Hours"
    ''' <summary>
    ''' CONST_USE_RATE_OF_1 to _3 here, and _4 further down, are separate sentence openers. Each
    ''' stops where a value or choice is meant to follow, so none reads as a complete sentence on
    ''' its own.
    ''' </summary>
    Public Const CONST_USE_RATE_OF_1 As String = "For calculating 'Total Cost' for published items, use the rate of"
    Public Const CONST_USE_RATE_OF_2 As String = "For calculating 'Total Cost' for published Outlook task item, use work duration of"
    Public Const CONST_USE_RATE_OF_3 As String = "For calculating 'Total Cost', take Rate as"
    Public Const CONST_ACTUAL_WORK As String = "Actual Work"
    Public Const CONST_TOTAL_WORK As String = "Total Work"
    Public Const CONST_HOURLY As String = "Hours"
    Public Const CONST_CUSTOM As String = "Custom"
    Public Const CONST_START_DUE_END_DATES As String = "Start, Due, End dates for tagged item"
    ''' <summary>
    ''' CAPTION_ is another naming infix; the member is still a Const, as is
    ''' CONST_CAPTION_HIDE_EXPIRED_PROJECTS_FROM_MEMBERS further down.
    ''' </summary>
    Public Const CONST_CAPTION_UPDATE_ITEM_START_DATE_WITH_PROJECT_START_DATE As String = "Update Start Date of the item with the Project Start Date"
    Public Const CONST_UPDATE_ITEM_END_DATE_WITH As String = "For appointment item, update End Date of the item with"
    Public Const CONST_PROJECT_FINSIH_DATE As String = "Project Finish Date"
    Public Const CONST_ACTIVITY_DUE_DATE As String = "Activity Due Date"
    Public Const CONST_UPDATE_DUE_DATE_WITH As String = "For task item, update Due Date of the item with"

    Public Const CONST_AUDIT_ENABLE_EDITING_PROJECT_ACTIVITY As String = "Enable editing of Project/Activity columns"
    Public Const CONST_AUDIT_ENABLE_EDITING_COST As String = "Enable editing of Cost"
    Public Const CONST_AUDIT_NOTIFY_MEMBER_WHEN_APPROVED As String = "Notify member when reported timesheet is approved"
    ''' <summary>
    ''' Shares its text with CONST_AUDIT_NOTIFY_MEMBER_WHEN_DECLINED_DISPLAY. Each sits under its
    ''' own notify option, so both must be edited to keep them alike.
    ''' </summary>
    Public Const CONST_AUDIT_NOTIFY_MEMBER_WHEN_APPROVED_DISPLAY As String = "Display the email before sending to the member"
    Public Const CONST_AUDIT_NOTIFY_MEMBER_WHEN_DECLINED As String = "Notify member when reported timesheet is declined"
    Public Const CONST_AUDIT_NOTIFY_MEMBER_WHEN_DECLINED_DISPLAY As String = "Display the email before sending to the member"
    Public Const CONST_REMOVE_DECLINED_TIMESHEETS_FROM_DB As String = "Permanently remove declined timesheet from the database"
    Public Const CONST_AUTHORITY_TO_AUDIT As String = "Authority to approve/decline given to"
    Public Const CONST_FIELDS_ACCESSIBILITY As String = "Fields Accessibility"
    Public Const CONST_TITLE_TO_USE As String = "Title to use"
    Public Const CONST_FOR As String = "For"
    Public Const CONST_DEPLOY As String = "Deploy"
    Public Const CONST_CHOOSABLE_LIST As String = "Choosable List"

    Public Const CONST_DEPLOY_DESC As String = "Check it to make it available to members"
    Public Const CONST_MANDATORY_DESC As String = "Mandatory for reporting"
    Public Const CONST_CHOOSABLE_LIST_DESC As String = "Allow members to choose their own projects and activities in their Outlook"
    Public Const CONST_TITLE_CUSTOM_FIELDS_TOOLBAR As String = "Specify a title for Custom Fields toolbar"

    'NOTIFICATIONS OPTIONS TABS
    Public Const CONST_AUTO_NOTIFICATIONS As String = "Automatic Notifications"
    ''' <summary>
    ''' These notification option captions match the NOTIFY_..._SUBJECT_DEFAULT texts in meaning,
    ''' but this module links no caption to any subject.
    ''' </summary>
    Public Const CONST_NOTIFY_MANAGER_ON_TIMESHEET_SUBMISSION As String = "Notify Manager when a team member submits timesheet to the database"
    Public Const CONST_NOTIFY_COORDINATOR_ON_TIMESHEET_SUBMISSION As String = "Notify Coordinator when a team member submits timesheet to the database"
    Public Const CONST_NOTIFY_MANAGER_ON_TIMESHEET_UPDATE As String = "Notify Manager when a team member updates existing timesheet in database"
    Public Const CONST_NOTIFY_COORDINATOR_ON_TIMESHEET_UPDATE As String = "Notify Coordinator when a team member updates existing timesheet in database"
    Public Const CONST_MANAGER_ON_TIMESHEET_WITHDRAWAL As String = "Notify Manager when a published timesheet is withdrawn by the member"
    Public Const CONST_COORDINATOR_ON_TIMESHEET_WITHDRAWAL As String = "Notify Coordinator when a published timesheet is withdrawn by the member"
    Public Const CONST_NOTIFY_MANAGER_ON_NEW_PROJECT_ASSIGNMENT As String = "Notify Manager when a new project is assigned"
    Public Const CONST_NOTIFY_COORDINATOR_ON_NEW_ACTIVITY_ASSIGNMENT As String = "Notify Coordinator when a new activity is assigned"
    ''' <summary>
    ''' Ends with a trailing space, unlike the activity caption that follows it.
    ''' </summary>
    Public Const CONST_NOTIFY_MEMBERS_ON_NEW_PROJECTS_ADDITION As String = "Notify team members when new projects are added "
    Public Const CONST_NOTIFY_MEMBERS_ON_NEW_ACITIVITIES_ADDITION As String = "Notify team members when new activities are added"
    Public Const CONST_NOTIFY_MEMBER_ON_TIMESHEET_DECLINED As String = "Notify member when submitted timesheet is declined"
    Public Const CONST_NOTIFY_MEMBER_ON_TIMESHEET_APPROVED As String = "Notify member when submitted timesheet is approved"

    'REPORTING OPTIONS TABS
    Public Const CONST_APPOINTMENTS_REPORTING_FROM_DEFAULT_CAL As String = "For appointments, only allow reporting from the default calendar folder"
    Public Const CONST_TASKS_REPORTING_FROM_DEFAULT_TASK As String = "For tasks, only allow reporting from the default task folder"
    Public Const CONST_ALLOW_UPDATE_PUBLISHED_TIMESHEETS As String = "Allow members to update published timesheet"
    Public Const CONST_ALLOW_WITHDRAWAL_PUBLISHED_TIMESHEETS As String = "Allow members to withdraw published timesheet"
    Public Const CONST_CAPTION_HIDE_EXPIRED_PROJECTS_FROM_MEMBERS As String = "Hide expired projects from members"
    Public Const CONST_CAPTION_HIDE_EXPIRED_ACTIVITIES_FROM_MEMBERS As String = "Hide expired activities from members"
    Public Const CONST_PREVENT_REPORTING_OF_EXPIRED_PROJECT As String = "Prevent members from posting items with expired projects"
    Public Const CONST_PREVENT_REPORTING_OF_EXPIRED_ACTIVITY As String = "Prevent members from posting items with expired activities"
    ''' <summary>
    ''' Ends where a value follows; the minimum itself is not part of the text.
    ''' </summary>
    Public Const CONST_NO_POSTING_LESS_THAN As String = "Don't allow posting of items with work less than"
    Public Const CONST_TOTAL_WORK_HOURS_PER_MONTH As String = "Total Working Hours per month (approx.)"
    ''' <summary>
    ''' An opening clause that reads as completed by one of the next two captions,
    ''' CONST_CURRENT_USER or CONST_USER_NAME_OF_SHARED_CALENDAR.
    ''' </summary>
    Public Const CONST_SHARED_CAL_USE_REPORTEDBY_AS As String = "When reporting from Shared Calendar, ReportedBy field of the timesheet will take the name of"
    Public Const CONST_CURRENT_USER As String = "Current User who is performing the reporting"
    Public Const CONST_USER_NAME_OF_SHARED_CALENDAR As String = "User Name of Shared Calendar"

    'ADVANCED OPTION TABS
    Public Const CONST_REPORTED_ITEMS_REPOSITORY As String = "Reported item Repository"
    Public Const CONST_PLACE_COPY_TASK_TO As String = "Place a copy of the reported task item to this public folder"
    Public Const CONST_PLACE_COPY_APPOINTMENT_TO As String = "Place a copy of the reported appointment item to this public folder"
    Public Const CONST_PICK_FOLDER As String = "Pick Folder..."
    Public Const CONST_CLIENT_UPGRADES_ALL_MEMBERS As String = "Client upgrade for all members"
    Public Const CONST_AUTO_ALLOW_CLIENT_UPGRADE As String = "Allow client upgrade from a network path"
    ''' <summary>
    ''' VersionInfo.txt is literal wording; no member of this module defines the file name that any
    ''' code reads.
    ''' </summary>
    Public Const CONST_UNC_LOCATION As String = "Specify the UNC network path where the VersionInfo.txt file is located"
    Public Const CONST_UNC_LOCATION_ACCESSIBLE_ALL As String = "NOTE: This network path should be accessible by all members, otherwise, automatic upgrade won't work."
    Public Const CONST_AUTO_CHECK_CLIENT_UPGRADE As String = "Automatically check for new version at Outlook startup"
    ''' <summary>
    ''' GUI mode and silent mode are two separate captions for alternative install choices; changing
    ''' one leaves the other as it is.
    ''' </summary>
    Public Const CONST_INSTALL_GUI_MODE As String = "Install in full GUI mode"
    Public Const CONST_INSTALL_SILENT_MODE As String = "Install in silent mode (without the knowlege of the member)"
    Public Const CONST_AUTO_UPGRADE_INFO As String = "If automatic check of version is disabled, member can manually check for new version availiability by clicking the 'Check Updates' under Team TimeSheet Client menu in their Outlook"
    Public Const CONST_REQUIRE_RESTART As String = "NOTE: Might require Outlook restart to effect the update successfully"
    Public Const CONST_DISPLAY_MESSAGE_ON_NEW_UPGRADE_AVAILABLE As String = "Display a message to the member on new version availiability"
    Public Const CONST_CURRENT_LOGO As String = "Current Image"
    Public Const CONST_CHOOSE_LOGO_URL As String = "Specify an image file from your network share or from the web"
    Public Const CONST_SUBSTITUTE_OWN_LOGO As String = "Substitute the logo with your own"

    Public Const CONST_TASK_ITEM As String = "Task Item"
    Public Const CONST_APPOINTMENT_ITEM As String = "Appointment Item"
    Public Const CONST_TOTAL_COST As String = "Total Cost"
    Public Const CONST_SAVE_DURATION_BILL_HOURS_IN_DB As String = "Show Duration/Billable Hours in Database in"
    Public Const CONST_TOTAL_COST_CALCULATION As String = "Total Cost Calculation"
    Public Const CONST_USE_RATE_OF_4 As String = "For calculating 'Total Cost', use"
    Public Const CONST_BILLABLE_HOURS As String = "Billable Hours"

    Public Const CONST_HIDE_BILLABLE_HOURS_IN_TIMESHEET_FORM As String = "Hide Billable Hours field in timesheet form"

#End Region
#Region "Language Strings used in Project Lib"
    ''' <summary>
    ''' From here on, the members are Public fields rather than Const. There is one copy per running
    ''' application, callers read it at runtime instead of having it compiled into them, and any
    ''' code can reassign it. Every later reader sees a reassignment.
    ''' </summary>
    Public LANG_FILTER_BY As String = "Filter By"
    Public LANG_SUMMARY_REPORTS As String = "Summary Reports"
    Public LANG_SUMMARY As String = "Summary"
    Public LANG_COUNT As String = "Count"
    Public LANG_ONGOING As String = "Ongoing"
    Public LANG_DECLINED As String = "Declined"
    Public LANG_APPROVED As String = "Approved"
    Public LANG_COMPLETED As String = "Completed"
    Public LANG_TOTAL_TIMESHEETS As String = "Total TimeSheets"
    Public LANG_TODAY As String = "Today"
    Public LANG_YESTERDAY As String = "Yesterday"
    Public LANG_THIS_WEEK As String = "This Week"
    Public LANG_LAST_WEEK As String = "Last Week"
    Public LANG_THIS_MONTH As String = "This Month"
    Public LANG_LAST_MONTH As String = "Last Month"
    Public LANG_THIS_YEAR As String = "This Year"
    Public LANG_LAST_YEAR As String = "Last Year"
    Public LANG_BETWEEN_DATES As String = "Between dates"

    ''' <summary>
    ''' Unlike the CONST_ period names above, this set adds forward-looking choices: tomorrow, next
    ''' week and next month.
    ''' </summary>
    Public LANG_TOMORROW As String = "Tomorrow"
    Public LANG_NEXT_WEEK As String = "Next Week"
    Public LANG_NEXT_MONTH As String = "Next Month"
    Public LANG_DATE_RANGE As String = "Date Range..."
    Public LANG_ON As String = "On"

    ''' <summary>
    ''' LANG_ANY and LANG_NONE hold the catch-all wording on either side of the TimeSheets ...
    ''' choices listed between them.
    ''' </summary>
    Public LANG_ANY As String = "Any"
    Public LANG_TIMESHEETS_STARTING As String = "TimeSheets Starting"
    Public LANG_TIMESHEETS_ENDING As String = "TimeSheets Ending"
    Public LANG_TIMESHEETS_REPORTING As String = "TimeSheets Reported"
    Public LANG_TIMESHEETS_ONGOING As String = "TimeSheets Ongoing"
    Public LANG_TIMESHEETS_APPROVED As String = "TimeSheets Approved"
    Public LANG_TIMESHEETS_PENDING_APPROVAL As String = "TimeSheets Pending Approval"
    Public LANG_TIMESHEETS_DECLINED As String = "TimeSheets Declined"
    Public LANG_TIMESHEETS_COMPLETED As String = "TimeSheets Completed"
    Public LANG_TIMESHEETS_WITH_EMPTY_PROJECT As String = "TimeSheets with Empty Project"
    Public LANG_TIMESHEETS_WITH_EMPTY_ACTIVITY As String = "TimeSheets with Empty Activity"
    Public LANG_NONE As String = "None"

    Public LANG_KEYWORDS As String = "Keywords"
    Public LANG_PROJECT_ACTIVITY As String = "Project/Activity"
    Public LANG_REPORTED_BY As String = "Reported By"
    Public LANG_DURATION As String = "Duration"
    Public LANG_BILLABLE_HOURS As String = "Billable Hours"
    Public LANG_IMPORTANCE As String = "Importance"
    Public LANG_CUSTOM_LISTS As String = "Custom Lists"
    Public LANG_PROJECT As String = "Project"
    Public LANG_ACTIVITY As String = "Activity"
    Public LANG_LOCATION As String = "Location"
    Public LANG_CATEGORIES As String = "Categories"
    ''' <summary>
    ''' The 3 is wording only; this module holds no length check, so any limit that is actually
    ''' applied lives wherever this message is raised.
    ''' </summary>
    Public LANG_KEYWORDS_3CHARS As String = "You need to specify more than 3 character word"


#End Region
#Region "Language Strings in DataClass"


    ''' <summary>
    ''' Despite the CONST_ prefix, this member, the next three and CONST_VALUE below are writable
    ''' Public fields, not Const, so code can reassign them at runtime.
    ''' </summary>
    Public CONST_CUSTOM_FIELDS As String = "Custom Fields"
    Public CONST_NAME As String = "Name"
    Public CONST_TYPE As String = "Type"
    Public CONST_MANDATORY As String = "Mandatory"
    'Message Box
    Public LANG_CUSTOM_LIST_RENAME As String = "Enter the new name of this custom list '[LIST_NAME]' [NEXT_LINE] NOTE: Renaming this custom list will affect the current fields mapping settings involving the old name. You should run the fields mapping tool to map a SharePoint field for this new custom list"
    ''' <summary>
    ''' [LIST_NAME] sits inside quotes. For example, replacing it with Clients gives: Are you sure
    ''' you want to remove the custom list 'Clients'?
    ''' </summary>
    Public LANG_CUSTOM_LIST_REMOVE_CONFIRMATION As String = "Are you sure you want to remove the custom list '[LIST_NAME]'?"

    Public LANG_ENTER_NAME_CUSTOM_LIST As String = "Enter the name for this custom list:"
    Public LANG_RENAME_LIST As String = "Rename List"
    Public LANG_NEW_CUSTOM_LIST As String = "New Custom List"
    ''' <summary>
    ''' [NEXT_LINE] sits directly against the following word with no space, so its replacement joins
    ''' onto Do you want to try again? exactly as written.
    ''' </summary>
    Public LANG_LIST_NAME_ALREADY_EXIST_TRY_AGAIN As String = "'[LIST_NAME]' already exists! You need to specify a unique name for this new list. [NEXT_LINE]Do you want to try again?"

    ''' <summary>
    ''' Also a writable field despite its CONST_ prefix, and the last member of the module.
    ''' </summary>
    Public CONST_VALUE As String = "Value"
#End Region

End Module
