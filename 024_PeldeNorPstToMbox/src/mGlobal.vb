''' <summary>
''' Shared constants and module-level state used across the converter. APP_CODE matches the registry
''' folder name used by the settings helpers, and intOutlookVersion selects the Office registry key
''' for the ISO 19005 setting. The Chosen* fields hold the current MBOX file, PST path and folder,
''' along with the folder's StoreID and EntryID. WorkMode records whether a folder, selected emails
''' or a whole account is being exported. Paging starts at page 1 of 0 total. Every field is Public
''' and module-wide, so any code can change it and all readers see the change.
''' </summary>
Public Module mGlobal

    Public Const APP_CODE As String = "PTMBOXC"
    Public Const TOOLBARNAME As String = "PST to MBOX Converter"
    Public Const APP_TITLE As String = "PeldeNor PST to MBOX Converter"
    Public Const LANG_FREE_EDITION As String = "TRIAL EDITION"
    Public Const LANG_REGISTERED_EDITION As String = "REGISTERED EDITION"

    Public intOutlookVersion As Integer
    Public objGlobalSettings As cSettings
    Public objUISettings As New cUISettings

    Public Const EXPORT_MAIL_FILE As String = "MBOX format (*.mbox)"
    Public Const HELPCHM As String = "PstToMboxManual.pdf"
    Public Const CONST_MBOX_EXTENSION As String = ".mbox"
    Public Const CONST_MAIL_EXTENSION As String = ".msg"
    Public CONST_FILTER_APPLIED As String = "FILTER APPLIED : Folder caption will show as (Found items/Total items) i.e., (5/10)"
    Public CONST_NO_FILTER As String = "NO FILTER"
    Public ChosenMboxFile As String = ""
    Public ChosenPstFilePath As String = ""
    Public ChosenPstFolderPath As String = ""
    Public ChosenPstFolderStoreID As String = "" 'SelectedFolder.StoreID
    Public ChosenPstFolderEntryID As String = "" 'SelectedFolder.EntryID

    Public Const intBatchItemsToProcess As Integer = 100

    Public strPdfDestinationFolder As String = ""
    Public intTotalPages As Integer = 0
    Public intCurrentPage As Integer = 1
    Public objFilteredItems As Object = Nothing
    Public WorkMode As eBatchMode
    Public objMsgCollectionDic As New Dictionary(Of String, Collection)
    Public Const PACKET_BATCH_SIZE As Integer = 200

    Public Enum eBatchMode
        eBatchFolderToMbox = 0
        eBatchEmailsToMbox = 1
        eBatchAccountToMbox = 2
    End Enum
    Public blnDebugMode As Boolean = False

    Public Const intTrialLimit As Integer = 500
    Public TotalEmails As Integer

End Module
