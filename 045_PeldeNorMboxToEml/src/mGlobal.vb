''' <summary>
''' Process-wide values of MBOX to EML Converter: the work the progress form runs, the paging of the
''' e-mail list, the chosen MBOX file and the output folder, the settings objects.
''' </summary>
Public Module mGlobal
    ''' <summary>Part of the registry path of the settings (HKCU\Software\PeldeNor\MBTEMLC).</summary>
    Public Const APP_CODE As String = "MBTEMLC"
    Public Const COMPANY_NAME As String = "PeldeNor"
    Public Const TOOLBARNAME As String = "MBOX to EML Converter"

    ''' <summary>What fProgress runs: all listed MBOXes, one MBOX, or the selected emails of one MBOX.</summary>
    Public Enum eBatchMode
        eBatchMboxesToMsgs = 0
        eBatchMboxToMsgs = 1
        eSelectedEmailsToMsg = 2
    End Enum

    ''' <summary>Emails listed per page.</summary>
    Public Const ciEmailBatch As Integer = 100
    Public intTotalPages As Integer = 0
    Public intCurrentPage As Integer = 1
    Public TotalEmails As Integer

    Public WorkMode As eBatchMode
    Public ChosenMboxFile As String = ""
    ''' <summary>The folder the EML files are written to.</summary>
    Public strPdfDestinationFolder As String = ""

    Public objGlobalSettings As cSettings
    Public objUISettings As cUISettings
    ''' <summary>Temporary files and folders removed at the end (mMain.subEnd).</summary>
    Public dicTempfolders As New List(Of String)
End Module
