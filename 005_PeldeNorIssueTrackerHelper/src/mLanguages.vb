' Holds the English text of the add-in's captions, tooltips, prompts, status messages and
' notification subject lines as public String fields of a module, so any code in the project can
' read them by bare name. The fields are ordinary variables rather than Const or ReadOnly members,
' so any code may reassign them at run time, and each reader sees whatever value was assigned
' last. Many values carry markers such as [ID], [COUNT], [LF] or {TIT_TICKET_ID}. Nothing in this
' module replaces those markers, so they appear verbatim unless the code that displays or sends
' the text substitutes them first. Several fields hold identical text but are independent
' variables, so changing one never changes its twin.
Imports System.IO
Imports System.Threading.Thread
Imports System.Text.RegularExpressions


Partial Public Module mLanguages

    Public LANG_ASSOCIATED_USERS As String = "Associated Users"
    ''' <summary>
    ''' [TEMPLATE_NAME] is plain text inside this string. If the prompt's code replaces it with a
    ''' template title such as LANG_TEMPLATE_REPLY_TO_CALLER, the user reads "...notification 'Reply
    ''' To Caller' to the original state?". Left unreplaced, the brackets and name appear exactly as
    ''' typed here.
    ''' </summary>
    Public LANG_RESET_TEMPLATE_CONFIRMATION As String = "Are you sure you want to reset the subject/body of the notification '[TEMPLATE_NAME]' to the original state?"
    Public LANG_RESET_ORIGINAL As String = "Reset to Original"

    ''' <summary>
    ''' The titles from here through LANG_TEMPLATE_NOTIFY_TECHNICIAN_ON_REOPENING are display names
    ''' for notification templates only. They contain no markers. The subject lines for these
    ''' notifications are held separately in the LANG_SUBJECT_ and LANG_NOTIFY_ fields further down.
    ''' </summary>
    Public LANG_TEMPLATE_NOTIFY_CALLER_ON_NEW_TICKET As String = "Notify Caller On New Ticket Allotment"
    Public LANG_TEMPLATE_NOTIFY_TECHNICIAN_ON_ASSIGNMENT As String = "Notify Technician On Ticket Assignment"
    Public LANG_TEMPLATE_NOTIFY_TECHNICIAN_ON_REPLY_RECEIVED As String = "Notify Technician On Reply Received"
    Public LANG_TEMPLATE_NOTIFY_USERS_ON_NEW_TICKET As String = "Notify Admin Specified Users on New Ticket"
    Public LANG_TEMPLATE_NOTIFY_CALLER_ON_TICKET_RESOLVED As String = "Notify Caller when Ticket is marked as Resolved"
    Public LANG_TEMPLATE_NOTIFY_TECHNICIAN_ON_DUE_DATE_LAPSED As String = "Notify Technician on Ticket Due Date Lapsed"
    Public LANG_TEMPLATE_NOTIFY_MANAGERS_ON_DUE_DATE_LAPSED As String = "Notify Managers on Ticket Due Date Lapsed"
    Public LANG_TEMPLATE_NOTIFY_TECHNICIAN_ON_REOPENING As String = "Notify Technician on Ticket Reopening"
    ''' <summary>
    ''' This marker is named [TICKET_ID], unlike the TIT_TICKET_ID marker used in the notification
    ''' subjects. A replacement written for one name will therefore not fill the other. With 42
    ''' substituted for the bracketed marker, the caption reads "Reply to Caller of Ticket #42".
    ''' </summary>
    Public LANG_REPLY_TO_CALLER_OF_TICKET As String = "Reply to Caller of Ticket #[TICKET_ID]"

    ''' <summary>
    ''' These three titles match three ways of putting a KB article into a reply: as a file
    ''' attachment, inline in the body, or as a URL. LANG_INSERT_SELECTED_KB further down is the
    ''' wording of a prompt about the same choice, but nothing links the strings.
    ''' </summary>
    Public LANG_TEMPLATE_REPLY_EMAIL_KB_ATTACHMENT As String = "Reply Email with a KB as file attachment"
    Public LANG_TEMPLATE_REPLY_EMAIL_KB_INLINE As String = "Reply Email with a KB as inline"
    Public LANG_TEMPLATE_REPLY_EMAIL_KB_URL As String = "Reply Email with a KB as URL"
    Public LANG_TEMPLATE_REPLY_TO_CALLER As String = "Reply To Caller"

    ''' <summary>
    ''' This string carries two markers: [DATE], shown inside parentheses, and [LF], placed before
    ''' the note. A message box prints "[LF]" literally unless it is replaced with a real line break
    ''' first. Despite its CONST_ prefix, this is a writable field exactly like the LANG_ fields,
    ''' not a VB Const.
    ''' </summary>
    Public CONST_NEW_VERSION_AVAILABLE As String = "A new version of Issue Tracker Addin is available ([DATE])! Would you like to download and upgrade to this new version? [LF] NOTE: Shutdown Outlook before running the upgrade!"
    Public CONST_DATE As String = "Date"
    Public CONST_NO_INTERNET_CONNECTION_AVAILABLE As String = "No Internet Connection available!"
    ''' <summary>
    ''' [BUILD] sits inside the parentheses, so whatever build text is substituted appears between
    ''' them, for example "No version newer than (&lt;build&gt;) released yet!". The message states
    ''' a result only; no version comparison happens here.
    ''' </summary>
    Public CONST_NO_NEW_VERSION_AVAILABLE As String = "No version newer than ([BUILD]) released yet!"

    Public LANG_PLACEHOLDER_VARIABLES As String = "Placeholder Variables"

    Public LANG_SELECT_TECHNICIAN As String = "Select Technicians"
    Public LANG_SELECT_TECHNICIAN_WARNING As String = "Please select a technician from the drop-down to continue"
    Public LANG_FROM_GAL As String = "From GAL"
    Public LANG_FROM_LIST As String = "From List"

    Public CONST_ATTENDTION_NEEDED As String = "Attention Needed!"
    ''' <summary>
    ''' CONST_EXIT and LANG_EXIT both hold "Exit" but are separate variables. Reassigning or
    ''' retranslating one leaves the other unchanged, so both need editing when the wording should
    ''' change everywhere.
    ''' </summary>
    Public CONST_EXIT As String = "Exit"
    ''' <summary>
    ''' The trailing character in these three captions is the single Unicode ellipsis (U+2026), not
    ''' three periods. Other captions, such as LANG_ONGOING, use three ASCII dots. Code that trims
    ''' or compares against "..." will not match the single-character form, and the reverse is also
    ''' true.
    ''' </summary>
    Public LANG_NEW_MAPPING As String = "New Mapping…"
    Public LANG_EDIT_MAPPING As String = "Edit Mapping…"
    Public LANG_DELETE_MAPPING As String = "Delete Mapping…"

    ''' <summary>
    ''' The strings from here to CONST_SEND_BEHALF_PERMISSION describe three choices for the sending
    ''' account: none (the technician's own default account), the original recipient account, or one
    ''' fixed common account. Each choice has its own explanatory note. The permission notes are
    ''' only text and check nothing.
    ''' </summary>
    Public CONST_SPECIFY_ACCOUNT_TYPE_FOR_OUTGOING_EMAILS As String = "Specify the type of account to be used for outgoing emails"
    Public CONST_OUTGOING_ACCOUNTS As String = "Outgoing Accounts"
    ''' <summary>
    ''' CONST_NONE and LANG_NONE further down both hold "None" as independent fields. Which one a
    ''' screen shows depends on the field it reads, so a wording change has to be made in both
    ''' places.
    ''' </summary>
    Public CONST_NONE As String = "None"
    Public CONST_ORIGINAL_RECIPIENT_ACCOUNT_INFO As String = "Use the recipient account for sending out automated notification emails"
    Public CONST_ORIGINAL_RECIPIENT_ACCOUNT As String = "Original Email Recipient Account"
    Public CONST_USE_THIS_PARTICULAR_ACCOUNT As String = "Use this Particular Account (Common Account)"
    Public CONST_OUTGOING_ACCOUNTS_NONE_DESC As String = "NOTE: Outgoing emails will be sent out from the default account as configured in the technician's Outlook"
    ''' <summary>
    ''' This note uses parentheses and a leading "Note:", while CONST_OUTGOING_ACCOUNTS_NONE_DESC
    ''' uses an upper-case "NOTE:". Both are free text, and nothing formats notes consistently.
    ''' </summary>
    Public CONST_USE_RECIPIENT_ACCOUNT_FOR_OUTGOING_EMAILS_NOTE As String = "(Note: You and others still need 'Send on behalf' permission on each recipient account)"
    Public CONST_SPECIFY_EXCHANGE_ACCOUNT_FOR_OUTGOING As String = "Specify an exchange account to be used for all outgoing emails"
    Public CONST_SEND_BEHALF_PERMISSION As String = "To use this feature, all support technicians should have 'Send on behalf' permission granted over this account"
    Public LANG_HTMLBODY_MAPPING_OPTIONAL As String = "Make the HTMLBody mapping requirement as Optional"
    Public LANG_DATA As String = "Data"
    Public LANG_CALLER_PHONE_DATA_FROM As String = "Take the caller phone data from"
    ''' <summary>
    ''' Field names such as 'To' are quoted with single quotes throughout this module because a VB
    ''' string literal needs no escaping for them. A literal double quote inside one of these
    ''' strings would have to be written twice ("").
    ''' </summary>
    Public LANG_MAP_TO_OUTLOOK_FIELD_TO_SHAREPOINT_FIELD As String = "For this option to work, you need to map the 'To' Outlook field to a SharePoint field"
    Public LANG_SPECIFY_OUTGOING_ACCOUNT As String = "Specify Outgoing Account for this ticket"
    Public LANG_FORWARD_EMAIL_TO_TECH_ON_NEW_TICKET As String = "Forward the original email to the assigned technicians when a new ticket is raised from an email"
    ''' <summary>
    ''' LANG_DEFAULT_SP_LIST_FOR_NEW_EMPTY_TICKET further down differs from this field only in "on"
    ''' versus "for". They are distinct variables, so the text a screen shows depends on which of
    ''' the two it reads.
    ''' </summary>
    Public LANG_DEFAULT_SHAREPOINT_LIST_ON_NEW_EMPTY_TICKET As String = "Default SharePoint list for new empty ticket"

    Public LANG_DELETE_SELECTED_ITEMS As String = "Delete the selected items"
    Public LANG_PRINT_SELECTED_ITEMS As String = "Print the selected items"
    ''' <summary>
    ''' This warning names the dropdown by the caption 'Search by'. The caption field LANG_SEARCH_BY
    ''' holds "Search By", and nothing links the two. Renaming the dropdown's caption leaves this
    ''' warning quoting the old wording.
    ''' </summary>
    Public LANG_NO_FILTER_APPLIED_WARNING As String = "No Filter Applied! Select one from 'Search by' dropdown to apply"


    ''' <summary>
    ''' Like LANG_MAP_TIME_SPENT_TO_SHAREPOINT_FIELD_NOTE below, this note quotes a helpdesk field
    ''' name ('Rate', 'TimeSpent') as fixed text. No code in this module reads those names back, so
    ''' a renamed field needs the note edited by hand.
    ''' </summary>
    Public LANG_MAP_RATE_TO_SHAREPOINT_FIELD_NOTE As String = "To enable input of Ticket Rate, map the 'Rate' field to a SharePoint field"

    ''' <summary>
    ''' These four view descriptions are repeated word for word in VIEW_ID_DESC through
    ''' VIEW_SITE_LIST_DESC near the end of the module. The two sets are separate variables, so a
    ''' change to one set does not reach the other.
    ''' </summary>
    Public LANG_VIEW_ID_DESC As String = "Mails with SharePoint Ticket ID"
    Public LANG_VIEW_LIST_DESC As String = "Mails grouped by SharePoint Ticket List"
    Public LANG_VIEW_SITE_DESC As String = "Mails grouped by SharePoint Ticket Site"
    Public LANG_VIEW_SITE_LIST_DESC As String = "Mails grouped by SharePoint Ticket Site and List"

    Public LANG_NEW As String = "New"

    Public LANG_MAP_TIME_SPENT_TO_SHAREPOINT_FIELD_NOTE As String = "To enable input of Time Spent value, map the 'TimeSpent' field to a SharePoint field"

    ''' <summary>
    ''' The period captions from LANG_TODAY to LANG_LAST_YEAR run from the shortest span to the
    ''' longest, each current period followed by its previous one. LANG_ALL_PERIODS further down
    ''' adds an unbounded option. The strings label choices only and carry no date arithmetic.
    ''' </summary>
    Public LANG_TICKETS_RAISED As String = "Tickets Raised"
    Public LANG_TICKETS_RESOLVED As String = "Tickets Resolved"
    Public LANG_TICKETS_ONGOING As String = "Tickets Ongoing"
    Public LANG_TICKETS_WORKED As String = "Tickets Worked/Updated"
    Public LANG_TICKETS_DUE As String = "Tickets Due"
    Public LANG_TODAY As String = "Today"
    Public LANG_YESTERDAY As String = "Yesterday"
    Public LANG_THIS_WEEK As String = "This Week"
    Public LANG_LAST_WEEK As String = "Last Week"
    Public LANG_THIS_MONTH As String = "This Month"
    Public LANG_LAST_MONTH As String = "Last Month"
    Public LANG_THIS_YEAR As String = "This Year"
    Public LANG_LAST_YEAR As String = "Last Year"

    ''' <summary>
    ''' This field holds exactly the same text as LANG_SUBJECT_NOTIFY_CALLER_ON_TICKET_REJECTION.
    ''' How ticket 42 appears depends on the replacing code. If the brackets count as part of the
    ''' marker, the subject ends "Ticket Rejection 42". If only the inner name is replaced, it ends
    ''' "[42]".
    ''' </summary>
    Public LANG_NOTIFY_CALLER_ON_TICKET_REJECTION As String = "Notification: Ticket Rejection [TIT_TICKET_ID]"
    Public LANG_TAKE_CALLER_INFO_FROM_REPLY_TO As String = "When raising new ticket from an Email, take the Caller information from the 'Reply To' if specified"
    Public LANG_APPLY_GLOBAL_CONFIGURATION As String = "Apply Global Configuration"

    Public LANG_TEMPLATE_NOTIFY_CALLER_ON_TICKET_REJECTION As String = "Notify Caller when Ticket is Rejected"
    ''' <summary>
    ''' LANG_WHEN_RECEIVED, LANG_WHEN_SENT and LANG_WHEN_REJECTED, together with LANG_WHEN_RESOLVED
    ''' and LANG_WHEN_REOPENED further down, are short event phrases beginning "When". They read as
    ''' alternatives in one list, but each is an independent field.
    ''' </summary>
    Public LANG_WHEN_RECEIVED As String = "When Reply Received"
    Public LANG_WHEN_SENT As String = "When Reply Sent"
    Public LANG_WHEN_REJECTED As String = "When Rejected"
    ''' <summary>
    ''' Names such as LANG_chkRejectWorkflow mix lower-case segments with the upper-case style used
    ''' elsewhere. VB identifiers are case-insensitive, so a new field that differs from an existing
    ''' one only in letter case would be a duplicate declaration and would not compile.
    ''' </summary>
    Public LANG_chkRejectWorkflow As String = "Allow 'Reject Workflow' in ticket form"
    Public LANG_MARK_REJECTED As String = "Mark As Rejected"
    Public LANG_chkNotifyCallerOnTicketRejection As String = "Send notification to Caller when ticket is Rejected"

    Public LANG_MY_NAME As String = "My Name"
    Public LANG_MY_EMAIL As String = "My Email"
    ''' <summary>
    ''' The note states a requirement on the name and email entered in the two fields above. Nothing
    ''' in this module checks either value against an account.
    ''' </summary>
    Public LANG_MY_ID_NOTE As String = "Note: The name and email must correspond to your SharePoint account."
    Public LANG_DEFAULT_SP_LIST_FOR_NEW_EMPTY_TICKET As String = "Default SharePoint list on new empty ticket"
    ''' <summary>
    ''' This heading ends without a colon. The three sentences that follow each describe one thing
    ''' carried from the ticket into a reply: past conversations, inline images, or other
    ''' attachments.
    ''' </summary>
    Public LANG_WHEN_REPLYING_TO_EXISTING_TICKET_FROM_MY_TICKETS As String = "When making reply to an existing ticket from 'My Tickets' or 'Search' panels"
    Public LANG_EMBED_PAST_CONVERSATIONS_FROM_TICKET_TO_REPLY As String = "Embed past conversations from the SharePoint ticket to the reply"
    Public LANG_RETAIN_INLINE_IMAGES_FROM_TICKET_TO_REPLY As String = "Retain inline images from the SharePoint ticket to the reply"
    Public LANG_RETAIN_OTHER_ATTACHMENTS_FROM_TICKET_TO_REPLY As String = "Retain any other attachments from the SharePoint ticket to the reply"

    Public LANG_CHOOSE_UPGRADE_OPTION_ON_WORKSTATIONS As String = "Choose an upgrade option for this tool on workstations"
    ''' <summary>
    ''' This option and LANG_CONTROLLED_UPGRADE are the two upgrade sources described: an online
    ''' check, or an administrator-chosen network folder. The follow-up notes on the next lines
    ''' concern only the network-folder route.
    ''' </summary>
    Public LANG_AUTO_CHECK_NEW_VERSION_FROM_WWW As String = "Auto-check new version from www.peldenor.com and offer to install if a new version is available"
    Public LANG_CONTROLLED_UPGRADE As String = "Controlled Upgrade - from an admin specified network folder share"
    ''' <summary>
    ''' The file name VersionInfo.txt is fixed text in this prompt and is not read by any code in
    ''' this module. A different expected file name would need this sentence edited to match.
    ''' </summary>
    Public LANG_SPECIFY_NETWORK_PATH_UPGRADE As String = "Specify the UNC network path where the VersionInfo.txt file is located"
    Public LANG_NETWORK_PATH_UPGRADE_NOTE As String = "NOTE: This network path should be accessible by all members otherwise automatic upgrade may fail."
    Public LANG_DISPLAY_MESSAGE_ON_NEW_VERSION As String = "Display a message to the member on new version availability"
    Public LANG_AUTOMATIC_UPGRADE As String = "Automatic Upgrade"
    Public LANG_CHECK_UPDATE As String = "Check Update"
    Public LANG_AUTO_EMAIL_TRACKING As String = "Auto Email Tracking"

    ''' <summary>
    ''' From here to LANG_SUBJECT_NOTIFY_TECHNICIAN_ON_RESPOND_DATE_LAPSED, the caller-facing
    ''' subjects wrap TIT_TICKET_ID in square brackets and the technician-facing ones in braces.
    ''' TIT_SUBJECT appears bare inside single quotes. Replacing TIT_TICKET_ID with 42 and
    ''' TIT_SUBJECT with a mail subject such as Printer offline gives "Notification: New Ticket [42]
    ''' generated from 'Printer offline'".
    ''' </summary>
    Public LANG_SUBJECT_NOTIFY_CALLER_ON_NEW_TICKET As String = "Notification: New Ticket [TIT_TICKET_ID] generated from 'TIT_SUBJECT'"
    Public LANG_SUBJECT_NOTIFY_CALLER_ON_TICKET_RESOLUTION As String = "Notification: Ticket Resolution [TIT_TICKET_ID]"
    Public LANG_SUBJECT_NOTIFY_CALLER_ON_TICKET_REJECTION As String = "Notification: Ticket Rejection [TIT_TICKET_ID]"
    ''' <summary>
    ''' The braces around TIT_TICKET_ID are part of the text. A search for the exact bracketed form
    ''' "[TIT_TICKET_ID]" will not find this marker, while a search for the bare name finds it and
    ''' leaves the braces in place, giving "{42}".
    ''' </summary>
    Public LANG_SUBJECT_NOTIFY_TECHNICIAN_ON_TICKET_ASSIGNMENT As String = "Notification: Ticket Assignment {TIT_TICKET_ID}"
    Public LANG_SUBJECT_NOTIFY_TECHNICIAN_ON_REPLY_RECEIVED As String = "Notification: Reply Received on Ticket {TIT_TICKET_ID}"
    Public LANG_SUBJECT_NOTIFY_TECHNICIAN_ON_DUE_DATE_LAPSED As String = "Notification: Due date violation on Ticket {TIT_TICKET_ID}"
    Public LANG_SUBJECT_NOTIFY_TECHNICIAN_ON_TICKET_REOPENING As String = "Notification: Ticket re-opened  {TIT_TICKET_ID}"
    ''' <summary>
    ''' The field name says RESPOND while the matching template title
    ''' LANG_TEMPLATE_NOTIFY_TECHNICIAN_ON_RESPONSE_DATE_LAPSED says RESPONSE. Searches by name need
    ''' both spellings.
    ''' </summary>
    Public LANG_SUBJECT_NOTIFY_TECHNICIAN_ON_RESPOND_DATE_LAPSED As String = "Notification: Response date violation on Ticket {TIT_TICKET_ID}"

    ''' <summary>
    ''' {TIT_KB_ID} is the only KB-article marker among the subject lines. Every other subject here
    ''' refers to a ticket through TIT_TICKET_ID.
    ''' </summary>
    Public LANG_SUBJECT_NOTIFY_ALL_TECHNICIANS_ON_KB_PUBLICATION As String = "Notification: New KB Published {TIT_KB_ID}"
    Public LANG_SUBJECT_NOTIFY_SUPERVISORS_ON_TICKET_REJECTION As String = "Notification: Ticket Rejection {TIT_TICKET_ID}"
    Public LANG_SUBJECT_NOTIFY_SUPERVISORS_ON_TICKET_ASSIGNMENT As String = "Notification: Ticket Assignment {TIT_TICKET_ID}"
    ''' <summary>
    ''' The supervisor version puts the ticket marker before "re-opened". The technician version at
    ''' LANG_SUBJECT_NOTIFY_TECHNICIAN_ON_TICKET_REOPENING puts it after. With 42, the two read
    ''' "Ticket {42} re-opened" if the braces are kept, versus "Ticket re-opened  {42}".
    ''' </summary>
    Public LANG_SUBJECT_NOTIFY_SUPERVISORS_ON_TICKET_REOPENING As String = "Notification: Ticket {TIT_TICKET_ID} re-opened"
    Public LANG_SUBJECT_NOTIFY_SUPERVISORS_ON_REPLY_RECEIVED As String = "Notification: Reply Received on Ticket {TIT_TICKET_ID}"
    ''' <summary>
    ''' The completion subjects for supervisors and for stakeholders use different nouns
    ''' ("Completed" and "Completion"). Each is its own field, so recipients of the two groups can
    ''' receive different wording for the same event.
    ''' </summary>
    Public LANG_SUBJECT_NOTIFY_SUPERVISORS_ON_TICKET_COMPLETION As String = "Notification: Ticket Completed {TIT_TICKET_ID}"
    Public LANG_SUBJECT_NOTIFY_SUPERVISORS_ON_SLA_BREACH_RESPONSE_TIME As String = "Notification: SLA Breach On Response time {TIT_TICKET_ID}"
    Public LANG_SUBJECT_NOTIFY_SUPERVISORS_ON_SLA_BREACH_DUE_TIME As String = "Notification: SLA Breach On Due time {TIT_TICKET_ID}"

    Public LANG_MY_SETTINGS As String = "My Settings…"

    Public LANG_SUBJECT_NOTIFY_STAKEHOLDERS_ON_TICKET_COMPLETION As String = "Notification: Ticket Completion {TIT_TICKET_ID}"
    Public LANG_SUBJECT_NOTIFY_STAKEHOLDERS_ON_RESPOND_DATE_LAPSED As String = "Notification: Respond Date violation for Ticket {TIT_TICKET_ID}"
    ''' <summary>
    ''' This is the stakeholder form of the new-ticket subject. It wraps the ticket marker in braces
    ''' where the caller form wraps it in square brackets, though TIT_SUBJECT sits inside single
    ''' quotes in both.
    ''' </summary>
    Public LANG_SUBJECT_NOTIFY_STAKEHOLDERS_ON_NEW_TICKET As String = "Notification: New Ticket {TIT_TICKET_ID} generated from 'TIT_SUBJECT'"
    Public LANG_SUBJECT_NOTIFY_STAKEHOLDERS_ON_DUE_DATE_LAPSED As String = "Notification: Due Date violation for Ticket {TIT_TICKET_ID}"

    ''' <summary>
    ''' The supervisor template titles from here to
    ''' LANG_TEMPLATE_NOTIFY_SUPERVISORS_ON_TICKET_RESOLVED line up one-to-one with the
    ''' LANG_SUBJECT_NOTIFY_SUPERVISORS_ subjects above, but only through their wording. Nothing in
    ''' the module pairs them.
    ''' </summary>
    Public LANG_TEMPLATE_NOTIFY_SUPERVISORS_ON_ASSIGNMENT As String = "Notify Supervisors on Ticket Assignment"
    Public LANG_TEMPLATE_NOTIFY_SUPERVISORS_ON_REPLY_RECEIVED As String = "Notify Supervisors on Reply Received"
    Public LANG_TEMPLATE_NOTIFY_TECHNICIAN_ON_RESPONSE_DATE_LAPSED As String = "Notify technicians on violation of 'Response Date'"
    Public LANG_TEMPLATE_NOTIFY_SUPERVISORS_ON_REOPENING As String = "Notify Supervisors on Ticket Reopening"
    Public LANG_TEMPLATE_NOTIFY_SUPERVISORS_ON_SLA_BREACH_DUE_TIME As String = "Notify Supervisors on SLA Breach - Due Time"
    Public LANG_TEMPLATE_NOTIFY_SUPERVISORS_ON_SLA_BREACH_RESPONSE_TIME As String = "Notify Supervisors on SLA Breach - Response Time"
    Public LANG_TEMPLATE_NOTIFY_SUPERVISORS_ON_TICKET_REJECTION As String = "Notify Supervisors on Ticket Rejection"
    ''' <summary>
    ''' The text reads "Ticket Completion" although the field name ends in RESOLVED. Locate this
    ''' title by its text or its exact field name rather than by the word it displays.
    ''' </summary>
    Public LANG_TEMPLATE_NOTIFY_SUPERVISORS_ON_TICKET_RESOLVED As String = "Notify Supervisors on Ticket Completion"

    ''' <summary>
    ''' The four stakeholder titles cover the same four events as the
    ''' LANG_SUBJECT_NOTIFY_STAKEHOLDERS_ subjects: response date, due date, new ticket and
    ''' completion.
    ''' </summary>
    Public LANG_TEMPLATE_NOTIFY_STAKEHOLDERS_ON_RESPONSE_DATE_LAPSED As String = "Notify stakeholders on violation of 'Response Date'"
    Public LANG_TEMPLATE_NOTIFY_STAKEHOLDERS_ON_DUE_DATE_LAPSED As String = "Notify stakeholders on violation of 'Due Date'"
    Public LANG_TEMPLATE_NOTIFY_STAKEHOLDERS_ON_NEW_TICKET As String = "Notify stakeholders on New Ticket"
    Public LANG_TEMPLATE_NOTIFY_STAKEHOLDERS_ON_TICKET_COMPLETION As String = "Notify stakeholders on Ticket Completion"

    Public LANG_TEMPLATE_NOTIFY_ALL_TECHNICIANS_ON_NEW_KB_PUBLICATION As String = "Notify all technicians on new KB publication"

    ''' <summary>
    ''' The short captions from here to LANG_SHOW_RELATED_ISSUES_BASED_ON are one- or two-word
    ''' labels. Many of them have a longer companion of the same stem ending in _TT further down.
    ''' </summary>
    Public LANG_UPGRADE As String = "Upgrade"
    Public LANG_PUBLISH As String = "Publish"
    Public LANG_EDIT_SOLUTION As String = "Edit Solution"
    Public LANG_SAVE_DRAFT As String = "Save As Draft"
    Public LANG_DELETE_TICKET As String = "Delete Ticket"
    Public LANG_REJECT As String = "Reject"
    Public LANG_COMPLETED As String = "Completed"
    Public LANG_APPLY_DEFAULT As String = "Apply Default"
    Public LANG_ADDRESS As String = "Address"
    Public LANG_COMPLETED_ON As String = "Completed On"
    Public LANG_MODIFIED_BY As String = "Last Modified By"
    Public LANG_AUTHOR As String = "Author"
    Public LANG_FIRST_RESPONSE As String = "First Response"
    Public LANG_PICK_FROM As String = "Pick From"
    Public LANG_ASSIGNMENT As String = "Assignment"
    Public LANG_ISSUE_INFO As String = "Issue Info"
    Public LANG_SHOW_RELATED_ISSUES_BASED_ON As String = "Show related issues based on"

    ''' <summary>
    ''' LANG_REPLY_THIS_KB_TO_CALLER and LANG_REPLY_THIS_KB_TO_CALLER_TT hold identical text.
    ''' Changing the caption without the tooltip leaves the tooltip showing the old wording.
    ''' </summary>
    Public LANG_REPLY_THIS_KB_TO_CALLER As String = "Reply this KB to Caller"
    Public LANG_UPDATE_ISSUE As String = "Update Issue"

    Public LANG_TEMPLATE_REPLY_TO_TECHNICIAN As String = "Reply to Technician"
    Public LANG_SUPERVISORS_BREACH_NOTIFICATIONS As String = "Supervisors for SLA Breach notifications"
    Public LANG_USE_SUPERVISORS_SPECIFIC_EACH_TECH As String = "Use Supervisors specific for each Technician"
    Public LANG_SELECT_A_SUPERVISOR As String = "Select a supervisor"
    Public LANG_SUPERVISORS_LIST As String = "Supervisors list"
    ''' <summary>
    ''' Both messages end with "before" and no object. The sentence is only complete once something,
    ''' such as the chosen end day or hour, is appended when the message is built, for example
    ''' "Helpdesk Starting Day should occur before Friday".
    ''' </summary>
    Public LANG_START_DAY_BEFORE_END_DATE As String = "Helpdesk Starting Day should occur before"
    Public LANG_START_HOUR_BEFORE_END_HOUR As String = "Helpdesk Starting Hour should occur before"

    Public LANG_SERVICE_LEVEL As String = "Service Level"
    Public LANG_USE_COMMON_SUPERVISORS As String = "Common Supervisors for all technicians"

    ''' <summary>
    ''' The _FOR_ADMIN variants point the reader to a Team Settings menu, while
    ''' LANG_NO_KB_SHAREPOINT_LIST_CONFIGURED_YET tells them to contact an administrator. The code
    ''' that shows them picks the variant; these fields make no such choice.
    ''' </summary>
    Public LANG_NO_SHAREPOINT_LISTS_CONFIGURED_YET_FOR_ADMIN As String = "You have not configured a SharePoint list to be used for storing Tickets yet. Go to 'Team Settings menu > Configure SharePoint Ticket List' to continue."
    Public LANG_NO_KB_SHAREPOINT_LIST_CONFIGURED_YET As String = "Your administrator has not configured a SharePoint List to be used for storing KB articles yet. Contact your Administrator"
    Public LANG_NO_KB_SHAREPOINT_LIST_CONFIGURED_YET_FOR_ADMIN As String = "You have not configured a SharePoint list to be used for storing KB articles yet. Go to 'Team Settings menu > Configure KB SharePoint List' to continue."

    ''' <summary>
    ''' This string carries two markers, [ID] and [NOW]. Substituting 42 and a formatted time gives
    ''' "Removed references from SharePoint ticket #42 at &lt;time&gt;". The date format is whatever
    ''' the substituting code supplies.
    ''' </summary>
    Public LANG_RESET_REFERENCES_FROM_MAIL As String = "Removed references from SharePoint ticket #[ID] at [NOW]"
    ''' <summary>
    ''' This singular prompt has no marker. The plural LANG_UNTAG_REFERENCES_FROM_EMAILS on the next
    ''' line carries [COUNT] in parentheses, so 3 selected emails read "reset these emails (3)?".
    ''' </summary>
    Public LANG_UNTAG_REFERENCES_FROM_EMAIL As String = "Are you sure you want to remove all references and links to the SharePoint ticket and reset this email?"
    Public LANG_UNTAG_REFERENCES_FROM_EMAILS As String = "Are you sure you want to remove all references and links to the SharePoint tickets and reset these emails ([COUNT])?"

    Public LANG_CACHED_CREDENTIAL_RESET As String = "Cached Credentials on the configured SharePoint sites cleared successfully"
    Public LANG_NO_CONFIGURED_LISTS_FOR_AUTOMATION As String = "There are no configured SharePoint lists to use for automation. Contact your Helpdesk administrator"
    ''' <summary>
    ''' [ID] appears once, after "Ticket #". The rest of the sentence is fixed instruction text
    ''' about removing the old reference first.
    ''' </summary>
    Public LANG_WARNING_TICKET_RAISED_ALREADY_FROM_EMAIL As String = "Ticket #[ID] was generated previously from this selected email. To generate a new ticket from this email, remove old ticket reference from the email."
    Public LANG_WARNING_SETUP_SETTINGS_LIST_FIRST As String = "You need to first setup the Team Settings list in your SharePoint site. Go to Team Settings > Helpdesk Settings Data Source"
    ''' <summary>
    ''' The two draft messages differ by the [SUBJECT] marker. LANG_TICKET_DRAFT_SAVED_INFO2 has
    ''' only [PATH], giving a form of the sentence that needs no subject. The KB pair below follows
    ''' the same split.
    ''' </summary>
    Public LANG_TICKET_DRAFT_SAVED_INFO As String = "Ticket data with the subject '[SUBJECT]' saved as draft for future editing/publishing under '[PATH]'"
    Public LANG_TICKET_DRAFT_SAVED_INFO2 As String = "Ticket data saved as draft item for future editing/publishing under '[PATH]'"
    Public LANG_KB_DRAFT_SAVED_INFO As String = "KB data with the subject '[SUBJECT]' saved as draft for future editing/publishing under '[PATH]'"
    Public LANG_KB_DRAFT_SAVED_INFO2 As String = "KB data saved as draft for future editing/publishing under '[PATH]'"
    Public LANG_FEATURE_WORK_AFTER_TICKET_RAISED As String = "This feature works only after the ticket has been generated to the chosen SharePoint site!"
    Public LANG_TICKET_SELECTED_CONTINUE As String = "Ticket #[ID] selected. Click 'Add' to Continue"
    ''' <summary>
    ''' Each of these four confirmations has one [COUNT] marker before a plural noun. With 3, the
    ''' delete prompt reads "You are about to delete 3 tickets from SharePoint. Do you want to
    ''' continue?". The noun is fixed, so a count of 1 reads "1 tickets".
    ''' </summary>
    Public LANG_CONFIRMATION_TICKETS_MARK_COMPLETE As String = "You are about to mark [COUNT] tickets as resolved/completed in SharePoint. Do you want to continue?"
    Public LANG_CONFIRMATION_TICKETS_REJECT As String = "You are about to reject [COUNT] tickets in SharePoint. Do you want to continue?"
    Public LANG_CONFIRMATION_TICKETS_REOPEN As String = "You are about to re-open [COUNT] resolved tickets in SharePoint. Do you want to continue?"
    Public LANG_CONFIRMATION_TICKETS_DELETE As String = "You are about to delete [COUNT] tickets from SharePoint. Do you want to continue?"
    Public LANG_TRIAL_OVER_REGISTER As String = "Trial Over! Please register to continue…"
    Public LANG_CHOOSE_FOLDER_TO_SAVE_TICKETS As String = "Choose the folder where you want to save the selected tickets to.."
    Public LANG_SELECT_A_TICKET_TO_CONTINUE As String = "Select a ticket item to continue!"
    ''' <summary>
    ''' Both delete confirmations use [ID] and [LIST]. The KB form names the list "KB list", and the
    ''' ticket form names it "SharePoint list".
    ''' </summary>
    Public LANG_CONFIRMATION_DELETE_KB_FORM As String = "Are you sure you want to delete the KB #[ID] from the KB list '[LIST]'?"
    Public LANG_CONFIRMATION_DELETE_TICKET_FORM As String = "Are you sure you want to delete the ticket #[ID]from the SharePoint list '[LIST]'?"
    Public LANG_LET_ME_MODIFY_ALERT As String = "Allow me to modify the alert before sending"
    ''' <summary>
    ''' These two prompts use the marker [X] rather than [ID], so a replacement written for [ID]
    ''' leaves "[X]" in the question.
    ''' </summary>
    Public LANG_CONFIRM_TICKET_MARK_COMPLETE As String = "Are you sure you want to mark ticket [X] as completed in SharePoint?"
    Public LANG_CONFIRM_TICK_REJECT As String = "Are you sure you want to reject ticket [X] in SharePoint?"

    ''' <summary>
    ''' The menu captions from here to LANG_KNOWLEDGE_BASE have no markers. They are displayed as
    ''' written unless reassigned.
    ''' </summary>
    Public LANG_GLOBAL_SETTINGS_REPOSITORY As String = "Global Settings - Storage"
    Public LANG_LINK_SHAREPOINT_LISTS As String = "Link SharePoint Lists"
    Public LANG_CUSTOMIZE_FIELDS_DROPDOWNS As String = "Customize Fields and Drop-downs"
    Public LANG_CUSTOMIZE_SETTINGS As String = "Customize Settings"
    Public LANG_REPORTS_STATISTICS As String = "Reports and Statistics"
    Public LANG_CHECK_SUPPORT_SUBSCRIPTION As String = "Check validity of your Support Contract"
    Public LANG_KNOWLEDGE_BASE As String = "PeldeNor Knowledge-Base Site"

    ''' <summary>
    ''' The ticket view descriptions from here to LANG_VIEW_TICKET_STATUS_DESC are short group
    ''' names. "Assigned To" is also the text of LANG_ASSIGN_TO, held in a separate field.
    ''' </summary>
    Public LANG_VIEW_TICKET_ASSIGNED_TO_DESC As String = "Assigned To"
    Public LANG_VIEW_TICKET_CATEGORIES_TYPES_DESC As String = "Categories and Types"
    Public LANG_VIEW_TICKET_COMPANIES_DESC As String = "Companies"
    Public LANG_VIEW_TICKET_SLAS_DESC As String = "Service Levels"
    Public LANG_VIEW_TICKET_SHAREPOINT_LISTS_DESC As String = "SharePoint Lists"
    Public LANG_VIEW_TICKET_ID_DESC As String = "Ticket ID"
    Public LANG_VIEW_TICKET_STATUS_DESC As String = "Ticket Status"
    ''' <summary>
    ''' This confirmation is one of three "update in all mapped SharePoint Lists" questions,
    ''' alongside those for custom lists and problem lists further down. Each names its own data
    ''' set.
    ''' </summary>
    Public LANG_UPDATE_SLA_LIST_TO_SP_CONFIRMATION As String = "Do you want to update the Service Levels in all the mapped SharePoint Lists?"

    Public LANG_VIEW_KB_AUTHORS_DESC As String = "Authors"
    ''' <summary>
    ''' LANG_VIEW_KB_CATEGORIES_TYPES_DESC and LANG_VIEW_TICKET_CATEGORIES_TYPES_DESC both hold
    ''' "Categories and Types" as separate fields.
    ''' </summary>
    Public LANG_VIEW_KB_CATEGORIES_TYPES_DESC As String = "Categories and Types"
    Public LANG_VIEW_KB_ID_DESC As String = "KB Articles ID"

    ''' <summary>
    ''' This message quotes the Companies List by the same words as the LANG_COMPANIES_LIST caption,
    ''' and LANG_chkProcessTicketsEmailsOnlyFromDomainsList describes the same domain rule. All
    ''' three are plain text, and none performs the check.
    ''' </summary>
    Public LANG_DOMAIN_NOT_ALLOWED As String = "The email domain of this sender does not exist in the Issue Tracker Addin > Companies List, and hence a ticket cannot be generated!"

    ''' <summary>
    ''' Fields ending in _TT hold the longer explanatory sentences. Many pair with a short caption
    ''' of the same stem, for example LANG_SAVE_DRAFT "Save As Draft" with LANG_SAVE_DRAFT_TT, but
    ''' the pairing exists only in the names.
    ''' </summary>
    Public LANG_SITE_LIST_TT As String = "The SharePoint List to which this ticket item belongs to"
    Public LANG_GENERATE_KB_TT As String = "Generate a new KB article using the solution and data from this Ticket"
    Public LANG_SAVE_DRAFT_TT As String = "Save this form data As Draft item in Outlook for later publishing"
    Public LANG_DELETE_TICKET_TT As String = "Cancel this ticket and delete it permanently from SharePoint"
    Public LANG_REJECT_TT As String = "Mark this ticket as rejected, but retain the data in SharePoint"
    Public LANG_COMPLETED_TT As String = "Mark this ticket as Completed as the issue has been resolved"
    Public LANG_ADDRESS_TT As String = "The correspondence/mailing address of the caller of this ticket"
    Public LANG_COMPLETED_ON_TT As String = "The date and time this ticket was Completed"
    Public LANG_MODIFIED_BY_TT As String = "The technician who last modified and updated this particular ticket"
    Public LANG_AUTHOR_TT As String = "The technician who generated this ticket"
    Public LANG_FIRST_RESPONSE_TT As String = "The date and time a response to the caller was first send after the ticket was generated"
    ''' <summary>
    ''' The tooltip lists three sources for caller details. The button caption LANG_PICK_FROM reads
    ''' only "Pick From", so the sources are named only here.
    ''' </summary>
    Public LANG_PICK_FROM_TT As String = "Pick caller details from Active Directory or Address List or from SharePoint"
    Public LANG_REPLY_THIS_KB_TO_CALLER_TT As String = "Reply this KB to Caller"
    Public LANG_UPDATE_ISSUE_TT As String = "Save and update the changes made to the ticket form in Outlook to the corresponding SharePoint item"
    Public LANG_RAISE_ISSUE_TT As String = "Save and generate a new ticket item in SharePoint using the data from this form"
    Public LANG_EXIT_TT As String = "Close and exit the ticket form in Outlook"
    ''' <summary>
    ''' LANG_TECHNICIANS_TT and LANG_SLA_TT both describe a check box tied to the chosen Problem
    ''' Category and Problem Type. Neither carries a marker for those values.
    ''' </summary>
    Public LANG_TECHNICIANS_TT As String = "Check this option to assign this ticket to the associated technicians for the chosen Problem Category and Problem Type"
    Public LANG_SLA_TT As String = "Check this option to enforce this ticket with the associated Service Level (SLA) for the chosen Problem Category and Problem Type"
    Public LANG_MOBILE_TT As String = "The contact number of the mobile device of the caller"
    Public LANG_COMPLETED_BY_TT As String = "The technician who marked this issue as resolved or completed"
    Public LANG_MODIFIED_TT As String = "The date and time this ticket was last Modified"
    Public LANG_REQUEST_RECEIVED_TT As String = "The exact date and time the support request email or call was received before the ticket was generated"
    Public LANG_CREATED_TT As String = "The date and time this ticket was generated from the support request email or call"
    Public LANG_SERVICE_LEVEL_TT As String = "Choose a Service Level Agreement (SLA) to enforce to the ticket"
    Public LANG_RESPONSE_DATE_TT As String = "The date and time before which a response should be send to the caller after a ticket was just generated"
    ''' <summary>
    ''' The tooltip spells the levels in upper case in the order NORMAL, LOW, HIGH. The caption
    ''' fields LANG_LOW, LANG_NORMAL and LANG_HIGH use mixed case and are independent of this
    ''' sentence.
    ''' </summary>
    Public LANG_IMPORTANCE_TT As String = "Set a priority level of the ticket - NORMAL, LOW or HIGH based on urgency of the issue"
    Public LANG_TOTAL_TT As String = "The total duration that was spent on working on this particular ticket"
    Public LANG_SHOW_TT As String = "Click this to show related items of the ticket"
    ''' <summary>
    ''' The ticket number is described as the list's prefix code plus the item ID. LANG_lbl5orLess
    ''' and LANG_PREFIX_CODE_MANDATORY further down state the 5-character limit on that code, as
    ''' text only.
    ''' </summary>
    Public LANG_TICKET_ID_TT As String = "The prefix code of the SharePoint list and the ID of the ticket item present in that SharePoint list"
    Public LANG_CHOOSE_TECHS_FROM_SHAREPOINT_TT As String = "Choose the technicians from SharePoint to assign to this Ticket"
    Public LANG_CHOOSE_TECHS_FROM_LIST_TT As String = "Choose technicians from the pre-defined list to assign to this Ticket"
    Public LANG_CLEAR_SELECTED_TECHNICIANS_TT As String = "Remove the selected technicians from this ticket"
    Public LANG_CLEAR_ALL_TECHNICIANS_TT As String = "Remove all the assigned technicians from this ticket"
    Public LANG_EMAIL_TECHNICIANS_TT As String = "Send an email to the assigned technicians of this ticket"
    Public LANG_ADD_DUE_DATE_TO_TECH_CALENDER_TT As String = "Add an appontment entry into the mailbox of the assigned technicians"
    Public LANG_ADD_TASK_TO_TECH_CALENDER_TT As String = "Add a task entry into the mailbox of the assigned technicians"
    Public LANG_CLEAR_RESPONSE_DATE_TT As String = "Clear the 'response date' data"
    Public LANG_CLEAR_DUE_DATE_TT As String = "Clear the 'due date' data"
    Public LANG_CHOOSE_CALLER_FROM_SHAREPOINT_TT As String = "Choose Caller from SharePoint"
    Public LANG_EMAIL_CALLER_TT As String = "Reply and send an email to the Caller"

    Public LANG_CATEGORY_TT As String = "Select the relevant 'Category' to which this KB article will belong to"
    ''' <summary>
    ''' [CATEGORY] is the only marker here. With a category named Network it reads "Select a
    ''' particular 'Type' of 'Network' to which this KB article will belong to".
    ''' LANG_PROBLEM_TYPE_TT uses the same marker for tickets.
    ''' </summary>
    Public LANG_TYPE_TT As String = "Select a particular 'Type' of '[CATEGORY]' to which this KB article will belong to"

    Public LANG_RAISE_KB_TT As String = "Save and publish a new KB item in SharePoint using the data from this form"
    Public LANG_UPDATE_KB_TT As String = "Save and update the changes made to this KB form in Outlook to the corresponding SharePoint item"
    Public LANG_EDIT_SOLUTION_TT As String = "Click this button to make the conversation/solution editable"
    Public LANG_DELETE_KB_TT As String = "Cancel this KB article and delete it permanently from SharePoint"
    Public LANG_KB_NUMBER_TT As String = "The KB article ID"

    ''' <summary>
    ''' These two tooltips differ in their second clause: the admin form tells the reader to
    ''' double-click, while the user form tells them to ask an administrator. Both start with the
    ''' text of LANG_NOT_MAPPED followed by a colon.
    ''' </summary>
    Public LANG_NOT_MAPPED_ADMIN_TT As String = "Not Mapped: To map, double-click this field to launch the Ticket Fields Mapping tool"
    Public LANG_NOT_MAPPED_USER_TT As String = "Not Mapped: To map, request your Administrator to launch the Ticket Fields Mapping tool"

    Public LANG_KB_ARTICLE As String = "KB Article"
    Public LANG_lblResponseDateForNewTicket As String = "Response Date for new ticket"

    ''' <summary>
    ''' The report labels from here to LANG_TICKETS_REJECTED hold no markers. Their wording uses
    ''' "Violation" for time lapses and "SLA Breach" for service-level breaches as two separate
    ''' families.
    ''' </summary>
    Public LANG_TOTAL_TICKETS As String = "Total Tickets"
    Public LANG_SUMMARY As String = "Summary"
    Public LANG_COUNT As String = "Count"


    Public LANG_ALL As String = "All"
    Public LANG_CALLERS As String = "Callers"
    Public LANG_TECHNICIANS As String = "Technicians"
    Public LANG_SUPERVISORS As String = "Supervisors"
    Public LANG_STAKEHOLDERS As String = "Stakeholders"
    Public LANG_SLA_BREACH_DUE_TIME As String = "SLA Breach Due Time"
    Public LANG_SLA_BREACH_RESPONSE_TIME As String = "SLA Breach Response Time"
    Public LANG_TOTAL_COST As String = "Total Cost"
    Public LANG_ALL_PERIODS As String = "All Periods"

    ''' <summary>
    ''' LANG_DAY and LANG_MINUTE are singular. LANG_DAYS, LANG_MINUTES and LANG_HOUR, LANG_HOURS
    ''' further down are separate plural and singular fields, so singular or plural wording depends
    ''' on which field a screen reads.
    ''' </summary>
    Public LANG_DAY As String = "Day"
    Public LANG_MINUTE As String = "Minute"

    Public LANG_CREATED As String = "Created"
    Public LANG_MODIFIED As String = "Modified"
    Public LANG_DUE_TIME_LAPSE As String = "Due Time Violation"
    Public LANG_RESPONSE_TIME_LAPSE As String = "Response Time Violation"

    Public LANG_TICKETS_UNASSIGNED As String = "Unassigned Tickets"
    Public LANG_TICKETS_LAPSED_DUE_TIME As String = "Tickets Violation - Due Time"
    Public LANG_TICKETS_LAPSED_RESPONSE_TIME As String = "Tickets Violation - Response Time"
    Public LANG_TICKETS_SLA_BREACH_DUE_DATE As String = "Tickets - SLA Breach - Due Date"
    Public LANG_TICKETS_SLA_BREACH_RESPONSE_DATE As String = "Tickets - SLA Breach - Response Date"
    Public LANG_TICKETS_WITH_NO_DUE_DATE As String = "Tickets - Empty Due Date"
    Public LANG_TICKETS_WITH_NO_RESPONSE_DATE As String = "Tickets - Empty Response Date"
    Public LANG_TICKETS_WITH_NO_SLA As String = "Tickets - Empty Service Level"
    Public LANG_TICKETS_WITH_NO_CALLER As String = "Tickets - Empty Customer"
    Public LANG_TICKETS_RESPONSE As String = "Tickets - Response date"
    ''' <summary>
    ''' LANG_ANY ("Any") and LANG_ANY_TICKETS ("Any Tickets") are distinct options. LANG_ALL and
    ''' LANG_ALL_TICKETS above follow the same short and long pattern.
    ''' </summary>
    Public LANG_ANY As String = "Any"
    Public LANG_ANY_TICKETS As String = "Any Tickets"
    Public LANG_TICKETS_REJECTED As String = "Tickets Rejected"

    Public LANG_QUESTION As String = "Question"
    Public LANG_ANSWER As String = "Answer"

    Public LANG_FIRST_RESPONSE_TIME As String = "First Response Time"
    Public LANG_REQUEST_RECEIVED As String = "Request Received"

    Public LANG_RESPONSE_DATE As String = "Response Date"
    ''' <summary>
    ''' LANG_SEARCH_RESULTS holds the singular "Search Result", the same text as LANG_SEARCH_RESULT
    ''' further down, in a separate field.
    ''' </summary>
    Public LANG_SELECT_TO_INSERT As String = "Select an item to insert:"
    Public LANG_SEARCH_RESULTS As String = "Search Result"

    ''' <summary>
    ''' This caption ends with three ASCII periods, not the single ellipsis character used in
    ''' captions such as LANG_NEW_MAPPING.
    ''' </summary>
    Public LANG_ONGOING As String = "Ongoing..."
    Public LANG_COMPLETED_BY As String = "Completed By"
    Public LANG_REJECTED As String = "Rejected"

    Public LANG_CALLER_MOBILE As String = "Caller Mobile"
    Public LANG_CALLER_ADDRESS As String = "Caller Address"
    Public LANG_IMPORTANCE As String = "Importance"
    Public LANG_CALLER_COMPANY As String = "Caller Company"
    Public LANG_CALLER_PHONE As String = "Caller Phone"
    Public LANG_PROBLEM_STATUS As String = "Problem Status"
    Public LANG_CALLER_EMAIL As String = "Caller Email"
    Public LANG_RESOLVED_DATE As String = "Resolved Date"
    ''' <summary>
    ''' Despite the name ASSIGN_TO, the text is "Assigned To". LANG_ASSIGN further down holds the
    ''' verb "Assign".
    ''' </summary>
    Public LANG_ASSIGN_TO As String = "Assigned To"

    Public LANG_CHOOSE_OUTLOOK_FIELDS As String = "Choose Outlook Fields…"
    Public LANG_CHOOSE_FIELDS_FOR_AUTO_CREATION_IN_SP As String = "Choose helpdesk fields for which corresponding new SharePoint fields would be created"

    Public LANG_CALLER_NAME As String = "Caller Name"
    Public LANG_PROBLEM_CATEGORY As String = "Problem Category"
    Public LANG_PROBLEM_TYPE As String = "Problem Type"
    Public LANG_ISSUE_CONVERSATION As String = "Issue Conversation"

    Public LANG_LOGIN As String = "Login"
    Public LANG_MOBILE As String = "Mobile"
    Public LANG_DEPARTMENT As String = "Department"
    Public LANG_SITE_ADMIN As String = "Site Admin"
    Public LANG_IMPORT_FROM_SHAREPOINT As String = "Import from SharePoint..."
    Public LANG_CHOOSE_USERS_FROM_SHAREPOINT_TO_IMPORT As String = "Choose users from SharePoint to import"
    Public LANG_SELECT_ALL As String = "Select All"
    Public LANG_RELATED_KBS As String = "Related KBs"
    Public LANG_RELATED_ISSUES As String = "Related Issues"
    Public LANG_NOT_MAPPED As String = "Not Mapped"
    ''' <summary>
    ''' The question names two effects of choosing an SLA, the due date and the priority. The update
    ''' itself happens outside these strings.
    ''' </summary>
    Public LANG_APPLY_SLA_CONFIRMATION As String = "Do you want to update the due date and priority as per the selected SLA?"
    Public LANG_RAISE_ISSUE As String = "Raise Issue"
    ''' <summary>
    ''' These three priority captions are declared low, normal, high, while LANG_IMPORTANCE_TT lists
    ''' them normal, low, high. Order in this module has no effect on how a list displays them.
    ''' </summary>
    Public LANG_LOW As String = "Low"
    Public LANG_NORMAL As String = "Normal"
    Public LANG_HIGH As String = "High"
    Public LANG_chkNotifySupervisorsOnTicketCompletion As String = "Send notification to Supervisors on completion of ticket"
    Public LANG_chkNotifySupervisorsOnTicketRejection As String = "Send notification to Supervisors when ticket is Rejected"
    Public LANG_chkNotifySupervisorsWhenAssigned As String = "Send notification to Supervisors on ticket assignment"
    Public LANG_chkNotifySupervisorsOnTicketReopening As String = "Send notification to Supervisors when ticket is reopened"
    Public LANG_chkNotifySupervisorsReplyReceived As String = "Send notification to Supervisors on new reply from the caller"
    Public LANG_chkNotifySupervisorsOnSLABreachDueDate As String = "Send notification to Supervisors when a SLA breach occurs (on violation of 'due time')"
    Public LANG_chkNotifyTechnicianOnRespondDateLapsed As String = "Send notification to assigned Technicians on violation of 'response date'"
    Public LANG_chkNotifySupervisorsOnSLABreachRespondDate As String = "Send notification to Supervisors when a SLA breach occurs (on violation 'response time')"
    Public LANG_chNotifyTechniciansOnNewKB As String = "Send notification to all technicians on new KB publication"

    ''' <summary>
    ''' LANG_ON_LAPSE and LANG_ABOUT_TO_LAPSE_IN read as the two timing choices under these two
    ''' headings. The second ends with "in", so a time amount shown after it completes the phrase.
    ''' </summary>
    Public LANG_gbRespondDateLapseCheckBasedOn As String = "Alert on violation of 'Response Time' should be sent to technicians"
    Public LANG_gbDueDateLapseCheckBasedOn As String = "Alert on violation of 'Due Time' should be sent to technicians"
    Public LANG_ON_LAPSE As String = "On violation"
    Public LANG_ABOUT_TO_LAPSE_IN As String = "When the violation is about to occur in"
    ''' <summary>
    ''' Both stakeholder labels end with "the following stakeholders". The recipients are expected
    ''' to be listed beside the label, since the strings carry no marker for them.
    ''' </summary>
    Public LANG_chkNotifyStakeHoldersOnRespondDateLapse As String = "Notify the following stakeholders on violation of 'respond date'"
    Public LANG_chkNotifyStakeHoldersOnTicketCompletion As String = "Notify the following stakeholders when a ticket is completed"
    Public LANG_lblLogoYourOwn As String = "Substitute the logo with your own"
    Public LANG_lblSelectLogoImage As String = "Specify an image file from your network share or from the web"
    Public LANG_lblLogoCurrentImage As String = "Current Image"

    Public LANG_GROUP_ALERTS As String = "Group Alerts"
    Public LANG_FORM As String = "Form"
    ''' <summary>
    ''' The label ends with "upto", so the limit number has to follow it.
    ''' LANG_lblMultipleTicketsPreFillingNOTE on the next line describes the emails beyond that
    ''' number. With a limit of 5 and 8 selected emails, the note's wording covers the last 3.
    ''' </summary>
    Public LANG_lblMultipleTicketsPreFilling As String = "When generating tickets from multiple emails, allow prefilling on ticket form on upto"
    Public LANG_lblMultipleTicketsPreFillingNOTE As String = "NOTE: Tickets that fall above the specified limit will be generated directly to SharePoint"
    Public LANG_chkAllowHelpdeskActionOnMultipleTickets As String = "Allow helpdesk action workflow on multiple selected tickets in Search panel"
    Public LANG_chkAutoAssignTechsProblem As String = "Auto assign default technicians associated with a Problem Category/Type to new tickets"
    Public LANG_chkAutoAssignTechsCompany As String = "Auto assign default technicians associated with a Company to new tickets"
    Public LANG_chkProcessTicketsEmailsOnlyFromDomainsList As String = "Only process incoming tickets and emails from domain names defined under Companies List"
    Public LANG_chkEnableCallersSharePointContactList As String = "Save Callers detail in this SharePoint Contact List"
    Public LANG_chkAutoSaveCallersInSharePointContactsList As String = "Automatically save callers detail to this SharePoint Contact List"

    ''' <summary>
    ''' LANG_GROUP_BY, LANG_SCOPE and LANG_ALL_TICKETS hold single short words or phrases with no
    ''' markers.
    ''' </summary>
    Public LANG_GROUP_BY As String = "Group by"
    Public LANG_SCOPE As String = "Scope"
    Public LANG_ALL_TICKETS As String = "All Tickets"

    Public LANG_OPEN_DURATION As String = "Open Duration"
    Public LANG_RESOLUTION_DURATION As String = "Resolution Duration"
    Public LANG_RESPONSE_DURATION As String = "Response Duration"
    Public LANG_RAISE_DURATION As String = "Raise Duration"
    Public LANG_BREACH_DURATION As String = "Breach Duration"
    Public LANG_CHOOSE_COLUMNS_TO_DISPLAY As String = "Choose columns to display"
    Public LANG_PRINT As String = "Print"
    Public LANG_EXPORT_TO_FILE As String = "Export to File…"
    Public LANG_CUSTOM_LISTS_PARENT_CHILD As String = "Custom Lists - Parent/Child"

    Public LANG_PRIORITY As String = "Priority"
    Public LANG_RESPONSE_TIME As String = "Response Time"
    Public LANG_DUE_TIME As String = "Due Time"
    ''' <summary>
    ''' The weekdays are declared Sunday through Saturday, the same order as System.DayOfWeek values
    ''' 0 to 6. Nothing here links a field to a DayOfWeek value, so any mapping depends on the code
    ''' that reads them.
    ''' </summary>
    Public LANG_SUNDAY As String = "Sunday"
    Public LANG_MONDAY As String = "Monday"
    Public LANG_TUESDAY As String = "Tuesday"
    Public LANG_WEDNESDAY As String = "Wednesday"
    Public LANG_THURSDAY As String = "Thursday"
    Public LANG_FRIDAY As String = "Friday"
    Public LANG_SATURDAY As String = "Saturday"
    Public LANG_HELPDESK_SERVICE_HOURS As String = "Helpdesk Service Hours"
    Public LANG_HELPDESK_HOURS As String = "Helpdesk Hours"

    Public LANG_ONGOING_ISSUE As String = "Ongoing Issue"
    Public LANG_RESOLVED_ISSUE As String = "Resolved Issue"
    Public LANG_DOMAIN As String = "Domain"
    Public LANG_USER_NAME As String = "User Name"
    Public LANG_PASSWORD As String = "Password"
    Public LANG_CONTINUE As String = "Continue"
    ''' <summary>
    ''' LANG_NEW_SITE and LANG_NEW_LIST end with three ASCII periods, unlike the Unicode-ellipsis
    ''' captions elsewhere.
    ''' </summary>
    Public LANG_NEW_SITE As String = "New Site..."
    Public LANG_NEW_LIST As String = "New List..."

    Public LANG_ENTER_LIST_INFO As String = "Enter Info for New List"
    Public LANG_MANDATORY_FIELDS As String = "Mandatory Fields"
    ''' <summary>
    ''' The text starts lower case with "to be created under:" and is a sentence fragment. A site or
    ''' list name shown after it completes the phrase.
    ''' </summary>
    Public LANG_TO_BE_CREATED_UNDER As String = "to be created under:"
    Public LANG_TEMPLATE As String = "Template"
    Public LANG_DESCRIPTION As String = "Description"
    Public LANG_CREATE As String = "Create"

    Public LANG_ENTER_NEW_SITE_INFO As String = "Enter New Site Info"
    Public LANG_TITLE As String = "Title"
    Public LANG_URL_NAME As String = "URL Name"
    Public LANG_LANGUAGE As String = "Language"
    Public LANG_USE_SAME_PERMISSIONS_AS_PARENT_SITE As String = "Use same permissions as parent site"

    Public LANG_FIELDS As String = "Fields…"
    Public LANG_LIST As String = "List"
    Public LANG_HTML_EDITABLE As String = "HTML Editable"
    Public LANG_GRID As String = "Grid"
    Public LANG_COMPANIES_LIST As String = "Companies List"
    Public LANG_SERVICE_LEVEL_AGREEMENTS As String = "Service Level Agreements"

    Public LANG_EDIT_ITEM As String = "Edit Item"
    Public LANG_ENTER_TICKET_NUMBER_TO_EDIT As String = "Enter Ticket Number to Edit"
    Public LANG_ENTER_KB_NUMBER_TO_EDIT As String = "Enter KB Number to Edit"
    Public LANG_THROUGH_SEARCH As String = "Through Search"
    Public LANG_THROUGH_ID As String = "Through ID"
    Public LANG_KB_ARTICLES As String = "KB Articles"
    Public LANG_DRAFT_FOLDER As String = "Draft Folders"
    ''' <summary>
    ''' In a control that treats &amp; as an access-key marker, the doubled "&amp;&amp;" displays as
    ''' a single ampersand, "Auto Create &amp; Map Fields…". Shown elsewhere, such as in a message
    ''' box, both characters appear.
    ''' </summary>
    Public LANG_AUTO_CREATE_MAP_FIELDS As String = "Auto Create && Map Fields…"
    Public LANG_FOR_MANDATORY_UNMAPPED_FIELDS_ONLY As String = "For mandatory unmapped fields only"
    Public LANG_FOR_ALL_UNMAPPED_FIELDS As String = "For all unmapped fields"
    Public LANG_FOR_THE_FOLLOWING_FIELDS As String = "For the following fields…"
    Public LANG_TIME_PERIOD As String = "Time Period"
    Public LANG_SHOW_TICKET_IN_WEB_BROWSER As String = "Show Ticket in Web Browser"
    Public LANG_OPEN As String = "Open"
    Public LANG_CHOOSE_CALLER_FROM_SHAREPOINT_CONTACTS_LIST As String = "Choose Caller from SharePoint Contacts list"
    Public LANG_RESET_COLUMNS_SIZE As String = "Reset Columns Size"
    Public LANG_SHOW_DURATION_IN_REPORTING_AS As String = "Show Duration in Report as"
    ''' <summary>
    ''' The messages from here to LANG_TICKET_ID_DOES_NOT_EXIST_IN_LIST each use the [ID] marker
    ''' once, directly after "#". With 42 they read, for example, "Ticket #42 successfully removed
    ''' from SharePoint list".
    ''' </summary>
    Public LANG_TICKET_SUCCESSFULLY_REMOVED_FROM_SHAREPOINT As String = "Ticket #[ID] successfully removed from SharePoint list"
    Public LANG_KB_SUCCESSFULLY_REMOVED_FROM_SHAREPOINT As String = "KB #[ID] successfully removed from KB List"
    Public LANG_WARNING_CONFIGURE_KB_SHAREPOINT_LIST As String = "Please specify a SharePoint list to be used for storing the KB articles under 'Team Settings menu > Configure KB SharePoint List' and try again!"
    Public LANG_KB_ID_DOES_NOT_EXIST_IN_LIST As String = "KB #[ID] does not exist in the SharePoint List"
    Public LANG_TICKET_ID_DOES_NOT_EXIST_IN_LIST As String = "Ticket #[ID] does not exist in the SharePoint List"
    ''' <summary>
    ''' This phrase ends with "on" and LANG_DELETED_FROM_SHAREPOINT_AT further down ends with "at".
    ''' Both need a date or time appended, and they are separate fields.
    ''' </summary>
    Public LANG_DELETED_FROM_SHAREPOINT_ON As String = "Deleted from SharePoint on"
    ''' <summary>
    ''' The message uses [COUNT] and [ID] and ends with " -", so a list name or URL can follow. With
    ''' 4 and 42 it begins "4 emails successfully added to the ticket #42".
    ''' </summary>
    Public LANG_EMAILS_SUCCESSFULLY_ADDED_TO_TICKET As String = "[COUNT] emails successfully added to the ticket #[ID] in the chosen SharePoint list -"
    Public LANG_CONFIRMATION_SYNC_SUCCESSFUL As String = "Team Settings and mappings synced successfully"
    Public LANG_SYNC_COMPLETED As String = "Sync Completed!"
    Public LANG_LICENSE_APPLIED_CONFIRMATION As String = "Enterprise License succesfully applied for all users of this product!"
    Public LANG_LICENSE_ACTIVATED As String = "License Activated!"
    ''' <summary>
    ''' The number 15 is literal text, not a marker. A different extension length requires editing
    ''' the sentence itself.
    ''' </summary>
    Public LANG_TRIAL_EXTENSION_CONFIRMATION As String = "The trial of this product is successfully extended to 15 more days!"
    Public LANG_TRIAL_EXTENDED As String = "Trial Extended!"
    Public LANG_CHANGED_SAVED_SUCCESSFUL As String = "Changes to Team Settings successfully Saved"
    ''' <summary>
    ''' The status messages from here to LANG_TICKET_REOPENED_IN_SP all use [ID] after "#".
    ''' </summary>
    Public LANG_NEW_TICKET_RAISE_IN_SP As String = "New ticket #[ID] raised in SharePoint"
    Public LANG_EXISTING_TICKET_UPDATED_IN_SP As String = "Existing ticket #[ID] updated in SharePoint"
    Public LANG_TICKET_COMPLETED_IN_SP As String = "Ticket #[ID] is marked completed"
    Public LANG_NEW_COMMENT_ADDED_TO_TICKET_IN_SP As String = "New comment added to ticket #[ID]"
    Public LANG_NEW_KB_PUBLISHED_IN_SP As String = "New KB article #[ID] published in SharePoint"
    ''' <summary>
    ''' This message refers to a 'Reset' button by quoted text. If the button's caption changes, the
    ''' message still names 'Reset'.
    ''' </summary>
    Public LANG_TICKET_NO_LONGER_EXISTS_IN_SP As String = "The Ticket #[ID] no longer exists in the particular SharePoint list. You can press 'Reset' and generate a new ticket instead!"
    Public LANG_TICKET_REJECTED_IN_SP As String = "Ticket #[ID] is marked as rejected"
    Public LANG_TICKET_REOPENED_IN_SP As String = "Ticket #[ID] is Re-Opened"
    Public LANG_NO_SHAREPOINT_LISTS_CONFIGURED_YET_IN_ADMIN As String = "A SharePoint list has not been configured yet to be used for storing tickets raised from Outlook! Please contact your helpdesk administrator."
    ''' <summary>
    ''' LANG_ACCEPTED, LANG_ACCEPT and LANG_ACCEPT_TT follow the caption, past-tense state and
    ''' tooltip pattern seen for other actions.
    ''' </summary>
    Public LANG_ACCEPTED As String = "Accepted"
    Public LANG_ACCEPT As String = "Accept"
    Public LANG_ACCEPT_TT As String = "Accept this ticket for resolution"
    Public LANG_REPLY_TO_CALLER As String = "Reply to Caller"

    Public LANG_PLACE_FORM_RIGHT_SIDE As String = "Place form on right side"
    Public LANG_PLACE_FORM_LEFT_SIDE As String = "Place form on left side"
    Public LANG_CONTEXT_MENU_ON_TOP As String = "Show helpdesk Context menu on top"
    Public LANG_TICKETS As String = "Tickets"
    Public LANG_chkAllowUntag As String = "Allow Technician to Untag and reset published mail item in Outlook"
    Public LANG_chkAllowOwnProblemCategoryTypeValue As String = "Allow Technician to Fill their own Problem Category and Type value"
    Public LANG_chkAllowOwnProblemStatusValue As String = "Allow Technician to Fill their own Problem Status value"
    ''' <summary>
    ''' This group heading ends with a colon. LANG_optReadMode and LANG_optEditMode hold the same
    ''' text as LANG_READ_MODE and LANG_EDIT_MODE further down, in separate fields.
    ''' </summary>
    Public LANG_gbURLDesc As String = "Clicking the URL or Button in Email opens the SharePoint Ticket in:"
    Public LANG_optReadMode As String = "Read Mode"
    Public LANG_optEditMode As String = "Edit Mode"
    ''' <summary>
    ''' This heading is followed by three choices. The third, LANG_DO_NOTHING, is a general caption
    ''' that LANG_AUTO_UPDATE_LIST_OF_CUSTOM_LISTS can share as the same third option, since nothing
    ''' restricts where a field is used.
    ''' </summary>
    Public LANG_gbUpdateListCategoryDesc As String = "Changes in drop-down list of Problem Category, Type or Status should:"
    Public LANG_optProblemDropDownAutoUpdateChoiceFields As String = "Auto-Update SharePoint lists"
    Public LANG_optProblemDropDownPromptMeForConfirmation As String = "Prompt Me for Confirmation"
    Public LANG_DO_NOTHING As String = "Do Nothing"

    Public LANG_AUTO_UPDATE_LIST_OF_CUSTOM_LISTS As String = "Changes in drop-down list of custom fields should:"
    ''' <summary>
    ''' The two data-type questions end with a colon and are answered by LANG_PERSON_OR_GROUP or
    ''' LANG_SIMPLE_TEXT.
    ''' </summary>
    Public LANG_DATA_TYPE_TECHNICIAN_FIELD As String = "Data type to be used for Technician Name in SharePoint Ticket:"
    Public LANG_PERSON_OR_GROUP As String = "Person or Group"
    Public LANG_SIMPLE_TEXT As String = "Simple Text"
    Public LANG_DATA_TYPE_CALLER_FIELD As String = "Data type to be used for Caller Name in SharePoint Ticket:"
    Public LANG_DEFAULT_STATUS_TICKET As String = "Default Status of Ticket"
    Public LANG_WHEN_RESOLVED As String = "When Resolved"
    Public LANG_WHEN_REOPENED As String = "When Re-Opened"
    Public LANG_TICKET_CONVERSATION As String = "Ticket Conversation"
    Public LANG_BACKCOLOR_EMAIL_THREAD As String = "BackColor of Email Thread Box"
    Public LANG_FONTCOLOR_EMAIL_THREAD As String = "Font Color of Email Thread Heading"
    Public LANG_AUTOMATION As String = "Automation"
    Public LANG_chkAutoSyncSettingsAtStartup As String = "Sync Issue Tracking configurations from Team Settings Data Source at Outlook Start Up"
    Public LANG_chkEmbedCaseURL As String = "Embed shortcut to the SharePoint Ticket URL into the processed Outlook mail item"
    Public LANG_chkRemoveTickerURLFromOutgoingMail As String = "Remove embedded ticket URL in outgoing email reply"
    Public LANG_chkAddTechnicianFieldToOutlookView As String = "Add Technician field in the Outlook view for tracking purpose"
    Public LANG_chkTrackIncomingMails As String = "Automatically track incoming replies and update the SharePoint ticket"
    ''' <summary>
    ''' LANG_lblApplicableToInbox and LANG_lblApplicableToSentItems qualify the tracking check box
    ''' declared just before each of them. They limit the described scope to one folder of the
    ''' primary mailbox, as text only.
    ''' </summary>
    Public LANG_lblApplicableToInbox As String = "Note: Applicable only to the Inbox folder of your primary mailbox"
    Public LANG_chkTrackOutgoingMails As String = "Automatically track outgoing replies and notifications and update the SharePoint ticket"
    Public LANG_lblApplicableToSentItems As String = "Note: Applicable only to the SentItems folder of your primary mailbox"
    Public LANG_chkAddDueDateAppointmentToTechMailbox As String = "Automatically add due date appointment into the technician's mailbox calendar"
    ''' <summary>
    ''' The note states a permission precondition on the person assigning the ticket. Nothing in
    ''' this string or module checks that permission.
    ''' </summary>
    Public LANG_lblPermissionOnAssigner As String = "This option will only work if the assigner has permission over the technician's mailbox"
    Public LANG_POINT_INTERVAL As String = "Point Interval"
    Public LANG_ACTUAL_INTERVAL As String = "Actual Interval"
    Public LANG_chkMaintainDueDateSchedulesInSharePointCalendar As String = "Maintain ticket Due Date schedules in this SharePoint Calendar"
    Public LANG_CHOOSE As String = "Choose…"
    ''' <summary>
    ''' LANG_lblBehalfPermission on the next line repeats the requirement in
    ''' CONST_SEND_BEHALF_PERMISSION with "technicians" instead of "support technicians"; they are
    ''' separate fields.
    ''' </summary>
    Public LANG_chkAccountOutgoingMails As String = "Use the following mailbox account for all outgoing automated notifications"
    Public LANG_lblBehalfPermission As String = "Note: To use this feature, all technicians should have 'Send on behalf' permission granted over this account"
    Public LANG_chkUseCommonAccountOnMailReply As String = "Use the above common account when replying to a ticket in Outlook"
    Public LANG_ATTACHMENTS As String = "Attachments"
    Public LANG_chkUploadAttachments As String = "Retain attachments in SharePoint Ticket Item"
    Public LANG_chkRemoveAttachmentsFromOutlookItem As String = "Remove attachments from processed Outlook mail item"

    ''' <summary>
    ''' The field name is spelled LANG_ckhUploadEmails and must be referenced exactly so. VB ignores
    ''' case but not transposed letters.
    ''' </summary>
    Public LANG_ckhUploadEmails As String = "Upload Outlook mail item as MSG file attachment within the SharePoint Ticket Item"
    Public LANG_chkRetainEmbeddedImages As String = "Retain embedded images in SharePoint Ticket item"
    Public LANG_NOTIFICATIONS As String = "Notifications"
    Public LANG_chkNotifyCallerNewTicket As String = "Send confirmation notification to Caller when a new ticket is generated"
    Public LANG_chkDisableNotificationToCallerIfNoTechnicianAssigned As String = "Do not send notification to caller if no technician is assigned to the Ticket"
    Public LANG_chkNotifyTechnicianWhenAssigned As String = "Send notification to Technician when a ticket is assigned"
    Public LANG_chkNotifyTechnicianReplyReceived As String = "Send notification to Technician when a new reply from the caller is received"
    Public LANG_chkNotifyCallerWhenTicketIsResolved As String = "Send notification to Caller when ticket is marked resolved"
    Public LANG_chkNotifyTechnicianOnTicketReopening As String = "Send notification to assigned technician when ticket is reopened"
    Public LANG_chkNotifyTechnicianOnDueDateLapsed As String = "Send notification to assigned technician on ticket due date lapsed"
    ''' <summary>
    ''' The quoted 'DueDateLapsedCheckDone' names a field that must be mapped for the due-date
    ''' notification to apply. It is fixed text here, so renaming that field needs this note changed
    ''' too.
    ''' </summary>
    Public LANG_lblDueDateLapsedCheckDone As String = "(works only if 'DueDateLapsedCheckDone' field is mapped for that particular SharePoint list)"

    Public LANG_chkNotifyManagersOnDueDateLapsed As String = "Notify the following managers on due date lapsed"
    Public LANG_CURRENT_TIME As String = "Current date/time"
    ''' <summary>
    ''' The label ends with "due date" and is read after a number of hours, for example "2 Hours
    ''' Before due date". LANG_CURRENT_TIME above is the other timing choice.
    ''' </summary>
    Public LANG_HOURS_BEFORE_DUE_DATE As String = "Hours Before due date"

    Public LANG_chkNotifyUsersOnNewTicket As String = "Notify the following users when a new ticket is generated in SharePoint"
    ''' <summary>
    ''' The wording uses "he/she" and describes skipping the notification when the technician is the
    ''' current user. The comparison itself is not performed by this string.
    ''' </summary>
    Public LANG_chkDontNotifySelf As String = "Don't notify the technician if he/she is the same current user of the system"
    Public LANG_chkSendReceived As String = "Force Outlook Send/Received action to immediately start the email delivery"
    Public LANG_STATISTICS As String = "Statistics"
    ''' <summary>
    ''' The four options that follow are technician rate, problem rate, one fixed rate, or a rate
    ''' entered per ticket. LANG_gbCalculateRatePer and the unit captions after it describe the
    ''' period the rate applies to.
    ''' </summary>
    Public LANG_gbRateDesc As String = "Choose which rate is to be used for calculating total cost on time spent on a ticket"

    Public LANG_optRateTechnician As String = "Technician Rate"
    Public LANG_optRateProblem As String = "Problem Rate"
    Public LANG_optRateFixed As String = "Use this fixed Rate"
    Public LANG_optRateTicket As String = "Let technician enter the Rate for each Ticket"
    ''' <summary>
    ''' The sentence ties the per-ticket rate choice to a 'Rate' field mapping on every SharePoint
    ''' list. It states that rule but does not enforce it.
    ''' </summary>
    Public LANG_lblRateFieldMappingRequired As String = "Rate' Field mapping is required with all SharePoint Lists"
    Public LANG_gbCalculateRatePer As String = "Calculate Rate Per"

    Public LANG_HOUR As String = "Hour"
    ''' <summary>
    ''' LANG_DAY24HRS spells out the 24-hour day to tell it apart from a helpdesk working day.
    ''' LANG_CUSTOM lets a different period be entered.
    ''' </summary>
    Public LANG_DAY24HRS As String = "Day (24 hrs)"
    Public LANG_CUSTOM As String = "Custom"
    Public LANG_HOURS As String = "Hours"
    ''' <summary>
    ''' The label ends with "as", so one of LANG_MINUTES, LANG_HOURS or LANG_DAYS completes it,
    ''' giving for example "Take Time Spent entered on ticket as Hours".
    ''' </summary>
    Public LANG_gbTakeTimeSpentDesc As String = "Take Time Spent entered on ticket as"
    Public LANG_MINUTES As String = "Minutes"
    Public LANG_DAYS As String = "Days"

    Public LANG_SAVE As String = "Save"
    Public LANG_CANCEL As String = "Cancel"
    Public LANG_EXIT As String = "Exit"
    Public LANG_IMPORT As String = "Import…"
    Public LANG_PROBLEM_CATEGORIES As String = "Problem Categories"
    Public LANG_PROBLEM_TYPES As String = "Problem Types"
    Public LANG_PROBLEMS_LIST As String = "Problems List"
    Public LANG_TECHNICIANS_LIST As String = "Technicians List"
    Public LANG_STATUSES_LIST As String = "Statuses List"
    Public LANG_CUSTOM_FIELDS As String = "Custom Fields"
    Public LANG_CUSTOM_LISTS As String = "Custom Lists"

    Public LANG_APPLY As String = "Apply"
    Public LANG_FILEDS_MAPPING_KB As String = "Fields Mapping - KB Articles"
    Public LANG_lblSelectListKB As String = "SharePoint list to which KB articles would be published to"
    Public LANG_SPECIFY_URL As String = "Specify URL…"
    Public LANG_CLEAR As String = "Clear"
    Public LANG_lblMapFields As String = "Map fields from Outlook to SharePoint"
    Public LANG_lblMandatoryFieldsForMapping As String = "Mandatory Fields for Mapping"
    ''' <summary>
    ''' The hint names the Ctrl + C shortcut. The copy action is standard text-box behaviour, not
    ''' something this string provides.
    ''' </summary>
    Public LANG_AVAILABLE_VARIABLES As String = "Available Variables (Press 'Ctrl + C' to copy)"
    Public LANG_lblSelectTemplate As String = "Select a template to customize"
    Public LANG_lblTemplateSubject As String = "Subject of the selected template"

    ''' <summary>
    ''' The menu captions here mostly end with the Unicode ellipsis, while LANG_REPLY_TEMPLATES and
    ''' LANG_CLEAR_CREDENTIALS do not.
    ''' </summary>
    Public LANG_TEAM_SETTINGS As String = "Team Settings…"
    Public LANG_ADMIN_SETTINGS_DATA_SOURCE As String = "Configure Helpdesk Settings Data Source…"
    Public LANG_MY_PREFERENCES As String = "My Preferences…"
    Public LANG_MY_TICKETS As String = "My Tickets…"
    Public LANG_TICKETS_AUTOMATION As String = "Tickets Automation…"
    Public LANG_REPLY_TEMPLATES As String = "Reply Templates"
    Public LANG_CLEAR_CREDENTIALS As String = "Clear Cached Credentials"

    Public LANG_NEW_EMPTY_TICKET As String = "New Empty Ticket"
    Public LANG_UPDATE As String = "Update"
    Public LANG_EDIT As String = "Edit"
    Public LANG_OPEN_TICKET As String = "Open Ticket"
    Public LANG_UNTAG As String = "Untag"
    Public LANG_RAISE_TICKET_IN As String = "Raise Ticket In…"
    Public LANG_ADD_TO_TICKET As String = "Add to Ticket"

    Public LANG_NEW_KB As String = "New KB"

    Public LANG_CONVERT_TO_KB As String = "Convert to KB"
    Public LANG_REPLY_WITH_KB As String = "Reply with KB"
    Public LANG_SYNC_SETTINGS As String = "Sync Settings…"
    Public LANG_TOOLS As String = "Tools"
    Public LANG_SEARCH_TICKETS As String = "Search Tickets"

    ''' <summary>
    ''' The field names and texts differ here: LANG_SUMMARY_REPORTS shows "Ticket Reports" and
    ''' LANG_OLAP_STATISTICS shows "Ticket Metrics". Locate these captions by field name, not by
    ''' their visible words.
    ''' </summary>
    Public LANG_SUMMARY_REPORTS As String = "Ticket Reports"
    Public LANG_OLAP_STATISTICS As String = "Ticket Metrics"
    Public LANG_TICKET_DASHBOARD As String = "Ticket Dashboard"
    Public LANG_CURRENT_VEW As String = "Current View"
    Public LANG_HELP As String = "Help"
    Public LANG_HELP_TOPICS As String = "Help Topics"
    Public LANG_LICENSE_INFORMATION As String = "License Information"
    Public LANG_VIDEO_TOUR As String = "Video Tour"
    Public LANG_VISIT_PAGE As String = "Visit the product page"
    Public LANG_ABOUT As String = "About"

    Public LANG_GENERAL As String = "General"
    Public LANG_chkHideProgressDialog As String = "Hide progress dialog shown in SharePoint Upload"
    Public LANG_chkOpenItemAfterSuccessfulPublish As String = "Open the newly published SharePoint item in a web browser"
    Public LANG_chkAssignSelf As String = "Assign 'Self' as the Technician for newly generated Tickets"
    Public LANG_chkAllowMultipleTickets As String = "Allow multiple tickets generation from multiple selected emails"
    ''' <summary>
    ''' The warning describes what happens when LANG_chkAllowMultipleTickets is cleared: only the
    ''' first selected email is used. With 5 emails selected, only the first one becomes a ticket.
    ''' </summary>
    Public LANG_lblMultipleItemsWarning As String = "If unchecked, only the first item of the multiple selected emails would be processed to ticket"

    Public LANG_chkUseReplyTemplate As String = "Use Reply Template when using KB to reply to an email"

    Public LANG_lblDueDateForNewTicket As String = "Due Date for new ticket"
    Public LANG_optDueDateCurrentTime As String = "Assign Current Date/Time"
    Public LANG_optDueDateSchedule As String = "Schedule"
    ''' <summary>
    ''' "day(s) ahead" follows a number of days typed next to the LANG_optDueDateSchedule choice.
    ''' The "(s)" keeps the text valid for 1 as well as larger counts.
    ''' </summary>
    Public LANG_DaysAhead As String = "day(s) ahead"
    Public LANG_NONE As String = "None"

    Public LANG_lblConversationTabDesc As String = "When editing or commenting on existing ticket, the conversations tab should"
    ''' <summary>
    ''' The two options state their trade-off in the text itself: showing images takes more time to
    ''' load, and leaving them takes less.
    ''' </summary>
    Public LANG_optConversationImagesShow As String = "Show all embedded images (take more time to load)"
    Public LANG_optConversationImagesLeave As String = "Leave all embedded images (take less time to load)"

    Public LANG_lblProcessedEmailsDesc As String = "What do you want to do with the processed mail item?"
    ''' <summary>
    ''' The three processed-mail choices run from leaving the item in place, to a 'Tickets'
    ''' subfolder, to a chosen folder picked with LANG_BROWSE.
    ''' </summary>
    Public LANG_optMoveMailsToNone As String = "Nothing (leave it intact in its original location)"
    Public LANG_optMoveMailsToSubfolder As String = "Move to 'Tickets' subfolder within the parent folder"
    Public LANG_optMoveMailsToThisFolder As String = "Move to the following Outlook folder"
    Public LANG_BROWSE As String = "Browse"

    Public LANG_DEFAULT_VALUES As String = "Default Values"
    Public LANG_lblDefaultProblemCategory As String = "Default Problem Category of newly generated Ticket"
    Public LANG_lblDefaultProblemType As String = "Default Problem Type of newly generated Ticket"
    Public LANG_lblDefaultStatus As String = "Default Status of newly generated Ticket"

    Public LANG_USER_INTERFACE As String = "User Interface"

    Public LANG_gbUIPlacementDesc As String = "Ribbon placement for Issue Tracker toolbars in Outlook"
    Public LANG_lblExplorerWindow As String = "In Explorer Window"
    Public LANG_FIRST_PLACEMENT As String = "First Placement"
    Public LANG_LAST_PLACEMENT As String = "Last Placement"
    Public LANG_lblnspectorWindow As String = "In Inspector Window"
    Public LANG_chkDedicatedRibbonTabInspector As String = "Use a dedicated tab on Inspector window"
    ''' <summary>
    ''' The note says ribbon changes take effect only after an Outlook restart. The strings above it
    ''' describe ribbon placement and dedicated tabs only.
    ''' </summary>
    Public LANG_lblRibbonRestartRequired As String = "Please note that changes in these ribbon settings would be applied only after Outlook restart"

    Public LANG_OTHERS As String = "Others"
    Public LANG_I_AM As String = "I am"
    Public LANG_SELECT_AN_OPTION As String = "Select an Option"
    ''' <summary>
    ''' LANG_optMailbox and LANG_optFolder each pair with a picker caption below,
    ''' LANG_cmdPickMailbox and LANG_cmdPickFolder. Those captions put a space before the ellipsis,
    ''' unlike the other captions in this module.
    ''' </summary>
    Public LANG_optMailbox As String = "Exchange Mailbox - Add a shared exchange user's mailbox"
    Public LANG_optFolder As String = "Exchange Folder - Add an exchange public folder or a shared folder"
    Public LANG_cmdPickMailbox As String = "Select Mailbox …"
    Public LANG_cmdPickFolder As String = "Select Folder …"
    Public LANG_lblSelectedMailbox As String = "New Selected mailbox/folder"
    Public LANG_cmdAddFolder As String = "Confirm & Add"
    Public LANG_lblMonitoredFoldersList As String = "Monitored Folders list"
    Public LANG_cmdActivateAll As String = "Activate All"

    Public LANG_cmdDeactivateAll As String = "De-Activate All"
    Public LANG_chkPublishUnprocessedItemsAtStartup As String = "Publish un-processed emails to tickets (if any) in these monitored folders during Outlook Startup"
    Public LANG_cmdResetTechnician As String = "Reset Technician"
    Public LANG_REMOVE As String = "Remove"
    Public LANG_REMOVE_ALL As String = "Remove All"
    Public LANG_SELECT_A_CATEGORY As String = "Select a Problem Category"
    Public LANG_SELECT_A_TYPE As String = "Select a Problem Type"
    Public LANG_GENERATE_KB_FROM_EMAIL As String = "Generate new KB from selected Email"
    Public LANG_GENERATE_KB As String = "Generate KB"
    Public LANG_AUTO_PROCESS_CONFIRMATION As String = "What do you want to do?"
    ''' <summary>
    ''' This label ends with a colon, so the list of newly added folders follows it. LANG_lblNew2
    ''' then asks about the existing items in those folders.
    ''' </summary>
    Public LANG_lblNewAutomatic As String = "You have added new Outlook folders for automatic raising of tickets:"
    Public LANG_lblNew2 As String = "What do you want to do with the existing mail items in the above folders?"

    Public LANG_optNew_Auto As String = "Raise or Update Tickets from the existing Outlook mail items to SharePoint"
    Public LANG_PROCEED As String = "Proceed"
    Public LANG_SUBJECT As String = "Subject"
    Public LANG_CALLER_INFORMATION As String = "Caller Information"
    Public LANG_NAME As String = "Name"
    Public LANG_EMAIL As String = "Email"
    Public LANG_PHONE As String = "Phone"
    Public LANG_COMPANY As String = "Company"
    Public LANG_PROBLEM_INFORMATION As String = "Problem Information"
    Public LANG_CATEGORY As String = "Category"
    Public LANG_TYPE As String = "Type"
    Public LANG_STATUS As String = "Status"
    Public LANG_ASSIGN As String = "Assign"
    Public LANG_TECHNICIAN As String = "Technician"
    Public LANG_SELF As String = "Self"

    Public LANG_DUE_DATE As String = "Due Date"
    Public LANG_TIME_SPENT As String = "Time Spent"
    Public LANG_ADD_NEW As String = "Add New"
    Public LANG_SPECIFY_TICKET_RATE As String = "Specify Ticket Rate"
    Public LANG_ADD_RATE As String = "Add Rate"
    Public LANG_SHAREPOINT_LIST As String = "SharePoint List"
    Public LANG_CREATE_NEW_TICKET_IN As String = "Create New Ticket In"
    ''' <summary>
    ''' LANG_TICKET, LANG_ADD_COMMENT and LANG_NEW_COMMENT_HERE hold no markers. The comment prompt
    ''' is placeholder-style guidance text for an empty input.
    ''' </summary>
    Public LANG_TICKET As String = "Ticket"
    Public LANG_ADD_COMMENT As String = "Add Comment"
    Public LANG_NEW_COMMENT_HERE As String = "Type in your new comment here"
    Public LANG_FILES_TO_ATTACHED_TO_TICKET As String = "Files that will be attached to the SharePoint ticket"

    ''' <summary>
    ''' LANG_ATTACHMENT_NAME holds "Name", the same text as LANG_NAME, in a separate field.
    ''' </summary>
    Public LANG_ATTACHMENT_NAME As String = "Name"
    Public LANG_DELETE As String = "Delete"
    Public LANG_RAISE_TICKETS As String = "Raise Tickets"
    Public LANG_FROM_SHAREPOINT_TICKET_LIST As String = "From SharePoint Ticket List"
    Public LANG_TICKET_TYPE As String = "Ticket Type"
    Public LANG_SHOW As String = "Show"

    Public LANG_FOUND As String = "Found"

    Public LANG_REPLY As String = "Reply"
    Public LANG_REPLY_WITH_A_KB As String = "Reply with a KB"
    Public LANG_MARK_RESOLVED As String = "Mark Resolved"
    Public LANG_REOPEN As String = "Reopen"
    Public LANG_OPEN_IN_BROWSER As String = "Open in Browser"

    Public LANG_ADD_EMAILS_TO_TICKET As String = "Add Emails to Sharepoint Ticket"
    Public LANG_SELECT_DESTINATION_LIST As String = "Select the destination SharePoint List:"
    ''' <summary>
    ''' The question ends with a colon, and the chosen ticket number is entered after it. The field
    ''' name's spelling SELCT must be used as written.
    ''' </summary>
    Public LANG_SELCT_TICKET_ID_ADD_EMAILS As String = "Choose the Ticket Number to which the selected emails will be added to:"
    Public LANG_ID As String = "ID"
    Public LANG_CONFIRM As String = "Confirm"

    Public LANG_SEARCH_TICKETS_IN_SP As String = "Search Tickets in SharePoint"
    Public LANG_SEARCH_BY As String = "Search By"
    Public LANG_SEARCH As String = "Search"
    Public LANG_RESET As String = "Reset"
    Public LANG_ENTER_KEYWORDS As String = "Enter Keywords"
    Public LANG_SEARCH_RESULT As String = "Search Result"

    Public LANG_ADD_NEW_LIST As String = "Add New Issue Tracking SharePoint List"
    Public LANG_EXISTING_LISTS_MAPPED As String = "Existing SharePoint Lists that were already mapped and configured"
    Public LANG_MAPPING As String = "Mapping…"
    Public LANG_LIST_NAME As String = "List Name"
    Public LANG_PREFIX_CODE As String = "Prefix Code"
    Public LANG_CONFIGURE_LISTS As String = "Configure Issue Tracking SharePoint Lists"
    Public LANG_CHOOSE_A_LIST As String = "Choose a SharePoint List"
    Public LANG_ENTER_OR_CHOOSE_LIST_URL As String = "Enter or Choose SharePoint site or List URL"
    ''' <summary>
    ''' The caption text is independent of the field name LANG_RETRIEVE. Search for it by the field
    ''' name, since the displayed word is spelled differently.
    ''' </summary>
    Public LANG_RETRIEVE As String = "Retreive"
    Public LANG_SHOW_SUBSITES As String = "Show sub-sites"
    Public LANG_SELECT_PARTICULAR_LIST As String = "Select a particular list"

    Public LANG_PLEASE_WAIT_RETRIEVING As String = "Please wait... retrieving lists"
    Public LANG_WARNING_ENTER_LIST_URL As String = "Enter SharePoint site URL"
    ''' <summary>
    ''' This label and the prefix-code messages near the end of the module describe the same
    ''' uniqueness rule. No check is made here.
    ''' </summary>
    Public LANG_UNIQUE_PREFIX_CODE As String = "Unique Tracking Prefix Code"
    Public LANG_MAP_FIELDS_OUTLOOK_SHAREPOINT As String = "Map fields between Outlook mail to SharePoint list"
    Public LANG_REQUIRED_FIELDS As String = "Required Fields"
    Public LANG_OPTIONAL_FIELDS As String = "Optional Fields"
    Public LANG_SAVE_MAPPINGS As String = "Save Mapping"
    Public LANG_FIELDS_MAPPING As String = "Fields Mapping"

    Public LANG_OUTLOOK_FIELD As String = "Outlook Field"
    Public LANG_DATA_TYPE As String = "Data Type"
    Public LANG_SHAREPOINT_FIELD As String = "SharePoint Field"

    ''' <summary>
    ''' [TOTAL_DAYS] marks the trial length, while LANG_DAYS_LEFT uses a different marker,
    ''' [CONST_DAYS], for the remaining days. With 30 and 12 substituted, the two read "evaluated
    ''' for 30 days" and "You have 12 days left".
    ''' </summary>
    Public LANG_LICENSE_DESC As String = "This product can be evaluated for [TOTAL_DAYS] days before you decide if the application meets your requirements. To use the application further, you need a valid license."
    Public LANG_REGISTER As String = "Register"
    Public LANG_DAYS_LEFT As String = "You have [CONST_DAYS] days left to evaluate the product."
    Public LANG_REGISTERED_EMAIL As String = "Registered Email"
    Public LANG_REGISTREATION_KEY As String = "Registration Key"
    Public LANG_ACTIVATE As String = "Activate"
    Public LANG_PURCHASE_LICENSE As String = "Purchase a License"
    Public LANG_LICENSE_NOTE As String = "NOTE: Registration requires a live connection to our server!"
    ''' <summary>
    ''' LANG_LICENSE_ENTER_AGAIN, LANG_LICENSE_INVALID and LANG_LICENSE_FAILED_POSSIBLE_REASON cover
    ''' three outcomes: missing input, rejected data and a connection problem. LANG_LICENSE_NOTE
    ''' already warns about the connection.
    ''' </summary>
    Public LANG_LICENSE_ENTER_AGAIN As String = "Registered Email and license key are required fields!"
    Public LANG_LICENSE_INVALID As String = "Invalid License Information!"
    Public LANG_LICENSE_FAILED_POSSIBLE_REASON As String = "Possible Reason: Please check your internet connection!"

    Public LANG_PLEASE_WAIT_PROCESSING As String = "Please wait... processing request"
    Public LANG_SELECT_TIME_PERIOD As String = "Select Time Period"
    Public LANG_SPECIFY_REPORT_TYPE As String = "Specify a Report type"
    Public LANG_GENERATE_REPORT As String = "Generate Report"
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
    ''' <summary>
    ''' The note says no compose window appears. It belongs with LANG_SEND_REPLY_DIRECTLY, though
    ''' nothing here links them.
    ''' </summary>
    Public LANG_NO_COMPOSE_WINDOW As String = "Note that no compose inspector will be displayed!"

    Public LANG_LOGIN_CONNECT_TO As String = "Connect to"
    Public LANG_LOGIN_USERNAME As String = "User name"
    ''' <summary>
    ''' LANG_LOGIN_PASSWORD and LANG_PASSWORD both hold "Password", and LANG_LOGIN_CONNECT_TO and
    ''' LANG_CONNECT_TO both hold "Connect to", each in a separate field.
    ''' </summary>
    Public LANG_LOGIN_PASSWORD As String = "Password"
    Public LANG_LOGIN_REMEMBER As String = "Remember"
    Public LANG_LOGIN_AUTHENTICATION_MODE As String = "Authentication Mode"
    Public LANG_OPTIONAL As String = "Optional"

    Public LANG_OK As String = "OK"
    Public LANG_SELECT_LIST_FOR_CUBE As String = "Select the particular SharePoint List from which the OLAP cube will be generated from the tickets"
    Public LANG_PLEASE_WAIT As String = "Please wait...."

    ''' <summary>
    ''' [LF] marks the line break before the menu path, the same marker used in
    ''' CONST_NEW_VERSION_AVAILABLE. Other messages use [NEXT_LINE] instead, so replacement code has
    ''' to cover both names.
    ''' </summary>
    Public LANG_NO_CONFIGURED_LISTS_YET As String = "There are no configured SharePoint lists yet! [LF] Go to Team Settings > Configure SharePoint Ticket Lists"
    Public LANG_DESIGNED_TO_BE_EXECUTED_FROM_OUTLOOK As String = "This application is designed to be executed from Outlook!"
    ''' <summary>
    ''' This text is identical to LANG_WARNING_CONFIGURE_KB_SHAREPOINT_LIST. The two are distinct
    ''' fields, so editing one leaves the other as it was.
    ''' </summary>
    Public LANG_NO_CONFIGURED_KB_LIST_YET As String = "Please specify a SharePoint list to be used for storing the KB articles under 'Team Settings menu > Configure KB SharePoint List' and try again!"
    Public LANG_UNEXPECTED_ERROR_SYNC As String = "Unexpected Error! Please sync the Team Settings and try again!"
    Public LANG_DELETED_FROM_SHAREPOINT_AT As String = "Deleted from SharePoint at"

    Public LANG_chkAllowPreFillOnTicketFromMail As String = "Allow Technician to Pre-fill information on new Ticket generated from an email"
    Public LANG_CONFIGURE_TICKET_LISTS As String = "Configure SharePoint Ticket Lists"
    Public LANG_CONFIGURE_KB_LIST As String = "Configure SharePoint KB List"
    Public LANG_TEMPLATES_MANAGER As String = "Templates Manager"
    Public LANG_ADVANCED_OPTIONS As String = "Advanced Options"

    Public LANG_FROM As String = "From"
    Public LANG_ON As String = "On"

    ''' <summary>
    ''' Each of these log phrases ends with "Sent to", so the recipient list is appended.
    ''' LANG_NotifyTechnicianOnTicketDueDateLapsed and LANG_NotifyManagersOnTicketDueDateLapsed hold
    ''' identical text, so the phrase alone does not show which group was notified.
    ''' </summary>
    Public LANG_NotifyCallerOnNewTicket As String = "Ticket Allotment Notification Sent to"
    Public LANG_NotifyTechnicianOnTicketAssignment As String = "Ticket Assignment Notification Sent to"
    Public LANG_NotifyTechnicianOnReplyReceived As String = "Reply Received Notification Sent to"
    Public LANG_NotifyUsersOnNewTicket As String = "New Ticket Availability Sent to"
    Public LANG_NotifyTechnicianOnTicketDueDateLapsed As String = "Ticket Due Date Lapsed Notification Sent to"
    Public LANG_NotifyCallerWhenTicketIsResolved As String = "Ticket Resolution Notification Sent to"
    Public LANG_NotifyManagersOnTicketDueDateLapsed As String = "Ticket Due Date Lapsed Notification Sent to"
    Public LANG_NotifyTechnicianOnTicketReopening As String = "Ticket Reopening Notification Sent to"

    ''' <summary>
    ''' These subjects match the LANG_SUBJECT_ fields above, except the due-date pair, which says
    ''' "Due Date Lapsed" where those say "violation". Each set is independent.
    ''' </summary>
    Public LANG_NOTIFY_CALLER_ON_NEW_TICKET As String = "Notification: New Ticket [TIT_TICKET_ID] generated from 'TIT_SUBJECT'"
    Public LANG_NOTIFY_TECHNICIAN_ON_TICKET_ASSIGNMENT As String = "Notification: Ticket Assignment {TIT_TICKET_ID}"
    Public LANG_NOTIFY_TECHNICIAN_ON_REPLY_RECEIVED As String = "Notification: Reply Received on Ticket {TIT_TICKET_ID}"
    Public LANG_NOTIFY_USERS_ON_NEW_TICKET As String = "Notification: New Ticket {TIT_TICKET_ID} generated from 'TIT_SUBJECT'"
    Public LANG_NOTIFY_CALLER_ON_TICKET_RESOLUTION As String = "Notification: Ticket Resolution [TIT_TICKET_ID]"
    Public LANG_NOTIFY_TECHNICIAN_ON_DUE_DATE_LAPSED As String = "Notification: Due Date Lapsed on Ticket {TIT_TICKET_ID}"
    Public LANG_NOTIFY_MANAGERS_ON_DUE_DATE_LAPSED As String = "Notification: Due Date Lapsed for Ticket {TIT_TICKET_ID}"
    Public LANG_NOTIFY_TECHNICIAN_ON_TICKET_REOPENING As String = "Notification: Ticket {TIT_TICKET_ID} re-opened"

    Public LANG_SELECT_A_MAILBOX As String = "Select a mailbox"
    ''' <summary>
    ''' A space separates "#" from [TICKET_ID] here, unlike most other messages. With 42 it reads
    ''' "Ticket # 42 generated at:", and the time follows the colon.
    ''' </summary>
    Public LANG_TICKET_GENERATED_AT As String = "Ticket # [TICKET_ID] generated at:"
    Public LANG_ADDED_TO_TICKET_AT As String = "Added to Ticket # [TICKET_ID] at:"
    ''' <summary>
    ''' This caption and LANG_ADD_REPLY_TO_TICKET, LANG_UNTAG_TT and LANG_COMMENT_EDIT end with "#"
    ''' and carry no marker. The ticket number has to be appended to the string.
    ''' </summary>
    Public LANG_DUE_DATE_FOR_TICKET As String = "Due Date for Ticket #"

    Public LANG_CONNECT_TO As String = "Connect to"
    Public LANG_NOT_ENOUGH_PERMISSION_SP As String = "Not enough permission level! [NEXT_LINE] You need at least 'Contribute' permission level over the SharePoint site."
    Public LANG_ADD_REPLY_TO_TICKET As String = "Add Reply to Ticket #"
    ''' <summary>
    ''' This tooltip combines three markers: [TICKET_ID], [LIST_NAME] and [LIST_URL].
    ''' LANG_COMMENT_EDIT_TT and LANG_RAISE_TO_TT below use the same names, so one replacement
    ''' routine can fill all three.
    ''' </summary>
    Public LANG_ADD_REPLY_TO_TICKET_TT As String = "Add the new reply received to the Ticket # [TICKET_ID] in '[LIST_NAME]' list, located under [LIST_URL]"
    Public LANG_OPEN_TICKET_IN_WEBBROWSER As String = "Open Ticket #[TICKET_ID] in Web Browser"
    Public LANG_OPEN_TICKET_IN_WEBBROWSER_TT As String = "Open the corresponding Ticket #[TICKET_ID] from SharePoint in a web browser"
    Public LANG_UNTAG_TT As String = "Untag the selected Outlook item from any references of the SharePoint Ticket #"
    Public LANG_COMMENT_EDIT As String = "Comment/Edit Ticket #"
    Public LANG_COMMENT_EDIT_TT As String = "Edit or add additional comment to the SharePoint ticket #[TICKET_ID], located under [LIST_NAME] list,  in [LIST_URL]"
    Public LANG_RAISE_TO_TT As String = "Raise Trouble Tickets from the selected mails to the SharePoint list '[LIST_NAME]' under [LIST_URL]"

    ''' <summary>
    ''' These VIEW_ fields repeat the LANG_VIEW_ descriptions from the top of the module. Unlike
    ''' almost every other field, they lack the LANG_ or CONST_ prefix.
    ''' </summary>
    Public VIEW_ID_DESC As String = "Mails with SharePoint Ticket ID"
    Public VIEW_LIST_DESC As String = "Mails grouped by SharePoint Ticket List"
    Public VIEW_SITE_DESC As String = "Mails grouped by SharePoint Ticket Site"
    Public VIEW_SITE_LIST_DESC As String = "Mails grouped by SharePoint Ticket Site and List"
    Public LANG_MY_OPTIONS As String = "My Options…"
    Public CONST_CLICK_PLUS_TO_ADD_FOLDER As String = "Click the plus (+) button to add the selected folder"
    Public CONST_CLICK_PLUS_TO_ADD_MAILBOX As String = "Click the plus (+) button to add the selected mailbox"
    Public CONST_TEMPORARY_LICENSE_ALREADY_USED As String = "Sorry, the temporary license has already been used!"
    ''' <summary>
    ''' LNGUNREG and LNGTRIALENDED use yet another prefix. Like the rest, they are writable fields
    ''' reachable by bare name.
    ''' </summary>
    Public LNGUNREG As String = "Unregistered version!"
    Public LNGTRIALENDED As String = "The trial period has lapsed! You need to register to use this application further!"
    Public CONST_DIALOG_SELECT_MAILBOX As String = "Select an exchange mailbox to monitor"
    Public LANG_CHOOSE_CONTACTS As String = "Choose Contacts"
    Public LANG_CHOOSE_TECHNICIANS As String = "Choose Technicians"
    Public LANG_lblSelectLang As String = "Select a Language"
    Public LANG_chkDedicatedRibbonTabExplorer As String = "Use a dedicated tab on Explorer window"
    Public LANG_FOLDER_MAILBOX As String = "Folder/Mailbox"
    Public LANG_ACTIVE As String = "Active"
    Public LANG_TICKET_MODE As String = "Ticket Mode"

    Public LANG_REMOVE_FOLDER_FROM_LIST As String = "Are you sure you want to remove the selected folders from the list?"
    Public LANG_INVALID_FOLDER As String = "Invalid Folder! Please select a Mail folder"
    Public LANG_INVALID_MAILBOX As String = "Invalid mailbox!"
    ''' <summary>
    ''' [FOLDER] is quoted inside single quotes. With Inbox substituted it reads "The Folder/Mailbox
    ''' 'Inbox' is already in the list!".
    ''' </summary>
    Public LANG_FOLDER_ALREADY_IN_LIST As String = "The Folder/Mailbox '[FOLDER]' is already in the list!"
    Public LANG_REMOVE_ALL_FOLDER_FROM_LIST As String = "Are you sure you want to remove all the folders/mailboxes from the list?"
    Public LANG_ADD As String = "Add"

    Public LANG_TICKET_SELECT_LIST As String = "Select the destination SharePoint list where this ticket will be raised"
    Public LANG_SUBJECT_TT As String = "Enter a title for the SharePoint ticket"
    Public LANG_CALLERNAME_TT As String = "Enter the full name of the caller"
    Public LANG_CHOOSE_CALLER_TT As String = "Choose the caller from your address book or 'Global Address List'"
    Public LANG_CALLER_EMAIL_TT As String = "Enter the email address of the caller"
    Public LANG_CALLER_PHONE_TT As String = "Enter the phone or mobile number of the caller"
    Public LANG_CALLER_COMPANY_TT As String = "Enter the company or department name of the caller"
    Public LANG_PROBLEM_CATEGORY_TT As String = "Select the relevant 'Problem Category' to which this ticket will belong to"
    Public LANG_PROBLEM_CATEGORY_OWN_TT As String = "Select or enter your own relevant 'Problem Category' to which this ticket will belong to"
    ''' <summary>
    ''' The own-value variants, such as LANG_PROBLEM_TYPE_OWN_TT, differ from the plain ones by
    ''' "Select or enter your own". Both forms of the problem-type tooltip carry [CATEGORY].
    ''' </summary>
    Public LANG_PROBLEM_TYPE_TT As String = "Select a particular 'Problem Type' of '[CATEGORY]'"
    Public LANG_PROBLEM_TYPE_OWN_TT As String = "Select or enter your own relevant 'Problem Type' of '[CATEGORY]'"
    Public LANG_STATUS_TT As String = "Select the relevant status of this ticket"
    Public LANG_STATUS_OWN_TT As String = "Select or enter your own relevant status of this ticket"
    Public LANG_TECHNICIAN_TT As String = "The technician or staff who is currently assigned to resolve this ticket"
    Public LANG_CHOOSE_TECHNICIAN_TT As String = "Choose a technician or staff who will be responsible to resolve this ticket"
    ''' <summary>
    ''' [SELF] is shown inside parentheses. With the current user's name substituted, the tooltip
    ''' reads "Assign yourself (&lt;name&gt;) to this ticket".
    ''' </summary>
    Public LANG_SELF_TT As String = "Assign yourself ([SELF]) to this ticket"
    Public LANG_CLEAR_TECHNICIAN_TT As String = "Clear and remove the assigned technician (if any) from this ticket"
    Public LANG_DUE_DATE_TT As String = "Specify the due date from date picker for this ticket"
    Public LANG_DUE_TIME_TT As String = "Specify the due time for this ticket"
    ''' <summary>
    ''' [TIME_FORMAT] sits between "time spent" and "on this ticket", so it reads naturally if
    ''' replaced by a unit in parentheses, for example "(in hours)". LANG_TOTAL_TIME_SPENT_TT uses
    ''' [TOTAL_TIME] in the same position.
    ''' </summary>
    Public LANG_TIME_SPENT_TT As String = "Enter the time spent [TIME_FORMAT] on this ticket"
    Public LANG_RATE_TT As String = "Enter the rate or cost specific for this ticket"
    Public LANG_ADD_DESCRIPTION As String = "Add Description"
    Public LANG_TYPE_DESCRIPTION As String = "Type in your ticket description here"

    Public LANG_VALUE As String = "Value"
    ''' <summary>
    ''' [LIST_NAME] is quoted with single quotes. An empty replacement would leave "for '' list".
    ''' </summary>
    Public LANG_NO_CUSTOM_FIELDS_DEFINED As String = "There are no custom fields defined or mapped for '[LIST_NAME]' list"
    Public LANG_WARNING_SELECT_SHAREPOINT_LIST As String = "You need to select the SharePoint list in which this new ticket will be generated!"

    Public LANG_TICKET_ID As String = "Ticket ID"
    Public LANG_SHAREPOINT_SITE As String = "SharePoint Site"
    Public LANG_READ_MODE As String = "Read Mode"
    Public LANG_EDIT_MODE As String = "Edit Mode"
    Public LANG_TOTAL As String = "Total"
    Public LANG_RATE As String = "Rate"
    Public LANG_GENERATE As String = "Generate"
    Public LANG_CONVERSATIONS As String = "Conversations"
    Public LANG_CONVERSATION_SO_FAR As String = "Conversations so far on this ticket"

    Public LANG_RELOAD_WITH_IMAGES As String = "Reload with images"
    Public LANG_POPUP_NEW_WINDOW As String = "Popup in new window"
    Public LANG_EXISTING_ATTACHMENTS As String = "Existing Attachments"
    Public LANG_DOUBLI_CLICK_TO_OPEN As String = "(Double-click or click 'View' to open the attachment)"
    Public LANG_VIEW As String = "View"
    Public LANG_NEW_ATTACHMENTS As String = "New Attachments"

    Public LANG_SITE_TT As String = "The SharePoint site where this ticket will be raised or has raised"
    Public LANG_LIST_TT As String = "The SharePoint list where this ticket is stored"
    Public LANG_ID_TT As String = "The unique ID of this ticket"
    Public LANG_PREFIX_TT As String = "The prefix code as specified by the administration for this particular SharePoint ticket list"
    Public LANG_RESOLVED_TT As String = "Check this option to mark this ticket as resolved in SharePoint."
    Public LANG_REOPENED_TT As String = "Check this option to re-open this ticket in SharePoint."
    ''' <summary>
    ''' The tooltip describes reloading as both refreshing content and showing inline images.
    ''' LANG_optConversationImagesLeave is the setting under which images are left out until such a
    ''' reload.
    ''' </summary>
    Public LANG_RELOAD_CONVERSATION_TT As String = "Reload the entire conversations on this ticket to show the latest content, and as well as, to show any inline images"
    Public LANG_POPUP_CONVERSATION_TT As String = "Show this converation in a new window"
    Public LANG_CONVERSATION_HISTORY_TT As String = "The conversations history so far between the helpdesk and the caller on this particular ticket"

    Public LANG_ATTACHMENT_OPEN_TT As String = "Open the selected attachment from SharePoint and view it"
    Public LANG_REMOVE_ATTACHMENT_TT As String = "Mark the selected attachment(s) for removal from the SharePoint site"
    Public LANG_TOTAL_TIME_SPENT_TT As String = "The total time spent [TOTAL_TIME] on this ticket"

    Public LANG_NEW_COMMENT_TT As String = "Add new comment to this ticket"
    Public LANG_EXISTING_ATTACHMENTS_TT As String = "List of all available attachments on this particular ticket"
    Public LANG_NEW_ATTACHMENTS_TT As String = "List of new files that will be added as attachments to this ticket in SharePoint"

    Public LANG_FORWARD As String = "Forward"
    Public LANG_NO_CONFIGURED_LISTS As String = "There are no configured Ticket SharePoint Lists!"
    Public LANG_RESOLVED As String = "Resolved"
    Public LANG_CALLER As String = "Caller"
    ''' <summary>
    ''' The three search-result strings cover zero, exactly one, and more results. Only the last
    ''' carries markers. With 5 found, of which 3 are ongoing and 2 resolved, it reads "Search
    ''' Result : 5 tickets found (Ongoing = 3, Resolved = 2)".
    ''' </summary>
    Public LANG_SEARCH_RESULT_NO As String = "Search Result : No tickets found!"
    Public LANG_SEARCH_FOUND_1 As String = "Search Result : 1 ticket found!"
    Public LANG_SEARCH_FOUND_2 As String = "Search Result : [COUNT] tickets found (Ongoing = [OPEN_COUNT], Resolved = [CLOSED_COUNT])"
    ''' <summary>
    ''' This confirmation uses [TICKET_ID] and [SITE_URL]. LANG_CONFIRMATION_DELETE_TICKET_FORM
    ''' covers the same action with [ID] and [LIST].
    ''' </summary>
    Public LANG_DELETE_TICKETS_CONFIRMATION As String = "Are you sure you want to delete ticket [TICKET_ID] from '[SITE_URL]'?"

    Public LANG_KEYWORDS As String = "Keywords"
    Public LANG_PROBLEM As String = "Problem"
    Public LANG_DUE_ON As String = "Due On"
    Public LANG_DUE_BETWEEN As String = "Due Between"
    Public LANG_RESOLVED_ON As String = "Resolved On"
    Public LANG_RESOLVED_BETWEEN As String = "Resolved Between"
    ''' <summary>
    ''' The wording asks for a word of more than 3 characters, so a 3-letter keyword such as "net"
    ''' falls outside what it describes. The length check itself is not in this module.
    ''' </summary>
    Public LANG_KEYWORDS_3CHARS As String = "You need to specify more than 3 character word"

    Public LANG_FIELDS_MANDATORY_MAPPING As String = "The following fields are mandatory for mapping:"
    ''' <summary>
    ''' [FIELD] opens the sentence. With Subject it reads "Subject field is mandatory for mapping.".
    ''' The plural LANG_FIELDS_MANDATORY_MAPPING ends with a colon for a list.
    ''' </summary>
    Public LANG_FIELD_MANDATORY_MAPPING As String = "[FIELD] field is mandatory for mapping."
    Public LANG_SPECIFY_UNIQUE_NAME As String = "Specify a unique name for the new field!"
    Public LANG_FIELD_NAME As String = "Field Name"
    Public LANG_RESET_MAPPING_CONFIRMATION As String = "Are you sure you want to reset the SharePoint list and the mapping information?"
    Public LANG_UPDATE_CUSTOM_LISTS_TO_SP_CONFIRMATION As String = "Do you want to update the Custom Fields drop down lists in all the mapped SharePoint Lists?"
    Public LANG_ENTER_NAME_CUSTOM_LIST As String = "Enter the name for this custom list:"
    ''' <summary>
    ''' [LIST_NAME] and [NEXT_LINE] both appear. [NEXT_LINE] has no space after it, so the question
    ''' starts the new line directly once the marker becomes a line break.
    ''' </summary>
    Public LANG_LIST_NAME_ALREADY_EXIST_TRY_AGAIN As String = "'[LIST_NAME]' already exists! You need to specify a unique name for this new list. [NEXT_LINE]Do you want to try again?"
    Public LANG_NEW_CUSTOM_LIST As String = "New Custom List"
    ''' <summary>
    ''' The rename prompt embeds [LIST_NAME] and [NEXT_LINE] and then a long note. That note warns
    ''' that mappings keyed to the old name need remapping after a rename.
    ''' </summary>
    Public LANG_CUSTOM_LIST_RENAME As String = "Enter the new name of this custom list '[LIST_NAME]' [NEXT_LINE] NOTE: Renaming this custom list will affect the current fields mapping settings involving the old name. You should run the fields mapping tool to map a SharePoint field for this new custom list"
    Public LANG_CUSTOM_LIST_REMOVE_CONFIRMATION As String = "Are you sure you want to remove the custom list '[LIST_NAME]'?"
    Public LANG_SELECT_A_CUSTOM_LIST As String = "Select a Custom List"
    Public LANG_RENAME_LIST As String = "Rename List"
    Public LANG_UPDATE_PROBLEMS_LIST_TO_SP_CONFIRMATION As String = "Do you want to update the Problem Category and Types drop down lists in all the mapped SharePoint Lists?"

    ''' <summary>
    ''' The settings list name 'TeamIssueTrackerSettings' is written out here and again in
    ''' LANG_lblImportantInfoDesc, LANG_lblImportantInfoAdminDesc and
    ''' LANG_ADMIN_NOTE_SETTINGS_LIST_CREATED. Each copy is independent text.
    ''' </summary>
    Public LANG_lblSPSettingsListLocation As String = "SharePoint list 'TeamIssueTrackerSettings' where helpdesk logic and settings data are stored :"
    Public LANG_cmdImportURLFromFile As String = "Import URL from file…"
    Public LANG_cmdTest As String = "Test Connection"
    Public LANG_lblImportantInfo As String = "Important Information"
    Public LANG_lblImportantInfoDesc As String = "Issue Tracker system stores the settings of the mapping fields and configured SharePoint lists to a dedicated SharePoint list (named as 'TeamIssueTrackerSettings'). Helpdesk staffs needs to specify the path to this dedicated SharePoint list, to retrieve the helpdesk settings and logic to their system"
    Public LANG_lblo365Requirements As String = "Office 365 SharePoint Online Requirements:"
    Public LANG_lblo365makeSure As String = "If you are trying to use Office365 SharePoint Online, make sure"
    Public LANG_lblo365_1 As String = "You have Windows Vista SP2 or Windows 7, 8, 10 or Windows 2008. Windows XP is not supported for connecting to Office 365 SharePoint."
    Public LANG_lblo365_2 As String = "Microsoft .NET Framework 3.5 or above is installed"
    Public LANG_lblo365_3 As String = "Windows Identity Foundation (WIF) component is installed on your system. You can download and install this component from the Requirements page:"
    Public LANG_lblImportantInfoAdminDesc As String = "Issue Tracker system requires a dedicated SharePoint list ('TeamIssueTrackerSettings') to store helpdesk configurations, drop down values, fields mapping, email templates and other team specific settigns data. This settings will be deployed to helpdesk staff will be able to raise trouble tickets from email to SharePoint. So make sure this dedicated SharePoint list is accessible to staffs."

    Public LANG_cmdExportURLToFile As String = "Export URL to file"
    Public LANG_ADMIN_NOTE_SETTINGS_LIST_CREATED As String = "(Note: If the list 'TeamIssueTrackerSettings' does not exist in the specified site, a new one will be created automatically)"
    ''' <summary>
    ''' The admin connection messages from here to LANG_ADMIN_CONNECTIO_FAILED use [LIST_URL]. The
    ''' LANG_DATA_SOURCE_ messages below say nearly the same things with [SITE_URL], so replacement
    ''' code has to supply the marker each one uses.
    ''' </summary>
    Public LANG_ADMIN_PROBLEM_CONNECTING_TO_SETTING_LIST As String = "There is a problem in creating/accessing the Settings Data from the Team Issue Tracking list under '[LIST_URL]'"
    Public LANG_ADMIN_CONNECTION_SUCCEEDED As String = "Connection to Team Settings list succeeded under '[LIST_URL]'"
    ''' <summary>
    ''' The failure message tells the admin that 'Save' creates a new list.
    ''' LANG_DATA_SOURCE_CONNECTION_FAILED states the same without a [NEXT_LINE] break.
    ''' </summary>
    Public LANG_ADMIN_CONNECTIO_FAILED As String = "Connection to Team Settings list under '[LIST_URL]' failed! [NEXT_LINE] If you click 'Save', it would create a new Team Settings list!"
    Public LANG_ADMIN_ENTER_SETTING_LIST_URL As String = "Please specify a SharePoint site where the Team Settings list is located, or to be created!"
    Public LANG_CLICK_SAVE_TO_CONTINUE As String = "Now click 'Save' to continue…"
    ''' <summary>
    ''' [SITE_URL] is quoted and the question has no closing question mark. The marker is filled
    ''' like the others, for example with the site address being disconnected.
    ''' </summary>
    Public LANG_CONFIRMATION_RESET_DATA_SOURCE As String = "Are you sure you want to reset the connection from the Helpdesk Settings Data Source list '[SITE_URL]'"
    Public LANG_NO_DATA_SOURCE_FOUND As String = "There is no Team Settings list present under '[SITE_URL]'"
    Public LANG_DATA_SOURCE_CONNECTION_SUCCEED As String = "Connection to Team Settings list succeeded under '[SITE_URL]'"
    Public LANG_DATA_SOURCE_CONNECTION_FAILED As String = "Connection to Team Settings list under '[SITE_URL]' failed! If you click 'Save', it would create a new one."
    Public LANG_DATA_SOURCE_SPECIFY As String = "Please specify a SharePoint site where the Team Settings list is located!"
    Public LANG_LOGIN_CONNECTING_TO As String = "Connecting To"
    Public LANG_INVALID_USERNAME_PASSWORD As String = "Invalid User name or Password"

    Public LANG_SELECT_A_KB_TO_INSERT As String = "Please select a KB item to insert!"

    Public LANG_TO As String = "To"
    Public LANG_SELECT_AT_LEAST_ONE_REPORT As String = "Please select at least one field to be included into the report!"
    Public LANG_NO_ITEMS_TO_EXPORT As String = "There are no items to be exported!"

    ''' <summary>
    ''' The 5-character limit appears as text in this label and again in LANG_PREFIX_CODE_MANDATORY.
    ''' Changing the limit means editing both sentences.
    ''' </summary>
    Public LANG_lbl5orLess As String = "Please provide a unique code of 5 or less characters"
    Public LANG_PREFIX_CODE_MANDATORY As String = "The prefix code is a mandatory field, for tracking purposes. Please provide a unique code of 5 or less characters."
    ''' <summary>
    ''' [PREFIX_CODE] is shown inside single quotes. With HD substituted it reads "This prefix code
    ''' 'HD' has already been defined for another configured SharePoint List!".
    ''' </summary>
    Public LANG_PREFIX_CODE_ALREADY_DEFINED As String = "This prefix code '[PREFIX_CODE]' has already been defined for another configured SharePoint List! Please specify a unique prefix code to continue."
    Public LANG_PLEASE_SELECT_A_LIST_TO_CONTINUE As String = "Please select a SharePoint list to continue!"
    Public LANG_ENTER_VALID_URL As String = "Please enter a valid SharePoint website!"
    Public LANG_INVALID_CREDENTIAL_OR_SITE As String = "Invalid site or credential! Please try again!"
    Public LANG_SELECT_A_CONFIGURED_LIST_FOR_MAPPING As String = "Please select a configured list from the list box to continue with Mapping Fields!"
    Public LANG_REMOVE_CONFIGURED_LIST_CONFIRMATION As String = "Are you sure you want to permanently remove the Mapping settings '[LIST_NAME]' ?"
    ''' <summary>
    ''' The message names OLAP analysis and appears when the chosen lists contain no tickets.
    ''' LANG_SELECT_LIST_FOR_CUBE above is the prompt for choosing those lists.
    ''' </summary>
    Public LANG_NO_TICKETS_IN_LIST As String = "There are no Tickets present in the chosen SharePoint list(s) for OLAP Analysis!"


End Module
