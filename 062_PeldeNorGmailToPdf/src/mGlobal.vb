Imports Microsoft.Win32
Imports System.Runtime.InteropServices
Imports System.ComponentModel
Imports System.Security.AccessControl

''' <summary>
''' Shared state of the Gmail to PDF Converter, taken over from the IMAP to EML Converter's mGlobal
''' (same line of products) with this product's names, codes and trial limit, and the PDF export
''' choices (attachment mode, merging, watermark/security/Bates templates) its forms set.
''' </summary>
Public Module mGlobal
    ''' <summary>
    ''' What fProgress runs: the selected e-mails, the one chosen e-mail, the checked folders of all
    ''' accounts, or the basket, each saved as PDF. Values start at 1, so a WorkMode left unset holds
    ''' 0 and matches no member.
    ''' </summary>
    Public Enum eBatchMode
        eBatchEmailsToPDF = 1
        eSingleEmailToPDF = 2
        eBatchPstToPDF = 3
        eBatchBasketToPDF = 4
    End Enum

    ''' <summary>
    ''' What happens to an e-mail's attachments (intAttachmentType). 0-5 are the option codes of the
    ''' save dialogs (objUISettings.PstAttachmentOptions*); AttachAttachmentToPdf leaves them in the
    ''' e-mail PDF as they are.
    ''' </summary>
    Public Enum enPDFExportMode
        None = 0
        AttachmentToPdf = 1
        ExtractAttachmentSeparately = 2
        EmbedAttachmentToPdf = 3
        CombineAttachmentsToOnePdf = 4
        CombineEmailAndAttachmentsToOnePdf = 5
        AttachAttachmentToPdf = 6
    End Enum
    Public Enum enWatermarkType
        None = 0
        Image = 1
        Text = 2
    End Enum
    Public Enum enBatesPlacement
        TopLeft = 0
        TopCenter = 1
        TopRight = 2
        BottomLeft = 3
        BottomCenter = 4
        BottomRight = 5
    End Enum
    ''' <summary>selectedOverwritePageSetup: keep each document's own page setup, or use the chosen one.</summary>
    Public Enum enmOverwritePageSetup
        DoNotOverwrite = 0
        Overwrite = 1
    End Enum
    ''' <summary>MAPI property tags read from an attachment's Fields.</summary>
    Public Enum CdoAttachmentFields
        PR_ATTACH_CONTENT_ID = &H3712001E
    End Enum

    Public intAttachmentType As Integer = enPDFExportMode.None
    Public blnMergeEmailsToOnePdf As Boolean = False
    Public blnMergeFolderToOnePdf As Boolean = False
    Public blnMergeMailboxToOnePdf As Boolean = False
    ''' <summary>Name of the merged PDF of the selected e-mails (fSaveAsPdfEmails).</summary>
    Public strOnePdfName As String = ""
    Public strAttachmentPrefix As String = ""
    ''' <summary>Subject of the e-mail being converted, used as the PDF title and bookmark.</summary>
    Public strEmailSubjectFromAddin As String = ""
    Public strAttachmentsTempFolder As String = ""
    Public strHTMLTempPathForEmail As String = ""
    Public PDFWatermark As cWatermark = New cWatermark
    Public PDFSecurity As cSecurity = New cSecurity
    Public PDFBates As cBate = New cBate
    ''' <summary>Set by InitializeWatermarkSecurity: a watermark or password template is chosen.</summary>
    Public blnPasswordOrWatermarkAction As Boolean = False
    Public WorkMode As eBatchMode
    ''' <summary>
    ''' Stays 0 until assigned, which puts "0.0" into the Office registry paths built in mFunctions.
    ''' </summary>
    Public intOutlookVersion As Integer
    Public objGlobalSettings As cSettings

    Public Const EXPORT_WORD_PDF = "PDF (*.pdf)"
    Public Const HELPCHM As String = "GmailToPdfManual.pdf"
    Public Const COMPANY_NAME As String = "PeldeNor"
    Public Const APP_CODE As String = "GTPDFC"
    Public Const TOOLBARNAME As String = "Gmail to PDF Converter"
    Public Const APP_TITLE As String = "PeldeNor Gmail to PDF Converter"
    Public Const LANG_FREE_EDITION As String = "TRIAL EDITION"
    Public Const LANG_REGISTERED_EDITION As String = "REGISTERED EDITION"
    Public Const RECURRINGINST As String = "IPM.OLE.CLASS.{00061055-0000-0000-C000-000000000046}"
    Public Const CONST_EXTENSION As String = ".pdf"
    Public Const InnerAttachmentSpace As String = "---"
    Public Const PACKET_BATCH_SIZE As Integer = 100
    Public objUISettings As cUISettings = New cUISettings

    Public strJustAddedImapAccount As String = ""

    Public strOutputEmailPdfFile As String = ""
    Public blnDebugMode As Boolean = False
    Public strPdfDestinationFolder As String = ""
    ''' <summary>IMAP path of the folder chosen in the tree, e.g. "[Gmail]/Sent Mail".</summary>
    Public ChosenFolderPath As String = ""
    ''' <summary>Temporary files and folders that ClearDeleteCacheFolders deletes.</summary>
    Public dicTempfolders As New List(Of String)

    Public CONST_FILTER_APPLIED As String = "FILTER APPLIED"
    Public CONST_NO_FILTER As String = "NO FILTER"
    Public intTotalPages As Integer = 0
    Public intCurrentPage As Integer = 1
    Public Const intTrialLimit As Integer = 500

    ''' <summary>
    ''' The caller's variable is set to Nothing through ByRef. GC.Collect runs on every call unless
    ''' blnGCCollect is False. Errors are ignored, and the result is always 0.
    ''' </summary>
    Public Function ReleaseCOM(ByRef objCOM As Object, Optional blnGCCollect As Boolean = True) As Integer
        '===============================
10:     On Error Resume Next

20:     If Not IsNothing(objCOM) Then
30:         Marshal.ReleaseComObject(objCOM)
40:         If blnGCCollect Then GC.Collect()
50:     End If

60:     objCOM = Nothing
70:     Err.Clear()
80:     Exit Function

90:     subGlobalErrorHandler(Err.Description, Err.Number, Erl, "OutlookCode.ReleaseCOM")
    End Function
End Module
