' Moves Outlook MSG files into PST folders through one shared Redemption RDO session, and supplies
' the COM-release and date-formatting helpers used around it. StartRdoSession creates the session
' held in objRdoSession and records the local UTC offset. Each export routine starts the session
' on demand, and subShutdownRdoSession ends it. The folder exports walk directories, choose each
' target folder's type from its files' message classes through CheckItemsType, copy each .msg into
' that folder, and report progress and honour cancellation through the BackgroundWorker the caller
' passes in. Which folders and files take part comes from the shared colFolders and colItems
' collections, and a cap of 50 files applies when blnEval is set and blnRegistered is not.
Option Explicit On
Imports Microsoft.VisualBasic
Imports System.IO
Imports System.Reflection
Imports System.ComponentModel

''' <summary>
''' Public members of a module are global to the program, so the session, the bitness flags and the
''' UTC offset below are shared state that any caller can read or replace.
''' </summary>
Public Module mRedemption
    'MUST USE IN ALL APPS THAT DEPEND ON MSG TO PST CONVERTER
    Public Const REDEMPTIONKEY As String = "YOUR_REDEMPTION_AUTH_KEY"
    ''' <summary>
    ''' Selector for which piece of current-user information a caller wants; no routine shown here
    ''' reads it.
    ''' </summary>
    Public Enum enOutlookCurrentUserInfo
        UserName
        Email
    End Enum
    ''' <summary>
    ''' Declared without a type, so it is a late-bound Object. Every RDO call in the module (Stores,
    ''' GetFolderFromPath, GetMessageFromMsgFile) is resolved at run time against this one session.
    ''' StartRdoSession fills it and subShutdownRdoSession releases it and sets it back to Nothing.
    ''' The export routines test it for Nothing to decide whether to start a session.
    ''' </summary>
    Public objRdoSession = Nothing
    ''' <summary>
    ''' Factory whose new_RDOSession supplies the session object; StartRdoSession re-creates it if
    ''' it has been set to Nothing.
    ''' </summary>
    Public RedemptionLoaded As New cELREVANLibLoader
    ''' <summary>
    ''' Nothing in this module reads this flag; only Bit64App feeds GetBitness.
    ''' </summary>
    Public Bit64Office As Boolean = False
    ''' <summary>
    ''' The single input of GetBitness; it stays False unless other code sets it.
    ''' </summary>
    Public Bit64App As Boolean = False
    ''' <summary>
    ''' Local time minus UTC, in minutes, written by StartRdoSession only when it creates a new
    ''' session. Until then it holds 0, and GetRedemptionFriendlyDate treats 0 as "no conversion
    ''' needed", so date output depends on a session having been started first.
    ''' </summary>
    Public dbOffsetUTCLocalMinutes As Double
    ''' <summary>
    ''' Maps Bit64App to a display label: True gives "64-bit", False gives "32-bit".
    ''' </summary>
    Public Function GetBitness() As String
        Dim strBitness As String = ""
        If Bit64App Then
            strBitness = "64-bit"
        Else
            strBitness = "32-bit"
        End If
        GetBitness = strBitness
    End Function
    'ENSURE YOU START A RDO SESSION FIRST AND END IT LATER!
    Public Function CreatePstFile(PstFile As String)
        'Purpose: This routine shows how to use Redemption to create a new PST file and obtain a RDOFolder object for the root folder of this new PST. The routine looks for a PST named PstFile.  If PstFile exists, it is added to the MAPI profile and its root folder is returned.  If PstFile doesn't exist, a new PST is created.  Either way, the root folder (as a RDOFolder) is returned.
        'Notes: You can use this method to create new PSTs even if you have Outlook 2003, 2007 or 2010 installed (no matter if in 64-bit mode or not).
10:     On Error GoTo L0
20:     Dim objTempStore As Object = Nothing
30:     Dim objRoot As Object = Nothing
40:     Dim strItemName As String = ""
50:     If PstFile <> "" Then
60:         strItemName = fncGetFileName(PstFile)
70:         If (objRdoSession Is Nothing) Then StartRdoSession(False)
80:         objTempStore = objRdoSession.Stores.AddPSTStore(PstFile, 2, strItemName)
90:         If Not objTempStore Is Nothing Then
100:            objRoot = objTempStore.IPMRootFolder
110:        End If
120:    End If
130:    ReleaseCOM(objTempStore, True)
140:    objTempStore = Nothing
150:    CreatePstFile = objRoot : Exit Function
' Reached on any error before the result is assigned, so the caller gets Nothing instead of a root
' folder after the shared handler has been told.
L0:
170:    subGlobalErrorHandler(Err.Description, Err.Number, Erl, "Redemption.CreatePstFile")
        ' A failure leaves the function result unset (Nothing), which callers must check before
        ' using the returned folder.
        Exit Function
    End Function
    ''' <summary>
    ''' Picks the PST folder class for a directory by sampling the message class of only the first
    ''' and the last file GetFiles returns, without filtering on .msg. With two or more files, both
    ''' samples must belong to the same family or the result falls back to "IPF.Note". For example,
    ''' first "IPM.Appointment" and last "IPM.Schedule.Meeting.Request" match no pair and give
    ''' "IPF.Note". Matching uses InStr substrings in a fixed order, so "REPORT.IPM.Note.NDR" still
    ''' counts as IPM.Note. An empty directory returns "IPF.Note" without opening the session.
    ''' </summary>
    Public Function CheckItemsType(objFileFolder As DirectoryInfo) As String
        'ENSURE ITEMS AND FOLDER TYPE ARE COMPATIBLE
10:     On Error GoTo L1
20:     Dim strDefaultItemType As String = "IPF.Note"
30:     Dim strFirstMessageClass As String = ""
40:     Dim strSecondMessageClass As String = ""
50:     Dim objTmpMSG As Object = Nothing
60:     Dim objTmpMSG2 As Object = Nothing
70:     Dim strFirstFile As String = ""
80:     Dim strSecondFile As String = ""
90:     Dim FI() As FileInfo = Nothing
100:    FI = objFileFolder.GetFiles()
110:    If FI.Count > 0 Then
120:        Dim FI2 As FileInfo = Nothing
130:        FI2 = FI.First
140:        strFirstFile = FI2.FullName
150:        FI2 = Nothing
160:        If objRdoSession Is Nothing Then StartRdoSession(False)
            ' From here on errors are skipped instead of reaching L1. A file that cannot be opened
            ' as a message leaves its class empty, which falls through to "IPF.Note". It also
            ' disables the L1 handler for the rest of the function.
            On Error Resume Next
170:        objTmpMSG = objRdoSession.GetMessageFromMsgFile(strFirstFile)
180:        strFirstMessageClass = objTmpMSG.MessageClass
190:        ReleaseCOM(objTmpMSG, True)
200:        objTmpMSG = Nothing
210:        If FI.Count > 1 Then
220:            Dim FI3 As FileInfo = Nothing
230:            FI3 = FI.Last
240:            strSecondFile = FI3.FullName
250:            FI3 = Nothing
                ' Repeats the skip for the last file; a failure leaves strSecondMessageClass
                ' empty, so no pair can match and the folder becomes "IPF.Note".
                On Error Resume Next
260:            objTmpMSG2 = objRdoSession.GetMessageFromMsgFile(strSecondFile)
270:            strSecondMessageClass = objTmpMSG2.MessageClass
280:            ReleaseCOM(objTmpMSG2, True)
290:            objTmpMSG2 = Nothing
300:            If InStr(strFirstMessageClass, "IPM.Note") > 0 And InStr(strSecondMessageClass, "IPM.Note") > 0 Then
310:                strDefaultItemType = "IPF.Note"
320:            ElseIf InStr(strFirstMessageClass, "IPM.Post") > 0 And InStr(strSecondMessageClass, "IPM.Post") > 0 Then
330:                strDefaultItemType = "IPF.Note"
340:            ElseIf InStr(strFirstMessageClass, "IPM.Appointment") > 0 And InStr(strSecondMessageClass, "IPM.Appointment") > 0 Then
350:                strDefaultItemType = "IPF.Appointment"
360:            ElseIf InStr(strFirstMessageClass, "IPM.Schedule.Meeting") > 0 And InStr(strSecondMessageClass, "IPM.Schedule.Meeting") > 0 Then
370:                strDefaultItemType = "IPF.Appointment"
380:            ElseIf InStr(strFirstMessageClass, "IPM.Task") > 0 And InStr(strSecondMessageClass, "IPM.Task") > 0 Then
390:                strDefaultItemType = "IPF.Task"
400:            ElseIf InStr(strFirstMessageClass, "IPM.Contact") > 0 And InStr(strSecondMessageClass, "IPM.Contact") > 0 Then
410:                strDefaultItemType = "IPF.Contact"
420:            ElseIf InStr(strFirstMessageClass, "IPM.Activity") > 0 And InStr(strSecondMessageClass, "IPM.Activity") > 0 Then
430:                strDefaultItemType = "IPF.Journal"
440:            ElseIf InStr(strFirstMessageClass, "IPM.StickyNote") > 0 And InStr(strSecondMessageClass, "IPM.StickyNote") > 0 Then
450:                strDefaultItemType = "IPF.StickyNote"
460:            Else
470:                strDefaultItemType = "IPF.Note"
480:            End If
490:        Else
500:            If InStr(strFirstMessageClass, "IPM.Note") > 0 Then
510:                strDefaultItemType = "IPF.Note"
520:            ElseIf InStr(strFirstMessageClass, "IPM.Post") > 0 Then
530:                strDefaultItemType = "IPF.Note"
540:            ElseIf InStr(strFirstMessageClass, "IPM.Appointment") > 0 Then
550:                strDefaultItemType = "IPF.Appointment"
560:            ElseIf InStr(strFirstMessageClass, "IPM.Schedule.Meeting") > 0 Then
570:                strDefaultItemType = "IPF.Appointment"
580:            ElseIf InStr(strFirstMessageClass, "IPM.Task") > 0 Then
590:                strDefaultItemType = "IPF.Task"
600:            ElseIf InStr(strFirstMessageClass, "IPM.Contact") > 0 Then
                    ' Single-file branch: the one sample alone decides, using the same ordering
                    ' and substring rules as the two-file branch.
                    strDefaultItemType = "IPF.Contact"
620:            ElseIf InStr(strFirstMessageClass, "IPM.Activity") > 0 Then
630:                strDefaultItemType = "IPF.Journal"
640:            ElseIf InStr(strFirstMessageClass, "IPM.StickyNote") > 0 Then
650:                strDefaultItemType = "IPF.StickyNote"
660:            Else
670:                strDefaultItemType = "IPF.Note"
680:            End If
690:        End If
700:    End If
710:    FI = Nothing
720:    CheckItemsType = strDefaultItemType
730:    Exit Function
L1:
740:    subGlobalErrorHandler(Err.Description, Err.Number, Erl, "Redemption.CheckItemsType")
        ' Returning Nothing here would reach OpenOrAdd in the callers as the folder type.
        Exit Function
    End Function
    ''' <summary>
    ''' Entry point for a recursive directory export into a folder that already exists. A non-empty
    ''' RdoPstFolderPath replaces the passed objRdoFolder with the folder at that path. When the
    ''' root directory has files (per GetFilesCount), a subfolder named after the directory is
    ''' opened or added first. Otherwise the target folder itself receives the tree.
    ''' ScanFolderForFiles then copies the files and recurses. If the folder resolves to Nothing,
    ''' nothing is exported and no message is shown.
    ''' </summary>
    Public Sub ExportMsgFoldersToPst(ByRef BackgroundWorker1 As System.ComponentModel.BackgroundWorker, ByRef e As DoWorkEventArgs, MsgRootFilefolder As String, objRdoFolder As Object, Optional RdoPstFolderPath As String = "")
        'ENSURE YOU START A RDO SESSION FIRST AND END IT LATER!
10:     On Error GoTo L0
20:     If (objRdoSession Is Nothing) Then StartRdoSession(False)

40:     Dim strItemName As String = ""
50:     If RdoPstFolderPath <> "" Then
60:         objRdoFolder = objRdoSession.GetFolderFromPath(RdoPstFolderPath)
70:     End If
80:     If Not objRdoFolder Is Nothing Then
90:         Dim k As Integer = 0
100:        Dim intProgress As Integer = 0
110:        Dim strStatusText As String = ""
120:        Dim FaC1 As DirectoryInfo = Nothing
130:        FaC1 = My.Computer.FileSystem.GetDirectoryInfo(MsgRootFilefolder)
140:        Dim NewFolder As Object = Nothing
150:        If GetFilesCount(MsgRootFilefolder) > 0 Then
160:            NewFolder = objRdoFolder.Folders.OpenOrAdd(FaC1.Name, CheckItemsType(FaC1))
170:        Else
180:            NewFolder = objRdoFolder
190:        End If
200:        ScanFolderForFiles(BackgroundWorker1, e, FaC1, NewFolder)
210:    End If
240:    Exit Sub
' Errors from path lookup, OpenOrAdd or anything in ScanFolderForFiles not handled there end the
' whole export here.
L0:
250:    subGlobalErrorHandler(Err.Description, Err.Number, Erl, "Redemption.ExportMsgFoldersToPst")
    End Sub
    ''' <summary>
    ''' Answers whether any selected path in colFolders lies below the given folder. It scans every
    ''' key except the folder's own and tests whether the key contains the folder path as a
    ''' substring. For example, with "C:\Mail" passed and the key "C:\Mail\2020" present, it returns
    ''' True. ScanFolderForFiles uses this so that an unselected parent is still created when a
    ''' selected descendant needs it.
    ''' </summary>
    Public Function IsSubFolderPresentInCollection(strSubFolderPresent As String) As Boolean
10:     On Error GoTo L0
20:     Dim ReturnValue As Boolean = False
30:     For Each k As String In colFolders.Keys
40:         If k <> strSubFolderPresent Then
50:             If InStr(k, strSubFolderPresent) > 0 Then
60:                 ReturnValue = True
                    ' The first matching key is enough, so the scan stops early.
                    Exit For
80:             End If
90:         End If
        Next
100:    IsSubFolderPresentInCollection = ReturnValue
        ' Skips the handler so a normal return is not reported as an error.
        Exit Function
' If the key enumeration fails, the result stays False, so the subfolder is treated as having no
' selected descendants.
L0:
120:    subGlobalErrorHandler(Err.Description, Err.Number, Erl, "Redemption.ExportMsgFoldersToPst")
        ' Leaves with the default False after the handler has run.
        Exit Function
    End Function
    ''' <summary>
    ''' Recursive worker that mirrors one directory level into objRdoFolder. It first copies the
    ''' directory's own .msg files, but only if the directory has files and is itself a key in
    ''' colFolders. It then descends only when subfolders are enabled in the UI settings. Each
    ''' subfolder that is selected with files, or has a selected descendant, gets a matching PST
    ''' subfolder and is scanned in turn, so recursion depth equals directory depth. Once the first
    ''' file is processed, On Error Resume Next stays active for the rest of the call, so later
    ''' errors are skipped rather than sent to L2.
    ''' </summary>
    Public Sub ScanFolderForFiles(ByRef BackgroundWorker1 As System.ComponentModel.BackgroundWorker, ByRef e As DoWorkEventArgs, objParentFolder As DirectoryInfo, objRdoFolder As Object)
10:     On Error GoTo L2
20:     Dim fsiChildFolder As DirectoryInfo = Nothing
30:     Dim strItemName As String
        ' Late-bound RDO message, reused for each file and released after every copy so that only
        ' one message is held at a time.
        Dim objTmpMSG2 As Object
        ' firstly store all files in parent folder in PST file folder
40:     Dim intParentFolderFilesCount As Integer = 0
50:     intParentFolderFilesCount = GetFilesCount(objParentFolder.FullName)
60:     If intParentFolderFilesCount > 0 And colFolders.ContainsKey(objParentFolder.FullName) = True Then
70:         Dim intProgress As Integer = 0
80:         Dim strStatusText As String = ""
            'check for license
100:        If blnEval And Not blnRegistered Then
110:            If intParentFolderFilesCount > 50 Then
120:                intParentFolderFilesCount = 50
130:            End If
140:        End If

150:        For Each objFile As FileInfo In objParentFolder.GetFiles("*.msg", SearchOption.TopDirectoryOnly)
160:            If BackgroundWorker1.CancellationPending Then
170:                e.Cancel = True
180:                Exit For
190:            Else
200:                intProgress = intProgress + 1
210:                If intProgress > intParentFolderFilesCount Then Exit For
220:                strStatusText = "(" & intProgress & " of " & intParentFolderFilesCount & " MSG files.) Processing " & objFile.Name & " ..."
230:                BackgroundWorker1.ReportProgress(intProgress, New ControlWithText(strStatusText, intParentFolderFilesCount, ControlWithText.eStatusBar.eMsg, "", ""))
240:                If BackgroundWorker1.CancellationPending Then Exit For
                    ' add each msg file to PST file folder
250:                strItemName = objFile.FullName
260:                objTmpMSG2 = Nothing
270:                On Error Resume Next
280:                objTmpMSG2 = objRdoSession.GetMessageFromMsgFile(strItemName)
290:                If Not objTmpMSG2 Is Nothing Then
300:                    objTmpMSG2.CopyTo(objRdoFolder)
310:                End If
320:                Err.Clear()
330:                ReleaseCOM(objTmpMSG2, True)
340:                objTmpMSG2 = Nothing
350:            End If
360:        Next
370:    End If

        ' A setting of 0 stops after the current directory's files, so deeper levels are never
        ' visited even if they are selected.
        If mGlobal.objUISettings.intIncludeSubfolders = 0 Then
            ' Returns without visiting child directories, even those holding selected paths.
            Exit Sub
        Else
            'check if sub folder present in property(ies) and forcefully add a folder
380:        Dim intTodo As Integer = 0
390:        Dim strStatusText2 As String = ""
400:        Dim intTodoTotal2 As Integer = 0
410:        Dim objNewFolder As Object = Nothing
420:        intTodoTotal2 = objParentFolder.GetDirectories().Count
430:        For Each fsiChildFolder In objParentFolder.GetDirectories()
440:            intTodo = intTodo + 1
450:            strStatusText2 = "(" & intTodo & " of " & intTodoTotal2 & " SubFolders.) Processing " & fsiChildFolder.Name & " ..."
460:            If (colFolders.ContainsKey(fsiChildFolder.FullName) = True And GetFilesCount(fsiChildFolder.FullName) > 0) Or IsSubFolderPresentInCollection(fsiChildFolder.FullName) = True Then
470:                If BackgroundWorker1.CancellationPending Then
480:                    e.Cancel = True
490:                    Exit For
500:                Else
510:                    BackgroundWorker1.ReportProgress(intTodo, New ControlWithText(strStatusText2, intTodoTotal2, ControlWithText.eStatusBar.eSubFolder, "", ""))
520:                    If BackgroundWorker1.CancellationPending Then Exit For
530:                    On Error Resume Next
540:                    objNewFolder = objRdoFolder.Folders.OpenOrAdd(fsiChildFolder.Name, CheckItemsType(fsiChildFolder))
550:                    If Not objNewFolder Is Nothing Then
560:                        ScanFolderForFiles(BackgroundWorker1, e, fsiChildFolder, objNewFolder)
570:                    End If
                        ' The child PST folder is released only after its whole subtree has been
                        ' scanned, because the recursive call copies into it. This runs even when
                        ' OpenOrAdd failed, and ReleaseCOM ignores Nothing.
                        ReleaseCOM(objNewFolder, True) : objNewFolder = Nothing
580:                    Err.Clear()
590:                End If
600:            End If
610:        Next
        End If
620:    Exit Sub
' Only errors raised before the first On Error Resume Next in this call arrive here, such as a
' failure while counting or listing the parent directory.
L2:
630:    subGlobalErrorHandler(Err.Description, Err.Number, Erl, "mRedemption.ScanFolderForFiles")
        ' Ends only this level; callers higher up continue with their next sibling directory.
        Exit Sub
    End Sub
    ''' <summary>
    ''' Exports the .msg files of a single directory, without subdirectories, and then tells the
    ''' user the outcome. With PstFile set, the PST is added to the session (created if absent) and
    ''' the files go into a subfolder named after the directory, opened or added under its IPM root.
    ''' With PstFile empty, RdoPstFolderPath is resolved and the files go straight into that folder.
    ''' The backslashes of that path are stripped only for the message text. The success count
    ''' increases as soon as a message opens, before CopyTo runs.
    ''' </summary>
    Public Sub ExportMsgFolderToPst(ByRef BackgroundWorker1 As System.ComponentModel.BackgroundWorker, ByRef e As DoWorkEventArgs, MsgFilefolder As String, PstFile As String, Optional RdoPstFolderPath As String = "")
        'ENSURE YOU START A RDO SESSION FIRST AND END IT LATER!
10:     On Error GoTo L1
20:     Dim objTempStore As Object = Nothing
30:     Dim objStores As Object = Nothing
40:     Dim strItemName As String = ""
50:     Dim objNewFolder As Object = Nothing
60:     Dim strFinalFilename As String = ""
70:     Dim intCounter As Integer = 0
80:     Dim strStoreName As String = ""
90:     If objRdoSession Is Nothing Then StartRdoSession(False)
100:    If PstFile <> "" Then
110:        strItemName = fncGetFileName(PstFile)
120:        objTempStore = objRdoSession.Stores.AddPSTStore(PstFile, 2, strItemName)
130:    Else
140:        objTempStore = objRdoSession.GetFolderFromPath(RdoPstFolderPath)
150:        strItemName = Replace(RdoPstFolderPath, "\\", "")
160:    End If

170:    If Not objTempStore Is Nothing Then
180:        Dim FaC1 As DirectoryInfo = Nothing
190:        FaC1 = My.Computer.FileSystem.GetDirectoryInfo(MsgFilefolder)
200:        If PstFile <> "" Then
210:            objNewFolder = objTempStore.IPMRootFolder.Folders.OpenOrAdd(FaC1.Name, CheckItemsType(FaC1))
220:        Else
230:            objNewFolder = objTempStore
240:        End If
250:        Dim intProgress As Integer = 0
260:        Dim strStatusText As String = ""
270:        Dim intTodoTotal As Integer = 0
280:        intTodoTotal = GetFilesCount(FaC1.FullName)
            ' Each file's message is opened, copied and released within one pass of the loop.
            Dim objTempMSGFile As Object
            ' firstly store all files in parent folder in PST file folder
            'check for license
290:        If blnEval And Not blnRegistered Then
300:            If intTodoTotal > 50 Then
310:                intTodoTotal = 50
320:            End If
330:        End If
340:        For Each objFile In FaC1.GetFiles("*.msg", SearchOption.TopDirectoryOnly)
350:            If BackgroundWorker1.CancellationPending Then
360:                e.Cancel = True
370:                Exit For
380:            Else
390:                intProgress = intProgress + 1
400:                If intProgress > intTodoTotal Then Exit For
410:                strStatusText = "(" & intProgress & " of " & intTodoTotal & " MSG files.) Processing " & objFile.Name & " ..."
420:                BackgroundWorker1.ReportProgress(intProgress, New ControlWithText(strStatusText, intTodoTotal, ControlWithText.eStatusBar.eMsg, "", ""))
430:                If BackgroundWorker1.CancellationPending Then Exit For
                    ' add each msg file to PST file folder
440:                strFinalFilename = objFile.FullName
450:                objTempMSGFile = Nothing
460:                On Error Resume Next
470:                objTempMSGFile = objRdoSession.GetMessageFromMsgFile(strFinalFilename)
480:                If Not objTempMSGFile Is Nothing Then
490:                    intCounter = intCounter + 1
500:                    objTempMSGFile.CopyTo(objNewFolder)
510:                End If
520:                Err.Clear()
530:                ReleaseCOM(objTempMSGFile, True)
540:                objTempMSGFile = Nothing
550:            End If
560:        Next

570:    End If
580:    ReleaseCOM(objNewFolder, True)
590:    objNewFolder = Nothing
600:    ReleaseCOM(objTempStore, True)
610:    objTempStore = Nothing
620:    If intCounter > 0 Then
630:        Dim strLimitationNote As String = ""
640:        If blnEval And Not blnRegistered And intCounter = 50 Then
650:            strLimitationNote = vbNewLine & vbNewLine & "NOTE: In trial mode, export to PST is limited to 50 MSG files per folder. This limitation is removed in registered version"
660:        End If
670:        MsgBox(intCounter & " emails successfully exported to the PST folder '" & strItemName & "'" & strLimitationNote, vbInformation, "MSG to PST Converter")
680:    Else
690:        MsgBox("There were problems in exporting the emails to the chosen PST folder.", vbCritical, "MSG to PST Converter")
700:    End If
710:    Exit Sub
' Errors before the copy loop, such as a failing AddPSTStore or OpenOrAdd, skip the release calls
' and the result message box and end here.
L1:
720:    subGlobalErrorHandler(Err.Description, Err.Number, Erl, "Redemption.ExportMsgFolderToPst")
        ' The store and folder acquired so far are not released on this path.
        Exit Sub
    End Sub
    ''' <summary>
    ''' Copies the individually selected files, taken from the keys of colItems as full paths, into
    ''' one existing PST folder named by SelectedRdoPstFolder. The folder lookup runs under Resume
    ''' Next, so an unknown path simply leaves objNewFolder as Nothing and ends in the failure
    ''' message. Once the folder is found, errors go back to L1 until the per-file Resume Next takes
    ''' over. With the trial cap, the loop stops after 50 keys.
    ''' </summary>
    Public Sub ExportMsgFilesToExistingPstFolder(ByRef BackgroundWorker1 As System.ComponentModel.BackgroundWorker, ByRef e As DoWorkEventArgs, SelectedRdoPstFolder As String)
        'ENSURE YOU START A RDO SESSION FIRST AND END IT LATER!
10:     On Error GoTo L1
30:     Dim objNewFolder As Object = Nothing
40:     Dim intCounter As Integer = 0
50:     If objRdoSession Is Nothing Then StartRdoSession(False)
60:     On Error Resume Next
70:     objNewFolder = objRdoSession.GetFolderFromPath(SelectedRdoPstFolder)
80:     If Not objNewFolder Is Nothing Then
90:         On Error GoTo L1
100:        Dim intProgress As Integer = 0
110:        Dim strStatusText As String = ""
120:        Dim intTodoTotal As Integer = 0
            ' Late-bound RDO message for the current key, opened with GetMessageFromMsgFile and
            ' released after each copy.
            Dim objTempMSGFile As Object
130:        intTodoTotal = colItems.Count
            'check for license
150:        If blnEval And Not blnRegistered Then
160:            If intTodoTotal > 50 Then
170:                intTodoTotal = 50
180:            End If
190:        End If
200:        For Each objFile In colItems.Keys
210:            If BackgroundWorker1.CancellationPending Then
220:                e.Cancel = True
230:                Exit For
240:            Else
250:                intProgress = intProgress + 1
260:                If intProgress > intTodoTotal Then Exit For
270:                strStatusText = "(" & intProgress & " of " & intTodoTotal & " MSG files.) Processing " & fncGetFileName(objFile) & " ..."
280:                BackgroundWorker1.ReportProgress(intProgress, New ControlWithText(strStatusText, intTodoTotal, ControlWithText.eStatusBar.eMsg, "", ""))
290:                If BackgroundWorker1.CancellationPending Then Exit For
                    ' add each msg file to PST file folder
300:                objTempMSGFile = Nothing
310:                On Error Resume Next
320:                objTempMSGFile = objRdoSession.GetMessageFromMsgFile(objFile)
330:                If Not objTempMSGFile Is Nothing Then
340:                    intCounter = intCounter + 1
350:                    objTempMSGFile.CopyTo(objNewFolder)
360:                End If
370:                Err.Clear()
380:                ReleaseCOM(objTempMSGFile, True)
390:                objTempMSGFile = Nothing
400:            End If
410:        Next
420:    End If
430:    ReleaseCOM(objNewFolder, True)
440:    objNewFolder = Nothing
450:    If intCounter > 0 Then
630:        Dim strLimitationNote As String = ""
640:        If blnEval And Not blnRegistered And intCounter = 50 Then
650:            strLimitationNote = vbNewLine & vbNewLine & "NOTE: In trial mode, export to PST is limited to 50 MSG files per folder. This limitation is removed in registered version"
660:        End If
460:        MsgBox("Emails successfully exported to the PST folder '" & Replace(SelectedRdoPstFolder, "\\", "") & "'" & strLimitationNote, vbInformation, "MSG to PST Converter")
470:    Else
480:        MsgBox("There were problems in exporting the email to the chosen PST folder.", vbCritical, "MSG to PST Converter")
490:    End If
500:    Exit Sub
' Errors raised between the folder lookup and the first per-file Resume Next land here, and no
' result message is shown.
L1:
510:    subGlobalErrorHandler(Err.Description, Err.Number, Erl, "Redemption.ExportMsgFilesToExistingPstFolder")
    End Sub

    ''''''''''''''''''''''''''''''''''''''''''''

    Public Function StartRdoSession(Optional blnLoadPst As Boolean = False) As Boolean
        ' CALL SHUTDOWN ROUTINE BEFORE CALLING THIS ROUTINE!
10:     On Error GoTo L1
20:     StartRdoSession = False
30:     If RedemptionLoaded Is Nothing Then RedemptionLoaded = New cELREVANLibLoader
40:     If objRdoSession Is Nothing Then
            'create a new RDO Session object and logon
50:         On Error Resume Next
60:         objRdoSession = RedemptionLoaded.new_RDOSession()
70:         If Not objRdoSession Is Nothing Then
                'use your Redemption key here or lose access to your ENTIRE mailbox!
80:             objRdoSession.AuthKey = REDEMPTIONKEY
90:             dbOffsetUTCLocalMinutes = GetOffsetTimeUTCAndLocal()
100:            If Not blnLoadPst Then
110:                objRdoSession.logon()
120:            End If
130:        End If
140:    Else 'MEANS RDO SESSION ALREADY RUNNING
150:        StartRdoSession = True
160:    End If
170:    Exit Function
' The error is reported and the function returns False, so callers cannot tell this from a fresh
' start.
L1:
190:    subGlobalErrorHandler(Err.Description, Err.Number, Erl, "mRedemption.StartRdoSession")
        ' Returns False. Note that a successful fresh start also returns False; True means only
        ' that a session already existed.
        Exit Function
    End Function
    ''' <summary>
    ''' Returns local time minus UTC in minutes, for the current moment, so a daylight-saving change
    ''' after the session starts is not picked up. For example, a UTC+05:30 zone gives 330, and
    ''' UTC-05:00 gives -300.
    ''' </summary>
    Public Function GetOffsetTimeUTCAndLocal() As Double
10:     On Error GoTo L0
20:     Dim dtDiff As TimeSpan
        ' GetUtcOffset is evaluated at Now, so the offset that was in effect on the exported dates
        ' is not used.
        dtDiff = System.TimeZoneInfo.Local.GetUtcOffset(Now)
30:     GetOffsetTimeUTCAndLocal = dtDiff.TotalMinutes
        ' Skips the handler on success.
        Exit Function
' If the offset cannot be read, 0 is returned, which later means "no UTC adjustment" in
' GetRedemptionFriendlyDate.
L0:
50:     subGlobalErrorHandler(Err.Description, Err.Number, Erl, "mRedemption.GetOffsetTimeUTCAndLocal")
        ' Leaves with 0 after reporting.
        Exit Function
    End Function
    ''' <summary>
    ''' Logs off and releases the shared session, then sets it to Nothing so the next
    ''' StartRdoSession builds a new one. Every error is skipped, so it can be called when no
    ''' session exists or when logoff fails. dbOffsetUTCLocalMinutes is left as it was.
    ''' </summary>
    Public Sub subShutdownRdoSession()
10:     On Error Resume Next
20:     If Not objRdoSession Is Nothing Then
30:         On Error Resume Next
40:         objRdoSession.Logoff()
50:     End If
60:     ReleaseCOM(objRdoSession, True)
70:     objRdoSession = Nothing
80:     Err.Clear()
    End Sub
    ''''''''''''''''''''''''''''''''''''''''''''


    Public Function GetSafeBody(objSafeItem) As String
10:     On Error GoTo L1
20:     Dim ReturnValue As String = ""
        'ucase so can test for errors
        On Error Resume Next
30:     If Not objSafeItem Is Nothing Then
40:         If InStr(UCase(objSafeItem.MessageClass), "REPORT.IPM.NOTE") > 0 Then 'need plain text in MDN reports
50:             ReturnValue = objSafeItem.Body
60:         Else
70:             ReturnValue = objSafeItem.HTMLBody
80:             If ReturnValue = "" Then
90:                 ReturnValue = objSafeItem.Body
100:            End If
110:        End If
120:    End If
        ' Clears any error skipped above, such as a missing MessageClass or body property, so it
        ' does not carry over to the caller.
        Err.Clear()
130:    GetSafeBody = ReturnValue
140:    Exit Function
' Unreachable once Resume Next is active above; kept as the routine's error path.
L1:
150:    subGlobalErrorHandler(Err.Description, Err.Number, Erl, "mRedemption.getSafeBody")
        ' Returns the body gathered so far, or an empty string.
        Exit Function
    End Function
    ''' <summary>
    ''' Returns the HTML body and falls back to the plain body when the HTML body is empty, or
    ''' returns the plain body directly when blnPlainBody is set. Errors are skipped, so an object
    ''' without these properties yields an empty string.
    ''' </summary>
    Public Function GetSafeBodyFromOutlookItem(ouiOutlookItem As Object, Optional blnPlainBody As Boolean = False) As String
        'NOTE: Not used internally but useful for consumer control side
10:     On Error Resume Next
20:     Dim ReturnValue As String = ""
30:     If Not blnPlainBody Then
40:         ReturnValue = ouiOutlookItem.HTMLBody
50:         If ReturnValue = "" Then
60:             ReturnValue = ouiOutlookItem.Body
70:         End If
80:     Else
90:         ReturnValue = ouiOutlookItem.Body
100:    End If
110:    GetSafeBodyFromOutlookItem = ReturnValue
    End Function
    ''' <summary>
    ''' Decrements the COM reference count once and returns the count that Marshal.ReleaseComObject
    ''' reports, or 0 for Nothing. Because the argument is ByRef, the caller's variable is cleared
    ''' as well. Any release error is skipped.
    ''' </summary>
    Public Function ReleaseCOMObject(ByRef objCOM As Object) As Integer
7900:   On Error Resume Next
7910:   If Not (objCOM Is Nothing) Then
7920:       ReleaseCOMObject = System.Runtime.InteropServices.Marshal.ReleaseComObject(objCOM)
7930:   End If
7940:   objCOM = Nothing
7950:   Err.Clear()
7960:   Exit Function
    End Function
    ''' <summary>
    ''' Same release as ReleaseCOMObject, but with an optional full GC.Collect afterwards and no
    ''' return value assigned, so it always returns 0. Every call in this module passes True, so a
    ''' collection runs after each message copied. The caller's ByRef variable is set to Nothing
    ''' even when the release throws.
    ''' </summary>
    Public Function ReleaseCOM(ByRef objCOM As Object, Optional blnGCCollect As Boolean = True) As Integer
7980:   On Error Resume Next
8000:   If Not (IsNothing(objCOM)) Then
8010:       System.Runtime.InteropServices.Marshal.ReleaseComObject(objCOM)
8020:       If blnGCCollect Then System.GC.Collect()
8030:   End If
8040:   objCOM = Nothing
8050:   Err.Clear()
8060:   Exit Function
    End Function
    ''' <summary>
    ''' Builds a "yyyy-MM-dd HH:mm:ss" string for RDO. With blnNow, the given moment itself is
    ''' formatted, converted to UTC first when blnConvertToUTC is set. Otherwise only the day is
    ''' kept and the time becomes a day-start or day-end boundary shifted by
    ''' dbOffsetUTCLocalMinutes. With an offset of 0 or no conversion, the boundaries are 00:00:00
    ''' and 23:59:00. With +60, the start gives 22:59:00 of the previous day and the end gives
    ''' 22:59:00 of the same day. With -300, the start gives 05:00:00 of the same day and the end
    ''' gives 05:00:00 of the next day.
    ''' </summary>
    Public Function GetRedemptionFriendlyDate(dtDate As Date, blnStart As Boolean, Optional blnNow As Boolean = False, Optional blnConvertToUTC As Boolean = True) As Object
        ' For adjusting Local Date (from Outlook) to UTC which will be passed to Redemption RDO GUI API
        '
        ' blnStart = True (for start)
        ' blnStart = False (for end)
        '
        ' ALSO CONVERT NORMAL TIMES TO REDEMPTION-FRIENDLY FOR EXPORT

30:     Dim strTime, strMonth, strDay As String
40:     On Error GoTo L0
50:     If Not blnNow Then
60:         If Not blnConvertToUTC Or dbOffsetUTCLocalMinutes = 0 Then
70:             If blnStart Then
80:                 strTime = "00:00:00"
90:             Else
100:                strTime = "23:59:00"
110:            End If
120:        Else 'UTC IS DIFFERENT
                'CALCULATE OFFSET HERE
130:            Dim intHour As Integer = 0
140:            Dim intMinutes As Integer = 0
150:            intHour = GetHourPartFromHoursMinutesInteger(Math.Abs(dbOffsetUTCLocalMinutes)) 'e.g. UTC is 6 hours behind so 6 will come in
160:            intMinutes = GetMinutesPartFromHoursMinutesInteger(Math.Abs(dbOffsetUTCLocalMinutes)) 'e.g. UTC is 1 hour 10 minutes behind so 10 will come in
170:            Dim strTmpHour As String = ""
180:            Dim strTmpMinutes As String = ""
190:            If blnStart Then
200:                If dbOffsetUTCLocalMinutes > 0 Then 'UTC is BEHIND local (e.g. 6 ( 6 PM) becomes 0, 5 ( 5 PM) becomes 23 (and a previous day) , 1 (1PM) becomes 22 (and previous day) and so on
210:                    strTmpHour = CStr(23 - intHour)
220:                    strTmpMinutes = CStr(59 - intMinutes)
230:                    dtDate = dtDate.AddDays(-1)
240:                Else 'UTC is GREATER than local eg 1 AM (1) becomes 20 (and previous day)
250:                    strTmpHour = CStr(intHour)
260:                    strTmpMinutes = CStr(intMinutes)
270:                End If
280:            Else 'END
290:                If dbOffsetUTCLocalMinutes > 0 Then 'UTC is BEHIND local (e.g. 6 ( 6 PM) becomes 0, 5 ( 5 PM) becomes 23 (and a previous day) , 1 (1PM) becomes 22 (and previous day) and so on
300:                    strTmpHour = CStr(23 - intHour)
310:                    strTmpMinutes = CStr(59 - intMinutes)
320:                Else 'UTC is GREATER than local eg 1 AM (1) becomes 20 (and previous day)
330:                    strTmpHour = CStr(intHour)
340:                    strTmpMinutes = CStr(intMinutes)
350:                    dtDate = dtDate.AddDays(1)
360:                End If
370:            End If
                'LEADING ZEROS
380:            If Len(strTmpHour) = 1 Then strTmpHour = "0" & strTmpHour
390:            If Len(strTmpMinutes) = 1 Then strTmpMinutes = "0" & strTmpMinutes
                'BUILD TIME
400:            strTime = strTmpHour & ":" & strTmpMinutes & ":00"
410:        End If
420:    Else
            'NOW
430:        If blnConvertToUTC Then dtDate = dtDate.ToUniversalTime
            'BREAK INTO PARTS
470:        Dim strHour = CStr(Hour(dtDate))
            'add leading zero
480:        If Len(strHour) = 1 Then strHour = "0" & strHour
490:        Dim strMinute = CStr(Minute(dtDate))
500:        If Len(strMinute) = 1 Then strMinute = "0" & strMinute
510:        Dim strSecond = CStr(Second(dtDate))
520:        If Len(strSecond) = 1 Then strSecond = "0" & strSecond
530:        strTime = strHour & ":" & strMinute & ":" & strSecond
540:    End If
        'LEADING ZEROS
550:    strMonth = CStr(Month(dtDate))
560:    If Len(strMonth) = 1 Then strMonth = "0" & strMonth
570:    strDay = CStr(Day(dtDate))
580:    If Len(strDay) = 1 Then strDay = "0" & strDay
590:    GetRedemptionFriendlyDate = CStr(Year(dtDate)) & "-" & strMonth & "-" & strDay & " " & strTime
        ' Skips the handler after a successful build.
        Exit Function
' Any failure, for example an out-of-range AddDays, is reported and the function returns Nothing
' instead of a date string.
L0:
610:    subGlobalErrorHandler(Err.Description, Err.Number, Erl, "GetRedemptionFriendlyDate")
        ' Callers receive Nothing here and must not pass it on to RDO as a date.
        Exit Function
    End Function
    ''' <summary>
    ''' Takes a duration in minutes and returns its whole hours, by formatting minutes/60 to two
    ''' decimals and keeping the text left of the culture's decimal separator. For example, 330
    ''' gives 5.5, so 5 is returned; 120 gives 2, which has no separator, so 2 is returned. Under a
    ''' comma culture, 330 gives "5,5", and the comma is found the same way.
    ''' </summary>
    Public Function GetHourPartFromHoursMinutesInteger(intMinutes As Double) As Integer
        'RETURNS THE HOUR PART OF A DURATION IN MIUTES AS HOURS. MINUTES
10:     On Error GoTo L0
20:     Dim strWork As String
30:     Dim decDuration As Double
40:     Dim intPointPosition, intWOrk As Integer
        '
        ' Goes wrong if the system uses German regional settings.
        ' MUST use the system decimal instead of point
        '
50:     Dim strDecimalSeparator As String = System.Globalization.CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator
60:     If strDecimalSeparator = "" Then strDecimalSeparator = "."
        'DIVIDE BY 60 TO GET HOURS.MINUTES
70:     decDuration = CDbl(FormatNumber(intMinutes / 60, 2, TriState.UseDefault, TriState.UseDefault, TriState.UseDefault))
        'FIND DECIMAL POINT
80:     intPointPosition = InStr(CStr(decDuration), strDecimalSeparator)
90:     If intPointPosition > 0 Then
            'EXTRACT LEFT-HAND PORTION OF DURATION
100:        strWork = Left(decDuration, intPointPosition - 1)
110:    Else
            'NO DECIMAL POINT IN DURATION
120:        strWork = CStr(decDuration)
130:    End If
        ' Guards the case where the text starts with the separator, so the result is 0 hours
        ' rather than a conversion error.
        If strWork = "" Then strWork = 0
        ' CInt on the digits left of the separator; GetRedemptionFriendlyDate passes only
        ' non-negative values because it applies Math.Abs first.
        GetHourPartFromHoursMinutesInteger = CInt(strWork)
170:    Exit Function
' On failure the result is 0, which GetRedemptionFriendlyDate then treats as a zero-hour offset.
L0:
190:    subGlobalErrorHandler(Err.Description, Err.Number, Erl, "mRedemption.GetHourPartFromHoursMinutesInteger")
        ' Leaves with 0 after the error is reported.
        Exit Function
    End Function
    ''' <summary>
    ''' Returns the leftover minutes of a duration in minutes. It takes the fraction of minutes/60,
    ''' rounded to two decimals, and multiplies it by 60. For example, 330 gives "5.5", the fraction
    ''' ".5" becomes 0.5 and then 30. 100 gives 1.67, so 0.67 times 60 is 40.2, stored as 40 in the
    ''' Integer. A whole number of hours such as 120 yields 0.
    ''' </summary>
    Public Function GetMinutesPartFromHoursMinutesInteger(intMinutes As Double) As Integer
        'RETURNS THE MINUTES PART OF A DURATION IN MIUTES AS HOURS.MINUTES
10:     On Error GoTo L0
20:     Dim strWork As String
30:     Dim decDuration As Double
40:     Dim intPointPosition, intWOrk As Integer
        '
        ' Goes wrong if the system uses German regional settings.
        ' MUST use the system decimal instead of point
        '
60:     Dim strDecimalSeparator As String = System.Globalization.CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator
70:     If strDecimalSeparator = "" Then strDecimalSeparator = "."
        'DIVIDE BY 60 TO GET HOURS.MINUTES
80:     decDuration = CDbl(FormatNumber(intMinutes / 60, 2, TriState.UseDefault, TriState.UseDefault, TriState.UseDefault))
        'FIND DECIMAL POINT
90:     intPointPosition = InStr(CStr(decDuration), strDecimalSeparator)
100:    If intPointPosition > 0 Then
            'EXTRACT Right-hand PORTION OF DURATION
110:        strWork = Right(decDuration, Len(CStr(decDuration)) - intPointPosition + 1)
120:    Else
            'NO DECIMAL POINT IN DURATION
130:        strWork = "0"
140:    End If
        'GET RID OF DECIMAL POINT AND OTHER VALUES COME THROUGH ON MINUTES
150:    intWOrk = CDbl(strWork) * 60
160:    GetMinutesPartFromHoursMinutesInteger = intWOrk
        ' Skips the handler after a successful split.
        Exit Function
' On failure, 0 minutes are returned, so only the hour part of the offset would shift the boundary
' times.
L0:
180:    subGlobalErrorHandler(Err.Description, Err.Number, Erl, "mRedemption.GetMinutesPartFromHoursMinutesInteger")
        ' Leaves with 0 after reporting.
        Exit Function
    End Function
End Module
