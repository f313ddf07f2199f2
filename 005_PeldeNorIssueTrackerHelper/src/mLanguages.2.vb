Partial Public Module mLanguages

    Public Sub LoadLanguages(Optional ByVal LangIndex As Integer = 1)
10:     On Error GoTo L1

20:     Call subReadPhrases(LangIndex)


        '10000-10999 IssueTrackerHelper
30:     LANG_RESET_TEMPLATE_CONFIRMATION = objPhrases("LANG_RESET_TEMPLATE_CONFIRMATION").LangPhrase
        '10010 Reset original template ?
40:     LANG_RESET_ORIGINAL = objPhrases("LANG_RESET_ORIGINAL").LangPhrase
        '10020 Template to notify Caller on new Ticket
50:     LANG_TEMPLATE_NOTIFY_CALLER_ON_NEW_TICKET = objPhrases("LANG_TEMPLATE_NOTIFY_CALLER_ON_NEW_TICKET").LangPhrase
        '10030 Template to notify technician on assignment
60:     LANG_TEMPLATE_NOTIFY_TECHNICIAN_ON_ASSIGNMENT = objPhrases("LANG_TEMPLATE_NOTIFY_TECHNICIAN_ON_ASSIGNMENT").LangPhrase
        '10040 Template to notify technician on reply received
70:     LANG_TEMPLATE_NOTIFY_TECHNICIAN_ON_REPLY_RECEIVED = objPhrases("LANG_TEMPLATE_NOTIFY_TECHNICIAN_ON_REPLY_RECEIVED").LangPhrase
        '10050 Template to notify users on new Ticket
80:     LANG_TEMPLATE_NOTIFY_USERS_ON_NEW_TICKET = objPhrases("LANG_TEMPLATE_NOTIFY_USERS_ON_NEW_TICKET").LangPhrase
        '10060 Template to notify Caller when Ticket is resolved
90:     LANG_TEMPLATE_NOTIFY_CALLER_ON_TICKET_RESOLVED = objPhrases("LANG_TEMPLATE_NOTIFY_CALLER_ON_TICKET_RESOLVED").LangPhrase
        '10070 Template to notify technician when Due Date passed
100:    LANG_TEMPLATE_NOTIFY_TECHNICIAN_ON_DUE_DATE_LAPSED = objPhrases("LANG_TEMPLATE_NOTIFY_TECHNICIAN_ON_DUE_DATE_LAPSED").LangPhrase
        '10080 Template to notify Managers when Due Date passed
110:    LANG_TEMPLATE_NOTIFY_MANAGERS_ON_DUE_DATE_LAPSED = objPhrases("LANG_TEMPLATE_NOTIFY_MANAGERS_ON_DUE_DATE_LAPSED").LangPhrase
        '10090 Template to notify Technician on reopening
120:    LANG_TEMPLATE_NOTIFY_TECHNICIAN_ON_REOPENING = objPhrases("LANG_TEMPLATE_NOTIFY_TECHNICIAN_ON_REOPENING").LangPhrase
        '10100 Template to reply to caller
130:    LANG_REPLY_TO_CALLER_OF_TICKET = objPhrases("LANG_REPLY_TO_CALLER_OF_TICKET").LangPhrase
        '10110 Template to reply to caller KB Document
140:    LANG_TEMPLATE_REPLY_EMAIL_KB_ATTACHMENT = objPhrases("LANG_TEMPLATE_REPLY_EMAIL_KB_ATTACHMENT").LangPhrase
        '10120 Template to reply to caller KB Document
150:    LANG_TEMPLATE_REPLY_EMAIL_KB_INLINE = objPhrases("LANG_TEMPLATE_REPLY_EMAIL_KB_INLINE").LangPhrase
        '10130 Template to reply to caller KB Document
160:    LANG_TEMPLATE_REPLY_EMAIL_KB_URL = objPhrases("LANG_TEMPLATE_REPLY_EMAIL_KB_URL").LangPhrase
        '10140 Template to reply to technician
170:    LANG_TEMPLATE_REPLY_TO_CALLER = objPhrases("LANG_TEMPLATE_REPLY_TO_CALLER").LangPhrase
        '10145 New version available
        CONST_NEW_VERSION_AVAILABLE = objPhrases("CONST_NEW_VERSION_AVAILABLE").LangPhrase
        ' This line and the other unnumbered lines that follow have no numeric label. If one
        ' fails, Erl reports 170, the last numeric label passed before it. Label 170 is not where
        ' the error happened.
        CONST_DATE = objPhrases("CONST_DATE").LangPhrase
        'New version Cannot Check for new version. No Internet Connectivity
        CONST_NO_INTERNET_CONNECTION_AVAILABLE = objPhrases("CONST_NO_INTERNET_CONNECTION_AVAILABLE").LangPhrase
        ' This line is also unnumbered, so an error here also reports 170 through Erl.
        CONST_NO_NEW_VERSION_AVAILABLE = objPhrases("CONST_NO_NEW_VERSION_AVAILABLE").LangPhrase
        '10150 Available Variable using placeholders
180:    LANG_PLACEHOLDER_VARIABLES = objPhrases("LANG_PLACEHOLDER_VARIABLES").LangPhrase
        '10160 Select Technician
190:    LANG_SELECT_TECHNICIAN = objPhrases("LANG_SELECT_TECHNICIAN").LangPhrase
        '10160 Select Technician
200:    LANG_SELECT_TECHNICIAN_WARNING = objPhrases("LANG_SELECT_TECHNICIAN_WARNING").LangPhrase
        '10170 From GAL
210:    LANG_FROM_GAL = objPhrases("LANG_FROM_GAL").LangPhrase
        '10180 From List
220:    LANG_FROM_LIST = objPhrases("LANG_FROM_LIST").LangPhrase
        ' Because this line is unnumbered, Erl reports 220 for a failure here. The key spelling
        ' ATTENDTION is what is looked up, so the stored phrase must carry that same spelling.
        CONST_ATTENDTION_NEEDED = objPhrases("CONST_ATTENDTION_NEEDED").LangPhrase
        ' Erl also reports 220 here. This reads its own key, separate from LANG_EXIT at label
        ' 5150, so changing the text of one leaves the other as it was.
        CONST_EXIT = objPhrases("CONST_EXIT").LangPhrase
        '10190 New field mapping
230:    LANG_NEW_MAPPING = objPhrases("LANG_NEW_MAPPING").LangPhrase
        '10200 Edit field mapping
240:    LANG_EDIT_MAPPING = objPhrases("LANG_EDIT_MAPPING").LangPhrase
        '10210 Delete field mapping
250:    LANG_DELETE_MAPPING = objPhrases("LANG_DELETE_MAPPING").LangPhrase

        ' None of the ten outgoing-account lines from here down has a numeric label, so an error
        ' in any of them reports 250 through Erl. To tell them apart, read the key named in the
        ' error, not the label.
        CONST_SPECIFY_ACCOUNT_TYPE_FOR_OUTGOING_EMAILS = objPhrases("CONST_SPECIFY_ACCOUNT_TYPE_FOR_OUTGOING_EMAILS").LangPhrase
        CONST_OUTGOING_ACCOUNTS = objPhrases("CONST_OUTGOING_ACCOUNTS").LangPhrase
        ' This line reads the key CONST_NONE, which is distinct from LANG_NONE at label 5740. The
        ' two variables can hold different text.
        CONST_NONE = objPhrases("CONST_NONE").LangPhrase
        CONST_ORIGINAL_RECIPIENT_ACCOUNT_INFO = objPhrases("CONST_ORIGINAL_RECIPIENT_ACCOUNT_INFO").LangPhrase
        CONST_ORIGINAL_RECIPIENT_ACCOUNT = objPhrases("CONST_ORIGINAL_RECIPIENT_ACCOUNT").LangPhrase
        CONST_USE_THIS_PARTICULAR_ACCOUNT = objPhrases("CONST_USE_THIS_PARTICULAR_ACCOUNT").LangPhrase
        CONST_OUTGOING_ACCOUNTS_NONE_DESC = objPhrases("CONST_OUTGOING_ACCOUNTS_NONE_DESC").LangPhrase
        CONST_USE_RECIPIENT_ACCOUNT_FOR_OUTGOING_EMAILS_NOTE = objPhrases("CONST_USE_RECIPIENT_ACCOUNT_FOR_OUTGOING_EMAILS_NOTE").LangPhrase
        CONST_SPECIFY_EXCHANGE_ACCOUNT_FOR_OUTGOING = objPhrases("CONST_SPECIFY_EXCHANGE_ACCOUNT_FOR_OUTGOING").LangPhrase
        CONST_SEND_BEHALF_PERMISSION = objPhrases("CONST_SEND_BEHALF_PERMISSION").LangPhrase

        '10220 HTML Body (Optional)
260:    LANG_HTMLBODY_MAPPING_OPTIONAL = objPhrases("LANG_HTMLBODY_MAPPING_OPTIONAL").LangPhrase
        '10230 Data
270:    LANG_DATA = objPhrases("LANG_DATA").LangPhrase
        '10240 Phone Data from
280:    LANG_CALLER_PHONE_DATA_FROM = objPhrases("LANG_CALLER_PHONE_DATA_FROM").LangPhrase
        '10250 Map to Outlook field to SharePoint field
290:    LANG_MAP_TO_OUTLOOK_FIELD_TO_SHAREPOINT_FIELD = objPhrases("LANG_MAP_TO_OUTLOOK_FIELD_TO_SHAREPOINT_FIELD").LangPhrase
        '10260 Specify outgoing mail account
300:    LANG_SPECIFY_OUTGOING_ACCOUNT = objPhrases("LANG_SPECIFY_OUTGOING_ACCOUNT").LangPhrase
        '10270 Forward email to technician on New Ticket
310:    LANG_FORWARD_EMAIL_TO_TECH_ON_NEW_TICKET = objPhrases("LANG_FORWARD_EMAIL_TO_TECH_ON_NEW_TICKET").LangPhrase
        '10280 Default SharePoint List on new empty Ticket
320:    LANG_DEFAULT_SHAREPOINT_LIST_ON_NEW_EMPTY_TICKET = objPhrases("LANG_DEFAULT_SHAREPOINT_LIST_ON_NEW_EMPTY_TICKET").LangPhrase
        '10290 Delete Selected Items
330:    LANG_DELETE_SELECTED_ITEMS = objPhrases("LANG_DELETE_SELECTED_ITEMS").LangPhrase
        '10300 Print Selected Items
340:    LANG_PRINT_SELECTED_ITEMS = objPhrases("LANG_PRINT_SELECTED_ITEMS").LangPhrase
        '10310 No filter applied: Warning
350:    LANG_NO_FILTER_APPLIED_WARNING = objPhrases("LANG_NO_FILTER_APPLIED_WARNING").LangPhrase
        '10320 Rate will be multiplied with the Time Spent on the Ticket
360:    LANG_MAP_RATE_TO_SHAREPOINT_FIELD_NOTE = objPhrases("LANG_MAP_RATE_TO_SHAREPOINT_FIELD_NOTE").LangPhrase
        '10330 Click on this icon to view the Ticket directly in your web browser
370:    LANG_VIEW_ID_DESC = objPhrases("LANG_VIEW_ID_DESC").LangPhrase
        '10340 View the SharePoint List on your Web Browser
380:    LANG_VIEW_LIST_DESC = objPhrases("LANG_VIEW_LIST_DESC").LangPhrase
        '10350 View the SharePoint Site
390:    LANG_VIEW_SITE_DESC = objPhrases("LANG_VIEW_SITE_DESC").LangPhrase
        '10360 View on Modern Interface
400:    LANG_VIEW_SITE_LIST_DESC = objPhrases("LANG_VIEW_SITE_LIST_DESC").LangPhrase
        '10370 NEW:
410:    LANG_NEW = objPhrases("LANG_NEW").LangPhrase
        '10380 Map to Outlook Field to Sharepoint Field Note
420:    LANG_MAP_TIME_SPENT_TO_SHAREPOINT_FIELD_NOTE = objPhrases("LANG_MAP_TIME_SPENT_TO_SHAREPOINT_FIELD_NOTE").LangPhrase
        '10390 Tickets Raised
430:    LANG_TICKETS_RAISED = objPhrases("LANG_TICKETS_RAISED").LangPhrase
        '10400  Tickets Resolved
440:    LANG_TICKETS_RESOLVED = objPhrases("LANG_TICKETS_RESOLVED").LangPhrase
        '10410 Tickets Ongoing
450:    LANG_TICKETS_ONGOING = objPhrases("LANG_TICKETS_ONGOING").LangPhrase
        '10420  Tickets Worked On
460:    LANG_TICKETS_WORKED = objPhrases("LANG_TICKETS_WORKED").LangPhrase
        '10430  Tickets Due
470:    LANG_TICKETS_DUE = objPhrases("LANG_TICKETS_DUE").LangPhrase
        '10440 Today
480:    LANG_TODAY = objPhrases("LANG_TODAY").LangPhrase
        '10450 Yesterday
490:    LANG_YESTERDAY = objPhrases("LANG_YESTERDAY").LangPhrase
        '10460 This Week
500:    LANG_THIS_WEEK = objPhrases("LANG_THIS_WEEK").LangPhrase
        '10470 Last Week
510:    LANG_LAST_WEEK = objPhrases("LANG_LAST_WEEK").LangPhrase
        '10480 This Month
520:    LANG_THIS_MONTH = objPhrases("LANG_THIS_MONTH").LangPhrase
        '10490 Last Month
530:    LANG_LAST_MONTH = objPhrases("LANG_LAST_MONTH").LangPhrase
        '10500 This Year
540:    LANG_THIS_YEAR = objPhrases("LANG_THIS_YEAR").LangPhrase
        '10510 Last Year
550:    LANG_LAST_YEAR = objPhrases("LANG_LAST_YEAR").LangPhrase
        '10520 Notify Caller when Ticket is subject to rejection
560:    LANG_NOTIFY_CALLER_ON_TICKET_REJECTION = objPhrases("LANG_NOTIFY_CALLER_ON_TICKET_REJECTION").LangPhrase
        '10530 Take Caller's information from "Reply To" instead of "From". (Hint. Check if a list of callers in the Ticket.)
570:    LANG_TAKE_CALLER_INFO_FROM_REPLY_TO = objPhrases("LANG_TAKE_CALLER_INFO_FROM_REPLY_TO").LangPhrase
        '10540 Apply global configuration
580:    LANG_APPLY_GLOBAL_CONFIGURATION = objPhrases("LANG_APPLY_GLOBAL_CONFIGURATION").LangPhrase
        '10550 Template to notify Caller on Ticket Rejection
590:    LANG_TEMPLATE_NOTIFY_CALLER_ON_TICKET_REJECTION = objPhrases("LANG_TEMPLATE_NOTIFY_CALLER_ON_TICKET_REJECTION").LangPhrase
        '10560 When I receive support request
600:    LANG_WHEN_RECEIVED = objPhrases("LANG_WHEN_RECEIVED").LangPhrase
        '10570 When I send a reply from my Ticket
610:    LANG_WHEN_SENT = objPhrases("LANG_WHEN_SENT").LangPhrase
        '10570 When I send a reject reply from my Ticket
620:    LANG_WHEN_REJECTED = objPhrases("LANG_WHEN_REJECTED").LangPhrase
        '10590 Reject in workflow
630:    LANG_chkRejectWorkflow = objPhrases("LANG_chkRejectWorkflow").LangPhrase
        '10580 Mark as ...
640:    LANG_MARK_REJECTED = objPhrases("LANG_MARK_REJECTED").LangPhrase
        '10600 Notify caller of this 'First Response'
650:    LANG_chkNotifyCallerOnTicketRejection = objPhrases("LANG_chkNotifyCallerOnTicketRejection").LangPhrase
        '10610 My Name
660:    LANG_MY_NAME = objPhrases("LANG_MY_NAME").LangPhrase
        '10620 My Email
670:    LANG_MY_EMAIL = objPhrases("LANG_MY_EMAIL").LangPhrase
        '10630 To get your ID click on Settings -> Preferences -> Click on $ ($ my Name)
680:    LANG_MY_ID_NOTE = objPhrases("LANG_MY_ID_NOTE").LangPhrase
        '10640 Default SharePoint List for new empty Tickets
690:    LANG_DEFAULT_SP_LIST_FOR_NEW_EMPTY_TICKET = objPhrases("LANG_DEFAULT_SP_LIST_FOR_NEW_EMPTY_TICKET").LangPhrase
        '10650 When Replying to existing Ticket from 'My Tickets'
700:    LANG_WHEN_REPLYING_TO_EXISTING_TICKET_FROM_MY_TICKETS = objPhrases("LANG_WHEN_REPLYING_TO_EXISTING_TICKET_FROM_MY_TICKETS").LangPhrase
        '10660 Embed past conversations from Ticket into the reply (below original message)
710:    LANG_EMBED_PAST_CONVERSATIONS_FROM_TICKET_TO_REPLY = objPhrases("LANG_EMBED_PAST_CONVERSATIONS_FROM_TICKET_TO_REPLY").LangPhrase
        '10670 Retain Inline images from Tickets
720:    LANG_RETAIN_INLINE_IMAGES_FROM_TICKET_TO_REPLY = objPhrases("LANG_RETAIN_INLINE_IMAGES_FROM_TICKET_TO_REPLY").LangPhrase
        '10670 Retain Other attachments from Tickets
730:    LANG_RETAIN_OTHER_ATTACHMENTS_FROM_TICKET_TO_REPLY = objPhrases("LANG_RETAIN_OTHER_ATTACHMENTS_FROM_TICKET_TO_REPLY").LangPhrase
        '10690 Choose upgrade options on individual workstations
740:    LANG_CHOOSE_UPGRADE_OPTION_ON_WORKSTATIONS = objPhrases("LANG_CHOOSE_UPGRADE_OPTION_ON_WORKSTATIONS").LangPhrase
        '10700 Automatically check for new version at Outlook startup
750:    LANG_AUTO_CHECK_NEW_VERSION_FROM_WWW = objPhrases("LANG_AUTO_CHECK_NEW_VERSION_FROM_WWW").LangPhrase
        '10710 Controlled Upgrade
760:    LANG_CONTROLLED_UPGRADE = objPhrases("LANG_CONTROLLED_UPGRADE").LangPhrase
        '10720 Specify the network path from where the new version can be upgraded at start-up
770:    LANG_SPECIFY_NETWORK_PATH_UPGRADE = objPhrases("LANG_SPECIFY_NETWORK_PATH_UPGRADE").LangPhrase
        '10730 (The network path will automatically check for version as AMTS81.exe, AMTS81_x64.exe, AMTS82.exe, AMTS82_x64.exe, etc.)
780:    LANG_NETWORK_PATH_UPGRADE_NOTE = objPhrases("LANG_NETWORK_PATH_UPGRADE_NOTE").LangPhrase
        '10740 Display Message on New Version
790:    LANG_DISPLAY_MESSAGE_ON_NEW_VERSION = objPhrases("LANG_DISPLAY_MESSAGE_ON_NEW_VERSION").LangPhrase
        '10750  Automatic Upgrade
800:    LANG_AUTOMATIC_UPGRADE = objPhrases("LANG_AUTOMATIC_UPGRADE").LangPhrase
        '10760  Check Update
810:    LANG_CHECK_UPDATE = objPhrases("LANG_CHECK_UPDATE").LangPhrase
        '10770 Auto Email Tracking
820:    LANG_AUTO_EMAIL_TRACKING = objPhrases("LANG_AUTO_EMAIL_TRACKING").LangPhrase
        '10780 'Subject: Notify caller on new Ticket
830:    LANG_SUBJECT_NOTIFY_CALLER_ON_NEW_TICKET = objPhrases("LANG_SUBJECT_NOTIFY_CALLER_ON_NEW_TICKET").LangPhrase
        '10790 Subject: Notify Caller on Ticket Resolution
840:    LANG_SUBJECT_NOTIFY_CALLER_ON_TICKET_RESOLUTION = objPhrases("LANG_SUBJECT_NOTIFY_CALLER_ON_TICKET_RESOLUTION").LangPhrase
        '10800 Subject: Notify Caller on Ticket Rejection
850:    LANG_SUBJECT_NOTIFY_CALLER_ON_TICKET_REJECTION = objPhrases("LANG_SUBJECT_NOTIFY_CALLER_ON_TICKET_REJECTION").LangPhrase
        '10810 Subject: Notify Technician on Assignment
860:    LANG_SUBJECT_NOTIFY_TECHNICIAN_ON_TICKET_ASSIGNMENT = objPhrases("LANG_SUBJECT_NOTIFY_TECHNICIAN_ON_TICKET_ASSIGNMENT").LangPhrase
        '10820 Subject: Notify Technician on Reply Received
870:    LANG_SUBJECT_NOTIFY_TECHNICIAN_ON_REPLY_RECEIVED = objPhrases("LANG_SUBJECT_NOTIFY_TECHNICIAN_ON_REPLY_RECEIVED").LangPhrase
        '10830 Subject: Notify Technician on Due Date Lapsed
880:    LANG_SUBJECT_NOTIFY_TECHNICIAN_ON_DUE_DATE_LAPSED = objPhrases("LANG_SUBJECT_NOTIFY_TECHNICIAN_ON_DUE_DATE_LAPSED").LangPhrase
        '10840 Subject: Notify Technician on Ticket Reopening
890:    LANG_SUBJECT_NOTIFY_TECHNICIAN_ON_TICKET_REOPENING = objPhrases("LANG_SUBJECT_NOTIFY_TECHNICIAN_ON_TICKET_REOPENING").LangPhrase
        '10850 Subject: Notify Technician on Respond Date Passed
900:    LANG_SUBJECT_NOTIFY_TECHNICIAN_ON_RESPOND_DATE_LAPSED = objPhrases("LANG_SUBJECT_NOTIFY_TECHNICIAN_ON_RESPOND_DATE_LAPSED").LangPhrase
        '10880 Subject: Notify All Technicians on new Knowledge Base publication
910:    LANG_SUBJECT_NOTIFY_ALL_TECHNICIANS_ON_KB_PUBLICATION = objPhrases("LANG_SUBJECT_NOTIFY_ALL_TECHNICIANS_ON_KB_PUBLICATION").LangPhrase
        '10890 Subject: Notify Supervisors on Ticket Rejection
920:    LANG_SUBJECT_NOTIFY_SUPERVISORS_ON_TICKET_REJECTION = objPhrases("LANG_SUBJECT_NOTIFY_SUPERVISORS_ON_TICKET_REJECTION").LangPhrase
        '10900 Subject: Notify Supervisors on Ticket Assignment
930:    LANG_SUBJECT_NOTIFY_SUPERVISORS_ON_TICKET_ASSIGNMENT = objPhrases("LANG_SUBJECT_NOTIFY_SUPERVISORS_ON_TICKET_ASSIGNMENT").LangPhrase
        '10910 Subject: Notify Supervisors on Ticket Reopening
940:    LANG_SUBJECT_NOTIFY_SUPERVISORS_ON_TICKET_REOPENING = objPhrases("LANG_SUBJECT_NOTIFY_SUPERVISORS_ON_TICKET_REOPENING").LangPhrase
        '10920 Subject: Notify Supervisors on Reply Received
950:    LANG_SUBJECT_NOTIFY_SUPERVISORS_ON_REPLY_RECEIVED = objPhrases("LANG_SUBJECT_NOTIFY_SUPERVISORS_ON_REPLY_RECEIVED").LangPhrase
        '10930 Subject: Notify Supervisors on Ticket Completion
960:    LANG_SUBJECT_NOTIFY_SUPERVISORS_ON_TICKET_COMPLETION = objPhrases("LANG_SUBJECT_NOTIFY_SUPERVISORS_ON_TICKET_COMPLETION").LangPhrase
        '10940 Subject: Supervisor alert based on SLA for respond Date breach
970:    LANG_SUBJECT_NOTIFY_SUPERVISORS_ON_SLA_BREACH_RESPONSE_TIME = objPhrases("LANG_SUBJECT_NOTIFY_SUPERVISORS_ON_SLA_BREACH_RESPONSE_TIME").LangPhrase
        '10950 Subject: Supervisor alert based on SLA for Due Date breach
980:    LANG_SUBJECT_NOTIFY_SUPERVISORS_ON_SLA_BREACH_DUE_TIME = objPhrases("LANG_SUBJECT_NOTIFY_SUPERVISORS_ON_SLA_BREACH_DUE_TIME").LangPhrase
        '10960 My Settings
990:    LANG_MY_SETTINGS = objPhrases("LANG_MY_SETTINGS").LangPhrase
        '10070 Subject: Notify Stakeholders on Ticket Completion
1000:   LANG_SUBJECT_NOTIFY_STAKEHOLDERS_ON_TICKET_COMPLETION = objPhrases("LANG_SUBJECT_NOTIFY_STAKEHOLDERS_ON_TICKET_COMPLETION").LangPhrase
        '10980 Subject: Notify Stakeholders on Respond Date Passed
1010:   LANG_SUBJECT_NOTIFY_STAKEHOLDERS_ON_RESPOND_DATE_LAPSED = objPhrases("LANG_SUBJECT_NOTIFY_STAKEHOLDERS_ON_RESPOND_DATE_LAPSED").LangPhrase
        '10990 Subject: Notify Stakeholders on new Ticket
1020:   LANG_SUBJECT_NOTIFY_STAKEHOLDERS_ON_NEW_TICKET = objPhrases("LANG_SUBJECT_NOTIFY_STAKEHOLDERS_ON_NEW_TICKET").LangPhrase
        '11000 Subject: Notify Stakeholders on Due Date Passed
1030:   LANG_SUBJECT_NOTIFY_STAKEHOLDERS_ON_DUE_DATE_LAPSED = objPhrases("LANG_SUBJECT_NOTIFY_STAKEHOLDERS_ON_DUE_DATE_LAPSED").LangPhrase
        '11010 Template For Supervisor on Assignment
1040:   LANG_TEMPLATE_NOTIFY_SUPERVISORS_ON_ASSIGNMENT = objPhrases("LANG_TEMPLATE_NOTIFY_SUPERVISORS_ON_ASSIGNMENT").LangPhrase
        '11020 Template to notify Supervisors on Reply Received
1050:   LANG_TEMPLATE_NOTIFY_SUPERVISORS_ON_REPLY_RECEIVED = objPhrases("LANG_TEMPLATE_NOTIFY_SUPERVISORS_ON_REPLY_RECEIVED").LangPhrase
        '11030 Template to notify Technician on Respond Date Lapsed
1060:   LANG_TEMPLATE_NOTIFY_TECHNICIAN_ON_RESPONSE_DATE_LAPSED = objPhrases("LANG_TEMPLATE_NOTIFY_TECHNICIAN_ON_RESPONSE_DATE_LAPSED").LangPhrase
        '11040 Template to notify Supervisors on Reopening
1070:   LANG_TEMPLATE_NOTIFY_SUPERVISORS_ON_REOPENING = objPhrases("LANG_TEMPLATE_NOTIFY_SUPERVISORS_ON_REOPENING").LangPhrase
        '11050 Template to notify supervisor of Tickets in SLA where Due Date Lapses
1080:   LANG_TEMPLATE_NOTIFY_SUPERVISORS_ON_SLA_BREACH_DUE_TIME = objPhrases("LANG_TEMPLATE_NOTIFY_SUPERVISORS_ON_SLA_BREACH_DUE_TIME").LangPhrase
        '11060 Template to notify supervisor of Tickets in SLA where Response Date Lapses
1090:   LANG_TEMPLATE_NOTIFY_SUPERVISORS_ON_SLA_BREACH_RESPONSE_TIME = objPhrases("LANG_TEMPLATE_NOTIFY_SUPERVISORS_ON_SLA_BREACH_RESPONSE_TIME").LangPhrase
        '11070 Template to notify Supervisors on Ticket Rejection
1100:   LANG_TEMPLATE_NOTIFY_SUPERVISORS_ON_TICKET_REJECTION = objPhrases("LANG_TEMPLATE_NOTIFY_SUPERVISORS_ON_TICKET_REJECTION").LangPhrase
        '11080 Template to notify Supervisors on Ticket Completion
1110:   LANG_TEMPLATE_NOTIFY_SUPERVISORS_ON_TICKET_RESOLVED = objPhrases("LANG_TEMPLATE_NOTIFY_SUPERVISORS_ON_TICKET_RESOLVED").LangPhrase
        '11090 Template to notify StakeHolders on Respond Date Lapsed
1120:   LANG_TEMPLATE_NOTIFY_STAKEHOLDERS_ON_RESPONSE_DATE_LAPSED = objPhrases("LANG_TEMPLATE_NOTIFY_STAKEHOLDERS_ON_RESPONSE_DATE_LAPSED").LangPhrase
        '11100 Template to notify StakeHolders on Due Date Lapsed
1130:   LANG_TEMPLATE_NOTIFY_STAKEHOLDERS_ON_DUE_DATE_LAPSED = objPhrases("LANG_TEMPLATE_NOTIFY_STAKEHOLDERS_ON_DUE_DATE_LAPSED").LangPhrase
        '11110 Template to notify StakeHolders on New Ticket
1140:   LANG_TEMPLATE_NOTIFY_STAKEHOLDERS_ON_NEW_TICKET = objPhrases("LANG_TEMPLATE_NOTIFY_STAKEHOLDERS_ON_NEW_TICKET").LangPhrase
        '11120 Template to notify StakeHolders on Ticket Completion
1150:   LANG_TEMPLATE_NOTIFY_STAKEHOLDERS_ON_TICKET_COMPLETION = objPhrases("LANG_TEMPLATE_NOTIFY_STAKEHOLDERS_ON_TICKET_COMPLETION").LangPhrase
        '11130 Template to notify all Technicians on new Knowledge Base Publication
1160:   LANG_TEMPLATE_NOTIFY_ALL_TECHNICIANS_ON_NEW_KB_PUBLICATION = objPhrases("LANG_TEMPLATE_NOTIFY_ALL_TECHNICIANS_ON_NEW_KB_PUBLICATION").LangPhrase
        '11140 Upgrade
1170:   LANG_UPGRADE = objPhrases("LANG_UPGRADE").LangPhrase
        '11150 Publish
1180:   LANG_PUBLISH = objPhrases("LANG_PUBLISH").LangPhrase
        '11160 Edit Solution
1190:   LANG_EDIT_SOLUTION = objPhrases("LANG_EDIT_SOLUTION").LangPhrase
        '11170 Save Draft
1200:   LANG_SAVE_DRAFT = objPhrases("LANG_SAVE_DRAFT").LangPhrase
        '11180 Delete Ticket
1210:   LANG_DELETE_TICKET = objPhrases("LANG_DELETE_TICKET").LangPhrase
        '11190 Reject
1220:   LANG_REJECT = objPhrases("LANG_REJECT").LangPhrase
        '11200 Completed
1230:   LANG_COMPLETED = objPhrases("LANG_COMPLETED").LangPhrase
        '11210 'Apply Default
1240:   LANG_APPLY_DEFAULT = objPhrases("LANG_APPLY_DEFAULT").LangPhrase
        '11220 Address
1250:   LANG_ADDRESS = objPhrases("LANG_ADDRESS").LangPhrase
        '11230 Completed On
1260:   LANG_COMPLETED_ON = objPhrases("LANG_COMPLETED_ON").LangPhrase
        '11240 Modified By
1270:   LANG_MODIFIED_BY = objPhrases("LANG_MODIFIED_BY").LangPhrase
        '11250 Author
1280:   LANG_AUTHOR = objPhrases("LANG_AUTHOR").LangPhrase
        '11260 First Response
1290:   LANG_FIRST_RESPONSE = objPhrases("LANG_FIRST_RESPONSE").LangPhrase
        '11270 Pick From
1300:   LANG_PICK_FROM = objPhrases("LANG_PICK_FROM").LangPhrase
        '11280 Assignment
1310:   LANG_ASSIGNMENT = objPhrases("LANG_ASSIGNMENT").LangPhrase
        '11290 Issue Information
1320:   LANG_ISSUE_INFO = objPhrases("LANG_ISSUE_INFO").LangPhrase
        '11300 Show Related Issues Based on
1330:   LANG_SHOW_RELATED_ISSUES_BASED_ON = objPhrases("LANG_SHOW_RELATED_ISSUES_BASED_ON").LangPhrase
        '11310 Reply this KB to Caller
1340:   LANG_REPLY_THIS_KB_TO_CALLER = objPhrases("LANG_REPLY_THIS_KB_TO_CALLER").LangPhrase
        '11320 Update Issue
1350:   LANG_UPDATE_ISSUE = objPhrases("LANG_UPDATE_ISSUE").LangPhrase
        '11330 Template to reply to technician
1360:   LANG_TEMPLATE_REPLY_TO_TECHNICIAN = objPhrases("LANG_TEMPLATE_REPLY_TO_TECHNICIAN").LangPhrase
        '11340 Supervisor's Breach Notifications
1370:   LANG_SUPERVISORS_BREACH_NOTIFICATIONS = objPhrases("LANG_SUPERVISORS_BREACH_NOTIFICATIONS").LangPhrase
        '11350 Use Supervisors specific to other Technicians for SLA breach notifications
1380:   LANG_USE_SUPERVISORS_SPECIFIC_EACH_TECH = objPhrases("LANG_USE_SUPERVISORS_SPECIFIC_EACH_TECH").LangPhrase
        '11360 Select a Supervisor
1390:   LANG_SELECT_A_SUPERVISOR = objPhrases("LANG_SELECT_A_SUPERVISOR").LangPhrase
        '11370 Supervisor's List
1400:   LANG_SUPERVISORS_LIST = objPhrases("LANG_SUPERVISORS_LIST").LangPhrase
        '11380 Start day must be before End Date
1410:   LANG_START_DAY_BEFORE_END_DATE = objPhrases("LANG_START_DAY_BEFORE_END_DATE").LangPhrase
        '11390 Start Hour must be before End Hour of same day
1420:   LANG_START_HOUR_BEFORE_END_HOUR = objPhrases("LANG_START_HOUR_BEFORE_END_HOUR").LangPhrase
        '11400 Service Level
1430:   LANG_SERVICE_LEVEL = objPhrases("LANG_SERVICE_LEVEL").LangPhrase
        '11410 Use Common Supervisors List for all the Technicians and skip Supervisor mapping
1440:   LANG_USE_COMMON_SUPERVISORS = objPhrases("LANG_USE_COMMON_SUPERVISORS").LangPhrase
        '11420 No SharePoint Lists configured yet for the Team. Only Admin Users can Add New List and setup Mapping.
1450:   LANG_NO_SHAREPOINT_LISTS_CONFIGURED_YET_FOR_ADMIN = objPhrases("LANG_NO_SHAREPOINT_LISTS_CONFIGURED_YET_FOR_ADMIN").LangPhrase
        '11430 No KB SharePoint List configured yet,
1460:   LANG_NO_KB_SHAREPOINT_LIST_CONFIGURED_YET = objPhrases("LANG_NO_KB_SHAREPOINT_LIST_CONFIGURED_YET").LangPhrase
        '11440 No KB SharePoint List configured yet,
1470:   LANG_NO_KB_SHAREPOINT_LIST_CONFIGURED_YET_FOR_ADMIN = objPhrases("LANG_NO_KB_SHAREPOINT_LIST_CONFIGURED_YET_FOR_ADMIN").LangPhrase
        '11450 Reset References from Mail
1480:   LANG_RESET_REFERENCES_FROM_MAIL = objPhrases("LANG_RESET_REFERENCES_FROM_MAIL").LangPhrase
        '11460 'Removed successfully from SharePoint
1490:   LANG_UNTAG_REFERENCES_FROM_EMAIL = objPhrases("LANG_UNTAG_REFERENCES_FROM_EMAIL").LangPhrase
        '11470 Removed successfully from SharePoint
1500:   LANG_UNTAG_REFERENCES_FROM_EMAILS = objPhrases("LANG_UNTAG_REFERENCES_FROM_EMAILS").LangPhrase
        '11480 Cached credential reset
1510:   LANG_CACHED_CREDENTIAL_RESET = objPhrases("LANG_CACHED_CREDENTIAL_RESET").LangPhrase
        '11490 No configured lists yet. Click 'Setup Settings List' to configure the settings list first
1520:   LANG_NO_CONFIGURED_LISTS_FOR_AUTOMATION = objPhrases("LANG_NO_CONFIGURED_LISTS_FOR_AUTOMATION").LangPhrase
1530:   LANG_WARNING_TICKET_RAISED_ALREADY_FROM_EMAIL = objPhrases("LANG_WARNING_TICKET_RAISED_ALREADY_FROM_EMAIL").LangPhrase
1540:   LANG_WARNING_SETUP_SETTINGS_LIST_FIRST = objPhrases("LANG_WARNING_SETUP_SETTINGS_LIST_FIRST").LangPhrase
1550:   LANG_TICKET_DRAFT_SAVED_INFO = objPhrases("LANG_TICKET_DRAFT_SAVED_INFO").LangPhrase
1560:   LANG_TICKET_DRAFT_SAVED_INFO2 = objPhrases("LANG_TICKET_DRAFT_SAVED_INFO2").LangPhrase
1570:   LANG_KB_DRAFT_SAVED_INFO = objPhrases("LANG_KB_DRAFT_SAVED_INFO").LangPhrase
1580:   LANG_KB_DRAFT_SAVED_INFO2 = objPhrases("LANG_KB_DRAFT_SAVED_INFO2").LangPhrase
        '11500 Feature Work after Ticket is raised
1590:   LANG_FEATURE_WORK_AFTER_TICKET_RAISED = objPhrases("LANG_FEATURE_WORK_AFTER_TICKET_RAISED").LangPhrase
        '11510 Ticket selected. Hit Continue to proceed with Ticket operation.
1600:   LANG_TICKET_SELECTED_CONTINUE = objPhrases("LANG_TICKET_SELECTED_CONTINUE").LangPhrase
        '11520 Sure you want to mark the selected Ticket(s) as complete?
1610:   LANG_CONFIRMATION_TICKETS_MARK_COMPLETE = objPhrases("LANG_CONFIRMATION_TICKETS_MARK_COMPLETE").LangPhrase
        '11530 Sure you want to reject the selected Ticket(s)?
1620:   LANG_CONFIRMATION_TICKETS_REJECT = objPhrases("LANG_CONFIRMATION_TICKETS_REJECT").LangPhrase
        '11540 Sure you want to re-open the selected Ticket(s)?
1630:   LANG_CONFIRMATION_TICKETS_REOPEN = objPhrases("LANG_CONFIRMATION_TICKETS_REOPEN").LangPhrase
        '11550 Sure you want to delete the selected Ticket(s) from SharePoint?
1640:   LANG_CONFIRMATION_TICKETS_DELETE = objPhrases("LANG_CONFIRMATION_TICKETS_DELETE").LangPhrase
        '11560 Trial period Expired. if you wish to continue using the add-on for Outlook, you need to
1650:   LANG_TRIAL_OVER_REGISTER = objPhrases("LANG_TRIAL_OVER_REGISTER").LangPhrase
        '11570 Choose Folder where Tickets will be saved
1660:   LANG_CHOOSE_FOLDER_TO_SAVE_TICKETS = objPhrases("LANG_CHOOSE_FOLDER_TO_SAVE_TICKETS").LangPhrase
        '10680 Select a Ticket to continue
1670:   LANG_SELECT_A_TICKET_TO_CONTINUE = objPhrases("LANG_SELECT_A_TICKET_TO_CONTINUE").LangPhrase
        '11580 Sure you want to delete it from SharePoint?
1680:   LANG_CONFIRMATION_DELETE_KB_FORM = objPhrases("LANG_CONFIRMATION_DELETE_KB_FORM").LangPhrase
        '11590 Sure you want to delete it from SharePoint?
1690:   LANG_CONFIRMATION_DELETE_TICKET_FORM = objPhrases("LANG_CONFIRMATION_DELETE_TICKET_FORM").LangPhrase
        '11600 Warning: Let me modify will let you adjust the Ticket's property before it get saved again
        '11610 Warning: Let me modify will let you adjust the KB's property before it get saved again
1700:   LANG_LET_ME_MODIFY_ALERT = objPhrases("LANG_LET_ME_MODIFY_ALERT").LangPhrase
        '11611 Warning: Sure you want to mark the current Ticket as complete?
1710:   LANG_CONFIRM_TICKET_MARK_COMPLETE = objPhrases("LANG_CONFIRM_TICKET_MARK_COMPLETE").LangPhrase
        '11612 Warning: Sure you want to reject the current Ticket?
1720:   LANG_CONFIRM_TICK_REJECT = objPhrases("LANG_CONFIRM_TICK_REJECT").LangPhrase
1730:   LANG_GLOBAL_SETTINGS_REPOSITORY = objPhrases("LANG_GLOBAL_SETTINGS_REPOSITORY").LangPhrase
        '11613
1740:   LANG_LINK_SHAREPOINT_LISTS = objPhrases("LANG_LINK_SHAREPOINT_LISTS").LangPhrase
1750:   LANG_CUSTOMIZE_FIELDS_DROPDOWNS = objPhrases("LANG_CUSTOMIZE_FIELDS_DROPDOWNS").LangPhrase
1760:   LANG_CUSTOMIZE_SETTINGS = objPhrases("LANG_CUSTOMIZE_SETTINGS").LangPhrase
1770:   LANG_REPORTS_STATISTICS = objPhrases("LANG_REPORTS_STATISTICS").LangPhrase
1780:   LANG_CHECK_SUPPORT_SUBSCRIPTION = objPhrases("LANG_CHECK_SUPPORT_SUBSCRIPTION").LangPhrase
1790:   LANG_KNOWLEDGE_BASE = objPhrases("LANG_KNOWLEDGE_BASE").LangPhrase
        '11604 List all the Technicians assigned on Ticket and display the overall statistics
1800:   LANG_VIEW_TICKET_ASSIGNED_TO_DESC = objPhrases("LANG_VIEW_TICKET_ASSIGNED_TO_DESC").LangPhrase
        'Number of tickets per different Categories and Types
1810:   LANG_VIEW_TICKET_CATEGORIES_TYPES_DESC = objPhrases("LANG_VIEW_TICKET_CATEGORIES_TYPES_DESC").LangPhrase
        'Number of tickets for different Companies
1820:   LANG_VIEW_TICKET_COMPANIES_DESC = objPhrases("LANG_VIEW_TICKET_COMPANIES_DESC").LangPhrase
1830:   LANG_VIEW_TICKET_SLAS_DESC = objPhrases("LANG_VIEW_TICKET_SLAS_DESC").LangPhrase
        'List of different lists you are using to track your Tickets
1840:   LANG_VIEW_TICKET_SHAREPOINT_LISTS_DESC = objPhrases("LANG_VIEW_TICKET_SHAREPOINT_LISTS_DESC").LangPhrase
        'Sort Tickets based on Ticket ID
1850:   LANG_VIEW_TICKET_ID_DESC = objPhrases("LANG_VIEW_TICKET_ID_DESC").LangPhrase
1860:   LANG_VIEW_TICKET_STATUS_DESC = objPhrases("LANG_VIEW_TICKET_STATUS_DESC").LangPhrase
1870:   LANG_UPDATE_SLA_LIST_TO_SP_CONFIRMATION = objPhrases("LANG_UPDATE_SLA_LIST_TO_SP_CONFIRMATION").LangPhrase
        'List all the different users who published the Knowledge Base and # of KB published
1880:   LANG_VIEW_KB_AUTHORS_DESC = objPhrases("LANG_VIEW_KB_AUTHORS_DESC").LangPhrase
        'Number of Knowledge Base per different Categories and types
1890:   LANG_VIEW_KB_CATEGORIES_TYPES_DESC = objPhrases("LANG_VIEW_KB_CATEGORIES_TYPES_DESC").LangPhrase
        'Sort Knowledge Base based on ID
1900:   LANG_VIEW_KB_ID_DESC = objPhrases("LANG_VIEW_KB_ID_DESC").LangPhrase
1910:   LANG_DOMAIN_NOT_ALLOWED = objPhrases("LANG_DOMAIN_NOT_ALLOWED").LangPhrase
        '11650 Click to open an existing SharePoint List on your web browser
1920:   LANG_SITE_LIST_TT = objPhrases("LANG_SITE_LIST_TT").LangPhrase
        '11660 Generate a new KB
1930:   LANG_GENERATE_KB_TT = objPhrases("LANG_GENERATE_KB_TT").LangPhrase
        '11670 Save a copy in your local system for completing later
1940:   LANG_SAVE_DRAFT_TT = objPhrases("LANG_SAVE_DRAFT_TT").LangPhrase
        '11680 Delete the current Ticket
1950:   LANG_DELETE_TICKET_TT = objPhrases("LANG_DELETE_TICKET_TT").LangPhrase
        '11690 'Reject the current Ticket and save its property
1960:   LANG_REJECT_TT = objPhrases("LANG_REJECT_TT").LangPhrase
        '11700 score to reflect you are confident that the Ticket is completed satisfactorily
1970:   LANG_COMPLETED_TT = objPhrases("LANG_COMPLETED_TT").LangPhrase
        'Address all the Fields with Default Values
1980:   LANG_ADDRESS_TT = objPhrases("LANG_ADDRESS_TT").LangPhrase
        '11710 Time when the Ticket was flagged as 'COMPLETED'
1990:   LANG_COMPLETED_ON_TT = objPhrases("LANG_COMPLETED_ON_TT").LangPhrase
        '11720 Time when the Ticket was flagged as 'COMPLETED'
2000:   LANG_MODIFIED_BY_TT = objPhrases("LANG_MODIFIED_BY_TT").LangPhrase
        '11730 User who created this Ticket
2010:   LANG_AUTHOR_TT = objPhrases("LANG_AUTHOR_TT").LangPhrase
        '11740 Whether the given Technician or SP Group replied to the Caller/Sender
2020:   LANG_FIRST_RESPONSE_TT = objPhrases("LANG_FIRST_RESPONSE_TT").LangPhrase
        '11750 Use 'Pick from' to insert a pre-formatted text into the ticket. Add to use the type for future utilization
2030:   LANG_PICK_FROM_TT = objPhrases("LANG_PICK_FROM_TT").LangPhrase
        '11760 Specify the technician assignment based on first in - first out.
2040:   LANG_REPLY_THIS_KB_TO_CALLER_TT = objPhrases("LANG_REPLY_THIS_KB_TO_CALLER_TT").LangPhrase
        '11770 Update the new or related issues to SharePoint List
2050:   LANG_UPDATE_ISSUE_TT = objPhrases("LANG_UPDATE_ISSUE_TT").LangPhrase
        '11780  Create New Issue in SharePoint
2060:   LANG_RAISE_ISSUE_TT = objPhrases("LANG_RAISE_ISSUE_TT").LangPhrase
        '11790 Exit
2070:   LANG_EXIT_TT = objPhrases("LANG_EXIT_TT").LangPhrase
        '11800 Click to retrieve the technician's details associated in the ticket from SharePoint site
2080:   LANG_TECHNICIANS_TT = objPhrases("LANG_TECHNICIANS_TT").LangPhrase
        '11810 Retrieve the service level agreement from the SharePoint List.
2090:   LANG_SLA_TT = objPhrases("LANG_SLA_TT").LangPhrase
        '11820 Tap the icon to see a dialog to configure a variety of fields from the given SharePoint Server.
2100:   LANG_MOBILE_TT = objPhrases("LANG_MOBILE_TT").LangPhrase
        '11830 Technician who flagged this Ticket as completed
2110:   LANG_COMPLETED_BY_TT = objPhrases("LANG_COMPLETED_BY_TT").LangPhrase
        '11840 Modified Time stamp
2120:   LANG_MODIFIED_TT = objPhrases("LANG_MODIFIED_TT").LangPhrase
        '11850 Request receive date-time from the CALLER to the support operations
2130:   LANG_REQUEST_RECEIVED_TT = objPhrases("LANG_REQUEST_RECEIVED_TT").LangPhrase
        '11860 Ticket created date
2140:   LANG_CREATED_TT = objPhrases("LANG_CREATED_TT").LangPhrase
        '11870 Retrieve the service level agreement from the SharePoint List.
2150:   LANG_SERVICE_LEVEL_TT = objPhrases("LANG_SERVICE_LEVEL_TT").LangPhrase
        '11880 Response Date for the technician to the ticket
2160:   LANG_RESPONSE_DATE_TT = objPhrases("LANG_RESPONSE_DATE_TT").LangPhrase
        '11890 Importance, e.g. (1) High, (2) Normal and (3) Low
2170:   LANG_IMPORTANCE_TT = objPhrases("LANG_IMPORTANCE_TT").LangPhrase
        '11900 Total time spent to hadling this ticket
2180:   LANG_TOTAL_TT = objPhrases("LANG_TOTAL_TT").LangPhrase
        '11910 show time spent information in settings tab
2190:   LANG_SHOW_TT = objPhrases("LANG_SHOW_TT").LangPhrase
        '11920 Click on this icon to view the Ticket directly in your web browser
2200:   LANG_TICKET_ID_TT = objPhrases("LANG_TICKET_ID_TT").LangPhrase
        '11930 Choose technicians from SharePoint Contact Lists
2210:   LANG_CHOOSE_TECHS_FROM_SHAREPOINT_TT = objPhrases("LANG_CHOOSE_TECHS_FROM_SHAREPOINT_TT").LangPhrase
        '11940 Choose technicians from SharePoint Contact Lists
2220:   LANG_CHOOSE_TECHS_FROM_LIST_TT = objPhrases("LANG_CHOOSE_TECHS_FROM_LIST_TT").LangPhrase
        'Clears the selected technicians from earlier
2230:   LANG_CLEAR_SELECTED_TECHNICIANS_TT = objPhrases("LANG_CLEAR_SELECTED_TECHNICIANS_TT").LangPhrase
        'Clears all the selected technicians including Company contact
2240:   LANG_CLEAR_ALL_TECHNICIANS_TT = objPhrases("LANG_CLEAR_ALL_TECHNICIANS_TT").LangPhrase
        'Uncheck this option to disable Technician auto-notification
2250:   LANG_EMAIL_TECHNICIANS_TT = objPhrases("LANG_EMAIL_TECHNICIANS_TT").LangPhrase
        '11950 Schedule the technician appointment for this Ticket in your/their Calender
2260:   LANG_ADD_DUE_DATE_TO_TECH_CALENDER_TT = objPhrases("LANG_ADD_DUE_DATE_TO_TECH_CALENDER_TT").LangPhrase
        '11960  Automatically create a meeting for the technician Ticket
2270:   LANG_ADD_TASK_TO_TECH_CALENDER_TT = objPhrases("LANG_ADD_TASK_TO_TECH_CALENDER_TT").LangPhrase
        'Removes the technician's Response Date of the Ticket
2280:   LANG_CLEAR_RESPONSE_DATE_TT = objPhrases("LANG_CLEAR_RESPONSE_DATE_TT").LangPhrase
        'Removes the technician's Due Date of the Ticket and deletes from his/her calender
2290:   LANG_CLEAR_DUE_DATE_TT = objPhrases("LANG_CLEAR_DUE_DATE_TT").LangPhrase
        '11970 Choose Existing caller from SharePoint Contacts Lists
2300:   LANG_CHOOSE_CALLER_FROM_SHAREPOINT_TT = objPhrases("LANG_CHOOSE_CALLER_FROM_SHAREPOINT_TT").LangPhrase
        'Uncheck this option to disable caller auto-notification
2310:   LANG_EMAIL_CALLER_TT = objPhrases("LANG_EMAIL_CALLER_TT").LangPhrase
        '11980 Choose Category
2320:   LANG_CATEGORY_TT = objPhrases("LANG_CATEGORY_TT").LangPhrase
        'Choose Type
2330:   LANG_TYPE_TT = objPhrases("LANG_TYPE_TT").LangPhrase
        '11990 Convert this current Ticket to a new Knowledge Base
2340:   LANG_RAISE_KB_TT = objPhrases("LANG_RAISE_KB_TT").LangPhrase
        '12000 Update this Knowledge Base to SharePoint
2350:   LANG_UPDATE_KB_TT = objPhrases("LANG_UPDATE_KB_TT").LangPhrase
        '12010 Enables Editing of Solution Tab
2360:   LANG_EDIT_SOLUTION_TT = objPhrases("LANG_EDIT_SOLUTION_TT").LangPhrase
        '12020  Deletes the current form from the Knowledge Base Lists
2370:   LANG_DELETE_KB_TT = objPhrases("LANG_DELETE_KB_TT").LangPhrase
        '12030 Work Item number in the Knowledge Base for this form
2380:   LANG_KB_NUMBER_TT = objPhrases("LANG_KB_NUMBER_TT").LangPhrase
        '12040 SharePoint Lists is not configured for the Team. Only an Administrator can configure it in Admin
2390:   LANG_NOT_MAPPED_ADMIN_TT = objPhrases("LANG_NOT_MAPPED_ADMIN_TT").LangPhrase
        '12050 SharePoint Lists is not configured for the Team.
2400:   LANG_NOT_MAPPED_USER_TT = objPhrases("LANG_NOT_MAPPED_USER_TT").LangPhrase
        '12060 Knowledge Base Article
2410:   LANG_KB_ARTICLE = objPhrases("LANG_KB_ARTICLE").LangPhrase
2420:   LANG_lblResponseDateForNewTicket = objPhrases("LANG_lblResponseDateForNewTicket").LangPhrase
2430:   LANG_TOTAL_TICKETS = objPhrases("LANG_TOTAL_TICKETS").LangPhrase
2440:   LANG_SUMMARY = objPhrases("LANG_SUMMARY").LangPhrase
2450:   LANG_COUNT = objPhrases("LANG_COUNT").LangPhrase
2460:   LANG_ALL = objPhrases("LANG_ALL").LangPhrase
2470:   LANG_CALLERS = objPhrases("LANG_CALLERS").LangPhrase
2480:   LANG_TECHNICIANS = objPhrases("LANG_TECHNICIANS").LangPhrase
2490:   LANG_SUPERVISORS = objPhrases("LANG_SUPERVISORS").LangPhrase
2500:   LANG_STAKEHOLDERS = objPhrases("LANG_STAKEHOLDERS").LangPhrase
2510:   LANG_SLA_BREACH_DUE_TIME = objPhrases("LANG_SLA_BREACH_DUE_TIME").LangPhrase
2520:   LANG_SLA_BREACH_RESPONSE_TIME = objPhrases("LANG_SLA_BREACH_RESPONSE_TIME").LangPhrase
2530:   LANG_TOTAL_COST = objPhrases("LANG_TOTAL_COST").LangPhrase
2540:   LANG_ALL_PERIODS = objPhrases("LANG_ALL_PERIODS").LangPhrase
2550:   LANG_DAY = objPhrases("LANG_DAY").LangPhrase
2560:   LANG_MINUTE = objPhrases("LANG_MINUTE").LangPhrase
2570:   LANG_CREATED = objPhrases("LANG_CREATED").LangPhrase
2580:   LANG_MODIFIED = objPhrases("LANG_MODIFIED").LangPhrase
2590:   LANG_DUE_TIME_LAPSE = objPhrases("LANG_DUE_TIME_LAPSE").LangPhrase
2600:   LANG_RESPONSE_TIME_LAPSE = objPhrases("LANG_RESPONSE_TIME_LAPSE").LangPhrase
        '12070 Tickets Unassigned
2610:   LANG_TICKETS_UNASSIGNED = objPhrases("LANG_TICKETS_UNASSIGNED").LangPhrase
        '12080 Tickets lapsed in Due Time
2620:   LANG_TICKETS_LAPSED_DUE_TIME = objPhrases("LANG_TICKETS_LAPSED_DUE_TIME").LangPhrase
        '12090  Tickets lapsed in Response Time
2630:   LANG_TICKETS_LAPSED_RESPONSE_TIME = objPhrases("LANG_TICKETS_LAPSED_RESPONSE_TIME").LangPhrase
        '12100  Tickets where SLA is in breach of Due Date
2640:   LANG_TICKETS_SLA_BREACH_DUE_DATE = objPhrases("LANG_TICKETS_SLA_BREACH_DUE_DATE").LangPhrase
        '12110 Tickets where SLA is in breach of Response Date
2650:   LANG_TICKETS_SLA_BREACH_RESPONSE_DATE = objPhrases("LANG_TICKETS_SLA_BREACH_RESPONSE_DATE").LangPhrase
        '12120 Tickets with No Due Date
2660:   LANG_TICKETS_WITH_NO_DUE_DATE = objPhrases("LANG_TICKETS_WITH_NO_DUE_DATE").LangPhrase
        '12130 Tickets with No Response Date
2670:   LANG_TICKETS_WITH_NO_RESPONSE_DATE = objPhrases("LANG_TICKETS_WITH_NO_RESPONSE_DATE").LangPhrase
        '12140 Tickets with No SLA associated
2680:   LANG_TICKETS_WITH_NO_SLA = objPhrases("LANG_TICKETS_WITH_NO_SLA").LangPhrase
        '12150 Tickets with No Caller associated
2690:   LANG_TICKETS_WITH_NO_CALLER = objPhrases("LANG_TICKETS_WITH_NO_CALLER").LangPhrase
2700:   LANG_TICKETS_RESPONSE = objPhrases("LANG_TICKETS_RESPONSE").LangPhrase
2710:   LANG_ANY = objPhrases("LANG_ANY").LangPhrase
2720:   LANG_ANY_TICKETS = objPhrases("LANG_ANY_TICKETS").LangPhrase
2730:   LANG_TICKETS_REJECTED = objPhrases("LANG_TICKETS_REJECTED").LangPhrase
2740:   LANG_QUESTION = objPhrases("LANG_QUESTION").LangPhrase
2750:   LANG_ANSWER = objPhrases("LANG_ANSWER").LangPhrase
2760:   LANG_FIRST_RESPONSE_TIME = objPhrases("LANG_FIRST_RESPONSE_TIME").LangPhrase
2770:   LANG_REQUEST_RECEIVED = objPhrases("LANG_REQUEST_RECEIVED").LangPhrase
2780:   LANG_RESPONSE_DATE = objPhrases("LANG_RESPONSE_DATE").LangPhrase
        '12170 Select To Insert
2790:   LANG_SELECT_TO_INSERT = objPhrases("LANG_SELECT_TO_INSERT").LangPhrase
2800:   LANG_SEARCH_RESULTS = objPhrases("LANG_SEARCH_RESULTS").LangPhrase
2810:   LANG_ONGOING = objPhrases("LANG_ONGOING").LangPhrase
2820:   LANG_COMPLETED_BY = objPhrases("LANG_COMPLETED_BY").LangPhrase
2830:   LANG_REJECTED = objPhrases("LANG_REJECTED").LangPhrase
2840:   LANG_CALLER_MOBILE = objPhrases("LANG_CALLER_MOBILE").LangPhrase
2850:   LANG_CALLER_ADDRESS = objPhrases("LANG_CALLER_ADDRESS").LangPhrase
2860:   LANG_IMPORTANCE = objPhrases("LANG_IMPORTANCE").LangPhrase
2870:   LANG_CALLER_COMPANY = objPhrases("LANG_CALLER_COMPANY").LangPhrase
2880:   LANG_CALLER_PHONE = objPhrases("LANG_CALLER_PHONE").LangPhrase
2890:   LANG_PROBLEM_STATUS = objPhrases("LANG_PROBLEM_STATUS").LangPhrase
2900:   LANG_CALLER_EMAIL = objPhrases("LANG_CALLER_EMAIL").LangPhrase
2910:   LANG_RESOLVED_DATE = objPhrases("LANG_RESOLVED_DATE").LangPhrase
2920:   LANG_ASSIGN_TO = objPhrases("LANG_ASSIGN_TO").LangPhrase
        '12180 Choose Outlook Fields to Map to corresponding Ticket fields for auto-creation of this new Ticket
2930:   LANG_CHOOSE_OUTLOOK_FIELDS = objPhrases("LANG_CHOOSE_OUTLOOK_FIELDS").LangPhrase
        '12190 Choose Outlook Fields to Map to corresponding Ticket fields for auto-creation of this new Ticket
2940:   LANG_CHOOSE_FIELDS_FOR_AUTO_CREATION_IN_SP = objPhrases("LANG_CHOOSE_FIELDS_FOR_AUTO_CREATION_IN_SP").LangPhrase
2950:   LANG_CALLER_NAME = objPhrases("LANG_CALLER_NAME").LangPhrase
2960:   LANG_PROBLEM_CATEGORY = objPhrases("LANG_PROBLEM_CATEGORY").LangPhrase
2970:   LANG_PROBLEM_TYPE = objPhrases("LANG_PROBLEM_TYPE").LangPhrase
2980:   LANG_ISSUE_CONVERSATION = objPhrases("LANG_ISSUE_CONVERSATION").LangPhrase
2990:   LANG_LOGIN = objPhrases("LANG_LOGIN").LangPhrase
3000:   LANG_MOBILE = objPhrases("LANG_MOBILE").LangPhrase
3010:   LANG_DEPARTMENT = objPhrases("LANG_DEPARTMENT").LangPhrase
3020:   LANG_SITE_ADMIN = objPhrases("LANG_SITE_ADMIN").LangPhrase
3030:   LANG_IMPORT_FROM_SHAREPOINT = objPhrases("LANG_IMPORT_FROM_SHAREPOINT").LangPhrase
3040:   LANG_CHOOSE_USERS_FROM_SHAREPOINT_TO_IMPORT = objPhrases("LANG_CHOOSE_USERS_FROM_SHAREPOINT_TO_IMPORT").LangPhrase
3050:   LANG_SELECT_ALL = objPhrases("LANG_SELECT_ALL").LangPhrase
3060:   LANG_RELATED_KBS = objPhrases("LANG_RELATED_KBS").LangPhrase
3070:   LANG_RELATED_ISSUES = objPhrases("LANG_RELATED_ISSUES").LangPhrase
3080:   LANG_NOT_MAPPED = objPhrases("LANG_NOT_MAPPED").LangPhrase
3090:   LANG_APPLY_SLA_CONFIRMATION = objPhrases("LANG_APPLY_SLA_CONFIRMATION").LangPhrase
3100:   LANG_RAISE_ISSUE = objPhrases("LANG_RAISE_ISSUE").LangPhrase
3110:   LANG_LOW = objPhrases("LANG_LOW").LangPhrase
3120:   LANG_NORMAL = objPhrases("LANG_NORMAL").LangPhrase
3130:   LANG_HIGH = objPhrases("LANG_HIGH").LangPhrase
3140:   LANG_chkNotifySupervisorsOnTicketCompletion = objPhrases("LANG_chkNotifySupervisorsOnTicketCompletion").LangPhrase
3150:   LANG_chkNotifySupervisorsOnTicketRejection = objPhrases("LANG_chkNotifySupervisorsOnTicketRejection").LangPhrase
3160:   LANG_chkNotifySupervisorsWhenAssigned = objPhrases("LANG_chkNotifySupervisorsWhenAssigned").LangPhrase
3170:   LANG_chkNotifySupervisorsOnTicketReopening = objPhrases("LANG_chkNotifySupervisorsOnTicketReopening").LangPhrase
3180:   LANG_chkNotifySupervisorsReplyReceived = objPhrases("LANG_chkNotifySupervisorsReplyReceived").LangPhrase
3190:   LANG_chkNotifySupervisorsOnSLABreachDueDate = objPhrases("LANG_chkNotifySupervisorsOnSLABreachDueDate").LangPhrase
3200:   LANG_chkNotifyTechnicianOnRespondDateLapsed = objPhrases("LANG_chkNotifyTechnicianOnRespondDateLapsed").LangPhrase
3210:   LANG_chkNotifySupervisorsOnSLABreachRespondDate = objPhrases("LANG_chkNotifySupervisorsOnSLABreachRespondDate").LangPhrase
3220:   LANG_chNotifyTechniciansOnNewKB = objPhrases("LANG_chNotifyTechniciansOnNewKB").LangPhrase
3230:   LANG_gbRespondDateLapseCheckBasedOn = objPhrases("LANG_gbRespondDateLapseCheckBasedOn").LangPhrase
3240:   LANG_gbDueDateLapseCheckBasedOn = objPhrases("LANG_gbDueDateLapseCheckBasedOn").LangPhrase
3250:   LANG_ON_LAPSE = objPhrases("LANG_ON_LAPSE").LangPhrase
3260:   LANG_ABOUT_TO_LAPSE_IN = objPhrases("LANG_ABOUT_TO_LAPSE_IN").LangPhrase
3270:   LANG_chkNotifyStakeHoldersOnRespondDateLapse = objPhrases("LANG_chkNotifyStakeHoldersOnRespondDateLapse").LangPhrase
3280:   LANG_chkNotifyStakeHoldersOnTicketCompletion = objPhrases("LANG_chkNotifyStakeHoldersOnTicketCompletion").LangPhrase
3290:   LANG_lblLogoYourOwn = objPhrases("LANG_lblLogoYourOwn").LangPhrase
3300:   LANG_lblSelectLogoImage = objPhrases("LANG_lblSelectLogoImage").LangPhrase
3310:   LANG_lblLogoCurrentImage = objPhrases("LANG_lblLogoCurrentImage").LangPhrase
3320:   LANG_GROUP_ALERTS = objPhrases("LANG_GROUP_ALERTS").LangPhrase
3330:   LANG_FORM = objPhrases("LANG_FORM").LangPhrase
3340:   LANG_lblMultipleTicketsPreFilling = objPhrases("LANG_lblMultipleTicketsPreFilling").LangPhrase
3350:   LANG_lblMultipleTicketsPreFillingNOTE = objPhrases("LANG_lblMultipleTicketsPreFillingNOTE").LangPhrase
3360:   LANG_chkAllowHelpdeskActionOnMultipleTickets = objPhrases("LANG_chkAllowHelpdeskActionOnMultipleTickets").LangPhrase
3370:   LANG_chkAutoAssignTechsProblem = objPhrases("LANG_chkAutoAssignTechsProblem").LangPhrase
3380:   LANG_chkAutoAssignTechsCompany = objPhrases("LANG_chkAutoAssignTechsCompany").LangPhrase
3390:   LANG_chkProcessTicketsEmailsOnlyFromDomainsList = objPhrases("LANG_chkProcessTicketsEmailsOnlyFromDomainsList").LangPhrase
3400:   LANG_chkEnableCallersSharePointContactList = objPhrases("LANG_chkEnableCallersSharePointContactList").LangPhrase
3410:   LANG_chkAutoSaveCallersInSharePointContactsList = objPhrases("LANG_chkAutoSaveCallersInSharePointContactsList").LangPhrase
3420:   LANG_GROUP_BY = objPhrases("LANG_GROUP_BY").LangPhrase
3430:   LANG_SCOPE = objPhrases("LANG_SCOPE").LangPhrase
3440:   LANG_ALL_TICKETS = objPhrases("LANG_ALL_TICKETS").LangPhrase
3450:   LANG_OPEN_DURATION = objPhrases("LANG_OPEN_DURATION").LangPhrase
3460:   LANG_RESOLUTION_DURATION = objPhrases("LANG_RESOLUTION_DURATION").LangPhrase
3470:   LANG_RESPONSE_DURATION = objPhrases("LANG_RESPONSE_DURATION").LangPhrase
3480:   LANG_RAISE_DURATION = objPhrases("LANG_RAISE_DURATION").LangPhrase
3490:   LANG_BREACH_DURATION = objPhrases("LANG_BREACH_DURATION").LangPhrase
3500:   LANG_CHOOSE_COLUMNS_TO_DISPLAY = objPhrases("LANG_CHOOSE_COLUMNS_TO_DISPLAY").LangPhrase
3510:   LANG_PRINT = objPhrases("LANG_PRINT").LangPhrase
3520:   LANG_EXPORT_TO_FILE = objPhrases("LANG_EXPORT_TO_FILE").LangPhrase
3530:   LANG_CUSTOM_LISTS_PARENT_CHILD = objPhrases("LANG_CUSTOM_LISTS_PARENT_CHILD").LangPhrase
3540:   LANG_PRIORITY = objPhrases("LANG_PRIORITY").LangPhrase
3550:   LANG_RESPONSE_TIME = objPhrases("LANG_RESPONSE_TIME").LangPhrase
3560:   LANG_DUE_TIME = objPhrases("LANG_DUE_TIME").LangPhrase
3570:   LANG_SUNDAY = objPhrases("LANG_SUNDAY").LangPhrase
3580:   LANG_MONDAY = objPhrases("LANG_MONDAY").LangPhrase
3590:   LANG_TUESDAY = objPhrases("LANG_TUESDAY").LangPhrase
3600:   LANG_WEDNESDAY = objPhrases("LANG_WEDNESDAY").LangPhrase
3610:   LANG_THURSDAY = objPhrases("LANG_THURSDAY").LangPhrase
3620:   LANG_FRIDAY = objPhrases("LANG_FRIDAY").LangPhrase
3630:   LANG_SATURDAY = objPhrases("LANG_SATURDAY").LangPhrase
        '12210 Helpdesk Service Hours
3640:   LANG_HELPDESK_SERVICE_HOURS = objPhrases("LANG_HELPDESK_SERVICE_HOURS").LangPhrase
        '12220 Helpdesk Hours
3650:   LANG_HELPDESK_HOURS = objPhrases("LANG_HELPDESK_HOURS").LangPhrase
        '12230 Helpdesk Hours
3660:   LANG_ONGOING_ISSUE = objPhrases("LANG_ONGOING_ISSUE").LangPhrase
        '12240 Solved Issues
3670:   LANG_RESOLVED_ISSUE = objPhrases("LANG_RESOLVED_ISSUE").LangPhrase
        '12250 Domain
3680:   LANG_DOMAIN = objPhrases("LANG_DOMAIN").LangPhrase
        '12260 Username
3690:   LANG_USER_NAME = objPhrases("LANG_USER_NAME").LangPhrase
        '12270 Password
3700:   LANG_PASSWORD = objPhrases("LANG_PASSWORD").LangPhrase
        '12280 Hit Continue to change the status to completed.
3710:   LANG_CONTINUE = objPhrases("LANG_CONTINUE").LangPhrase
        '12290 Create New SharePoint Site
3720:   LANG_NEW_SITE = objPhrases("LANG_NEW_SITE").LangPhrase
        '12300 Create New SharePoint List
3730:   LANG_NEW_LIST = objPhrases("LANG_NEW_LIST").LangPhrase
        '12310 Enter the List Info
3740:   LANG_ENTER_LIST_INFO = objPhrases("LANG_ENTER_LIST_INFO").LangPhrase
        'Mandatory Fields
3750:   LANG_MANDATORY_FIELDS = objPhrases("LANG_MANDATORY_FIELDS").LangPhrase
        'To be Created Under
3760:   LANG_TO_BE_CREATED_UNDER = objPhrases("LANG_TO_BE_CREATED_UNDER").LangPhrase
        'Template
3770:   LANG_TEMPLATE = objPhrases("LANG_TEMPLATE").LangPhrase
        'Description
3780:   LANG_DESCRIPTION = objPhrases("LANG_DESCRIPTION").LangPhrase
        'Creates a new List to track all the Tickets in
3790:   LANG_CREATE = objPhrases("LANG_CREATE").LangPhrase
        '12320 Enter the New ; Site Info
3800:   LANG_ENTER_NEW_SITE_INFO = objPhrases("LANG_ENTER_NEW_SITE_INFO").LangPhrase
        '12330 Title
3810:   LANG_TITLE = objPhrases("LANG_TITLE").LangPhrase
        '12340 URL Name
3820:   LANG_URL_NAME = objPhrases("LANG_URL_NAME").LangPhrase
        '12350 Language
3830:   LANG_LANGUAGE = objPhrases("LANG_LANGUAGE").LangPhrase
        '12360 Use same permissions as
3840:   LANG_USE_SAME_PERMISSIONS_AS_PARENT_SITE = objPhrases("LANG_USE_SAME_PERMISSIONS_AS_PARENT_SITE").LangPhrase
3850:   LANG_FIELDS = objPhrases("LANG_FIELDS").LangPhrase
3860:   LANG_LIST = objPhrases("LANG_LIST").LangPhrase
3870:   LANG_HTML_EDITABLE = objPhrases("LANG_HTML_EDITABLE").LangPhrase
3880:   LANG_GRID = objPhrases("LANG_GRID").LangPhrase
        '12370 Companies List
3890:   LANG_COMPANIES_LIST = objPhrases("LANG_COMPANIES_LIST").LangPhrase
        '12380 List of Service Level Agreements
3900:   LANG_SERVICE_LEVEL_AGREEMENTS = objPhrases("LANG_SERVICE_LEVEL_AGREEMENTS").LangPhrase
        '12390 Edit Item
3910:   LANG_EDIT_ITEM = objPhrases("LANG_EDIT_ITEM").LangPhrase
        '12400  Enter Ticket Number to Edit
3920:   LANG_ENTER_TICKET_NUMBER_TO_EDIT = objPhrases("LANG_ENTER_TICKET_NUMBER_TO_EDIT").LangPhrase
        '12410 Enter Knowledge Base Number to Edit
3930:   LANG_ENTER_KB_NUMBER_TO_EDIT = objPhrases("LANG_ENTER_KB_NUMBER_TO_EDIT").LangPhrase
        '12420 Through Search
3940:   LANG_THROUGH_SEARCH = objPhrases("LANG_THROUGH_SEARCH").LangPhrase
        '12430 Through ID
3950:   LANG_THROUGH_ID = objPhrases("LANG_THROUGH_ID").LangPhrase
        'Knowledge Base Article(s)
3960:   LANG_KB_ARTICLES = objPhrases("LANG_KB_ARTICLES").LangPhrase
        'Draft Folder
3970:   LANG_DRAFT_FOLDER = objPhrases("LANG_DRAFT_FOLDER").LangPhrase
3990:   LANG_FOR_MANDATORY_UNMAPPED_FIELDS_ONLY = objPhrases("LANG_FOR_MANDATORY_UNMAPPED_FIELDS_ONLY").LangPhrase
4000:   LANG_FOR_ALL_UNMAPPED_FIELDS = objPhrases("LANG_FOR_ALL_UNMAPPED_FIELDS").LangPhrase
4010:   LANG_FOR_THE_FOLLOWING_FIELDS = objPhrases("LANG_FOR_THE_FOLLOWING_FIELDS").LangPhrase
4020:   LANG_TIME_PERIOD = objPhrases("LANG_TIME_PERIOD").LangPhrase
        '12450 Show in Web Browser
4030:   LANG_SHOW_TICKET_IN_WEB_BROWSER = objPhrases("LANG_SHOW_TICKET_IN_WEB_BROWSER").LangPhrase
4040:   LANG_OPEN = objPhrases("LANG_OPEN").LangPhrase
        '12460 Choose Caller from the SharePoint Contacts List
4050:   LANG_CHOOSE_CALLER_FROM_SHAREPOINT_CONTACTS_LIST = objPhrases("LANG_CHOOSE_CALLER_FROM_SHAREPOINT_CONTACTS_LIST").LangPhrase
        '12470 Reset Columns Layout and Sizes
4060:   LANG_RESET_COLUMNS_SIZE = objPhrases("LANG_RESET_COLUMNS_SIZE").LangPhrase
        '12480 Show Duration in Reporting as
4070:   LANG_SHOW_DURATION_IN_REPORTING_AS = objPhrases("LANG_SHOW_DURATION_IN_REPORTING_AS").LangPhrase
        '12490 Ticket got successfully removed from the SharePoint
4080:   LANG_TICKET_SUCCESSFULLY_REMOVED_FROM_SHAREPOINT = objPhrases("LANG_TICKET_SUCCESSFULLY_REMOVED_FROM_SHAREPOINT").LangPhrase
        '12500 Knowledge Base got successfully removed from the SharePoint
4090:   LANG_KB_SUCCESSFULLY_REMOVED_FROM_SHAREPOINT = objPhrases("LANG_KB_SUCCESSFULLY_REMOVED_FROM_SHAREPOINT").LangPhrase
        '12510 Warning: No SharePoint List has been configured to track the Knowledge Bases within your organization.
4100:   LANG_WARNING_CONFIGURE_KB_SHAREPOINT_LIST = objPhrases("LANG_WARNING_CONFIGURE_KB_SHAREPOINT_LIST").LangPhrase
        '12520 Knowledge Base ID; does not exist in the list.
4110:   LANG_KB_ID_DOES_NOT_EXIST_IN_LIST = objPhrases("LANG_KB_ID_DOES_NOT_EXIST_IN_LIST").LangPhrase
        '12530 Ticket ID; does not exist in the list.
4120:   LANG_TICKET_ID_DOES_NOT_EXIST_IN_LIST = objPhrases("LANG_TICKET_ID_DOES_NOT_EXIST_IN_LIST").LangPhrase
        '12540 Deleted from SharePoint on
4130:   LANG_DELETED_FROM_SHAREPOINT_ON = objPhrases("LANG_DELETED_FROM_SHAREPOINT_ON").LangPhrase
        '12550 Emails successfully added to the Ticket
4140:   LANG_EMAILS_SUCCESSFULLY_ADDED_TO_TICKET = objPhrases("LANG_EMAILS_SUCCESSFULLY_ADDED_TO_TICKET").LangPhrase
        '12560 You have to close all pending emails associating with this helpdesk first, and then close the current window.
4150:   LANG_CONFIRMATION_SYNC_SUCCESSFUL = objPhrases("LANG_CONFIRMATION_SYNC_SUCCESSFUL").LangPhrase
4160:   LANG_SYNC_COMPLETED = objPhrases("LANG_SYNC_COMPLETED").LangPhrase
        'License has been successfully applied. Thank you for your purchase.
4170:   LANG_LICENSE_APPLIED_CONFIRMATION = objPhrases("LANG_LICENSE_APPLIED_CONFIRMATION").LangPhrase
        'Not accepted. A license has already been activated under this setup. If you wish to activate with this license, please unregister now.
4180:   LANG_LICENSE_ACTIVATED = objPhrases("LANG_LICENSE_ACTIVATED").LangPhrase
4190:   LANG_TRIAL_EXTENSION_CONFIRMATION = objPhrases("LANG_TRIAL_EXTENSION_CONFIRMATION").LangPhrase
4200:   LANG_TRIAL_EXTENDED = objPhrases("LANG_TRIAL_EXTENDED").LangPhrase
4210:   LANG_CHANGED_SAVED_SUCCESSFUL = objPhrases("LANG_CHANGED_SAVED_SUCCESSFUL").LangPhrase
4220:   LANG_NEW_TICKET_RAISE_IN_SP = objPhrases("LANG_NEW_TICKET_RAISE_IN_SP").LangPhrase
4230:   LANG_EXISTING_TICKET_UPDATED_IN_SP = objPhrases("LANG_EXISTING_TICKET_UPDATED_IN_SP").LangPhrase
4240:   LANG_TICKET_COMPLETED_IN_SP = objPhrases("LANG_TICKET_COMPLETED_IN_SP").LangPhrase
4250:   LANG_NEW_COMMENT_ADDED_TO_TICKET_IN_SP = objPhrases("LANG_NEW_COMMENT_ADDED_TO_TICKET_IN_SP").LangPhrase
4260:   LANG_NEW_KB_PUBLISHED_IN_SP = objPhrases("LANG_NEW_KB_PUBLISHED_IN_SP").LangPhrase
4270:   LANG_TICKET_NO_LONGER_EXISTS_IN_SP = objPhrases("LANG_TICKET_NO_LONGER_EXISTS_IN_SP").LangPhrase
4280:   LANG_TICKET_REJECTED_IN_SP = objPhrases("LANG_TICKET_REJECTED_IN_SP").LangPhrase
4290:   LANG_TICKET_REOPENED_IN_SP = objPhrases("LANG_TICKET_REOPENED_IN_SP").LangPhrase
        'No SharePoint Lists configured for the selected Site yet. Kindly configure the SharePoint List from the Administration settings.
4300:   LANG_NO_SHAREPOINT_LISTS_CONFIGURED_YET_IN_ADMIN = objPhrases("LANG_NO_SHAREPOINT_LISTS_CONFIGURED_YET_IN_ADMIN").LangPhrase
        'Accepted
4310:   LANG_ACCEPTED = objPhrases("LANG_ACCEPTED").LangPhrase
        'Accept
4320:   LANG_ACCEPT = objPhrases("LANG_ACCEPT").LangPhrase
        'Accept the current Ticket and saves its property
4330:   LANG_ACCEPT_TT = objPhrases("LANG_ACCEPT_TT").LangPhrase
4340:   LANG_REPLY_TO_CALLER = objPhrases("LANG_REPLY_TO_CALLER").LangPhrase
        'Align To right
4350:   LANG_PLACE_FORM_RIGHT_SIDE = objPhrases("LANG_PLACE_FORM_RIGHT_SIDE").LangPhrase
        'Align To Left
4360:   LANG_PLACE_FORM_LEFT_SIDE = objPhrases("LANG_PLACE_FORM_LEFT_SIDE").LangPhrase
        'Context Menu On Top
4370:   LANG_CONTEXT_MENU_ON_TOP = objPhrases("LANG_CONTEXT_MENU_ON_TOP").LangPhrase
4380:   LANG_TICKETS = objPhrases("LANG_TICKETS").LangPhrase
4390:   LANG_chkAllowUntag = objPhrases("LANG_chkAllowUntag").LangPhrase
4400:   LANG_chkAllowOwnProblemCategoryTypeValue = objPhrases("LANG_chkAllowOwnProblemCategoryTypeValue").LangPhrase
4410:   LANG_chkAllowOwnProblemStatusValue = objPhrases("LANG_chkAllowOwnProblemStatusValue").LangPhrase
4420:   LANG_gbURLDesc = objPhrases("LANG_gbURLDesc").LangPhrase
4430:   LANG_optReadMode = objPhrases("LANG_optReadMode").LangPhrase
4440:   LANG_optEditMode = objPhrases("LANG_optEditMode").LangPhrase
4450:   LANG_gbUpdateListCategoryDesc = objPhrases("LANG_gbUpdateListCategoryDesc").LangPhrase
4460:   LANG_optProblemDropDownAutoUpdateChoiceFields = objPhrases("LANG_optProblemDropDownAutoUpdateChoiceFields").LangPhrase
4470:   LANG_optProblemDropDownPromptMeForConfirmation = objPhrases("LANG_optProblemDropDownPromptMeForConfirmation").LangPhrase
        'Do Nothing
4480:   LANG_DO_NOTHING = objPhrases("LANG_DO_NOTHING").LangPhrase
        'Auto Update list of Custom Lists
4490:   LANG_AUTO_UPDATE_LIST_OF_CUSTOM_LISTS = objPhrases("LANG_AUTO_UPDATE_LIST_OF_CUSTOM_LISTS").LangPhrase
        'Data type Technician Field
4500:   LANG_DATA_TYPE_TECHNICIAN_FIELD = objPhrases("LANG_DATA_TYPE_TECHNICIAN_FIELD").LangPhrase
        'Person / Group
4510:   LANG_PERSON_OR_GROUP = objPhrases("LANG_PERSON_OR_GROUP").LangPhrase
        'Simple Text
4520:   LANG_SIMPLE_TEXT = objPhrases("LANG_SIMPLE_TEXT").LangPhrase
        'Data Type Caller Field
4530:   LANG_DATA_TYPE_CALLER_FIELD = objPhrases("LANG_DATA_TYPE_CALLER_FIELD").LangPhrase
4540:   LANG_DEFAULT_STATUS_TICKET = objPhrases("LANG_DEFAULT_STATUS_TICKET").LangPhrase
4550:   LANG_WHEN_RESOLVED = objPhrases("LANG_WHEN_RESOLVED").LangPhrase
4560:   LANG_WHEN_REOPENED = objPhrases("LANG_WHEN_REOPENED").LangPhrase
        'Ticket Conversation
4570:   LANG_TICKET_CONVERSATION = objPhrases("LANG_TICKET_CONVERSATION").LangPhrase
        'Background Color of Email Thread
4580:   LANG_BACKCOLOR_EMAIL_THREAD = objPhrases("LANG_BACKCOLOR_EMAIL_THREAD").LangPhrase
        'Font Color of Email Thread
4590:   LANG_FONTCOLOR_EMAIL_THREAD = objPhrases("LANG_FONTCOLOR_EMAIL_THREAD").LangPhrase
4600:   LANG_AUTOMATION = objPhrases("LANG_AUTOMATION").LangPhrase
4610:   LANG_chkAutoSyncSettingsAtStartup = objPhrases("LANG_chkAutoSyncSettingsAtStartup").LangPhrase
4620:   LANG_chkEmbedCaseURL = objPhrases("LANG_chkEmbedCaseURL").LangPhrase
4630:   LANG_chkRemoveTickerURLFromOutgoingMail = objPhrases("LANG_chkRemoveTickerURLFromOutgoingMail").LangPhrase
4640:   LANG_chkAddTechnicianFieldToOutlookView = objPhrases("LANG_chkAddTechnicianFieldToOutlookView").LangPhrase
4650:   LANG_chkTrackIncomingMails = objPhrases("LANG_chkTrackIncomingMails").LangPhrase
4660:   LANG_lblApplicableToInbox = objPhrases("LANG_lblApplicableToInbox").LangPhrase
4670:   LANG_chkTrackOutgoingMails = objPhrases("LANG_chkTrackOutgoingMails").LangPhrase
4680:   LANG_lblApplicableToSentItems = objPhrases("LANG_lblApplicableToSentItems").LangPhrase
4690:   LANG_chkAddDueDateAppointmentToTechMailbox = objPhrases("LANG_chkAddDueDateAppointmentToTechMailbox").LangPhrase
4700:   LANG_lblPermissionOnAssigner = objPhrases("LANG_lblPermissionOnAssigner").LangPhrase
4710:   LANG_POINT_INTERVAL = objPhrases("LANG_POINT_INTERVAL").LangPhrase
4720:   LANG_ACTUAL_INTERVAL = objPhrases("LANG_ACTUAL_INTERVAL").LangPhrase
4730:   LANG_chkMaintainDueDateSchedulesInSharePointCalendar = objPhrases("LANG_chkMaintainDueDateSchedulesInSharePointCalendar").LangPhrase
4740:   LANG_CHOOSE = objPhrases("LANG_CHOOSE").LangPhrase
4750:   LANG_chkAccountOutgoingMails = objPhrases("LANG_chkAccountOutgoingMails").LangPhrase
4760:   LANG_lblBehalfPermission = objPhrases("LANG_lblBehalfPermission").LangPhrase
4770:   LANG_chkUseCommonAccountOnMailReply = objPhrases("LANG_chkUseCommonAccountOnMailReply").LangPhrase
4780:   LANG_ATTACHMENTS = objPhrases("LANG_ATTACHMENTS").LangPhrase
4790:   LANG_chkUploadAttachments = objPhrases("LANG_chkUploadAttachments").LangPhrase
4800:   LANG_chkRemoveAttachmentsFromOutlookItem = objPhrases("LANG_chkRemoveAttachmentsFromOutlookItem").LangPhrase
4810:   LANG_ckhUploadEmails = objPhrases("LANG_ckhUploadEmails").LangPhrase
4820:   LANG_chkRetainEmbeddedImages = objPhrases("LANG_chkRetainEmbeddedImages").LangPhrase
4830:   LANG_NOTIFICATIONS = objPhrases("LANG_NOTIFICATIONS").LangPhrase
4840:   LANG_chkNotifyCallerNewTicket = objPhrases("LANG_chkNotifyCallerNewTicket").LangPhrase
4850:   LANG_chkDisableNotificationToCallerIfNoTechnicianAssigned = objPhrases("LANG_chkDisableNotificationToCallerIfNoTechnicianAssigned").LangPhrase
4860:   LANG_chkNotifyTechnicianWhenAssigned = objPhrases("LANG_chkNotifyTechnicianWhenAssigned").LangPhrase
4870:   LANG_chkNotifyTechnicianReplyReceived = objPhrases("LANG_chkNotifyTechnicianReplyReceived").LangPhrase
4880:   LANG_chkNotifyCallerWhenTicketIsResolved = objPhrases("LANG_chkNotifyCallerWhenTicketIsResolved").LangPhrase
4890:   LANG_chkNotifyTechnicianOnTicketReopening = objPhrases("LANG_chkNotifyTechnicianOnTicketReopening").LangPhrase
4900:   LANG_chkNotifyTechnicianOnDueDateLapsed = objPhrases("LANG_chkNotifyTechnicianOnDueDateLapsed").LangPhrase
4910:   LANG_lblDueDateLapsedCheckDone = objPhrases("LANG_lblDueDateLapsedCheckDone").LangPhrase
4920:   LANG_chkNotifyManagersOnDueDateLapsed = objPhrases("LANG_chkNotifyManagersOnDueDateLapsed").LangPhrase
        'Current Time
4930:   LANG_CURRENT_TIME = objPhrases("LANG_CURRENT_TIME").LangPhrase
4940:   LANG_HOURS_BEFORE_DUE_DATE = objPhrases("LANG_HOURS_BEFORE_DUE_DATE").LangPhrase
4950:   LANG_chkNotifyUsersOnNewTicket = objPhrases("LANG_chkNotifyUsersOnNewTicket").LangPhrase
4960:   LANG_chkDontNotifySelf = objPhrases("LANG_chkDontNotifySelf").LangPhrase
4970:   LANG_chkSendReceived = objPhrases("LANG_chkSendReceived").LangPhrase
4980:   LANG_STATISTICS = objPhrases("LANG_STATISTICS").LangPhrase
4990:   LANG_gbRateDesc = objPhrases("LANG_gbRateDesc").LangPhrase
5000:   LANG_optRateTechnician = objPhrases("LANG_optRateTechnician").LangPhrase
5010:   LANG_optRateProblem = objPhrases("LANG_optRateProblem").LangPhrase
5020:   LANG_optRateFixed = objPhrases("LANG_optRateFixed").LangPhrase
5030:   LANG_optRateTicket = objPhrases("LANG_optRateTicket").LangPhrase
5040:   LANG_lblRateFieldMappingRequired = objPhrases("LANG_lblRateFieldMappingRequired").LangPhrase
5050:   LANG_gbCalculateRatePer = objPhrases("LANG_gbCalculateRatePer").LangPhrase
5060:   LANG_HOUR = objPhrases("LANG_HOUR").LangPhrase
5070:   LANG_DAY24HRS = objPhrases("LANG_DAY24HRS").LangPhrase
5080:   LANG_CUSTOM = objPhrases("LANG_CUSTOM").LangPhrase
5090:   LANG_HOURS = objPhrases("LANG_HOURS").LangPhrase
5100:   LANG_gbTakeTimeSpentDesc = objPhrases("LANG_gbTakeTimeSpentDesc").LangPhrase
5110:   LANG_MINUTES = objPhrases("LANG_MINUTES").LangPhrase
5120:   LANG_DAYS = objPhrases("LANG_DAYS").LangPhrase
5130:   LANG_SAVE = objPhrases("LANG_SAVE").LangPhrase
5140:   LANG_CANCEL = objPhrases("LANG_CANCEL").LangPhrase
5150:   LANG_EXIT = objPhrases("LANG_EXIT").LangPhrase
5160:   LANG_IMPORT = objPhrases("LANG_IMPORT").LangPhrase
5170:   LANG_PROBLEM_CATEGORIES = objPhrases("LANG_PROBLEM_CATEGORIES").LangPhrase
5180:   LANG_PROBLEM_TYPES = objPhrases("LANG_PROBLEM_TYPES").LangPhrase
5190:   LANG_PROBLEMS_LIST = objPhrases("LANG_PROBLEMS_LIST").LangPhrase
5200:   LANG_TECHNICIANS_LIST = objPhrases("LANG_TECHNICIANS_LIST").LangPhrase
5210:   LANG_STATUSES_LIST = objPhrases("LANG_STATUSES_LIST").LangPhrase
5220:   LANG_CUSTOM_FIELDS = objPhrases("LANG_CUSTOM_FIELDS").LangPhrase
5230:   LANG_CUSTOM_LISTS = objPhrases("LANG_CUSTOM_LISTS").LangPhrase
5240:   LANG_APPLY = objPhrases("LANG_APPLY").LangPhrase
5250:   LANG_FILEDS_MAPPING_KB = objPhrases("LANG_FILEDS_MAPPING_KB").LangPhrase
5260:   LANG_lblSelectListKB = objPhrases("LANG_lblSelectListKB").LangPhrase
5270:   LANG_SPECIFY_URL = objPhrases("LANG_SPECIFY_URL").LangPhrase
5280:   LANG_CLEAR = objPhrases("LANG_CLEAR").LangPhrase
5290:   LANG_lblMapFields = objPhrases("LANG_lblMapFields").LangPhrase
5300:   LANG_lblMandatoryFieldsForMapping = objPhrases("LANG_lblMandatoryFieldsForMapping").LangPhrase
5310:   LANG_AVAILABLE_VARIABLES = objPhrases("LANG_AVAILABLE_VARIABLES").LangPhrase
5320:   LANG_lblSelectTemplate = objPhrases("LANG_lblSelectTemplate").LangPhrase
5330:   LANG_lblTemplateSubject = objPhrases("LANG_lblTemplateSubject").LangPhrase
5340:   LANG_TEAM_SETTINGS = objPhrases("LANG_TEAM_SETTINGS").LangPhrase
5350:   LANG_ADMIN_SETTINGS_DATA_SOURCE = objPhrases("LANG_ADMIN_SETTINGS_DATA_SOURCE").LangPhrase
5360:   LANG_MY_PREFERENCES = objPhrases("LANG_MY_PREFERENCES").LangPhrase
5370:   LANG_MY_TICKETS = objPhrases("LANG_MY_TICKETS").LangPhrase
5380:   LANG_TICKETS_AUTOMATION = objPhrases("LANG_TICKETS_AUTOMATION").LangPhrase
5390:   LANG_REPLY_TEMPLATES = objPhrases("LANG_REPLY_TEMPLATES").LangPhrase
5400:   LANG_CLEAR_CREDENTIALS = objPhrases("LANG_CLEAR_CREDENTIALS").LangPhrase
5410:   LANG_NEW_EMPTY_TICKET = objPhrases("LANG_NEW_EMPTY_TICKET").LangPhrase
5420:   LANG_UPDATE = objPhrases("LANG_UPDATE").LangPhrase
5430:   LANG_EDIT = objPhrases("LANG_EDIT").LangPhrase
5440:   LANG_OPEN_TICKET = objPhrases("LANG_OPEN_TICKET").LangPhrase
5450:   LANG_UNTAG = objPhrases("LANG_UNTAG").LangPhrase
5460:   LANG_RAISE_TICKET_IN = objPhrases("LANG_RAISE_TICKET_IN").LangPhrase
5470:   LANG_ADD_TO_TICKET = objPhrases("LANG_ADD_TO_TICKET").LangPhrase
5480:   LANG_NEW_KB = objPhrases("LANG_NEW_KB").LangPhrase
5490:   LANG_CONVERT_TO_KB = objPhrases("LANG_CONVERT_TO_KB").LangPhrase
5500:   LANG_REPLY_WITH_KB = objPhrases("LANG_REPLY_WITH_KB").LangPhrase
5510:   LANG_SYNC_SETTINGS = objPhrases("LANG_SYNC_SETTINGS").LangPhrase
5520:   LANG_TOOLS = objPhrases("LANG_TOOLS").LangPhrase
5530:   LANG_SEARCH_TICKETS = objPhrases("LANG_SEARCH_TICKETS").LangPhrase
5540:   LANG_SUMMARY_REPORTS = objPhrases("LANG_SUMMARY_REPORTS").LangPhrase
5550:   LANG_OLAP_STATISTICS = objPhrases("LANG_OLAP_STATISTICS").LangPhrase
5560:   LANG_CURRENT_VEW = objPhrases("LANG_CURRENT_VEW").LangPhrase
5570:   LANG_HELP = objPhrases("LANG_HELP").LangPhrase
5580:   LANG_HELP_TOPICS = objPhrases("LANG_HELP_TOPICS").LangPhrase
5590:   LANG_LICENSE_INFORMATION = objPhrases("LANG_LICENSE_INFORMATION").LangPhrase
5600:   LANG_VIDEO_TOUR = objPhrases("LANG_VIDEO_TOUR").LangPhrase
5610:   LANG_VISIT_PAGE = objPhrases("LANG_VISIT_PAGE").LangPhrase
5620:   LANG_ABOUT = objPhrases("LANG_ABOUT").LangPhrase
5630:   LANG_GENERAL = objPhrases("LANG_GENERAL").LangPhrase
5640:   LANG_chkHideProgressDialog = objPhrases("LANG_chkHideProgressDialog").LangPhrase
5650:   LANG_chkOpenItemAfterSuccessfulPublish = objPhrases("LANG_chkOpenItemAfterSuccessfulPublish").LangPhrase
5660:   LANG_chkAssignSelf = objPhrases("LANG_chkAssignSelf").LangPhrase
5670:   LANG_chkAllowMultipleTickets = objPhrases("LANG_chkAllowMultipleTickets").LangPhrase
5680:   LANG_lblMultipleItemsWarning = objPhrases("LANG_lblMultipleItemsWarning").LangPhrase
5690:   LANG_chkUseReplyTemplate = objPhrases("LANG_chkUseReplyTemplate").LangPhrase
5700:   LANG_lblDueDateForNewTicket = objPhrases("LANG_lblDueDateForNewTicket").LangPhrase
5710:   LANG_optDueDateCurrentTime = objPhrases("LANG_optDueDateCurrentTime").LangPhrase
5720:   LANG_optDueDateSchedule = objPhrases("LANG_optDueDateSchedule").LangPhrase
5730:   LANG_DaysAhead = objPhrases("LANG_DaysAhead").LangPhrase
5740:   LANG_NONE = objPhrases("LANG_NONE").LangPhrase
5750:   LANG_lblConversationTabDesc = objPhrases("LANG_lblConversationTabDesc").LangPhrase
5760:   LANG_optConversationImagesShow = objPhrases("LANG_optConversationImagesShow").LangPhrase
5770:   LANG_optConversationImagesLeave = objPhrases("LANG_optConversationImagesLeave").LangPhrase
5780:   LANG_lblProcessedEmailsDesc = objPhrases("LANG_lblProcessedEmailsDesc").LangPhrase
5790:   LANG_optMoveMailsToNone = objPhrases("LANG_optMoveMailsToNone").LangPhrase
5800:   LANG_optMoveMailsToSubfolder = objPhrases("LANG_optMoveMailsToSubfolder").LangPhrase
5810:   LANG_optMoveMailsToThisFolder = objPhrases("LANG_optMoveMailsToThisFolder").LangPhrase
5820:   LANG_BROWSE = objPhrases("LANG_BROWSE").LangPhrase
5830:   LANG_DEFAULT_VALUES = objPhrases("LANG_DEFAULT_VALUES").LangPhrase
5840:   LANG_lblDefaultProblemCategory = objPhrases("LANG_lblDefaultProblemCategory").LangPhrase
5850:   LANG_lblDefaultProblemType = objPhrases("LANG_lblDefaultProblemType").LangPhrase
5860:   LANG_lblDefaultStatus = objPhrases("LANG_lblDefaultStatus").LangPhrase
5870:   LANG_USER_INTERFACE = objPhrases("LANG_USER_INTERFACE").LangPhrase
5880:   LANG_gbUIPlacementDesc = objPhrases("LANG_gbUIPlacementDesc").LangPhrase
5890:   LANG_lblExplorerWindow = objPhrases("LANG_lblExplorerWindow").LangPhrase
5900:   LANG_FIRST_PLACEMENT = objPhrases("LANG_FIRST_PLACEMENT").LangPhrase
5910:   LANG_LAST_PLACEMENT = objPhrases("LANG_LAST_PLACEMENT").LangPhrase
5920:   LANG_lblnspectorWindow = objPhrases("LANG_lblnspectorWindow").LangPhrase
5930:   LANG_chkDedicatedRibbonTabInspector = objPhrases("LANG_chkDedicatedRibbonTabInspector").LangPhrase
5940:   LANG_lblRibbonRestartRequired = objPhrases("LANG_lblRibbonRestartRequired").LangPhrase
5950:   LANG_OTHERS = objPhrases("LANG_OTHERS").LangPhrase
5960:   LANG_I_AM = objPhrases("LANG_I_AM").LangPhrase
5970:   LANG_SELECT_AN_OPTION = objPhrases("LANG_SELECT_AN_OPTION").LangPhrase
5980:   LANG_optMailbox = objPhrases("LANG_optMailbox").LangPhrase
5990:   LANG_optFolder = objPhrases("LANG_optFolder").LangPhrase
6000:   LANG_cmdPickMailbox = objPhrases("LANG_cmdPickMailbox").LangPhrase
6010:   LANG_cmdPickFolder = objPhrases("LANG_cmdPickFolder").LangPhrase
6020:   LANG_lblSelectedMailbox = objPhrases("LANG_lblSelectedMailbox").LangPhrase
6030:   LANG_cmdAddFolder = objPhrases("LANG_cmdAddFolder").LangPhrase
6040:   LANG_lblMonitoredFoldersList = objPhrases("LANG_lblMonitoredFoldersList").LangPhrase
6050:   LANG_cmdActivateAll = objPhrases("LANG_cmdActivateAll").LangPhrase
6060:   LANG_cmdDeactivateAll = objPhrases("LANG_cmdDeactivateAll").LangPhrase
6070:   LANG_chkPublishUnprocessedItemsAtStartup = objPhrases("LANG_chkPublishUnprocessedItemsAtStartup").LangPhrase
6080:   LANG_cmdResetTechnician = objPhrases("LANG_cmdResetTechnician").LangPhrase
6090:   LANG_REMOVE = objPhrases("LANG_REMOVE").LangPhrase
6100:   LANG_REMOVE_ALL = objPhrases("LANG_REMOVE_ALL").LangPhrase
6110:   LANG_SELECT_A_CATEGORY = objPhrases("LANG_SELECT_A_CATEGORY").LangPhrase
6120:   LANG_SELECT_A_TYPE = objPhrases("LANG_SELECT_A_TYPE").LangPhrase
6130:   LANG_GENERATE_KB_FROM_EMAIL = objPhrases("LANG_GENERATE_KB_FROM_EMAIL").LangPhrase
6140:   LANG_GENERATE_KB = objPhrases("LANG_GENERATE_KB").LangPhrase
6150:   LANG_AUTO_PROCESS_CONFIRMATION = objPhrases("LANG_AUTO_PROCESS_CONFIRMATION").LangPhrase
6160:   LANG_lblNewAutomatic = objPhrases("LANG_lblNewAutomatic").LangPhrase
6170:   LANG_lblNew2 = objPhrases("LANG_lblNew2").LangPhrase
6180:   LANG_optNew_Auto = objPhrases("LANG_optNew_Auto").LangPhrase
6190:   LANG_PROCEED = objPhrases("LANG_PROCEED").LangPhrase
6200:   LANG_SUBJECT = objPhrases("LANG_SUBJECT").LangPhrase
6210:   LANG_CALLER_INFORMATION = objPhrases("LANG_CALLER_INFORMATION").LangPhrase
6220:   LANG_NAME = objPhrases("LANG_NAME").LangPhrase
6230:   LANG_EMAIL = objPhrases("LANG_EMAIL").LangPhrase
6240:   LANG_PHONE = objPhrases("LANG_PHONE").LangPhrase
6250:   LANG_COMPANY = objPhrases("LANG_COMPANY").LangPhrase
6260:   LANG_PROBLEM_INFORMATION = objPhrases("LANG_PROBLEM_INFORMATION").LangPhrase
6270:   LANG_CATEGORY = objPhrases("LANG_CATEGORY").LangPhrase
6280:   LANG_TYPE = objPhrases("LANG_TYPE").LangPhrase
6290:   LANG_STATUS = objPhrases("LANG_STATUS").LangPhrase
6300:   LANG_ASSIGN = objPhrases("LANG_ASSIGN").LangPhrase
6310:   LANG_TECHNICIAN = objPhrases("LANG_TECHNICIAN").LangPhrase
6320:   LANG_SELF = objPhrases("LANG_SELF").LangPhrase
6330:   LANG_DUE_DATE = objPhrases("LANG_DUE_DATE").LangPhrase
6340:   LANG_TIME_SPENT = objPhrases("LANG_TIME_SPENT").LangPhrase
6350:   LANG_ADD_NEW = objPhrases("LANG_ADD_NEW").LangPhrase
6360:   LANG_SPECIFY_TICKET_RATE = objPhrases("LANG_SPECIFY_TICKET_RATE").LangPhrase
6370:   LANG_ADD_RATE = objPhrases("LANG_ADD_RATE").LangPhrase
6380:   LANG_SHAREPOINT_LIST = objPhrases("LANG_SHAREPOINT_LIST").LangPhrase
6390:   LANG_CREATE_NEW_TICKET_IN = objPhrases("LANG_CREATE_NEW_TICKET_IN").LangPhrase
6400:   LANG_TICKET = objPhrases("LANG_TICKET").LangPhrase
6410:   LANG_ADD_COMMENT = objPhrases("LANG_ADD_COMMENT").LangPhrase
6420:   LANG_NEW_COMMENT_HERE = objPhrases("LANG_NEW_COMMENT_HERE").LangPhrase
6430:   LANG_FILES_TO_ATTACHED_TO_TICKET = objPhrases("LANG_FILES_TO_ATTACHED_TO_TICKET").LangPhrase
6440:   LANG_ATTACHMENT_NAME = objPhrases("LANG_ATTACHMENT_NAME").LangPhrase
6450:   LANG_DELETE = objPhrases("LANG_DELETE").LangPhrase
6460:   LANG_RAISE_TICKETS = objPhrases("LANG_RAISE_TICKETS").LangPhrase
6470:   LANG_FROM_SHAREPOINT_TICKET_LIST = objPhrases("LANG_FROM_SHAREPOINT_TICKET_LIST").LangPhrase
6480:   LANG_TICKET_TYPE = objPhrases("LANG_TICKET_TYPE").LangPhrase
6490:   LANG_SHOW = objPhrases("LANG_SHOW").LangPhrase
6500:   LANG_FOUND = objPhrases("LANG_FOUND").LangPhrase
6510:   LANG_REPLY = objPhrases("LANG_REPLY").LangPhrase
6520:   LANG_REPLY_WITH_A_KB = objPhrases("LANG_REPLY_WITH_A_KB").LangPhrase
6530:   LANG_MARK_RESOLVED = objPhrases("LANG_MARK_RESOLVED").LangPhrase
6540:   LANG_REOPEN = objPhrases("LANG_REOPEN").LangPhrase
6550:   LANG_OPEN_IN_BROWSER = objPhrases("LANG_OPEN_IN_BROWSER").LangPhrase
6560:   LANG_ADD_EMAILS_TO_TICKET = objPhrases("LANG_ADD_EMAILS_TO_TICKET").LangPhrase
6570:   LANG_SELECT_DESTINATION_LIST = objPhrases("LANG_SELECT_DESTINATION_LIST").LangPhrase
6580:   LANG_SELCT_TICKET_ID_ADD_EMAILS = objPhrases("LANG_SELCT_TICKET_ID_ADD_EMAILS").LangPhrase
6590:   LANG_ID = objPhrases("LANG_ID").LangPhrase
6600:   LANG_CONFIRM = objPhrases("LANG_CONFIRM").LangPhrase
6610:   LANG_SEARCH_TICKETS_IN_SP = objPhrases("LANG_SEARCH_TICKETS_IN_SP").LangPhrase
6620:   LANG_SEARCH_BY = objPhrases("LANG_SEARCH_BY").LangPhrase
6630:   LANG_SEARCH = objPhrases("LANG_SEARCH").LangPhrase
6640:   LANG_RESET = objPhrases("LANG_RESET").LangPhrase
6650:   LANG_ENTER_KEYWORDS = objPhrases("LANG_ENTER_KEYWORDS").LangPhrase
6660:   LANG_SEARCH_RESULT = objPhrases("LANG_SEARCH_RESULT").LangPhrase
6670:   LANG_ADD_NEW_LIST = objPhrases("LANG_ADD_NEW_LIST").LangPhrase
6680:   LANG_EXISTING_LISTS_MAPPED = objPhrases("LANG_EXISTING_LISTS_MAPPED").LangPhrase
6690:   LANG_MAPPING = objPhrases("LANG_MAPPING").LangPhrase
6700:   LANG_LIST_NAME = objPhrases("LANG_LIST_NAME").LangPhrase
6710:   LANG_PREFIX_CODE = objPhrases("LANG_PREFIX_CODE").LangPhrase
6720:   LANG_CONFIGURE_LISTS = objPhrases("LANG_CONFIGURE_LISTS").LangPhrase
6730:   LANG_CHOOSE_A_LIST = objPhrases("LANG_CHOOSE_A_LIST").LangPhrase
6740:   LANG_ENTER_OR_CHOOSE_LIST_URL = objPhrases("LANG_ENTER_OR_CHOOSE_LIST_URL").LangPhrase
6750:   LANG_RETRIEVE = objPhrases("LANG_RETRIEVE").LangPhrase
6760:   LANG_SHOW_SUBSITES = objPhrases("LANG_SHOW_SUBSITES").LangPhrase
6770:   LANG_SELECT_PARTICULAR_LIST = objPhrases("LANG_SELECT_PARTICULAR_LIST").LangPhrase
6780:   LANG_PLEASE_WAIT_RETRIEVING = objPhrases("LANG_PLEASE_WAIT_RETRIEVING").LangPhrase
6790:   LANG_WARNING_ENTER_LIST_URL = objPhrases("LANG_WARNING_ENTER_LIST_URL").LangPhrase
6800:   LANG_UNIQUE_PREFIX_CODE = objPhrases("LANG_UNIQUE_PREFIX_CODE").LangPhrase
6810:   LANG_MAP_FIELDS_OUTLOOK_SHAREPOINT = objPhrases("LANG_MAP_FIELDS_OUTLOOK_SHAREPOINT").LangPhrase
6820:   LANG_REQUIRED_FIELDS = objPhrases("LANG_REQUIRED_FIELDS").LangPhrase
6830:   LANG_OPTIONAL_FIELDS = objPhrases("LANG_OPTIONAL_FIELDS").LangPhrase
6840:   LANG_SAVE_MAPPINGS = objPhrases("LANG_SAVE_MAPPINGS").LangPhrase
6850:   LANG_FIELDS_MAPPING = objPhrases("LANG_FIELDS_MAPPING").LangPhrase
6860:   LANG_OUTLOOK_FIELD = objPhrases("LANG_OUTLOOK_FIELD").LangPhrase
6870:   LANG_DATA_TYPE = objPhrases("LANG_DATA_TYPE").LangPhrase
6880:   LANG_SHAREPOINT_FIELD = objPhrases("LANG_SHAREPOINT_FIELD").LangPhrase
6890:   LANG_LICENSE_DESC = objPhrases("LANG_LICENSE_DESC").LangPhrase
6900:   LANG_REGISTER = objPhrases("LANG_REGISTER").LangPhrase
6910:   LANG_DAYS_LEFT = objPhrases("LANG_DAYS_LEFT").LangPhrase
6920:   LANG_REGISTERED_EMAIL = objPhrases("LANG_REGISTERED_EMAIL").LangPhrase
6930:   LANG_REGISTREATION_KEY = objPhrases("LANG_REGISTREATION_KEY").LangPhrase
6940:   LANG_ACTIVATE = objPhrases("LANG_ACTIVATE").LangPhrase
6950:   LANG_PURCHASE_LICENSE = objPhrases("LANG_PURCHASE_LICENSE").LangPhrase
6960:   LANG_LICENSE_NOTE = objPhrases("LANG_LICENSE_NOTE").LangPhrase
6970:   LANG_LICENSE_ENTER_AGAIN = objPhrases("LANG_LICENSE_ENTER_AGAIN").LangPhrase
6980:   LANG_LICENSE_INVALID = objPhrases("LANG_LICENSE_INVALID").LangPhrase
6990:   LANG_LICENSE_FAILED_POSSIBLE_REASON = objPhrases("LANG_LICENSE_FAILED_POSSIBLE_REASON").LangPhrase
7000:   LANG_PLEASE_WAIT_PROCESSING = objPhrases("LANG_PLEASE_WAIT_PROCESSING").LangPhrase
7010:   LANG_SELECT_TIME_PERIOD = objPhrases("LANG_SELECT_TIME_PERIOD").LangPhrase
7020:   LANG_SPECIFY_REPORT_TYPE = objPhrases("LANG_SPECIFY_REPORT_TYPE").LangPhrase
7030:   LANG_GENERATE_REPORT = objPhrases("LANG_GENERATE_REPORT").LangPhrase
7040:   LANG_DATE_RANGE = objPhrases("LANG_DATE_RANGE").LangPhrase
7050:   LANG_SELECT_FIELDS_TO_BE_INCLUDED = objPhrases("LANG_SELECT_FIELDS_TO_BE_INCLUDED").LangPhrase
7060:   LANG_FILTER_BY = objPhrases("LANG_FILTER_BY").LangPhrase
7070:   LANG_EXPORT_TO = objPhrases("LANG_EXPORT_TO").LangPhrase
7080:   LANG_SELECT_KB_TO_REPLY_EMAIL = objPhrases("LANG_SELECT_KB_TO_REPLY_EMAIL").LangPhrase
7090:   LANG_INSERT_SELECTED_KB = objPhrases("LANG_INSERT_SELECTED_KB").LangPhrase
7100:   LANG_ATTACHMENT_NAMING = objPhrases("LANG_ATTACHMENT_NAMING").LangPhrase
7110:   LANG_ARTICLE_ID = objPhrases("LANG_ARTICLE_ID").LangPhrase
7120:   LANG_ARTICLE_SUBJECT = objPhrases("LANG_ARTICLE_SUBJECT").LangPhrase
7130:   LANG_BOTH = objPhrases("LANG_BOTH").LangPhrase
7140:   LANG_SEND_REPLY_DIRECTLY = objPhrases("LANG_SEND_REPLY_DIRECTLY").LangPhrase
7150:   LANG_INSERT = objPhrases("LANG_INSERT").LangPhrase
7160:   LANG_NO_COMPOSE_WINDOW = objPhrases("LANG_NO_COMPOSE_WINDOW").LangPhrase
7170:   LANG_LOGIN_CONNECT_TO = objPhrases("LANG_LOGIN_CONNECT_TO").LangPhrase
7180:   LANG_LOGIN_USERNAME = objPhrases("LANG_LOGIN_USERNAME").LangPhrase
7190:   LANG_LOGIN_PASSWORD = objPhrases("LANG_LOGIN_PASSWORD").LangPhrase
7200:   LANG_LOGIN_REMEMBER = objPhrases("LANG_LOGIN_REMEMBER").LangPhrase
7210:   LANG_LOGIN_AUTHENTICATION_MODE = objPhrases("LANG_LOGIN_AUTHENTICATION_MODE").LangPhrase
7220:   LANG_OPTIONAL = objPhrases("LANG_OPTIONAL").LangPhrase
7230:   LANG_OK = objPhrases("LANG_OK").LangPhrase
7240:   LANG_SELECT_LIST_FOR_CUBE = objPhrases("LANG_SELECT_LIST_FOR_CUBE").LangPhrase
7250:   LANG_PLEASE_WAIT = objPhrases("LANG_PLEASE_WAIT").LangPhrase
7260:   LANG_NO_CONFIGURED_LISTS_YET = objPhrases("LANG_NO_CONFIGURED_LISTS_YET").LangPhrase
7270:   LANG_DESIGNED_TO_BE_EXECUTED_FROM_OUTLOOK = objPhrases("LANG_DESIGNED_TO_BE_EXECUTED_FROM_OUTLOOK").LangPhrase
7280:   LANG_NO_CONFIGURED_KB_LIST_YET = objPhrases("LANG_NO_CONFIGURED_KB_LIST_YET").LangPhrase
7290:   LANG_UNEXPECTED_ERROR_SYNC = objPhrases("LANG_UNEXPECTED_ERROR_SYNC").LangPhrase
7300:   LANG_DELETED_FROM_SHAREPOINT_AT = objPhrases("LANG_DELETED_FROM_SHAREPOINT_AT").LangPhrase
7310:   LANG_chkAllowPreFillOnTicketFromMail = objPhrases("LANG_chkAllowPreFillOnTicketFromMail").LangPhrase
7320:   LANG_CONFIGURE_TICKET_LISTS = objPhrases("LANG_CONFIGURE_TICKET_LISTS").LangPhrase
7330:   LANG_CONFIGURE_KB_LIST = objPhrases("LANG_CONFIGURE_KB_LIST").LangPhrase
7340:   LANG_TEMPLATES_MANAGER = objPhrases("LANG_TEMPLATES_MANAGER").LangPhrase
7350:   LANG_ADVANCED_OPTIONS = objPhrases("LANG_ADVANCED_OPTIONS").LangPhrase
7360:   LANG_FROM = objPhrases("LANG_FROM").LangPhrase
7370:   LANG_ON = objPhrases("LANG_ON").LangPhrase
7380:   LANG_NotifyCallerOnNewTicket = objPhrases("LANG_NotifyCallerOnNewTicket").LangPhrase
7390:   LANG_NotifyTechnicianOnTicketAssignment = objPhrases("LANG_NotifyTechnicianOnTicketAssignment").LangPhrase
7400:   LANG_NotifyTechnicianOnReplyReceived = objPhrases("LANG_NotifyTechnicianOnReplyReceived").LangPhrase
7410:   LANG_NotifyUsersOnNewTicket = objPhrases("LANG_NotifyUsersOnNewTicket").LangPhrase
7420:   LANG_NotifyTechnicianOnTicketDueDateLapsed = objPhrases("LANG_NotifyTechnicianOnTicketDueDateLapsed").LangPhrase
7430:   LANG_NotifyCallerWhenTicketIsResolved = objPhrases("LANG_NotifyCallerWhenTicketIsResolved").LangPhrase
7440:   LANG_NotifyManagersOnTicketDueDateLapsed = objPhrases("LANG_NotifyManagersOnTicketDueDateLapsed").LangPhrase
7450:   LANG_NotifyTechnicianOnTicketReopening = objPhrases("LANG_NotifyTechnicianOnTicketReopening").LangPhrase
7460:   LANG_NOTIFY_CALLER_ON_NEW_TICKET = objPhrases("LANG_NOTIFY_CALLER_ON_NEW_TICKET").LangPhrase
7470:   LANG_NOTIFY_TECHNICIAN_ON_TICKET_ASSIGNMENT = objPhrases("LANG_NOTIFY_TECHNICIAN_ON_TICKET_ASSIGNMENT").LangPhrase
7480:   LANG_NOTIFY_TECHNICIAN_ON_REPLY_RECEIVED = objPhrases("LANG_NOTIFY_TECHNICIAN_ON_REPLY_RECEIVED").LangPhrase
7490:   LANG_NOTIFY_USERS_ON_NEW_TICKET = objPhrases("LANG_NOTIFY_USERS_ON_NEW_TICKET").LangPhrase
7500:   LANG_NOTIFY_CALLER_ON_TICKET_RESOLUTION = objPhrases("LANG_NOTIFY_CALLER_ON_TICKET_RESOLUTION").LangPhrase
7510:   LANG_NOTIFY_TECHNICIAN_ON_DUE_DATE_LAPSED = objPhrases("LANG_NOTIFY_TECHNICIAN_ON_DUE_DATE_LAPSED").LangPhrase
7520:   LANG_NOTIFY_MANAGERS_ON_DUE_DATE_LAPSED = objPhrases("LANG_NOTIFY_MANAGERS_ON_DUE_DATE_LAPSED").LangPhrase
7530:   LANG_NOTIFY_TECHNICIAN_ON_TICKET_REOPENING = objPhrases("LANG_NOTIFY_TECHNICIAN_ON_TICKET_REOPENING").LangPhrase
        '12540 Select a mailbox
7540:   LANG_SELECT_A_MAILBOX = objPhrases("LANG_SELECT_A_MAILBOX").LangPhrase
        '13010 (Ticket generated at)
7550:   LANG_TICKET_GENERATED_AT = objPhrases("LANG_TICKET_GENERATED_AT").LangPhrase
7560:   LANG_ADDED_TO_TICKET_AT = objPhrases("LANG_ADDED_TO_TICKET_AT").LangPhrase
        '13030 Due Date for Ticket
7570:   LANG_DUE_DATE_FOR_TICKET = objPhrases("LANG_DUE_DATE_FOR_TICKET").LangPhrase
        '13040 Connect to SharePoint site for Listing Tickets
7580:   LANG_CONNECT_TO = objPhrases("LANG_CONNECT_TO").LangPhrase
        '13190 You donot have enough permission on this 
7590:   LANG_NOT_ENOUGH_PERMISSION_SP = objPhrases("LANG_NOT_ENOUGH_PERMISSION_SP").LangPhrase
        '13060 Add Reply to Ticket
7600:   LANG_ADD_REPLY_TO_TICKET = objPhrases("LANG_ADD_REPLY_TO_TICKET").LangPhrase
        '13070 Open Ticket in Web Browser
7610:   LANG_ADD_REPLY_TO_TICKET_TT = objPhrases("LANG_ADD_REPLY_TO_TICKET_TT").LangPhrase
7620:   LANG_OPEN_TICKET_IN_WEBBROWSER = objPhrases("LANG_OPEN_TICKET_IN_WEBBROWSER").LangPhrase
7630:   LANG_OPEN_TICKET_IN_WEBBROWSER_TT = objPhrases("LANG_OPEN_TICKET_IN_WEBBROWSER_TT").LangPhrase
        '13050 Untag/Disconnect from Ticket
7640:   LANG_UNTAG_TT = objPhrases("LANG_UNTAG_TT").LangPhrase
        '13040 Editing without Add/Reject has been detected on this Ticket
7650:   LANG_COMMENT_EDIT = objPhrases("LANG_COMMENT_EDIT").LangPhrase
7660:   LANG_COMMENT_EDIT_TT = objPhrases("LANG_COMMENT_EDIT_TT").LangPhrase
        '13092 Going To Raise this Item as Ticket to be saved in Selected LIST 
7670:   LANG_RAISE_TO_TT = objPhrases("LANG_RAISE_TO_TT").LangPhrase
        'Click on this icon to view the Ticket directly in your web browser
7680:   VIEW_ID_DESC = objPhrases("VIEW_ID_DESC").LangPhrase
        'View the SharePoint List on your Web Browser
7690:   VIEW_LIST_DESC = objPhrases("VIEW_LIST_DESC").LangPhrase
        'View the SharePoint Site
7700:   VIEW_SITE_DESC = objPhrases("VIEW_SITE_DESC").LangPhrase
        'View on Modern Interface 
7710:   VIEW_SITE_LIST_DESC = objPhrases("VIEW_SITE_LIST_DESC").LangPhrase
        '14890 My Options
7720:   LANG_MY_OPTIONS = objPhrases("LANG_MY_OPTIONS").LangPhrase
        'Click on (+) to add folder
        CONST_CLICK_PLUS_TO_ADD_FOLDER = objPhrases("CONST_CLICK_PLUS_TO_ADD_FOLDER").LangPhrase
        'Click on (+) to add mailbox folder as source to track your Tickets
        CONST_CLICK_PLUS_TO_ADD_MAILBOX = objPhrases("CONST_CLICK_PLUS_TO_ADD_MAILBOX").LangPhrase
        'Temporary license already used
        CONST_TEMPORARY_LICENSE_ALREADY_USED = objPhrases("CONST_TEMPORARY_LICENSE_ALREADY_USED").LangPhrase
        '14900 Unregistered version
7730:   LNGUNREG = objPhrases("LNGUNREG").LangPhrase
        ' Trial Period is over. Register your Add-on to access its features for Outlook.
7740:   LNGTRIALENDED = objPhrases("LNGTRIALENDED").LangPhrase
        'Dialog.SelectMailBox
        CONST_DIALOG_SELECT_MAILBOX = objPhrases("CONST_DIALOG_SELECT_MAILBOX").LangPhrase
        'Choose Contacts
7750:   LANG_CHOOSE_CONTACTS = objPhrases("LANG_CHOOSE_CONTACTS").LangPhrase
        'Choose Technicians
7760:   LANG_CHOOSE_TECHNICIANS = objPhrases("LANG_CHOOSE_TECHNICIANS").LangPhrase
7770:   LANG_lblSelectLang = objPhrases("LANG_lblSelectLang").LangPhrase
7780:   LANG_chkDedicatedRibbonTabExplorer = objPhrases("LANG_chkDedicatedRibbonTabExplorer").LangPhrase
        'Folder/Mailbox
7790:   LANG_FOLDER_MAILBOX = objPhrases("LANG_FOLDER_MAILBOX").LangPhrase
7800:   LANG_ACTIVE = objPhrases("LANG_ACTIVE").LangPhrase
7810:   LANG_TICKET_MODE = objPhrases("LANG_TICKET_MODE").LangPhrase
        'Remove this Folder from the List
7820:   LANG_REMOVE_FOLDER_FROM_LIST = objPhrases("LANG_REMOVE_FOLDER_FROM_LIST").LangPhrase
        'Folder is invalid, does not exist
7830:   LANG_INVALID_FOLDER = objPhrases("LANG_INVALID_FOLDER").LangPhrase
        'Mailbox ID is invalid or has not been mapped
7840:   LANG_INVALID_MAILBOX = objPhrases("LANG_INVALID_MAILBOX").LangPhrase
        'Folder is already in the list
7850:   LANG_FOLDER_ALREADY_IN_LIST = objPhrases("LANG_FOLDER_ALREADY_IN_LIST").LangPhrase
7860:   LANG_REMOVE_ALL_FOLDER_FROM_LIST = objPhrases("LANG_REMOVE_ALL_FOLDER_FROM_LIST").LangPhrase
7870:   LANG_ADD = objPhrases("LANG_ADD").LangPhrase
7880:   LANG_TICKET_SELECT_LIST = objPhrases("LANG_TICKET_SELECT_LIST").LangPhrase
7890:   LANG_SUBJECT_TT = objPhrases("LANG_SUBJECT_TT").LangPhrase
7900:   LANG_CALLERNAME_TT = objPhrases("LANG_CALLERNAME_TT").LangPhrase
7910:   LANG_CHOOSE_CALLER_TT = objPhrases("LANG_CHOOSE_CALLER_TT").LangPhrase
7920:   LANG_CALLER_EMAIL_TT = objPhrases("LANG_CALLER_EMAIL_TT").LangPhrase
7930:   LANG_CALLER_PHONE_TT = objPhrases("LANG_CALLER_PHONE_TT").LangPhrase
7940:   LANG_CALLER_COMPANY_TT = objPhrases("LANG_CALLER_COMPANY_TT").LangPhrase
7950:   LANG_PROBLEM_CATEGORY_TT = objPhrases("LANG_PROBLEM_CATEGORY_TT").LangPhrase
7960:   LANG_PROBLEM_CATEGORY_OWN_TT = objPhrases("LANG_PROBLEM_CATEGORY_OWN_TT").LangPhrase
7970:   LANG_PROBLEM_TYPE_TT = objPhrases("LANG_PROBLEM_TYPE_TT").LangPhrase
7980:   LANG_PROBLEM_TYPE_OWN_TT = objPhrases("LANG_PROBLEM_TYPE_OWN_TT").LangPhrase
7990:   LANG_STATUS_TT = objPhrases("LANG_STATUS_TT").LangPhrase
8000:   LANG_STATUS_OWN_TT = objPhrases("LANG_STATUS_OWN_TT").LangPhrase
8010:   LANG_TECHNICIAN_TT = objPhrases("LANG_TECHNICIAN_TT").LangPhrase
8020:   LANG_CHOOSE_TECHNICIAN_TT = objPhrases("LANG_CHOOSE_TECHNICIAN_TT").LangPhrase
8030:   LANG_SELF_TT = objPhrases("LANG_SELF_TT").LangPhrase
8040:   LANG_CLEAR_TECHNICIAN_TT = objPhrases("LANG_CLEAR_TECHNICIAN_TT").LangPhrase
8050:   LANG_DUE_DATE_TT = objPhrases("LANG_DUE_DATE_TT").LangPhrase
8060:   LANG_DUE_TIME_TT = objPhrases("LANG_DUE_TIME_TT").LangPhrase
8070:   LANG_TIME_SPENT_TT = objPhrases("LANG_TIME_SPENT_TT").LangPhrase
8080:   LANG_RATE_TT = objPhrases("LANG_RATE_TT").LangPhrase
8090:   LANG_ADD_DESCRIPTION = objPhrases("LANG_ADD_DESCRIPTION").LangPhrase
8100:   LANG_TYPE_DESCRIPTION = objPhrases("LANG_TYPE_DESCRIPTION").LangPhrase
8110:   LANG_VALUE = objPhrases("LANG_VALUE").LangPhrase
8120:   LANG_NO_CUSTOM_FIELDS_DEFINED = objPhrases("LANG_NO_CUSTOM_FIELDS_DEFINED").LangPhrase
        'Select a List from which you want to raise the Ticket.
8130:   LANG_WARNING_SELECT_SHAREPOINT_LIST = objPhrases("LANG_WARNING_SELECT_SHAREPOINT_LIST").LangPhrase
8140:   LANG_TICKET_ID = objPhrases("LANG_TICKET_ID").LangPhrase
8150:   LANG_SHAREPOINT_SITE = objPhrases("LANG_SHAREPOINT_SITE").LangPhrase
        'Read Form Mode
8160:   LANG_READ_MODE = objPhrases("LANG_READ_MODE").LangPhrase
        'Edit Form Mode
8170:   LANG_EDIT_MODE = objPhrases("LANG_EDIT_MODE").LangPhrase
        'Total
8180:   LANG_TOTAL = objPhrases("LANG_TOTAL").LangPhrase
8190:   LANG_RATE = objPhrases("LANG_RATE").LangPhrase
8200:   LANG_GENERATE = objPhrases("LANG_GENERATE").LangPhrase
        '15170 Conversations
8210:   LANG_CONVERSATIONS = objPhrases("LANG_CONVERSATIONS").LangPhrase
        '15180 Conversation so far in this Ticket
8220:   LANG_CONVERSATION_SO_FAR = objPhrases("LANG_CONVERSATION_SO_FAR").LangPhrase
        '15190 Reload conversations with images
8230:   LANG_RELOAD_WITH_IMAGES = objPhrases("LANG_RELOAD_WITH_IMAGES").LangPhrase
        '15200 Pop-up in a new Window
8240:   LANG_POPUP_NEW_WINDOW = objPhrases("LANG_POPUP_NEW_WINDOW").LangPhrase
        '15210 Existing Attachments
8250:   LANG_EXISTING_ATTACHMENTS = objPhrases("LANG_EXISTING_ATTACHMENTS").LangPhrase
        '15220 Doubl-click attachment file name to open
8260:   LANG_DOUBLI_CLICK_TO_OPEN = objPhrases("LANG_DOUBLI_CLICK_TO_OPEN").LangPhrase
8270:   LANG_VIEW = objPhrases("LANG_VIEW").LangPhrase
        '15260 New Attachments
8280:   LANG_NEW_ATTACHMENTS = objPhrases("LANG_NEW_ATTACHMENTS").LangPhrase
        'Site of the given SharePoint account. 
8290:   LANG_SITE_TT = objPhrases("LANG_SITE_TT").LangPhrase
        'List containing a Ticket
8300:   LANG_LIST_TT = objPhrases("LANG_LIST_TT").LangPhrase
        'Unique Ticket Number for this Ticket
8310:   LANG_ID_TT = objPhrases("LANG_ID_TT").LangPhrase
        'Prefix Code that represent the List for the Ticket
8320:   LANG_PREFIX_TT = objPhrases("LANG_PREFIX_TT").LangPhrase
        'The invoice status of this Ticket
8330:   LANG_RESOLVED_TT = objPhrases("LANG_RESOLVED_TT").LangPhrase
8340:   LANG_REOPENED_TT = objPhrases("LANG_REOPENED_TT").LangPhrase
        'Click to retrieve a list of conversations between Caller/Users and Technicians so far
8350:   LANG_RELOAD_CONVERSATION_TT = objPhrases("LANG_RELOAD_CONVERSATION_TT").LangPhrase
        'Click to view the conversations in a new pop-up window
8360:   LANG_POPUP_CONVERSATION_TT = objPhrases("LANG_POPUP_CONVERSATION_TT").LangPhrase
        'Show email attachments
8370:   LANG_CONVERSATION_HISTORY_TT = objPhrases("LANG_CONVERSATION_HISTORY_TT").LangPhrase
        'Double click to open Attachment
8380:   LANG_ATTACHMENT_OPEN_TT = objPhrases("LANG_ATTACHMENT_OPEN_TT").LangPhrase
        'Click on to remove the attachments from Ticket and Read Draft mode
8390:   LANG_REMOVE_ATTACHMENT_TT = objPhrases("LANG_REMOVE_ATTACHMENT_TT").LangPhrase
        'Total time spent in working on this Ticket
8400:   LANG_TOTAL_TIME_SPENT_TT = objPhrases("LANG_TOTAL_TIME_SPENT_TT").LangPhrase
8410:   LANG_NEW_COMMENT_TT = objPhrases("LANG_NEW_COMMENT_TT").LangPhrase
8420:   LANG_EXISTING_ATTACHMENTS_TT = objPhrases("LANG_EXISTING_ATTACHMENTS_TT").LangPhrase
8430:   LANG_NEW_ATTACHMENTS_TT = objPhrases("LANG_NEW_ATTACHMENTS_TT").LangPhrase
8440:   LANG_FORWARD = objPhrases("LANG_FORWARD").LangPhrase
        'No Configured Lists
8450:   LANG_NO_CONFIGURED_LISTS = objPhrases("LANG_NO_CONFIGURED_LISTS").LangPhrase
8460:   LANG_RESOLVED = objPhrases("LANG_RESOLVED").LangPhrase
        '15240 (Caller)
8470:   LANG_CALLER = objPhrases("LANG_CALLER").LangPhrase
8480:   LANG_SEARCH_RESULT_NO = objPhrases("LANG_SEARCH_RESULT_NO").LangPhrase
8490:   LANG_SEARCH_FOUND_1 = objPhrases("LANG_SEARCH_FOUND_1").LangPhrase
8500:   LANG_SEARCH_FOUND_2 = objPhrases("LANG_SEARCH_FOUND_2").LangPhrase
        '13010 Delete Selected Items from SharePoint?  (No Undo Option Available)
8510:   LANG_DELETE_TICKETS_CONFIRMATION = objPhrases("LANG_DELETE_TICKETS_CONFIRMATION").LangPhrase
8520:   LANG_KEYWORDS = objPhrases("LANG_KEYWORDS").LangPhrase
8530:   LANG_PROBLEM = objPhrases("LANG_PROBLEM").LangPhrase
8540:   LANG_DUE_ON = objPhrases("LANG_DUE_ON").LangPhrase
8550:   LANG_DUE_BETWEEN = objPhrases("LANG_DUE_BETWEEN").LangPhrase
8560:   LANG_RESOLVED_ON = objPhrases("LANG_RESOLVED_ON").LangPhrase
8570:   LANG_RESOLVED_BETWEEN = objPhrases("LANG_RESOLVED_BETWEEN").LangPhrase
8580:   LANG_KEYWORDS_3CHARS = objPhrases("LANG_KEYWORDS_3CHARS").LangPhrase
8590:   LANG_FIELDS_MANDATORY_MAPPING = objPhrases("LANG_FIELDS_MANDATORY_MAPPING").LangPhrase
8600:   LANG_FIELD_MANDATORY_MAPPING = objPhrases("LANG_FIELD_MANDATORY_MAPPING").LangPhrase
8610:   LANG_SPECIFY_UNIQUE_NAME = objPhrases("LANG_SPECIFY_UNIQUE_NAME").LangPhrase
8620:   LANG_FIELD_NAME = objPhrases("LANG_FIELD_NAME").LangPhrase
8630:   LANG_RESET_MAPPING_CONFIRMATION = objPhrases("LANG_RESET_MAPPING_CONFIRMATION").LangPhrase
8640:   LANG_UPDATE_CUSTOM_LISTS_TO_SP_CONFIRMATION = objPhrases("LANG_UPDATE_CUSTOM_LISTS_TO_SP_CONFIRMATION").LangPhrase
8650:   LANG_ENTER_NAME_CUSTOM_LIST = objPhrases("LANG_ENTER_NAME_CUSTOM_LIST").LangPhrase
8660:   LANG_LIST_NAME_ALREADY_EXIST_TRY_AGAIN = objPhrases("LANG_LIST_NAME_ALREADY_EXIST_TRY_AGAIN").LangPhrase
8670:   LANG_NEW_CUSTOM_LIST = objPhrases("LANG_NEW_CUSTOM_LIST").LangPhrase
8680:   LANG_CUSTOM_LIST_RENAME = objPhrases("LANG_CUSTOM_LIST_RENAME").LangPhrase
8690:   LANG_CUSTOM_LIST_REMOVE_CONFIRMATION = objPhrases("LANG_CUSTOM_LIST_REMOVE_CONFIRMATION").LangPhrase
8700:   LANG_SELECT_A_CUSTOM_LIST = objPhrases("LANG_SELECT_A_CUSTOM_LIST").LangPhrase
8710:   LANG_RENAME_LIST = objPhrases("LANG_RENAME_LIST").LangPhrase
8720:   LANG_UPDATE_PROBLEMS_LIST_TO_SP_CONFIRMATION = objPhrases("LANG_UPDATE_PROBLEMS_LIST_TO_SP_CONFIRMATION").LangPhrase
8730:   LANG_lblSPSettingsListLocation = objPhrases("LANG_lblSPSettingsListLocation").LangPhrase
8740:   LANG_cmdImportURLFromFile = objPhrases("LANG_cmdImportURLFromFile").LangPhrase
8750:   LANG_cmdTest = objPhrases("LANG_cmdTest").LangPhrase
8760:   LANG_lblImportantInfo = objPhrases("LANG_lblImportantInfo").LangPhrase
8770:   LANG_lblImportantInfoDesc = objPhrases("LANG_lblImportantInfoDesc").LangPhrase
8780:   LANG_lblo365Requirements = objPhrases("LANG_lblo365Requirements").LangPhrase
8790:   LANG_lblo365makeSure = objPhrases("LANG_lblo365makeSure").LangPhrase
8800:   LANG_lblo365_1 = objPhrases("LANG_lblo365_1").LangPhrase
8810:   LANG_lblo365_2 = objPhrases("LANG_lblo365_2").LangPhrase
8820:   LANG_lblo365_3 = objPhrases("LANG_lblo365_3").LangPhrase
8830:   LANG_lblImportantInfoAdminDesc = objPhrases("LANG_lblImportantInfoAdminDesc").LangPhrase
8840:   LANG_cmdExportURLToFile = objPhrases("LANG_cmdExportURLToFile").LangPhrase
        '16500 ISSUE DEFINITION LIST has been successfully configured and now Ready to Use.
8850:   LANG_ADMIN_NOTE_SETTINGS_LIST_CREATED = objPhrases("LANG_ADMIN_NOTE_SETTINGS_LIST_CREATED").LangPhrase
        '16510 There is a problem connecting to SharePoint. Connection failed: ; 
8860:   LANG_ADMIN_PROBLEM_CONNECTING_TO_SETTING_LIST = objPhrases("LANG_ADMIN_PROBLEM_CONNECTING_TO_SETTING_LIST").LangPhrase
        '16520 Connection succeeded
8870:   LANG_ADMIN_CONNECTION_SUCCEEDED = objPhrases("LANG_ADMIN_CONNECTION_SUCCEEDED").LangPhrase
        '16530 CoNNECTION FAILED!!!!;; POSSIBLE REASONS
8880:   LANG_ADMIN_CONNECTIO_FAILED = objPhrases("LANG_ADMIN_CONNECTIO_FAILED").LangPhrase
        '16550 |*| ENTER THE SETTING LIST URL WHERE YOUR APPLICATION SETTINGS ARE STORED FOR THE ADD-ON.
8890:   LANG_ADMIN_ENTER_SETTING_LIST_URL = objPhrases("LANG_ADMIN_ENTER_SETTING_LIST_URL").LangPhrase
        '16560 CLICK SAVE TO CONTINUE (SAVES SHAREPOINT SETTINGS LIST URL)
8900:   LANG_CLICK_SAVE_TO_CONTINUE = objPhrases("LANG_CLICK_SAVE_TO_CONTINUE").LangPhrase

        '16570 Sure you want to reset the current data source? 
8910:   LANG_CONFIRMATION_RESET_DATA_SOURCE = objPhrases("LANG_CONFIRMATION_RESET_DATA_SOURCE").LangPhrase
        '16580 No data Sources detected
8920:   LANG_NO_DATA_SOURCE_FOUND = objPhrases("LANG_NO_DATA_SOURCE_FOUND").LangPhrase
        '16600 Data Source Connection succeeded
8930:   LANG_DATA_SOURCE_CONNECTION_SUCCEED = objPhrases("LANG_DATA_SOURCE_CONNECTION_SUCCEED").LangPhrase
        '16610 Data Source Connection Failed
8940:   LANG_DATA_SOURCE_CONNECTION_FAILED = objPhrases("LANG_DATA_SOURCE_CONNECTION_FAILED").LangPhrase
        '16611 Specify Data Source
8950:   LANG_DATA_SOURCE_SPECIFY = objPhrases("LANG_DATA_SOURCE_SPECIFY").LangPhrase
        '17040 Connecting to SharePoint
8960:   LANG_LOGIN_CONNECTING_TO = objPhrases("LANG_LOGIN_CONNECTING_TO").LangPhrase
        '17050 Invalid Username and Password
8970:   LANG_INVALID_USERNAME_PASSWORD = objPhrases("LANG_INVALID_USERNAME_PASSWORD").LangPhrase
8980:   LANG_SELECT_A_KB_TO_INSERT = objPhrases("LANG_SELECT_A_KB_TO_INSERT").LangPhrase
8990:   LANG_TO = objPhrases("LANG_TO").LangPhrase
        '17240 select at least 1 report
9000:   LANG_SELECT_AT_LEAST_ONE_REPORT = objPhrases("LANG_SELECT_AT_LEAST_ONE_REPORT").LangPhrase
        '18232 No items to export
9010:   LANG_NO_ITEMS_TO_EXPORT = objPhrases("LANG_NO_ITEMS_TO_EXPORT").LangPhrase
9020:   LANG_lbl5orLess = objPhrases("LANG_lbl5orLess").LangPhrase
        '18970 Prefix Code is mandatory. Provide a relevant Prefix Code
9030:   LANG_PREFIX_CODE_MANDATORY = objPhrases("LANG_PREFIX_CODE_MANDATORY").LangPhrase
        '18980 Prefix Code Already Defined
9040:   LANG_PREFIX_CODE_ALREADY_DEFINED = objPhrases("LANG_PREFIX_CODE_ALREADY_DEFINED").LangPhrase
        '18990 Please select a List URL to continue
9050:   LANG_PLEASE_SELECT_A_LIST_TO_CONTINUE = objPhrases("LANG_PLEASE_SELECT_A_LIST_TO_CONTINUE").LangPhrase
        '19000 Enter a Valid URL for SharePoint List
9060:   LANG_ENTER_VALID_URL = objPhrases("LANG_ENTER_VALID_URL").LangPhrase
        '19010 Invalid credential or site url
9070:   LANG_INVALID_CREDENTIAL_OR_SITE = objPhrases("LANG_INVALID_CREDENTIAL_OR_SITE").LangPhrase
        '19100 Select a configured List for mapping
9080:   LANG_SELECT_A_CONFIGURED_LIST_FOR_MAPPING = objPhrases("LANG_SELECT_A_CONFIGURED_LIST_FOR_MAPPING").LangPhrase
        '19110 Removing a Configured List from the List will also remove its Mapping Settings. Do you want to continue?
9090:   LANG_REMOVE_CONFIGURED_LIST_CONFIRMATION = objPhrases("LANG_REMOVE_CONFIGURED_LIST_CONFIRMATION").LangPhrase
        '19120 No Tickets in List
9100:   LANG_NO_TICKETS_IN_LIST = objPhrases("LANG_NO_TICKETS_IN_LIST").LangPhrase
9110:   Exit Sub
' This handler is reached only through On Error GoTo L1. It sits after Exit Sub so that a normal
' run never falls into it. Err and Erl are passed on together with the routine name, and Erl gives
' the last numeric label reached. Resume 9110 then continues at Exit Sub, which clears the error
' and drops all phrases not yet assigned. Label 9110 must remain on Exit Sub, because Resume
' targets it by that number.
L1:
        '33000-33999 mLanguages
9120:   Call subGlobalErrorHandler(Err, Erl, "LoadLanguages", "")
9130:   Resume 9110
    End Sub

End Module
