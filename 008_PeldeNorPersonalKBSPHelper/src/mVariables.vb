''' <summary>
''' The one set of section numbers that the add-in (058), its client (082) and the settings object
''' agree on: client commands (the first field of the client's command line), the add-in's own
''' admin dialogs, the settings sections saved to the registry and the KB post's "KB.Mode" values.
''' </summary>
Public Module mVariables

    Public objTeamSettings As cTeamSettings
    Public objUISettings As cUISettings
    ''' <summary>Set by the batch progress form's Cancel: stops publishing a whole folder.</summary>
    Public blnSkipBatchProcessing As Boolean = False

    Public Enum eAdminSections
        ' KB.Mode of a KB draft post
        sectNone = 0
        sectSendToSharePoint = 50
        asecKBEdit = 51
        asecKBPublishing = 52

        ' Client (082) commands, by the numbers 058 sends
        eCommonListMapping = 1
        PersonalKBSettings = 1
        eMessageSync = 2
        eCreateTicket = 3
        eSharePointUpdate = 4
        eSharePointMerge = 5
        eSharePointDelete = 6
        eCommonListAllItems = 7
        eUpdateTicket = 8
        eCrmSelectedEntries = 9
        eStartReplyEMailWithCreateTicket = 13
        eCrmMappings = 118

        ' Admin dialogs opened in the add-in (058 subLoadSectionAdmin)
        sectConfigureLists = 20
        ManageProblemsList = 20
        sectCustomMessages = 21
        ManageTemplates = 21
        sectFolders = 22
        ManageReplyTemplates = 22
        sectFieldMapping = 23
        ManageCustomFields = 23
        asecKBAdmin_CustomFields = 23
        sectTeamSettings = 24
        TeamSettings = 24

        ' Settings sections written by cTeamSettings.SaveSettingsToRegistry
        ProblemsList = 30
        PROBLEMS_LIST = 30
        ConfiguredFolders = 31
        EmailTemplates = 32
        enTemplates = 32
        ReplyTemplates = 33
        CustomFields = 34
        eCustomListInfo = 34
        General = 64
        Form = 128
        Notifications = 256
        Settings = 448
    End Enum

End Module
