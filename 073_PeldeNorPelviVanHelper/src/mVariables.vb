' Holds the state and constants the other modules share: settings objects, forms, session objects
' and root folder identifiers are public fields that any code may set or read. Enums name action
' modes, admin sections, post-processing steps and folder kinds, and several carry alias members
' that reuse a base member's value. Three helpers build a lower-case folder key, check an add-in's
' registry LoadBehavior and strip hyphens.
Imports Microsoft.VisualBasic
Imports System.ComponentModel
Imports Microsoft.Win32
Public Module mVariables


    Public IsAdminMode As Boolean
    Public iAdminSections As eAdminSections
    ''' <summary>
    ''' Same text as the "KBIDCount" literal mTicket uses directly, so the two must change together.
    ''' </summary>
    Public Const CONST_KB_ID_COUNT As String = "KBIDCount"
    Public Const KB_SHAREPOINTLIST As String = "KB.FolderPath"

    Public objSelectedConfigureList As cConfiguredList

    Public Const KB_PROBLEMCATEGORY As String = "KB.ProblemCategory"
    Public Const KB_PROBLEMTYPE As String = "KB.ProblemType"
    Public Const KB_ID As String = "KB.ID"
    Public Const KB_IDS As String = "KB.IDS"
    Public Const KB_AUTHOR As String = "KB.Author"
    Public Const KB_EDITOR As String = "KB.Editor"
    Public Const KB_NOTREADYFORUSE As String = "KB.NotReadyForUse"
    Public Const TICKET_SORTABLE_DIGITS As Long = 100000000
    Public Const CONST_TIT_REPLY As String = "TKB_REPLY"
    Public Const LINE_BREAK As String = "[SEP]"
    Public Const strSeparator As String = vbTab
    Public Const CONST_INSTALL_DATE As String = "tpoDBCD"
    Public Const CONST_LINFO As String = "titLinfo"

    ''' <summary>
    ''' Values are explicit and gapped, so a new member needs a number clashing with none of 1, 3,
    ''' 4, 6, 9 or 11.
    ''' </summary>
    Public Enum enPostProcessing
        SendEmail = 1
        DisplayKB = 3
        DisplayMail = 4

        ClickSendReceiveNowButton = 6
        AddResponseFlagToMail = 9
        QuicklySaveResponseFlagToMail = 11
    End Enum
    Public Enum enMessagingMode
        MappingFieldsSaved
        AutomationSaved
    End Enum
    Public fPopupMessage As frmPopupMessage

    ' Messaging Mode Types to Identify the Message type to be passed on
    Public Const strNewItemToken = "9100"
    Public Const strUpdatedItemToken = "9200"
    Public Const strCommentAddedToken = "9400"

    Public Const strNewKBToken = "9500"

    Public Const strTicketIDNoLongerExist = "9900"
    Public objTeamSettings As cTeamSettings
    Public Const APP_CODE As String = "TKB"
    Public Const RECORD_SEPARATOR As String = "#SEP#"
    Public Const CONFIGURED_LIST_SEPARATOR As String = "|"
    Public Const COLUMN_SEPARATOR As String = ";"
    Public Const ROW_SEPARATOR As String = ":"
    Public Const SEMI_COLON_ENCODE As String = "&semicolon"
    Public Const COLON_ENCODE As String = "&colon"
    Public Const OUT_OF_OFFICE_MESSAGE_CLASS As String = "IPM.Note.Rules.OofTemplate.Microsoft"
    Public Const TOOLBARNAME As String = "Team Knowledgebase Add-in"
    Public blnAddinMode As Boolean = False

    Public blnDisconnectedNetworkMessageDisplayed As Boolean

    Public fCommonList As fChooseCommonLists

    Public objUISettings As cUISettings
    ''' <summary>
    ''' 10 ^ 8 is a Double converted to Long, giving 100000000, equal to TICKET_SORTABLE_DIGITS.
    ''' </summary>
    Public Const TKB_KBNUMBER_DIGITS As Long = 10 ^ 8
    ''' <summary>
    ''' A variable rather than a Const, so any code may change it at run time.
    ''' </summary>
    Public KB_MESSAGE_CLASSS As String = "IPM.POST.TKB.KB"
    Public Const COLUMN_SEPARATOR_SUB As String = "||"
    Public DefaultFolderMode As enDefaultFolderMode
    Public Enum enReportTo
        ReportToAccess '= 0
        ReportToMSSQL ' = 1
        ReportToAzure
    End Enum

    Public intOutlookVersion As Integer = 0
    Public strAutomatedNotificationSnippetEntry As String = ""
    Public SelectedKey As String = ""

    ''' <summary>
    ''' Base members run 0 to 8 from None to EnsureIDs, and the later members share those numbers.
    ''' For example, Settings and DataSource are both 3, cannot be told apart once stored, and may
    ''' print as either name.
    ''' </summary>
    Public Enum enActionMode
        None
        NewKBFromEmail
        SyncSettings
        DatabaseSettings
        ReplyTemplates
        RegisterLicense
        SupportSubscription
        ReplyWithKB
        EnsureIDs
        ' the client's command codes (041) and the add-in's names for them (013)
        aCreateKBByDrop = NewKBFromEmail
        aSettingsKnowledgeBase = SyncSettings
        aSettingsConfiguration = DatabaseSettings
        aShowTemplates = ReplyTemplates
        aSettingsLicense = RegisterLicense
        aSettingsSupport = SupportSubscription
        aEnsureIDs = EnsureIDs
        TeamSettings = SyncSettings
        DataSource = DatabaseSettings
        Settings = DatabaseSettings
        TEMPLATES_MANAGER = ReplyTemplates
        ''' <summary>
        ''' The only later member with a value of its own: EnsureIDs + 1 = 9.
        ''' </summary>
        ViewOpen = EnsureIDs + 1
    End Enum
    Public Enum enDefaultFolderMode
        MailFolder '  = 0
        AppointmentFolder ' = 1
        TaskFolder ' = 2
        JournalFolder ' = 3
        ContactFolder ' = 4
    End Enum
    Public Enum enCurrentUserInfo
        ID '= 0
        DisplayName ' = 1
        LoginName '  = 2
        EmailAddress '  = 3
    End Enum

    Public strActualInnerListName As String = ""
    Public blnValidSession As Boolean = False
    ''' <summary>
    ''' Both are created on the module's first use, and the single instances are shared by every
    ''' caller.
    ''' </summary>
    Public ValidSession As New LocalLicense
    Public fProgressDialog As New frmProgressDialog
    Public blnSkipBatchProcessing As Boolean = False

    Public strRootFolderPath As String = ""
    Public RootFolderStoreID As String = ""
    Public RootFolderEntryID As String = ""


    ''' <summary>
    ''' Joins the parts with hyphens and lower-cases them: ("AB1", "Site", "List") gives
    ''' "ab1-site-list". With no return type declared, the result is typed Object.
    ''' </summary>
    Public Function GetKeyNameFolder(EntryID As String, SiteURL As String, Listname As String)

        Return LCase(EntryID & "-" & SiteURL & "-" & Listname)
    End Function

    ''' <summary>
    ''' DatabaseSettings is pinned to 3, leaving 2 unused, and the following members count on up to
    ''' CounterSettings at 12, the section mTicket reloads.
    ''' </summary>
    Public Enum eAdminSections
        ProblemsList
        CustomFields
        DatabaseSettings = 3
        EmailTemplates
        GeneralSettings
        License
        NotificationOptions
        All
        AutoUpgrade
        CheckUpdate
        ConfiguredFolders
        CounterSettings
        ' the admin program's section numbers (044) and the add-in's names for them (013)
        eAS_Lists = ProblemsList
        eAS_Fields = CustomFields
        eAS_CommandLine = DatabaseSettings
        eAS_Templates = EmailTemplates
        eAS_Settings = GeneralSettings
        eAS_CommonLists = ConfiguredFolders
        ''' <summary>
        ''' Given 13, one past CounterSettings, so it names a value no other member has.
        ''' </summary>
        eAS_PredefinedFields = 13
        ConfigureDB = DatabaseSettings
        Settings = DatabaseSettings
        KB_Settings_Data_Source = DatabaseSettings
        KB_Folders_Configuration = ConfiguredFolders
        Problems_List = ProblemsList
        nCustomFieldSetup = CustomFields
        TemplatesManager = EmailTemplates
        DIYSettings_Configuration = GeneralSettings
        eSections = GeneralSettings
    End Enum
    ''' <summary>
    ''' Checks the machine hive and then the user hive, first on the plain path and then on the
    ''' Wow6432Node path, and stops at the first non-empty LoadBehavior. Only "3" gives True, so a
    ''' machine "2" beats a user "3" and returns False. A failed read under Resume Next just leaves
    ''' the value empty.
    ''' </summary>
    Public Function IsManagerAddinRunningInOutlook() As Boolean
       10  : On Error GoTo ERROR_HANDLER
        Dim strAddinLoadBehaviour As String = ""
        Dim strAddinPath As String = "Software\Microsoft\Office\Outlook\Addins\TeamTimeSheetManagerAddin.AddinModule"
        Dim strAddinPath1 As String = "Software\Wow6432Node\Microsoft\Office\Outlook\Addins\TeamTimeSheetManagerAddin.AddinModule"
       40  : On Error Resume Next
       50  : strAddinLoadBehaviour = Trim(ReadFromRegistry(RegistryHive.LocalMachine, strAddinPath, "LoadBehavior", ""))
       60  : If strAddinLoadBehaviour = "" Then
       70      : strAddinLoadBehaviour = Trim(ReadFromRegistry(RegistryHive.CurrentUser, strAddinPath, "LoadBehavior", ""))
       80  : End If
       90  : If strAddinLoadBehaviour = "" Then
       100     : strAddinLoadBehaviour = Trim(ReadFromRegistry(RegistryHive.LocalMachine, strAddinPath1, "LoadBehavior", ""))
       110 : End If
       120 : If strAddinLoadBehaviour = "" Then
       130     : strAddinLoadBehaviour = Trim(ReadFromRegistry(RegistryHive.CurrentUser, strAddinPath1, "LoadBehavior", ""))
       140 : End If
       150 : If strAddinLoadBehaviour = "3" Then
       160     : IsManagerAddinRunningInOutlook = True
       170 : Else
       180     : IsManagerAddinRunningInOutlook = False
       190 : End If

       200 : Err.Clear()
       210 : Exit Function
ERROR_HANDLER:
220 : Call subGlobalErrorHandler(Err, Erl(), "IsManagerAddinRunningInOutlook", "")
    End Function
    ''' <summary>
    ''' Removes every hyphen, so "AB-12-C" becomes "AB12C"; the untyped parameter accepts any value
    ''' convertible to text.
    ''' </summary>
    Public Function RemoveHypenFromCode(strCode) As String
       10 : Return Replace(strCode, "-", "")
    End Function
End Module
