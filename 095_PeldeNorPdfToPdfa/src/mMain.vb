''' <summary>
''' Start of PDF to PDF/A: reads the settings, checks the licence, opens the main window; and the
''' globals the window, the progress form and subEnd share.
''' </summary>
Public Module mMain

    ''' <summary>The main window while it is open (subEnd clears it).</summary>
    Public fPdfToWord As fMain
    ''' <summary>The progress window of the running conversion.</summary>
    Public frmOutlookAlert As Form
    ''' <summary>The queued PDF files, item and key the full path (fMain.UpdateFilesQueue).</summary>
    Public objFilesCollection As New Collection

    <STAThread()>
    Public Sub Main()
10:     On Error GoTo L1
20:     Application.EnableVisualStyles()
30:     Application.SetCompatibleTextRenderingDefault(False)

40:     objGlobalSettings = New cSettings
50:     objGlobalSettings.ReadSettings()
60:     subGetLicense(True)

70:     fPdfToWord = New fMain
80:     fPdfToWord.ShowDialog()
90:     fPdfToWord.Dispose()

100:    subEnd()
110:    Exit Sub
L1:
120:    subGlobalErrorHandler(Err.Description, Err.Number, Erl, "PdfToPdfa.Main")
    End Sub

End Module
