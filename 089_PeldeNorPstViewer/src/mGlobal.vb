''' <summary>
''' Process-wide constants and mutable state shared across modules: application identity strings,
''' export dialog filters, the trial limit, the batch conversion mode, paging state and the PST
''' folder currently chosen. The fields are public, so any module can read or change them, and some
''' feed other modules directly; intOutlookVersion, for example, supplies the version segment of the
''' Office registry key built in mFunctions.
''' </summary>
Public Module mGlobal

    ''' <summary>
    '''  Application Code
    ''' </summary>
    Public Const APP_CODE = "APV"
    Public Const TOOLBARNAME = "PeldeNor PST Viewer"
    ''' <summary>
    '''  Application Name
    ''' </summary>
    Public Const APP_TITLE = "PeldeNor PST Viewer"
    ''' <summary>
    ''' Used as the Office version segment when mFunctions builds registry key paths, so it must
    ''' hold a value before those calls.
    ''' </summary>
    Public intOutlookVersion As Integer
    Public objGlobalSettings As cSettings
    Public Const LANG_FREE_EDITION = "FREE EDITION"
    Public Const LANG_REGISTERED_EDITION = "REGISTERED EDITION"
    ''' <summary>
    ''' Each filter has the file dialog form description|pattern; for example, EXPORT_FILTER_PDF
    ''' shows "Portable Document Format" and matches *.pdf.
    ''' </summary>
    Public Const EXPORT_FILTER_MSG = "Outlook Message Format|*.msg"
    Public Const EXPORT_FILTER_EML = "Electronic Mail Format|*.eml"
    Public Const EXPORT_FILTER_MHTML = "MIME HTML Format|*.mhtml"
    Public Const EXPORT_FILTER_HTML = "HTML Format|*.html"
    Public Const EXPORT_FILTER_RTF = "Rich Text Format|*.rtf"
    Public Const EXPORT_FILTER_TXT = "Plain Text Format|*.txt"
    Public Const EXPORT_FILTER_MBOX = "MBOX Format|*.mbox"
    Public Const EXPORT_FILTER_PDF = "Portable Document Format|*.pdf"
    Public Const EXPORT_FILTER_DOCX = "Word Document Format|*.docx"
    Public Const InnerAttachmentSpace = "---"
    Public Const intTrialLimit = 100
    Public TotalEmails As Integer
    Public WorkMode As eBatchMode
    ''' <summary>
    ''' Each output format has four consecutive values in the order batch emails, single email,
    ''' batch PST, folder, so value = 4 × format index + mode (1–4); PDF is format index 7, giving
    ''' 29 through 32.
    ''' </summary>
    Public Enum eBatchMode
        eBatchEmailsToMsg = 1
        eSingleEmailToMsg = 2
        eBatchPstToMsg = 3
        eFolderToMsg = 4
        eBatchEmailsToEml = 5
        eSingleEmailToEml = 6
        eBatchPstToEml = 7
        eFolderToEml = 8
        eBatchEmailsToMhtml = 9
        eSingleEmailToMhtml = 10
        eBatchPstToMhtml = 11
        eFolderToMhtml = 12
        eBatchEmailsToHtml = 13
        eSingleEmailToHtml = 14
        eBatchPstToHtml = 15
        eFolderToHtml = 16
        eBatchEmailsToRtf = 17
        eSingleEmailToRtf = 18
        eBatchPstToRtf = 19
        eFolderToRtf = 20
        eBatchEmailsToTxt = 21
        eSingleEmailToTxt = 22
        eBatchPstToTxt = 23
        eFolderToTxt = 24
        eBatchEmailsToMbox = 25
        eSingleEmailToMbox = 26
        eBatchPstToMbox = 27
        eFolderToMbox = 28
        eBatchEmailsToPdf = 29
        eSingleEmailToPdf = 30
        eBatchPstToPdf = 31
        eFolderToPdf = 32
        eBatchEmailsToDocx = 33
        eSingleEmailToDocx = 34
        eBatchPstToDocx = 35
        eFolderToDocx = 36
    End Enum
    ''' <summary>
    ''' Declared as variables despite the CONST_ prefix, so they can be reassigned at runtime.
    ''' </summary>
    Public CONST_FILTER_APPLIED As String = "FILTER APPLIED : Folder caption will show as (Found items/Total items) i.e., (5/10)"
    Public CONST_NO_FILTER As String = "NO FILTER"

    ''' <summary>
    ''' Paging fields have initial values rather than Const, so any module may reset them; the page
    ''' counter starts at 1 while the page total starts at 0.
    ''' </summary>
    Public PACKET_BATCH_SIZE As Integer = 200
    Public intTotalPages As Integer = 0
    Public intCurrentPage As Integer = 1
    Public objFilteredItems As Object = Nothing
    Public strCurrentPstPath As String = ""
    Public SQL As String = ""
    Public strOutputMboxFile As String = ""
    Public blnDebugMode As Boolean = False
    Public strPdfDestinationFolder As String = ""
    ''' <summary>
    ''' Created when the module initializes, whereas objGlobalSettings stays Nothing until some code
    ''' assigns it.
    ''' </summary>
    Public objUISettings As New cUISettings
    Public ChosenPstFilePath As String = ""
    Public ChosenPstFolderPath As String = ""
    Public ChosenPstFolderStoreID As String = ""
    Public ChosenPstFolderEntryID As String = ""
    Public ChosenPstFolderName As String = ""

End Module
