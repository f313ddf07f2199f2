''' <summary>
''' Process-wide values of MBOX to MSG Converter: the work the progress form runs, the output folder
''' and single-email file, the settings objects.
''' </summary>
Public Module mGlobal
    ''' <summary>Part of the registry path of the settings (HKCU\Software\PeldeNor\MBOXTMC).</summary>
    Public Const APP_CODE As String = "MBOXTMC"
    Public Const COMPANY_NAME As String = "PeldeNor"
    Public Const TOOLBARNAME As String = "MBOX to MSG Converter"

    ''' <summary>What fProgress runs (the names say PDF; the output is MSG).</summary>
    Public Enum eBatchMode
        eBatchMboxesToPDF = 0
        eBatchEmailsToPDF = 1
        eSingleEmailToPDF = 2
    End Enum

    Public WorkMode As eBatchMode
    ''' <summary>The folder the MSG files are written to, and the file of a single save.</summary>
    Public strPdfDestinationFolder As String = ""
    Public strOutputEmailPdfFile As String = ""

    Public objGlobalSettings As cSettings
    Public objUISettings As cUISettings
    ''' <summary>Temporary files and folders removed at the end (mMain.subEnd).</summary>
    Public dicTempfolders As New List(Of String)
End Module
