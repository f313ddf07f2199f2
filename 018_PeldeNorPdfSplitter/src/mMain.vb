''' <summary>
''' Start of the PDF Splitter: the organizer's settings and licence check (its helpers serve the
''' splitter), then the splitter's main window.
''' </summary>
Public Module mMain

    Public objUISettings As cUISettings

    <STAThread()>
    Public Sub Main()
        On Error GoTo L1
        Application.EnableVisualStyles()
        Application.SetCompatibleTextRenderingDefault(False)

        objGlobalSettings = New PeldeNor.PdfOrganizer.cSettings
        objGlobalSettings.ReadSettings()
        subGetLicense(True)

        Dim fSplit As New frmMain
        fSplit.ShowDialog()
        fSplit.Dispose()

        subEnd()
        Exit Sub
L1:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl, "PdfSplitter.Main")
    End Sub

End Module
