
''' <summary>
''' Shared state of the Gmail to MBOX Converter: settings objects, the work mode fProgress runs,
''' export targets, paging counters, filter state and the licence-related constants.
''' </summary>
Public Module mGlobal

    Public Const COMPANY_NAME As String = "PeldeNor"
    Public Const APP_CODE As String = "GTMBOXC"
    Public Const TOOLBARNAME As String = "Gmail to MBOX Converter"
    Public Const APP_TITLE As String = COMPANY_NAME & " " & TOOLBARNAME

    ''' <summary>
    ''' In trial mode at most this many e-mails are exported per folder and per selection.
    ''' </summary>
    Public Const intTrialLimit As Integer = 500

    ''' <summary>
    ''' What fProgress runs: the checked folders of all accounts, the chosen folder, or the
    ''' selected e-mails into an existing MBOX.
    ''' </summary>
    Public Enum eBatchMode
        eBatchMailboxToMbox = 1
        eBatchFolderToMbox = 2
        eBatchEmailsToMbox = 3
    End Enum

    Public WorkMode As eBatchMode

    Public objGlobalSettings As cSettings
    Public objUISettings As cUISettings

    ''' <summary>Target file of a single-file export or of an append to an existing MBOX.</summary>
    Public ChosenMboxFile As String = ""
    ''' <summary>IMAP path of the folder chosen in the tree, e.g. "[Gmail]/Sent Mail".</summary>
    Public ChosenFolderPath As String = ""
    ''' <summary>Destination folder of a batch export (one MBOX per folder).</summary>
    Public strPdfDestinationFolder As String = ""
    ''' <summary>Account saved by the last frmLogin, removed again when its sign-in fails.</summary>
    Public strJustAddedImapAccount As String = ""

    ''' <summary>Sender or year groups of temporary EML files while a split export runs.</summary>
    Public objMsgCollectionDic As New Dictionary(Of String, Collection)
    ''' <summary>Temporary files and folders that ClearDeleteCacheFolders deletes.</summary>
    Public dicTempfolders As New List(Of String)

    Public intTotalPages As Integer = 0
    Public intCurrentPage As Integer = 1

    ''' <summary>Set while a search filter is applied; messageUids then holds its matches.</summary>
    Public blnFilteredApplied As Boolean = False
    Public messageUids As IList(Of String) = Nothing

    Public CONST_NO_FILTER As String = "NO FILTER"
    Public CONST_FILTER_APPLIED As String = "FILTER APPLIED"

    ''' <summary>
    ''' Returns a new path in this run's temp folder (under the system temp folder) and records it
    ''' in dicTempfolders so ClearDeleteCacheFolders removes it. The file is not created.
    ''' </summary>
    Public Function GetTempFile(ByVal strFileName As String) As String
10:     On Error GoTo Err_Handler
20:     Dim strFolder As String = Path.Combine(Path.GetTempPath(), APP_CODE)
30:     If Not Directory.Exists(strFolder) Then Directory.CreateDirectory(strFolder)
40:     Dim strFile As String = Path.Combine(strFolder, strFileName)
50:     dicTempfolders.Add(strFile)
60:     Return strFile
Err_Handler:
70:     subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "mGlobal.GetTempFile")
    End Function

End Module
