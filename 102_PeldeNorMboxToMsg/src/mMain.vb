Imports System.ComponentModel
Imports System.IO
Imports GemBox.Email

''' <summary>
''' The start of MBOX to MSG Converter (its own Main is absent; this is the shortest start that opens
''' the main form) and the export work that fProgress runs: messages of MBOX files saved as .msg
''' files.
''' </summary>
Public Module mMain
    Public frmOutlookAlert As fProgress = Nothing
    Public frmMain As fMain = Nothing

    ''' <summary>The listed MBOX files to export.</summary>
    Public colMboxes As New List(Of String)
    ''' <summary>Row positions of the checked emails of the MBOX shown (messages).</summary>
    Public colEmails As New Dictionary(Of Integer, Integer)
    ''' <summary>The messages of the MBOX shown, in list order.</summary>
    Public messages As MailMessageCollection = Nothing
    ''' <summary>The message previewed, saved by the single-email export.</summary>
    Public objSelectedEmail As MailMessage = Nothing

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
    Public Sub ProcessMboxesToMsgs(ByRef BackgroundWorker1 As BackgroundWorker, ByRef e As DoWorkEventArgs)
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
110:        Dim colMessages As MailMessageCollection = MailMessageCollection.Load(strMbox)
120:        intTotal = intTotal + SaveMessagesToMsgFiles(BackgroundWorker1, e, colMessages, Nothing, fncClearEndSlash(strPdfDestinationFolder) & "\" & GetFileNameWithoutExtension(strMbox))
130:    Next
140:    ReportResult(intTotal)
150:    Exit Sub
L0:
160:    Call subGlobalErrorHandler(Err.Description, Err.Number, Erl, "mMain.ProcessMboxesToMsgs")
    End Sub

    ''' <summary>The checked emails (colEmails: row positions in messages) into the output folder.</summary>
    Public Sub ProcesEmailsToMsgs(ByRef BackgroundWorker1 As BackgroundWorker, ByRef e As DoWorkEventArgs)
10:     On Error GoTo L0
20:     ReportResult(SaveMessagesToMsgFiles(BackgroundWorker1, e, messages, colEmails.Keys.ToList(), strPdfDestinationFolder))
30:     Exit Sub
L0:
40:     Call subGlobalErrorHandler(Err.Description, Err.Number, Erl, "mMain.ProcesEmailsToMsgs")
    End Sub

    ''' <summary>The previewed email into the chosen .msg file.</summary>
    Public Sub SaveSelectedEmailToMsg(ByRef BackgroundWorker1 As BackgroundWorker, ByRef e As DoWorkEventArgs)
10:     On Error GoTo L0
20:     objSelectedEmail.Save(strOutputEmailPdfFile, MailMessageFormat.Msg)
30:     MsgBox("The email is saved as '" & strOutputEmailPdfFile & "'", vbInformation, TOOLBARNAME)
40:     Exit Sub
L0:
50:     Call subGlobalErrorHandler(Err.Description, Err.Number, Erl, "mMain.SaveSelectedEmailToMsg")
    End Sub

    ''' <summary>
    ''' Writes messages (all, or those at the positions given) as .msg files named after their
    ''' subjects, never overwriting a file. Returns the number written.
    ''' </summary>
    Public Function SaveMessagesToMsgFiles(ByRef BackgroundWorker1 As BackgroundWorker, ByRef e As DoWorkEventArgs, colMessages As MailMessageCollection, lstIndexes As List(Of Integer), strOutputFolder As String) As Integer
10:     On Error GoTo L0
20:     Dim intTotal As Integer = If(lstIndexes Is Nothing, colMessages.Count, lstIndexes.Count)
30:     Dim intDone As Integer = 0
40:     If Not Directory.Exists(strOutputFolder) Then Directory.CreateDirectory(strOutputFolder)
50:     For intIndex As Integer = 0 To colMessages.Count - 1
60:         If lstIndexes IsNot Nothing AndAlso Not lstIndexes.Contains(intIndex) Then Continue For
70:         If BackgroundWorker1.CancellationPending Then
80:             e.Cancel = True
90:             Exit For
100:        End If
110:        intDone = intDone + 1
120:        BackgroundWorker1.ReportProgress(intDone, New ControlWithText("Processing " & intDone & " of " & intTotal & " emails ...", intTotal, ControlWithText.eStatusBar.eMsg, "", ""))
130:        Dim strName As String = GetValidWindowsFileName(colMessages(intIndex).Subject)
140:        If Trim(strName) = "" Then strName = "Untitled"
150:        colMessages(intIndex).Save(GetFileNamePathWithoutOverwriting(fncClearEndSlash(strOutputFolder) & "\" & strName & ".msg"), MailMessageFormat.Msg)
160:    Next
170:    Return intDone
L0:
180:    Call subGlobalErrorHandler(Err.Description, Err.Number, Erl, "mMain.SaveMessagesToMsgFiles")
190:    Return intDone
    End Function

    Private Sub ReportResult(intTotal As Integer)
        If intTotal > 0 Then
            MsgBox(intTotal & " emails successfully exported to MSG files in the folder '" & strPdfDestinationFolder & "'", vbInformation, TOOLBARNAME)
        Else
            MsgBox("There were problems in exporting the emails to MSG files.", vbCritical, TOOLBARNAME)
        End If
    End Sub

    ''' <summary>Opens the manual beside the program; a missing manual does nothing.</summary>
    Public Sub OpenHelpPDFFile()
10:     On Error GoTo Error_Handler
20:     Dim strFilePath As String = fncClearEndSlash(GetAppFolderPath()) & "\" & "MboxToMsgManual.pdf"
30:     If My.Computer.FileSystem.FileExists(strFilePath) Then ExecuteShell(strFilePath)
40:     Exit Sub
Error_Handler:
50:     Call subGlobalErrorHandler(Err.Description, Err.Number, Erl, "mMain.OpenHelpPDFFile")
    End Sub
End Module
