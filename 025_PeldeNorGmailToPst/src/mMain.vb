Imports System.ComponentModel
Imports System.Threading

''' <summary>
''' Start and export routines of the Gmail to PST Converter, in the shape of its sibling products'
''' mMain (Gmail to EML, IMAP to EML): a single-instance Main behind the licence check that opens
''' Simple Mode (frmBatchConvert) or, for the command line "Advanced", fMain; the state the forms
''' share; and the two PST exports fProgress runs. Each export saves the Gmail messages as .msg
''' files in a temporary folder tree and hands that tree to the PST routines (003 mRedemption):
''' CreatePstFile for a new PST per account, ExportToPstFolder for one folder.
''' </summary>
Public Module mMain

    Public colItems As New Dictionary(Of String, String)
    Public colMailboxes As New Dictionary(Of String, String)
    ''' <summary>Account (root node name) to the checked IMAP folder paths of that account.</summary>
    Public colFoldersCollection As Dictionary(Of String, Dictionary(Of String, String))
    Public objImapConnectors As New Dictionary(Of String, cImapConnector)
    Public objSelectedImapConnector As cImapConnector
    Public frmOutlookAlert As fProgress = Nothing
    Public frmMain As fMain = Nothing
    Public frmbatch As frmBatchConvert = Nothing
    Public enFilterData As New structFilterData
    Public enImapLogin As New sIMAPLogin

    Public Structure structFilterData
        Public fKeyword As String
        Public fFrom As String
        Public fTo As String
        Public fIn As Integer
        Public fTimeValue As String


        Public dteStartDate As Date
        Public dteEndDate As Date
    End Structure
    Public Structure sIMAPLogin
        Public UserName As String
        Public Password As String
        Public AuthenticationType As Integer
    End Structure

    Private Const UniqueMutexName = "PeldeNorGmailToPst-c28ff3c2-2c9d-1274-9967-40d71566461e"
    Private m_Mutex As Mutex

    <STAThread>
    Public Sub Main()
10:     On Error GoTo Err_Handler
20:     System.Windows.Forms.Application.EnableVisualStyles()
30:     System.Windows.Forms.Application.SetCompatibleTextRenderingDefault(False)
40:     Dim createdNew As Boolean
50:     m_Mutex = New Mutex(True, UniqueMutexName, createdNew)
60:     If Not createdNew Then
70:         MsgBox("Another instance of this application is already running.", MsgBoxStyle.Information, APP_TITLE)
80:         Return
90:     End If
110:    GemBox.Email.ComponentInfo.SetLicense("YOUR-GEMBOX-LICENSE-KEY")
150:    objGlobalSettings = New cSettings
160:    objGlobalSettings.ReadSettings()
170:    If objGlobalSettings.strLicenseXML = "" Then
180:        Call subMarkItem(False)
190:    End If
200:    objUISettings = New cUISettings
210:    objUISettings.ReadUICommon()
220:    Call subGetLicense()
250:    If Command() = "Advanced" Then
260:        frmMain = New fMain
270:        If frmMain.ShowDialog = DialogResult.Cancel Then
280:            frmMain = Nothing
290:            subEnd()
300:        End If
310:    Else
320:        frmbatch = New frmBatchConvert
330:        If frmbatch.ShowDialog = DialogResult.Cancel Then
340:            frmbatch = Nothing
350:            subEnd()
360:        End If
370:    End If
380:    On Error Resume Next
390:    If m_Mutex IsNot Nothing Then
400:        m_Mutex.ReleaseMutex()
410:        m_Mutex.Dispose()
420:    End If
430:    Err.Clear()
440:    Exit Sub
Err_Handler:
450:    Call subGlobalErrorHandler(Err.Description, Err.Number, Erl, "mMain.Main")
    End Sub

    ''' <summary>Final teardown: temporary files, the PST session and every connector.</summary>
    Public Sub subEnd()
10:     On Error GoTo Err_Handler
20:     ClearDeleteCacheFolders()
30:     subShutdownRdoSession()
40:     frmMain = Nothing
50:     frmOutlookAlert = Nothing
60:     If objImapConnectors IsNot Nothing Then
70:         For Each objImapConnector In objImapConnectors.Values
80:             objImapConnector.Disconnect()
90:         Next
100:        objImapConnectors.Clear()
110:    End If
120:    objSelectedImapConnector = Nothing
130:    Exit Sub
Err_Handler:
140:    Call subGlobalErrorHandler(Err.Description, Err.Number, Erl, "mMain.subEnd")
    End Sub

    Private Sub ClearDeleteCacheFolders()
10:     On Error Resume Next
20:     For Each strKey As String In dicTempfolders
30:         If File.Exists(strKey) Then DeleteFileIOWithoutConfirmation(strKey) Else DeleteFolderRobust(strKey)
40:     Next
50:     dicTempfolders.Clear()
60:     Err.Clear()
    End Sub

    ''' <summary>A new empty folder under the system temp folder, removed again by subEnd.</summary>
    Private Function NewTempFolder() As String
10:     On Error GoTo Err_Handler
20:     Dim strFolder As String = Path.Combine(Path.GetTempPath(), APP_CODE, GenerateRandomString(12))
30:     Directory.CreateDirectory(strFolder)
40:     dicTempfolders.Add(strFolder)
50:     Return strFolder
Err_Handler:
60:     Call subGlobalErrorHandler(Err.Description, Err.Number, Erl, "mMain.NewTempFolder")
    End Function

    ''' <summary>
    ''' Saves the messages of one IMAP folder as .msg files (numbered, so no name repeats) in
    ''' strMsgFolder: the filter's matches while a filter is applied, else every message. An
    ''' evaluation copy saves at most intTrialLimit messages per folder. Returns the count saved.
    ''' </summary>
    Public Function SaveFolderToMsgFiles(ByVal objImapConnector As cImapConnector, ByVal strFolderPath As String, ByVal strMsgFolder As String, ByRef BackgroundWorker1 As BackgroundWorker, ByRef e As DoWorkEventArgs) As Integer
10:     On Error GoTo Err_Handler
20:     Dim intTotal As Integer = objImapConnector.ConnectImapFolder(strFolderPath)
30:     Dim colKeys As New List(Of Object)
40:     If blnFilteredApplied Then
50:         Dim colUids As IList(Of String) = objImapConnector.GetEmailsAfterSearchFilter()
60:         If colUids IsNot Nothing Then colKeys.AddRange(colUids)
70:     Else
80:         For intNumber As Integer = 1 To intTotal
90:             colKeys.Add(intNumber)
100:        Next
110:    End If
120:    If blnEval And Not blnRegistered And colKeys.Count > intTrialLimit Then colKeys.RemoveRange(intTrialLimit, colKeys.Count - intTrialLimit)
130:    Dim intSaved As Integer = 0
140:    For Each objKey As Object In colKeys
150:        If BackgroundWorker1.CancellationPending Then
160:            e.Cancel = True
170:            Exit For
180:        End If
190:        Dim objMessage As GemBox.Email.MailMessage = objImapConnector.GetImapMailMessage(objKey)
200:        If objMessage IsNot Nothing Then
210:            intSaved += 1
220:            BackgroundWorker1.ReportProgress(intSaved, New ControlWithText(intSaved & " of " & colKeys.Count & " emails. Working on '" & Replace(objMessage.Subject & "", "|", "") & "'", colKeys.Count, ControlWithText.eStatusBar.eEmail, "", ""))
230:            SaveToMsgFromMessage(objMessage, Path.Combine(strMsgFolder, Format(intSaved, "00000") & ".msg"))
240:        End If
250:    Next
260:    Return intSaved
Err_Handler:
270:    Call subGlobalErrorHandler(Err.Description, Err.Number, Erl, "mMain.SaveFolderToMsgFiles")
    End Function

    ''' <summary>
    ''' eBatchAccountToPst: for every account of colFoldersCollection with an open connector, its
    ''' checked folders become a folder tree of .msg files (one level per part of the IMAP path),
    ''' which CreatePstFile writes as a new PST: OutputPstFile when one file was chosen, else
    ''' "&lt;account&gt;.pst" (not overwriting) in strPdfDestinationFolder.
    ''' </summary>
    Public Sub ExportAccountsToPst(ByRef BackgroundWorker1 As BackgroundWorker, ByRef e As DoWorkEventArgs)
10:     On Error GoTo Err_Handler
20:     Dim intMailbox As Integer = 0
30:     For Each strMailboxKey As String In colFoldersCollection.Keys
40:         If BackgroundWorker1.CancellationPending Then
50:             e.Cancel = True
60:             Exit For
70:         End If
80:         intMailbox += 1
90:         If objImapConnectors.ContainsKey(strMailboxKey) Then
100:            Dim objConnector As cImapConnector = objImapConnectors(strMailboxKey)
110:            Dim strPstFile As String = OutputPstFile
120:            If strPstFile = "" Then strPstFile = GetFileNamePathWithoutOverwriting(fncClearEndSlash(strPdfDestinationFolder) & "\" & GetValidWindowsFileName(strMailboxKey) & ".pst")
130:            Dim strTempRoot As String = NewTempFolder()
140:            Dim colFolders As Dictionary(Of String, String) = colFoldersCollection(strMailboxKey)
150:            Dim intFolder As Integer = 0
160:            For Each strFolderKey As String In colFolders.Keys
170:                If BackgroundWorker1.CancellationPending Then Exit For
180:                intFolder += 1
190:                BackgroundWorker1.ReportProgress(intFolder, New ControlWithText(intFolder & " of " & colFolders.Count & " folders. Working on " & strFolderKey, colFolders.Count, ControlWithText.eStatusBar.eFolder, "(" & intMailbox & " of " & colFoldersCollection.Count & ") Processing " & strMailboxKey & " ...", ""))
200:                Dim strMsgFolder As String = strTempRoot
210:                For Each strPart As String In Split(strFolderKey, "/")
220:                    strMsgFolder = Path.Combine(strMsgFolder, GetValidWindowsFileName(RemoveBracketsFromName(strPart)))
230:                Next
240:                Directory.CreateDirectory(strMsgFolder)
250:                SaveFolderToMsgFiles(objConnector, strFolderKey, strMsgFolder, BackgroundWorker1, e)
260:            Next
270:            CreatePstFile(strTempRoot, strPstFile, strMailboxKey)
280:            subShutdownRdoSession()
290:        End If
300:    Next
310:    ClearDeleteCacheFolders()
320:    Exit Sub
Err_Handler:
330:    Call subGlobalErrorHandler(Err.Description, Err.Number, Erl, "mMain.ExportAccountsToPst")
    End Sub

    ''' <summary>
    ''' eBatchFolderToPst: the folder ChosenFolderPath of objSelectedImapConnector goes into a new
    ''' PST at OutputPstFile (blnCreateNewPstFile) or into the existing PST folder RdoFolderPath
    ''' chosen in frmPST (ExportToPstFolder, which reports the count).
    ''' </summary>
    Public Sub ExportFolderToPst(ByRef BackgroundWorker1 As BackgroundWorker, ByRef e As DoWorkEventArgs)
10:     On Error GoTo Err_Handler
20:     If objSelectedImapConnector Is Nothing Or ChosenFolderPath = "" Then Exit Sub
30:     Dim strMsgFolder As String = NewTempFolder()
40:     BackgroundWorker1.ReportProgress(1, New ControlWithText("Converting Gmail folder (" & ChosenFolderPath & ") to PST ...", 1, ControlWithText.eStatusBar.eFolder, "Processing Mailbox (1 of 1) ... " & objSelectedImapConnector.UserName & " ...", ""))
50:     SaveFolderToMsgFiles(objSelectedImapConnector, ChosenFolderPath, strMsgFolder, BackgroundWorker1, e)
60:     ExportToPstFolder(strMsgFolder)
70:     ClearDeleteCacheFolders()
80:     Exit Sub
Err_Handler:
90:     Call subGlobalErrorHandler(Err.Description, Err.Number, Erl, "mMain.ExportFolderToPst")
    End Sub

    Public Sub OpenHelpPDFFile()
10:     On Error GoTo Err_Handler
20:     Dim strPath As String = fncClearEndSlash(GetAppFolderPath) & "\" & HELPCHM
30:     If My.Computer.FileSystem.FileExists(strPath) Then ExecuteShell(strPath)
40:     Exit Sub
Err_Handler:
50:     Call subGlobalErrorHandler(Err.Description, Err.Number, Erl, "mMain.OpenHelpPDFFile")
    End Sub

    ''' <summary>
    ''' Fills the start and end dates of enFilterData for a named period and returns the display
    ''' text. Dates built from Now keep the current clock time; DateSerial dates fall at midnight.
    ''' "Today" and "Yesterday" set start and end to the same instant. "Last 7 Days" runs from seven
    ''' days ago to yesterday, leaving today out. "This Week" counts Sunday as day 1. On a
    ''' Wednesday, Weekday gives 4, so start is Now minus 3 days (Sunday) and end is Now plus 3 days
    ''' (Saturday). "Last Week" shifts both dates 7 days back. "Last Month" takes the first of this
    ''' month and steps back one month, so in January it lands on December of the year before, and
    ''' the end date uses that same year. "Custom" and "On" return empty text, and "On" writes only
    ''' the start date. An unknown period changes nothing and returns "".
    ''' </summary>
    Public Function GetTimePeriod(TimePeriod As String, fFilters As frmFilters) As String

10:     On Error GoTo Err_Handler

20:     Dim strTimePeriodText As String = ""

30:     Select Case TimePeriod

            Case "Today"

40:             enFilterData.dteStartDate = Now
50:             enFilterData.dteEndDate = Now

60:             strTimePeriodText = TimePeriod & " [" & FormatDateTime(enFilterData.dteStartDate, DateFormat.ShortDate) & "]"

70:         Case "Yesterday"

80:             enFilterData.dteStartDate = DateAdd(DateInterval.Day, -1, Now)
90:             enFilterData.dteEndDate = DateAdd(DateInterval.Day, -1, Now)

100:            strTimePeriodText = TimePeriod & " [" & FormatDateTime(enFilterData.dteStartDate, DateFormat.ShortDate) & "]"


110:        Case "Last 7 Days"

120:            enFilterData.dteStartDate = DateAdd(DateInterval.Day, -7, Now)
130:            enFilterData.dteEndDate = DateAdd(DateInterval.Day, -1, Now)

140:            strTimePeriodText = TimePeriod & " [" & FormatDateTime(enFilterData.dteStartDate, DateFormat.ShortDate) & " to " & FormatDateTime(enFilterData.dteEndDate, DateFormat.ShortDate) & "]"

150:        Case "This Week"

160:            enFilterData.dteStartDate = DateAdd(DateInterval.Day, -(Weekday(Now, FirstDayOfWeek.Sunday) - 1), Now)
170:            enFilterData.dteEndDate = DateAdd(DateInterval.Day, 7 - Weekday(Now, FirstDayOfWeek.Sunday), Now)

180:            strTimePeriodText = TimePeriod & " [" & FormatDateTime(enFilterData.dteStartDate, DateFormat.ShortDate) & " to " & FormatDateTime(enFilterData.dteEndDate, DateFormat.ShortDate) & "]"

190:        Case "Last Week"

200:            enFilterData.dteStartDate = DateAdd(DateInterval.Day, -(Weekday(Now, FirstDayOfWeek.Sunday) - 1), Now)
210:            enFilterData.dteEndDate = DateAdd(DateInterval.Day, 7 - Weekday(Now, FirstDayOfWeek.Sunday), Now)

220:            enFilterData.dteStartDate = DateAdd(DateInterval.Day, -7, enFilterData.dteStartDate)
230:            enFilterData.dteEndDate = DateAdd(DateInterval.Day, -7, enFilterData.dteEndDate)

240:            strTimePeriodText = TimePeriod & " [" & FormatDateTime(enFilterData.dteStartDate, DateFormat.ShortDate) & " to " & FormatDateTime(enFilterData.dteEndDate, DateFormat.ShortDate) & "]"

250:        Case "This Month"

260:            enFilterData.dteStartDate = DateSerial(Year(Now), Month(Now), 1)
270:            enFilterData.dteEndDate = Now

280:            strTimePeriodText = TimePeriod & " [" & FormatDateTime(enFilterData.dteStartDate, DateFormat.ShortDate) & " to " & FormatDateTime(enFilterData.dteEndDate, DateFormat.ShortDate) & "]"

290:        Case "Last Month"

300:            enFilterData.dteStartDate = DateSerial(Year(Now), Month(Now), 1)
310:            enFilterData.dteStartDate = DateAdd(DateInterval.Month, -1, enFilterData.dteStartDate)

320:            enFilterData.dteEndDate = DateSerial(Year(enFilterData.dteStartDate), Month(enFilterData.dteStartDate), TotalDays(Month(enFilterData.dteStartDate)))

330:            strTimePeriodText = TimePeriod & " [" & FormatDateTime(enFilterData.dteStartDate, DateFormat.ShortDate) & " to " & FormatDateTime(enFilterData.dteEndDate, DateFormat.ShortDate) & "]"

340:        Case "This Year"

350:            enFilterData.dteStartDate = DateSerial(Year(Now), 1, 1)
360:            enFilterData.dteEndDate = Now

370:            strTimePeriodText = TimePeriod & " [" & FormatDateTime(enFilterData.dteStartDate, DateFormat.ShortDate) & " to " & FormatDateTime(enFilterData.dteEndDate, DateFormat.ShortDate) & "]"

380:        Case "Last Year"

390:            enFilterData.dteStartDate = DateSerial(Year(Now) - 1, 1, 1)
400:            enFilterData.dteEndDate = DateSerial(Year(Now) - 1, 12, 31)

410:            strTimePeriodText = TimePeriod & " [" & FormatDateTime(enFilterData.dteStartDate, DateFormat.ShortDate) & " to " & FormatDateTime(enFilterData.dteEndDate, DateFormat.ShortDate) & "]"

420:        Case "Custom"
430:            enFilterData.dteStartDate = fFilters.dtStart.Value
440:            enFilterData.dteEndDate = fFilters.dtEnd.Value


450:        Case "On"

460:            enFilterData.dteStartDate = fFilters.dtStart.Value


        End Select

480:    Return strTimePeriodText


' After an error the function returns Nothing, which compares equal to "" in Visual Basic string
' comparison.
Err_Handler:

500:    Call subGlobalErrorHandler(Err.Description, Err.Number, Erl, "mMain.GetTimePeriod")


    End Function

    ''' <summary>
    ''' Only the "folder" key gets a separate selected image, "folder-open"; every other node keeps
    ''' its own key, so selecting it does not change its icon. The match is case-sensitive under the
    ''' default binary comparison.
    ''' </summary>
    Public Sub setSelectedNodeImage(ByVal objNode As TreeNode)
10:     On Error GoTo Err_Handler

        'When a treenode is selected, need to replace folder-closed to folder-open

20:     Dim strImageKey As String = ""


30:     Select Case objNode.ImageKey


            Case "folder"
40:             strImageKey = "folder-open"

150:        Case Else
160:            strImageKey = objNode.ImageKey

        End Select

170:    objNode.SelectedImageKey = strImageKey

180:    Exit Sub


Err_Handler:
190:    Call subGlobalErrorHandler(Err.Description, Err.Number, Erl, "FileOI.setSelectedNodeImage")


    End Sub

    ''' <summary>
    ''' Climbs Parent links to the top, and a node with no parent is returned as is. A Nothing
    ''' argument fails on the first Parent access, ends in the handler and returns Nothing.
    ''' </summary>
    Public Function FindRootNode(ByVal treeNode As TreeNode) As TreeNode


10:     On Error GoTo Err_Handler

        'Get root node of selected item to ensure search is in same folder
        'The root node is the account folder....each children is the respective folder
20:     While (treeNode.Parent IsNot Nothing)
30:         treeNode = treeNode.Parent
40:     End While

50:     Return treeNode


Err_Handler:

70:     Call subGlobalErrorHandler(Err.Description, Err.Number, Erl, "fMain.FindRootNode")

    End Function

End Module
