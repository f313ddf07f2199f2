Imports System.ComponentModel

''' <summary>
''' The M365 Email to MSG Converter's start and its MSG exports; the connections and the search
''' filter that c365Connector, frmLogin and frmFilters read are shared with the M365 Email to MBOX
''' Converter, whose own mMain fills them there.
''' </summary>
Public Module mMain

    Public frmOutlookAlert As fProgress = Nothing
    Public frmMain As fMain = Nothing
    Public frmbatch As frmBatchConvert = Nothing
    ''' <summary>Mailbox address to (folder id to folder path as the tree shows it).</summary>
    Public colFoldersCollection As Dictionary(Of String, Dictionary(Of String, String))
    Public colItems As New Dictionary(Of String, String) 'checked e-mails: id to subject
    Public colMailboxes As New Dictionary(Of String, String) 'mailboxes of a batch run
    Public objSelectedMailAccountConnector As c365Connector = Nothing

    Private m_Mutex As System.Threading.Mutex
    Private Const UniqueMutexName As String = "PeldeNorM365EmailToMsg-5d2e8a41-7c3b-4f19-a6d0-93b1c7e2f480"
    ''' <summary>The evaluation copy exports at most this many e-mails per folder and per selection.</summary>
    Public Const TRIAL_EMAIL_LIMIT As Integer = 50

    ''' <summary>
    ''' Keyed by mailbox address, matching the keys of colFoldersCollection; mailboxes with no
    ''' connector here are skipped during export.
    ''' </summary>
    Public objMailAccountConnectors As New Dictionary(Of String, c365Connector)

    Public enFilterData As structFilterData

    ''' <summary>
    ''' Holds the current mail filter. GetTimePeriod fills the two date fields.
    ''' </summary>
    Public Structure structFilterData
        Dim fKeyword As String
        Dim fFrom As String
        Dim fTimeValue As String
        Dim dteStartDate As Date
        Dim dteEndDate As Date
        Dim OnlyAttachments As Boolean
        Dim OnlyUnreadEmails As Boolean
    End Structure

    <STAThread()>
    Public Sub Main()
        On Error GoTo L1

        Application.EnableVisualStyles()
        Application.SetCompatibleTextRenderingDefault(False)

        ' One instance at a time: the named mutex is held for the program's whole life.
        Dim createdNew As Boolean
        m_Mutex = New System.Threading.Mutex(True, UniqueMutexName, createdNew)
        If Not createdNew Then
            MsgBox("Another instance of this application is already running.", MsgBoxStyle.Information, APP_TITLE)
            Exit Sub
        End If

        'Initialize licensing for GemBox
        GemBox.Email.ComponentInfo.SetLicense("GEMBOX-EMAIL-LICENSE-KEY-PLACEHOLDER")

        objGlobalSettings = New cSettings
        objGlobalSettings.ReadSettings()

        If objGlobalSettings.strLicenseXML = "" Then
            subMarkItem(False)
        End If

        objUISettings = New cUISettings
        Call objUISettings.ReadUICommon()

        subGetLicense()

        ' Only the exact command-line text "Advanced" opens the advanced window; anything else
        ' opens the simple (batch) window.
        If Microsoft.VisualBasic.Command() = "Advanced" Then
            frmMain = New fMain
            If frmMain.ShowDialog = DialogResult.Cancel Then
                frmMain = Nothing
                subEnd()
            End If
        Else
            frmbatch = New frmBatchConvert
            If frmbatch.ShowDialog = DialogResult.Cancel Then
                frmbatch = Nothing
                subEnd()
            End If
        End If

        On Error Resume Next
        If (m_Mutex IsNot Nothing) Then
            m_Mutex.ReleaseMutex()
            m_Mutex.Dispose()
        End If
        Err.Clear()
        Exit Sub
L1:
        Call subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "mMain.Main")
    End Sub

    Public Sub subEnd()
        On Error GoTo L0
        frmMain = Nothing
        frmOutlookAlert = Nothing
        objSelectedMailAccountConnector = Nothing
        If objMailAccountConnectors IsNot Nothing Then
            For Each objConnector As c365Connector In objMailAccountConnectors.Values
                objConnector.Disconnect()
            Next
            objMailAccountConnectors.Clear()
        End If
        If colItems IsNot Nothing Then colItems.Clear()
        If colMailboxes IsNot Nothing Then colMailboxes.Clear()
        If colFoldersCollection IsNot Nothing Then
            colFoldersCollection.Clear()
            colFoldersCollection = Nothing
        End If
        Exit Sub
L0:
        Call subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "mMain.subEnd")
    End Sub

    ''' <summary>
    ''' Batch mode (eBatchAccountToMsg): the checked folders of every connected mailbox, one .msg
    ''' file per e-mail, under strPdfDestinationFolder\&lt;mailbox&gt;\&lt;folder path&gt;. One trial
    ''' prompt follows the whole run when the trial cap stopped any folder.
    ''' </summary>
    Public Sub ExportMailboxToMsgs(ByRef BackgroundWorker1 As BackgroundWorker, ByRef e As DoWorkEventArgs)
        On Error GoTo L0
        Dim intMailboxes As Integer = 0
        Dim intLimitedFolders As Integer = 0
        For Each strMailbox As String In colFoldersCollection.Keys
            If BackgroundWorker1.CancellationPending Then
                e.Cancel = True
                Exit For
            End If
            ' A mailbox with no connector (not signed in) is skipped.
            If objMailAccountConnectors.ContainsKey(strMailbox) Then
                Dim objConnector As c365Connector = objMailAccountConnectors(strMailbox)
                Dim colFolders As Dictionary(Of String, String) = colFoldersCollection(strMailbox)
                Dim intFolder As Integer = 0
                intMailboxes += 1
                For Each strFolderId As String In colFolders.Keys
                    If BackgroundWorker1.CancellationPending Then
                        e.Cancel = True
                        Exit For
                    End If
                    intFolder += 1
                    Dim strFolderPath As String = colFolders(strFolderId)
                    Call BackgroundWorker1.ReportProgress(intFolder, "Mailbox " & intMailboxes & " of " & colFoldersCollection.Count & " (" & strMailbox & "): folder " & intFolder & " of " & colFolders.Count & ", " & strFolderPath)
                    Dim strDestination As String = CreateFolderForMailboxFolder(strMailbox & "\" & strFolderPath, strPdfDestinationFolder)
                    If ExportFolderToMsgFiles(objConnector, BackgroundWorker1, e, strDestination, strFolderId) Then
                        intLimitedFolders += 1
                    End If
                Next
            End If
        Next
        If intLimitedFolders > 0 Then ShowTrialPrompt("Trial Mode: Only " & TRIAL_EMAIL_LIMIT & " emails per folder are supported for MSG export.")
        Exit Sub
L0:
        Call subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "mMain.ExportMailboxToMsgs")
    End Sub

    ''' <summary>
    ''' Saves every e-mail of the folder (the search matches when a filter is applied) as a .msg
    ''' file named after its subject in strDestinationFolder, never overwriting a file. Returns
    ''' True when the trial cap stopped the folder.
    ''' </summary>
    Public Function ExportFolderToMsgFiles(objConnector As c365Connector, ByRef BackgroundWorker1 As BackgroundWorker, ByRef e As DoWorkEventArgs,
                                           strDestinationFolder As String, strFolderId As String) As Boolean
        On Error GoTo L0
        Dim colIds As List(Of String) = objConnector.GetFolderItemHeadersList(strFolderId)
        Return SaveMessagesToMsgFiles(objConnector, colIds, BackgroundWorker1, e, strDestinationFolder)
L0:
        Call subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "mMain.ExportFolderToMsgFiles")
    End Function

    ''' <summary>
    ''' Advanced mode (eBatchFolderToMsg): the chosen folder of the selected mailbox into the chosen
    ''' destination folder.
    ''' </summary>
    Public Sub ProcessFolderToMsg(ByRef BackgroundWorker1 As BackgroundWorker, ByRef e As DoWorkEventArgs)
        On Error GoTo L0
        If ChosenFolderId = "" Or objSelectedMailAccountConnector Is Nothing Then Exit Sub
        Call BackgroundWorker1.ReportProgress(1, "Converting Mailbox folder (" & ChosenFolderPath & ") of " & objSelectedMailAccountConnector.UserEmail & " to MSG ...")
        If ExportFolderToMsgFiles(objSelectedMailAccountConnector, BackgroundWorker1, e, strPdfDestinationFolder, ChosenFolderId) Then
            ShowTrialPrompt("Trial Mode: Only " & TRIAL_EMAIL_LIMIT & " emails per folder are supported for MSG export.")
        End If
        Exit Sub
L0:
        Call subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "mMain.ProcessFolderToMsg")
    End Sub

    ''' <summary>
    ''' Advanced mode (eBatchEmailsToMsg): the checked e-mails (keys of colItems) of the selected
    ''' mailbox into the chosen destination folder; colItems is emptied afterwards.
    ''' </summary>
    Public Sub ExportEmailsToMsgFiles(ByRef BackgroundWorker1 As BackgroundWorker, ByRef e As DoWorkEventArgs)
        On Error GoTo L0
        If objSelectedMailAccountConnector Is Nothing Or colItems Is Nothing Then Exit Sub
        Call BackgroundWorker1.ReportProgress(1, "Saving " & colItems.Count & " checked emails of " & objSelectedMailAccountConnector.UserEmail & " to MSG ...")
        If SaveMessagesToMsgFiles(objSelectedMailAccountConnector, colItems.Keys.ToList(), BackgroundWorker1, e, strPdfDestinationFolder) Then
            ShowTrialPrompt("Trial Mode: Only " & TRIAL_EMAIL_LIMIT & " emails are supported for export per selection.")
        End If
        colItems.Clear()
        Exit Sub
L0:
        Call subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "mMain.ExportEmailsToMsgFiles")
    End Sub

    ''' <summary>
    ''' The message pipeline of the exports: fetch, Reply-To cleared, saved as .msg. A message that
    ''' cannot be fetched is skipped. Returns True when the trial cap stopped the list.
    ''' </summary>
    Private Function SaveMessagesToMsgFiles(objConnector As c365Connector, colIds As List(Of String), ByRef BackgroundWorker1 As BackgroundWorker, ByRef e As DoWorkEventArgs,
                                            strDestinationFolder As String) As Boolean
        On Error GoTo L0
        Dim intIndex As Integer = 0
        If Not Directory.Exists(strDestinationFolder) Then Directory.CreateDirectory(strDestinationFolder)
        For Each strId As String In colIds
            If BackgroundWorker1.CancellationPending Then
                e.Cancel = True
                Exit For
            End If
            intIndex += 1
            If blnEval And Not blnRegistered And intIndex > TRIAL_EMAIL_LIMIT Then Return True
            Dim objMessage As GemBox.Email.MailMessage = objConnector.GetMessage(strId)
            If objMessage IsNot Nothing Then
                Call BackgroundWorker1.ReportProgress(intIndex, New ProgressDialogUpdate("Emails : " & intIndex & " of " & colIds.Count & " - " & objMessage.Subject, colIds.Count))
                objMessage.ReplyTo.Clear()
                Dim strFile As String = Path.Combine(strDestinationFolder, GetFileName250characters(GetDefaultNameForDocument(objMessage)) & ".msg")
                SaveToMsgFromMessage(objMessage, GetFileNamePathWithoutOverwriting(strFile))
            End If
        Next
        Return False
L0:
        Call subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "mMain.SaveMessagesToMsgFiles")
    End Function

    Private Sub ShowTrialPrompt(strText As String)
        If MsgBox(strText & vbNewLine & vbNewLine & "Once registered, this limit is removed." & vbNewLine & vbNewLine &
                  "Do you want to know more?", MsgBoxStyle.Question Or MsgBoxStyle.YesNo, APP_TITLE) = MsgBoxResult.Yes Then
            Call PurchaseUrl()
        End If
    End Sub

    Public Sub OpenHelpPDFFile()
        On Error GoTo L0
        Dim strFile As String = Path.Combine(GetAppFolderPath(), "M365EmailToMsgManual.pdf")
        If My.Computer.FileSystem.FileExists(strFile) Then
            Call ExecuteShell(strFile)
        Else
            MsgBox("The help manual " & strFile & " is not installed.", MsgBoxStyle.Information, APP_TITLE)
        End If
        Exit Sub
L0:
        Call subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "mMain.OpenHelpPDFFile")
    End Sub

    ''' <summary>
    ''' Sets the two dates of enFilterData for the period chosen in frmFilters and returns its
    ''' label; Custom takes both pickers, On only the start.
    ''' </summary>
    Public Function GetTimePeriod(TimePeriod As String, fFilters As frmFilters) As String
        On Error GoTo L0
        GetTimePeriod = ""
        Dim dteToday As Date = Today
        Select Case TimePeriod
            Case "Today"
                enFilterData.dteStartDate = dteToday
                enFilterData.dteEndDate = dteToday
            Case "Yesterday"
                enFilterData.dteStartDate = dteToday.AddDays(-1)
                enFilterData.dteEndDate = dteToday.AddDays(-1)
            Case "Last 7 Days", "In the last 7 days"
                enFilterData.dteStartDate = dteToday.AddDays(-7)
                enFilterData.dteEndDate = dteToday
            Case "This Week"
                enFilterData.dteStartDate = dteToday.AddDays(-(Weekday(dteToday, FirstDayOfWeek.Sunday) - 1))
                enFilterData.dteEndDate = enFilterData.dteStartDate.AddDays(6)
            Case "Last Week"
                enFilterData.dteStartDate = dteToday.AddDays(-(Weekday(dteToday, FirstDayOfWeek.Sunday) - 1) - 7)
                enFilterData.dteEndDate = enFilterData.dteStartDate.AddDays(6)
            Case "This Month"
                enFilterData.dteStartDate = DateSerial(Year(dteToday), Month(dteToday), 1)
                enFilterData.dteEndDate = dteToday
            Case "Last Month"
                enFilterData.dteStartDate = DateSerial(Year(dteToday), Month(dteToday), 1).AddMonths(-1)
                enFilterData.dteEndDate = enFilterData.dteStartDate.AddMonths(1).AddDays(-1)
            Case "This Year"
                enFilterData.dteStartDate = DateSerial(Year(dteToday), 1, 1)
                enFilterData.dteEndDate = dteToday
            Case "Last Year"
                enFilterData.dteStartDate = DateSerial(Year(dteToday) - 1, 1, 1)
                enFilterData.dteEndDate = DateSerial(Year(dteToday) - 1, 12, 31)
            Case "Custom"
                enFilterData.dteStartDate = fFilters.dtStart.Value
                enFilterData.dteEndDate = fFilters.dtEnd.Value
                Exit Function
            Case "On"
                enFilterData.dteStartDate = fFilters.dtStart.Value
                Exit Function
            Case Else
                Exit Function
        End Select
        GetTimePeriod = TimePeriod & " [" & FormatDateTime(enFilterData.dteStartDate, DateFormat.ShortDate) & " to " & FormatDateTime(enFilterData.dteEndDate, DateFormat.ShortDate) & "]"
        Exit Function
L0:
        Call subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "mMain.GetTimePeriod")
    End Function

    ''' <summary>Walks parent links up to the mailbox node.</summary>
    Public Function FindRootNode(treeNode As TreeNode) As TreeNode
        On Error GoTo L0
        While (treeNode.Parent IsNot Nothing)
            treeNode = treeNode.Parent
        End While
        Return treeNode
L0:
        Call subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "mMain.FindRootNode")
    End Function

End Module
