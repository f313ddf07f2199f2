Imports System.ComponentModel
Imports System.IO

''' <summary>
''' The start of EML to MSG Converter (its own Main is absent; this is the shortest start that opens
''' the main form) and the conversion that fProgress runs: each checked EML file is imported into a
''' new message through Redemption and saved as an .msg file in the chosen folder.
''' </summary>
Public Module mMain
    Public frmOutlookAlert As fProgress = Nothing
    Public frmMain As fMain = Nothing
    ''' <summary>The checked EML files (key: the file path).</summary>
    Public colItems As New Dictionary(Of String, Object)

    <STAThread>
    Public Sub Main()
10:     On Error GoTo Error_Handler
20:     Application.EnableVisualStyles()
30:     Application.SetCompatibleTextRenderingDefault(False)
40:     Bit64Office = IsOutlook64Bit()
50:     Bit64App = Environment.Is64BitProcess
60:     objGlobalSettings = New cSettings()
70:     objGlobalSettings.ReadSettings()
80:     If objGlobalSettings.strLicenseXML = "" Then subMarkItem(False)
90:     objUISettings = New cUISettings
100:    objUISettings.ReadUICommon()
110:    subGetLicense()
120:    frmMain = New fMain()
130:    frmMain.ShowDialog()
140:    frmMain = Nothing
150:    subEnd()
160:    Exit Sub
Error_Handler:
170:    Call subGlobalErrorHandler(Err.Description, Err.Number, Erl, "mMain.Main")
    End Sub

    Public Sub subEnd()
        On Error Resume Next
        subShutdownRdoSession()
        ClearDeleteCacheFolders()
        colItems.Clear()
        Err.Clear()
    End Sub

    ''' <summary>
    ''' The EML files of colItems as .msg files (named after the EML file, never overwriting) in the
    ''' chosen destination folder. Returns the number written.
    ''' </summary>
    Public Function ProcesEmlsToMsgs(ByRef BackgroundWorker1 As BackgroundWorker, ByRef e As DoWorkEventArgs) As Integer
10:     On Error GoTo L0
20:     Dim intDone As Integer = 0
30:     Dim intCount As Integer = 0
40:     Dim strFolder As String = fncClearEndSlash(objUISettings.FolderDestinationFolder)
50:     If objRdoSession Is Nothing Then StartRdoSession()
60:     For Each strEmlFile As String In colItems.Keys
70:         If BackgroundWorker1.CancellationPending Then
80:             e.Cancel = True
90:             Exit For
100:        End If
110:        intCount = intCount + 1
120:        BackgroundWorker1.ReportProgress(intCount, New ControlWithText("Processing " & intCount & " of " & colItems.Count & " EML files ...", colItems.Count, ControlWithText.eStatusBar.eEmail, "Converting to MSG files ...", fncGetFileName(strEmlFile)))
130:        Dim objEmail As Object = objRdoSession.CreateMessageFromMsgFile(GetTempFile(GenerateRandomString(6)) & ".msg")
140:        objEmail.Import(strEmlFile, 1024)
150:        objEmail.Save()
160:        objEmail.SaveAs(GetFileNamePathWithoutOverwriting(strFolder & "\" & GetFileNameWithoutExtension(strEmlFile) & ".msg"), 1035)
170:        ReleaseCOM(objEmail, True)
180:        intDone = intDone + 1
190:    Next
200:    If intDone > 0 Then
210:        MsgBox(intDone & " EML files successfully converted to MSG files in the folder '" & strFolder & "'", vbInformation, TOOLBARNAME)
220:    End If
230:    Return intDone
L0:
240:    Call subGlobalErrorHandler(Err.Description, Err.Number, Erl, "mMain.ProcesEmlsToMsgs")
250:    Return intDone
    End Function

    ''' <summary>Opens the manual beside the program; a missing manual does nothing.</summary>
    Public Sub OpenHelpPDFFile()
10:     On Error GoTo Error_Handler
20:     Dim strFilePath As String = fncClearEndSlash(GetAppFolderPath()) & "\" & "EmlToMsgManual.pdf"
30:     If My.Computer.FileSystem.FileExists(strFilePath) Then ExecuteShell(strFilePath)
40:     Exit Sub
Error_Handler:
50:     Call subGlobalErrorHandler(Err.Description, Err.Number, Erl, "mMain.OpenHelpPDFFile")
    End Sub
End Module
