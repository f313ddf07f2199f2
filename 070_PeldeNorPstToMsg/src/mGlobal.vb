Imports System.IO

''' <summary>
''' Process-wide values of PST to MSG Converter: the work the progress form runs, paging of the
''' message list, the destination folder, the settings objects and the open PST sessions.
''' </summary>
Public Module mGlobal
    ''' <summary>Part of the registry path of the settings (HKCU\Software\PeldeNor\PTMSGC).</summary>
    Public Const APP_CODE As String = "PTMSGC"
    Public Const COMPANY_NAME As String = "PeldeNor"
    Public Const TOOLBARNAME As String = "PST to MSG Converter"

    ''' <summary>What fProgress runs (names kept from the suite's PDF exporters); keep the numbers fixed.</summary>
    Public Enum eBatchMode
        eBatchEmailsToPDF = 1
        eSingleEmailToPDF = 2
        eBatchPstToPDF = 3
    End Enum

    ''' <summary>Which messages of the list fMain saves.</summary>
    Public Enum eEmailsToMsg
        AllItems = 0
        CheckedItems = 1
        SelectedItems = 2
    End Enum

    Public Enum eNavigate
        FirstPage
        PreviousPage
        NextPage
        LastPage
    End Enum

    Public WorkMode As eBatchMode
    Public strPdfDestinationFolder As String = ""
    Public intTotalPages As Integer = 0
    Public intCurrentPage As Integer = 1
    Public TotalEmails As Integer

    Public objGlobalSettings As cSettings
    Public objUISettings As cUISettings
    ''' <summary>One RDO session per open PST file, keyed by the file's path.</summary>
    Public objRdoSessionCollection As New Collection
    ''' <summary>The PST whose folder the message list shows.</summary>
    Public strCurrentPstPath As String = ""
    ''' <summary>The items of the listed folder after the filter (RDOItems).</summary>
    Public objFilteredItems As Object = Nothing
    Public strAttachmentPrefix As String = ""
    Public CONST_FILTER_APPLIED As String = "FILTER APPLIED : Folder caption will show as (Found items/Total items) i.e., (5/10)"
    Public CONST_NO_FILTER As String = "NO FILTER"
    ''' <summary>Temporary files and folders removed at the end (mMain.ClearDeleteCacheFolders).</summary>
    Public dicTempfolders As New List(Of String)

    Public Const intTrialLimit As Integer = 50
End Module
