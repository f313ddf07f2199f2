' Converts MBOX mail files into folders of a PST or other RDO message store, reading messages with
' GemBox.Email and writing through a late-bound RDO session. Each export routine starts the shared
' objRdoSession on first use and resolves or creates a target folder. Each message is then saved
' as a temporary .msg file, added to the folder as an IPM.Note item, imported and saved.
' ScanFolderForFiles walks a directory tree, mirrors subdirectories as PST subfolders and imports
' only files listed in colMboxFiles. Progress and cancellation go through the caller's
' BackgroundWorker, and evaluation mode caps each run at 50 messages.
Imports System.IO
Imports GemBox.Email
Imports System.ComponentModel

Public Module mRedemption

    ''' <summary>
    ''' Supplies new_RDOSession to StartRdoSession, which builds a new loader if this field has been
    ''' set to Nothing.
    ''' </summary>
    Public RedemptionLoaded As New cAMTLibLoader
    ''' <summary>
    ''' Shared late-bound session for the whole module; Nothing means it has not been started or has
    ''' been shut down, and each export routine calls StartRdoSession when it finds it Nothing.
    ''' </summary>
    Public objRdoSession As Object = Nothing
    Public Const REDEMPTIONKEY As String = "YOUR_REDEMPTION_AUTH_KEY"
    Public Bit64Office As Boolean = False
    Public Bit64App As Boolean = False
    ''' <summary>
    ''' Local offset from UTC in minutes, captured when StartRdoSession creates a session; while it
    ''' is zero GetRedemptionFriendlyDate applies no shift.
    ''' </summary>
    Public dbOffsetUTCLocalMinutes As Double
    ''' <summary>
    ''' Depends only on Bit64App, so it reports "32-bit" unless that flag has been set True.
    ''' </summary>
    Public Function GetBitness() As String
        Dim strBitness As String = ""

        If Bit64App Then

            strBitness = "64-bit"

        Else

            strBitness = "32-bit"

        End If

        Return strBitness

    End Function
    ''' <summary>
    ''' Opens or creates the PST at PstFile as a store named by fncGetFileName of the path, and
    ''' returns its IPM root folder. The store object is released before returning, but the root
    ''' folder goes to the caller, who must release it. An empty path returns Nothing without
    ''' touching the session.
    ''' </summary>
    Public Function CreatePstFile(PstFile As String)
10:     On Error GoTo L0

20:     Dim objRdoExportStore As Object = Nothing
30:     Dim objPSTRootFolder As Object = Nothing
40:     Dim strPSTStoreName As String = ""

50:     If PstFile <> "" Then

60:         strPSTStoreName = fncGetFileName(PstFile)

70:         If objRdoSession Is Nothing Then

                StartRdoSession()

            End If

80:         objRdoExportStore = objRdoSession.Stores.AddPSTStore(PstFile, 2, strPSTStoreName)

90:         If objRdoExportStore IsNot Nothing Then

100:            objPSTRootFolder = objRdoExportStore.IPMRootFolder

110:        End If

120:    End If

130:    ReleaseCOM(objRdoExportStore)

140:    objRdoExportStore = Nothing

150:    Return objPSTRootFolder

' After the handler runs the function ends without a Return, so the caller receives Nothing.
L0:
170:    subGlobalErrorHandler(Err.Description, Err.Number, Erl, "Redemption.CreatePstFile")


    End Function

    ''' <summary>
    ''' A non-empty RdoPstFolderPath replaces the passed objRdoFolder. When
    ''' mFileHandling.GetFilesCount reports files in the root directory, a PST subfolder named after
    ''' that directory becomes the target; otherwise the tree goes straight into the resolved
    ''' folder. Nothing is done if no folder resolves.
    ''' </summary>
    Public Sub ExportMsgFoldersToPst(ByRef BackgroundWorker1 As BackgroundWorker, ByRef e As DoWorkEventArgs, MsgRootFilefolder As String, objRdoFolder As Object, Optional RdoPstFolderPath As String = "")

10:     On Error GoTo L0

20:     If objRdoSession Is Nothing Then

            StartRdoSession()

        End If

50:     If RdoPstFolderPath <> "" Then

60:         objRdoFolder = objRdoSession.GetFolderFromPath(RdoPstFolderPath)

70:     End If

80:     If objRdoFolder IsNot Nothing Then

90:         Dim intFilesCount As Integer = 0
100:        Dim intPercentage As Integer = 0
110:        Dim strStatusBarText As String = ""
120:        Dim objSubFolderInfo As IO.DirectoryInfo = Nothing

130:        objSubFolderInfo = My.Computer.FileSystem.GetDirectoryInfo(MsgRootFilefolder)

140:        Dim objFolder As Object = Nothing

150:        If mFileHandling.GetFilesCount(MsgRootFilefolder) > 0 Then

160:            objFolder = objRdoFolder.Folders.OpenOrAdd(objSubFolderInfo.Name, "IPF.Note")

170:        Else

180:            objFolder = objRdoFolder

190:        End If

200:        Call ScanFolderForFiles(BackgroundWorker1, e, objSubFolderInfo, objFolder)

210:    End If

240:    Exit Sub

' Errors above, such as a failed GetFolderFromPath or OpenOrAdd, end the export here after
' reporting.
L0:
250:    subGlobalErrorHandler(Err.Description, Err.Number, Erl, "Redemption.ExportMsgFoldersToPst")


    End Sub


    ''' <summary>
    ''' Imports the selected .mbox files of one directory, then recurses into subdirectories unless
    ''' subfolder inclusion is Unchecked, giving each directory a same-named PST subfolder. The
    ''' subfolder-per-file choice counts every .mbox file present, not just selected ones: with
    ''' a.mbox and b.mbox present and only a.mbox selected, the count is 2, so a.mbox goes into a
    ''' new subfolder "a".
    ''' </summary>
    Public Sub ScanFolderForFiles(ByRef BackgroundWorker1 As BackgroundWorker, ByRef e As DoWorkEventArgs, objParentFolder As IO.DirectoryInfo, objRdoFolder As Object)

10:     On Error GoTo L1

20:     Dim objSubFolderinfo As IO.DirectoryInfo = Nothing
30:     Dim objColFiles As IO.FileInfo() = Nothing
40:     Dim intFilesCount As Integer = 0
50:     Dim intTotalMsgsProcessed As Integer = 0


60:     objColFiles = objParentFolder.GetFiles("*.mbox", SearchOption.TopDirectoryOnly)

70:     intFilesCount = objColFiles.Count

80:     If intFilesCount > 0 Then

90:         Dim objFld As Object = Nothing

100:        For Each item In objColFiles

110:            If colMboxFiles.ContainsKey(item.FullName) Then

120:                If intFilesCount > 1 Then

130:                    objFld = objRdoFolder.Folders.OpenOrAdd(mFileHandling.GetFileNameWithoutExtension(item.FullName), "IPF.Note")

140:                    intTotalMsgsProcessed = SaveMboxToMsgFiles(BackgroundWorker1, e, item.FullName, objFld)
                        ' Releasing the per-file subfolder right after its import keeps no
                        ' reference across iterations; ReleaseCOM's default also runs GC.Collect
                        ' here.
                        ReleaseCOM(objFld)
                        objFld = Nothing

150:                Else

160:                    intTotalMsgsProcessed = SaveMboxToMsgFiles(BackgroundWorker1, e, item.FullName, objRdoFolder)

170:                End If

180:            End If

190:        Next

200:    End If

210:    If objUISettings.intIncludeSubfolders <> CheckState.Unchecked Then

220:        Dim intCurrentSubFolder As Integer = 0
230:        Dim strStatusBarText As String = ""
240:        Dim intSubFoldersCount As Integer = 0
250:        Dim objRdoSubFolder As Object = Nothing

260:        intSubFoldersCount = objParentFolder.GetDirectories.Count

270:        For Each objSubFolderinfo In objParentFolder.GetDirectories


280:            intCurrentSubFolder = intCurrentSubFolder + 1

290:            strStatusBarText = "(" & intCurrentSubFolder & " of " & intSubFoldersCount & " SubFolders.) Processing " & objSubFolderinfo.Name & " ..."

300:            If mFileHandling.GetFilesCount(objSubFolderinfo.FullName) > 0 Or IsSubFolderPresentInCollection2(objSubFolderinfo.FullName) Then

310:                If BackgroundWorker1.CancellationPending Then

320:                    e.Cancel = True

330:                    Exit For

340:                Else

350:                    BackgroundWorker1.ReportProgress(intCurrentSubFolder, New ControlWithText(strStatusBarText, intSubFoldersCount, ControlWithText.eStatusBar.eSubFolder, "", ""))

360:                    If BackgroundWorker1.CancellationPending Then

                            ' This second check leaves the loop without setting e.Cancel; only the
                            ' check above sets it.
                            Exit For

                        End If

370:                    On Error Resume Next

380:                    objRdoSubFolder = objRdoFolder.Folders.OpenOrAdd(objSubFolderinfo.Name, "IPF.Note")

390:                    If objRdoSubFolder IsNot Nothing Then

400:                        Call ScanFolderForFiles(BackgroundWorker1, e, objSubFolderinfo, objRdoSubFolder)

410:                    End If

420:                    ReleaseCOM(objRdoSubFolder)

430:                    objRdoSubFolder = Nothing

440:                    Err.Clear()

450:                End If

460:            End If

470:        Next

480:    End If

490:    Exit Sub

' Errors raised before the subfolder loop switches to Resume Next, such as GetFiles failing on an
' unreadable directory, are reported here and end this level; after the switch, failures in this
' call are skipped and Err.Clear resets them for each subfolder.
L1:
500:    subGlobalErrorHandler(Err.Description, Err.Number, Erl, "mRedemption.ScanFolderForFiles")

    End Sub


    ''' <summary>
    ''' True when some key of colMboxFiles equals the folder path, trailing slash removed by
    ''' fncClearEndSlash, joined by a backslash to that key's fncGetFileName; the search stops at
    ''' the first match and returns False on error.
    ''' </summary>
    Function IsSubFolderPresentInCollection(strSubFolderPresent As String) As Boolean

10:     On Error GoTo L0

20:     Dim blnFolderPresent As Boolean = False

30:     Dim strFileName As String = ""

40:     For Each key In colMboxFiles.Keys

50:         strFileName = fncGetFileName(key)

60:         If fncClearEndSlash(strSubFolderPresent) & "\" & strFileName = key Then

70:             blnFolderPresent = True
80:             Exit For

90:         End If

100:    Next

110:    Return blnFolderPresent

120:    Exit Function

L0:
130:    subGlobalErrorHandler(Err.Description, Err.Number, Erl, "Redemption.ExportMsgFoldersToPst")


    End Function
    ''' <summary>
    ''' Tells ScanFolderForFiles whether a directory leads to selected files further down. Keys
    ''' whose fncGetFolderPath equals the given path are skipped; any other key containing the path
    ''' as a substring, found with InStr, makes the result True. An empty colMboxFiles gives False.
    ''' </summary>
    Function IsSubFolderPresentInCollection2(strSubFolderPresent As String) As Boolean

10:     On Error GoTo L0

20:     Dim blnFolderPresent As Boolean = False

30:     Dim strFileName As String = ""

40:     For Each key In colMboxFiles.Keys

50:         If fncGetFolderPath(key) <> strSubFolderPresent Then


60:             If InStr(key, strSubFolderPresent) > 0 Then

70:                 blnFolderPresent = True
80:                 Exit For

90:             End If

100:        End If

110:    Next

120:    Return blnFolderPresent

130:    Exit Function

' On error the result is False, so ScanFolderForFiles enters that directory only if it holds files
' itself.
L0:
140:    subGlobalErrorHandler(Err.Description, Err.Number, Erl, "Redemption.ExportMsgFoldersToPst")


    End Function

    ''' <summary>
    ''' Returns how many messages the loop reached, which counts attempts rather than successful
    ''' imports because failures in Items.Add or Import are skipped. In evaluation mode (blnEval
    ''' True, blnRegistered False) a 120-message file reports "Processing n of 50" and stops after
    ''' the fiftieth. A cancelled run returns the count reached so far; an error sent to L2 returns
    ''' 0.
    ''' </summary>
    Public Function SaveMboxToMsgFiles(ByRef BackgroundWorker1 As BackgroundWorker, ByRef e As DoWorkEventArgs, MboxFile As String, objRdoFolder As Object) As Integer


10:     On Error GoTo L2

20:     Dim message As MailMessage = Nothing
30:     Dim rGemEmail As IEnumerable(Of MailMessage)

50:     Dim strMsgLocation As String = ""

60:     Dim intTotalMsgCount As Integer = 0

70:     rGemEmail = MailMessageCollection.LazyLoad(MboxFile)

80:     Dim intPercentage As Integer = 0
90:     Dim strStatusBarText As String = ""


100:    intTotalMsgCount = rGemEmail.Count


110:    If blnEval = True And blnRegistered = False Then

120:        If intTotalMsgCount > 50 Then

130:            intTotalMsgCount = 50

140:        End If

150:    End If


160:    For Each message In rGemEmail

170:        If BackgroundWorker1.CancellationPending Then

180:            e.Cancel = True
190:            Exit For

200:        Else

210:            intPercentage = intPercentage + 1

220:            If intPercentage > intTotalMsgCount Then

                    ' Stops at the trial cap set above; without the cap, this never fires.
                    ' The count returned is the number imported, the cap itself.
                    intPercentage = intTotalMsgCount
                    Exit For

                End If

230:            strStatusBarText = "Processing " & intPercentage & " of " & intTotalMsgCount & " emails ..."

240:            BackgroundWorker1.ReportProgress(intPercentage, New ControlWithText(strStatusBarText, intTotalMsgCount, ControlWithText.eStatusBar.eMsg, "", ""))

250:            If BackgroundWorker1.CancellationPending Then

                    ' Cancellation seen after reporting progress exits before importing the
                    ' current message, although the count already includes it.
                    Exit For

                End If


260:            strMsgLocation = GetTempFile(GenerateRandomString(10)) & ".msg"

                ' Reset to Nothing before each Add so a failed Add leaves it Nothing and the
                ' import is skipped. The Resume Next set below stays in force for the rest of the
                ' call, so in later iterations a failing message.Save is skipped too rather than
                ' reaching L2.
                Dim objImportedMsg As Object

270:            message.Save(strMsgLocation) ' -------- Save To MSG from the MBOX File (From)

280:            objImportedMsg = Nothing

290:            On Error Resume Next

300:            objImportedMsg = objRdoFolder.Items.Add("IPM.Note")

310:            If objImportedMsg IsNot Nothing Then '----- 3 ------ Importing the Saved MSG to the PST Folder

320:                objImportedMsg.Import(strMsgLocation, 3)

330:                objImportedMsg.Save()

340:            End If

350:            Err.Clear()
360:            ReleaseCOM(objImportedMsg)
370:            objImportedMsg = Nothing

380:        End If

390:    Next

        rGemEmail = Nothing

        Return intPercentage


400:    Exit Function

L2:

410:    subGlobalErrorHandler(Err.Description, Err.Number, Erl, "Redemption.SaveMboxToMsgFiles")

    End Function


    ''' <summary>
    ''' With PstFile set, the PST is added as a store and a folder named after the MBOX file without
    ''' extension is opened or added under its IPM root. With PstFile empty, the folder at
    ''' RdoPstFolderPath is used directly, held in the store variable. The displayed name drops
    ''' every "\\", so "\\Archive\Inbox" shows as "Archive\Inbox".
    ''' </summary>
    Public Sub ExportMboxToPst(ByRef BackgroundWorker1 As BackgroundWorker, ByRef e As DoWorkEventArgs, MboxFile As String, PstFile As String, Optional RdoPstFolderPath As String = "")

10:     On Error GoTo L0

20:     Dim objRdoExportStore As Object = Nothing
30:     Dim strPSTStoreName As String = ""
40:     Dim ObjExportFolder As Object = Nothing
50:     Dim intPstEmailsImported As Integer = 0


60:     If objRdoSession Is Nothing Then

            StartRdoSession()

        End If


70:     If PstFile <> "" Then

80:         strPSTStoreName = fncGetFileName(PstFile)

90:         objRdoExportStore = objRdoSession.Stores.AddPSTStore(PstFile, 2, strPSTStoreName)

100:    Else

110:        objRdoExportStore = objRdoSession.GetFolderFromPath(RdoPstFolderPath)

120:        strPSTStoreName = Replace(RdoPstFolderPath, "\\", "")

130:    End If

140:    If objRdoExportStore IsNot Nothing Then

150:        If PstFile <> "" Then

160:            ObjExportFolder = objRdoExportStore.IPMRootFolder.Folders.OpenOrAdd(mFileHandling.GetFileNameWithoutExtension(MboxFile), "IPF.Note")

170:        Else

180:            ObjExportFolder = objRdoExportStore

190:        End If

200:        intPstEmailsImported = SaveMboxToMsgFiles(BackgroundWorker1, e, MboxFile, ObjExportFolder)

210:    End If

220:    ReleaseCOM(ObjExportFolder)
230:    ObjExportFolder = Nothing

240:    ReleaseCOM(objRdoExportStore)
250:    objRdoExportStore = Nothing

260:    If intPstEmailsImported > 0 Then

270:        Dim strEvalNote As String = ""

280:        If blnEval = True And blnRegistered = False Then

                ' The trial note appears only when exactly 50 messages were reached, which is what
                ' a capped SaveMboxToMsgFiles returns; a file of exactly 50 messages shows it too.
                If intPstEmailsImported = 50 Then

290:                strEvalNote = vbCrLf & vbCrLf & "NOTE: In trial mode, export to PST is limited to 50 emails per MBOX file. This limitation is removed in registered version"

300:            End If

            End If

310:        MsgBox(intPstEmailsImported & " emails successfully exported to the PST folder '" & strPSTStoreName & "'" & strEvalNote, vbInformation, "MBOX to PST Converter")

320:    Else

330:        MsgBox("There were problems in exporting the emails to the chosen PST folder.", vbCritical, "MBOX to PST Converter")

340:    End If


350:    Exit Sub

L0:
360:    subGlobalErrorHandler(Err.Description, Err.Number, Erl, "Redemption.ExportMboxToPst")


    End Sub


    ''' <summary>
    ''' Imports the messages keyed in colItems, each loaded from ChosenMboxFile by passing its key
    ''' to MailMessageCollection.Load, into the existing folder at SelectedRdoPstFolder, using the
    ''' same temporary .msg, Add, Import and Save steps as SaveMboxToMsgFiles. Here the count rises
    ''' only when Items.Add returns an item. An unresolvable folder path is swallowed by Resume Next
    ''' and leads straight to the failure message.
    ''' </summary>
    Public Sub ExportEmailsToExistingPstFolder(ByRef BackgroundWorker1 As BackgroundWorker, ByRef e As DoWorkEventArgs, SelectedRdoPstFolder As String)

10:     On Error GoTo L1


20:     Dim objRdoStore As Object = Nothing
30:     Dim objImportFolder As Object = Nothing
40:     Dim intEmailsImported As Integer = 0


50:     If objRdoSession Is Nothing Then

            StartRdoSession()

        End If

60:     On Error Resume Next

70:     objImportFolder = objRdoSession.GetFolderFromPath(SelectedRdoPstFolder)

80:     If objImportFolder IsNot Nothing Then

90:         On Error GoTo L1

100:        Dim intPercentage As Integer = 0
110:        Dim strStatusBarText As String = ""


120:        Dim intTotalMsgCount As Integer = 0
130:        Dim message As MailMessage = Nothing
140:        Dim strMsgLocation As String = ""

150:        intTotalMsgCount = colItems.Count


160:        If blnEval = True And blnRegistered = False Then

170:            If intTotalMsgCount > 50 Then

180:                intTotalMsgCount = 50

190:            End If

200:        End If

            ' Declared as Integer, so each key from colItems.Keys is converted to Integer for the
            ' Load call.
            Dim intEmailKey As Integer

210:        For Each intEmailKey In colItems.Keys

220:            If BackgroundWorker1.CancellationPending Then

230:                e.Cancel = True
240:                Exit For

250:            Else

260:                intPercentage = intPercentage + 1

270:                If intPercentage > intTotalMsgCount Then

                        ' In evaluation mode this stops the loop once 50 keys are taken, before
                        ' the 51st is loaded.
                        Exit For

                    End If

280:                strStatusBarText = "Processing " & intPercentage & " of " & intTotalMsgCount & " emails ..."

290:                BackgroundWorker1.ReportProgress(intPercentage, New ControlWithText(strStatusBarText, intTotalMsgCount, ControlWithText.eStatusBar.eMsg, "", ""))

300:                If BackgroundWorker1.CancellationPending Then

                        Exit For

                    End If

310:                message = MailMessageCollection.Load(ChosenMboxFile, intEmailKey)

320:                If message IsNot Nothing Then

330:                    strMsgLocation = GetTempFile(GenerateRandomString(10)) & ".msg"

340:                    message.Save(strMsgLocation) ' -------- Save To MSG from the MBOX File (From)

350:                    message = Nothing

360:                    Dim objImportedMsg As Object = Nothing

370:                    On Error Resume Next

380:                    objImportedMsg = objImportFolder.Items.Add("IPM.Note")

390:                    If objImportedMsg IsNot Nothing Then '----- 3 ------ Importing the Saved MSG to the chosen PST Folder

400:                        objImportedMsg.Import(strMsgLocation, 3)

410:                        objImportedMsg.Save()

420:                        intEmailsImported = intEmailsImported + 1

430:                    End If

440:                    Err.Clear()
450:                    ReleaseCOM(objImportedMsg)
460:                    objImportedMsg = Nothing

470:                End If

480:            End If

490:        Next

500:    End If

510:    ReleaseCOM(objImportFolder)
520:    objImportFolder = Nothing

530:    If intEmailsImported > 0 Then

540:        Dim strEvalNote As String = ""

550:        If blnEval = True And blnRegistered = False Then

                ' The note is tied to exactly 50 successful adds, so a capped run with some failed
                ' adds shows no note.
                If intEmailsImported = 50 Then

560:                strEvalNote = vbCrLf & vbCrLf & "NOTE: In trial mode, export to PST is limited to 50 emails per MBOX file. This limitation is removed in registered version"

570:            End If

            End If

580:        MsgBox("Emails successfully exported to the PST folder '" & Replace(SelectedRdoPstFolder, "\\", "") & "'" & strEvalNote, vbInformation, "MBOX to PST Converter")

590:    Else

600:        MsgBox("There were problems in exporting the email to the chosen PST folder.", vbCritical, "MBOX to PST Converter")

610:    End If


620:    Exit Sub

' Errors raised before the first import switches to Resume Next, such as Load failing on the first
' key, end here with no summary message.
L1:
630:    subGlobalErrorHandler(Err.Description, Err.Number, Erl, "Redemption.ExportEmailsToExistingPstFolder")


    End Sub

    ''' <summary>
    ''' Creates the shared session if none exists, sets its AuthKey, records the UTC offset and logs
    ''' on unless blnLoadPst is True. Returns True only when a session already existed; a newly
    ''' created one returns False, and the calls in this module ignore the result. A failing
    ''' new_RDOSession is skipped by Resume Next and leaves objRdoSession Nothing, so the next call
    ''' tries again.
    ''' </summary>
    Public Function StartRdoSession(Optional blnLoadPst As Boolean = False) As Boolean

10:     On Error GoTo L1

20:     Dim blnIsSessionStarted As Boolean = False

30:     If RedemptionLoaded Is Nothing Then

            RedemptionLoaded = New cAMTLibLoader

        End If


40:     If objRdoSession Is Nothing Then

50:         On Error Resume Next

60:         objRdoSession = RedemptionLoaded.new_RDOSession

70:         If objRdoSession IsNot Nothing Then

80:             objRdoSession.AuthKey = REDEMPTIONKEY

90:             dbOffsetUTCLocalMinutes = GetOffsetTimeUTCAndLocal()

100:            If blnLoadPst = False Then

110:                objRdoSession.logon()

120:            End If

130:        End If

140:    Else

150:        blnIsSessionStarted = True

160:    End If

170:    Return blnIsSessionStarted

180:    Exit Function

L1:
190:    subGlobalErrorHandler(Err.Description, Err.Number, Erl, "mRedemption.StartRdoSession")

    End Function
    ''' <summary>
    ''' Signed minutes local time is ahead of UTC at the moment of the call, daylight saving
    ''' included: 330 for UTC+05:30, -300 for UTC-05:00.
    ''' </summary>
    Public Function GetOffsetTimeUTCAndLocal() As Double

10:     On Error GoTo L0

20:     Dim offsetUtc As TimeSpan = TimeZoneInfo.Local.GetUtcOffset(Now)

30:     Return offsetUtc.TotalMinutes

40:     Exit Function

L0:
50:     subGlobalErrorHandler(Err.Description, Err.Number, Erl, "mRedemption.GetOffsetTimeUTCAndLocal")


    End Function
    ''' <summary>
    ''' Clearing objRdoSession after release makes the next StartRdoSession build and log on a new
    ''' session; errors in any step are ignored.
    ''' </summary>
    Public Sub subShutdownRdoSession()

10:     On Error Resume Next

20:     If objRdoSession IsNot Nothing Then

30:         On Error Resume Next

40:         objRdoSession.Logoff()

50:     End If

60:     ReleaseCOM(objRdoSession)

70:     objRdoSession = Nothing

80:     Err.Clear()

    End Sub
    ''' <summary>
    ''' Items whose message class contains REPORT.IPM.NOTE, compared in upper case, give their plain
    ''' Body; others give HTMLBody, falling back to Body when that is empty. A Nothing item or a
    ''' failing property read yields an empty string.
    ''' </summary>
    Public Function GetSafeBody(objSafeItem As Object) As String

10:     On Error GoTo L1

20:     Dim strSafeMailBody As String = ""
        On Error Resume Next

30:     If objSafeItem IsNot Nothing Then

40:         If InStr(UCase(objSafeItem.MessageClass), "REPORT.IPM.NOTE") > 0 Then

50:             strSafeMailBody = objSafeItem.Body

60:         Else

70:             strSafeMailBody = objSafeItem.HTMLBody

80:             If strSafeMailBody = "" Then

90:                 strSafeMailBody = objSafeItem.Body

100:            End If

110:        End If

120:    End If

        Err.Clear()

130:    Return (strSafeMailBody)

140:    Exit Function

L1:
150:    subGlobalErrorHandler(Err.Description, Err.Number, Erl, "mRedemption.getSafeBody")


    End Function
    ''' <summary>
    ''' With blnPlainBody False, a failed or empty HTMLBody read falls through to Body; Resume Next
    ''' leaves an empty string if both fail.
    ''' </summary>
    Public Function GetSafeBodyFromOutlookItem(ouiOutlookItem As Object, Optional blnPlainBody As Boolean = False) As String

10:     On Error Resume Next
20:     Dim strBody As String = ""

30:     If blnPlainBody = False Then

40:         strBody = ouiOutlookItem.HTMLBody

50:         If strBody = "" Then

60:             strBody = ouiOutlookItem.Body

70:         End If

80:     Else

90:         strBody = ouiOutlookItem.Body

100:    End If

110:    Return strBody

120:    Err.Clear()

130:    Exit Function

140:    subGlobalErrorHandler(Err.Description, Err.Number, Erl, "mRedemption.GetSafeBodyFromOutlookItem")

    End Function
    Public Enum enOutlookCurrentUserInfo
        UserName
        Email
    End Enum
    ''' <summary>
    ''' Sets the caller's variable to Nothing through ByRef and returns the remaining reference
    ''' count from Marshal.ReleaseComObject, or 0 when the object was Nothing or the release failed.
    ''' </summary>
    Public Function ReleaseCOMObject(ByRef objCOM As Object) As Integer

7900:   On Error Resume Next

        Dim pintProcessReturn As Integer


7910:   If Not (objCOM Is Nothing) Then

7920:       pintProcessReturn = Runtime.InteropServices.Marshal.ReleaseComObject(objCOM)

7930:   End If

7940:   objCOM = Nothing

7950:   Err.Clear()

7960:   Return pintProcessReturn

L0:
7970:   subGlobalErrorHandler(Err.Description, Err.Number, Erl, "OutlookCode.ReleaseCOMObject")

    End Function
    ''' <summary>
    ''' Discards the remaining count and returns 0; with blnGCCollect at its default, each release
    ''' runs a full GC.Collect, so the import loops collect once per message.
    ''' </summary>
    Public Function ReleaseCOM(ByRef objCOM As Object, Optional ByVal blnGCCollect As Boolean = True) As Integer

7980:   On Error Resume Next

8000:   If Not IsNothing(objCOM) Then

8010:       Runtime.InteropServices.Marshal.ReleaseComObject(objCOM)

8020:       If blnGCCollect Then GC.Collect()

8030:   End If

8040:   objCOM = Nothing

8050:   Err.Clear()

8060:   Return Nothing

L0:
8070:   subGlobalErrorHandler(Err.Description, Err.Number, Erl, "mRedemption.ReleaseCOM")

    End Function
    ''' <summary>
    ''' Returns "yyyy-MM-dd HH:mm:ss". With blnNow True the date's own time is used, converted to
    ''' UTC when asked. Otherwise it gives a day boundary: 00:00:00 or 23:59:00 unshifted, or
    ''' shifted by the offset. Offset +330 (5 h, 30 min) makes the start the previous day at
    ''' 18:29:00 and the end the same day at 18:29:00; offset -300 makes the start 05:00:00 the same
    ''' day and the end 05:00:00 the next day.
    ''' </summary>
    Public Function GetRedemptionFriendlyDate(dtDate As Date, blnStart As Boolean, Optional blnNow As Boolean = False, Optional blnConvertToUTC As Boolean = True)
10:     Dim strHoursMins As String
20:     Dim strMonth As String
30:     Dim strDay As String
40:     On Error GoTo L0
50:     If blnNow = False Then
60:         If blnConvertToUTC = False Or dbOffsetUTCLocalMinutes = 0 Then
70:             If blnStart Then
80:                 strHoursMins = "00:00:00"
90:             Else
100:                strHoursMins = "23:59:00"
110:            End If
120:        Else

130:            Dim intHours As Integer = 0
140:            Dim intMins As Integer = 0

150:            intHours = GetHourPartFromHoursMinutesInteger(Math.Abs(dbOffsetUTCLocalMinutes))
160:            intMins = GetMinutesPartFromHoursMinutesInteger(Math.Abs(dbOffsetUTCLocalMinutes))

170:            Dim strShiftHours As String = ""
180:            Dim strShiftMins As String = ""

190:            If blnStart Then

200:                If dbOffsetUTCLocalMinutes > 0 Then

210:                    strShiftHours = "" & (23 - intHours)
220:                    strShiftMins = "" & (59 - intMins)
230:                    dtDate = dtDate.AddDays(-1)

240:                Else

250:                    strShiftHours = "" & intHours
260:                    strShiftMins = "" & intMins

270:                End If

280:            Else

290:                If dbOffsetUTCLocalMinutes > 0 Then

300:                    strShiftHours = "" & (23 - intHours)
310:                    strShiftMins = "" & (59 - intMins)

320:                Else

330:                    strShiftHours = "" & intHours
340:                    strShiftMins = "" & intMins
350:                    dtDate = dtDate.AddDays(1)

360:                End If

370:            End If

380:            If Len(strShiftHours) = 1 Then strShiftHours = "0" & strShiftHours
390:            If Len(strShiftMins) = 1 Then strShiftMins = "0" & strShiftMins

400:            strHoursMins = strShiftHours & ":" & strShiftMins & ":00"


410:        End If
420:    Else
430:        If blnConvertToUTC = True Then

                dtDate = dtDate.ToUniversalTime

            End If

440:        Dim strTimeStampHour As String
450:        Dim strTimeStampMins As String
460:        Dim strTimeStampSecs As String

470:        strTimeStampHour = Hour(dtDate)
480:        If Len(strTimeStampHour) = 1 Then strTimeStampHour = "0" & strTimeStampHour
490:        strTimeStampMins = Minute(dtDate)
500:        If Len(strTimeStampMins) = 1 Then strTimeStampMins = "0" & strTimeStampMins
510:        strTimeStampSecs = Second(dtDate)
520:        If Len(strTimeStampSecs) = 1 Then strTimeStampSecs = "0" & strTimeStampSecs
530:        strHoursMins = strTimeStampHour & ":" & strTimeStampMins & ":" & strTimeStampSecs

540:    End If
550:    strMonth = Month(dtDate)
560:    If Len(strMonth) = 1 Then
            strMonth = "0" & strMonth
        End If
570:    strDay = DateAndTime.Day(dtDate)
580:    If Len(strDay) = 1 Then
            strDay = "0" & strDay
        End If
590:    GetRedemptionFriendlyDate = Year(dtDate) & "-" & strMonth & "-" & strDay & " " & strHoursMins
600:    Exit Function
L0:
610:    subGlobalErrorHandler(Err.Description, Err.Number, Erl, "GetRedemptionFriendlyDate")
    End Function
    ''' <summary>
    ''' Formats minutes/60 to two decimals and keeps the text before the current culture's decimal
    ''' separator: 330 gives 5.50, stored as 5.5, text "5.5", hours 5; 300 gives 5 with no
    ''' separator, so the whole text is used.
    ''' </summary>
    Public Function GetHourPartFromHoursMinutesInteger(intMinutes As Double) As Integer
10:     On Error GoTo L0
20:     Dim strHours As String
30:     Dim dblHourFrac As Double
        Dim intHourFracPointLoc As Integer
40:     Dim intDecimalIntAns As Integer = 0
50:     Dim strDecimalIdentifier As String = System.Globalization.CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator
60:     If strDecimalIdentifier = "" Then strDecimalIdentifier = "."
70:     dblHourFrac = FormatNumber(intMinutes / 60, 2)
80:     intHourFracPointLoc = InStr(dblHourFrac, strDecimalIdentifier)
90:     If intHourFracPointLoc > 0 Then
100:        strHours = Left(dblHourFrac, intHourFracPointLoc - 1)
110:    Else
120:        strHours = dblHourFrac
130:    End If
        If strHours = "" Then strHours = 0
        intDecimalIntAns = strHours


170:    GetHourPartFromHoursMinutesInteger = intDecimalIntAns
180:    Exit Function
L0:
190:    subGlobalErrorHandler(Err.Description, Err.Number, Erl, "mRedemption.GetHourPartFromHoursMinutesInteger")
    End Function
    ''' <summary>
    ''' Takes the fractional text, separator included, and multiplies it by 60: 330 gives ".5" and
    ''' 30, 345 gives ".75" and 45. The two-decimal rounding makes 20 minutes give ".33" and 19.8,
    ''' which converts to 20.
    ''' </summary>
    Public Function GetMinutesPartFromHoursMinutesInteger(intMinutes As Double) As Integer
10:     On Error GoTo L0
20:     Dim strMins As String
30:     Dim dblHourFrac As Double
40:     Dim intHourFracPointLoc As Integer
50:     Dim intDecimalMinsAns As Integer
60:     Dim strDecimalIdentifier As String = System.Globalization.CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator
70:     If strDecimalIdentifier = "" Then strDecimalIdentifier = "."
80:     dblHourFrac = FormatNumber(intMinutes / 60, 2)
90:     intHourFracPointLoc = InStr(dblHourFrac, strDecimalIdentifier)
100:    If intHourFracPointLoc > 0 Then
110:        strMins = Right(dblHourFrac, Len(CStr(dblHourFrac)) - intHourFracPointLoc + 1)
120:    Else
130:        strMins = "0"
140:    End If
150:    intDecimalMinsAns = strMins * 60
160:    GetMinutesPartFromHoursMinutesInteger = intDecimalMinsAns
170:    Exit Function
L0:
180:    subGlobalErrorHandler(Err.Description, Err.Number, Erl, "mRedemption.GetMinutesPartFromHoursMinutesInteger")
    End Function

End Module
