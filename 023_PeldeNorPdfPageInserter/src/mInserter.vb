Imports PeldeNor.FileToPDFHelper
''' <summary>
''' The globals and steps of PDF Page Inserter that its main module calls by name and no part
''' holds in this form: its settings object (also handed to the converter's helpers), the job's
''' watermark and security, the Office bitness check, and the last step of the append job.
''' </summary>
Public Module mInserter

    ''' <summary>HKCU key of this tool's own settings (cSettings, cUISettings).</summary>
    Public Const REGISTRY_KEY As String = "Software\PeldeNor\PdfPageInserter"
    Public Const APP_TITLE As String = "PDF Page Inserter"

    Private m_objGlobalSettings As cSettings

    ''' <summary>The tool's settings; the converter's helpers (081, 069) read the same object.</summary>
    Public Property objGlobalSettings As cSettings
        Get
            Return m_objGlobalSettings
        End Get
        Set(value As cSettings)
            m_objGlobalSettings = value
            PeldeNor.FileToPDFHelper.mGlobal.objGlobalSettings = value
        End Set
    End Property

    ''' <summary>The job's watermark (PDFParameters.PDFWatermark).</summary>
    Public Property PDFWatermark As PeldeNor.FileToPDFHelper.mSettings.sPDFWatermark
        Get
            Return PDFParameters.PDFWatermark
        End Get
        Set(value As PeldeNor.FileToPDFHelper.mSettings.sPDFWatermark)
            PDFParameters.PDFWatermark = value
        End Set
    End Property

    ''' <summary>The job's passwords and permissions (PDFParameters.PDFSecurity).</summary>
    Public Property PDFSecurity As PeldeNor.FileToPDFHelper.mSettings.sPDFSecurity
        Get
            Return PDFParameters.PDFSecurity
        End Get
        Set(value As PeldeNor.FileToPDFHelper.mSettings.sPDFSecurity)
            PDFParameters.PDFSecurity = value
        End Set
    End Property

    ''' <summary>True when the loaded templates add a watermark or a password.</summary>
    Public blnPasswordOrWatermarkAction As Boolean
    ''' <summary>True when only the selected file is inserted (context menu "Insert to PDF").</summary>
    Public blnSingleFileMode As Boolean

    Public Function IsCurrentAppRunningIn64Bit() As Boolean
        Return Environment.Is64BitProcess
    End Function

    ''' <summary>
    ''' Outlook's bitness from the registry (Office 16, 15, 14 "Bitness"); with no Outlook
    ''' installed, that of this process, so no setup mismatch is reported.
    ''' </summary>
    Public Function IsOutlook64Bit() As Boolean
10:     On Error GoTo L0
20:     For Each strVersion As String In {"16.0", "15.0", "14.0"}
30:         Dim strBitness As String = PeldeNor.FileToPDFHelper.mRegistry.ReadFromRegistry(Microsoft.Win32.RegistryHive.LocalMachine, "SOFTWARE\Microsoft\Office\" & strVersion & "\Outlook", "Bitness") & ""
40:         If strBitness <> "" Then Return strBitness = "x64"
50:     Next
60:     Return IsCurrentAppRunningIn64Bit()
L0:
70:     Return IsCurrentAppRunningIn64Bit()
    End Function

    ''' <summary>
    ''' Embeds the files of the extracted folder that cannot be converted into the PDF as
    ''' attachments, when the settings ask for it.
    ''' </summary>
    Public Sub EmbedUnsupportedAttachmentsToPdf(ByVal strAttachmentsTempFolderPath As String, ByVal OriginDestinationFile As String)
10:     On Error GoTo L0
20:     If objGlobalSettings.intEmbedUnsupportedFilesInOriginalFormat <> 0 Then
30:         Dim strFiles() As String = GetUnsupportedAttachmentsInfo(strAttachmentsTempFolderPath)
40:         If strFiles IsNot Nothing AndAlso strFiles.Any(Function(s) s <> "") Then
50:             EmbedAttachmentToExistingPdfFile(OriginDestinationFile, strFiles.Where(Function(s) s <> "").ToArray(), "", 1, "")
60:         End If
70:     End If
80:     Exit Sub
L0:
90:     subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "mInserter.EmbedUnsupportedAttachmentsToPdf")
    End Sub

    ''' <summary>
    ''' The last step of the append job: when the templates ask for it, the merged PDF gets the
    ''' watermark and the passwords (the converter's ApplyPassword) and replaces itself. Returns
    ''' the path of the finished file.
    ''' </summary>
    Public Function ProcessWatermarkPasswordAction(ByVal strOutputPDFFile As String, ByVal blnDeleteTempFile As Boolean) As String
10:     On Error GoTo L0
20:     If Not blnPasswordOrWatermarkAction Then Return strOutputPDFFile
30:     Dim strTemp As String = strOutputPDFFile & ".protect.tmp"
40:     If ApplyPassword(strOutputPDFFile, strTemp, PDFParameters.PDFSecurity) Then
50:         My.Computer.FileSystem.DeleteFile(strOutputPDFFile)
60:         My.Computer.FileSystem.MoveFile(strTemp, strOutputPDFFile)
70:     End If
80:     Return strOutputPDFFile
L0:
90:     subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "mInserter.ProcessWatermarkPasswordAction")
100:    Return strOutputPDFFile
    End Function

End Module
