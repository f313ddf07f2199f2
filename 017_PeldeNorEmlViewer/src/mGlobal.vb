' Holds the application-wide constants and shared mutable state that other modules read directly:
' the registry key code, window titles, edition labels, the batch export mode and output paths.
' The EXPORT_FILTER_* strings use the "description|pattern" form that file dialog Filter
' properties expect, and several can be joined with another "|". WorkMode and the path fields are
' plain public variables, so whichever code assigns them last decides what the rest of the program
' sees.
Option Explicit On 
Public Module mGlobal

#Region "Global Declarations"
    ''' <summary>
    ''' This value is the registry subkey under Software\PeldeNor. Changing it makes all previously
    ''' stored settings unreachable.
    ''' </summary>
    Public Const APP_CODE = "AEV"
    Public Const TOOLBARNAME = "PeldeNor EML Viewer"
    Public Const APP_TITLE As String = "PeldeNor EML Viewer"
    Public Const LANG_FREE_EDITION = "FREE EDITION"
    Public Const LANG_REGISTERED_EDITION = "REGISTERED EDITION"
    Public Const RECURRINGINST = "IPM.OLE.CLASS.{00061055-0000-0000-C000-000000000046}"
    ''' <summary>
    ''' Used to build the Office registry path
    ''' "Software\Microsoft\Office\&lt;n&gt;.0\Common\FixedFormat", so a value of 16 gives "16.0";
    ''' it stays 0 until some code assigns it.
    ''' </summary>
    Public intOutlookVersion As Integer
    Public Const HELPCHM = "EmlViewer.pdf"

    Public blnDebugMode As Boolean = False
    Public objUISettings As New cUISettings ' local instance of the class

    Public Enum eBatchMode
        eBatchEmailsToMsg = 1
        eBatchEmailsToMhtml = 2
        ''' <summary>
        ''' Members without an explicit value continue from the one before, so this is 3 and the
        ''' rest run to eBatchEmailsToDocx = 8.
        ''' </summary>
        eBatchEmailsToHtml
        eBatchEmailsToRtf
        eBatchEmailsToTxt
        eBatchEmailsToMbox
        eBatchEmailsToPdf
        eBatchEmailsToDocx
    End Enum
    Public WorkMode As eBatchMode

    'Selected PDF Folder Destination
    Public strPdfDestinationFolder As String = ""
    Public strOutputEmailPdfFile As String = ""
    Public SelectedFolderFromDisk As String = ""
    Public Const EXPORT_FILTER_MSG = "Outlook Message Format|*.msg"
    Public Const EXPORT_FILTER_MHTML = "MIME HTML Format|*.mhtml"
    Public Const EXPORT_FILTER_HTML = "HTML Format|*.html"
    Public Const EXPORT_FILTER_RTF = "Rich Text Format|*.rtf"
    Public Const EXPORT_FILTER_TXT = "Plain Text Format|*.txt"
    Public Const EXPORT_FILTER_MBOX = "MBOX Format|*.mbox"
    Public Const EXPORT_FILTER_PDF = "Portable Document Format|*.pdf"
    Public Const EXPORT_FILTER_DOCX = "Word Document Format|*.docx"

#End Region

End Module
