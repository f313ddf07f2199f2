' Exports the messages of PST folders to individual MHTML, HTML or RTF files through RDO sessions,
' writing one file per supported message. Each Process routine walks colFoldersCollection, going
' PST by PST and then folder by folder. For each folder it builds a matching directory under
' strPdfDestinationFolder and passes that directory to the matching ConvertRdoFolderTo routine.
' The converter assigns the shared objRdoSession from objRdoSessionCollection, filters the
' folder's items with the SQL argument when one is given, and saves each item with the format code
' of its SaveAs call. All routines run on a BackgroundWorker, report progress through
' ControlWithText objects and stop at their next check once cancellation is requested.
Imports System.Drawing

Imports GemBox.Email.Mime

Imports GemBox.Document
Imports GemBox.Document.Tables
Imports GemBox.Pdf
Imports GemBox.Pdf.Content
Imports GemBox.Email

Partial Public Module mMain

#Region "PST functions"
    ''' <summary>
    ''' Saves each supported item of one PST folder as an .mhtml file in strOutputFolder.
    ''' strPstFilePath must be a key of objRdoSessionCollection whose session is already open, and
    ''' strPstFolderPath must be a folder path inside that session. If GetFolderFromPath returns
    ''' Nothing, no file is written. Any error jumps to eh, which reports it and returns normally to
    ''' the caller.
    ''' </summary>
    Public Sub ConvertRdoFolderToMhtmls(ByVal SQL As String, ByRef BackgroundWorker1 As System.ComponentModel.BackgroundWorker, ByRef e As System.ComponentModel.DoWorkEventArgs, ByVal strOutputFolder As String, ByVal strPstFolderPath As String, ByVal strPstFilePath As String)
30:     Dim intLoopCounter As Integer = 0
110:    Dim strSafeSubject As String = ""
150:    Dim strStatusBar2 As String = ""
200:    Dim objRdoItem = Nothing
280:    Dim objRdoFolder = Nothing
290:    Dim objItems = Nothing
        ' Built for each item from the output folder with its trailing slash removed, a backslash,
        ' the cleaned subject and the extension. It then goes through the length helper and the
        ' no-overwrite helper, in that order, and the result is the path given to SaveAs.
        Dim strSaveAs As String = ""
        ' Taken after any Restrict, so it is the total shown in every "x of N" status message.
        Dim intCount As Integer = 0

300:    On Error GoTo eh

310:    objRdoSession = objRdoSessionCollection(strPstFilePath)
320:    objRdoFolder = objRdoSession.GetFolderFromPath(strPstFolderPath)

330:    If Not objRdoFolder Is Nothing Then
350:        If SQL <> "" Then
360:            objItems = objRdoFolder.Items.Restrict(SQL) 'Always do count after filter.
            Else
380:            objItems = objRdoFolder.Items
            End If
400:        intCount = objItems.Count
410:        If intCount > 0 Then
530:            For Each objRdoItem In objItems
540:                If BackgroundWorker1.CancellationPending = True Then
550:                    e.Cancel = True
560:                    Exit For 'This should break out of the loop nicely

                    Else
580:                    intLoopCounter = intLoopCounter + 1

590:                    If Not objRdoItem Is Nothing Then
                            ' Nothing entries and items whose message class fails
                            ' IsSupportedMessageClass still advance intLoopCounter and are still
                            ' released, but they produce no file and no progress report. For
                            ' example, with 10 items where item 4 is skipped, the next report
                            ' reads "5 of 10".
                            If IsSupportedMessageClass(objRdoItem.MessageClass) Then
600:                            strSafeSubject = objRdoItem.Subject
610:                            strStatusBar2 = intLoopCounter & " of " & intCount & " emails converted to MHTML. Working on '" & strSafeSubject & "'"
620:                            BackgroundWorker1.ReportProgress(intLoopCounter, New ControlWithText(strStatusBar2, intCount, ControlWithText.eStatusBar.eEmail, "", ""))

630:                            strSaveAs = fncClearEndSlash(strOutputFolder) & "\" & GetValidWindowsFileName(strSafeSubject) & ".mhtml"
640:                            strSaveAs = GetFileName250characters(strSaveAs)
650:                            strSaveAs = GetFileNamePathWithoutOverwriting(strSaveAs)
                                '1032 = 0x00000408 = olMHTML - MHTML (mime-structured HTML) text format.
660:                            objRdoItem.SaveAs(strSaveAs, 1032)
                            End If
                        End If
680:                    Call ReleaseCOM(objRdoItem, True)
690:                    objRdoItem = Nothing
                    End If
                Next
720:            Call ReleaseCOM(objItems, True)
730:            objItems = Nothing
            End If
        End If
760:    objRdoFolder = Nothing
770:    Call ReleaseCOM(objRdoFolder, True)
780:    objItems = Nothing

800:    Exit Sub
' Erl gives the numeric line label active when the error happened, so the report names the failing
' step. The sub then ends, and the folder's remaining items are not saved.
eh:
810:    Call subGlobalErrorHandler(Err.Description, Err.Number, Erl, "mMain.ConvertRdoFolderToMhtmls")
    End Sub
#End Region

#Region "Concurrency Hell"

    ''' <summary>
    ''' Exports every folder listed in colFoldersCollection to HTML files. The outer loop runs over
    ''' PST path keys and the inner loop over that PST's folder path keys. For each folder it
    ''' creates the output directory, reports folder progress and calls ConvertRdoFolderToHtmls. The
    ''' SQL filter passed on is the same for every folder.
    ''' </summary>
    Public Sub ProcessPstToHtmls(ByRef BackgroundWorker1 As System.ComponentModel.BackgroundWorker, ByRef e As System.ComponentModel.DoWorkEventArgs, Optional ByVal SQL As String = "")

10:     On Error GoTo eh

        ' strCurrentPST is a key of colFoldersCollection and is also passed on as the
        ' objRdoSessionCollection key. strCurrentFolder is a folder path key of that PST's
        ' dictionary.
        Dim strCurrentPST As String = ""
        Dim strCurrentFolder As String = ""

        Dim strPSTFolderName As String = ""
        Dim strPSTStoreID As String = ""
        Dim strCurrentPSTName3 As String = ""
        Dim strOutlookFolder2 As String = ""
        ' Example: if colPSTs holds "Archive.pst" for this PST, strFolderPath2 is "Archive" and
        ' the folder "\\Archive\Inbox" becomes "\\Archive.pst\Inbox" in strFolderPath3. Replace
        ' compares case-sensitively here.
        Dim strFolderPath2 As String = ""
        Dim strFolderPath3 As String = ""
        ' Receives the folder's dictionary value, which is parsed by the tag helpers. It is not
        ' the filter; the Restrict filter is this sub's SQL parameter.
        Dim strSQL As String = ""
        ' Reset for each PST, so folder progress restarts at 1 for every PST.
        Dim intTotalFolders As Integer = 0
        Dim strStatusBar1 As String = ""
        ' Holds the PST-level line, for example "(2 of 3) Processing name ...". It rides along as
        ' extra text in each folder-level progress report.
        Dim strStatusBar2 As String = ""

        Dim colFolders As Dictionary(Of String, String) = Nothing
        ' Counts PSTs across the whole run and is never reset.
        Dim intFolderCount As Integer = 0

320:    For Each strCurrentPST In colFoldersCollection.Keys
330:        If BackgroundWorker1.CancellationPending = True Then
340:            e.Cancel = True
350:            Exit For 'This should break out of the loop nicely

            Else
370:            intFolderCount = intFolderCount + 1
380:            strStatusBar2 = "(" & intFolderCount & " of " & colFoldersCollection.Count & ") Processing " & fncGetFileName(strCurrentPST) & " ..."

390:            colFolders = colFoldersCollection(strCurrentPST)

400:            intTotalFolders = 0
410:            Dim intTotalF As Integer = 0
420:            For Each strCurrentFolder In colFolders.Keys
430:                intTotalF = colFolders.Count

440:                If BackgroundWorker1.CancellationPending = True Then
450:                    e.Cancel = True
460:                    Exit For 'This should break out of the loop nicely
                    Else

480:                    intTotalFolders = intTotalFolders + 1

490:                    strSQL = colFolders(strCurrentFolder)

500:                    strPSTFolderName = GetPstFolderNameFromTag(strSQL)
510:                    strPSTStoreID = GetPstFolderStoreIDFromTag(strSQL)

520:                    strCurrentPSTName3 = colPSTs(strCurrentPST)
530:                    strFolderPath2 = Replace(strCurrentPSTName3, ".pst", "")
540:                    strFolderPath3 = Replace(strCurrentFolder, "\\" & strFolderPath2 & "\", "\\" & strCurrentPSTName3 & "\")

550:                    strOutlookFolder2 = CreateFileFolderBasedOnMapiFolderPath(strFolderPath3, fncClearEndSlash(strPdfDestinationFolder))

560:                    strStatusBar1 = intTotalFolders & " of " & intTotalF & " folders. Working on " & strCurrentFolder
570:                    BackgroundWorker1.ReportProgress(intTotalFolders, New ControlWithText(strStatusBar1, intTotalF, ControlWithText.eStatusBar.eFolder, strStatusBar2, ""))

630:                    ConvertRdoFolderToHtmls(SQL, BackgroundWorker1, e, strOutlookFolder2, strCurrentFolder, strCurrentPST)

640:                    If BackgroundWorker1.CancellationPending = True Then
                            ' Exit For here leaves only the folder loop. If another PST remains,
                            ' the check at the top of the outer loop sets e.Cancel and ends the
                            ' run.
                            Exit For 'This should break out of the loop nicely
                        End If

                    End If
                Next

            End If
        Next
690:    Exit Sub
' Errors raised inside ConvertRdoFolderToHtmls are handled there, and that sub returns normally,
' so the loop continues with the next folder. This handler only catches failures in this sub's own
' steps, such as a failed colFolders or colPSTs lookup, and it ends the whole run.
eh:
700:    Call subGlobalErrorHandler(Err.Description, Err.Number, Erl, "mMain.ProcessPstToHtmls")
    End Sub

    ''' <summary>
    ''' Follows the same flow as ConvertRdoFolderToMhtmls but writes .html files. The folder's items
    ''' are enumerated only when the count after filtering is above zero.
    ''' </summary>
    Public Sub ConvertRdoFolderToHtmls(ByVal SQL As String, ByRef BackgroundWorker1 As System.ComponentModel.BackgroundWorker, ByRef e As System.ComponentModel.DoWorkEventArgs, ByVal strOutputFolder As String, ByVal strPstFolderPath As String, ByVal strPstFilePath As String)
30:     Dim intLoopCounter As Integer = 0
110:    Dim strSafeSubject As String = ""
150:    Dim strStatusBar2 As String = ""
200:    Dim objRdoItem = Nothing
280:    Dim objRdoFolder = Nothing
290:    Dim objItems = Nothing
        Dim strSaveAs As String = ""
        ' Items are counted after Restrict, so a filter that matches nothing skips the loop and
        ' writes no files.
        Dim intCount As Integer = 0

300:    On Error GoTo eh

310:    objRdoSession = objRdoSessionCollection(strPstFilePath)
320:    objRdoFolder = objRdoSession.GetFolderFromPath(strPstFolderPath)

330:    If Not objRdoFolder Is Nothing Then

350:        If SQL <> "" Then
360:            objItems = objRdoFolder.Items.Restrict(SQL) 'Always do count after filter.
            Else
380:            objItems = objRdoFolder.Items
            End If
400:        intCount = objItems.Count
410:        If intCount > 0 Then
530:            For Each objRdoItem In objItems
540:                If BackgroundWorker1.CancellationPending = True Then
550:                    e.Cancel = True
560:                    Exit For 'This should break out of the loop nicely

                    Else
580:                    intLoopCounter = intLoopCounter + 1

590:                    If Not objRdoItem Is Nothing Then
                            ' Only supported classes reach SaveAs. Skipped items still count
                            ' toward intLoopCounter, so the progress text can jump by more than
                            ' one.
                            If IsSupportedMessageClass(objRdoItem.MessageClass) Then
600:                            strSafeSubject = objRdoItem.Subject
610:                            strStatusBar2 = intLoopCounter & " of " & intCount & " emails converted to HTML. Working on '" & strSafeSubject & "'"
620:                            BackgroundWorker1.ReportProgress(intLoopCounter, New ControlWithText(strStatusBar2, intCount, ControlWithText.eStatusBar.eEmail, "", ""))

630:                            strSaveAs = fncClearEndSlash(strOutputFolder) & "\" & GetValidWindowsFileName(strSafeSubject) & ".html"
640:                            strSaveAs = GetFileName250characters(strSaveAs)
650:                            strSaveAs = GetFileNamePathWithoutOverwriting(strSaveAs)
                                '5 = 0x00000005 = olHTML - HTML text format.
660:                            objRdoItem.SaveAs(strSaveAs, 5)
                            End If
                        End If
680:                    Call ReleaseCOM(objRdoItem, True)
690:                    objRdoItem = Nothing
                    End If
                Next
720:            Call ReleaseCOM(objItems, True)
730:            objItems = Nothing
            End If
        End If
760:    objRdoFolder = Nothing
770:    Call ReleaseCOM(objRdoFolder, True)
780:    objItems = Nothing

800:    Exit Sub
' Reports the failing numeric label and returns. Items already saved stay on disk, and the rest of
' this folder is left unconverted.
eh:
810:    Call subGlobalErrorHandler(Err.Description, Err.Number, Erl, "mMain.ConvertRdoFolderToHtmls")
    End Sub

    ''' <summary>
    ''' Does the same walk as ProcessPstToHtmls but hands each folder to ConvertRdoFolderToRtfs.
    ''' Output directories are still created under strPdfDestinationFolder.
    ''' </summary>
    Public Sub ProcessPstToRtfs(ByRef BackgroundWorker1 As System.ComponentModel.BackgroundWorker, ByRef e As System.ComponentModel.DoWorkEventArgs, Optional ByVal SQL As String = "")

10:     On Error GoTo eh

        ' strCurrentPST serves both as the colFoldersCollection key and as the session key passed
        ' to the converter.
        Dim strCurrentPST As String = ""
        Dim strCurrentFolder As String = ""

        Dim strPSTFolderName As String = ""
        Dim strPSTStoreID As String = ""
        ' Taken from colPSTs for this PST and used to put the ".pst" name back into the folder
        ' path before the output directory is created.
        Dim strCurrentPSTName3 As String = ""
        Dim strOutlookFolder2 As String = ""
        Dim strFolderPath2 As String = ""
        Dim strFolderPath3 As String = ""
        ' Holds the folder's dictionary value for the tag parsers. The converter gets the SQL
        ' parameter instead.
        Dim strSQL As String = ""
        ' intTotalF is assigned the same colFolders.Count on each inner pass, so "x of N" stays
        ' fixed for one PST.
        Dim intTotalFolders As Integer = 0
        Dim strStatusBar1 As String = ""
        Dim strStatusBar2 As String = ""

        ' Holds the folder path to tag dictionary of the current PST.
        Dim colFolders As Dictionary(Of String, String) = Nothing
        Dim intFolderCount As Integer = 0

320:    For Each strCurrentPST In colFoldersCollection.Keys
330:        If BackgroundWorker1.CancellationPending = True Then
340:            e.Cancel = True
350:            Exit For 'This should break out of the loop nicely

            Else
370:            intFolderCount = intFolderCount + 1
380:            strStatusBar2 = "(" & intFolderCount & " of " & colFoldersCollection.Count & ") Processing " & fncGetFileName(strCurrentPST) & " ..."

390:            colFolders = colFoldersCollection(strCurrentPST)

400:            intTotalFolders = 0
410:            Dim intTotalF As Integer = 0
420:            For Each strCurrentFolder In colFolders.Keys
430:                intTotalF = colFolders.Count

440:                If BackgroundWorker1.CancellationPending = True Then
450:                    e.Cancel = True
460:                    Exit For 'This should break out of the loop nicely
                    Else

480:                    intTotalFolders = intTotalFolders + 1

490:                    strSQL = colFolders(strCurrentFolder)

500:                    strPSTFolderName = GetPstFolderNameFromTag(strSQL)
510:                    strPSTStoreID = GetPstFolderStoreIDFromTag(strSQL)

520:                    strCurrentPSTName3 = colPSTs(strCurrentPST)
530:                    strFolderPath2 = Replace(strCurrentPSTName3, ".pst", "")
540:                    strFolderPath3 = Replace(strCurrentFolder, "\\" & strFolderPath2 & "\", "\\" & strCurrentPSTName3 & "\")

550:                    strOutlookFolder2 = CreateFileFolderBasedOnMapiFolderPath(strFolderPath3, fncClearEndSlash(strPdfDestinationFolder))

560:                    strStatusBar1 = intTotalFolders & " of " & intTotalF & " folders. Working on " & strCurrentFolder
570:                    BackgroundWorker1.ReportProgress(intTotalFolders, New ControlWithText(strStatusBar1, intTotalF, ControlWithText.eStatusBar.eFolder, strStatusBar2, ""))

630:                    ConvertRdoFolderToRtfs(SQL, BackgroundWorker1, e, strOutlookFolder2, strCurrentFolder, strCurrentPST)

640:                    If BackgroundWorker1.CancellationPending = True Then
                            ' Leaves only the inner loop. Cancellation inside the converter has
                            ' already set e.Cancel there.
                            Exit For 'This should break out of the loop nicely
                        End If

                    End If
                Next

            End If
        Next
690:    Exit Sub
' Failures inside ConvertRdoFolderToRtfs never reach this label because that sub handles its own
' errors. Errors here end the RTF export for all remaining PSTs.
eh:
700:    Call subGlobalErrorHandler(Err.Description, Err.Number, Erl, "mMain.ProcessPstToRtfs")
    End Sub

    ''' <summary>
    ''' Follows the same flow as the other converters but calls SaveAs with format 1 and the ".rtf"
    ''' extension. It shares objRdoSession with them, so only one session is current at a time.
    ''' </summary>
    Public Sub ConvertRdoFolderToRtfs(ByVal SQL As String, ByRef BackgroundWorker1 As System.ComponentModel.BackgroundWorker, ByRef e As System.ComponentModel.DoWorkEventArgs, ByVal strOutputFolder As String, ByVal strPstFolderPath As String, ByVal strPstFilePath As String)
30:     Dim intLoopCounter As Integer = 0
110:    Dim strSafeSubject As String = ""
150:    Dim strStatusBar2 As String = ""
200:    Dim objRdoItem = Nothing
280:    Dim objRdoFolder = Nothing
290:    Dim objItems = Nothing
        ' Final path after the length and no-overwrite helpers, so two items with the same subject
        ' go through GetFileNamePathWithoutOverwriting before either is written.
        Dim strSaveAs As String = ""
        ' Sets the total in the RTF progress text. Zero skips enumeration entirely.
        Dim intCount As Integer = 0

300:    On Error GoTo eh

310:    objRdoSession = objRdoSessionCollection(strPstFilePath)
320:    objRdoFolder = objRdoSession.GetFolderFromPath(strPstFolderPath)

330:    If Not objRdoFolder Is Nothing Then

350:        If SQL <> "" Then
360:            objItems = objRdoFolder.Items.Restrict(SQL) 'Always do count after filter.
            Else
380:            objItems = objRdoFolder.Items
            End If
400:        intCount = objItems.Count
410:        If intCount > 0 Then
530:            For Each objRdoItem In objItems
540:                If BackgroundWorker1.CancellationPending = True Then
550:                    e.Cancel = True
560:                    Exit For 'This should break out of the loop nicely

                    Else
580:                    intLoopCounter = intLoopCounter + 1

590:                    If Not objRdoItem Is Nothing Then
                            ' Items are released after each pass whether or not they were saved,
                            ' so at most one item reference is held at a time.
                            If IsSupportedMessageClass(objRdoItem.MessageClass) Then
600:                            strSafeSubject = objRdoItem.Subject
610:                            strStatusBar2 = intLoopCounter & " of " & intCount & " emails converted to RTF. Working on '" & strSafeSubject & "'"
620:                            BackgroundWorker1.ReportProgress(intLoopCounter, New ControlWithText(strStatusBar2, intCount, ControlWithText.eStatusBar.eEmail, "", ""))

630:                            strSaveAs = fncClearEndSlash(strOutputFolder) & "\" & GetValidWindowsFileName(strSafeSubject) & ".rtf"
640:                            strSaveAs = GetFileName250characters(strSaveAs)
650:                            strSaveAs = GetFileNamePathWithoutOverwriting(strSaveAs)
                                '1 = 0x00000001 = olRTF - Rich text format. Only available when using Word as the e-mail editor
660:                            objRdoItem.SaveAs(strSaveAs, 1)
                            End If
                        End If
680:                    Call ReleaseCOM(objRdoItem, True)
690:                    objRdoItem = Nothing
                    End If
                Next
720:            Call ReleaseCOM(objItems, True)
730:            objItems = Nothing
            End If
        End If
760:    objRdoFolder = Nothing
770:    Call ReleaseCOM(objRdoFolder, True)
780:    objItems = Nothing

800:    Exit Sub
' Same handler pattern: Erl, the description and the routine name go to subGlobalErrorHandler, and
' the sub returns so ProcessPstToRtfs moves on to its next folder.
eh:
810:    Call subGlobalErrorHandler(Err.Description, Err.Number, Erl, "mMain.ConvertRdoFolderToRtfs")
    End Sub
#End Region

End Module
