''' <summary>
''' Interface strings of the personal KB on SharePoint that the personal KB's own strings (014) lack,
''' with the wording of the team KB's strings (022).
''' </summary>
Public Module mLanguages
    Public LANG_TEMPLATE_REPLY_EMAIL_KB_URL As String = "Reply Email with a KB as URL"
    Public LANG_CONFIRMATION_DELETE_KB_FORM As String = "Are you sure you want to delete the KB #[ID] from the KB list '[LIST]'?"
    Public LANG_EMAILS_SUCCESSFULLY_ADDED_TO_TICKET As String = "[COUNT] emails successfully added to the KB #[ID] in the chosen SharePoint list -"
    Public LANG_FIELDS_MAPPING As String = "Fields Mapping"
    Public LANG_KB_DRAFT_SAVED_INFO As String = "KB data with the subject '[SUBJECT]' saved as draft for future editing/publishing under '[PATH]'"
    Public LANG_KB_DRAFT_SAVED_INFO2 As String = "KB data saved as draft for future editing/publishing under '[PATH]'"
    Public LANG_MAPPING As String = "Mapping…"
    Public LANG_NO_CUSTOM_FIELDS_DEFINED As String = "There are no custom fields defined or mapped for '[LIST_NAME]' list"
    Public LANG_NO_SHAREPOINT_LISTS_CONFIGURED_YET_FOR_ADMIN As String = "You have not configured a SharePoint list to be used for storing KBs yet. Go to 'Team Settings menu > Configure SharePoint KB List' to continue."
    Public LANG_SAVE_DRAFT_TT As String = "Save this form data As Draft item in Outlook for later publishing"
    Public LANG_TICKET_SUCCESSFULLY_REMOVED_FROM_SHAREPOINT As String = "KB #[ID] successfully removed from SharePoint list"
End Module
