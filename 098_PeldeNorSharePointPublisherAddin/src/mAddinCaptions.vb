''' <summary>
''' The captions and tips of the add-in's ribbon, in English; [ID], [X] and [Y] are filled in with
''' the SharePoint item ID, the list and the site.
''' </summary>
Public Module mAddinCaptions

    Public LANG_cmdAdminSettingsDataSource As String = "Configure Team Settings Data Source..."
    Public LANG_cmdAdminConfigureListsForFolder As String = "Configure SharePoint Lists for this folder"
    Public LANG_cmdAdminConfigureCommonLists As String = "Configure Common SharePoint Lists"
    Public LANG_cmdAdminConfigureSettings As String = "Advanced Team Options..."
    Public LANG_dnAdvanced As String = "My Options..."
    Public LANG_cmdPersonalSettings As String = "My Personal Settings..."
    Public LANG_cmdAutomation As String = "Automatic Publishing..."
    Public LANG_cmdSyncSettings As String = "Sync Settings..."
    Public LANG_PUBLISH_TO As String = "Publish To..."
    Public LANG_PUBLISH_FOLDER_TO As String = "Publish Folder To..."
    Public LANG_CURRENT_VIEW As String = "Current View"
    Public LANG_HELP As String = "Help"
    Public LANG_HELP_TOPICS As String = "Help Topics"
    Public LANG_LICENSE_INFORMATION As String = "License Information"
    Public LANG_VIDEO_TOUR As String = "Video Tour"
    Public LANG_HOME_PAGE As String = "Home Page"
    Public LANG_CHECK_UPDATES As String = "Check Updates"
    Public LANG_ABOUT As String = "About"
    Public LANG_KNOWLEDGE_BASE As String = "Knowledge Base Site"
    Public LANG_CHECK_SUPPORT_SUBSCRIPTION As String = "Support Subscription"
    Public LANG_UPDATE As String = "Update"
    Public LANG_UPDATE_ITEM_TOOLTIP As String = "Publish this item again over the SharePoint item #[ID] of the list '[X]' ([Y])."
    Public LANG_RESET_UNTAG_TOOLTIP As String = "Remove the SharePoint tags from this item, so that it counts as not published."
    Public LANG_WITHDRAW As String = "Delete"
    Public LANG_WITHDRAW_TOOLTIP As String = "Delete the SharePoint item #[ID] from the list '[X]' ([Y])."
    Public LANG_OPEN As String = "Open"
    Public LANG_OPEN_TOOLTIP As String = "Open the SharePoint item #[ID] in the web browser."
    Public LANG_PUBLISH_ITEMS_TO_SHAREPOINT_TOOLTIP As String = "Publish the selected items to the SharePoint list '[X]' of the site [Y]."
    Public LANG_DESTINATION_SHAREPOINT_LISTS_SPECIFIC_FOLDER As String = "SharePoint lists of this folder"
    Public LANG_DESTINATION_SHAREPOINT_LISTS_FOR_TYPES As String = "SharePoint lists for [X] items"
    Public LANG_PUBLISHER_SPECIFIC_OUTLOOK_VIEWS As String = "Publisher views"
    Public LANG_FOLDER_SPECIFIC_OUTLOOK_VIEWS As String = "Views of this folder"
    Public LANG_HIDE_PROGRESS_BAR As String = "Do not show the progress window while publishing"
    Public LANG_OPEN_PUBLISHED_LIST As String = "Open the SharePoint list in the web browser after a folder is published"

End Module
