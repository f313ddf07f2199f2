' Starts the converter, keeps it to a single running instance, and saves Outlook items from PST
' stores as .msg files, reading them through Redemption sessions. Main holds a named mutex and
' hands off to a separate executable when the process and Outlook differ in bitness. Otherwise it
' loads settings and opens either the advanced form or the batch form. Background workers call
' ProcessMailboxToPdf for whole folders or ProcesEmailsToPdfs for picked items; both name each
' file by per-type naming settings and save it. Module-level dictionaries and sessions hold the
' selection between calls, and subEnd releases them when a form is cancelled.
Imports System.IO
Imports System.Threading
Public Module mMain
    Public frmOutlookAlert As fProgress = Nothing
    Public frmMain As fMain = Nothing
    Public frmbatch As frmBatchConvert = Nothing
    ''' <summary>
    ''' Keys are item entry IDs, and each value is the second argument ProcesEmailsToPdfs passes to
    ''' GetMessageFromID. That method empties this dictionary when it finishes.
    ''' </summary>
    Public colItems As New Dictionary(Of String, String)
    ''' <summary>
    ''' Maps a PST file path to its PST name. ProcessMailboxToPdf removes ".pst" from that name to
    ''' match the root segment of folder paths.
    ''' </summary>
    Public colPSTs As New Dictionary(Of String, String)
    Public colBasketItems As New Dictionary(Of String, sBasketItem)
    ''' <summary>
    ''' The outer key is a PST file path. The inner dictionary maps a folder path to a
    ''' pipe-separated tag read by the Get...FromTag functions. It is not created here, so it must
    ''' be filled before ProcessMailboxToPdf runs.
    ''' </summary>
    Public colFoldersCollection As Dictionary(Of String, Dictionary(Of String, String))
    Public objSelectedEmail As Object = Nothing
    Public selectedWatermark As String = ""
    Public selectedSecurity As String = ""
    Public selectedBates As String = ""
    Public selectedOverwritePageSetup As Integer = 0
    Public selectedPaperSize As Integer = 0
    Public selectedPaperOrientation As Integer = 0
    Public enFilterData As structFilterData = Nothing
    Public Sql As String = ""
    ''' <summary>
    ''' Held from startup until Main finishes. While it is held, a second launch finds the name
    ''' taken and quits.
    ''' </summary>
    Private m_Mutex As Mutex
    Private Const UniqueMutexName As String = "PeldeNorPstToMsg-e18ff4b4-2c9d-1344-9933-40c71266461d"
    ''' <summary>
    ''' Releases what the session built up, in this order: temporary cache files and folders are
    ''' deleted first, then the selected item's COM object is freed and the forms and settings are
    ''' dropped. Next the shared dictionaries are emptied and set to Nothing, and every Redemption
    ''' session is released before the main session is shut down. An error in any step jumps to L0
    ''' and skips all the steps after it. Afterwards the dictionaries are Nothing, so the conversion
    ''' methods need them rebuilt before running again.
    ''' </summary>
    Public Sub subEnd()
        On Error GoTo L0
        Call ClearDeleteCacheFolders()
        Call mRedemption.ReleaseCOM(objSelectedEmail, True)
        objSelectedEmail = Nothing
        frmMain = Nothing
        frmbatch = Nothing
        frmOutlookAlert = Nothing
        objGlobalSettings = Nothing
        If colBasketItems IsNot Nothing Then
            colBasketItems.Clear()
            colBasketItems = Nothing
        End If
        If colItems IsNot Nothing Then
            colItems.Clear()
            colItems = Nothing
        End If
        If colPSTs IsNot Nothing Then
            colPSTs.Clear()
            colPSTs = Nothing
        End If
        If colFoldersCollection IsNot Nothing Then
            colFoldersCollection.Clear()
            colFoldersCollection = Nothing
            ' objUISettings is dropped only inside this branch, so it stays set when
            ' colFoldersCollection was never created.
            objUISettings = Nothing
        End If
        RedemptionLoaded = Nothing
        ' Each session in the collection is released one by one before subShutdownRdoSession
        ' closes the main session.
        If objRdoSessionCollection IsNot Nothing Then
            For Each s As Object In objRdoSessionCollection
                mRedemption.ReleaseCOM(s, True)
                s = Nothing
            Next
        End If
        Call mRedemption.subShutdownRdoSession()
        objRdoSession = Nothing
        Exit Sub
L0:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "DocumentProcess.subEnd")
    End Sub
    ''' <summary>
    ''' One selected entry: the PST account, the store ID of its folder, and either an entry ID or a
    ''' file path for the item.
    ''' </summary>
    Public Structure sBasketItem
        Public PstAccount As String
        Public PstFolderStoreID As String
        Public EntryIDOrFilePath As String
    End Structure
    Public Structure structFilterData
        Public fKeyword As String
        Public fFrom As String
        Public fTo As String
        Public fIn As Integer
        Public fTime As String
        Public fTimeValue As String
        Public dteStartDate As Date
        Public dteEndDate As Date
    End Structure
    ''' <summary>
    ''' Entry point. It refuses a second instance, picks in-process work or the 32-bit handoff by
    ''' bitness, and then runs one modal form until it closes. Form results other than Cancel skip
    ''' subEnd. In every path the mutex is released at the end.
    ''' </summary>
    <System.STAThreadAttribute()> _
    Public Sub Main()
        On Error GoTo L0
        Application.EnableVisualStyles()
        Application.SetCompatibleTextRenderingDefault(False)
        ' Make sure an instance of the application is not already running
        Dim isAppNotRunnig As Boolean
        ' Requests initial ownership of the named mutex. The out argument comes back False when
        ' the name already exists, so this launch shows a message and exits before reading any
        ' settings.
        m_Mutex = New Mutex(True, UniqueMutexName, isAppNotRunnig)
        If Not isAppNotRunnig Then
            MsgBox("Another instance of this application is already running.", MsgBoxStyle.Information, "PeldeNor PST to MSG Converter")
            Exit Sub
        End If
        ' These two flags decide the branch below. Only a 64-bit process with a 32-bit Outlook
        ' hands off; every other combination runs in this process.
        Bit64Office = IsOutlook64Bit()
        Bit64App = IsCurrentAppRunningIn64Bit()
        Dim strCommand As String = ""
        strCommand = Command()
        ' A 64-bit process with 32-bit Outlook starts PeldeNor.PstToMsg.exe from the application
        ' folder with the same command line, and this process shows no form. Redemption has to run
        ' with the same bitness as Outlook.
        If Bit64App And (Not Bit64Office) Then
            ' Run32bitApp returns right after starting the other process. This process then skips
            ' settings and forms and goes straight to releasing the mutex.
            Call Run32bitApp(strCommand)
        Else
            ' Settings must be loaded before any form opens, because both conversion methods
            ' return at once when objGlobalSettings is Nothing.
            objGlobalSettings = New cSettings
            objGlobalSettings.ReadSettings()
            ' An empty stored license XML leads to subMarkItem(False) before subGetLicense runs.
            If objGlobalSettings.strLicenseXML = "" Then
                subMarkItem(False)
            End If
            objUISettings = New cUISettings
            objUISettings.ReadUICommon()
            subGetLicense()
            ' Only the exact text "Advanced" opens fMain; any other command line, including none,
            ' opens the batch form. Both dialogs are modal, so subEnd runs only after the dialog
            ' closes, and only when it returns Cancel.
            If strCommand = "Advanced" Then
                frmMain = New fMain
                If frmMain.ShowDialog() = DialogResult.Cancel Then
                    frmMain = Nothing
                    subEnd()
                End If
            Else
                frmbatch = New frmBatchConvert
                If frmbatch.ShowDialog() = DialogResult.Cancel Then
                    frmbatch = Nothing
                    subEnd()
                End If
            End If
        End If
        'Dispose Mutex
        On Error Resume Next
        ' With errors resumed, a failure in releasing or disposing the mutex is swallowed, and
        ' Err.Clear leaves nothing pending on exit.
        If m_Mutex IsNot Nothing Then
            m_Mutex.ReleaseMutex()
            m_Mutex.Dispose()
        End If
        Err.Clear()
        Exit Sub
L0:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "DocumentProcess.Main")
    End Sub
    ''' <summary>
    ''' Starts PeldeNor.PstToMsg.exe from the application folder through the shell, passing the same
    ''' arguments, and does not wait for it to finish.
    ''' </summary>
    Private Sub Run32bitApp(ByVal strCommand As String)
        On Error GoTo L0
        Dim oProg As Process
        Dim FILE_NAME As String = ""
        Dim blnRunAsAdmin As Boolean = False
        Dim strAppFolder As String = GetAppFolderPath()
        FILE_NAME = fncClearEndSlash(strAppFolder) & "\" & "PeldeNor.PstToMsg.exe"
Again:
        oProg = New Process()
        oProg.StartInfo.FileName = FILE_NAME
        oProg.StartInfo.WindowStyle = ProcessWindowStyle.Normal
        oProg.StartInfo.Arguments = strCommand
        oProg.StartInfo.WorkingDirectory = Path.GetDirectoryName(FILE_NAME)
        ' Shell execution is required for the "runas" verb to take effect, and it also requires
        ' both redirect flags to stay False.
        oProg.StartInfo.UseShellExecute = True
        If blnRunAsAdmin Then
            oProg.StartInfo.Verb = "runas"
        End If
        oProg.StartInfo.RedirectStandardError = False
        oProg.StartInfo.RedirectStandardOutput = False
        oProg.Start()
        Exit Sub
L0:
        ' On a first failure with error number 5, the flag is set and control jumps back to Again,
        ' so the second attempt starts the program with the "runas" verb. A second failure, or any
        ' other error, reaches the global handler with the path and whether the file exists.
        If Err.Number = 5 And (Not blnRunAsAdmin) Then
            Err.Clear()
            blnRunAsAdmin = True
            GoTo Again
        End If
        subGlobalErrorHandler(Err.Description & vbNewLine & "Path:" & FILE_NAME & vbNewLine & My.Computer.FileSystem.FileExists(FILE_NAME), Err.Number, Erl(), "FileModule.subExecuteProcess")
    End Sub
#Region "PDF Conversion"
    ''' <summary>
    ''' Each entry in dicTempfolders may be a file or a folder. An existing file is deleted as a
    ''' file, and anything else goes to DeleteFolderRobust. The list is emptied afterwards even when
    ''' it was empty, so a repeated call does nothing.
    ''' </summary>
    Private Sub ClearDeleteCacheFolders()
        On Error GoTo L0
        If dicTempfolders.Count > 0 Then
            For Each strFolder As String In dicTempfolders
                If My.Computer.FileSystem.FileExists(strFolder) Then
                    DeleteFileIOWithoutConfirmation(strFolder)
                Else
                    DeleteFolderRobust(strFolder)
                End If
            Next
        End If
        dicTempfolders.Clear()
        Exit Sub
L0:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "DocumentProcess.ClearDeleteCacheFolders")
    End Sub
    ''' <summary>
    ''' Flattens a folder path taken relative to the PST root into a caption. Double backslashes are
    ''' removed, a backslash is appended after fncClearEndSlash, and every backslash becomes
    ''' ".folder---". For example, "Inbox\Sub", if fncClearEndSlash leaves it as it is, becomes
    ''' "Inbox\Sub\" and then "Inbox.folder---Sub.folder---".
    ''' </summary>
    Private Function GetPstFolderCaption(ByVal strPstPath As String) As String
        Dim strResult As String = strPstPath
        strResult = Replace(strResult, "\\", "")
        strResult = fncClearEndSlash(strResult) & "\"
        strResult = Replace(strResult, "\", ".folder---")
        Return strResult
    End Function
    ''' <summary>
    ''' Walks every selected folder of every PST in colFoldersCollection and converts each one
    ''' through ConvertRdoFolderToPdf, reporting progress once per folder. The outer progress text
    ''' counts PSTs, while the folder counter restarts at zero for each PST. Cancellation is checked
    ''' before each PST, before each folder and after each folder.
    ''' </summary>
    Public Sub ProcessMailboxToPdf(ByRef BackgroundWorker1 As System.ComponentModel.BackgroundWorker, ByRef e As System.ComponentModel.DoWorkEventArgs, Optional ByVal SQL As String = "")
        On Error GoTo L0
        Dim strTag As String
        Dim strPstName As String = ""
        Dim strPstFolderPath As String = ""
        Dim strPstFolderEntryID As String = ""
        Dim strPstFolderStoreID As String = ""
        Dim strFolderOutputPdf As String = ""
        Dim strPstPath As String = ""
        Dim strMapiFolderPath As String = ""
        Dim strProgress As String = ""
        Dim intItemNo As Integer = 0
        Dim strPstFilePath As String = ""
        Dim strPstOnePdfFilePath As String = ""
        Dim strEntryID As String = ""
        Dim strStoreID As String = ""
        Dim strPstProgress As String = ""
        Dim intNoOfFolders As Integer = 0
        Dim dicItemStoreId As Dictionary(Of String, String) = Nothing
        Dim intFolderNo As Integer = 0
        Dim strPathCaption As String = ""
        For Each strPstFilePath In colFoldersCollection.Keys
            If BackgroundWorker1.CancellationPending Then
                e.Cancel = True
                Exit For
            End If
            intFolderNo += 1
            strPstProgress = "(" & intFolderNo & " of " & colFoldersCollection.Count & ") Processing " & fncGetFileName(strPstFilePath) & " ..."
            dicItemStoreId = colFoldersCollection(strPstFilePath)
            intItemNo = 0
            ' The folder count of this PST is passed as the maximum in each progress report.
            intNoOfFolders = dicItemStoreId.Count
            For Each strFolder As String In dicItemStoreId.Keys
                If BackgroundWorker1.CancellationPending Then
                    e.Cancel = True
                    Exit For
                Else
                    intItemNo += 1
                    strTag = dicItemStoreId(strFolder)
                    strPstFolderPath = GetPstFolderNameFromTag(strTag)
                    strPstFolderStoreID = GetPstFolderStoreIDFromTag(strTag)
                    strPstFolderEntryID = GetPstFolderEntryIDFromTag(strTag)
                    ' Every key of colFoldersCollection must also be in colPSTs. A missing key
                    ' raises an error that ends the whole run through the handler.
                    strPstName = colPSTs(strPstFilePath)
                    strPstPath = Replace(strPstName, ".pst", "")
                    ' The folder path's root segment holds the PST name without ".pst". Here it is
                    ' swapped back to the full name for the output folder and removed entirely for
                    ' the caption. For example, the name "Archive.pst" with the folder
                    ' "\\Archive\Inbox" gives "\\Archive.pst\Inbox" and the caption
                    ' "Inbox.folder---".
                    strMapiFolderPath = Replace(strFolder, "\\" & strPstPath & "\", "\\" & strPstName & "\")
                    strPathCaption = GetPstFolderCaption(Replace(strFolder, "\\" & strPstPath & "\", ""))
                    ' Every item of this folder is saved into the path returned here, which is
                    ' built from the adjusted folder path under the destination folder.
                    strFolderOutputPdf = CreateFileFolderBasedOnMapiFolderPath(strMapiFolderPath, fncClearEndSlash(strPdfDestinationFolder))
                    strProgress = intItemNo & " of " & intNoOfFolders & " folders. Working on " & strFolder
                    Call BackgroundWorker1.ReportProgress(intItemNo, New ControlWithText(strProgress, intNoOfFolders, ControlWithText.eStatusBar.eFolder, strPstProgress, ""))
                    Call ConvertRdoFolderToPdf(SQL, BackgroundWorker1, e, strFolderOutputPdf, strPstFolderEntryID, strPstFolderStoreID, strFolder, strPstFilePath, strPstOnePdfFilePath, strPathCaption)
                    ' Leaving here ends only the inner loop. The outer loop's next check sets
                    ' e.Cancel and stops.
                    If BackgroundWorker1.CancellationPending Then
                        Exit For
                    End If
                End If
            Next
        Next
        Exit Sub
L0:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "DocumentProcess.ProcessMailboxToPdf")
    End Sub
    ''' <summary>
    ''' Saves the items of one PST folder as .msg files in strFolderOutputPdf. It uses the session
    ''' registered for the PST file, finds the folder by path and falls back to the entry and store
    ''' IDs, and saves the items newest first. When the folder cannot be found, no files are written
    ''' and no error is reported.
    ''' </summary>
    Public Sub ConvertRdoFolderToPdf(ByVal SQL As String, ByRef BackgroundWorker1 As System.ComponentModel.BackgroundWorker, ByRef e As System.ComponentModel.DoWorkEventArgs, ByVal strFolderOutputPdf As String, ByVal strPstFolderEntryID As String, ByVal strPstFolderStoreID As String, ByVal strPstFolderPath As String, ByVal strPstFilePath As String, ByVal strPstOnePdfFilePath As String, ByVal strParentPathCaption As String)
        If objGlobalSettings Is Nothing Then Exit Sub
        Dim intItemNo As Integer = 0
        Dim intNumberOfItems As Integer = 0
        Dim strPdf As String = ""
        Dim strProgress As String = ""
        Dim strSubject As String = ""
        Dim strSender As String = ""
        Dim strDateConverted As String = ""
        Dim strSuffix As String = ""
        Dim blnItemHasReceivedDate As Boolean = False
        Dim strFolderOutputPdfFileName As String = ""
        Dim blnContinue As Boolean = True
        Dim strSignature As String = ""
        Dim strNewName As String = ""
        Dim item As Object = Nothing
        Dim strSaveToLocation As String = ""
        Dim DefaultNamePrimaryOption As String = ""
        Dim DefaultNameSecondaryOption As String = ""
        Dim DefaultNameThirdOption As String = ""
        Dim DefaultNameFourthOption As String = ""
        Dim DefaultNameFifthOption As String = ""
        Dim TextMain As String = ""
        Dim TextSep2 As String = ""
        Dim TextSep3 As String = ""
        Dim TextSep4 As String = ""
        Dim Items As Object = Nothing
        Dim objRdoFolder As Object = Nothing
        Dim strOutputFolder As String = ""
        Dim intItems As Integer = 0
        Dim strMessageClass As String = ""
        On Error GoTo L1
        ' A PST without a session in objRdoSessionCollection raises an error here and goes
        ' straight to the handler.
        objRdoSession = objRdoSessionCollection(strPstFilePath)
        ' Lookup errors are suppressed so that a failed path lookup falls through to the ID
        ' lookup, and a failed ID lookup simply leaves the folder Nothing.
        On Error Resume Next
        objRdoFolder = objRdoSession.GetFolderFromPath(strPstFolderPath)
        If objRdoFolder Is Nothing Then
            objRdoFolder = objRdoSession.GetFolderFromID(strPstFolderEntryID, strPstFolderStoreID)
        End If
        Err.Clear()
        On Error GoTo L1
        If objRdoFolder Is Nothing Then
        Else
            strOutputFolder = strFolderOutputPdf
            ' SQL is passed unchanged to Restrict. An empty string means all items are taken.
            If SQL <> "" Then
                Items = objRdoFolder.Items.Restrict(SQL)
            Else
                Items = objRdoFolder.Items
            End If
            ' Sorting by ReceivedTime in descending order puts the newest items first, so the
            ' evaluation cap below keeps the most recent ones.
            Items.Sort("ReceivedTime", True)
            intNumberOfItems = Items.Count
            If intNumberOfItems > 0 Then
                ' Unregistered evaluation copies are limited to 50 items per folder. With 120
                ' items the count becomes 50, and the loop exits when the counter reaches 51. The
                ' counter also rises for Nothing items, so those count toward the limit.
                If blnEval And (Not blnRegistered) Then
                    If intNumberOfItems > 50 Then
                        intNumberOfItems = 50
                    End If
                End If
                For Each item In Items
                    If BackgroundWorker1.CancellationPending Then
                        e.Cancel = True
                        Exit For
                    Else
                        intItemNo += 1
                        If intItemNo > intNumberOfItems Then Exit For
                        If item Is Nothing Then
                        Else
                            strMessageClass = UCase(item.MessageClass)
                            ' Message classes are compared in upper case as substrings. A class
                            ' containing IPM.APPOINTMENT, IPM.SCHEDULE or IPM.MEETING uses the
                            ' appointment naming settings, one containing IPM.TASK uses the task
                            ' settings, and every other class uses the mail settings.
                            If InStr(strMessageClass, "IPM.APPOINTMENT") > 0 Or InStr(strMessageClass, "IPM.SCHEDULE") > 0 Or InStr(strMessageClass, "IPM.MEETING") > 0 Then
                                DefaultNamePrimaryOption = objGlobalSettings.strDefaultNameAppointment1
                                DefaultNameSecondaryOption = objGlobalSettings.strDefaultNameAppointment2
                                DefaultNameThirdOption = objGlobalSettings.strDefaultNameAppointment3
                                DefaultNameFourthOption = objGlobalSettings.strDefaultNameAppointment4
                                DefaultNameFifthOption = objGlobalSettings.strDefaultNameAppointment5
                                TextMain = objGlobalSettings.strDefaultNameSeparatorAppointment
                                TextSep2 = objGlobalSettings.strDefaultNameSeparatorAppointment2
                                TextSep3 = objGlobalSettings.strDefaultNameSeparatorAppointment3
                                TextSep4 = objGlobalSettings.strDefaultNameSeparatorAppointment4
                            ElseIf (InStr(strMessageClass, "IPM.TASK") > 0) Then
                                DefaultNamePrimaryOption = objGlobalSettings.strDefaultNameTask1
                                DefaultNameSecondaryOption = objGlobalSettings.strDefaultNameTask2
                                DefaultNameThirdOption = objGlobalSettings.strDefaultNameTask3
                                DefaultNameFourthOption = objGlobalSettings.strDefaultNameTask4
                                DefaultNameFifthOption = objGlobalSettings.strDefaultNameTask5
                                TextMain = objGlobalSettings.strDefaultNameSeparatorTask
                                TextSep2 = objGlobalSettings.strDefaultNameSeparatorTask2
                                TextSep3 = objGlobalSettings.strDefaultNameSeparatorTask3
                                TextSep4 = objGlobalSettings.strDefaultNameSeparatorTask4
                            Else
                                DefaultNamePrimaryOption = objGlobalSettings.strDefaultNameMail1
                                DefaultNameSecondaryOption = objGlobalSettings.strDefaultNameMail2
                                DefaultNameThirdOption = objGlobalSettings.strDefaultNameMail3
                                DefaultNameFourthOption = objGlobalSettings.strDefaultNameMail4
                                DefaultNameFifthOption = objGlobalSettings.strDefaultNameMail5
                                TextMain = objGlobalSettings.strDefaultNameSeparatorMail
                                TextSep2 = objGlobalSettings.strDefaultNameSeparatorMail2
                                TextSep3 = objGlobalSettings.strDefaultNameSeparatorMail3
                                TextSep4 = objGlobalSettings.strDefaultNameSeparatorMail4
                            End If
                            ' When no first naming part is configured, the subject is used.
                            If DefaultNamePrimaryOption = "" Then
                                DefaultNamePrimaryOption = "Subject"
                            End If
                            blnItemHasReceivedDate = False
                            strFolderOutputPdfFileName = ""
                            strSaveToLocation = ""
                            strSubject = ""
                            strSuffix = ""
                            ' strAttachmentPrefix is shared module state, and it is cleared before
                            ' each item.
                            strAttachmentPrefix = ""
                            strSubject = GetValidWindowsFileName(item.Subject)
                            strProgress = intItemNo & " of " & intNumberOfItems & " emails converted to MSG. Working on '" & strSubject & "'"
                            Call BackgroundWorker1.ReportProgress(intItemNo, New ControlWithText(strProgress, intNumberOfItems, ControlWithText.eStatusBar.eEmail, "", ""))
                            ' The five naming parts and four separators are combined by
                            ' GetBatchDefaultNameForDocument. An empty result becomes "Untitled -
                            ' " plus three random characters, so every item gets a non-empty name.
                            strNewName = GetBatchDefaultNameForDocument(item, DefaultNamePrimaryOption, DefaultNameSecondaryOption, DefaultNameThirdOption, DefaultNameFourthOption, DefaultNameFifthOption, TextMain, TextSep2, TextSep3, TextSep4)
                            If strNewName = "" Then
                                strNewName = "Untitled - " + GenerateRandomString(3)
                            End If
                            If Not (strNewName = "") Then
                                ' The length is limited before ".msg" is appended, so the
                                ' extension cannot be cut off. When the file already exists,
                                ' GetFileNamePathAfterOverwritePolicy supplies the path to save
                                ' to.
                                strFolderOutputPdfFileName = fncClearEndSlash(strOutputFolder) & "\" & GetValidWindowsFileName(strNewName)
                                strFolderOutputPdfFileName = GetFileName250characters(strFolderOutputPdfFileName)
                                strFolderOutputPdfFileName = strFolderOutputPdfFileName & ".msg"
                                If My.Computer.FileSystem.FileExists(strFolderOutputPdfFileName) Then
                                    strFolderOutputPdfFileName = GetFileNamePathAfterOverwritePolicy(strFolderOutputPdfFileName)
                                End If
                                item.SaveAs(strFolderOutputPdfFileName, 1035)
                            End If
                        End If
                        'release to take care of leaks
                        Call mRedemption.ReleaseCOM(item, True) : item = Nothing
                    End If
                Next
                ' The items collection is released here only when it held items. With a count of
                ' zero, only the reference is dropped at the end.
                Call mRedemption.ReleaseCOM(Items, True) : Items = Nothing
            End If
        End If
        Call mRedemption.ReleaseCOM(objRdoFolder, True)
        objRdoFolder = Nothing
        Items = Nothing
        Exit Sub
L1:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "DocumentProcess.ConvertRdoFolderToPdf")
    End Sub
#End Region
    ''' <summary>
    ''' Saves the individually selected items in colItems as .msg files directly in
    ''' strPdfDestinationFolder, with no sub-folders. Each item is fetched from the session
    ''' registered for strCurrentPstPath and named by the same per-type rules as
    ''' ConvertRdoFolderToPdf. Here the evaluation cap of 50 applies to the whole selection, not to
    ''' each folder.
    ''' </summary>
    Public Sub ProcesEmailsToPdfs(ByRef BackgroundWorker1 As System.ComponentModel.BackgroundWorker, ByRef e As System.ComponentModel.DoWorkEventArgs)
        If objGlobalSettings Is Nothing Then Exit Sub
        Dim intItemNo As Integer = 0
        Dim intNumberOfItems As Integer = 0
        Dim strPdf As String = ""
        Dim strProgress As String = ""
        Dim strSubject As String = ""
        Dim strSender As String = ""
        Dim strDateConverted As String = ""
        Dim strSuffix As String = ""
        Dim blnItemHasReceivedDate As Boolean = False
        Dim strFolderOutputPdfFileName As String = ""
        Dim blnContinue As Boolean = True
        Dim strSignature As String = ""
        Dim strNewName As String = ""
        Dim strSaveToLocation As String = ""
        Dim DefaultNamePrimaryOption As String = ""
        Dim DefaultNameSecondaryOption As String = ""
        Dim DefaultNameThirdOption As String = ""
        Dim DefaultNameFourthOption As String = ""
        Dim DefaultNameFifthOption As String = ""
        Dim TextMain As String = ""
        Dim TextSep2 As String = ""
        Dim TextSep3 As String = ""
        Dim TextSep4 As String = ""
        Dim strEntryID As String = ""
        Dim strStoreID As String = ""
        Dim objItem As Object = Nothing
        Dim dicItemsStoreIDs As Dictionary(Of String, String)
        Dim intNoOfItems As Integer = 0
        Dim strMessageClass As String = ""
        Dim strEntryIdOrMailPath As String = ""
        On Error GoTo L1
        dicItemsStoreIDs = New Dictionary(Of String, String)
        ' This local refers to the same dictionary as colItems, so the Clear at the end also
        ' empties the shared selection.
        dicItemsStoreIDs = colItems
        intNoOfItems = dicItemsStoreIDs.Count
        If blnEval And (Not blnRegistered) Then
            If intNoOfItems > 50 Then
                intNoOfItems = 50
            End If
        End If
        If intNoOfItems > 0 Then
            ' When strCurrentPstPath has no session, objRdoSession keeps whatever session was set
            ' last.
            If objRdoSessionCollection.Contains(strCurrentPstPath) Then
                objRdoSession = objRdoSessionCollection(strCurrentPstPath)
            End If
            For Each strEntryID In dicItemsStoreIDs.Keys
                If BackgroundWorker1.CancellationPending Then
                    e.Cancel = True
                    Exit For
                Else
                    intItemNo += 1
                    If intItemNo > intNoOfItems Then Exit For
                    strEntryIdOrMailPath = dicItemsStoreIDs(strEntryID)
                    On Error Resume Next
                    ' The key is the entry ID, and the value is the second argument. A failed
                    ' lookup leaves objItem Nothing, because it was reset after the previous item,
                    ' so that item is skipped while its number still counts toward the cap.
                    objItem = objRdoSession.GetMessageFromID(strEntryID, strEntryIdOrMailPath)
                    Err.Clear()
                    If objItem Is Nothing Then
                    Else
                        On Error GoTo L1
                        strMessageClass = UCase(objItem.MessageClass)
                        If InStr(strMessageClass, "IPM.APPOINTMENT") > 0 Or InStr(strMessageClass, "IPM.SCHEDULE") > 0 Or InStr(strMessageClass, "IPM.MEETING") > 0 Then
                            DefaultNamePrimaryOption = objGlobalSettings.strDefaultNameAppointment1
                            DefaultNameSecondaryOption = objGlobalSettings.strDefaultNameAppointment2
                            DefaultNameThirdOption = objGlobalSettings.strDefaultNameAppointment3
                            DefaultNameFourthOption = objGlobalSettings.strDefaultNameAppointment4
                            DefaultNameFifthOption = objGlobalSettings.strDefaultNameAppointment5
                            TextMain = objGlobalSettings.strDefaultNameSeparatorAppointment
                            TextSep2 = objGlobalSettings.strDefaultNameSeparatorAppointment2
                            TextSep3 = objGlobalSettings.strDefaultNameSeparatorAppointment3
                            TextSep4 = objGlobalSettings.strDefaultNameSeparatorAppointment4
                        ElseIf InStr(strMessageClass, "IPM.TASK") > 0 Then
                            DefaultNamePrimaryOption = objGlobalSettings.strDefaultNameTask1
                            DefaultNameSecondaryOption = objGlobalSettings.strDefaultNameTask2
                            DefaultNameThirdOption = objGlobalSettings.strDefaultNameTask3
                            DefaultNameFourthOption = objGlobalSettings.strDefaultNameTask4
                            DefaultNameFifthOption = objGlobalSettings.strDefaultNameTask5
                            TextMain = objGlobalSettings.strDefaultNameSeparatorTask
                            TextSep2 = objGlobalSettings.strDefaultNameSeparatorTask2
                            TextSep3 = objGlobalSettings.strDefaultNameSeparatorTask3
                            TextSep4 = objGlobalSettings.strDefaultNameSeparatorTask4
                        Else
                            DefaultNamePrimaryOption = objGlobalSettings.strDefaultNameMail1
                            DefaultNameSecondaryOption = objGlobalSettings.strDefaultNameMail2
                            DefaultNameThirdOption = objGlobalSettings.strDefaultNameMail3
                            DefaultNameFourthOption = objGlobalSettings.strDefaultNameMail4
                            DefaultNameFifthOption = objGlobalSettings.strDefaultNameMail5
                            TextMain = objGlobalSettings.strDefaultNameSeparatorMail
                            TextSep2 = objGlobalSettings.strDefaultNameSeparatorMail2
                            TextSep3 = objGlobalSettings.strDefaultNameSeparatorMail3
                            TextSep4 = objGlobalSettings.strDefaultNameSeparatorMail4
                        End If
                        If DefaultNamePrimaryOption = "" Then
                            DefaultNamePrimaryOption = "Subject"
                        End If
                        blnItemHasReceivedDate = False
                        strFolderOutputPdfFileName = ""
                        strSaveToLocation = ""
                        strSubject = ""
                        strSuffix = ""
                        strAttachmentPrefix = ""
                        strSubject = GetValidWindowsFileName(objItem.Subject)
                        strProgress = "Emails : " & intItemNo & " of " & intNoOfItems
                        ' This progress report counts the whole selection and passes the item's
                        ' subject separately for display.
                        Call BackgroundWorker1.ReportProgress(intItemNo, New ControlWithText(strProgress, intNoOfItems, ControlWithText.eStatusBar.eEmail, "Converting to MSG ...", strSubject))
                        strNewName = GetBatchDefaultNameForDocument(objItem, DefaultNamePrimaryOption, DefaultNameSecondaryOption, DefaultNameThirdOption, DefaultNameFourthOption, DefaultNameFifthOption, TextMain, TextSep2, TextSep3, TextSep4)
                        If strNewName = "" Then
                            strNewName = "Untitled - " + GenerateRandomString(3)
                        End If
                        If Not (strNewName = "") Then
                            strFolderOutputPdfFileName = fncClearEndSlash(strPdfDestinationFolder) & "\" & GetValidWindowsFileName(strNewName)
                            strFolderOutputPdfFileName = GetFileName250characters(strFolderOutputPdfFileName)
                            strFolderOutputPdfFileName = strFolderOutputPdfFileName & ".msg"
                            If My.Computer.FileSystem.FileExists(strFolderOutputPdfFileName) Then
                                strFolderOutputPdfFileName = GetFileNamePathAfterOverwritePolicy(strFolderOutputPdfFileName)
                            End If
                            objItem.SaveAs(strFolderOutputPdfFileName, 1035)
                        End If
                    End If
                    Call mRedemption.ReleaseCOM(objItem, True) : objItem = Nothing
                End If
            Next
        End If
        'clear values
        dicItemsStoreIDs.Clear() : dicItemsStoreIDs = Nothing
        Exit Sub
L1:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "DocumentProcess.ProcesEmailsToPdfs")
    End Sub
    ''' <summary>
    ''' Tags are split on "|", and each Get...FromTag function reads one index: 0 for
    ''' GetPstFilePathFromTag up to 4 here. A tag without a pipe returns Nothing. A tag with fewer
    ''' than five parts raises an index error, which the handler reports, and the function then
    ''' returns Nothing.
    ''' </summary>
    Public Function GetPstFolderEntryIDFromTag(ByVal strTag As String) As String
        On Error GoTo L0
        Dim arrTag() As String = Split(strTag, "|")
        If arrTag.Count > 1 Then
            GetPstFolderEntryIDFromTag = arrTag(4)
        End If
        Exit Function
L0:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "FileToPDFMain.GetPstFolderEntryIDFromTag")
    End Function
    ''' <summary>
    ''' Returns index 3 of the tag, with the same handling of short tags as
    ''' GetPstFolderEntryIDFromTag.
    ''' </summary>
    Public Function GetPstFolderStoreIDFromTag(ByVal strTag As String) As String
        On Error GoTo L0
        Dim arrTag() As String = Split(strTag, "|")
        If arrTag.Count > 1 Then
            GetPstFolderStoreIDFromTag = arrTag(3)
        End If
        Exit Function
L0:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "FileToPDFMain.GetPstFolderStoreIDFromTag")
    End Function
    ''' <summary>
    ''' Returns index 2 of the tag. A tag with fewer than three parts is reported by the handler and
    ''' gives Nothing.
    ''' </summary>
    Public Function GetPstFolderPathFromTag(ByVal strTag As String) As String
        On Error GoTo L0
        Dim arrTag() As String = Split(strTag, "|")
        If arrTag.Count > 1 Then
            GetPstFolderPathFromTag = arrTag(2)
        End If
        Exit Function
L0:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "FileToPDFMain.GetFolderPathFromTag")
    End Function
    ''' <summary>
    ''' Returns index 1 of the tag. Any tag containing a pipe has this index, so only a pipe-less
    ''' tag gives Nothing.
    ''' </summary>
    Public Function GetPstFolderNameFromTag(ByVal strTag As String) As String
        On Error GoTo L0
        Dim arrTag() As String = Split(strTag, "|")
        If arrTag.Count > 1 Then
            GetPstFolderNameFromTag = arrTag(1)
        End If
        Exit Function
L0:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "FileToPDFMain.GetPstFolderNameFromTag")
    End Function
    ''' <summary>
    ''' Returns index 0 of the tag, but only when the tag contains at least one pipe; a plain path
    ''' with no pipe gives Nothing.
    ''' </summary>
    Public Function GetPstFilePathFromTag(ByVal strTag As String) As String
        On Error GoTo L0
        Dim arrTag() As String = Split(strTag, "|")
        If arrTag.Count > 1 Then
            GetPstFilePathFromTag = arrTag(0)
        End If
        Exit Function
L0:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "FileToPDFMain.GetPstFilePathFromTag")
    End Function
    ''' <summary>
    ''' Opens the settings dialog modally on the tab given by intTab and returns once it closes.
    ''' </summary>
    Public Sub subShowSettings(ByVal intTab As Integer)
        On Error GoTo L0
        Dim objWelcome As New fSettings
        objWelcome.intTab = intTab
        Call objWelcome.ShowDialog()
        objWelcome = Nothing
        Exit Sub
L0:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "FileOI.subShowSettings")
    End Sub
    ''' <summary>
    ''' Opens PstToMsgManual.pdf from the application folder through ExecuteShell. When the file is
    ''' missing, nothing happens and no message is shown.
    ''' </summary>
    Public Sub OpenHelpPDFFile()
        On Error GoTo L0
        Dim strFilePath As String = ""
        strFilePath = fncClearEndSlash(GetAppFolderPath()) & "\" & "PstToMsgManual.pdf"
        If My.Computer.FileSystem.FileExists(strFilePath) Then
            ExecuteShell(strFilePath)
        End If
        Exit Sub
L0:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "Toolbar.cmdHelpTopics.Click")
    End Sub
End Module
