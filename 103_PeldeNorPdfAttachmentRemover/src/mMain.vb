''' <summary>
''' Start of PDF Attachment Remover: reads the settings (the licence store is the organizer's, as for
''' the splitter), checks the licence, then opens the main window. Also the shared settings objects.
''' </summary>
Public Module mMain

    Public Const APP_TITLE As String = "PeldeNor PDF Attachment Remover"
    Public Const HELPPDF As String = "PdfAttachmentRemoverManual.pdf"
    ''' <summary>HKCU key of this tool's own settings (cSettings, cUISettings).</summary>
    Public Const REGISTRY_KEY As String = "Software\PeldeNor\PdfAttachmentRemover"

    Public objGlobalSettings As cSettings
    Public objUISettings As New cUISettings

    <STAThread()>
    Public Sub Main()
10:     On Error GoTo L1
20:     Application.EnableVisualStyles()
30:     Application.SetCompatibleTextRenderingDefault(False)

40:     PeldeNor.FileToPDFHelper.mMain.PDFParameters.dicFiles = New Dictionary(Of String, PeldeNor.FileToPDFHelper.mMain.cFileInfo)
50:     subLoadSettings()
60:     subGetLicense(True)

70:     Dim frm As New fMain
80:     frm.ShowDialog()
90:     frm.Dispose()

100:    PeldeNor.PdfOrganizer.mSettings.subEnd()
110:    Exit Sub
L1:
120:    subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "PdfAttachmentRemover.Main")
    End Sub

    ''' <summary>One settings object serves this tool and the organizer's licence code.</summary>
    Public Sub subLoadSettings()
10:     On Error GoTo L1
20:     objGlobalSettings = New cSettings
30:     PeldeNor.PdfOrganizer.mGlobal.objGlobalSettings = objGlobalSettings
40:     objGlobalSettings.ReadSettings()
50:     Exit Sub
L1:
60:     subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "mMain.subLoadSettings")
    End Sub

    ''' <summary>Opens PdfAttachmentRemoverManual.pdf from the program folder or its parent.</summary>
    Public Sub OpenHelpPDFFile()
10:     On Error GoTo L1
20:     Dim strFile As String = mFileHandling.fncClearEndSlash(mFileHandling.GetAppFolderPath()) & "\" & HELPPDF
30:     If Not My.Computer.FileSystem.FileExists(strFile) Then
40:         strFile = mFileHandling.fncClearEndSlash(System.IO.Path.GetDirectoryName(mFileHandling.fncClearEndSlash(mFileHandling.GetAppFolderPath()))) & "\" & HELPPDF
50:     End If
60:     If My.Computer.FileSystem.FileExists(strFile) Then
70:         mFileHandling.ExecuteShell(strFile)
80:     Else
90:         MsgBox("The help manual " & HELPPDF & " was not found.", MsgBoxStyle.Exclamation, APP_TITLE)
100:    End If
110:    Exit Sub
L1:
120:    subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "mMain.OpenHelpPDFFile")
    End Sub

End Module
