''' <summary>
''' The texts of the add-in (ribbon, automation window, notices), in English.
''' </summary>
Public Module mAddinLanguages

    Public LANG_TRAIL_EXTENDED As String = "Your trial period has been extended."
    Public LANG_LICENSE_APPLIED_SUCCESSFULLY As String = "The license has been applied successfully."
    Public LANG_PUBLISH_FOLDER_TO_SHAREPOINT_TOOLTIP As String = "Publish all items of this folder to the SharePoint list '[X]' of the site [Y]."
    Public LANG_NEW_ITEM_PUBLISHED As String = "The item has been published to SharePoint as #[ID]."
    Public LANG_EXISTING_ITEM_UPDATED As String = "The SharePoint item #[ID] has been updated."
    Public LANG_ITEM_REMOVED_FROM_SHAREPOINT As String = "The SharePoint item #[ID] has been removed."
    Public LANG_SHAREPOINT_LIST_NOT_CONFIGURED_FOR_PUBLISHING As String = "This SharePoint list is not configured for publishing. Sync the team settings and try again."
    Public LANG_CONFIRMATION_REMOVE_SELECTED_FOLDERS_FROM_LIST As String = "Remove the selected folders from automatic publishing?"
    Public LANG_CONFIRMATION_REMOVE_ALL_MONITORED_FOLDERS As String = "Remove all folders from automatic publishing?"
    Public LANG_FOLDER_ALREADY_MONITORED As String = "The folder [X] is already in the list."
    Public LANG_lblSelectAnOption As String = "Pick an Outlook folder whose new items are published automatically:"
    Public LANG_cmdPickFolder As String = "Pick Folder..."
    Public LANG_lblSelectedMailbox As String = "Selected folder:"
    Public LANG_cmdAddFolder As String = "Add"
    Public LANG_lblMonitoredFoldersList As String = "Folders published automatically:"
    Public LANG_cmdActivateAll As String = "Activate All"
    Public LANG_cmdDeactivateAll As String = "Deactivate All"
    Public LANG_REMOVE_ALL As String = "Remove All"
    Public LANG_AUTO_LIVE_PUBLISHING As String = "Automatic Publishing"
    Public LANG_FOLDER As String = "Folder"
    Public LANG_SHAREPOINT_LIST As String = "SharePoint List"
    Public LANG_ACTIVE As String = "Active"
    Public LANG_PUBLISH_EXISTING_ITEMS As String = "Publish"
    Public LANG_SKIP As String = "Skip"
    Public LANG_PROCESS_EXISTING_ITEMS As String = "The [Y] new folder(s) already hold [X] item(s). Publish the items not yet published now?"
    Public CONST_CLICK_PLUS_TO_ADD_FOLDER As String = "Click Add to put the folder in the list."

End Module
