Imports System.ComponentModel
Imports System.IO
Imports GemBox.Email

''' <summary>
''' The start of MBOX to EML Converter (its own Main is absent; this is the shortest start that opens
''' the main form) and the export work that fProgress runs: each message of an MBOX file is written
''' as an .eml file into the chosen folder.
''' </summary>
Public Module mMain
    Public frmOutlookAlert As fProgress = Nothing
    Public frmMain As fMain = Nothing

    ''' <summary>The MBOX files to export (all listed ones).</summary>
    Public colMboxes As New List(Of String)
    ''' <summary>Positions, in the list on screen, of the selected emails of ChosenMboxFile.</summary>
    Public colEmails As New Dictionary(Of Integer, Integer)
    ''' <summary>The headers of the listed MBOX file, in file order.</summary>
    Public messages As List(Of GemBox.Email.Mime.HeaderCollection) = Nothing

    <STAThread>
    Public Sub Main()
10:     On Error GoTo Error_Handler
20:     Application.EnableVisualStyles()
30:     Application.SetCompatibleTextRenderingDefault(False)
40:     GemBox.Email.ComponentInfo.SetLicense("YOUR-GEMBOX-EMAIL-LICENSE-KEY")
50:     objGlobalSettings = New cSettings()
60:     objGlobalSettings.ReadSettings()
70:     If objGlobalSettings.strLicenseXML = "" Then subMarkItem(False)
80:     objUISettings = New cUISettings
90:     objUISettings.ReadUICommon()
100:    subGetLicense()
110:    frmMain = New fMain()
120:    frmMain.ShowDialog()
130:    frmMain = Nothing
140:    subEnd()
150:    Exit Sub
Error_Handler:
160:    Call subGlobalErrorHandler(Err.Description, Err.Number, Erl, "mMain.Main")
    End Sub

    Public Sub subEnd()
        On Error Resume Next
        For Each strKey As String In dicTempfolders
            If File.Exists(strKey) Then DeleteFileIOWithoutConfirmation(strKey) Else DeleteFolderRobust(strKey)
        Next
        dicTempfolders.Clear()
        colMboxes.Clear()
        colEmails.Clear()
        Err.Clear()
    End Sub

    ''' <summary>Every MBOX of colMboxes into its own subfolder (named after the file) of the output folder.</summary>
    Public Sub ExportMboxesToEmls(ByRef BackgroundWorker1 As BackgroundWorker, ByRef e As DoWorkEventArgs)
10:     On Error GoTo L0
20:     Dim intCount As Integer = 0
30:     Dim intTotal As Integer = 0
40:     For Each strMbox As String In colMboxes
50:         intCount = intCount + 1
60:         If BackgroundWorker1.CancellationPending Then
70:             e.Cancel = True
80:             Exit For
90:         End If
100:        BackgroundWorker1.ReportProgress(intCount, New ControlWithText("(" & intCount & " of " & colMboxes.Count & " MBOX files) Processing " & fncGetFileName(strMbox) & " ...", colMboxes.Count, ControlWithText.eStatusBar.eRootFolder, "", ""))
110:        Dim strFolder As String = fncClearEndSlash(strPdfDestinationFolder) & "\" & GetFileNameWithoutExtension(strMbox)
120:        intTotal = intTotal + SaveMboxToEmlFiles(BackgroundWorker1, e, strMbox, Nothing, strFolder)
130:    Next
140:    ReportResult(intTotal)
150:    Exit Sub
L0:
160:    Call subGlobalErrorHandler(Err.Description, Err.Number, Erl, "mMain.ExportMboxesToEmls")
    End Sub

    ''' <summary>All emails of ChosenMboxFile into the output folder.</summary>
    Public Sub ExportMboxToEmls(ByRef BackgroundWorker1 As BackgroundWorker, ByRef e As DoWorkEventArgs)
10:     On Error GoTo L0
20:     ReportResult(SaveMboxToEmlFiles(BackgroundWorker1, e, ChosenMboxFile, Nothing, strPdfDestinationFolder))
30:     Exit Sub
L0:
40:     Call subGlobalErrorHandler(Err.Description, Err.Number, Erl, "mMain.ExportMboxToEmls")
    End Sub

    ''' <summary>The selected emails of ChosenMboxFile (colEmails: positions on the page shown) into the output folder.</summary>
    Public Sub ExportSelectedEmailsToEmls(ByRef BackgroundWorker1 As BackgroundWorker, ByRef e As DoWorkEventArgs)
10:     On Error GoTo L0
20:     Dim lstIndexes As New List(Of Integer)
30:     For Each intRow As Integer In colEmails.Keys
40:         lstIndexes.Add((intCurrentPage - 1) * ciEmailBatch + intRow)
50:     Next
60:     ReportResult(SaveMboxToEmlFiles(BackgroundWorker1, e, ChosenMboxFile, lstIndexes, strPdfDestinationFolder))
70:     Exit Sub
L0:
80:     Call subGlobalErrorHandler(Err.Description, Err.Number, Erl, "mMain.ExportSelectedEmailsToEmls")
    End Sub

    ''' <summary>
    ''' Writes the messages of an MBOX file (all, or those at the zero-based indexes given) as .eml
    ''' files named after their subjects, never overwriting a file. Returns the number written.
    ''' </summary>
    Public Function SaveMboxToEmlFiles(ByRef BackgroundWorker1 As BackgroundWorker, ByRef e As DoWorkEventArgs, strMboxFile As String, lstIndexes As List(Of Integer), strOutputFolder As String) As Integer
10:     On Error GoTo L0
20:     Dim colMessages As MailMessageCollection = MailMessageCollection.Load(strMboxFile)
30:     Dim intTotal As Integer = If(lstIndexes Is Nothing, colMessages.Count, lstIndexes.Count)
40:     Dim intDone As Integer = 0
50:     If Not Directory.Exists(strOutputFolder) Then Directory.CreateDirectory(strOutputFolder)
60:     For intIndex As Integer = 0 To colMessages.Count - 1
70:         If lstIndexes IsNot Nothing AndAlso Not lstIndexes.Contains(intIndex) Then Continue For
80:         If BackgroundWorker1.CancellationPending Then
90:             e.Cancel = True
100:            Exit For
110:        End If
120:        intDone = intDone + 1
130:        BackgroundWorker1.ReportProgress(intDone, New ControlWithText("Processing " & intDone & " of " & intTotal & " emails ...", intTotal, ControlWithText.eStatusBar.eMsg, "", ""))
140:        Dim strName As String = GetValidWindowsFileName(colMessages(intIndex).Subject)
150:        If Trim(strName) = "" Then strName = "Untitled"
160:        colMessages(intIndex).Save(GetFileNamePathWithoutOverwriting(fncClearEndSlash(strOutputFolder) & "\" & strName & ".eml"))
170:    Next
180:    Return intDone
L0:
190:    Call subGlobalErrorHandler(Err.Description, Err.Number, Erl, "mMain.SaveMboxToEmlFiles")
200:    Return intDone
    End Function

    Private Sub ReportResult(intTotal As Integer)
        If intTotal > 0 Then
            MsgBox(intTotal & " emails successfully exported to EML files in the folder '" & strPdfDestinationFolder & "'", vbInformation, TOOLBARNAME)
        Else
            MsgBox("There were problems in exporting the emails to EML files.", vbCritical, TOOLBARNAME)
        End If
    End Sub

    ''' <summary>Opens the manual beside the program; a missing manual does nothing.</summary>
    Public Sub OpenHelpPDFFile()
10:     On Error GoTo Error_Handler
20:     Dim strFilePath As String = fncClearEndSlash(GetAppFolderPath()) & "\" & "MboxToEmlManual.pdf"
30:     If My.Computer.FileSystem.FileExists(strFilePath) Then ExecuteShell(strFilePath)
40:     Exit Sub
Error_Handler:
50:     Call subGlobalErrorHandler(Err.Description, Err.Number, Erl, "mMain.OpenHelpPDFFile")
    End Sub
End Module
