''' <summary>
''' Holds the add-in's shared state and constants used across modules: settings objects, forms,
''' property names, separators and enums, plus small helpers. Fields start empty or Nothing and are
''' filled by other code. objTeamSettings in particular must be set before mTicket's KB id functions
''' run, or they end in their error handlers. IsManagerAddinRunningInOutlook reads the registry,
''' GetKeyNameFolder builds a lookup key, and RemoveHypenFromCode strips hyphens.
''' </summary>
Public Module mVariables
    ''' <summary>
    ''' Late-bound reference, so its members are resolved at run time.
    ''' </summary>
    Public objAddinInstance As Object
    Public fPopupMessage As frmPopupMessage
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
    Public Const CONST_TIT_REPLY As String = "PKB_REPLY"
    Public Const LINE_BREAK As String = "[SEP]"

    Public Const strSeparator As String = vbTab
    Public Const strNewItemToken As String = "9100"
    Public Const strUpdatedItemToken As String = "9200"
    Public Const strCommentAddedToken As String = "9400"
    Public Const strNewKBToken As String = "9500"
    Public Const strTicketIDNoLongerExist As String = "9900"

    Public objTeamSettings As cTeamSettings
    Public Const APP_CODE As String = "PKB"
    Public Const RECORD_SEPARATOR As String = "#SEP#"
    Public Const CONFIGURED_LIST_SEPARATOR As String = "|"
    Public Const COLUMN_SEPARATOR As String = ";"
    Public Const ROW_SEPARATOR As String = ":"
    Public Const SEMI_COLON_ENCODE As String = "&semicolon"
    Public Const COLON_ENCODE As String = "&colon"
    Public Const OUT_OF_OFFICE_MESSAGE_CLASS As String = "IPM.Note.Rules.OofTemplate.Microsoft"
    Public Const TOOLBARNAME As String = "Personal Knowledgebase Add-in"
    Public intOutlookVersion As Integer = 0
    Public strAutomatedNotificationSnippetEntry As String = ""
    Public SelectedKey As String = ""
    Public blnDisconnectedNetworkMessageDisplayed As Boolean
    Public strActualInnerListName As String = ""
    ''' <summary>
    ''' Created when the module is first used, unlike fCommonList and fPopupMessage, which stay
    ''' Nothing until assigned.
    ''' </summary>
    Public fProgressDialog As New frmProgressDialog
    Public fCommonList As fChooseCommonLists
    Public objUISettings As cUISettings
    Public Const TKB_KBNUMBER_DIGITS As Long = 100000000
    Public Const COLUMN_SEPARATOR_SUB As String = "||"

    ''' <summary>
    ''' Values run 0 to 4 in declared order.
    ''' </summary>
    Enum enDefaultFolderMode
        MailFolder
        AppointmentFolder
        TaskFolder
        JournalFolder
        ContactFolder
    End Enum

    Enum enCurrentUserInfo
        ID
        DisplayName
        LoginName
        EmailAddress
    End Enum

    Public DefaultFolderMode As enDefaultFolderMode

    ''' <summary>
    ''' Unnumbered members count from 0, so CounterSettings is 4 and EnsureIDs is 11; inserting a
    ''' member shifts every later value.
    ''' </summary>
    Public Enum eAdminSections
        ProblemsList
        CustomFields
        EmailTemplates
        ConfiguredFolders
        CounterSettings
        Settings
        ReplyTemplates
        NewKBFromEmail
        RegisterLicense
        SupportSubscription
        ReplyWithKB
        EnsureIDs
        ' The add-in (052) names the same sections in its ribbon, menus and dialogs by these
        ' names: each stands for the section above whose settings it opens or saves.
        COMMON_LISTS = ConfiguredFolders
        ''' <summary>
        ''' Each alias shares its target's value, so it compares equal to it and cannot be told
        ''' apart in a Select Case. ToString on such a value may return any of the names that share
        ''' it.
        ''' </summary>
        adminConfigureLists = ConfiguredFolders
        LIST_MANAGER = ProblemsList
        adminProblems = ProblemsList
        ProblemList = ProblemsList
        TEMPLATES = EmailTemplates
        adminTemplates = EmailTemplates
        GeneralSettings = EmailTemplates
        REPLY_TEMPLATES = ReplyTemplates
        adminReplyTemplates = ReplyTemplates
        CUSTOM_FIELDS = CustomFields
        adminFields = CustomFields
        CustomFieldsCustomLists = CustomFields
        adminOptions = Settings
        objAdminSettingsUI = Settings
        ENSURE_IDS = EnsureIDs
        adminEnsureIDs = EnsureIDs
        NEW_KB_FOLDER = NewKBFromEmail
    End Enum

    Enum enMessagingMode
        MappingFieldsSaved
        AutomationSaved
    End Enum

    ''' <summary>
    ''' Values are set explicitly and have gaps, so code should use the names rather than count
    ''' through them.
    ''' </summary>
    Enum enPostProcessing
        SendEmail = 1
        DisplayKB = 3
        DisplayMail = 4
        ClickSendReceiveNowButton = 6
        AddResponseFlagToMail = 9
        QuicklySaveResponseFlagToMail = 11
    End Enum

    ''' <summary>
    ''' A variable rather than a constant, so other code can change the message class at run time.
    ''' </summary>
    Public KB_MESSAGE_CLASSS As String = "IPM.POST.TKB.KB"
    Public strRootFolderPath As String = ""
    Public RootFolderStoreID As String = ""
    Public RootFolderEntryID As String = ""
    Public blnSkipBatchProcessing As Boolean = False

    ''' <summary>
    ''' Declared without a return type, so it returns Object; "ABC", "Site", "List" gives
    ''' "abc-site-list".
    ''' </summary>
    Public Function GetKeyNameFolder(ByVal EntryID As String, ByVal SiteURL As String, ByVal Listname As String)
        GetKeyNameFolder = LCase(EntryID & "-" & SiteURL & "-" & Listname)
    End Function

    ''' <summary>
    ''' Reads LoadBehavior from HKLM then HKCU under the normal path, then both under Wow6432Node,
    ''' stopping at the first non-empty value; only "3" returns True. So if HKLM holds "2" and HKCU
    ''' holds "3", the answer is False. It reflects the registered setting, not a running process,
    ''' and a failed read leaves the value empty so the next location is tried.
    ''' </summary>
    Public Function IsManagerAddinRunningInOutlook() As Boolean
10:     Dim strLoadBehavior As String = ""
20:     Dim strAddinPath As String = "Software\Microsoft\Office\Outlook\Addins\TeamTimeSheetManagerAddin.AddinModule"
30:     Dim strAddinPathWow As String = "Software\Wow6432Node\Microsoft\Office\Outlook\Addins\TeamTimeSheetManagerAddin.AddinModule"

40:     On Error Resume Next

50:     strLoadBehavior = Trim(ReadFromRegistry(Microsoft.Win32.RegistryHive.LocalMachine, strAddinPath, "LoadBehavior", ""))
60:     If strLoadBehavior = "" Then
70:         strLoadBehavior = Trim(ReadFromRegistry(Microsoft.Win32.RegistryHive.CurrentUser, strAddinPath, "LoadBehavior", ""))
80:     End If
90:     If strLoadBehavior = "" Then
100:        strLoadBehavior = Trim(ReadFromRegistry(Microsoft.Win32.RegistryHive.LocalMachine, strAddinPathWow, "LoadBehavior", ""))
110:    End If
120:    If strLoadBehavior = "" Then
130:        strLoadBehavior = Trim(ReadFromRegistry(Microsoft.Win32.RegistryHive.CurrentUser, strAddinPathWow, "LoadBehavior", ""))
140:    End If

150:    If strLoadBehavior = "3" Then
160:        IsManagerAddinRunningInOutlook = True
170:    Else
180:        IsManagerAddinRunningInOutlook = False
190:    End If

200:    Call Err.Clear()
210:    Exit Function
    End Function

    ''' <summary>
    ''' Removes every hyphen, so "AB-12-C" becomes "AB12C"; Replace converts the Object argument to
    ''' a string.
    ''' </summary>
    Public Function RemoveHypenFromCode(ByVal strCode As Object) As String
        RemoveHypenFromCode = Replace(strCode, "-", "")
    End Function
End Module
