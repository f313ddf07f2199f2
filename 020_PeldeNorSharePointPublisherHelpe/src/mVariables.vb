''' <summary>
''' State shared by the publisher's admin and client programs and the add-in: the settings
''' objects, the Outlook and Redemption sessions and the values the command line passes.
''' </summary>
Public Module mVariables

    Public Const PRODUCTNAME As String = "PeldeNor SharePoint Publisher"
    Public Const APP_CODE As String = "DPOS"

    ''' <summary>
    ''' The name of the add-in's pipe that subSendMessage writes to.
    ''' </summary>
    Public Const PIPE_NAME As String = "PeldeNor." & APP_CODE

    ''' <summary>
    ''' The SharePoint list holding the team settings item.
    ''' </summary>
    Public Const SETTINGS_LIST_NAME As String = "TeamPublisherSettings"

    Public objTeamSettings As cTeamSettings
    Public objMySettings As cMySettings
    Public objUISettings As cUISettings
    Public objSettingsDataSharePoint As cSharePointConnection
    Public objSharePoint As cSharePointConnection

    Public blnEnterpriseVersion As Boolean = False
    Public blnAddinMode As Boolean = True
    Public blnSkipBatchProcessing As Boolean = False
    Public intOutlookVersion As Integer = 0

    'Values passed on the command line by the add-in
    Public strRootFolderPath As String = ""
    Public RootFolderStoreID As String = ""
    Public RootFolderEntryID As String = ""
    Public SelectedKey As String = ""
    Public blnCommonList As Boolean = False
    Public intOutlookItemType As Integer = 0
    Public objSelectedConfigureList As cConfiguredList

    ''' <summary>
    ''' Codes the client program sends back to the add-in through the pipe.
    ''' </summary>
    Public Enum EnHelperResponseCode
        SESSION_EXPIRED = 100
        SYNCED_AFTER_RUNNING_CACHEMANAGER = 101
        SHAREPOINT_UPDATE_TO_SHAREPOINT = 102
        SHAREPOINT_ITEM_ALREADY_PUBLISHED = 103
        SHAREPOINT_ITEM_DELETED = 104
        SHAREPOINT_FOLDER_PUBLISHED = 105
    End Enum

    ''' <summary>
    ''' The action the add-in asks the client program to do (first command-line field).
    ''' </summary>
    Public Enum enumMessage
        REFRESH_SETTINGS = 0
        REFRESH_USER_INTERFACE = 1
    End Enum

    Public Enum EnActionMode
        None = 0
        PublishToSharePoint = 1
        CheckOutAndOpenLocally = 2
        DeleteItemFromSharePoint = 3
        PublishedWholeFolder = 4
    End Enum

    ''' <summary>
    ''' Key of a list configured for one Outlook folder.
    ''' </summary>
    Public Function GetKeyNameFolder(ByVal EntryID As String, ByVal SiteURL As String, ByVal Listname As String) As String
        Return LCase(EntryID & "-" & SiteURL & "-" & Listname)
    End Function

    ''' <summary>
    ''' Key of a list configured for an item type (a common list).
    ''' </summary>
    Public Function GetKeyName(ByVal SiteURL As String, ByVal Listname As String) As String
        Return LCase(SiteURL & "-" & Listname)
    End Function

End Module
