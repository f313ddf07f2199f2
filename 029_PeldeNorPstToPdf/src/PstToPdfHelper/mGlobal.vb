Namespace Global.PeldeNor.PstToPdfHelper

    ''' <summary>
    ''' Shared state of PST to PDF Converter: the settings, the watermark, security and Bates
    ''' templates in force, the work mode of fProgress, the attachment mode and merge choices of a
    ''' run, and the temp files of the email being converted.
    ''' </summary>
    Public Module mGlobal

        ''' <summary>The registry key name (HKCU\Software\PeldeNor\PTPDFC) of the settings.</summary>
        Public Const APP_CODE As String = "PTPDFC"
        Public Const TOOLBARNAME As String = "PST to PDF Converter"
        Public Const APP_TITLE As String = "PeldeNor PST to PDF Converter"
        Public Const LANG_FREE_EDITION As String = "TRIAL EDITION"
        Public Const LANG_REGISTERED_EDITION As String = "REGISTERED EDITION"

        Public objGlobalSettings As cSettings

        ''' <summary>The templates loaded by mMain.InitializeWatermarkSecurity (081's template structures).</summary>
        Public PDFWatermark As sPDFWatermark
        Public PDFSecurity As sPDFSecurity
        Public PDFBates As sPDFBates

        ''' <summary>What fProgress runs: the checked PST folders or the chosen emails.</summary>
        Public Enum eBatchMode
            Manual = 0
            eBatchPstToPDF = 1
            eBatchEmailsToPDF = 2
        End Enum
        Public WorkMode As eBatchMode = eBatchMode.Manual

        ''' <summary>
        ''' What becomes of an email's attachments (cSettings.intAttachmentType, chosen in fSettings):
        ''' _Default/None the body only; SaveAsPDF each attachment as its own PDF beside the email's;
        ''' ShortcutsExport the attachments' PDFs appended to the email's PDF; ShortcutsExportMerged
        ''' one &lt;email&gt;_AttachmentsMerged.pdf; SaveAllToFolder the files embedded in the email's
        ''' PDF; SeparateFilesSaved / SeparateFilesSavedPDFMerged / SoleFilesSavedStructuredEmbeddedInPDF
        ''' the attachments' PDFs beside it, files that cannot be converted embedded; and
        ''' SeparateFileSavedIntoPDFFolder the original files copied into a folder beside the PDF.
        ''' </summary>
        Public Enum enPDFExportMode
            _Default = 0
            None = 0
            SaveAsPDF = 1
            ShortcutsExport = 2
            ShortcutsExportMerged = 3
            SaveAllToFolder = 4
            SeparateFilesSaved = 5
            SeparateFilesSavedPDFMerged = 6
            SeparateFileSavedIntoPDFFolder = 7
            SoleFilesSavedStructuredEmbeddedInPDF = 8
        End Enum
        Public intAttachmentType As enPDFExportMode = enPDFExportMode._Default

        ''' <summary>The merge choice of a run (fMain's save buttons).</summary>
        Public blnMergePstToOnePdf As Boolean = False
        Public blnMergeFolderToOnePdf As Boolean = False
        Public blnMergeEmailsToOnePdf As Boolean = False
        ''' <summary>The name (without .pdf) of the PDF that the chosen emails are merged into.</summary>
        Public strOnePdfName As String = ""
        Public strPdfDestinationFolder As String = ""
        Public strCurrentPstPath As String = ""

        ''' <summary>The email being converted: its PDF, its HTML body and its saved attachments.</summary>
        Public strOutputEmailPdfFile As String = ""
        Public strHTMLTempPathForEmail As String = ""
        Public strAttachmentsTempFolder As String = ""
        Public strAttachmentPrefix As String = ""
        Public strEmailSubjectFromAddin As String = ""
        Public blnPasswordOrWatermarkAction As Boolean = False
        Public blnDebugMode As Boolean = False

        Public CONST_FILTER_APPLIED As String = "FILTER APPLIED : Folder caption will show as (Found items/Total items) i.e., (5/10)"
        Public CONST_NO_FILTER As String = "NO FILTER"

    End Module

End Namespace
