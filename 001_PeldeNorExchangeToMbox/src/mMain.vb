' Runs the desktop converter that copies mailbox folders from a mail account connector into MBOX
' files through GemBox.Email, and shares global state between the forms and the background
' workers. Main allows one running instance, loads settings, then shows either the advanced form
' or the batch form. The export routines run on a BackgroundWorker and report progress through
' ControlWithText. ExportMailboxToMBOXs walks colFoldersCollection and calls ExportFolderToMBOX
' once per selected folder. ProcessFolderToMBOX and ExportEmailsToExistingMBOX instead read the
' Chosen* globals and objSelectedMailAccountConnector, which must be set before the worker starts.
Imports System.Reflection
Imports System.Runtime.InteropServices
Imports System.Threading

Public Module mMain

    ''' <summary>
    ''' Item IDs to append to an existing MBOX; ExportEmailsToExistingMBOX reads only the keys, and
    ''' it empties this same instance when it finishes.
    ''' </summary>
    Public colItems As New Dictionary(Of String, String)
    Public colMailboxes As New Dictionary(Of String, String)

    ''' <summary>
    ''' Connector used by the single-folder and existing-MBOX exports; ExportMailboxToMBOXs looks up
    ''' its connectors in objMailAccountConnectors instead.
    ''' </summary>
    Public objSelectedMailAccountConnector As cExchangeConnector = Nothing

    ''' <summary>
    ''' Held in a module field so the named mutex stays alive and owned until Main releases it on
    ''' exit.
    ''' </summary>
    Private m_Mutex As Mutex
    Private Const UniqueMutexName = "PeldeNorExchangeToMbox-e18ff2b5-2c1d-4321-9933-31c71266461d"
    Public frmOutlookAlert As fProgress = Nothing
    Public frmMain As fMain = Nothing
    Public frmbatch As frmBatchConvert = Nothing

    ''' <summary>
    ''' Maps each mailbox key to a dictionary of folder ID to dot-separated folder path, such as
    ''' "Inbox.Projects"; ExportMailboxToMBOXs exports every entry.
    ''' </summary>
    Public colFoldersCollection As Dictionary(Of String, Dictionary(Of String, String))
    ''' <summary>
    ''' Clears the cache folders first, then drops the shared forms, settings, connectors and
    ''' collections; each collection is checked for Nothing, so repeated calls are harmless.
    ''' </summary>
    Public Sub subEnd()
        On Error GoTo ErrorHandler
        ClearDeleteCacheFolders()

        frmMain = Nothing
        frmOutlookAlert = Nothing
        objGlobalSettings = Nothing
        If objMailAccountConnectors IsNot Nothing Then
            For Each objMailAccountConnector In objMailAccountConnectors.Values
                objMailAccountConnector = Nothing
            Next

            objMailAccountConnectors.Clear()
            objMailAccountConnectors = Nothing
        End If

        If colItems IsNot Nothing Then
            colItems.Clear()
            colItems = Nothing
        End If
        If colMailboxes IsNot Nothing Then
            colMailboxes.Clear()
            colMailboxes = Nothing
        End If
        If colFoldersCollection IsNot Nothing Then
            colFoldersCollection.Clear()
            colFoldersCollection = Nothing
            ' objUISettings is released only inside this branch, so it stays set when
            ' colFoldersCollection was never created.
            objUISettings = Nothing
        End If

        objSelectedMailAccountConnector = Nothing

        Exit Sub
ErrorHandler:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl, "mMain.subEnd")
    End Sub
    ''' <summary>
    ''' Entry point; must run on an STA thread because it shows WinForms dialogs modally.
    ''' </summary>
    <STAThread>
    Public Sub Main()
        On Error GoTo ErrorHandler

        Application.EnableVisualStyles()
        Application.SetCompatibleTextRenderingDefault(False)


        ' The mutex is requested with initial ownership; createdNew is False when another process
        ' already holds this name, so a second launch shows a message and returns without loading
        ' anything.
        Dim createdNew As Boolean
        m_Mutex = New Mutex(True, UniqueMutexName, createdNew)

        If Not (createdNew) Then
            MsgBox("Another instance of this application is already running.", MsgBoxStyle.Information, "PeldeNor Exchange Mailbox to MBOX Converter")
            Return
        End If
        ' The component license is set before any GemBox.Email type is used by the export
        ' routines.
        GemBox.Email.ComponentInfo.SetLicense("YOUR-GEMBOX-EMAIL-LICENSE-KEY")

        objGlobalSettings = New cSettings
        objGlobalSettings.ReadSettings()

        ' When no license XML was stored, subMarkItem(False) runs before the UI settings are read.
        If objGlobalSettings.strLicenseXML = "" Then subMarkItem(False)

        objUISettings = New cUISettings()
        objUISettings.ReadUICommon()

        subGetLicense()

        Dim strStartType As String = ""
        ' Command() returns the raw argument string, so only the exact text "Advanced" opens
        ' fMain; any other value, including no arguments, opens the batch form.
        strStartType = Command()

        If strStartType = "Advanced" Then
            frmMain = New fMain()
            ' subEnd runs only when the dialog returns Cancel; any other result goes straight to
            ' the mutex release below.
            If frmMain.ShowDialog() = DialogResult.Cancel Then
                frmMain = Nothing
                subEnd()
            End If
        Else
            frmbatch = New frmBatchConvert()
            If frmbatch.ShowDialog() = DialogResult.Cancel Then
                frmbatch = Nothing
                subEnd()
            End If
        End If

        ' Errors while releasing the mutex are ignored so shutdown still completes; ReleaseMutex
        ' is called on the same thread that took ownership at startup.
        On Error Resume Next
        If m_Mutex IsNot Nothing Then
            m_Mutex.ReleaseMutex()
            m_Mutex.Dispose()
        End If
        Err.Clear()
        Exit Sub
ErrorHandler:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl, "mMain.Main")
    End Sub

    ''' <summary>
    ''' Worker body for batch export: for each mailbox in colFoldersCollection it builds a local
    ''' folder tree under the destination root and writes one MBOX file per selected folder. A
    ''' cancel request is checked before every mailbox and every folder, and it also ends the folder
    ''' loop after each export.
    ''' </summary>
    Public Sub ExportMailboxToMBOXs(ByRef BackgroundWorker1 As System.ComponentModel.BackgroundWorker, ByRef e As System.ComponentModel.DoWorkEventArgs)
        On Error GoTo ErrorHandler
        Const SPACE = "    "
        Dim strMailBoxAddress As String = ""
        Dim strMapiFolderPath As String = ""
        Dim strMapiFolderID As String = ""
        Dim strDisplayFolderPath As String = ""
        Dim strMboxFolder As String = ""
        Dim strMboxFile As String = ""
        Dim strStatusMessage = ""
        Dim intProgressBar As Integer = 0
        Dim strProgressDetail = ""
        Dim intTotalFolders As Integer = 0
        Dim sFolderDictionary As Dictionary(Of String, String) = Nothing
        Dim intMailBoxCounter As Integer = 0
        Dim strWorkingFolderPath As String = ""

        For Each strMailboxAddress In colFoldersCollection.Keys

            If BackgroundWorker1.CancellationPending = True Then
                e.Cancel = True
                Exit For
            End If
            ' Make a call out to each mailbox as selected by the user

            If objMailAccountConnectors.ContainsKey(strMailboxAddress) = False Then
                Continue For
            End If
            ' A mailbox key with no matching connector is skipped, and it is not counted in
            ' intMailBoxCounter.
            Dim objMailAccountConnector As cExchangeConnector = objMailAccountConnectors.Item(strMailboxAddress)

            intMailBoxCounter += 1

            strProgressDetail = "Processing Mailboxes (" & intMailBoxCounter & " of " & CStr(colFoldersCollection.Count) & ") ... " & strMailboxAddress & " ..."

            ' Folder progress restarts at 0 for each mailbox, so the bar's maximum is this
            ' mailbox's folder count.
            sFolderDictionary = colFoldersCollection.Item(strMailboxAddress)

            intProgressBar = 0
            intTotalFolders = sFolderDictionary.Count

            For Each strMapiFolderID In sFolderDictionary.Keys
                strMapiFolderPath = sFolderDictionary.Item(strMapiFolderID)
                ' The MBOX file name comes from the last folder name in the path with its brackets
                ' removed.
                strMboxFolder = RemoveBracketsFromName(GetFolderNameFromPath(strMapiFolderPath))
                ' Dots in the folder path become path separators; mailbox key M with path
                ' "Inbox.Projects" gives working path "M\Inbox\Projects".
                strWorkingFolderPath = strMailboxAddress & "\" & Replace(strMapiFolderPath, ".", "\")
                If BackgroundWorker1.CancellationPending = True Then
                    e.Cancel = True
                    Exit For
                End If

                intProgressBar += 1

                strDisplayFolderPath = Replace(strMapiFolderPath, ".", "\")

                ' Creates the local folder for this working path under the destination root, whose
                ' trailing slash is removed first, and returns the folder that will receive the
                ' MBOX file.
                strMboxFile = CreateFileFolderBasedOnMapiFolderPath(strWorkingFolderPath, fncClearEndSlash(strPdfDestinationFolder))

                strStatusMessage = intProgressBar & " of " & intTotalFolders & " folders. Working on " & strDisplayFolderPath
                BackgroundWorker1.ReportProgress(intProgressBar, New ControlWithText(strStatusMessage, intTotalFolders,
                                                            ControlWithText.eStatusBar.eFolder, strProgressDetail, ""))

                Dim strMboxFilePath As String = ""
                strMboxFilePath = fncClearEndSlash(strMboxFile) & "\" & strMboxFolder & ".mbox"

                ' The built path is replaced by whatever GetFileNamePathWithoutOverwriting returns
                ' before the export writes to it.
                strMboxFilePath = GetFileNamePathWithoutOverwriting(strMboxFilePath)
                ExportFolderToMBOX(objMailAccountConnector, BackgroundWorker1, e, strMboxFilePath, strMapiFolderID)


                ' This exit ends only the folder loop; the next mailbox iteration then sees the
                ' pending cancel, sets e.Cancel and leaves the outer loop.
                If BackgroundWorker1.CancellationPending = True Then
                    Exit For
                End If

            Next

            ' The cache folders are cleared after each mailbox, not only at the end of the run.
            ClearDeleteCacheFolders()

        Next

        Exit Sub
ErrorHandler:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl, "mMain.ExportMailboxToMBOXs")
    End Sub

    ''' <summary>
    ''' Writes the messages of one folder into MboxFile. Each message is first saved to its own
    ''' temporary .msg file. After the loop, the .msg files are loaded back, added to the collection
    ''' and saved as MBOX in one pass. When MboxFile already exists, its messages are loaded first,
    ''' so the new ones are added after them.
    ''' </summary>
    Public Sub ExportFolderToMBOX(objMailAccountConnector As cExchangeConnector,
                                   ByRef BackgroundWorker1 As System.ComponentModel.BackgroundWorker,
                                  ByRef e As System.ComponentModel.DoWorkEventArgs, MboxFile As String,
                                      strFolderId As String)
        ' Without global settings the folder is skipped silently; this check runs before the error
        ' handler is installed.
        If objGlobalSettings Is Nothing Then
            Exit Sub
        End If

        Const SPACE = "    "
        Dim intProgressBar As Integer = 0

        Dim strExtMessageFolder As String = ""
        Dim strStatusMessage As String = ""
        Dim objMessage As GemBox.Email.MailMessage = Nothing
        Dim lngTotalItems As Integer = 0
        Dim lngTotalItemsEmail As Integer = 0
        On Error GoTo ErrorHandler
        ' The item count is read first, so an empty folder never fetches headers or touches
        ' MboxFile.
        lngTotalItems = objMailAccountConnector.ConnectTotalItemsFromFolder(strFolderId)

        If lngTotalItems > 0 Then
            Dim objMessageCollection As GemBox.Email.MailMessageCollection = Nothing
            Dim MessageFilesCollection As New Collection
            Dim mboxMessages = New List(Of String)

            ' The returned list holds item identifiers that are later passed one by one to
            ' GetMessage.
            mboxMessages = objMailAccountConnector.GetFolderItemHeadersList(strFolderId)

            If mboxMessages IsNot Nothing Then
                lngTotalItemsEmail = mboxMessages.Count
                ' An evaluation copy that is not registered is capped at 50 messages per folder;
                ' with 120 items, lngTotalItemsEmail becomes 50 and the 51st pass exits the loop.
                If blnEval = True And blnRegistered = False Then
                    If lngTotalItemsEmail > 50 Then
                        lngTotalItemsEmail = 50
                    End If
                End If
                If mboxMessages.Count > 0 Then

                    ' Loading an existing file keeps its earlier contents, because the save below
                    ' rewrites the whole file from this collection.
                    If My.Computer.FileSystem.FileExists(MboxFile) Then
                        objMessageCollection = GemBox.Email.MailMessageCollection.Load(MboxFile)
                    Else
                        objMessageCollection = New GemBox.Email.MailMessageCollection
                    End If

                    Dim strItemNumber As String
                    For Each strItemNumber In mboxMessages

                        If BackgroundWorker1.CancellationPending = True Then
                            e.Cancel = True
                            Exit For
                        End If

                        intProgressBar = intProgressBar + 1

                        ' The counter is raised before the cap test, so every item, including one
                        ' GetMessage could not return, uses up one place in the limit.
                        If intProgressBar > lngTotalItemsEmail Then
                            Exit For
                        End If

                        ' When GetMessage returns Nothing, the item writes no temp file and
                        ' reports no progress.
                        objMessage = objMailAccountConnector.GetMessage(strItemNumber)

                        If objMessage IsNot Nothing Then

                            strExtMessageFolder = Replace(objMessage.Subject, "|", "")

                            strStatusMessage = intProgressBar & " of " & CStr(mboxMessages.Count) & " emails converted to MBOX. Working on '" & strExtMessageFolder & "'"
                            BackgroundWorker1.ReportProgress(intProgressBar, New ControlWithText(
                                strStatusMessage, mboxMessages.Count, ControlWithText.eStatusBar.eEmail, "", ""))

                            ' Reply-To addresses are removed from every message before it is
                            ' written out.
                            If objMessage.ReplyTo.Count > 0 Then
                                objMessage.ReplyTo.Clear()
                            End If
                            Dim strMsgFile As String = ""
                            Dim lngStringLength As Integer = 8
                            ' Each message gets its own temporary .msg file name built from an
                            ' 8-character random string.
                            strMsgFile = GetTempFile(GenerateRandomString(lngStringLength)) & ".msg"
                            objMessage.Save(strMsgFile)
                            MessageFilesCollection.Add(strMsgFile)
                        End If

                        ReleaseCOM(objMessage, True)
                        objMessage = Nothing
                    Next

                    ' If no temp files were written, nothing is saved, so a folder that was not
                    ' there before gets no MBOX file.
                    If MessageFilesCollection.Count > 0 Then
                        Dim strMsgFile As String
                        For Each strMsgFile In MessageFilesCollection
                            Dim objMessageToAdd As GemBox.Email.MailMessage = GemBox.Email.MailMessage.Load(strMsgFile)
                            objMessageCollection.Add(objMessageToAdd)
                            ReleaseCOM(objMessageToAdd, True)
                            objMessageToAdd = Nothing
                        Next
                        ' From here to the end, errors, a failed save among them, are skipped
                        ' rather than reported, so the cache folders are still cleared.
                        On Error Resume Next
                        objMessageCollection.Save(MboxFile, GemBox.Email.MailMessageFormat.Mbox)
                        MessageFilesCollection.Clear()
                        MessageFilesCollection = Nothing
                    End If
                    objMessageCollection = Nothing

                    ClearDeleteCacheFolders()
                End If
            End If

        End If
        Exit Sub
ErrorHandler:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl, "mMain.ExportFolderToMBOX")
    End Sub

    ''' <summary>
    ''' Worker body for exporting a single folder: it takes the folder ID and path from
    ''' ChosenFolderId and ChosenFolderPath and writes to ChosenMboxFile through
    ''' objSelectedMailAccountConnector. An empty folder ID does nothing.
    ''' </summary>
    Public Sub ProcessFolderToMBOX(ByRef BackgroundWorker1 As System.ComponentModel.BackgroundWorker, ByRef e As System.ComponentModel.DoWorkEventArgs)
        On Error GoTo ErrorHandler

        Dim strFolderId As String = ChosenFolderId
        Dim strFolderPath As String = ChosenFolderPath
        If strFolderId <> "" Then
            Dim strProgressDetail As String = ""
            Dim strStatusMessage As String = ""

            strStatusMessage = "Converting Exchange folder (" & strFolderPath & ") to MBOX ...."

            strProgressDetail = "Processing Mailbox (1 of 1) ... " & objSelectedMailAccountConnector.UserEmail & " ..."

            ' One progress report with a maximum of 1 labels the run before the per-message
            ' progress from ExportFolderToMBOX takes over.
            BackgroundWorker1.ReportProgress(1, New ControlWithText(strStatusMessage, 1, ControlWithText.eStatusBar.eFolder, strProgressDetail, ""))

            ExportFolderToMBOX(objSelectedMailAccountConnector, BackgroundWorker1, e, ChosenMboxFile, strFolderId)

        End If
        Exit Sub
ErrorHandler:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl, "mMain.ProcessFolderToMBOX")
    End Sub

    ''' <summary>
    ''' Worker body that appends the messages whose IDs are the keys of colItems to the MBOX file in
    ''' ChosenMboxFile. It uses the same temp .msg then load-and-save sequence as
    ''' ExportFolderToMBOX, and the same cap of 50 for unregistered evaluation copies.
    ''' </summary>
    Public Sub ExportEmailsToExistingMBOX(ByRef BackgroundWorker1 As System.ComponentModel.BackgroundWorker, ByRef e As System.ComponentModel.DoWorkEventArgs)
        If objGlobalSettings Is Nothing Then
            Exit Sub
        End If

        ' An empty target path ends the call before any error handling is installed.
        If ChosenMboxFile = "" Then Exit Sub
        Dim intProgressBar As Integer = 0
        Dim strExtMessageFolder As String = ""
        Dim strStatusMessage As String = ""
        Dim objMessage As GemBox.Email.MailMessage = Nothing
        Dim lngTotalItemsEmail As Integer = 0
        On Error GoTo ErrorHandler

        ' The assignment makes objItemsDictionary refer to colItems itself, so the Clear at the
        ' end also empties colItems.
        Dim objItemsDictionary As New Dictionary(Of String, String)
        objItemsDictionary = colItems

        lngTotalItemsEmail = objItemsDictionary.Count

        If blnEval = True And blnRegistered = False Then
            If lngTotalItemsEmail > 50 Then
                lngTotalItemsEmail = 50
            End If
        End If
        If lngTotalItemsEmail > 0 Then
            Dim MessageFilesCollection As New Collection
            Dim objMessageCollection As GemBox.Email.MailMessageCollection = Nothing
            ' The target file is loaded without an existence check; if loading fails, the handler
            ' reports the error and no message is read.
            objMessageCollection = GemBox.Email.MailMessageCollection.Load(ChosenMboxFile)

            Dim strItemNumber As String
            For Each strItemNumber In objItemsDictionary.Keys
                If BackgroundWorker1.CancellationPending = True Then
                    e.Cancel = True
                    Exit For
                Else
                    intProgressBar = intProgressBar + 1
                    If intProgressBar > lngTotalItemsEmail Then
                        Exit For
                    End If

                    ' A failure in GetMessage is ignored; objMessage is Nothing at this point,
                    ' because it starts as Nothing and is reset after each item, so a failed item
                    ' is simply skipped.
                    On Error Resume Next

                    objMessage = objSelectedMailAccountConnector.GetMessage(strItemNumber)
                    Err.Clear()
                    On Error GoTo ErrorHandler

                    If objMessage IsNot Nothing Then
                        strExtMessageFolder = ""
                        strExtMessageFolder = Replace(objMessage.Subject, "|", "")

                        ' Unlike the folder export, the subject goes into the detail text and the
                        ' total shown is the capped count.
                        strStatusMessage = "Emails : " & intProgressBar & " of " & lngTotalItemsEmail
                        BackgroundWorker1.ReportProgress(intProgressBar, New ControlWithText(
                            strStatusMessage, lngTotalItemsEmail, ControlWithText.eStatusBar.eEmail, strExtMessageFolder, ""))

                        If objMessage.ReplyTo.Count > 0 Then
                            objMessage.ReplyTo.Clear()
                        End If
                        Dim strMsgFile As String = ""
                        Dim lngStringLength As Integer = 8
                        strMsgFile = GetTempFile(GenerateRandomString(lngStringLength)) & ".msg"
                        objMessage.Save(strMsgFile)
                        MessageFilesCollection.Add(strMsgFile)

                    End If

                    ReleaseCOM(objMessage, True)
                    objMessage = Nothing
                End If
            Next

            ' Messages already in the loaded file stay ahead of the new ones, since the whole
            ' collection is written back to ChosenMboxFile.
            If MessageFilesCollection.Count > 0 Then
                Dim strMsgFile As String

                For Each strMsgFile In MessageFilesCollection
                    Dim objMessageToAdd As GemBox.Email.MailMessage = GemBox.Email.MailMessage.Load(strMsgFile)
                    objMessageCollection.Add(objMessageToAdd)
                    ReleaseCOM(objMessageToAdd, True)
                    objMessageToAdd = Nothing
                Next
                On Error Resume Next
                objMessageCollection.Save(ChosenMboxFile, GemBox.Email.MailMessageFormat.Mbox)
                MessageFilesCollection.Clear()
                MessageFilesCollection = Nothing
            End If
            objMessageCollection = Nothing

        End If

        ' Runs even when there were no items, so colItems is always empty after a call that got
        ' past the path checks.
        objItemsDictionary.Clear()
        objItemsDictionary = Nothing
        ClearDeleteCacheFolders()
        Exit Sub
ErrorHandler:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl, "mMain.ProcesEmailsToMsgFiles")
    End Sub

    ''' <summary>
    ''' Opens the manual stored in the application folder through the shell; if the file is not
    ''' there, nothing happens.
    ''' </summary>
    Public Sub OpenHelpPDFFile()
        On Error GoTo ErrorHandler
        Dim strHelpFile As String
        strHelpFile = fncClearEndSlash(GetAppFolderPath()) & "\ExchangeMailboxToMboxManual.pdf"

        If My.Computer.FileSystem.FileExists(strHelpFile) Then ExecuteShell(strHelpFile)
        Exit Sub
ErrorHandler:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl, "mMain.cmdHelpTopics.Click")
    End Sub

    ''' <summary>
    ''' Sets enFilterData start and end dates for a named period and returns a label with the dates
    ''' in short date format. The dates keep the current time of day, except for the
    ''' DateSerial-built ones. "Custom" and "On" read the dates from fFilters and return an empty
    ''' label; "On" sets only the start date. An unknown period changes nothing and also returns an
    ''' empty label.
    ''' </summary>
    Public Function GetTimePeriod(TimePeriod As String, fFilters As frmFilters) As String
        On Error GoTo ErrorHandler
        Dim strFilterDetailTime As String = ""
        Select Case TimePeriod
            Case "Today"
                enFilterData.dteStartDate = Now
                enFilterData.dteEndDate = Now
                strFilterDetailTime = TimePeriod & " [" & FormatDateTime(enFilterData.dteStartDate, DateFormat.ShortDate) & "]"
            Case "Yesterday"
                enFilterData.dteStartDate = DateAdd(DateInterval.Day, -1, Now)
                enFilterData.dteEndDate = DateAdd(DateInterval.Day, -1, Now)
                strFilterDetailTime = TimePeriod & " [" & FormatDateTime(enFilterData.dteStartDate, DateFormat.ShortDate) & "]"
            ' Today is left out: the range runs from seven days ago to yesterday.
            Case "Last 7 Days"
                enFilterData.dteStartDate = DateAdd(DateInterval.Day, -7, Now)
                enFilterData.dteEndDate = DateAdd(DateInterval.Day, -1, Now)
                strFilterDetailTime = TimePeriod & " [" & FormatDateTime(enFilterData.dteStartDate,
                                                     DateFormat.ShortDate) & " to " & FormatDateTime(enFilterData.dteEndDate,
                                                                         DateFormat.ShortDate) & "]"
            ' The week runs Sunday to Saturday; on a Wednesday, Weekday returns 4, so the start is
            ' 3 days back and the end is 3 days ahead.
            Case "This Week"
                enFilterData.dteStartDate = DateAdd(DateInterval.Day, -(Weekday(Now, FirstDayOfWeek.Sunday) - 1), Now)
                enFilterData.dteEndDate = DateAdd(DateInterval.Day, 7 - Weekday(Now, FirstDayOfWeek.Sunday), Now)
                strFilterDetailTime = TimePeriod & " [" & FormatDateTime(enFilterData.dteStartDate,
                                                        DateFormat.ShortDate) & " to " & FormatDateTime(enFilterData.dteEndDate,
                                                                            DateFormat.ShortDate) & "]"

            ' Works out this week's Sunday-to-Saturday range, then moves both ends back 7 days.
            Case "Last Week"
                enFilterData.dteStartDate = DateAdd(DateInterval.Day, -(Weekday(Now, FirstDayOfWeek.Sunday) - 1), Now)
                enFilterData.dteEndDate = DateAdd(DateInterval.Day, 7 - Weekday(Now, FirstDayOfWeek.Sunday), Now)
                enFilterData.dteStartDate = DateAdd(DateInterval.Day, -7, enFilterData.dteStartDate)
                enFilterData.dteEndDate = DateAdd(DateInterval.Day, -7, enFilterData.dteEndDate)

                strFilterDetailTime = TimePeriod & " [" & FormatDateTime(enFilterData.dteStartDate,
                                                        DateFormat.ShortDate) & " to " & FormatDateTime(enFilterData.dteEndDate,
                                                                            DateFormat.ShortDate) & "]"
            Case "This Month"
                enFilterData.dteStartDate = DateSerial(Year(Now), Month(Now), 1)
                enFilterData.dteEndDate = Now
                strFilterDetailTime = TimePeriod & " [" & FormatDateTime(enFilterData.dteStartDate,
                                                      DateFormat.ShortDate) & " to " & FormatDateTime(enFilterData.dteEndDate,
                                                                          DateFormat.ShortDate) & "]"

            ' The start is the first day of the previous month; DateAdd handles January by moving
            ' back into December of the previous year.
            Case "Last Month"
                enFilterData.dteStartDate = DateSerial(Year(Now), Month(Now), 1)
                enFilterData.dteStartDate = DateAdd(DateInterval.Month, -1, enFilterData.dteStartDate)
                enFilterData.dteEndDate = DateSerial(Year(enFilterData.dteStartDate), Month(enFilterData.dteStartDate),
                                                     TotalDays(Month(enFilterData.dteStartDate)))
                strFilterDetailTime = TimePeriod & " [" & FormatDateTime(enFilterData.dteStartDate,
                                                        DateFormat.ShortDate) & " to " & FormatDateTime(enFilterData.dteEndDate,
                                                                            DateFormat.ShortDate) & "]"
            Case "This Year"
                enFilterData.dteStartDate = DateSerial(Year(Now), 1, 1)
                enFilterData.dteEndDate = Now
                strFilterDetailTime = TimePeriod & " [" & FormatDateTime(enFilterData.dteStartDate,
                                                        DateFormat.ShortDate) & " to " & FormatDateTime(enFilterData.dteEndDate,
                                                                            DateFormat.ShortDate) & "]"
            Case "Last Year"
                enFilterData.dteStartDate = DateSerial(Year(Now) - 1, 1, 1)
                enFilterData.dteEndDate = DateSerial(Year(Now) - 1, 12, 31)
                strFilterDetailTime = TimePeriod & " [" & FormatDateTime(enFilterData.dteStartDate,
                                                        DateFormat.ShortDate) & " to " & FormatDateTime(enFilterData.dteEndDate,
                                                                            DateFormat.ShortDate) & "]"
            Case "Custom"
                enFilterData.dteStartDate = fFilters.dtStart.Value
                enFilterData.dteEndDate = fFilters.dtEnd.Value
            Case "On"
                enFilterData.dteStartDate = fFilters.dtStart.Value
        End Select
        Return strFilterDetailTime
ErrorHandler:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl, "fMain.GetTimePeriod")
    End Function

    Public Sub setSelectedNodeImage(ByVal objNode As TreeNode)
        On Error GoTo ErrorHandler
        Dim strType As String = ""

        Select Case objNode.ImageKey
            Case "folder"
                strType = "folder-open"
            Case Else
                strType = objNode.ImageKey
        End Select

        objNode.SelectedImageKey = strType

        Exit Sub
ErrorHandler:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl, "FileOI.setSelectedNodeImage")
    End Sub
    ''' <summary>
    ''' Follows Parent links until it reaches a node with no parent; a node that is already a root
    ''' is returned unchanged.
    ''' </summary>
    Public Function FindRootNode(ByVal treeNode As TreeNode) As TreeNode
        On Error GoTo ErrorHandler
        While treeNode.Parent IsNot Nothing
            treeNode = treeNode.Parent
        End While
        Return treeNode
ErrorHandler:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl, "fMain.FindRootNode")
    End Function

End Module
