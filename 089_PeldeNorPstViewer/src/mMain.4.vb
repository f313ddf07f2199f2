' Converts Outlook messages into text-based files on a BackgroundWorker thread, using RDO sessions
' and item lists kept in shared module state. ProcessPstToTxts walks colFoldersCollection, which
' maps each pst path to a dictionary of folder handles. For each folder it works out an output
' folder and passes the folder to ConvertRdoFolderToTxts, which opens it through the session
' stored in objRdoSessionCollection for that pst. The ProcesEmailsTo* methods instead walk
' colItems, a list of entry ID to store ID pairs, and save each message into
' objUISettings.strDestinationFolder as MHTML, HTML, RTF or TXT. Every loop checks
' CancellationPending once per item and reports through ControlWithText. Errors go to
' subGlobalErrorHandler together with Erl(), so the numeric line labels are what identify the
' failing step.
Imports System.Runtime.InteropServices
Imports PeldeNor.Office.Outlook


Partial Public Module mMain

#Region "Conversion"


    ''' <summary>
    ''' Runs two nested loops: psts in the outer loop and their folder handles in the inner one.
    ''' strFolderProgress carries the pst position, while lngPstItemIndex restarts at 0 for each
    ''' pst. To build the output path, "\\&lt;name&gt;\" in the handle is replaced by "\\&lt;pst
    ''' path&gt;\". For example, colPSTs value "Archive.pst" gives name "Archive", so
    ''' "\\Archive\Inbox" becomes "\\Archive.pst\Inbox" before
    ''' CreateFileFolderBasedOnMapiFolderPath. The unmodified handle is still what gets passed on
    ''' for the folder lookup.
    ''' </summary>
    Sub ProcessPstToTxts(ByRef BackgroundWorker1 As ComponentModel.BackgroundWorker, ByRef e As ComponentModel.DoWorkEventArgs, Optional SQL As String = "")

10:     On Error GoTo PROC_ERR

20:     Dim strMsg As String
30:     Dim strPstPath As String = ""
40:     Dim strPstEmailSubject As String = ""
50:     Dim strPstFolderStoreID As String = ""
60:     Dim strOutputFolder As String = ""
70:     Dim strPstFileName As String = ""
80:     Dim strPstFolderPath As String = ""
90:     Dim strExportMessage As String = ""
100:    Dim lngPstItemIndex As Integer = 0
230:    Dim strPstFolderName As String = ""

        'Doing it per pst and storing to avoid too many calls to the filesystem
240:    Dim strPstFilePath As String = ""
280:    Dim strFolderProgress As String = ""
290:    Dim lngPstFolderHandleCount As Integer = 0
300:    Dim strPstFolderHandlesToProcess As Dictionary(Of String, String) = Nothing
310:    Dim lngPstFolderHandleIndex As Integer = 0

320:    For Each strPstFilePath In colFoldersCollection.Keys

330:        If BackgroundWorker1.CancellationPending = True Then
                ' Indicate that the task was canceled.
340:            e.Cancel = True
350:            Exit For
            End If

370:        lngPstFolderHandleIndex += 1

380:        strFolderProgress = String.Concat("(", lngPstFolderHandleIndex, " of ", colFoldersCollection.Count, ") ", "Processing ", fncGetFileName(strPstFilePath), " ...")

390:        strPstFolderHandlesToProcess = colFoldersCollection.Item(strPstFilePath)
400:        lngPstItemIndex = 0
410:        lngPstFolderHandleCount = 0
420:        For Each strPstFolderHandle As String In strPstFolderHandlesToProcess.Keys

430:            lngPstFolderHandleCount = strPstFolderHandlesToProcess.Count

440:            If BackgroundWorker1.CancellationPending = True Then
                    ' Indicate that the task was canceled.
450:                e.Cancel = True
460:                Exit For
                End If

480:            lngPstItemIndex += 1

490:            strMsg = strPstFolderHandlesToProcess.Item(strPstFolderHandle)

500:            strPstEmailSubject = GetPstFolderNameFromTag(strMsg)
510:            strPstFolderStoreID = GetPstFolderStoreIDFromTag(strMsg)
520:            strPstPath = colPSTs.Item(strPstFilePath)
530:            strPstFileName = Replace(strPstPath, ".pst", "")
540:            strPstFolderPath = Replace(strPstFolderHandle, String.Concat("\\", strPstFileName, "\"), String.Concat("\\", strPstPath, "\"))
550:            strOutputFolder = CreateFileFolderBasedOnMapiFolderPath(strPstFolderPath, fncClearEndSlash(strPdfDestinationFolder))


560:            strExportMessage = String.Concat(lngPstItemIndex, " of ", lngPstFolderHandleCount, " folders. Working on ", strPstFolderHandle)

570:            BackgroundWorker1.ReportProgress(lngPstItemIndex, New ControlWithText(strExportMessage, lngPstFolderHandleCount, ControlWithText.eStatusBar.eFolder, strFolderProgress, ""))

630:            ConvertRdoFolderToTxts(SQL, BackgroundWorker1, e, strOutputFolder, strPstFolderHandle, strPstFilePath)

640:            If BackgroundWorker1.CancellationPending Then
                    ' This leaves only the folder loop. The outer loop's own check at the top of
                    ' its next pass then sets e.Cancel and stops the remaining psts.
                    Exit For
                End If
            Next
        Next

690:    Exit Sub

' Any error raised in this method's own lines ends the whole run for all remaining psts, and Erl()
' reports the label of the failing line, such as 520 when the pst path is not in colPSTs. Errors
' inside ConvertRdoFolderToTxts are trapped there instead and do not reach this handler.
PROC_ERR:
700:    Call subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "mMain.ProcessPstToTxts")

    End Sub

    ''' <summary>
    ''' Looks up the session for the pst, then resolves strPstFolderPath inside it. When SQL is
    ''' non-empty, the folder's items are narrowed with Restrict. Each supported item is saved as a
    ''' .txt file whose name comes from its subject, passed through GetValidWindowsFileName,
    ''' GetFileName250characters and GetFileNamePathWithoutOverwriting in that order. A missing
    ''' session key or folder lookup failure raises an error and jumps to PROC_ERR.
    ''' </summary>
    Sub ConvertRdoFolderToTxts(SQL As String, ByRef BackgroundWorker1 As ComponentModel.BackgroundWorker, ByRef e As ComponentModel.DoWorkEventArgs, ByVal strOutputFolder As String, ByVal strPstFolderPath As String, ByVal strPstFilePath As String)

30:     Dim lngItemIndex As Integer = 0
110:    Dim strEmailSubject As String = ""
150:    Dim strTopStatusText As String = ""
200:    Dim objRdoMailItem As Object = Nothing
280:    Dim objRdoFolder As Object = Nothing
290:    Dim objRdoItems As Object = Nothing
        ' Rebuilt for every item as output folder, a backslash, the cleaned subject and ".txt",
        ' then shortened and made unique before SaveAs.
        Dim strFileName As String = ""
        ' Taken after Restrict, so with a filter this is the filtered count and the progress text
        ' reads "n of filtered total". A count of 0 skips the loop and all item work.
        Dim lngNumberOfMailItems As Integer = 0

300:    On Error GoTo PROC_ERR

310:    objRdoSession = objRdoSessionCollection.Item(strPstFilePath)

320:    objRdoFolder = objRdoSession.GetFolderFromPath(strPstFolderPath)

330:    If Not objRdoFolder Is Nothing Then

350:        If Not SQL = "" Then
360:            objRdoItems = objRdoFolder.Items.Restrict(SQL)
            Else
380:            objRdoItems = objRdoFolder.Items
            End If

400:        lngNumberOfMailItems = objRdoItems.Count

410:        If lngNumberOfMailItems > 0 Then

420:            Dim strGUID As String = ""
430:            Dim strMsgClass As String = ""
440:            Dim strSenderName As String = ""
450:            Dim strSenderEmail As String = ""
460:            Dim strTo As String = ""
470:            Dim strCC As String = ""
480:            Dim strBCC As String = ""
490:            Dim strSentOn As String = ""
500:            Dim strReceivedTime As String = ""
510:            Dim strBody As String = ""
520:            Dim strAttachments As String = ""

530:            For Each objRdoMailItem In objRdoItems

540:                If BackgroundWorker1.CancellationPending = True Then
                        ' Indicate that the task was canceled.
550:                    e.Cancel = True
560:                    Exit For
                    End If

580:                lngItemIndex += 1

590:                If Not objRdoMailItem Is Nothing Then

                        ' Items that fail this check still advance lngItemIndex but produce no
                        ' file and no progress report. With 5 items where item 2 is unsupported,
                        ' the reports read 1, 3, 4 and 5 of 5.
                        If IsSupportedMessageClass(objRdoMailItem.MessageClass) Then

600:                        strEmailSubject = objRdoMailItem.Subject

610:                        strTopStatusText = String.Concat(lngItemIndex, " of ", lngNumberOfMailItems, " emails converted to TXT. Working on '", strEmailSubject, "'")

620:                        BackgroundWorker1.ReportProgress(lngItemIndex, New ControlWithText(strTopStatusText, lngNumberOfMailItems, ControlWithText.eStatusBar.eEmail, "", ""))

630:                        strFileName = String.Concat(fncClearEndSlash(strOutputFolder), "\", GetValidWindowsFileName(strEmailSubject), ".txt")

                            ' Truncate filename to 250 characters
640:                        strFileName = GetFileName250characters(strFileName)

650:                        strFileName = GetFileNamePathWithoutOverwriting(strFileName)

660:                        objRdoMailItem.SaveAs(strFileName, OlSaveAsType.olTXT)

                        End If

                    End If

680:                ReleaseCOM(objRdoMailItem, True)
690:                objRdoMailItem = Nothing

                Next
720:            ReleaseCOM(objRdoItems, True)

730:            objRdoItems = Nothing

            End If

        End If

760:    objRdoFolder = Nothing

770:    ReleaseCOM(objRdoFolder, True)

780:    objRdoItems = Nothing

' The normal path ends here, so the handler below runs only after a raised error.
PROC_EXIT:
800:    Exit Sub


' An error on any item abandons the rest of this folder; for example, a failed SaveAs reports 660.
' Once the handler returns, this sub ends normally and ProcessPstToTxts continues with its next
' folder.
PROC_ERR:
810:    Call subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "mMain.ConvertRdoFolderToTxts")

    End Sub

    ''' <summary>
    ''' Uses the session stored for strCurrentPstPath and saves each message with a .mhtml extension
    ''' in the destination folder. If no session is stored for that path, objRdoSession keeps
    ''' whatever session it already held from earlier work.
    ''' </summary>
    Sub ProcesEmailsToMhtmls(ByRef BackgroundWorker1 As ComponentModel.BackgroundWorker, ByRef e As ComponentModel.DoWorkEventArgs)
110:    Dim strEmailSubject As String = ""

150:    Dim strStatusText As String
160:    Dim lngNumberOfMailItems As Integer = 0
        ' Left to VB's default of 0. It counts every key visited, including messages that could
        ' not be opened, so it always matches the position in colItems.
        Dim lngItemIndex As Integer
250:    Dim objItem As Object = Nothing
310:    Dim strFilePath As String = ""

320:    On Error GoTo PROC_ERR

330:    lngNumberOfMailItems = colItems.Count

340:    If lngNumberOfMailItems > 0 Then

350:        Dim strPstPath As String = ""
360:        Dim strStoreID As String = ""

370:        If objRdoSessionCollection.Contains(strCurrentPstPath) Then
380:            objRdoSession = objRdoSessionCollection.Item(strCurrentPstPath)
            End If

400:        For Each strEntryID As String In colItems.Keys

410:            If BackgroundWorker1.CancellationPending = True Then
                    ' Indicate that the task was canceled.
420:                e.Cancel = True
430:                Exit For
                Else

450:                lngItemIndex += 1

460:                strStoreID = colItems.Item(strEntryID)

                    ' A message that cannot be opened from its entry and store IDs is skipped
                    ' instead of ending the whole batch. The assignment does not happen, and
                    ' objItem stays Nothing because the end of each pass resets it.
                    On Error Resume Next

470:                objItem = objRdoSession.GetMessageFromID(strEntryID, strStoreID)
                    ' Discards the lookup error so it does not linger in Err. When the message was
                    ' not found, trapping stays in resume-next mode until the next pass, because
                    ' the handler is re-armed only inside the Nothing check.
                    Err.Clear()
480:                If Not objItem Is Nothing Then

490:                    On Error GoTo PROC_ERR

                        ' Supported messages are the only ones reported and saved. The status
                        ' shows "Emails : i of n" with the subject as the detail text.
                        If IsSupportedMessageClass(objItem.MessageClass) Then

500:                        strEmailSubject = objItem.Subject

510:                        strStatusText = String.Concat("Emails : ", lngItemIndex, " of ", lngNumberOfMailItems)

520:                        BackgroundWorker1.ReportProgress(lngItemIndex, New ControlWithText(strStatusText, lngNumberOfMailItems, ControlWithText.eStatusBar.eEmail, "Converting to MTHML files ...", strEmailSubject))

530:                        strFilePath = String.Concat(fncClearEndSlash(objUISettings.strDestinationFolder), "\", GetValidWindowsFileName(strEmailSubject), ".mhtml")


                            ' Truncate filename to 250 characters
540:                        strFilePath = GetFileName250characters(strFilePath)

550:                        strFilePath = GetFileNamePathWithoutOverwriting(strFilePath)

560:                        objItem.SaveAs(strFilePath, 1032)

                        End If
                    End If

580:                ReleaseCOM(objItem, True)
590:                objItem = Nothing

                End If

            Next

        End If

630:    Exit Sub

' Unlike the lookup above, an error here stops every remaining item in colItems; for example, a
' failed SaveAs reports 560.
PROC_ERR:
640:    Call subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "mMain.ProcesEmailsToMhtmls")

    End Sub

    ''' <summary>
    ''' Follows the same steps as the MHTML method but writes .html files. Trapping is re-armed only
    ''' after the class check, so a message that is found but has an unsupported class is also
    ''' released under resume-next.
    ''' </summary>
    Sub ProcesEmailsToHtmls(ByRef BackgroundWorker1 As ComponentModel.BackgroundWorker, ByRef e As ComponentModel.DoWorkEventArgs)
110:    Dim strEmailSubject As String = ""

150:    Dim strStatusText As String
160:    Dim lngNumberOfMailItems As Integer = 0
        ' Defaults to 0 and counts each key, whether or not its message could be opened.
        Dim lngItemIndex As Integer
250:    Dim objItem As Object = Nothing
310:    Dim strFilePath As String = ""

320:    On Error GoTo PROC_ERR

330:    lngNumberOfMailItems = colItems.Count

340:    If lngNumberOfMailItems > 0 Then

350:        Dim strPstPath As String = ""
360:        Dim strStoreID As String = ""

370:        If objRdoSessionCollection.Contains(strCurrentPstPath) Then
380:            objRdoSession = objRdoSessionCollection.Item(strCurrentPstPath)
            End If

400:        For Each strEntryID As String In colItems.Keys

410:            If BackgroundWorker1.CancellationPending = True Then
                    ' Indicate that the task was canceled.
420:                e.Cancel = True
430:                Exit For
                Else

450:                lngItemIndex += 1

460:                strStoreID = colItems.Item(strEntryID)

                    ' Lets an unresolvable entry ID fall through with objItem still Nothing, so
                    ' that entry is skipped.
                    On Error Resume Next

470:                objItem = objRdoSession.GetMessageFromID(strEntryID, strStoreID)

                    ' Clears any lookup failure before the Nothing test so that the Err state does
                    ' not carry into later lines.
                    Err.Clear()
480:                If Not objItem Is Nothing Then

                        ' MessageClass is read while resume-next is still active here, so a
                        ' failure while reading it does not jump to PROC_ERR.
                        If IsSupportedMessageClass(objItem.MessageClass) Then

490:                        On Error GoTo PROC_ERR


500:                        strEmailSubject = objItem.Subject

510:                        strStatusText = String.Concat("Emails : ", lngItemIndex, " of ", lngNumberOfMailItems)

520:                        BackgroundWorker1.ReportProgress(lngItemIndex, New ControlWithText(strStatusText, lngNumberOfMailItems, ControlWithText.eStatusBar.eEmail, "Converting to HTML files ...", strEmailSubject))

530:                        strFilePath = String.Concat(fncClearEndSlash(objUISettings.strDestinationFolder), "\", GetValidWindowsFileName(strEmailSubject), ".html")

                            ' Truncate filename to 250 characters
540:                        strFilePath = GetFileName250characters(strFilePath)

550:                        strFilePath = GetFileNamePathWithoutOverwriting(strFilePath)

560:                        objItem.SaveAs(strFilePath, OlSaveAsType.olHTML)

                        End If

                    End If

580:                ReleaseCOM(objItem, True)
590:                objItem = Nothing

                End If

            Next

        End If

630:    Exit Sub

' The method name passed to the handler is how an error report tells the HTML export apart from
' the other three formats.
PROC_ERR:
640:    Call subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "mMain.ProcesEmailsToHtmls")

    End Sub

    ''' <summary>
    ''' Same loop as the MHTML method, but each message is saved as RTF in
    ''' objUISettings.strDestinationFolder. If two subjects clean to the same name,
    ''' GetFileNamePathWithoutOverwriting is what keeps the second file from replacing the first.
    ''' </summary>
    Sub ProcesEmailsToRtfs(ByRef BackgroundWorker1 As ComponentModel.BackgroundWorker, ByRef e As ComponentModel.DoWorkEventArgs)
110:    Dim strEmailSubject As String = ""

150:    Dim strStatusText As String
160:    Dim lngNumberOfMailItems As Integer = 0
        ' Starts at 0 by default and advances once per colItems key, even when the message is
        ' skipped.
        Dim lngItemIndex As Integer
250:    Dim objItem As Object = Nothing
310:    Dim strFilePath As String = ""

320:    On Error GoTo PROC_ERR

330:    lngNumberOfMailItems = colItems.Count

340:    If lngNumberOfMailItems > 0 Then

350:        Dim strPstPath As String = ""
360:        Dim strStoreID As String = ""

370:        If objRdoSessionCollection.Contains(strCurrentPstPath) Then
380:            objRdoSession = objRdoSessionCollection.Item(strCurrentPstPath)
            End If

400:        For Each strEntryID As String In colItems.Keys

410:            If BackgroundWorker1.CancellationPending = True Then
                    ' Indicate that the task was canceled.
420:                e.Cancel = True
430:                Exit For
                Else
450:                lngItemIndex += 1

460:                strStoreID = colItems.Item(strEntryID)

                    ' Keeps one unreadable message from aborting the RTF batch; a failed lookup
                    ' leaves objItem as Nothing.
                    On Error Resume Next

470:                objItem = objRdoSession.GetMessageFromID(strEntryID, strStoreID)

                    ' Resets Err so that the failed lookup leaves no error code behind for the
                    ' steps that follow.
                    Err.Clear()
480:                If Not objItem Is Nothing Then

490:                    On Error GoTo PROC_ERR
                        ' For example, with 3 keys where the second message cannot be opened, only
                        ' "Emails : 1 of 3" and "Emails : 3 of 3" are reported.
                        If IsSupportedMessageClass(objItem.MessageClass) Then

500:                        strEmailSubject = objItem.Subject

510:                        strStatusText = String.Concat("Emails : ", lngItemIndex, " of ", lngNumberOfMailItems)

520:                        BackgroundWorker1.ReportProgress(lngItemIndex, New ControlWithText(strStatusText, lngNumberOfMailItems, ControlWithText.eStatusBar.eEmail, "Converting to RTF files ...", strEmailSubject))

530:                        strFilePath = String.Concat(fncClearEndSlash(objUISettings.strDestinationFolder), "\", GetValidWindowsFileName(strEmailSubject), ".rtf")

                            ' Truncate filename to 250 characters
540:                        strFilePath = GetFileName250characters(strFilePath)

550:                        strFilePath = GetFileNamePathWithoutOverwriting(strFilePath)

560:                        objItem.SaveAs(strFilePath, OlSaveAsType.olRTF)

                        End If

                    End If

580:                ReleaseCOM(objItem, True)
590:                objItem = Nothing
                End If
            Next

        End If

630:    Exit Sub

' Any error after the lookup, such as a failed RTF save at 560, ends the batch and is reported
' with this method's name.
PROC_ERR:
640:    Call subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "mMain.ProcesEmailsToRtfs")

    End Sub

    ''' <summary>
    ''' Same flow as the other message exports, but writes .txt files into
    ''' objUISettings.strDestinationFolder. Unlike ConvertRdoFolderToTxts, it applies no SQL filter
    ''' and uses one session for every item.
    ''' </summary>
    Sub ProcesEmailsToTxts(ByRef BackgroundWorker1 As ComponentModel.BackgroundWorker, ByRef e As ComponentModel.DoWorkEventArgs)
110:    Dim strEmailSubject As String = ""

150:    Dim strStatusText As String
160:    Dim lngNumberOfMailItems As Integer = 0
        ' Defaults to 0. Because it counts skipped entries too, the final report can show a number
        ' lower than n when the last entries are unsupported.
        Dim lngItemIndex As Integer
250:    Dim objItem As Object = Nothing
310:    Dim strFilePath As String = ""

320:    On Error GoTo PROC_ERR

330:    lngNumberOfMailItems = colItems.Count

340:    If lngNumberOfMailItems > 0 Then

350:        Dim strPstPath As String = ""
360:        Dim strStoreID As String = ""

370:        If objRdoSessionCollection.Contains(strCurrentPstPath) Then
380:            objRdoSession = objRdoSessionCollection.Item(strCurrentPstPath)
            End If

400:        For Each strEntryID As String In colItems.Keys

410:            If BackgroundWorker1.CancellationPending = True Then
                    ' Indicate that the task was canceled.
420:                e.Cancel = True
430:                Exit For
                Else
450:                lngItemIndex += 1

460:                strStoreID = colItems.Item(strEntryID)

                    ' Lets a message that cannot be fetched be skipped, with objItem left as
                    ' Nothing.
                    On Error Resume Next

470:                objItem = objRdoSession.GetMessageFromID(strEntryID, strStoreID)
                    ' Clears the fetch error so that it is not reported later as if it came from
                    ' another step.
                    Err.Clear()
480:                If Not objItem Is Nothing Then

490:                    On Error GoTo PROC_ERR
                        ' Unsupported messages are released below without producing a file or a
                        ' progress report.
                        If IsSupportedMessageClass(objItem.MessageClass) Then

500:                        strEmailSubject = objItem.Subject

510:                        strStatusText = String.Concat("Emails : ", lngItemIndex, " of ", lngNumberOfMailItems)

520:                        BackgroundWorker1.ReportProgress(lngItemIndex, New ControlWithText(strStatusText, lngNumberOfMailItems, ControlWithText.eStatusBar.eEmail, "Converting to TXT files ...", strEmailSubject))

530:                        strFilePath = String.Concat(fncClearEndSlash(objUISettings.strDestinationFolder), "\", GetValidWindowsFileName(strEmailSubject), ".txt")

                            ' Truncate filename to 250 characters
540:                        strFilePath = GetFileName250characters(strFilePath)

550:                        strFilePath = GetFileNamePathWithoutOverwriting(strFilePath)

560:                        objItem.SaveAs(strFilePath, OlSaveAsType.olTXT)

                        End If

                    End If

580:                ReleaseCOM(objItem, True)
590:                objItem = Nothing
                End If
            Next

        End If

630:    Exit Sub

' Stops the remaining TXT exports and reports Erl() under this method's name.
PROC_ERR:
640:    Call subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "mMain.ProcesEmailsToTxts")

    End Sub

#End Region

End Module
