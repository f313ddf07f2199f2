' Starts the viewer, runs the PST conversion jobs and tears down shared state at exit. Main
' relaunches the app as a separate process when the process is 64-bit but Outlook is not;
' otherwise it loads settings, checks the license, shows fMain modally and then calls subEnd. The
' shared dictionaries link the steps: colFoldersCollection maps a PST key to its selected folders,
' and colPSTs maps the same key to the PST file name. Those folders each carry a pipe-delimited
' tag that the GetPst…FromTag helpers split apart. The Process… routines run on a
' BackgroundWorker, report progress, check for cancellation and hand each folder to a
' ConvertRdoFolderTo… routine.
Option Explicit On
Option Infer Off
Imports System.ComponentModel
Partial Public Module mMain
    ''' <summary>
    ''' Set to Nothing by subEnd, so it cannot be used again after shutdown unless it is created
    ''' anew.
    ''' </summary>
    Public colItems As New Generic.Dictionary(Of String, String)
    ''' <summary>
    ''' Maps the same keys used in colFoldersCollection to a PST file name that contains ".pst".
    ''' ProcessPstToMsgs reads it to rebuild folder paths and expects every key in
    ''' colFoldersCollection to be present here.
    ''' </summary>
    Public colPSTs As New Generic.Dictionary(Of String, String)
    Public enFilterData As New structFilterData

    ''' <summary>
    ''' Two-level map: PST key, then MAPI folder path, then that folder's pipe-delimited tag. It has
    ''' no initializer, so ProcessPstToMsgs fails into its error handler if this is still Nothing
    ''' when it runs.
    ''' </summary>
    Public colFoldersCollection As Generic.Dictionary(Of String, Generic.Dictionary(Of String, String))

    ''' <summary>
    ''' Holds the main form only while Main's ShowDialog call is running. It is Nothing before and
    ''' after.
    ''' </summary>
    Public frmMain As fMain = Nothing
    ''' <summary>
    ''' Not created here. subEnd only drops the reference to it.
    ''' </summary>
    Public frmOutlookAlert As fProgress = Nothing

    ''' <summary>
    ''' Runs once at shutdown, at the end of Main. Each shared dictionary is cleared and set to
    ''' Nothing, each RDO session in objRdoSessionCollection is released through ReleaseCOM before
    ''' subShutdownRdoSession runs, and objUISettings is dropped only when colFoldersCollection was
    ''' set. If any step raises an error, the handler reports it and the remaining cleanup steps are
    ''' skipped.
    ''' </summary>
    Public Sub subEnd()
10:     On Error GoTo eh

20:     ClearDeleteCacheFolders()

30:     frmMain = Nothing
40:     frmOutlookAlert = Nothing

50:     If colItems IsNot Nothing Then
60:         colItems.Clear()
70:         colItems = Nothing
80:     End If

90:     If colPSTs IsNot Nothing Then
100:        colPSTs.Clear()
110:        colPSTs = Nothing
120:    End If

130:    If colFoldersCollection IsNot Nothing Then
140:        colFoldersCollection.Clear()
150:        colFoldersCollection = Nothing
160:        objUISettings = Nothing
170:    End If

180:    RedemptionLoaded = Nothing
190:    If objRdoSessionCollection IsNot Nothing Then
200:        For Each objRdoSession As Object In objRdoSessionCollection
210:            ReleaseCOM(objRdoSession, True)
220:            objRdoSession = Nothing
230:        Next
240:    End If
250:    subShutdownRdoSession()

260:    objRdoSession = Nothing

270:    Exit Sub
' A failure here is reported through the global handler. Cleanup stops at the step that failed.
eh:
280:    subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "mMain.subEnd")
    End Sub

    'The main entry point for the application.
    <STAThread()> _
    Public Sub Main()
10:     On Error GoTo eh

        'For PDF, Word doc, RTF TX, Excel files. Word and Excel can be any file types including embedded images. But Redemption only supports Doc,Dot,Docx,Docm,Dotx,Dotm,Rtf,Xls,Xlsx,Xlsm,Txt,Xml,*htm,*html,*mht,*mhtml
20:     Call GemBox.Email.ComponentInfo.SetLicense("YOUR-GEMBOX-LICENSE-KEY")
        'For Word doc, RTF, TXT, Excel files and any file type. Word and Excel can be any file types including embedded images. But Redemption only supports Doc,Dot,Docx,Docm,Dotx,Dotm,Rtf,Xls,Xlsx,Xlsm,Txt,Xml,*htm,*html,*mht,*mhtml
30:     Call GemBox.Document.ComponentInfo.SetLicense("YOUR-GEMBOX-LICENSE-KEY")
40:     Call GemBox.Pdf.ComponentInfo.SetLicense("YOUR-GEMBOX-LICENSE-KEY")

50:     Application.EnableVisualStyles()

60:     Bit64App = IsCurrentAppRunningIn64Bit()
        ' Only the pair "64-bit process, Outlook not 64-bit" takes the relaunch branch. In every
        ' other combination the app continues in this process, with the UI and license checks.
        Bit64Office = IsOutlook64Bit()

        'Auto launch check
80:     Dim strCommand As String = ""
90:     strCommand = Command()

100:    If Bit64App = True And Bit64Office = False Then
            'This app is 64bit but Office is 32bit so rerun this app in 32bit
110:        Call Run32bitApp(strCommand)
120:    Else
130:        objGlobalSettings = New cSettings
140:        Call objGlobalSettings.ReadSettings()

150:        objUISettings = New cUISettings
160:        Call objUISettings.ReadUICommon()

170:        If objGlobalSettings.strLicenseXML = "" Then
                'Mark the trialware usage count
180:            Call subMarkItem(False)
190:        End If
200:        Call subGetLicense()

210:        frmMain = New fMain
220:        Call frmMain.ShowDialog()
230:        frmMain = Nothing
260:    End If

270:    subEnd()


280:    Exit Sub
' Main's calls to subEnd come after its last step, so an error raised anywhere in Main jumps here
' and subEnd is skipped.
eh:
290:    subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "mMain.Main")
    End Sub

    ''' <summary>
    ''' Starts a second copy of this program as a separate process with the same command line,
    ''' through the shell. If the first start fails with error number 5, the handler sets
    ''' strRunAsAdmin and jumps back to RunAs32bitExecutable to try once more with the "runas" verb.
    ''' A second failure, or any other error, is reported with the target path and whether that file
    ''' exists.
    ''' </summary>
    Private Sub Run32bitApp(ByVal strCommand As String)
10:     On Error GoTo eh

20:     Dim strAppPath As String = ""
30:     Dim strRunAsAdmin As Boolean = False

40:     Dim strAppFolder As String = ""
        ' The executable is expected in the application folder. That folder goes through
        ' fncClearEndSlash, then one backslash and the fixed file name are added.
        strAppFolder = GetAppFolderPath()
50:     strAppPath = fncClearEndSlash(strAppFolder) & "\" & "PeldeNor.PstViewer.exe"

' The handler's retry jumps back here. A new Process object is built each time, and strRunAsAdmin
' decides whether the "runas" verb is set.
RunAs32bitExecutable:
60:     Dim procCheckUpdate As New Process
70:     procCheckUpdate.StartInfo.FileName = strAppPath
80:     procCheckUpdate.StartInfo.WindowStyle = ProcessWindowStyle.Normal

        ' The caller's raw command line is passed on unchanged, so the relaunched copy gets the
        ' same arguments.
        procCheckUpdate.StartInfo.Arguments = strCommand
90:     procCheckUpdate.StartInfo.WorkingDirectory = System.IO.Path.GetDirectoryName(strAppPath)
100:    procCheckUpdate.StartInfo.UseShellExecute = True
110:    If strRunAsAdmin Then
120:        procCheckUpdate.StartInfo.Verb = "runas"
130:    End If
140:    procCheckUpdate.StartInfo.RedirectStandardError = False
150:    procCheckUpdate.StartInfo.RedirectStandardOutput = False
160:    procCheckUpdate.Start()

170:    Exit Sub
' The retry happens at most once, because strRunAsAdmin is already True on the second pass. After
' that, the error falls through to the global handler.
eh:
180:    If Err.Number = 5 And strRunAsAdmin = False Then
190:        Err.Clear()
200:        strRunAsAdmin = True
210:        GoTo RunAs32bitExecutable
220:    End If
230:    subGlobalErrorHandler(Err.Description & vbCrLf & "Path:" & strAppPath & vbCrLf & My.Computer.FileSystem.FileExists(strAppPath), Err.Number, Erl(), "FileModule.subExecuteProcess")
    End Sub

#Region "Get PST Data"
    ''' <summary>
    ''' Every tag in this region has the form "pstFilePath|folderName|folderPath|storeID|entryID".
    ''' This function returns field 4. If the tag splits into one piece or none, nothing is assigned
    ''' and the function returns Nothing. If the tag has more than one field but fewer than five,
    ''' the array index raises an error that is reported by the handler.
    ''' </summary>
    Public Function GetPstFolderEntryIDFromTag(ByVal strTag As String) As String
10:     On Error GoTo eh
20:     Dim objTagarr() As String = Split(strTag, "|")
30:     If objTagarr.Count > 1 Then
40:         GetPstFolderEntryIDFromTag = objTagarr(4)
50:     End If

60:     Exit Function
' After an error is reported here, the function still returns Nothing to its caller.
eh:
70:     subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "FileToPDFMain.GetPstFolderEntryIDFromTag")
    End Function

    ''' <summary>
    ''' Returns field 3 of the pipe-delimited tag. ProcessPstToMsgs calls it for each folder tag.
    ''' </summary>
    Public Function GetPstFolderStoreIDFromTag(ByVal strTag As String) As String
10:     On Error GoTo eh
20:     Dim objTagarr() As String = Split(strTag, "|")
30:     If objTagarr.Count > 1 Then
40:         GetPstFolderStoreIDFromTag = objTagarr(3)
50:     End If

60:     Exit Function
' The caller receives Nothing after this handler runs.
eh:
70:     subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "FileToPDFMain.GetPstFolderStoreIDFromTag")
    End Function

    ''' <summary>
    ''' Returns field 2 of the tag. For the tag "a.pst|Inbox|\\a\Inbox|S|E", the split gives five
    ''' parts and the result is "\\a\Inbox".
    ''' </summary>
    Public Function GetPstFolderPathFromTag(ByVal strTag As String) As String
10:     On Error GoTo eh
20:     Dim objTagarr() As String = Split(strTag, "|")
30:     If objTagarr.Count > 1 Then
40:         GetPstFolderPathFromTag = objTagarr(2)
50:     End If

60:     Exit Function
eh:
70:     subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "FileToPDFMain.GetFolderPathFromTag")
    End Function

    ''' <summary>
    ''' Returns field 1 of the tag. With the tag from the example above, the result is "Inbox".
    ''' </summary>
    Public Function GetPstFolderNameFromTag(ByVal strTag As String) As String
10:     On Error GoTo eh
20:     Dim objTagarr() As String = Split(strTag, "|")
30:     If objTagarr.Count > 1 Then
40:         GetPstFolderNameFromTag = objTagarr(1)
50:     End If

60:     Exit Function
eh:
70:     subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "FileToPDFMain.GetPstFolderNameFromTag")
    End Function

    ''' <summary>
    ''' Returns field 0 of the tag. This is the only field that exists in a tag with no pipe, yet
    ''' such a tag returns Nothing, because the function requires more than one field.
    ''' </summary>
    Public Function GetPstFilePathFromTag(ByVal strTag As String) As String
10:     On Error GoTo eh
20:     Dim objTagarr() As String = Split(strTag, "|")
30:     If objTagarr.Count > 1 Then
40:         GetPstFilePathFromTag = objTagarr(0)
50:     End If

60:     Exit Function
eh:
70:     subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "FileToPDFMain.GetPstFilePathFromTag")
    End Function
#End Region

#Region "File format"
    ''' <summary>
    ''' Batch export that walks every PST key and every selected folder in colFoldersCollection,
    ''' building a nested output folder under strPdfDestinationFolder for each folder before calling
    ''' ConvertRdoFolderToMsgs. Cancellation is checked before each PST, before each folder and
    ''' after each conversion. The folder path is rewritten from the PST name without its extension
    ''' to the name with it. For example, if colPSTs holds "Archive.pst" and the folder path is
    ''' "\\Archive\Inbox", the path becomes "\\Archive.pst\Inbox". The rewritten path is used only
    ''' to build the output folder, while the original path goes to the converter.
    ''' </summary>
    Public Sub ProcessPstToMsgs(ByRef BackgroundWorker1 As System.ComponentModel.BackgroundWorker, ByRef e As System.ComponentModel.DoWorkEventArgs, Optional ByVal SQL As String = "")
10:     On Error GoTo eh

20:     Dim TagItem As String
30:     Dim strPSTFilePath As String = ""
40:     Dim strFolderName As String = ""
50:     Dim strFolderStoreID As String = ""
60:     Dim strOriginalPstName As String = "" 'Keep a copy of original name because variable strPSTFilePath becomes another name
70:     Dim strFolderPath As String = ""
80:     Dim strFinalPDFFolder As String = ""
90:     Dim strProgressMsg2 As String = ""
100:    Dim intLoop As Integer = 0
230:    Dim strPSTFolderGUID As String = ""
240:    Dim strPSTFolderpath As String = ""

280:    Dim strCurrentPstMsg As String = ""
290:    Dim intPstFolderCount As Integer = 0
300:    Dim colFolders As Generic.Dictionary(Of String, String) = Nothing
310:    Dim intCurrentPstCount As Integer = 0

320:    For Each strPSTFolderGUID In colFoldersCollection.Keys
330:        If BackgroundWorker1.CancellationPending Then
340:            e.Cancel = True
350:            Exit For
360:        End If

370:        intCurrentPstCount += 1
380:        strCurrentPstMsg = "(" & intCurrentPstCount & " of " & colFoldersCollection.Count & ") Processing " & fncGetFileName(strPSTFolderGUID) & " ..."

390:        colFolders = colFoldersCollection.Item(strPSTFolderGUID)

400:        intLoop = 0
410:        intPstFolderCount = 0
420:        For Each strPSTFolderpath In colFolders.Keys
430:            intPstFolderCount = colFolders.Count

440:            If BackgroundWorker1.CancellationPending Then
450:                e.Cancel = True
460:                Exit For
470:            End If

480:            intLoop += 1
490:            TagItem = colFolders.Item(strPSTFolderpath)

500:            strFolderName = GetPstFolderNameFromTag(TagItem)
510:            strFolderStoreID = GetPstFolderStoreIDFromTag(TagItem)

520:            strPSTFilePath = colPSTs.Item(strPSTFolderGUID)
530:            strOriginalPstName = Replace(strPSTFilePath, ".pst", "")

540:            strFolderPath = Replace(strPSTFolderpath, Chr(92) & Chr(92) & strOriginalPstName & Chr(92), Chr(92) & Chr(92) & strPSTFilePath & Chr(92))

                'Create nested output folders
550:            strFinalPDFFolder = CreateFileFolderBasedOnMapiFolderPath(strFolderPath, fncClearEndSlash(strPdfDestinationFolder))

560:            strProgressMsg2 = intLoop & " of " & intPstFolderCount & " folders. Working on " & strPSTFolderpath
570:            BackgroundWorker1.ReportProgress(intLoop, New ControlWithText(strProgressMsg2, intPstFolderCount, ControlWithText.eStatusBar.eFolder, strCurrentPstMsg, "")) 'Don't report percentage

630:            Call ConvertRdoFolderToMsgs(SQL, BackgroundWorker1, e, strFinalPDFFolder, strPSTFolderpath, strPSTFolderGUID)

640:            If BackgroundWorker1.CancellationPending Then
                    ' This only leaves the folder loop. The outer loop then sees
                    ' CancellationPending at its next check, sets e.Cancel and stops.
                    Exit For
650:            End If
660:        Next
680:    Next

690:    Exit Sub
' Any error ends the whole batch at once, including folders not yet visited.
eh:
700:    subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "mMain.ProcessPstToPdf")
    End Sub

    ''' <summary>
    ''' Exports a single folder chosen in the UI, read from the ChosenPst… globals, to PDF. When
    ''' either the PST file path or the folder path is empty, it returns without reporting progress
    ''' or calling a converter. Otherwise it reports one step as "1 of 1" and calls
    ''' ConvertRdoFolderToPdfs, with strPdfDestinationFolder as the output folder.
    ''' </summary>
    Public Sub ProcessFolderToPdf(ByRef BackgroundWorker1 As System.ComponentModel.BackgroundWorker, ByRef e As System.ComponentModel.DoWorkEventArgs, Optional ByVal SQL As String = "")
10:     On Error GoTo eh

20:     Dim strPSTFilePath As String = ChosenPstFilePath
30:     Dim strPSTFolderPath As String = ChosenPstFolderPath
40:     Dim strPSTFolderStoreID As String = ChosenPstFolderStoreID
50:     Dim strPSTFolderEntryID As String = ChosenPstFolderEntryID

60:     If strPSTFilePath <> "" And strPSTFolderPath <> "" Then
70:         Dim strProgressMsg As String = ""
80:         Dim strCurrentPstMsg As String = ""

90:         strProgressMsg = "Converting PST folder (" & strPSTFolderPath & ") to PDF ...."
100:        strCurrentPstMsg = "Processing PST (1 of 1) ... " & fncGetFileName(strPSTFilePath) & " ..."

110:        BackgroundWorker1.ReportProgress(1, New ControlWithText(strProgressMsg, 1, ControlWithText.eStatusBar.eFolder, strCurrentPstMsg, ""))
120:        Call ConvertRdoFolderToPdfs(SQL, BackgroundWorker1, e, strPdfDestinationFolder, strPSTFolderPath, strPSTFilePath) 'Convert to PDFs in RDO
130:    End If

140:    Exit Sub
' Errors from the converter call land here, since it runs inside this routine's error scope.
eh:
150:    subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "mMain.ProcessFolderToPdf")
    End Sub

    ''' <summary>
    ''' Exports the same chosen folder as MSG files. Unlike the batch path, no nested folder is
    ''' built here: ConvertRdoFolderToMsgs receives strPdfDestinationFolder directly, and the last
    ''' argument is the PST file path rather than a colFoldersCollection key.
    ''' </summary>
    Public Sub ProcessFolderToMsg(ByRef BackgroundWorker1 As System.ComponentModel.BackgroundWorker, ByRef e As System.ComponentModel.DoWorkEventArgs, Optional ByVal SQL As String = "")
10:     On Error GoTo eh

20:     Dim strPSTFilePath As String = ChosenPstFilePath
30:     Dim strPSTFolderPath As String = ChosenPstFolderPath
40:     Dim strPSTFolderStoreID As String = ChosenPstFolderStoreID
50:     Dim strPSTFolderEntryID As String = ChosenPstFolderEntryID

60:     If strPSTFilePath <> "" And strPSTFolderPath <> "" Then
70:         Dim strProgressMsg As String = ""
80:         Dim strCurrentPstMsg As String = ""

90:         strProgressMsg = "Converting PST folder (" & strPSTFolderPath & ") to MSG ...."
100:        strCurrentPstMsg = "Processing PST (1 of 1) ... " & fncGetFileName(strPSTFilePath) & " ..."

110:        BackgroundWorker1.ReportProgress(1, New ControlWithText(strProgressMsg, 1, ControlWithText.eStatusBar.eFolder, strCurrentPstMsg, ""))
120:        Call ConvertRdoFolderToMsgs(SQL, BackgroundWorker1, e, strPdfDestinationFolder, strPSTFolderPath, strPSTFilePath)
130:    End If

140:    Exit Sub
' The BackgroundWorker is not told of the error. It only sees the routine return.
eh:
150:    subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "mMain.ProcessFolderToMsg")
    End Sub

    ''' <summary>
    ''' Exports the chosen folder as EML files through ConvertRdoFolderToEmls. It has the same
    ''' empty-path guard and single progress report as the other single-folder routines.
    ''' </summary>
    Public Sub ProcessFolderToEml(ByRef BackgroundWorker1 As System.ComponentModel.BackgroundWorker, ByRef e As System.ComponentModel.DoWorkEventArgs, Optional ByVal SQL As String = "")
10:     On Error GoTo eh

20:     Dim strPSTFilePath As String = ChosenPstFilePath
30:     Dim strPSTFolderPath As String = ChosenPstFolderPath
40:     Dim strPSTFolderStoreID As String = ChosenPstFolderStoreID
50:     Dim strPSTFolderEntryID As String = ChosenPstFolderEntryID

60:     If strPSTFilePath <> "" And strPSTFolderPath <> "" Then
70:         Dim strProgressMsg As String = ""
80:         Dim strCurrentPstMsg As String = ""

90:         strProgressMsg = "Converting PST folder (" & strPSTFolderPath & ") to EML ...."
100:        strCurrentPstMsg = "Processing PST (1 of 1) ... " & fncGetFileName(strPSTFilePath) & " ..."

110:        BackgroundWorker1.ReportProgress(1, New ControlWithText(strProgressMsg, 1, ControlWithText.eStatusBar.eFolder, strCurrentPstMsg, ""))
120:        Call ConvertRdoFolderToEmls(SQL, BackgroundWorker1, e, strPdfDestinationFolder, strPSTFolderPath, strPSTFilePath)
130:    End If

140:    Exit Sub
' Errors are reported under this routine's own name, so a failure can be traced to the EML path.
eh:
150:    subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "mMain.ProcessFolderToEml")
    End Sub

    ''' <summary>
    ''' Exports the chosen folder through ConvertRdoFolderToMboxs. The status text names MBOX, and
    ''' the output goes to strPdfDestinationFolder.
    ''' </summary>
    Public Sub ProcessFolderToMbox(ByRef BackgroundWorker1 As System.ComponentModel.BackgroundWorker, ByRef e As System.ComponentModel.DoWorkEventArgs, Optional ByVal SQL As String = "")
10:     On Error GoTo eh

20:     Dim strPSTFilePath As String = ChosenPstFilePath
30:     Dim strPSTFolderPath As String = ChosenPstFolderPath
40:     Dim strPSTFolderStoreID As String = ChosenPstFolderStoreID
50:     Dim strPSTFolderEntryID As String = ChosenPstFolderEntryID

60:     If strPSTFilePath <> "" And strPSTFolderPath <> "" Then
70:         Dim strProgressMsg As String = ""
80:         Dim strCurrentPstMsg As String = ""

90:         strProgressMsg = "Converting PST folder (" & strPSTFolderPath & ") to MBOX ...."
100:        strCurrentPstMsg = "Processing PST (1 of 1) ... " & fncGetFileName(strPSTFilePath) & " ..."

110:        BackgroundWorker1.ReportProgress(1, New ControlWithText(strProgressMsg, 1, ControlWithText.eStatusBar.eFolder, strCurrentPstMsg, ""))
120:        Call ConvertRdoFolderToMboxs(SQL, BackgroundWorker1, e, strPdfDestinationFolder, strPSTFolderPath, strPSTFilePath)
130:    End If

140:    Exit Sub
' The handler reports the error and returns. Any partial output already written is left in place.
eh:
150:    subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "mMain.ProcessFolderToMbox")
    End Sub

    ''' <summary>
    ''' Exports the chosen folder through ConvertRdoFolderToMhtmls. Both path globals must be
    ''' non-empty before anything is reported.
    ''' </summary>
    Public Sub ProcessFolderToMhtml(ByRef BackgroundWorker1 As System.ComponentModel.BackgroundWorker, ByRef e As System.ComponentModel.DoWorkEventArgs, Optional ByVal SQL As String = "")
10:     On Error GoTo eh

20:     Dim strPSTFilePath As String = ChosenPstFilePath
30:     Dim strPSTFolderPath As String = ChosenPstFolderPath
40:     Dim strPSTFolderStoreID As String = ChosenPstFolderStoreID
50:     Dim strPSTFolderEntryID As String = ChosenPstFolderEntryID

60:     If strPSTFilePath <> "" And strPSTFolderPath <> "" Then
70:         Dim strProgressMsg As String = ""
80:         Dim strCurrentPstMsg As String = ""

90:         strProgressMsg = "Converting PST folder (" & strPSTFolderPath & ") to MHTML ...."
100:        strCurrentPstMsg = "Processing PST (1 of 1) ... " & fncGetFileName(strPSTFilePath) & " ..."

110:        BackgroundWorker1.ReportProgress(1, New ControlWithText(strProgressMsg, 1, ControlWithText.eStatusBar.eFolder, strCurrentPstMsg, ""))
120:        Call ConvertRdoFolderToMhtmls(SQL, BackgroundWorker1, e, strPdfDestinationFolder, strPSTFolderPath, strPSTFilePath)
130:    End If

140:    Exit Sub
' Errors from the progress report or the converter call are reported here.
eh:
150:    subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "mMain.ProcessFolderToMhtml")
    End Sub

    ''' <summary>
    ''' Exports the chosen folder through ConvertRdoFolderToHtmls. Progress is fixed at step 1 with
    ''' a total of 1, because only one folder is handled.
    ''' </summary>
    Public Sub ProcessFolderTohtml(ByRef BackgroundWorker1 As System.ComponentModel.BackgroundWorker, ByRef e As System.ComponentModel.DoWorkEventArgs, Optional ByVal SQL As String = "")
10:     On Error GoTo eh

20:     Dim strPSTFilePath As String = ChosenPstFilePath
30:     Dim strPSTFolderPath As String = ChosenPstFolderPath
40:     Dim strPSTFolderStoreID As String = ChosenPstFolderStoreID
50:     Dim strPSTFolderEntryID As String = ChosenPstFolderEntryID

60:     If strPSTFilePath <> "" And strPSTFolderPath <> "" Then
70:         Dim strProgressMsg As String = ""
80:         Dim strCurrentPstMsg As String = ""

90:         strProgressMsg = "Converting PST folder (" & strPSTFolderPath & ") to HTML ...."
100:        strCurrentPstMsg = "Processing PST (1 of 1) ... " & fncGetFileName(strPSTFilePath) & " ..."

110:        BackgroundWorker1.ReportProgress(1, New ControlWithText(strProgressMsg, 1, ControlWithText.eStatusBar.eFolder, strCurrentPstMsg, ""))
120:        Call ConvertRdoFolderToHtmls(SQL, BackgroundWorker1, e, strPdfDestinationFolder, strPSTFolderPath, strPSTFilePath)
130:    End If

140:    Exit Sub
' Control returns to the worker after the error is reported.
eh:
150:    subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "mMain.ProcessFolderTohtml")
    End Sub

    ''' <summary>
    ''' Exports the chosen folder through ConvertRdoFolderToTxts. The guard and progress steps match
    ''' the other single-folder routines.
    ''' </summary>
    Public Sub ProcessFolderToTxt(ByRef BackgroundWorker1 As System.ComponentModel.BackgroundWorker, ByRef e As System.ComponentModel.DoWorkEventArgs, Optional ByVal SQL As String = "")
10:     On Error GoTo eh

20:     Dim strPSTFilePath As String = ChosenPstFilePath
30:     Dim strPSTFolderPath As String = ChosenPstFolderPath
40:     Dim strPSTFolderStoreID As String = ChosenPstFolderStoreID
50:     Dim strPSTFolderEntryID As String = ChosenPstFolderEntryID

60:     If strPSTFilePath <> "" And strPSTFolderPath <> "" Then
70:         Dim strProgressMsg As String = ""
80:         Dim strCurrentPstMsg As String = ""

90:         strProgressMsg = "Converting PST folder (" & strPSTFolderPath & ") to TXT ...."
100:        strCurrentPstMsg = "Processing PST (1 of 1) ... " & fncGetFileName(strPSTFilePath) & " ..."

110:        BackgroundWorker1.ReportProgress(1, New ControlWithText(strProgressMsg, 1, ControlWithText.eStatusBar.eFolder, strCurrentPstMsg, ""))
120:        Call ConvertRdoFolderToTxts(SQL, BackgroundWorker1, e, strPdfDestinationFolder, strPSTFolderPath, strPSTFilePath)
130:    End If

140:    Exit Sub
' Errors are reported under this routine's name.
eh:
150:    subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "mMain.ProcessFolderToTxt")
    End Sub

    ''' <summary>
    ''' Exports the chosen folder through ConvertRdoFolderToRtfs. The SQL argument is passed to the
    ''' converter unchanged and defaults to an empty string.
    ''' </summary>
    Public Sub ProcessFolderToRtf(ByRef BackgroundWorker1 As System.ComponentModel.BackgroundWorker, ByRef e As System.ComponentModel.DoWorkEventArgs, Optional ByVal SQL As String = "")
10:     On Error GoTo eh

20:     Dim strPSTFilePath As String = ChosenPstFilePath
30:     Dim strPSTFolderPath As String = ChosenPstFolderPath
40:     Dim strPSTFolderStoreID As String = ChosenPstFolderStoreID
50:     Dim strPSTFolderEntryID As String = ChosenPstFolderEntryID

60:     If strPSTFilePath <> "" And strPSTFolderPath <> "" Then
70:         Dim strProgressMsg As String = ""
80:         Dim strCurrentPstMsg As String = ""

90:         strProgressMsg = "Converting PST folder (" & strPSTFolderPath & ") to RTF ...."
100:        strCurrentPstMsg = "Processing PST (1 of 1) ... " & fncGetFileName(strPSTFilePath) & " ..."

110:        BackgroundWorker1.ReportProgress(1, New ControlWithText(strProgressMsg, 1, ControlWithText.eStatusBar.eFolder, strCurrentPstMsg, ""))
120:        Call ConvertRdoFolderToRtfs(SQL, BackgroundWorker1, e, strPdfDestinationFolder, strPSTFolderPath, strPSTFilePath)
130:    End If

140:    Exit Sub
' Errors are reported under this routine's name.
eh:
150:    subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "mMain.ProcessFolderToRtf")
    End Sub

    ''' <summary>
    ''' Exports the chosen folder through ConvertRdoFolderToDocxs. Like every routine in this
    ''' region, it writes to strPdfDestinationFolder whatever the target format.
    ''' </summary>
    Public Sub ProcessFolderToDocx(ByRef BackgroundWorker1 As System.ComponentModel.BackgroundWorker, ByRef e As System.ComponentModel.DoWorkEventArgs, Optional ByVal SQL As String = "")
10:     On Error GoTo eh

20:     Dim strPSTFilePath As String = ChosenPstFilePath
30:     Dim strPSTFolderPath As String = ChosenPstFolderPath
40:     Dim strPSTFolderStoreID As String = ChosenPstFolderStoreID
50:     Dim strPSTFolderEntryID As String = ChosenPstFolderEntryID

60:     If strPSTFilePath <> "" And strPSTFolderPath <> "" Then
70:         Dim strProgressMsg As String = ""
80:         Dim strCurrentPstMsg As String = ""

90:         strProgressMsg = "Converting PST folder (" & strPSTFolderPath & ") to DOCX ...."
100:        strCurrentPstMsg = "Processing PST (1 of 1) ... " & fncGetFileName(strPSTFilePath) & " ..."

110:        BackgroundWorker1.ReportProgress(1, New ControlWithText(strProgressMsg, 1, ControlWithText.eStatusBar.eFolder, strCurrentPstMsg, ""))
120:        Call ConvertRdoFolderToDocxs(SQL, BackgroundWorker1, e, strPdfDestinationFolder, strPSTFolderPath, strPSTFilePath)
130:    End If

140:    Exit Sub
' After reporting, control returns to the BackgroundWorker without setting e.Cancel.
eh:
150:    subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "mMain.ProcessFolderToDocx")
    End Sub
#End Region

End Module
