''' <summary>
''' Holds the English interface texts of the add-in as public string fields of one module, which the
''' rest of the program reads by name. A Module's members are shared, and these are fields rather
''' than constants. Any code can therefore assign a new text at runtime, and every later reader sees
''' that value; this is the only state the module has. Many texts contain square-bracket tokens such
''' as [COUNT], [ID] or [LIST_URL]. Nothing in this module replaces them, so a token left unreplaced
''' is shown literally. The prefixes LANG_, CONST_ and LNG differ only in name; all fields are
''' declared the same way.
''' </summary>
Public Module mLanguages

    ''' <summary>
    ''' The [TEMPLATE_NAME] token sits inside single quotes that are part of the literal. A name
    ''' substituted with its own quotes would therefore appear doubly quoted.
    ''' </summary>
    Public LANG_RESET_TEMPLATE_CONFIRMATION As String = "Are you sure you want to reset the subject/body of the notification '[TEMPLATE_NAME]' to the original state?"
    Public LANG_RESET_ORIGINAL As String = "Reset to Original"
    ''' <summary>
    ''' This text spells its token [KB_ID], while many messages below use [ID] for a KB number.
    ''' Substitution has to search for the exact spelling each field uses; replacing [ID] here would
    ''' leave the text unchanged.
    ''' </summary>
    Public LANG_REPLY_TO_CALLER_OF_TICKET As String = "Reply to Caller of KB #[KB_ID]"
    Public LANG_TEMPLATE_REPLY_EMAIL_KB_ATTACHMENT As String = "Reply Email with a KB as file attachment"
    Public LANG_TEMPLATE_REPLY_EMAIL_KB_INLINE As String = "Reply Email with a KB as inline"
    Public LANG_TEMPLATE_REPLY_EMAIL_KB_URL As String = "Reply Email with a KB as URL"
    ''' <summary>
    ''' This text carries two tokens: [DATE] inside parentheses and [LF] as a line break. Replacing
    ''' only [DATE] leaves the literal characters [LF] in the message. Later texts use [NEXT_LINE]
    ''' for a break, so which break token applies depends on the field.
    ''' </summary>
    Public CONST_NEW_VERSION_AVAILABLE As String = "A new version of PelviVan Addin is available ([DATE])! Would you like to download and upgrade to this new version? [LF] NOTE: Shutdown Outlook before running the upgrade!"
    Public CONST_DATE As String = "Date"
    Public CONST_NO_INTERNET_CONNECTION_AVAILABLE As String = "No Internet Connection available!"
    ''' <summary>
    ''' The parentheses around [BUILD] are part of the literal. For example, replacing [BUILD] with
    ''' 1.2 gives "No version newer than (1.2) released yet!".
    ''' </summary>
    Public CONST_NO_NEW_VERSION_AVAILABLE As String = "No version newer than ([BUILD]) released yet!"
    Public LANG_PLACEHOLDER_VARIABLES As String = "Placeholder Variables"
    Public CONST_ATTENDTION_NEEDED As String = "Attention Needed!"
    ''' <summary>
    ''' CONST_EXIT and LANG_EXIT hold the same text but are separate fields. Changing one, in source
    ''' or by assignment at runtime, leaves the other as it was, so screens that read different
    ''' fields would then show different words.
    ''' </summary>
    Public CONST_EXIT As String = "Exit"
    ''' <summary>
    ''' The trailing ellipsis here is a single Unicode character, not three dots. The source file
    ''' must be saved in an encoding that keeps it, and any comparison against this text needs the
    ''' same character. Fields such as LANG_NEW_SITE use three separate dots instead.
    ''' </summary>
    Public LANG_NEW_MAPPING As String = "New Mapping…"
    Public LANG_EDIT_MAPPING As String = "Edit Mapping…"
    Public LANG_DELETE_MAPPING As String = "Delete Mapping…"
    ''' <summary>
    ''' CONST_NONE duplicates the text of LANG_NONE further down. The two are independent fields, so
    ''' editing one does not change what readers of the other display.
    ''' </summary>
    Public CONST_NONE As String = "None"
    Public LANG_DATA As String = "Data"
    ''' <summary>
    ''' This text and LANG_DEFAULT_SP_LIST_FOR_NEW_EMPTY_TICKET differ by one word ("for" versus
    ''' "on"). An edit meant for one label does not reach a screen that reads the other.
    ''' </summary>
    Public LANG_DEFAULT_SHAREPOINT_LIST_ON_NEW_EMPTY_TICKET As String = "Default SharePoint list for new empty KB"
    Public LANG_DELETE_SELECTED_ITEMS As String = "Delete the selected items"
    Public LANG_PRINT_SELECTED_ITEMS As String = "Print the selected items"
    ''' <summary>
    ''' The quoted 'Search by' is literal text with a lower-case b. It is not linked to
    ''' LANG_SEARCH_BY, which reads "Search By".
    ''' </summary>
    Public LANG_NO_FILTER_APPLIED_WARNING As String = "No Filter Applied! Select one from 'Search by' dropdown to apply"
    Public LANG_NEW As String = "New"
    ''' <summary>
    ''' The period labels from Today through Last Year are display text only. Nothing in this module
    ''' ties a label to an actual date range.
    ''' </summary>
    Public LANG_TODAY As String = "Today"
    Public LANG_YESTERDAY As String = "Yesterday"
    Public LANG_THIS_WEEK As String = "This Week"
    Public LANG_LAST_WEEK As String = "Last Week"
    Public LANG_THIS_MONTH As String = "This Month"
    Public LANG_LAST_MONTH As String = "Last Month"
    Public LANG_THIS_YEAR As String = "This Year"
    Public LANG_LAST_YEAR As String = "Last Year"
    Public LANG_DEFAULT_SP_LIST_FOR_NEW_EMPTY_TICKET As String = "Default SharePoint list on new empty KB"
    ''' <summary>
    ''' The upgrade texts from here to LANG_AUTOMATIC_UPGRADE describe two choices: checking a
    ''' public website, or reading from a network share an administrator specifies. They only
    ''' describe these choices.
    ''' </summary>
    Public LANG_CHOOSE_UPGRADE_OPTION_ON_WORKSTATIONS As String = "Choose an upgrade option for this tool on workstations"
    Public LANG_AUTO_CHECK_NEW_VERSION_FROM_WWW As String = "Auto-check new version from www.peldenor.com and offer to install if a new version is available"
    Public LANG_CONTROLLED_UPGRADE As String = "Controlled Upgrade - from an admin specified network folder share"
    ''' <summary>
    ''' The text names the file expected at the share, but no UNC path is stored in this module.
    ''' </summary>
    Public LANG_SPECIFY_NETWORK_PATH_UPGRADE As String = "Specify the UNC network path where the VersionInfo.txt file is located"
    Public LANG_NETWORK_PATH_UPGRADE_NOTE As String = "NOTE: This network path should be accessible by all members otherwise automatic upgrade may fail."
    Public LANG_DISPLAY_MESSAGE_ON_NEW_VERSION As String = "Display a message to the member on new version availability"
    Public LANG_AUTOMATIC_UPGRADE As String = "Automatic Upgrade"
    Public LANG_CHECK_UPDATE As String = "Check Update"
    Public LANG_MY_SETTINGS As String = "My Settings…"
    Public LANG_TEMPLATE_NOTIFY_ALL_TECHNICIANS_ON_NEW_KB_PUBLICATION As String = "Notify all technicians on new KB publication"
    Public LANG_UPGRADE As String = "Upgrade"
    Public LANG_PUBLISH As String = "Publish"
    Public LANG_EDIT_SOLUTION As String = "Edit Solution"
    Public LANG_SAVE_DRAFT As String = "Save As Draft"
    Public LANG_DELETE_TICKET As String = "Delete KB"
    Public LANG_REJECT As String = "Reject"
    Public LANG_COMPLETED As String = "Completed"
    Public LANG_APPLY_DEFAULT As String = "Apply Default"
    Public LANG_ADDRESS As String = "Address"
    Public LANG_COMPLETED_ON As String = "Completed On"
    Public LANG_MODIFIED_BY As String = "Last Modified By"
    Public LANG_AUTHOR As String = "Author"
    Public LANG_UPDATE_ISSUE As String = "Update KB"
    Public LANG_NO_SHAREPOINT_LISTS_CONFIGURED_YET_FOR_ADMIN As String = "You have not configured a SharePoint list to be used for storing KBs yet. Go to 'Team Settings menu > Configure SharePoint KB List' to continue."
    ''' <summary>
    ''' This message is for a regular user and tells them to contact an administrator. The
    ''' _FOR_ADMIN variants on either side instead name a menu path to follow. That path is literal
    ''' text, so renaming the menu elsewhere leaves these messages naming the old one.
    ''' </summary>
    Public LANG_NO_KB_SHAREPOINT_LIST_CONFIGURED_YET As String = "Your administrator has not configured a SharePoint List to be used for storing KB articles yet. Contact your Administrator"
    Public LANG_NO_KB_SHAREPOINT_LIST_CONFIGURED_YET_FOR_ADMIN As String = "You have not configured a SharePoint list to be used for storing KB articles yet. Go to 'Team Settings menu > Configure KB SharePoint List' to continue."
    ''' <summary>
    ''' The singular and plural untag questions are separate fields, and only the plural carries
    ''' [COUNT]. Using the plural for one email reads "reset these emails (1)?", so the choice
    ''' between them decides the wording.
    ''' </summary>
    Public LANG_UNTAG_REFERENCES_FROM_EMAIL As String = "Are you sure you want to remove all references and links to the SharePoint KB and reset this email?"
    Public LANG_UNTAG_REFERENCES_FROM_EMAILS As String = "Are you sure you want to remove all references and links to the SharePoint KBs and reset these emails ([COUNT])?"
    Public LANG_CACHED_CREDENTIAL_RESET As String = "Cached Credentials on the configured SharePoint sites cleared successfully"
    Public LANG_WARNING_SETUP_SETTINGS_LIST_FIRST As String = "You need to first setup the Team Settings list in your SharePoint site. Go to Team Settings > KB Settings Data Source"
    ''' <summary>
    ''' LANG_TICKET_DRAFT_SAVED_INFO and LANG_KB_DRAFT_SAVED_INFO are identical and take [SUBJECT]
    ''' and [PATH]. The INFO2 variants have only [PATH], so replacing [SUBJECT] in them changes
    ''' nothing and no subject is shown.
    ''' </summary>
    Public LANG_TICKET_DRAFT_SAVED_INFO As String = "KB data with the subject '[SUBJECT]' saved as draft for future editing/publishing under '[PATH]'"
    Public LANG_TICKET_DRAFT_SAVED_INFO2 As String = "KB data saved as draft item for future editing/publishing under '[PATH]'"
    Public LANG_KB_DRAFT_SAVED_INFO As String = "KB data with the subject '[SUBJECT]' saved as draft for future editing/publishing under '[PATH]'"
    Public LANG_KB_DRAFT_SAVED_INFO2 As String = "KB data saved as draft for future editing/publishing under '[PATH]'"
    Public LANG_FEATURE_WORK_AFTER_TICKET_RAISED As String = "This feature works only after the KB has been generated to the chosen SharePoint site!"
    ''' <summary>
    ''' [COUNT] stands for a number, and the word "KBs" after it is fixed. Replacing [COUNT] with 3
    ''' gives "You are about to mark 3 KBs as 'Ready' in SharePoint. Do you want to continue?", and
    ''' a count of 1 reads "1 KBs". The two texts that follow use the same pattern.
    ''' </summary>
    Public LANG_CONFIRMATION_KBS_MARK_NOT_READY As String = "You are about to mark [COUNT] KBs as 'Not Ready' in SharePoint. Do you want to continue?"
    Public LANG_CONFIRMATION_KBS_MARK_READY As String = "You are about to mark [COUNT] KBs as 'Ready' in SharePoint. Do you want to continue?"
    Public LANG_CONFIRMATION_TICKETS_DELETE As String = "You are about to delete [COUNT] KBs from SharePoint. Do you want to continue?"
    Public LANG_TRIAL_OVER_REGISTER As String = "Trial Over! Please register to continue…"
    Public LANG_CHOOSE_FOLDER_TO_SAVE_TICKETS As String = "Choose the folder where you want to save the selected KBs to.."
    Public LANG_SELECT_A_TICKET_TO_CONTINUE As String = "Select a KB item to continue!"
    ''' <summary>
    ''' Both delete confirmations take [ID] and [LIST]. [LIST] is a different token from the
    ''' [LIST_NAME] used in other messages, so substitution written for those texts would leave
    ''' [LIST] in place here.
    ''' </summary>
    Public LANG_CONFIRMATION_DELETE_KB_FORM As String = "Are you sure you want to delete the KB #[ID] from the KB list '[LIST]'?"
    Public LANG_CONFIRMATION_DELETE_TICKET_FORM As String = "Are you sure you want to delete the KB #[ID]from the SharePoint list '[LIST]'?"
    Public LANG_GLOBAL_SETTINGS_REPOSITORY As String = "Global Settings - Storage"
    Public LANG_LINK_SHAREPOINT_LISTS As String = "Link SharePoint Lists"
    Public LANG_CUSTOMIZE_FIELDS_DROPDOWNS As String = "Customize Fields and Drop-downs"
    Public LANG_CUSTOMIZE_SETTINGS As String = "Customize Settings"
    Public LANG_REPORTS_STATISTICS As String = "Reports and Statistics"
    Public LANG_CHECK_SUPPORT_SUBSCRIPTION As String = "Check validity of your Support Contract"
    Public LANG_KNOWLEDGE_BASE As String = "PeldeNor Knowledge-Base Site"
    Public LANG_VIEW_TICKET_CATEGORIES_TYPES_DESC As String = "Categories and Types"
    Public LANG_VIEW_TICKET_SHAREPOINT_LISTS_DESC As String = "SharePoint Lists"
    Public LANG_VIEW_KB_ID_DESC As String = "KB ID"
    Public LANG_VIEW_TICKET_STATUS_DESC As String = "KB Status"
    Public LANG_VIEW_KB_AUTHORS_DESC As String = "Authors"
    Public LANG_VIEW_KB_CATEGORIES_TYPES_DESC As String = "Categories and Types"
    Public LANG_SITE_LIST_TT As String = "The SharePoint List to which this KB item belongs to"
    Public LANG_GENERATE_KB_TT As String = "Generate a new KB article using the solution and data from this KB"
    Public LANG_SAVE_DRAFT_TT As String = "Save this form data As Draft item in Outlook for later publishing"
    Public LANG_DELETE_TICKET_TT As String = "Cancel this KB and delete it permanently from SharePoint"
    Public LANG_REJECT_TT As String = "Mark this KB as rejected, but retain the data in SharePoint"
    Public LANG_COMPLETED_ON_TT As String = "The date and time this KB was Completed"
    Public LANG_MODIFIED_BY_TT As String = "The technician who last modified and updated this particular KB"
    Public LANG_AUTHOR_TT As String = "The technician who generated this KB"
    Public LANG_RAISE_ISSUE_TT As String = "Save and generate a new KB item in SharePoint using the data from this form"
    Public LANG_EXIT_TT As String = "Close and exit the KB form in Outlook"
    Public LANG_COMPLETED_BY_TT As String = "The technician who marked this issue as resolved or completed"
    Public LANG_MODIFIED_TT As String = "The date and time this KB was last Modified"
    ''' <summary>
    ''' The text describes the ID as a prefix code combined with an item ID, but holds no format of
    ''' its own. How the two parts are joined is not stated here.
    ''' </summary>
    Public LANG_KB_ID_TT As String = "The prefix code of the SharePoint list and the ID of the KB item present in that SharePoint list"
    Public LANG_CATEGORY_TT As String = "Select the relevant 'Category' to which this KB article will belong to"
    ''' <summary>
    ''' [CATEGORY] lands inside single quotes. For example, replacing it with Network reads "Select
    ''' a particular 'Type' of 'Network' to which this KB article will belong to".
    ''' </summary>
    Public LANG_TYPE_TT As String = "Select a particular 'Type' of '[CATEGORY]' to which this KB article will belong to"
    Public LANG_RAISE_KB_TT As String = "Save and publish a new KB item in SharePoint using the data from this form"
    Public LANG_UPDATE_KB_TT As String = "Save and update the changes made to this KB form in Outlook to the corresponding SharePoint item"
    Public LANG_EDIT_SOLUTION_TT As String = "Click this button to make the conversation/solution editable"
    Public LANG_DELETE_KB_TT As String = "Cancel this KB article and delete it permanently from SharePoint"
    Public LANG_KB_NUMBER_TT As String = "The KB article ID"
    ''' <summary>
    ''' The administrator and user variants of the not-mapped text differ only in the remedy they
    ''' name. Which one appears depends entirely on which field the caller reads.
    ''' </summary>
    Public LANG_NOT_MAPPED_ADMIN_TT As String = "Not Mapped: To map, double-click this field to launch the KB Fields Mapping tool"
    Public LANG_NOT_MAPPED_USER_TT As String = "Not Mapped: To map, request your Administrator to launch the KB Fields Mapping tool"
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
    Public LANG_SEARCH_RESULTS As String = "Search Result"
    Public LANG_COMPLETED_BY As String = "Completed By"
    Public LANG_CHOOSE_OUTLOOK_FIELDS As String = "Choose Outlook Fields…"
    Public LANG_CHOOSE_FIELDS_FOR_AUTO_CREATION_IN_SP As String = "Choose KB fields for which corresponding new SharePoint fields would be created"
    Public LANG_READY_FOR_USE As String = "Ready For Use"
    Public LANG_NOT_READY_TO_USE As String = "Not Ready For Use"
    Public LANG_PROBLEM_CATEGORY As String = "Problem Category"
    Public LANG_PROBLEM_TYPE As String = "Problem Type"
    Public LANG_ISSUE_CONVERSATION As String = "Solution"
    Public LANG_SITE_ADMIN As String = "Site Admin"
    Public LANG_SELECT_ALL As String = "Select All"
    Public LANG_NOT_MAPPED As String = "Not Mapped"
    Public LANG_RAISE_ISSUE As String = "Raise KB"
    Public LANG_chNotifyTechniciansOnNewKB As String = "Send notification to all technicians on new KB publication"
    Public LANG_chkNotifyStakeHoldersOnKBCompletion As String = "Notify the following stakeholders when a KB is completed"
    Public LANG_lblLogoYourOwn As String = "Substitute the logo with your own"
    Public LANG_lblSelectLogoImage As String = "Specify an image file from your network share or from the web"
    Public LANG_lblLogoCurrentImage As String = "Current Image"
    ''' <summary>
    ''' The sentence stops after "upto" without a number, so any limit shown with it comes from
    ''' outside this text. LANG_lblMultipleKBsPreFillingNOTE explains what happens to KBs above that
    ''' limit.
    ''' </summary>
    Public LANG_lblMultipleKBsPreFilling As String = "When generating KBs from multiple emails, allow prefilling on KB form on upto"
    Public LANG_lblMultipleKBsPreFillingNOTE As String = "NOTE: KBs that fall above the specified limit will be generated directly to SharePoint"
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
    Public LANG_ENTER_LIST_INFO As String = "Enter Info for New List"
    Public LANG_MANDATORY_FIELDS As String = "Mandatory Fields"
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
    Public LANG_EDIT_ITEM As String = "Edit Item"
    Public LANG_ENTER_TICKET_NUMBER_TO_EDIT As String = "Enter KB Number to Edit"
    Public LANG_ENTER_KB_NUMBER_TO_EDIT As String = "Enter KB Number to Edit"
    Public LANG_THROUGH_SEARCH As String = "Through Search"
    Public LANG_THROUGH_ID As String = "Through ID"
    Public LANG_KB_ARTICLES As String = "KB Articles"
    Public LANG_DRAFT_FOLDER As String = "Draft Folders"
    Public LANG_AUTO_CREATE_MAP_FIELDS As String = "Auto Create & Map Fields…"
    Public LANG_FOR_MANDATORY_UNMAPPED_FIELDS_ONLY As String = "For mandatory unmapped fields only"
    Public LANG_FOR_ALL_UNMAPPED_FIELDS As String = "For all unmapped fields"
    Public LANG_FOR_THE_FOLLOWING_FIELDS As String = "For the following fields…"
    Public LANG_TIME_PERIOD As String = "Time Period"
    Public LANG_SHOW_TICKET_IN_WEB_BROWSER As String = "Show KB in Web Browser"
    Public LANG_OPEN As String = "Open"
    Public LANG_RESET_COLUMNS_SIZE As String = "Reset Columns Size"
    Public LANG_SHOW_DURATION_IN_REPORTING_AS As String = "Show Duration in Report as"
    ''' <summary>
    ''' The same removal message has two endings, one naming the SharePoint list and one the KB
    ''' List. Both take [ID] directly after "#".
    ''' </summary>
    Public LANG_TICKET_SUCCESSFULLY_REMOVED_FROM_SHAREPOINT As String = "KB #[ID] successfully removed from SharePoint list"
    Public LANG_KB_SUCCESSFULLY_REMOVED_FROM_SHAREPOINT As String = "KB #[ID] successfully removed from KB List"
    Public LANG_WARNING_CONFIGURE_KB_SHAREPOINT_LIST As String = "Please specify a SharePoint list to be used for storing the KB articles under 'Team Settings menu > Configure KB SharePoint List' and try again!"
    Public LANG_KB_ID_DOES_NOT_EXIST_IN_LIST As String = "KB #[ID] does not exist in the SharePoint List"
    ''' <summary>
    ''' This field and LANG_DELETED_FROM_SHAREPOINT_AT differ only in the final preposition. Neither
    ''' has a token, so any date or time shown with them is appended outside the text.
    ''' </summary>
    Public LANG_DELETED_FROM_SHAREPOINT_ON As String = "Deleted from SharePoint on"
    ''' <summary>
    ''' The text takes [COUNT] and [ID] and ends with a hyphen, so whatever is placed after it
    ''' continues the sentence. For example, 2 and 15 give "2 emails successfully added to the KB
    ''' #15 in the chosen SharePoint list -".
    ''' </summary>
    Public LANG_EMAILS_SUCCESSFULLY_ADDED_TO_TICKET As String = "[COUNT] emails successfully added to the KB #[ID] in the chosen SharePoint list -"
    Public LANG_CONFIRMATION_SYNC_SUCCESSFUL As String = "Team Settings and mappings synced successfully"
    Public LANG_SYNC_COMPLETED As String = "Sync Completed!"
    Public LANG_LICENSE_APPLIED_CONFIRMATION As String = "Enterprise License succesfully applied for all users of this product!"
    Public LANG_LICENSE_ACTIVATED As String = "License Activated!"
    ''' <summary>
    ''' The number of extra trial days is written into the literal rather than given as a token,
    ''' unlike [TOTAL_DAYS] and [CONST_DAYS] in the license texts. Editing the figure changes only
    ''' what is displayed.
    ''' </summary>
    Public LANG_TRIAL_EXTENSION_CONFIRMATION As String = "The trial of this product is successfully extended to 15 more days!"
    Public LANG_TRIAL_EXTENDED As String = "Trial Extended!"
    Public LANG_CHANGED_SAVED_SUCCESSFUL As String = "Changes to Team Settings successfully Saved"
    ''' <summary>
    ''' These item-status messages place [ID] directly after "#" with no space. For example, ID 42
    ''' yields "New KB #42 raised in SharePoint", and the messages down to the one about a missing
    ''' KB follow the same form.
    ''' </summary>
    Public LANG_NEW_TICKET_RAISE_IN_SP As String = "New KB #[ID] raised in SharePoint"
    Public LANG_EXISTING_TICKET_UPDATED_IN_SP As String = "Existing KB #[ID] updated in SharePoint"
    Public LANG_TICKET_COMPLETED_IN_SP As String = "KB #[ID] is marked completed"
    Public LANG_NEW_COMMENT_ADDED_TO_TICKET_IN_SP As String = "New comment added to KB #[ID]"
    Public LANG_NEW_KB_PUBLISHED_IN_SP As String = "New KB article #[ID] published in SharePoint"
    ''' <summary>
    ''' The quoted 'Reset' is literal text and is not tied to LANG_RESET. Renaming the button text
    ''' there would not update this message.
    ''' </summary>
    Public LANG_TICKET_NO_LONGER_EXISTS_IN_SP As String = "The KB #[ID] no longer exists in the particular SharePoint list. You can press 'Reset' and generate a new KB instead!"
    Public LANG_NO_SHAREPOINT_LISTS_CONFIGURED_YET_IN_ADMIN As String = "A SharePoint list has not been configured yet to be used for storing KBs raised from Outlook! Please contact your KB administrator."
    Public LANG_PLACE_FORM_RIGHT_SIDE As String = "Place form on right side"
    Public LANG_PLACE_FORM_LEFT_SIDE As String = "Place form on left side"
    Public LANG_CONTEXT_MENU_ON_TOP As String = "Show KB Context menu on top"
    Public LANG_TICKETS As String = "KBs"
    Public LANG_chkAllowOwnProblemCategoryTypeValue As String = "Allow Users to Fill their own Problem Category and Type value"
    Public LANG_chkAllowOwnProblemStatusValue As String = "Allow Users to Fill their own Problem Status value"
    Public LANG_gbURLDesc As String = "Clicking the URL or Button in Email opens the SharePoint KB in:"
    Public LANG_optReadMode As String = "Read Mode"
    Public LANG_optEditMode As String = "Edit Mode"
    ''' <summary>
    ''' This heading and LANG_AUTO_UPDATE_LIST_OF_CUSTOM_LISTS both end with a colon, ready for
    ''' option texts beneath them. LANG_DO_NOTHING carries no heading-specific name, so one field
    ''' can stand under either heading.
    ''' </summary>
    Public LANG_gbUpdateListCategoryDesc As String = "Changes in drop-down list of Problem Category, Type should:"
    Public LANG_optProblemDropDownAutoUpdateChoiceFields As String = "Auto-Update SharePoint lists"
    Public LANG_optProblemDropDownPromptMeForConfirmation As String = "Prompt Me for Confirmation"
    Public LANG_DO_NOTHING As String = "Do Nothing"
    Public LANG_AUTO_UPDATE_LIST_OF_CUSTOM_LISTS As String = "Changes in drop-down list of custom fields should:"
    Public LANG_CHOOSE As String = "Choose…"
    Public LANG_ATTACHMENTS As String = "Attachments"
    Public LANG_NOTIFICATIONS As String = "Notifications"
    Public LANG_chkNotifyUsersOnNewKB As String = "Notify the following users when a new KB is generated in SharePoint"
    Public LANG_SAVE As String = "Save"
    Public LANG_CANCEL As String = "Cancel"
    Public LANG_EXIT As String = "Exit"
    Public LANG_PROBLEM_CATEGORIES As String = "Problem Categories"
    Public LANG_PROBLEM_TYPES As String = "Problem Types"
    Public LANG_PROBLEMS_LIST As String = "Problems List"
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
    ''' The Ctrl + C shortcut is mentioned only as text; no key is bound anywhere in this module.
    ''' </summary>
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
    Public LANG_chkHideProgressDialog As String = "Hide progress dialog shown in SharePoint Upload"
    Public LANG_chkOpenItemAfterSuccessfulPublish As String = "Open the newly published SharePoint item in a web browser"
    Public LANG_chkAllowMultipleKBs As String = "Allow multiple KBs generation from multiple selected emails"
    Public LANG_lblMultipleItemsWarning As String = "If unchecked, only the first item of the multiple selected emails would be processed to KB"
    Public LANG_chkUseReplyTemplate As String = "Use Reply Template when using KB to reply to an email"
    ''' <summary>
    ''' LANG_NONE repeats CONST_NONE and is a separate field. Keeping the two texts equal is a
    ''' manual task.
    ''' </summary>
    Public LANG_NONE As String = "None"
    Public LANG_BROWSE As String = "Browse"
    Public LANG_DEFAULT_VALUES As String = "Default Values"
    Public LANG_lblDefaultProblemCategory As String = "Default Problem Category of newly generated KB"
    Public LANG_lblDefaultProblemType As String = "Default Problem Type of newly generated KB"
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
    Public LANG_SHAREPOINT_LIST As String = "SharePoint List"
    Public LANG_CREATE_NEW_TICKET_IN As String = "Create New KB In"
    Public LANG_TICKET As String = "KB"
    Public LANG_ADD_COMMENT As String = "Add Comment"
    Public LANG_NEW_COMMENT_HERE As String = "Type in your new comment here"
    Public LANG_FILES_TO_ATTACHED_TO_TICKET As String = "Files that will be attached to the SharePoint KB"
    Public LANG_ATTACHMENT_NAME As String = "Name"
    Public LANG_DELETE As String = "Delete"
    Public LANG_RAISE_TICKETS As String = "Raise KBs"
    Public LANG_FROM_SHAREPOINT_TICKET_LIST As String = "From SharePoint KB List"
    Public LANG_SHOW As String = "Show"
    Public LANG_FOUND As String = "Found"
    Public LANG_REPLY As String = "Reply"
    Public LANG_REPLY_WITH_A_KB As String = "Reply with a KB"
    Public LANG_OPEN_IN_BROWSER As String = "Open in Browser"
    Public LANG_SELECT_DESTINATION_LIST As String = "Select the destination SharePoint List:"
    Public LANG_SELCT_KB_ID_ADD_EMAILS As String = "Choose the KB Number to which the selected emails will be added to:"
    Public LANG_ID As String = "ID"
    Public LANG_CONFIRM As String = "Confirm"
    Public LANG_SEARCH_TICKETS_IN_SP As String = "Search KBs in SharePoint"
    Public LANG_SEARCH_BY As String = "Search By"
    Public LANG_SEARCH As String = "Search KBs"
    Public LANG_RESET As String = "Reset"
    Public LANG_ENTER_KEYWORDS As String = "Enter Keywords"
    Public LANG_SEARCH_RESULT As String = "Search Result"
    Public LANG_ADD_NEW_LIST As String = "Add New KB SharePoint List"
    Public LANG_EXISTING_LISTS_MAPPED As String = "Existing SharePoint Lists that were already mapped and configured"
    Public LANG_MAPPING As String = "Mapping…"
    Public LANG_LIST_NAME As String = "List Name"
    Public LANG_PREFIX_CODE As String = "Prefix Code"
    Public LANG_CONFIGURE_LISTS As String = "Configure KB SharePoint Lists"
    Public LANG_CHOOSE_A_LIST As String = "Choose a SharePoint List"
    Public LANG_ENTER_OR_CHOOSE_LIST_URL As String = "Enter or Choose SharePoint site or List URL"
    Public LANG_RETRIEVE As String = "Retreive"
    Public LANG_SHOW_SUBSITES As String = "Show sub-sites"
    Public LANG_SELECT_PARTICULAR_LIST As String = "Select a particular list"
    Public LANG_PLEASE_WAIT_RETRIEVING As String = "Please wait... retrieving lists"
    Public LANG_WARNING_ENTER_LIST_URL As String = "Enter SharePoint site URL"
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
    ''' The evaluation length uses [TOTAL_DAYS], while LANG_DAYS_LEFT below uses [CONST_DAYS] for
    ''' days remaining. For example, 30 and 12 read "evaluated for 30 days" and "You have 12 days
    ''' left". Each token appears once per text, so a single replacement fills it.
    ''' </summary>
    Public LANG_LICENSE_DESC As String = "This product can be evaluated for [TOTAL_DAYS] days before you decide if the application meets your requirements. To use the application further, you need a valid license."
    Public LANG_REGISTER As String = "Register"
    Public LANG_DAYS_LEFT As String = "You have [CONST_DAYS] days left to evaluate the product."
    Public LANG_REGISTERED_EMAIL As String = "Registered Email"
    Public LANG_REGISTREATION_KEY As String = "Registration Key"
    Public LANG_ACTIVATE As String = "Activate"
    Public LANG_PURCHASE_LICENSE As String = "Purchase a License"
    Public LANG_LICENSE_NOTE As String = "NOTE: Registration requires a live connection to our server!"
    Public LANG_LICENSE_ENTER_AGAIN As String = "Registered Email and license key are required fields!"
    Public LANG_LICENSE_INVALID As String = "Invalid License Information!"
    Public LANG_LICENSE_FAILED_POSSIBLE_REASON As String = "Possible Reason: Please check your internet connection!"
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
    ''' This text uses [LF] as its line break. Code that handles only [NEXT_LINE] would show [LF]
    ''' literally in this message.
    ''' </summary>
    Public LANG_NO_CONFIGURED_LISTS_YET As String = "There are no configured SharePoint lists yet! [LF] Go to Team Settings > Configure SharePoint KB Lists"
    Public LANG_DESIGNED_TO_BE_EXECUTED_FROM_OUTLOOK As String = "This application is designed to be executed from Outlook!"
    Public LANG_NO_CONFIGURED_KB_LIST_YET As String = "Please specify a SharePoint list to be used for storing the KB articles under 'Team Settings menu > Configure KB SharePoint List' and try again!"
    Public LANG_UNEXPECTED_ERROR_SYNC As String = "Unexpected Error! Please sync the Team Settings and try again!"
    Public LANG_DELETED_FROM_SHAREPOINT_AT As String = "Deleted from SharePoint at"
    Public LANG_chkAllowPreFillOnKBFromMail As String = "Allow Technician to Pre-fill information on new KB generated from an email"
    Public LANG_CONFIGURE_TICKET_LISTS As String = "Configure SharePoint KB Lists"
    Public LANG_TEMPLATES_MANAGER As String = "Templates Manager"
    Public LANG_ADVANCED_OPTIONS As String = "Advanced Options"
    Public LANG_FROM As String = "From"
    Public LANG_ON As String = "On"
    ''' <summary>
    ''' Here [KB_ID] follows "# " with a space, unlike the "#[ID]" form of the status messages, so
    ''' it reads "KB # 42 generated at:". The trailing colon leaves room for a time after it.
    ''' </summary>
    Public LANG_TICKET_GENERATED_AT As String = "KB # [KB_ID] generated at:"
    Public LANG_ADDED_TO_TICKET_AT As String = "Added to KB # [KB_ID] at:"
    Public LANG_CONNECT_TO As String = "Connect to"
    ''' <summary>
    ''' [NEXT_LINE] separates two sentences and has spaces on both sides of it. Those spaces stay in
    ''' the output, so the second line starts with a space unless the caller trims it.
    ''' </summary>
    Public LANG_NOT_ENOUGH_PERMISSION_SP As String = "Not enough permission level! [NEXT_LINE] You need at least 'Contribute' permission level over the SharePoint site."
    ''' <summary>
    ''' The text ends in "#" with no token, so the number has to be appended after it. Its companion
    ''' below instead embeds [KB_ID], [LIST_NAME] and [LIST_URL] in the sentence; LANG_COMMENT_EDIT
    ''' and its companion follow the same split.
    ''' </summary>
    Public LANG_ADD_REPLY_TO_TICKET As String = "Add Reply to KB #"
    Public LANG_ADD_REPLY_TO_TICKET_TT As String = "Add the new reply received to the KB # [KB_ID] in '[LIST_NAME]' list, located under [LIST_URL]"
    Public LANG_OPEN_TICKET_IN_WEBBROWSER As String = "Open KB #[KB_ID] in Web Browser"
    Public LANG_OPEN_TICKET_IN_WEBBROWSER_TT As String = "Open the corresponding KB #[KB_ID] from SharePoint in a web browser"
    Public LANG_COMMENT_EDIT As String = "Edit KB #"
    Public LANG_COMMENT_EDIT_TT As String = "Edit or add additional comment to the SharePoint KB #[KB_ID], located under [LIST_NAME] list,  in [LIST_URL]"
    ''' <summary>
    ''' The text takes [LIST_NAME] and [LIST_URL] but no KB number, because it speaks of several
    ''' selected mails at once.
    ''' </summary>
    Public LANG_RAISE_TO_TT As String = "Raise  KBs from the selected mails to the SharePoint list '[LIST_NAME]' under [LIST_URL]"
    Public LANG_MY_OPTIONS As String = "My Options…"
    Public CONST_TEMPORARY_LICENSE_ALREADY_USED As String = "Sorry, the temporary license has already been used!"
    ''' <summary>
    ''' LNGUNREG and LNGTRIALENDED break the naming pattern of the other fields but are declared the
    ''' same way. Callers must use these exact names.
    ''' </summary>
    Public LNGUNREG As String = "Unregistered version!"
    Public LNGTRIALENDED As String = "The trial period has lapsed! You need to register to use this application further!"
    Public LANG_chkDedicatedRibbonTabExplorer As String = "Use a dedicated tab on Explorer window"
    Public LANG_ADD As String = "Add"
    Public LANG_TICKET_SELECT_LIST As String = "Select the destination SharePoint list where this KB will be raised"
    Public LANG_SUBJECT_TT As String = "Enter a title for the SharePoint KB"
    Public LANG_PROBLEM_CATEGORY_TT As String = "Select the relevant 'Problem Category' to which this KB will belong to"
    Public LANG_PROBLEM_CATEGORY_OWN_TT As String = "Select or enter your own relevant 'Problem Category' to which this KB will belong to"
    ''' <summary>
    ''' The plain and own-value variants both use [CATEGORY], so one substitution fills whichever of
    ''' the two is chosen.
    ''' </summary>
    Public LANG_PROBLEM_TYPE_TT As String = "Select a particular 'Problem Type' of '[CATEGORY]'"
    Public LANG_PROBLEM_TYPE_OWN_TT As String = "Select or enter your own relevant 'Problem Type' of '[CATEGORY]'"
    Public LANG_VALUE As String = "Value"
    Public LANG_NO_CUSTOM_FIELDS_DEFINED As String = "There are no custom fields defined or mapped for '[LIST_NAME]' list"
    Public LANG_WARNING_SELECT_SHAREPOINT_LIST As String = "You need to select the SharePoint list in which this new KB will be generated!"
    Public LANG_KB_ID As String = "KB ID"
    Public LANG_SHAREPOINT_SITE As String = "SharePoint Site"
    Public LANG_READ_MODE As String = "Read Mode"
    Public LANG_EDIT_MODE As String = "Edit Mode"
    Public LANG_TOTAL As String = "Total"
    Public LANG_GENERATE As String = "Generate"
    Public LANG_NEW_ATTACHMENTS As String = "New Attachments"
    Public LANG_SITE_TT As String = "The SharePoint site where this KB will be raised or has raised"
    Public LANG_LIST_TT As String = "The SharePoint list where this KB is stored"
    Public LANG_ID_TT As String = "The unique ID of this KB"
    Public LANG_PREFIX_TT As String = "The prefix code as specified by the administration for this particular SharePoint KB list"
    Public LANG_NEW_COMMENT_TT As String = "Add new comment to this KB"
    Public LANG_EXISTING_ATTACHMENTS_TT As String = "List of all available attachments on this particular KB"
    Public LANG_NEW_ATTACHMENTS_TT As String = "List of new files that will be added as attachments to this KB in SharePoint"
    Public LANG_FORWARD As String = "Forward"
    Public LANG_NO_CONFIGURED_LISTS As String = "There are no configured KB SharePoint Lists!"
    ''' <summary>
    ''' Result texts here cover zero and one match only. Neither carries a count token, so a count
    ''' for larger result sets is not held in this module.
    ''' </summary>
    Public LANG_SEARCH_RESULT_NO As String = "Search Result : No KBs found!"
    Public LANG_SEARCH_FOUND_1 As String = "Search Result : 1 KB found!"
    ''' <summary>
    ''' The question takes two tokens, [KB_ID] and [SITE_URL], and both must be replaced before
    ''' display.
    ''' </summary>
    Public LANG_DELETE_TICKETS_CONFIRMATION As String = "Are you sure you want to delete KB [KB_ID] from '[SITE_URL]'?"
    Public LANG_KEYWORDS As String = "Keywords"
    Public LANG_PROBLEM As String = "Problem"
    ''' <summary>
    ''' The figure 3 is part of the literal text. Nothing here ties it to a value that a check uses,
    ''' so editing the message does not change any length rule, and vice versa.
    ''' </summary>
    Public LANG_KEYWORDS_3CHARS As String = "You need to specify more than 3 character word"
    Public LANG_FIELDS_MANDATORY_MAPPING As String = "The following fields are mandatory for mapping:"
    ''' <summary>
    ''' [FIELD] takes one field name. LANG_FIELDS_MANDATORY_MAPPING is the plural form with no
    ''' token; it ends in a colon, so a list of fields follows it.
    ''' </summary>
    Public LANG_FIELD_MANDATORY_MAPPING As String = "[FIELD] field is mandatory for mapping."
    Public LANG_SPECIFY_UNIQUE_NAME As String = "Specify a unique name for the new field!"
    Public LANG_FIELD_NAME As String = "Field Name"
    Public LANG_RESET_MAPPING_CONFIRMATION As String = "Are you sure you want to reset the SharePoint list and the mapping information?"
    Public LANG_UPDATE_CUSTOM_LISTS_TO_SP_CONFIRMATION As String = "Do you want to update the Custom Fields drop down lists in all the mapped SharePoint Lists?"
    Public LANG_ENTER_NAME_CUSTOM_LIST As String = "Enter the name for this custom list:"
    ''' <summary>
    ''' There is no space after [NEXT_LINE], so the new line begins directly with "Do". The rename
    ''' text further down also combines [LIST_NAME] with [NEXT_LINE].
    ''' </summary>
    Public LANG_LIST_NAME_ALREADY_EXIST_TRY_AGAIN As String = "'[LIST_NAME]' already exists! You need to specify a unique name for this new list. [NEXT_LINE]Do you want to try again?"
    Public LANG_NEW_CUSTOM_LIST As String = "New Custom List"
    Public LANG_CUSTOM_LIST_RENAME As String = "Enter the new name of this custom list '[LIST_NAME]' [NEXT_LINE] NOTE: Renaming this custom list will affect the current fields mapping settings involving the old name. You should run the fields mapping tool to map a SharePoint field for this new custom list"
    Public LANG_CUSTOM_LIST_REMOVE_CONFIRMATION As String = "Are you sure you want to remove the custom list '[LIST_NAME]'?"
    Public LANG_SELECT_A_CUSTOM_LIST As String = "Select a Custom List"
    Public LANG_RENAME_LIST As String = "Rename List"
    Public LANG_UPDATE_PROBLEMS_LIST_TO_SP_CONFIRMATION As String = "Do you want to update the Problem Category and Types drop down lists in all the mapped SharePoint Lists?"
    ''' <summary>
    ''' The list name 'PelviVanSettings' is written out literally here and in the three strings below.
    ''' Changing the name in one string leaves the others stating the old one.
    ''' </summary>
    Public LANG_lblSPSettingsListLocation As String = "SharePoint list 'PelviVanSettings' where KB logic and settings data are stored :"
    Public LANG_cmdImportURLFromFile As String = "Import URL from file…"
    Public LANG_cmdTest As String = "Test Connection"
    Public LANG_lblImportantInfo As String = "Important Information"
    Public LANG_lblImportantInfoDesc As String = "PelviVan stores the settings of the mapping fields and configured SharePoint lists to a dedicated SharePoint list (named as 'PelviVanSettings'). KB staffs needs to specify the path to this dedicated SharePoint list, to retrieve the KB settings and logic to their system"
    Public LANG_lblImportantInfoAdminDesc As String = "PelviVan requires a dedicated SharePoint list ('PelviVanSettings') to store KB configurations, drop down values, fields mapping, email templates and other team specific settigns data. This settings will be deployed to KB staff will be able to raise  KBs from email to SharePoint. So make sure this dedicated SharePoint list is accessible to staffs."
    Public LANG_cmdExportURLToFile As String = "Export URL to file"
    Public LANG_ADMIN_NOTE_SETTINGS_LIST_CREATED As String = "(Note: If the list 'PelviVanSettings' does not exist in the specified site, a new one will be created automatically)"
    Public LANG_ADMIN_PROBLEM_CONNECTING_TO_SETTING_LIST As String = "There is a problem in creating/accessing the Settings Data from the PelviVan list under '[LIST_URL]'"
    ''' <summary>
    ''' The admin connection texts use [LIST_URL], while the data-source texts below use [SITE_URL]
    ''' for nearly the same wording. Once filled they read alike, but each field needs its own token
    ''' replaced.
    ''' </summary>
    Public LANG_ADMIN_CONNECTION_SUCCEEDED As String = "Connection to Team Settings list succeeded under '[LIST_URL]'"
    ''' <summary>
    ''' [NEXT_LINE] splits the failure notice from the note about 'Save'.
    ''' LANG_DATA_SOURCE_CONNECTION_FAILED gives a similar note on one line with no break token.
    ''' </summary>
    Public LANG_ADMIN_CONNECTIO_FAILED As String = "Connection to Team Settings list under '[LIST_URL]' failed! [NEXT_LINE] If you click 'Save', it would create a new Team Settings list!"
    Public LANG_ADMIN_ENTER_SETTING_LIST_URL As String = "Please specify a SharePoint site where the Team Settings list is located, or to be created!"
    Public LANG_CLICK_SAVE_TO_CONTINUE As String = "Now click 'Save' to continue…"
    ''' <summary>
    ''' [SITE_URL] is the only token, and the literal ends without a question mark.
    ''' </summary>
    Public LANG_CONFIRMATION_RESET_DATA_SOURCE As String = "Are you sure you want to reset the connection from the KB Settings Data Source list '[SITE_URL]'"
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
    ''' The limit of 5 characters is written into both this text and LANG_PREFIX_CODE_MANDATORY.
    ''' Changing the figure in one leaves the other stating 5, and neither literal is connected to a
    ''' length check.
    ''' </summary>
    Public LANG_lbl5orLess As String = "Please provide a unique code of 5 or less characters"
    Public LANG_PREFIX_CODE_MANDATORY As String = "The prefix code is a mandatory field, for tracking purposes. Please provide a unique code of 5 or less characters."
    ''' <summary>
    ''' [PREFIX_CODE] sits inside quotes. For example, HD reads "This prefix code 'HD' has already
    ''' been defined for another configured SharePoint List!".
    ''' </summary>
    Public LANG_PREFIX_CODE_ALREADY_DEFINED As String = "This prefix code '[PREFIX_CODE]' has already been defined for another configured SharePoint List! Please specify a unique prefix code to continue."
    Public LANG_PLEASE_SELECT_A_LIST_TO_CONTINUE As String = "Please select a SharePoint list to continue!"
    Public LANG_ENTER_VALID_URL As String = "Please enter a valid SharePoint website!"
    Public LANG_INVALID_CREDENTIAL_OR_SITE As String = "Invalid site or credential! Please try again!"
    Public LANG_SELECT_A_CONFIGURED_LIST_FOR_MAPPING As String = "Please select a configured list from the list box to continue with Mapping Fields!"
    ''' <summary>
    ''' A space stands between the quoted [LIST_NAME] and the question mark, so the filled question
    ''' reads "... settings 'Sales' ?".
    ''' </summary>
    Public LANG_REMOVE_CONFIGURED_LIST_CONFIRMATION As String = "Are you sure you want to permanently remove the Mapping settings '[LIST_NAME]' ?"
End Module
