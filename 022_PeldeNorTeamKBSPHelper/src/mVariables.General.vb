' Program-wide constants and mutable state. It holds the separators used to join stored records,
' the registry value names and caches for current-user details, folder and session fields, and
' numeric type codes for custom fields.
Partial Public Module mVariables

   Public blnAddinMode As Boolean = False
   Public blnDisconnectedNetworkMessageDisplayed As Boolean
   Public Const APP_CODE As String = "TKBSP"
   ''' <summary>
   ''' RECORD_SEPARATOR, CONFIGURED_LIST_SEPARATOR, COLUMN_SEPARATOR and ROW_SEPARATOR are all
   ''' different strings, so a value joined with one of them can be split back apart without
   ''' confusing levels.
   ''' </summary>
   Public Const RECORD_SEPARATOR As String = "#SEP#"
   Public Const CONFIGURED_LIST_SEPARATOR As String = "|"
   Public Const COLUMN_SEPARATOR As String = ";"
   Public Const ROW_SEPARATOR As String = ":"
   ''' <summary>
   ''' Encoded forms of ";" and ":", the same characters as COLUMN_SEPARATOR and ROW_SEPARATOR.
   ''' </summary>
   Public Const SEMI_COLON_ENCODE As String = "&semicolon"
   Public Const COLON_ENCODE As String = "&colon"
   Public Const OUT_OF_OFFICE_MESSAGE_CLASS As String = "IPM.Note.Rules.OofTemplate.Microsoft"
   Public Const TOOLBARNAME As String = "Team Knowledgebase Add-in"
   ''' <summary>
   ''' Registry value names read by GetCurrentUserInfo; changing one means earlier stored values are
   ''' no longer found.
   ''' </summary>
   Public CurrentUserIDRegName As String = "CurrentUserID"
   Public CurrentUserLoginNameRegName As String = "CurrentUserLoginName"
   Public CurrentUserEmailRegName As String = "CurrentUserEmailRegName"
   Public CurrentUserDisplayNameRegName As String = "CurrentUserDisplayRegName"
   ''' <summary>
   ''' Caches filled by GetCurrentUserInfo; an empty string means not yet loaded.
   ''' </summary>
   Public CurrentUserID As String = ""
   Public CurrrentUserDisplayName As String = ""
   Public CurrentUserLoginName As String = ""
   Public CurrentUserEmailAddress As String = ""
   Public KB_MESSAGE_CLASSS As String = "IPM.POST.TKBSP.KB"
   Public intOutlookVersion As Integer = 0
   Public strAutomatedNotificationSnippetEntry As String = ""
   Public SelectedKey As String = ""
   Public strActualInnerListName As String = ""
   Public strRootFolderPath As String = ""
   Public RootFolderStoreID As String = ""
   Public RootFolderEntryID As String = ""
   Public blnValidSession As Boolean = False
   Public blnSkipBatchProcessing As Boolean = False
   Public objUISettings As cUISettings
   ''' <summary>
   ''' NOTE_TYPE, CHOICE_TYPE, USER_TYPE and LOOKUP_TYPE are far above the small codes, while
   ''' TEXT_TYPE and DATE_TYPE equal what GetOutlookDataTypeFromCustomField returns for "Text" and
   ''' "Date/Time".
   ''' </summary>
   Public Const NOTE_TYPE As Long = 1000000
   Public Const CHOICE_TYPE As Long = 2000000
   Public Const USER_TYPE As Long = 3000000
   Public Const LOOKUP_TYPE As Long = 4000000
   Public Const TEXT_TYPE As Long = 1
   Public Const DATE_TYPE As Long = 5
End Module
