' Saves messages from opened PST stores as individual MSG or EML files through two paths. In the
' folder path, a folder-walk routine takes each PST path key of colFoldersCollection and each
' selected MAPI folder under it, builds a matching output directory under strPdfDestinationFolder,
' and hands the folder to a per-folder converter. In the item path, the IDs in colItems are
' resolved and each message is written into objUISettings.strDestinationFolder. The shared global
' objRdoSession is overwritten with the session that objRdoSessionCollection holds for the PST
' being worked on, so that collection must be filled first. All routines poll BackgroundWorker
' cancellation per item and report progress through ControlWithText objects.
Imports PeldeNor.PstViewer.mErrorHandling
Imports PeldeNor.PstViewer.mFileHandling
Imports PeldeNor.PstViewer.mGlobal
Imports PeldeNor.PstViewer.mOutlookCode
Imports PeldeNor.PstViewer.mRedemption

Partial Module mMain

    ''' <summary>
    ''' Saves every message of one folder, or only those matching SQL, as .msg files directly inside
    ''' strOutputFolder, reporting progress per message; strPstFilePath selects the session and
    ''' strPstFolderPath the folder within it.
    ''' </summary>
    Public Sub ConvertRdoFolderToMsgs(SQL As String, ByRef BackgroundWorker1 As System.ComponentModel.BackgroundWorker, ByRef e As System.ComponentModel.DoWorkEventArgs, strOutputFolder As String, strPstFolderPath As String, strPstFilePath As String)

        Dim i As Integer = 0
        Dim strStatusBarMessage1 As String = ""
        Dim strStatusBarMessage2 As String = ""

        Dim objMail As Object = Nothing

        Dim objPstFolder As Object = Nothing
        Dim objMsgs As Object = Nothing

        Dim strFilePath As String = ""
        Dim NumberOfEmailsInFolder As Integer = 0


        On Error GoTo PROC_ERR
        ' The session is fetched by PST file path with no Contains check, unlike the item-list
        ' routines, so the caller must pass a path already registered in objRdoSessionCollection.
        objRdoSession = objRdoSessionCollection.Item(strPstFilePath)

        objPstFolder = objRdoSession.GetFolderFromPath(strPstFolderPath)

        If Not objPstFolder Is Nothing Then

            ' An empty SQL string means no filter, so the whole Items collection is enumerated;
            ' otherwise Restrict narrows it and the count below is of the filtered set.
            If SQL <> "" Then
                objMsgs = objPstFolder.Items.Restrict(SQL)
            Else
                objMsgs = objPstFolder.Items
            End If
            NumberOfEmailsInFolder = objMsgs.Count

            ' Empty folders, or filters matching nothing, skip the loop and its progress reports
            ' entirely.
            If NumberOfEmailsInFolder > 0 Then

                Dim strSubject As String = ""
                Dim strSubjectMsg As String = ""
                Dim strFolderMsg As String = ""
                Dim strFiletypeMsg As String = ""
                Dim strCommandLine As String = ""
                Dim strBinaryPath As String = ""
                Dim strBinaryFileName As String = ""
                Dim strOutputFolderName As String = ""

                For Each objMail In objMsgs

                    ' Cancellation is checked before each message, so a cancel requested mid-save
                    ' takes effect after the current file is written; e.Cancel tells the worker's
                    ' completion handler the run was cancelled.
                    If BackgroundWorker1.CancellationPending = True Then
                        e.Cancel = True
                        Exit For
                    Else

                        ' The counter advances before the Nothing check, so a Nothing entry still
                        ' uses up a position in the "i of N" count.
                        i = i + 1

                        'start activity with next email
                        If Not objMail Is Nothing Then
                            strSubject = objMail.Subject
                            strStatusBarMessage2 = i & " of " & NumberOfEmailsInFolder & " emails converted to MSG. Working on '" & strSubject & "'"
                            ' The first argument is the running count i, not a percentage; the
                            ' total travels in ControlWithText so the UI can scale it, e.g. the
                            ' 3rd of 10 messages reports 3 with "3 of 10 emails converted to MSG".
                            BackgroundWorker1.ReportProgress(i, New ControlWithText(strStatusBarMessage2, NumberOfEmailsInFolder, ControlWithText.eStatusBar.eEmail))

                            ' For output folder "C:\Out\" the trailing slash is cleared first so
                            ' exactly one separator is added, giving "C:\Out\" plus the cleaned
                            ' subject plus ".msg".
                            strFilePath = fncClearEndSlash(strOutputFolder) & "\" & GetValidWindowsFileName(strSubject) & ".msg"

                            strFilePath = GetFileName250characters(strFilePath)
                            ' The no-overwrite step runs after shortening, so the name it checks
                            ' against existing files is the one actually saved; two messages with
                            ' the same subject therefore both survive.
                            strFilePath = GetFileNamePathWithoutOverwriting(strFilePath)

                            ' The numeric format argument is what separates these MSG routines
                            ' (1035) from the EML ones (1024); the extension chosen above must
                            ' stay in step with it.
                            objMail.SaveAs(strFilePath, 1035)

                        End If
                        'clean up after each email
                        ReleaseCOM(objMail, True)
                        ' Each message is released inside the loop before the next one is fetched,
                        ' rather than all at once after the loop.
                        objMail = Nothing
                    End If

                Next

                ReleaseCOM(objMsgs, True)
                objMsgs = Nothing

            End If
        End If

        objPstFolder = Nothing
        ReleaseCOM(objPstFolder, True)
        objMsgs = Nothing

Exit Sub
PROC_ERR:

' Any runtime error ends the routine here, so the remaining messages of the folder are not saved;
' the handler returns normally, letting the caller go on to its next folder.
subGlobalErrorHandler(Err.Description, Err.Number, Erl, "mMain.ConvertRdoFolderToPdf")

End Sub

    ''' <summary>
    ''' Converts the messages listed in colItems to .msg files in the user's destination folder,
    ''' using the session registered for strCurrentPstPath.
    ''' </summary>
    Public Sub ProcesEmailsToMsgs(ByRef BackgroundWorker1 As System.ComponentModel.BackgroundWorker, ByRef e As System.ComponentModel.DoWorkEventArgs)

        Dim strSubject As String = ""
        Dim strStatusBarMessage2 As String

        Dim lngItemsInFolder As Integer = 0

        Dim objEmail As Object = Nothing

        Dim intCount As Integer

        Dim strFilePath As String = ""

        On Error GoTo PROC_ERR

        ' colItems maps each key to a second ID; both are passed to GetMessageFromID, and an empty
        ' collection ends the routine with no progress reported.
        lngItemsInFolder = colItems.Count

        If lngItemsInFolder > 0 Then

            Dim strEntryID As String = ""
            Dim strItemID As String = ""

            ' If the current PST has no registered session, objRdoSession keeps whatever session
            ' an earlier call left in the global.
            If objRdoSessionCollection.Contains(strCurrentPstPath) Then
                objRdoSession = objRdoSessionCollection.Item(strCurrentPstPath)
            End If

            For Each strKey As String In colItems.Keys

                If BackgroundWorker1.CancellationPending = True Then
                    e.Cancel = True
                    Exit For
                Else
                    intCount = intCount + 1

                    'get item from ID
                    strItemID = colItems(CStr(strKey))

                    ' An ID that cannot be resolved must not abort the batch, so errors are
                    ' suppressed for this lookup only and the failed item is skipped.
                    On Error Resume Next
                    objEmail = objRdoSession.GetMessageFromID(strKey, strItemID)
                    ' Clearing Err stops the suppressed lookup error from being reported later as
                    ' if it came from a following statement.
                    Err.Clear()

                    If Not objEmail Is Nothing Then

                        On Error GoTo PROC_ERR

                        strSubject = objEmail.Subject

                        strStatusBarMessage2 = "Emails : " & intCount & " of " & CStr(lngItemsInFolder)

                        ' Here the status text is built as "Emails : 4 of 20", with a caption and
                        ' the subject passed as extra fields, unlike the folder converter's single
                        ' message.
                        BackgroundWorker1.ReportProgress(intCount, New ControlWithText(strStatusBarMessage2, lngItemsInFolder, ControlWithText.eStatusBar.eEmail, "Converting to MSG files ...", strSubject))

                        ' Files go flat into objUISettings.strDestinationFolder; no folder
                        ' hierarchy is recreated on this path.
                        strFilePath = fncClearEndSlash(objUISettings.strDestinationFolder) & "\" & GetValidWindowsFileName(strSubject) & ".msg"

                        strFilePath = GetFileName250characters(strFilePath)
                        strFilePath = GetFileNamePathWithoutOverwriting(strFilePath)

                        objEmail.SaveAs(strFilePath, 1035)

                    End If

                    ReleaseCOM(objEmail, True)
                    ' Resetting to Nothing matters: if the next lookup fails under Resume Next,
                    ' the variable stays Nothing and the item is skipped instead of saving the
                    ' previous message again.
                    objEmail = Nothing

                End If

            Next

        End If


        Exit Sub
PROC_ERR:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl, "mMain.ProcesEmailsToPdfs")

    End Sub


    ''' <summary>
    ''' Walks every PST path key in colFoldersCollection and every folder selected under it,
    ''' mirroring each MAPI folder path as a directory and saving that folder's messages as EML
    ''' files there; SQL is passed through unchanged to filter messages.
    ''' </summary>
    Public Sub ProcessPstToEmls(ByRef BackgroundWorker1 As System.ComponentModel.BackgroundWorker, ByRef e As System.ComponentModel.DoWorkEventArgs, Optional SQL As String = "")

        Dim strStatusBarMessage1 As String
        Dim strStatusBarMessage2 As String

        Dim strRdoFolderID As String
        Dim strPstFolderName As String
        Dim strPstStoreID As String
        Dim strPstPurePath As String
        Dim strNewPSTFolderName As String

        Dim strOutputPdfPath As String
        Dim strStatusBarMessage As String

        Dim strPSTPath As String

        On Error GoTo Err_Handler

        Dim strKey2 As String = ""
        Dim strTag2 As String = ""

        Dim lngFoldersPerFlatFile As Integer
        Dim lngNumberOfFoldersInSingleFlatFile As Integer
        Dim colSelectedFolders As Dictionary(Of String, String)

        Dim FolderCounter As Integer = 0
        Dim NumberOfFoldersInSinglePst As Integer

        For Each strPSTPath In colFoldersCollection.Keys

            If BackgroundWorker1.CancellationPending = True Then
                e.Cancel = True
                Exit For
            Else
                FolderCounter = FolderCounter + 1
                ' Builds the outer caption, e.g. "(2 of 3) Processing Archive.pst ...", shown
                ' alongside each folder-level progress report.
                strStatusBarMessage1 = "(" & FolderCounter & " of " & colFoldersCollection.Count & ") Processing " & fncGetFileName(strPSTPath) & " ..."

                colSelectedFolders = colFoldersCollection.Item(strPSTPath)

                ' Folder counters restart for each PST so the "x of y folders" text counts within
                ' the current file.
                lngFoldersPerFlatFile = 0
                lngNumberOfFoldersInSingleFlatFile = 0


                For Each strKey2 In colSelectedFolders.Keys
                    NumberOfFoldersInSinglePst = colSelectedFolders.Count
                    'for filtered pst's all PST's will be in 1 dictionary collection therefore they need to be separated to get the right count
                    'the check that things will be done only once for a filtered pst.
                    'this check needs  to be done for all PSTS

                    If BackgroundWorker1.CancellationPending = True Then
                        e.Cancel = True
                        Exit For
                    Else
                        lngFoldersPerFlatFile = lngFoldersPerFlatFile + 1

                        strTag2 = colSelectedFolders.Item(CStr(strKey2))

                        strPstFolderName = GetPstFolderNameFromTag(strTag2)
                        strRdoFolderID = GetPstFolderStoreIDFromTag(strTag2)

                        ' colPSTs maps the PST file path to the name used as the root segment of
                        ' folder paths.
                        strPstStoreID = colPSTs.Item(strPSTPath)
                        strPstPurePath = Replace(strPstStoreID, ".pst", "")
                        ' With a colPSTs value of "Archive.pst", the root "\\Archive\" in a key
                        ' such as "\\Archive\Inbox" becomes "\\Archive.pst\Inbox", so the
                        ' directory created below is named after the full PST name.
                        strNewPSTFolderName = Replace(strKey2, "\\" & strPstPurePath & "\", "\\" & strPstStoreID & "\")
                        strOutputPdfPath = CreateFileFolderBasedOnMapiFolderPath(strNewPSTFolderName, fncClearEndSlash(strPdfDestinationFolder))

                        strStatusBarMessage2 = lngFoldersPerFlatFile & " of " & NumberOfFoldersInSinglePst & " folders. Working on " & strKey2

                        ' Folder-level progress uses eFolder, and the per-message converter then
                        ' reports eEmail, so the UI receives both levels interleaved.
                        BackgroundWorker1.ReportProgress(lngFoldersPerFlatFile, New ControlWithText(strStatusBarMessage2, NumberOfFoldersInSinglePst, ControlWithText.eStatusBar.eFolder, strStatusBarMessage1))

                        ' The converter handles its own errors and returns, so a failure in one
                        ' folder ends only that folder and this loop continues with the next.
                        Call ConvertRdoFolderToEmls(SQL, BackgroundWorker1, e, strOutputPdfPath, strKey2, strPSTPath)

                        ' The converter has already set e.Cancel; this only leaves the folder
                        ' loop, and the PST loop's own check then stops the outer walk.
                        If BackgroundWorker1.CancellationPending = True Then
                            Exit For
                        End If
                    End If

                Next

            End If
        Next

        Exit Sub

Err_Handler:
        ' Errors raised here, such as a PST path missing from colPSTs, stop the whole walk,
        ' including all PSTs not yet processed.
        subGlobalErrorHandler(Err.Description, Err.Number, Erl, "mMain.ProcessPstToEmls")
    End Sub


    ''' <summary>
    ''' Same flow as the MSG folder converter, but writes .eml files and reports "converted to
    ''' EMLs"; it is the per-folder step of the EML folder walk.
    ''' </summary>
    Public Sub ConvertRdoFolderToEmls(SQL As String, ByRef BackgroundWorker1 As System.ComponentModel.BackgroundWorker, ByRef e As System.ComponentModel.DoWorkEventArgs, strOutputFolder As String, strPstFolderPath As String, strPstFilePath As String)
        Dim i As Integer = 0
        Dim strStatusBarMessage1 As String = ""
        Dim strStatusBarMessage2 As String = ""

        Dim objMail As Object = Nothing

        Dim objPstFolder As Object = Nothing
        Dim objMsgs As Object = Nothing

        Dim strFilePath As String = ""
        Dim NumberOfEmailsInFolder As Integer = 0


        On Error GoTo PROC_ERR
        objRdoSession = objRdoSessionCollection.Item(strPstFilePath)

        objPstFolder = objRdoSession.GetFolderFromPath(strPstFolderPath)

        If Not objPstFolder Is Nothing Then

            If SQL <> "" Then
                objMsgs = objPstFolder.Items.Restrict(SQL)
            Else
                objMsgs = objPstFolder.Items
            End If
            ' Count is read once up front, so the "i of N" total stays fixed even if a Nothing
            ' entry is met during enumeration.
            NumberOfEmailsInFolder = objMsgs.Count

            If NumberOfEmailsInFolder > 0 Then

                Dim strSubject As String = ""
                Dim strSubjectMsg As String = ""
                Dim strFolderMsg As String = ""
                Dim strFiletypeMsg As String = ""
                Dim strCommandLine As String = ""
                Dim strBinaryPath As String = ""
                Dim strBinaryFileName As String = ""
                Dim strOutputFolderName As String = ""

                For Each objMail In objMsgs

                    If BackgroundWorker1.CancellationPending = True Then
                        e.Cancel = True
                        Exit For
                    Else

                        i = i + 1

                        'start activity with next email
                        If Not objMail Is Nothing Then
                            strSubject = objMail.Subject
                            strStatusBarMessage2 = i & " of " & NumberOfEmailsInFolder & " emails converted to EMLs. Working on '" & strSubject & "'"
                            BackgroundWorker1.ReportProgress(i, New ControlWithText(strStatusBarMessage2, NumberOfEmailsInFolder, ControlWithText.eStatusBar.eEmail))

                            ' The ".eml" extension here pairs with the 1024 format code passed to
                            ' SaveAs below; the two need to change together.
                            strFilePath = fncClearEndSlash(strOutputFolder) & "\" & GetValidWindowsFileName(strSubject) & ".eml"

                            strFilePath = GetFileName250characters(strFilePath)
                            strFilePath = GetFileNamePathWithoutOverwriting(strFilePath)

                            objMail.SaveAs(strFilePath, 1024)

                        End If
                        'clean up after each email
                        ReleaseCOM(objMail, True)
                        objMail = Nothing
                    End If

                Next

                ReleaseCOM(objMsgs, True)
                objMsgs = Nothing

            End If
        End If

        objPstFolder = Nothing
        ReleaseCOM(objPstFolder, True)
        objMsgs = Nothing

        Exit Sub
PROC_ERR:

        subGlobalErrorHandler(Err.Description, Err.Number, Erl, "mMain.ConvertRdoFolderToPdf")

    End Sub

    ''' <summary>
    ''' Converts the messages listed in colItems to .eml files in the user's destination folder,
    ''' skipping items whose message class the check below rejects.
    ''' </summary>
    Public Sub ProcesEmailsToEmls(ByRef BackgroundWorker1 As System.ComponentModel.BackgroundWorker, ByRef e As System.ComponentModel.DoWorkEventArgs)

        Dim strSubject As String = ""
        Dim strStatusBarMessage2 As String

        Dim lngItemsInFolder As Integer = 0

        Dim objEmail As Object = Nothing

        Dim intCount As Integer

        Dim strFilePath As String = ""

        On Error GoTo PROC_ERR

        ' Every entry in colItems counts toward the total, including items later skipped for their
        ' class, so the last progress value can be lower than the total.
        lngItemsInFolder = colItems.Count

        If lngItemsInFolder > 0 Then

            Dim strEntryID As String = ""
            Dim strItemID As String = ""

            If objRdoSessionCollection.Contains(strCurrentPstPath) Then
                objRdoSession = objRdoSessionCollection.Item(strCurrentPstPath)
            End If

            For Each strKey As String In colItems.Keys

                If BackgroundWorker1.CancellationPending = True Then
                    e.Cancel = True
                    Exit For
                Else
                    intCount = intCount + 1
                    'get item from ID
                    strItemID = colItems(CStr(strKey))

                    On Error Resume Next
                    ' As in the MSG version, a failed lookup leaves objEmail as Nothing and the
                    ' item is passed over.
                    objEmail = objRdoSession.GetMessageFromID(strKey, strItemID)

                    Err.Clear()

                    If Not objEmail Is Nothing Then
                        'check if it is of a certain class...IPM.Note
                        On Error GoTo PROC_ERR

                        ' 2020-06-30, issues with PST file that contained calendar and contact items
                        ' and the write errors during processing.
                        ' Check if class is either mail or post.
                        If IsSupportedMessageClass(objEmail.MessageClass) Then
                            ' Subject and progress are read only for supported items; rejected
                            ' ones still advance intCount but send no progress report and write no
                            ' file.
                            strSubject = objEmail.Subject

                            strStatusBarMessage2 = "Emails : " & intCount & " of " & CStr(lngItemsInFolder)

                            BackgroundWorker1.ReportProgress(intCount, New ControlWithText(strStatusBarMessage2, lngItemsInFolder, ControlWithText.eStatusBar.eEmail, "Converting to EML files ...", strSubject))

                            ' All EML files land in one flat destination folder, so name clashes
                            ' across folders are settled only by the no-overwrite helper.
                            strFilePath = fncClearEndSlash(objUISettings.strDestinationFolder) & "\" & GetValidWindowsFileName(strSubject) & ".eml"

                            strFilePath = GetFileName250characters(strFilePath)
                            strFilePath = GetFileNamePathWithoutOverwriting(strFilePath)

                            objEmail.SaveAs(strFilePath, 1024)
                        End If
                    End If

                    ' Release runs whether or not the item was saved, so unsupported and
                    ' unresolved items are cleaned up too.
                    ReleaseCOM(objEmail, True)
                    objEmail = Nothing

                End If

            Next

        End If


        Exit Sub
PROC_ERR:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl, "mMain.ProcesEmailsToEmls")

    End Sub

    ''' <summary>
    ''' Same two-level walk as the EML folder routine, but each selected folder is handed to
    ''' ConvertRdoFolderToMhtmls; output directories are built the same way under
    ''' strPdfDestinationFolder.
    ''' </summary>
    Public Sub ProcessPstToMhtmls(ByRef BackgroundWorker1 As System.ComponentModel.BackgroundWorker, ByRef e As System.ComponentModel.DoWorkEventArgs, Optional SQL As String = "")

        Dim strStatusBarMessage1 As String
        Dim strStatusBarMessage2 As String

        Dim strRdoFolderID As String
        Dim strPstFolderName As String
        Dim strPstStoreID As String
        Dim strPstPurePath As String
        Dim strNewPSTFolderName As String

        Dim strOutputPdfPath As String
        Dim strStatusBarMessage As String

        Dim strPSTPath As String

        On Error GoTo Err_Handler

        Dim strKey2 As String = ""
        Dim strTag2 As String = ""

        Dim lngFoldersPerFlatFile As Integer
        Dim lngNumberOfFoldersInSingleFlatFile As Integer
        Dim colSelectedFolders As Dictionary(Of String, String)

        Dim FolderCounter As Integer = 0
        Dim NumberOfFoldersInSinglePst As Integer

        For Each strPSTPath In colFoldersCollection.Keys

            If BackgroundWorker1.CancellationPending = True Then
                e.Cancel = True
                Exit For
            Else
                FolderCounter = FolderCounter + 1
                strStatusBarMessage1 = "(" & FolderCounter & " of " & colFoldersCollection.Count & ") Processing " & fncGetFileName(strPSTPath) & " ..."

                colSelectedFolders = colFoldersCollection.Item(strPSTPath)

                lngFoldersPerFlatFile = 0
                lngNumberOfFoldersInSingleFlatFile = 0


                For Each strKey2 In colSelectedFolders.Keys
                    NumberOfFoldersInSinglePst = colSelectedFolders.Count
                    'for filtered pst's all PST's will be in 1 dictionary collection therefore they need to be separated to get the right count
                    'the check that things will be done only once for a filtered pst.
                    'this check needs  to be done for all PSTS

                    If BackgroundWorker1.CancellationPending = True Then
                        e.Cancel = True
                        Exit For
                    Else
                        lngFoldersPerFlatFile = lngFoldersPerFlatFile + 1

                        strTag2 = colSelectedFolders.Item(CStr(strKey2))

                        strPstFolderName = GetPstFolderNameFromTag(strTag2)
                        strRdoFolderID = GetPstFolderStoreIDFromTag(strTag2)

                        strPstStoreID = colPSTs.Item(strPSTPath)
                        strPstPurePath = Replace(strPstStoreID, ".pst", "")
                        ' Same root rewrite as the EML walk: with "Archive.pst" in colPSTs,
                        ' "\\Archive\Sent" maps to "\\Archive.pst\Sent" before the directory is
                        ' created.
                        strNewPSTFolderName = Replace(strKey2, "\\" & strPstPurePath & "\", "\\" & strPstStoreID & "\")
                        strOutputPdfPath = CreateFileFolderBasedOnMapiFolderPath(strNewPSTFolderName, fncClearEndSlash(strPdfDestinationFolder))

                        strStatusBarMessage2 = lngFoldersPerFlatFile & " of " & NumberOfFoldersInSinglePst & " folders. Working on " & strKey2

                        BackgroundWorker1.ReportProgress(lngFoldersPerFlatFile, New ControlWithText(strStatusBarMessage2, NumberOfFoldersInSinglePst, ControlWithText.eStatusBar.eFolder, strStatusBarMessage1))

                        ' The PST file path is passed so the converter can pick this PST's session
                        ' out of objRdoSessionCollection.
                        Call ConvertRdoFolderToMhtmls(SQL, BackgroundWorker1, e, strOutputPdfPath, strKey2, strPSTPath)

                        ' Leaving the folder loop here lets the outer loop's check set e.Cancel
                        ' and stop before starting another PST.
                        If BackgroundWorker1.CancellationPending = True Then
                            Exit For
                        End If
                    End If

                Next

            End If
        Next

        Exit Sub

Err_Handler:
        ' Reported under this routine's name; an error here stops all remaining folders and PSTs.
        subGlobalErrorHandler(Err.Description, Err.Number, Erl, "mMain.ProcessPstToMhtmls")
    End Sub


End Module
