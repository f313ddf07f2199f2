Imports System.IO

''' <summary>
''' Process-wide values of MSG to PST Converter: the work the progress form runs, the paging of the
''' MSG list, the output PST and the chosen folders, the settings objects.
''' </summary>
Public Module mGlobal
    ''' <summary>Part of the registry path of the settings (HKCU\Software\PeldeNor\MTPSTC).</summary>
    Public Const APP_CODE As String = "MTPSTC"
    Public Const COMPANY_NAME As String = "PeldeNor"
    Public Const TOOLBARNAME As String = "MSG to PST Converter"

    ''' <summary>What fProgress runs; the numbers may be stored, keep them fixed.</summary>
    Public Enum eBatchMode
        eBatchSelectedMsgFilesToPst = 0
        eBatchSingleMsgFolderToPst = 1
        eBatchRootMsgFolderToPst = 2
    End Enum

    ''' <summary>MSG files listed per page in the advanced mode.</summary>
    Public Const ciEmailBatch As Integer = 100
    ''' <summary>PR_ATTACH_CONTENT_ID: an attachment with it is shown inline in the preview.</summary>
    Public Const cintPR_ATTACH_CONTENT_ID As Integer = &H3712001F

    Public intTotalPages As Integer = 0
    Public intCurrentPage As Integer = 1
    Public TotalEmails As Integer
    Public MsgFiles As FileInfo() = Nothing

    Public WorkMode As eBatchMode
    Public OutputPstFile As String = ""
    Public ChosenMsgFileFolder As String = ""
    ''' <summary>"\\Store\Folder" of the existing PST folder chosen in frmPST.</summary>
    Public RdoFolderPath As String = ""

    Public objGlobalSettings As cSettings
    Public objUISettings As cUISettings
    ''' <summary>Temporary files and folders removed at the end (mMain.ClearDeleteCacheFolders).</summary>
    Public dicTempfolders As New List(Of String)

    Public Const intTrialLimit As Integer = 50
End Module
