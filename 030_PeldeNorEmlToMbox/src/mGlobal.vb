' Process-wide constants and state shared by the converter's forms and modules: product identity
' strings, the batch mode, paging counters, the trial cap and the shared settings objects.
Imports System.IO

Public Module mGlobal
    Public Const COMPANY_NAME As String = "PeldeNor"
    ''' <summary>
    ''' Together with COMPANY_NAME, this forms the per-user registry path
    ''' Software\COMPANY_NAME\APP_CODE used by the settings helpers.
    ''' </summary>
    Public Const APP_CODE As String = "ETMBOXC"
    Public Const TOOLBARNAME As String = "EML to MBOX Converter"

    Public Const APP_TITLE As String = COMPANY_NAME & " " & TOOLBARNAME

    Public Const LANG_FREE_EDITION As String = "TRIAL EDITION"
    Public Const LANG_REGISTERED_EDITION As String = "REGISTERED EDITION"


    Public CONST_FILTER_APPLIED As String = "FILTER APPLIED : Folder caption will show as (Found items/Total items) i.e., (5/10)"
    Public CONST_NO_FILTER As String = "NO FILTER"
    ''' <summary>
    ''' Supplies the version number in the FixedFormat registry key; left at 0, it yields the path
    ''' segment 0.0.
    ''' </summary>
    Public intOutlookVersion As Integer

    Public Enum eBatchMode
        eBatchSelectedMsgFilesToMbox = 0
        eBatchSingleMsgFolderToMbox = 1
        eBatchRootMsgFolderToMboxes = 2
    End Enum

    Public Const RECURRINGINST As String = "IPM.OLE.CLASS.{00061055-0000-0000-C000-000000000046}"

    Public intTotalPages As Integer = 0
    Public intCurrentPage As Integer = 1

    Public Const EXPORT_MAIL_FILE As String = "MBOX format (*.mbox)"
    Public Const HELPCHM As String = "EmlToMboxManual.pdf"
    Public OutputPstFile As String = ""
    Public WorkMode As eBatchMode
    Public ChosenMsgFileFolder As String = ""
    Public TotalEmails As Integer

    Public MsgFiles As FileInfo() = Nothing

    Public objGlobalSettings As cSettings
    Public objUISettings As cUISettings
    Public strPdfDestinationFolder As String = ""

    Public blnDebugMode As Boolean = False

    ''' <summary>
    ''' SaveMsgFilesToMbox stops unregistered trial runs after this many messages have loaded.
    ''' </summary>
    Public Const intTrialLimit As Integer = 50

    Public Const PACKET_BATCH_SIZE As Integer = 500

End Module
