''' <summary>
''' Holds the constants and shared state used across the program: the title and code strings, file
''' extensions, the settings object that licensing reads and writes, output destination paths and
''' the trial limit.
''' </summary>
Public Module mGlobal
    Public Const APP_TITLE = "PeldeNor PDF to PDF/A"
    Public Const APP_CODE = "PTPA"
    Public Const HELPCHM = "PdfToPdfaManual.pdf"
    Public Const TOOLBARNAME = "PeldeNor PDF to PDF/A"

    Public Const CONST_PDF_EXTENSION = ".pdf"

    Public objGlobalSettings As cSettings

    Public DestinationFolder As String = ""
    Public strDestinationPdfaFile As String = ""

    Public Const EXPORT_WORD_PDF = "Adobe Portable (*.pdf)"

    Public Const CONST_PASSWORD_EXTENSION = ".PASSWORD"
    Public Const CONST_TMP_EXTENSION = ".tmp"
    Public Const CONST_PDF_TMP_EXTENSION = ".pdf.tmp"

    'License relating variables
    Public Const intTrialLimit = 100
End Module
