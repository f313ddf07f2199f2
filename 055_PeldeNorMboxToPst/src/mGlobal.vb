Imports System.IO

''' <summary>
''' Process-wide values of MBOX to PST Converter: the work the progress form runs, the paging of the
''' e-mail list, the output PST and the chosen MBOX file, the settings objects.
''' </summary>
Public Module mGlobal
    ''' <summary>Part of the registry path of the settings (HKCU\Software\PeldeNor\MBTPSTC).</summary>
    Public Const APP_CODE As String = "MBTPSTC"
    Public Const COMPANY_NAME As String = "PeldeNor"
    Public Const TOOLBARNAME As String = "MBOX to PST Converter"

    ''' <summary>What fProgress runs; the numbers may be stored, keep them fixed.</summary>
    Public Enum eBatchMode
        eBatchSelectedEmailsToPst = 0
        eBatchSingleMboxFileToPst = 1
        eBatchMultipleMboxFoldersToPst = 2
    End Enum


    Public intTotalPages As Integer = 0
    Public intCurrentPage As Integer = 1
    Public TotalEmails As Integer

    Public WorkMode As eBatchMode
    Public OutputPstFile As String = ""
    Public ChosenMboxFile As String = ""
    ''' <summary>"\\Store\Folder" of the existing PST folder chosen in frmPST.</summary>
    Public RdoFolderPath As String = ""

    Public objGlobalSettings As cSettings
    Public objUISettings As cUISettings
    ''' <summary>Temporary files and folders removed at the end (mMain.ClearDeleteCacheFolders).</summary>
    Public dicTempfolders As New List(Of String)

    Public Const intTrialLimit As Integer = 50
End Module
