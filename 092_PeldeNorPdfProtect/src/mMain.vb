Imports PeldeNor.PdfProtectHelper

''' <summary>
''' Start of PDF Protect: reads the settings (the licence store is the organizer's, as for the
''' splitter), checks the licence, then opens the main window. Also the globals and the few licence
''' and help calls the main window makes that no other part holds in this form.
''' </summary>
Public Module mMain

    Public Const APP_TITLE As String = "PeldeNor PDF Protect"
    Public Const HELPPDF As String = "PdfProtectManual.pdf"
    ''' <summary>HKCU key of this tool's own settings (cSettings, cUISettings).</summary>
    Public Const REGISTRY_KEY As String = "Software\PeldeNor\PdfProtect"

    Public objGlobalSettings As cSettings
    Public objUISettings As New cUISettings
    ''' <summary>The progress window of the running job (fMain.subReprocessPDFs).</summary>
    Public frmOutlookAlert As Form

    <STAThread()>
    Public Sub Main()
10:     On Error GoTo L1
20:     Application.EnableVisualStyles()
30:     Application.SetCompatibleTextRenderingDefault(False)

40:     PDFParameters.dicFiles = New Dictionary(Of String, PeldeNor.FileToPDFHelper.mMain.cFileInfo)
50:     subLoadSettings()
60:     subGetLicense(True)

70:     Dim frm As New fMain
80:     frm.ShowDialog()
90:     frm.Dispose()

100:    PeldeNor.PdfOrganizer.mSettings.subEnd()
110:    Exit Sub
L1:
120:    mErrorHandling.subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "PdfProtect.Main")
    End Sub

    ''' <summary>
    ''' One settings object serves both this tool and the organizer's licence code, which reads its
    ''' own global.
    ''' </summary>
    Public Sub subLoadSettings()
10:     On Error GoTo L1
20:     objGlobalSettings = New cSettings
30:     PeldeNor.PdfOrganizer.mGlobal.objGlobalSettings = objGlobalSettings
40:     objGlobalSettings.ReadSettings()
50:     Exit Sub
L1:
60:     mErrorHandling.subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "mMain.subLoadSettings")
    End Sub

    ''' <summary>
    ''' Told when the trial is over and the queue is full: offers the purchase page.
    ''' </summary>
    Public Sub subNagUpgradeToPaidVersion()
10:     On Error GoTo L1
20:     If MsgBox("The trial period of " & APP_TITLE & " is over: only 10 PDF files can be queued at a time." & vbCrLf & vbCrLf &
                  "Would you like to buy the full version now?", MsgBoxStyle.YesNo Or MsgBoxStyle.Information, APP_TITLE) = MsgBoxResult.Yes Then
30:         PurchaseUrl()
40:     End If
50:     Exit Sub
L1:
60:     mErrorHandling.subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "mMain.subNagUpgradeToPaidVersion")
    End Sub

    ''' <summary>The support-subscription page for the stored registration.</summary>
    Public Sub subCheckSupportSubscription()
10:     On Error GoTo L1
20:     PeldeNor.PdfOrganizer.mLicense.subCheckSupportSubscription(If(mLicense.strRegisteredEmail, ""), If(mLicense.strLicensedKey, ""))
30:     Exit Sub
L1:
40:     mErrorHandling.subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "mMain.subCheckSupportSubscription")
    End Sub

    ''' <summary>Opens PdfProtectManual.pdf from the program folder or its parent.</summary>
    Public Sub OpenHelpPDFFile()
10:     On Error GoTo L1
20:     Dim strFile As String = fncClearEndSlash(GetAppFolderPath()) & "\" & HELPPDF
30:     If Not My.Computer.FileSystem.FileExists(strFile) Then
40:         strFile = fncClearEndSlash(System.IO.Path.GetDirectoryName(fncClearEndSlash(GetAppFolderPath()))) & "\" & HELPPDF
50:     End If
60:     If My.Computer.FileSystem.FileExists(strFile) Then
70:         ExecuteShell(strFile)
80:     Else
90:         MsgBox("The help manual " & HELPPDF & " was not found.", MsgBoxStyle.Exclamation, APP_TITLE)
100:    End If
110:    Exit Sub
L1:
120:    mErrorHandling.subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "mMain.OpenHelpPDFFile")
    End Sub

End Module
