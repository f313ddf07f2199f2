' Main window of a tool that lists PDF files, shows how many embedded attachments each one has,
' and strips those attachments on a background worker. Files come in from the open dialog, a
' chosen folder, or drag and drop, and each passes through AddFileToList. That method keys the
' list item by full path, counts the file's attachments through mPdfMerger and fills the detail
' columns; the item's Tag carries the file's password. When removal starts, UpdateFilesQueue
' copies the checked items into PDFParameters.dicFiles. BackgroundWorker1 then runs ToPDF over
' them and records the results in dicListOfExtractedFile, which refreshListView writes back into
' the list once the worker completes. Column widths, sort column, window size and last folder are
' read into objUISettings at load and written back when the form closes.
Imports PeldeNor.FileToPDFHelper.mMain

''' <summary>
''' The list view items are the shared state here: item Name holds the full file path and doubles as
''' the lookup key, SubItems(1) holds the attachment count text, SubItems(6) holds the removal
''' status, and Tag holds the password.
''' </summary>
Public Class fMain
    ''' <summary>
    ''' When this is non-empty, SaveUISettings deletes the folder permanently on close and then
    ''' clears the field.
    ''' </summary>
    Private strTempSubFolder As String = ""
    ''' <summary>
    ''' Column the list is sorted by; its header text carries a "&gt; " or "&lt; " marker that
    ''' SaveUISettings stores as the sort order and fMain_Load restores.
    ''' </summary>
    Private m_SortingColumn As ColumnHeader = Nothing
    ''' <summary>
    ''' Set by the cancel button and polled once per file by the folder and file loading loops, each
    ''' of which resets it to False before starting.
    ''' </summary>
    Private blnCancelLoading As Boolean = False
    ''' <summary>
    ''' Set by lvFiles_DragDrop to the item an in-list drag was dropped on, and read by
    ''' lvFiles_MouseMove to decide whether the dragged originals must be removed.
    ''' </summary>
    Private hitItem As ListViewItem = Nothing

    ''' <summary>
    ''' Edition caption shown in lblVersion and reused whenever the window title is rebuilt, so a
    ''' refresh keeps the edition text.
    ''' </summary>
    Private strEdition As String = ""

    ''' <summary>
    ''' Asks for PDF files and queues them; a cancelled dialog returns Nothing from OpenFileFromDisk
    ''' and an empty selection exits early, so ListEmailsInLV only ever sees a non-empty array.
    ''' </summary>
    Private Sub cmdOpen_Click(sender As Object, e As EventArgs) Handles _
        cmdAddFiles.Click

10:     On Error GoTo L0
20:     Dim strFiles() As String = Nothing
30:     Dim strMsgBoxPrommpt As String = ""

50:     Dim strFilter As String = ""
70:     strFilter = " Adobe Portable (*.pdf)|*.pdf"

110:    strFiles = OpenFileFromDisk(strFilter)
120:    If Not strFiles Is Nothing Then
130:        If strFiles.Count = 0 Then Exit Sub
140:        ListEmailsInLV(strFiles)
        End If

160:    Exit Sub

' Any runtime error above jumps here and is passed with its line label (Erl) to the shared error
' handler, and the sub then ends.
L0:
170:    subGlobalErrorHandler(Err.Description, Err.Number, Erl, "FileOI.cmdOpen_Click")
    End Sub

    ''' <summary>
    ''' Adds the given paths one by one and drives the loading progress bar, which counts every
    ''' path, PDF or not. Once the trial is over, a file can only be added while the list is empty.
    ''' Example: trial over, empty list, three PDFs chosen; the first is added (count becomes 1),
    ''' and the second triggers the upgrade nag and stops the loop. After loading, the current sort
    ''' is reapplied and the count label is refreshed.
    ''' </summary>
    Private Sub ListEmailsInLV(strPSTFiles As String())
10:     On Error GoTo L0
20:     blnCancelLoading = False

30:     Dim intTotalFoundFiles As Integer = 0
40:     Dim intAttachedFiles As Integer = lvFiles.Items.Count

50:     intTotalFoundFiles = strPSTFiles.Count

60:     If intTotalFoundFiles <= 0 Then Exit Sub

70:     pbLoadingFolder.Maximum = intTotalFoundFiles

80:     pbLoadingFolder.Visible = True
90:     lblLoadingFolder.Visible = True
100:    cbCancelLoading.Visible = True

110:    Dim cnt As Integer = 0
120:    Dim intProcessedFiles As Integer = 0

130:    For Each strFile In strPSTFiles

140:        If IsPdfFile(strFile) Then
150:            If mLicense.IsTrialOver() And intAttachedFiles >= 1 Then
160:                mLicense.subNagUpgradeToPaidVersion()
170:                Exit For
                End If

                ' May need to cheange here
190:            If AddFileToList(strFile) Then
200:                intProcessedFiles += 1
210:                intAttachedFiles += 1
                End If

            End If

240:        If blnCancelLoading Then Exit For

250:        cnt += 1
260:        pbLoadingFolder.Value = cnt
        Next

280:    pbLoadingFolder.Visible = False
290:    lblLoadingFolder.Visible = False
300:    cbCancelLoading.Visible = False

310:    If Not m_SortingColumn Is Nothing Then
320:        mListViewFunctions.lvwBooks_ColumnClick(lvFiles, m_SortingColumn, m_SortingColumn.Index)
        End If

340:    UpdateCount()

390:    Exit Sub

' Errors raised mid-loop land here, which skips the code that hides the progress controls and
' reapplies the sort.
L0:
400:    subGlobalErrorHandler(Err.Description, Err.Number, Erl, "FileOI.ListEmailsInLV")
    End Sub

    ''' <summary>
    ''' Lets the user pick a folder; only a confirmed dialog reaches AddFolder, so AddFolder always
    ''' gets a selected path.
    ''' </summary>
    Private Sub cmdAddFolders_Click(sender As Object, e As EventArgs) Handles cmdAddFolders.Click
10:     On Error GoTo L0
20:     Dim strFolderPath As String = ""

30:     FBD.Description = "Choose a folder from your disk where your PDF files are located."
40:     If FBD.ShowDialog() = Windows.Forms.DialogResult.OK Then
50:         strFolderPath = FBD.SelectedPath

60:         AddFolder(strFolderPath)
        End If

80:     Exit Sub

' The context name passed here is the one the error handler receives for this form's folder
' button.
L0:
90:     subGlobalErrorHandler(Err.Description, Err.Number, Erl, "frmShellOptions.cmdAddFolders_Click")
    End Sub

    ''' <summary>
    ''' Adds the PDFs directly inside a folder, without going into subfolders. The progress maximum
    ''' is the count of all files, so non-PDF files still advance the bar. The trial limit is
    ''' checked against the items already in the list plus those added so far. An empty folder skips
    ''' everything, including the re-sort and the count update. GetFiles is called twice, once to
    ''' count and once to iterate.
    ''' </summary>
    Private Sub AddFolder(strFolderPath As String)
10:     On Error GoTo L0
20:     blnCancelLoading = False

30:     Dim intTotalWithinFolder As Integer = 0
40:     Dim blnTrialOverMessageShown As Boolean = False
50:     Dim intAddedFiles As Integer = 0

60:     Dim dinFolderInfo As IO.DirectoryInfo = Nothing
70:     dinFolderInfo = My.Computer.FileSystem.GetDirectoryInfo(strFolderPath)
80:     Dim blnAddFileToList As Boolean = True

90:     intTotalWithinFolder = dinFolderInfo.GetFiles.Count()

100:    If intTotalWithinFolder > 0 Then
110:        pbLoadingFolder.Maximum = intTotalWithinFolder
120:        pbLoadingFolder.Visible = True
130:        lblLoadingFolder.Visible = True
140:        cbCancelLoading.Visible = True

150:        Dim intLoadedFiles As Integer = lvFiles.Items.Count
160:        Dim cnt As Integer = 0
170:        For Each fiFile As IO.FileInfo In dinFolderInfo.GetFiles
180:            blnAddFileToList = True

                ' May need to do something here in terms of the total list of files

                ' Can't add anymore PST as we have reached the limit. Either remove from the list or upgrade
190:            If IsPdfFile(fiFile.FullName) Then
200:                If mLicense.IsTrialOver() And intLoadedFiles >= 1 Then
210:                    mLicense.subNagUpgradeToPaidVersion()
220:                    blnTrialOverMessageShown = True
230:                    Exit For
                    End If

250:                If mLicense.IsTrialOver() Then
260:                    If Not IsPdfFile(fiFile.FullName) Then
270:                        blnAddFileToList = False
                        End If
                    End If

300:                If blnAddFileToList Then
320:                    If AddFileToList(fiFile.FullName) Then
310:                        intLoadedFiles += 1
330:                        intAddedFiles += 1

                        End If
                    End If
                End If

370:            If blnCancelLoading Then Exit For

380:            cnt += 1
390:            pbLoadingFolder.Value = cnt
            Next

410:        pbLoadingFolder.Visible = False
420:        lblLoadingFolder.Visible = False
430:        cbCancelLoading.Visible = False

440:        If Not m_SortingColumn Is Nothing Then
450:            mListViewFunctions.lvwBooks_ColumnClick(lvFiles, m_SortingColumn, m_SortingColumn.Index)
            End If

470:        UpdateCount()
        End If

520:    dinFolderInfo = Nothing

530:    Exit Sub

' A failure such as a missing or unreadable folder lands here before the progress controls are
' hidden again.
L0:
540:    subGlobalErrorHandler(Err.Description, Err.Number, Erl, "frmShellOptions.AddFolder")
    End Sub

    ''' <summary>
    ''' Shows the current number of items in the list; every path that adds or removes items calls
    ''' this afterwards so the label stays in step.
    ''' </summary>
    Private Sub UpdateCount()
10:     On Error GoTo L0

20:     lblPSTsOpened.Text = "Files in Queue List : " & lvFiles.Items.Count

30:     Exit Sub

' Only the label assignment can fail here, so the handler covers just that one line.
L0:
40:     subGlobalErrorHandler(Err.Description, Err.Number, Erl, "frmShellOptions.UpdateCount")
    End Sub


    ''' <summary>
    ''' Adds one existing file as a list item keyed by its full path and returns True only when a
    ''' new item was created. A missing file or a path already in the list returns False.
    ''' GetAttachmentsCount is called with an empty password; its result picks the icon key and the
    ''' colouring: 0 gives "pdf", -1 gives "pdfpassword" with "Require Password" and a MistyRose
    ''' row, and any positive count gives "pdfa", pre-checks the item and tints it Honeydew. The
    ''' subitems are added in the same order as the columns created in ReadUISettings, so index 6 is
    ''' the empty status column.
    ''' </summary>
    Private Function AddFileToList(strFile As String) As Boolean
10:     On Error GoTo L0

20:     Dim lvItemX As ListViewItem = Nothing

40:     Dim blnNewFileAdded As Boolean = False
50:     Dim strFilter As String = ""
60:     Dim fiFileInfo As IO.FileInfo

70:     Dim intAttachmentsCount As Integer = 0
80:     Dim strAttachmentsCount As String = ""

90:     If My.Computer.FileSystem.FileExists(strFile) Then

100:        If lvFiles.Items.ContainsKey(strFile) Then Return False

110:        intAttachmentsCount = mPdfMerger.GetAttachmentsCount(strFile, "")
120:        blnNewFileAdded = True

130:        If intAttachmentsCount = 0 Then
140:            strFilter = "pdf"

            Else
150:            If intAttachmentsCount = -1 Then
160:                strFilter = "pdfpassword"
                Else
180:                strFilter = "pdfa"
                End If

            End If

200:        If intAttachmentsCount = -1 Then
210:            strAttachmentsCount = "Require Password"
            Else
230:            strAttachmentsCount = intAttachmentsCount
            End If

250:        fiFileInfo = My.Computer.FileSystem.GetFileInfo(strFile)

260:        lvItemX = lvFiles.Items.Add(strFile, mFileHandling.fncGetFileName(strFile), strFilter)
280:        lvItemX.SubItems.Add(strAttachmentsCount)
290:        lvItemX.SubItems.Add(mFileHandling.GetFileSizeFromBytes(fiFileInfo.Length))
300:        lvItemX.SubItems.Add(CStr(fiFileInfo.CreationTime))
310:        lvItemX.SubItems.Add(CStr(fiFileInfo.LastWriteTime))
320:        lvItemX.SubItems.Add(mFileHandling.fncGetFolderPath(strFile))
330:        lvItemX.SubItems.Add("")

350:        If intAttachmentsCount > 0 Then
                ' SubItem styles can no longer be altered , reset their styles
360:            lvItemX.Checked = True

370:            lvItemX.UseItemStyleForSubItems = False
380:            lvItemX.BackColor = Color.Honeydew
390:            lvItemX.SubItems(1).BackColor = Color.Honeydew
400:            lvItemX.SubItems(2).BackColor = Color.Honeydew
410:            lvItemX.SubItems(3).BackColor = Color.Honeydew
420:            lvItemX.SubItems(4).BackColor = Color.Honeydew
430:            lvItemX.SubItems(5).BackColor = Color.Honeydew


            ElseIf intAttachmentsCount = -1 Then
450:            lvItemX.BackColor = Color.MistyRose

            End If

        End If


480:    Return blnNewFileAdded

' Because the handler falls off the end of the function, an error here makes AddFileToList return
' the default False, so callers do not count the file as added.
L0:
500:    subGlobalErrorHandler(Err.Description, Err.Number, Erl, "frmShellOptions.AddFileToList")

    End Function
    ''' <summary>
    ''' Turns a count into list text: a positive count becomes its digits (3 gives "3"), while 0 and
    ''' -1 both give an empty string.
    ''' </summary>
    Private Function GetAttachmentsInfoListView(intAttachmentsCount As Integer) As String
10:     On Error GoTo L0
20:     Dim strResult As String = ""

30:     If intAttachmentsCount > 0 Then
40:         strResult = intAttachmentsCount
        End If

60:     Return strResult

' On an error the function returns Nothing instead of a string.
L0:
80:     subGlobalErrorHandler(Err.Description, Err.Number, Erl, "FileOI.GetAttachmentsInfoListView")

    End Function
    ''' <summary>
    ''' Shows the multi-file open dialog, starting in the last remembered folder when that folder
    ''' still exists. On OK it saves the folder of the first chosen file back to the UI settings
    ''' straight away. It returns Nothing when the dialog is cancelled, which callers must check.
    ''' </summary>
    Public Function OpenFileFromDisk(strFilter As String) As String()
10:     On Error GoTo L0
20:     Dim strFiles() As String = Nothing

30:     If My.Computer.FileSystem.DirectoryExists(objUISettings.strPSTFolder) Then
40:         OpenFileDialog1.InitialDirectory = objUISettings.strPSTFolder
        End If
60:     OpenFileDialog1.Filter = strFilter
70:     OpenFileDialog1.FileName = ""

80:     If OpenFileDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
90:         strFiles = OpenFileDialog1.FileNames

100:        Dim strFileX As String = ""

110:        If strFiles.Count > 0 Then
120:            strFileX = strFiles(0)

130:            If My.Computer.FileSystem.FileExists(strFileX) Then
140:                objUISettings.strPSTFolder = mFileHandling.fncGetFolderPath(strFileX)
150:                objUISettings.SaveUICommon()
                End If
            End If
        End If

190:    Return strFiles

' An error here also makes the function return Nothing, which cmdOpen_Click treats the same as a
' cancelled dialog.
L0:
210:    subGlobalErrorHandler(Err.Description, Err.Number, Erl, "FileOI.OpenFileFromDisk")

    End Function
    ''' <summary>
    ''' ReadUISettings must run first because it creates objUISettings and the list columns, and the
    ''' stored sort column is looked up among those columns by name. The stored order marker is
    ''' written into the header reversed: a stored "&gt;" gives the prefix "&lt; " and a stored
    ''' "&lt;" gives "&gt; ". If a sort column was already set, its existing marker is flipped
    ''' instead. An unknown column name leaves the list unsorted.
    ''' </summary>
    Private Sub fMain_Load(sender As Object, e As EventArgs) Handles Me.Load
10:     On Error GoTo L0

20:     Call ReadUISettings()

40:     If m_SortingColumn Is Nothing Then

50:         If lvFiles.Columns.ContainsKey(objUISettings.SortingColumnName) Then
60:             m_SortingColumn = lvFiles.Columns(objUISettings.SortingColumnName)

70:             If Not m_SortingColumn Is Nothing Then
80:                 Dim strPrefix As String = ""

90:                 If Trim(objUISettings.SortingColumnOrder) = ">" Then
100:                    strPrefix = "< "

                    ElseIf Trim(objUISettings.SortingColumnOrder) = "<" Then
120:                    strPrefix = "> "

                    End If

140:                m_SortingColumn.Text = strPrefix & m_SortingColumn.Text
                End If
            End If
        Else

180:        If m_SortingColumn.Text.StartsWith("> ") Then
190:            m_SortingColumn.Text = Replace(m_SortingColumn.Text, "> ", "< ")

            ElseIf m_SortingColumn.Text.StartsWith("< ") Then
210:            m_SortingColumn.Text = Replace(m_SortingColumn.Text, "< ", "> ")


            End If

        End If

240:    Exit Sub

' Errors reading the stored sort settings end up here and leave the headers without a marker.
L0:
250:    subGlobalErrorHandler(Err.Description, Err.Number, Erl, "FileOI.fMain_Load")

    End Sub

    ''' <summary>
    ''' Saving runs on every close attempt, before the form is gone, so the column widths can still
    ''' be read from the list.
    ''' </summary>
    Private Sub fMain_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' SaveUISettings needs objUISettings, which ReadUISettings created during load.
        SaveUISettings()
    End Sub


    ''' <summary>
    ''' Creates and loads objUISettings, sets the edition caption and title, builds the seven list
    ''' columns with their saved widths, and restores the window size. At form load m_SortingColumn
    ''' is still Nothing when this runs, because fMain_Load assigns it only after this call, so the
    ''' closing sort block is skipped then.
    ''' </summary>
    Private Sub ReadUISettings()
10:     On Error GoTo L0
20:     objUISettings = New cUISettings
30:     objUISettings.ReadUICommon()

50:     If mLicense.blnRegistered Then
60:         strEdition = "REGISTERED EDITION"
        Else
80:         strEdition = "FREE EDITION"
        End If

100:    lblVersion.Text = strEdition
110:    Me.Text = "PeldeNor PDF Attachment Remover (" & fncAppVersion() & ") " & strEdition

        ' A stored width of 0 is read as "never saved" and replaced by a default below.
        Dim intCol_Status As Integer = objUISettings.Col_Status
120:    Dim intCol_Attachments As Integer = objUISettings.Col_Attachments
130:    Dim intCol_File As Integer = objUISettings.Col_File
150:    Dim intCol_Created As Integer = objUISettings.Col_Created
160:    Dim intCol_Modified As Integer = objUISettings.Col_Modified
170:    Dim intCol_Size As Integer = objUISettings.Col_Size
180:    Dim intCol_SourceFolder As Integer = objUISettings.Col_SourceFolder

190:    Dim colX As ColumnHeader = Nothing

        ' Defaults in pixels: 150 for status, attachments, created and modified, 200 for file name
        ' and source folder, 100 for size.
        If intCol_Status = 0 Then intCol_Status = 150
200:    If intCol_Attachments = 0 Then intCol_Attachments = 150
210:    If intCol_File = 0 Then intCol_File = 200
220:    If intCol_Created = 0 Then intCol_Created = 150
230:    If intCol_Modified = 0 Then intCol_Modified = 150
240:    If intCol_SourceFolder = 0 Then intCol_SourceFolder = 200
250:    If intCol_Size = 0 Then intCol_Size = 100

270:    With lvFiles
280:        .Columns.Add("Col_File", "File Name", intCol_File).Tag = "Col_File"
290:        colX = .Columns.Add("Col_Attachments", "Attachments", intCol_Attachments)
300:        colX.Tag = "Col_Attachments"
310:        colX.TextAlign = HorizontalAlignment.Center

320:        .Columns.Add("Col_Size", "Size", intCol_Size).Tag = "Col_Size"


340:        .Columns.Add("Col_Created", "Created", intCol_Created).Tag = "Col_Created"
350:        .Columns.Add("Col_Modified", "Modified", intCol_Modified).Tag = "Col_Modified"
360:        .Columns.Add("Col_SourceFolder", "Source Folder", intCol_SourceFolder).Tag = "Col_SourceFolder"
            ' Column order must match the subitem order in AddFileToList; the status column is
            ' added last, making it index 6, which subReprocessPDFs and refreshListView write to.
            .Columns.Add("Col_Status", "Removal Status", intCol_Status).Tag = "Col_Status"
        End With

380:    Dim intWidth As Integer = objUISettings.Form_Width
390:    Dim intHeight As Integer = objUISettings.Form_Height

400:    If intWidth < 800 Then intWidth = 800
410:    If intHeight < 500 Then intHeight = 500
420:    Me.WindowState = objUISettings.WindowState

430:    If Me.WindowState = FormWindowState.Minimized Then
440:        Me.WindowState = FormWindowState.Normal
        Else
460:        Me.Width = intWidth
470:        Me.Height = intHeight
        End If


490:    If Not m_SortingColumn Is Nothing Then
500:        mListViewFunctions.lvwBooks_ColumnClick(lvFiles, m_SortingColumn, m_SortingColumn.Index)
        End If

520:    Exit Sub

' An error while building columns leaves any later columns missing, and SaveUISettings then fails
' when it looks them up by key.
L0:
530:    subGlobalErrorHandler(Err.Description, Err.Number, Erl, "FileOI.ReadUISettings")

    End Sub

    ''' <summary>
    ''' Deletes the temporary folder if one was recorded, then copies the column widths, sort column
    ''' and marker, window state and size into objUISettings and saves them. A minimized state is
    ''' never stored. Width and height are stored only in the Normal state, so closing while
    ''' maximized keeps the last normal size. After the temp-folder branch switches to On Error
    ''' Resume Next, errors in the rest of this method are skipped rather than sent to L0.
    ''' </summary>
    Private Sub SaveUISettings()
10:     On Error GoTo L0
        ' Remove temp folder
20:     If strTempSubFolder <> "" Then
30:         If My.Computer.FileSystem.DirectoryExists(strTempSubFolder) Then
40:             On Error Resume Next
50:             My.Computer.FileSystem.DeleteDirectory(strTempSubFolder, FileIO.UIOption.OnlyErrorDialogs, FileIO.RecycleOption.DeletePermanently)
60:             Err.Clear()
            End If
80:         strTempSubFolder = ""
        End If

        ' Widths are looked up by column key, so they stay correct even if the columns are
        ' displayed in a different order.
        objUISettings.Col_Status = lvFiles.Columns("Col_Status").Width
100:    objUISettings.Col_Attachments = lvFiles.Columns("Col_Attachments").Width
110:    objUISettings.Col_File = lvFiles.Columns("Col_File").Width
120:    objUISettings.Col_Created = lvFiles.Columns("Col_Created").Width
130:    objUISettings.Col_Modified = lvFiles.Columns("Col_Modified").Width
140:    objUISettings.Col_Size = lvFiles.Columns("Col_Size").Width
150:    objUISettings.Col_SourceFolder = lvFiles.Columns("Col_SourceFolder").Width

160:    If Not m_SortingColumn Is Nothing Then
170:        objUISettings.SortingColumnName = m_SortingColumn.Name
180:        If m_SortingColumn.Text.StartsWith("> ") Then
190:            objUISettings.SortingColumnOrder = "> "

            ElseIf m_SortingColumn.Text.StartsWith("< ") Then
210:            objUISettings.SortingColumnOrder = "< "

            End If
        End If

240:    If Me.WindowState <> FormWindowState.Minimized Then
250:        objUISettings.WindowState = Me.WindowState
        End If

270:    If Me.WindowState = FormWindowState.Normal Then
280:        objUISettings.Form_Width = Me.Width
290:        objUISettings.Form_Height = Me.Height
        End If

310:    objUISettings.SaveUICommon()

320:    Exit Sub

' The context name passed here is the one the error handler receives for this form's settings
' save.
L0:
330:    subGlobalErrorHandler(Err.Description, Err.Number, Erl, "frmShellOptions.SaveUISettings")

    End Sub


    ''' <summary>
    ''' This check box checks or unchecks every item in the list to match its own state.
    ''' </summary>
    Private Sub lblFolderName_CheckedChanged(sender As Object, e As EventArgs) Handles lblFolderName.CheckedChanged
10:     On Error GoTo L0
20:     For Each iItem As ListViewItem In lvFiles.Items
30:         iItem.Checked = lblFolderName.Checked
        Next

50:     Exit Sub

' An error here stops the loop partway, leaving only some items changed.
L0:
60:     subGlobalErrorHandler(Err.Description, Err.Number, Erl, "MSOffice.lblFolderName_CheckedChanged")

    End Sub

    ''' <summary>
    ''' Runs only when at least one item is checked and the user confirms fSaveFilesAsPdf.
    ''' UpdateFilesQueue must fill PDFParameters.dicFiles before RunWorkerAsync, because ToPDF reads
    ''' that dictionary on the worker thread. The main panel is swapped for the progress panel, and
    ''' the status header shows which filter mode objGlobalSettings.intFilter holds. The status
    ''' cells of all checked items are cleared first, so results from an earlier run do not remain.
    ''' </summary>
    Private Sub subReprocessPDFs()
10:     On Error GoTo L0

20:     If lvFiles.CheckedItems.Count > 0 Then

30:         Dim objSaveFiles As New fSaveFilesAsPdf

40:         If objSaveFiles.ShowDialog() = Windows.Forms.DialogResult.OK Then

50:             UpdateFilesQueue()

60:             tlpMain.Visible = False
70:             tlpProgress.Dock = DockStyle.Fill
80:             tlpProgress.Visible = True


90:             Dim strTextFilter As String = ""

100:            Select Case objGlobalSettings.intFilter
                    ' Mode 0 adds no filter text to the status header.
                    Case 0
110:                    strTextFilter = ""

                    ' Mode 1 shows the configured extensions in the header.
                    Case 1
130:                    strTextFilter = "Filter by extensions (" & objGlobalSettings.FilterExtensions & ")"

                    ' Mode 2 shows the configured keyword in the header; any other value leaves
                    ' the text empty.
                    Case 2
150:                    strTextFilter = "Filter by keyword (" & objGlobalSettings.FilterName & ")"

                End Select


170:            Me.lvFiles.Columns("Col_Status").Text = "Attachments Removal Status : " & strTextFilter

                ' Set status of the files before running below code
180:            For Each lvItem As ListViewItem In lvFiles.CheckedItems
190:                lvItem.SubItems(6).Text = ""
200:                lvItem.SubItems(6).ResetStyle()
                Next
220:            BackgroundWorker1.RunWorkerAsync()

            End If
        End If

250:    Exit Sub

' An error before RunWorkerAsync leaves the progress panel showing with no worker running.
L0:
260:    subGlobalErrorHandler(Err.Description, Err.Number, Erl, "MSOffice.subReprocessPDFs")

    End Sub

    ''' <summary>
    ''' Rebuilds PDFParameters.dicFiles from the checked items, keyed by file path, with each
    ''' entry's password taken from the item's Tag. Items whose count text is "0" are skipped. Items
    ''' showing "Require Password" are skipped only when objGlobalSettings.intIgnorePassword is
    ''' non-zero. The ContainsKey check keeps a path from being added twice, which would otherwise
    ''' raise an error in Dictionary.Add.
    ''' </summary>
    Private Sub UpdateFilesQueue()
10:     On Error GoTo L0

20:     Dim lvItem As ListViewItem = Nothing

30:     Dim strFile As String = ""
40:     Dim strPdfFile As String = ""
50:     Dim objFileInfo As cFileInfo
60:     Dim strFileName As String = ""
70:     Dim strPassword As String = ""
80:     Dim strAttachmentCount As String = ""
90:     Dim blnAddToList As Boolean = False

100:    PDFParameters.dicFiles.Clear()

110:    For Each lvItem In lvFiles.CheckedItems
120:        blnAddToList = True

130:        strAttachmentCount = lvItem.SubItems(1).Text

140:        If strAttachmentCount = "0" Then
150:            blnAddToList = False
            ElseIf strAttachmentCount = "Require Password" And objGlobalSettings.intIgnorePassword <> 0 Then
170:            blnAddToList = False
            End If

190:        If blnAddToList Then
200:            objFileInfo = New cFileInfo
210:            strFile = lvItem.Name

220:            strFileName = mFileHandling.GetFileNameWithoutExtension(strFile)
230:            strPassword = lvItem.Tag

310:            objFileInfo.SourceFile = strFile

330:            objFileInfo.Password = strPassword

340:            If Not PDFParameters.dicFiles.ContainsKey(strFile) Then
350:                PDFParameters.dicFiles.Add(strFile, objFileInfo)
                End If
            End If

        Next

390:    Exit Sub

' An error partway leaves dicFiles holding only the items processed so far.
L0:
400:    subGlobalErrorHandler(Err.Description, Err.Number, Erl, "frmShellOptions.UpdateFilesQueue")

    End Sub

    ''' <summary>
    ''' Sorting is handed to mListViewFunctions, which is given the current sort column and the
    ''' clicked column's index.
    ''' </summary>
    Private Sub lvEmails_ColumnClick(sender As Object, e As ColumnClickEventArgs) Handles lvFiles.ColumnClick
10:     On Error GoTo L0

20:     mListViewFunctions.lvwBooks_ColumnClick(lvFiles, m_SortingColumn, e.Column)

30:     Exit Sub

' A failure in the shared sort routine is reported here instead of breaking the header click.
L0:
40:     subGlobalErrorHandler(Err.Description, Err.Number, Erl, "MSOffice.lvEmails_ColumnClick")

    End Sub

    ''' <summary>
    ''' Only raises the flag; the loading loops stop at their next check of blnCancelLoading.
    ''' </summary>
    Private Sub cbCancelLoading_ButtonClick(sender As Object, e As EventArgs) Handles cbCancelLoading.ButtonClick
        blnCancelLoading = True
    End Sub

    ''' <summary>
    ''' Shows the about box modally and then drops the reference.
    ''' </summary>
    Private Sub AboutToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles AboutToolStripMenuItem.Click

        Dim objAbout As New frmAbout

        objAbout.ShowDialog()
        objAbout = Nothing
    End Sub

    Private Sub ProductWebsiteToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ProductWebsiteToolStripMenuItem.Click
        mUrl.ProductUrl()
    End Sub

    Private Sub FAQsToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles FAQsToolStripMenuItem.Click
        mUrl.KnowledgeBaseUrl()
    End Sub

    Private Sub CheckSupportValidityToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles CheckSupportValidityToolStripMenuItem.Click
        mLicense.subCheckSupportSubscription()
    End Sub

    ''' <summary>
    ''' After the license dialog closes, global settings are read again and the edition caption and
    ''' title are rebuilt, so a new registration shows without a restart. Errors while closing the
    ''' dialog are ignored so that the refresh still runs.
    ''' </summary>
    Private Sub LicenseInformationToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles LicenseInformationToolStripMenuItem.Click

10:     On Error GoTo L0
20:     Dim objLicense As New fLicense
30:     objLicense.ShowDialog()
40:     On Error Resume Next
50:     objLicense.Close()
60:     objLicense = Nothing
70:     Err.Clear()

90:     objGlobalSettings.ReadSettings()

100:    If mLicense.blnRegistered Then
110:        strEdition = "REGISTERED EDITION"
        Else
130:        strEdition = "FREE EDITION"
        End If

150:    lblVersion.Text = strEdition

160:    Me.Text = "PeldeNor PDF Attachment Remover (" & fncAppVersion() & ") " & strEdition

170:    Exit Sub

' The context name passed here is the one the error handler receives for this menu item.
L0:
180:    subGlobalErrorHandler(Err.Description, Err.Number, Erl, "frmShellOptions.cmdAbout_Click")

    End Sub

    Private Sub HelpManualToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles HelpManualToolStripMenuItem.Click
        OpenHelpPDFFile()
    End Sub

    ''' <summary>
    ''' Ctrl+A selects every item, Ctrl+Z clears the selection, and Delete removes the selected
    ''' items through RemoveFiles.
    ''' </summary>
    Private Sub lvEmails_KeyDown(sender As Object, e As KeyEventArgs) Handles lvFiles.KeyDown
10:     On Error GoTo L0
20:     If e.KeyCode = Keys.A And e.Control Then
30:         If lvFiles.Items.Count > 0 Then
40:             For Each lvItem As ListViewItem In lvFiles.Items
50:                 lvItem.Selected = True
                Next
            End If
        ElseIf e.KeyCode = Keys.Z And e.Control Then
90:         If lvFiles.Items.Count > 0 Then
100:            For Each lvItem As ListViewItem In lvFiles.Items
110:                lvItem.Selected = False
                Next
            End If
        ElseIf e.KeyCode = Keys.Delete Then
170:        RemoveFiles()
        End If


270:    Exit Sub

' Errors raised by RemoveFiles itself go to that method's own handler, not this one.
L0:
280:    subGlobalErrorHandler(Err.Description, Err.Number, Erl, "lvEmails_KeyDown")

    End Sub


    ''' <summary>
    ''' Removes the selected items and refreshes the count; nothing happens when no item is
    ''' selected. A single selection is removed directly. For several, their keys are first
    ''' collected into lstFiles, and the selected items are then removed when that list is not
    ''' empty.
    ''' </summary>
    Private Sub RemoveFiles()
10:     On Error GoTo L0
20:     If lvFiles.SelectedItems.Count > 0 Then
30:         Dim lvItem As ListViewItem = Nothing
40:         Dim strKey As String = ""

50:         If lvFiles.SelectedItems.Count = 1 Then
                ' With exactly one item selected, SelectedItems(0) is that item.
                lvItem = lvFiles.SelectedItems(0)
                lvItem.Remove()
            Else
70:             Dim lstFiles As New List(Of String)

80:             For Each lvOItem As ListViewItem In lvFiles.SelectedItems
                    ' Each selected item's Name (its file path) is recorded in lstFiles.
                    lvItem = lvOItem
90:                 strKey = lvItem.Name
100:                lstFiles.Add(strKey)

                Next

120:            If lstFiles.Count > 0 Then
130:                For Each lvOItem As ListViewItem In lvFiles.SelectedItems
                        ' Removing an item also drops it from SelectedItems, the collection being
                        ' looped over.
                        lvOItem.Remove()
                    Next
                End If
            End If

170:        UpdateCount()
        End If
190:    Exit Sub

' The label passed here is the context name the error handler receives for this method.
L0:
200:    subGlobalErrorHandler(Err.Description, Err.Number, Erl, "RemoveMsgFiles")

    End Sub


    ''' <summary>
    ''' Despite its name, this button starts the attachment removal run.
    ''' </summary>
    Private Sub cmdCombineToOnePdf_Click(sender As Object, e As EventArgs) Handles cmdCombineToOnePdf.Click
        subReprocessPDFs()
    End Sub

    ' Drag and drop code
    Private Sub lvFiles_DragEnter(sender As Object, e As DragEventArgs) Handles lvFiles.DragEnter

10:     On Error GoTo L0
20:     If e.Data.GetDataPresent(DataFormats.FileDrop) Then
30:         e.Effect = DragDropEffects.Copy
        ElseIf e.Data.GetDataPresent(GetType(ListView.SelectedListViewItemCollection)) Then
50:         If (e.KeyState And 8) = 8 Then
60:             e.Effect = DragDropEffects.Copy
            Else
80:             e.Effect = DragDropEffects.Move
            End If
        End If

110:    Exit Sub

L0:
120:    subGlobalErrorHandler(Err.Description, Err.Number, Erl, "frmShellOptions.lvFiles_DragEnter")

    End Sub
    ''' <summary>
    ''' Handles two kinds of drop. For files or folders from the shell, the paths go to
    ''' LoadDraggedFilesToListView. When the data holds no file list, files is Nothing, reading
    ''' files.Count raises an error, and the L3 handler clears it and jumps to L0. That path treats
    ''' the drop as dragged list items and inserts clones of them before the item under the cursor.
    ''' </summary>
    Private Sub lvFiles_DragDrop(sender As Object, e As DragEventArgs) Handles lvFiles.DragDrop
10:     On Error GoTo L3

20:     Dim targetListView As ListView = DirectCast(sender, ListView)

30:     Dim pt As Point = targetListView.PointToClient(Cursor.Position)

40:     Dim target As ListViewHitTestInfo = targetListView.HitTest(pt)

50:     hitItem = Nothing

70:     Dim sourceListView As ListView.SelectedListViewItemCollection = DirectCast(e.Data.GetData(GetType(ListView.SelectedListViewItemCollection)), ListView.SelectedListViewItemCollection)

80:     Dim files As String() = Nothing
90:     files = DirectCast(e.Data.GetData(DataFormats.FileDrop), String())

100:    If files.Count > 0 Then
110:        If files.Count > 0 Then
120:            LoadDraggedFilesToListView(files)
            End If

140:        GoTo L1
        End If

' Sorting is switched off so the inserted items keep the position they were dropped at. Example:
' dropping A and B on the item at index 5 inserts A at 5, which moves the target to 6, and then B
' at 6, giving A, B, target. The Name is copied onto each clone so the file-path key carries over
' to the new item.
L0:
150:    On Error GoTo L2
160:    lvFiles.ListViewItemSorter = Nothing

170:    Dim dropItem As ListViewItem = Nothing

190:    If Not (target Is Nothing) Then
200:        hitItem = target.Item
        End If

220:    If Not (hitItem Is Nothing) Then
230:        Dim name As String
            ' If the drop lands below the last item, hitItem stays Nothing, nothing is inserted,
            ' and lvFiles_MouseMove does not remove the originals.
            For Each item As ListViewItem In sourceListView
240:            name = item.Name
250:            dropItem = targetListView.Items.Insert(hitItem.Index, item.Clone())
260:            dropItem.Name = name
            Next
        End If
' A completed file drop leaves here without touching the list order.
L1:
300:    Exit Sub
' Errors in the reorder path are reported; the file-drop path never reaches this handler because
' its errors go to L3.
L2:
310:    subGlobalErrorHandler(Err.Description, Err.Number, Erl, "frmShellOptions.lvFiles_DragDrop")
320:    Exit Sub
' Turns the expected failure for non-file drag data into the reorder path, re-arming L2 as the
' handler at L0.
L3:
330:    Err.Clear()
340:    GoTo L0
    End Sub
    ''' <summary>
    ''' Adds the dropped paths. A folder contributes the PDFs directly inside it, and a file is
    ''' added when it is a PDF. The trial limit uses the list count plus the files added so far, and
    ''' hitting it inside a folder stops only that folder's loop; a dropped file that hits the limit
    ''' stops the whole drop. No progress bar and no re-sort are used here; only the count label is
    ''' refreshed at the end.
    ''' </summary>
    Private Sub LoadDraggedFilesToListView(files As String())
10:     On Error GoTo L0
20:     Dim strFilePath As String = ""
30:     Dim strPSTFolder As IO.DirectoryInfo = Nothing
40:     Dim blnAddFileToList As Boolean = True

50:     Dim intLoadedFiles As Integer = lvFiles.Items.Count

90:     For Each strFilePath In files
100:        If My.Computer.FileSystem.DirectoryExists(strFilePath) Then
110:            strPSTFolder = My.Computer.FileSystem.GetDirectoryInfo(strFilePath)

120:            If Not strPSTFolder Is Nothing Then
                    ' May need to de something here for the total list of files

                    ' Can't add any more as we have reached the limit. Either remove from the list or upgrade here
130:                For Each fiFile As IO.FileInfo In strPSTFolder.GetFiles
140:                    blnAddFileToList = True

150:                    If IsPdfFile(fiFile.FullName) Then
160:                        If mLicense.IsTrialOver() And intLoadedFiles >= 1 Then
170:                            mLicense.subNagUpgradeToPaidVersion()
180:                            Exit For
                            End If

200:                        If mLicense.IsTrialOver() Then
210:                            If Not IsPdfFile(fiFile.FullName) Then
220:                                blnAddFileToList = False
                                End If
                            End If

250:                        If blnAddFileToList Then
270:                            If AddFileToList(fiFile.FullName) Then
260:                                intLoadedFiles += 1
                                End If
                            End If
                        End If
                    Next

                End If
340:            strPSTFolder = Nothing

            Else
360:            blnAddFileToList = True
370:            If IsPdfFile(strFilePath) Then
380:                If mLicense.IsTrialOver() And intLoadedFiles >= 1 Then
390:                    mLicense.subNagUpgradeToPaidVersion()
400:                    Exit For
                    End If

420:                If mLicense.IsTrialOver() Then
430:                    If Not IsPdfFile(strFilePath) Then
440:                        blnAddFileToList = False
                        End If
                    End If

470:                If blnAddFileToList Then
490:                    If AddFileToList(strFilePath) Then
480:                        intLoadedFiles += 1
                        End If

                    End If

                End If
            End If
        Next

560:    UpdateCount()

600:    Exit Sub

' An error here skips UpdateCount, so the label can lag behind the list until the next add or
' remove.
L0:
610:    subGlobalErrorHandler(Err.Description, Err.Number, Erl, "frmShellOptions.LoadDraggedFilesToListView")
    End Sub

    ''' <summary>
    ''' No Handles clause is shown, so this runs only if the event is wired up elsewhere.
    ''' </summary>
    Private Sub cmdUp_Click(sender As Object, e As EventArgs)
        subMoveUp()
    End Sub

    ''' <summary>
    ''' Moves a single selected item up one row by swapping clones of the two items and restoring
    ''' each one's Name, so the path keys move with their rows. Nothing happens when no item is
    ''' selected, when several are, or when the top item is selected.
    ''' </summary>
    Private Sub subMoveUp()
10:     On Error GoTo L0
20:     If lvFiles.SelectedIndices.Count = 0 Then
30:         Exit Sub
        End If
40:     If lvFiles.SelectedIndices.Count > 1 Then
50:         Exit Sub
        End If

70:     Dim intSelectedIndex As Integer = lvFiles.SelectedIndices(0)

80:     If intSelectedIndex = 0 Then
90:         Exit Sub
        End If

140:    Dim lvlUP As ListViewItem = lvFiles.Items(intSelectedIndex - 1)
150:    Dim varName As String = lvlUP.Name
160:    Dim varNewName As String = lvFiles.Items(intSelectedIndex).Name

170:    lvFiles.Items(intSelectedIndex - 1) = lvFiles.Items(intSelectedIndex).Clone
180:    lvFiles.Items(intSelectedIndex) = lvlUP.Clone

190:    lvFiles.Items(intSelectedIndex - 1).Name = varNewName
200:    lvFiles.Items(intSelectedIndex).Name = varName

210:    lvFiles.Items(intSelectedIndex - 1).Focused = True
220:    lvFiles.Items(intSelectedIndex - 1).Selected = True
230:    lvFiles.Select()

250:    Exit Sub

' The context name passed here is the one the error handler receives for moving up.
L0:
260:    subGlobalErrorHandler(Err.Description, Err.Number, Erl, "frmShellOptions.cbUp_Click")
    End Sub

    ''' <summary>
    ''' No Handles clause is shown for this click either.
    ''' </summary>
    Private Sub cmdDown_Click(sender As Object, e As EventArgs)
        subMoveDown()
    End Sub

    ''' <summary>
    ''' Mirror of subMoveUp: swaps the selected item with the one below it and keeps the moved item
    ''' selected and focused. Nothing happens when the selection is not a single item, or when it is
    ''' the last row.
    ''' </summary>
    Private Sub subMoveDown()
10:     On Error GoTo L0
20:     If lvFiles.SelectedIndices.Count = 0 Then
30:         Exit Sub
        End If
40:     If lvFiles.SelectedIndices.Count > 1 Then
50:         Exit Sub
        End If

70:     Dim intSelectedIndex As Integer = lvFiles.SelectedIndices(0)

80:     If intSelectedIndex = lvFiles.Items.Count - 1 Then
90:         Exit Sub
        End If

140:    Dim lvlDOWN As ListViewItem = lvFiles.Items(intSelectedIndex + 1)
150:    Dim varName As String = lvlDOWN.Name
160:    Dim varNewName As String = lvFiles.Items(intSelectedIndex).Name

170:    lvFiles.Items(intSelectedIndex + 1) = lvFiles.Items(intSelectedIndex).Clone
180:    lvFiles.Items(intSelectedIndex) = lvlDOWN.Clone

190:    lvFiles.Items(intSelectedIndex + 1).Name = varNewName
200:    lvFiles.Items(intSelectedIndex).Name = varName

210:    lvFiles.Items(intSelectedIndex + 1).Focused = True
220:    lvFiles.Items(intSelectedIndex + 1).Selected = True
230:    lvFiles.Select()

240:    Exit Sub

' The context name passed here is the one the error handler receives for moving down.
L0:
250:    subGlobalErrorHandler(Err.Description, Err.Number, Erl, "frmShellOptions.cbDown_Click")
    End Sub

    Private Sub cmdDelete_Click(sender As Object, e As EventArgs) Handles cmdDelete.Click
        RemoveFiles()
    End Sub

    ''' <summary>
    ''' A left-button drag starts a drag of the selected items that allows Move or Copy. When the
    ''' drag ends as a Move and lvFiles_DragDrop recorded a target item, the originals are removed,
    ''' because the drop inserted clones of them. A Copy (Ctrl held, as DragEnter reads it from
    ''' KeyState bit 8) keeps both the originals and the clones.
    ''' </summary>
    Private Sub lvFiles_MouseMove(sender As Object, e As MouseEventArgs) Handles lvFiles.MouseMove
10:     On Error GoTo L0

20:     If (e.Button = MouseButtons.Left) Then
30:         Dim lv As ListView = DirectCast(sender, ListView)
40:         If (lv.DoDragDrop(lv.SelectedItems, DragDropEffects.Move Or DragDropEffects.Copy) = DragDropEffects.Move) Then
50:             If hitItem IsNot Nothing Then
60:                 For Each item As ListViewItem In lv.SelectedItems
70:                     lv.Items.Remove(item)
                    Next

                    ' Cleared so the next drag that does not land on an item cannot reuse an old
                    ' target.
                    hitItem = Nothing
                End If
            End If

        End If

120:    Exit Sub

' Errors raised during the drag or the removal of the originals are reported here.
L0:
130:    subGlobalErrorHandler(Err.Description, Err.Number, Erl, "frmShellOptions.lvFiles_MouseMove")

    End Sub

    ''' <summary>
    ''' Empties the list; the count label is not updated here.
    ''' </summary>
    Private Sub cmdClearList_Click(sender As Object, e As EventArgs) Handles cmdClearList.Click
        lvFiles.Items.Clear()
    End Sub

    ''' <summary>
    ''' A right click shows cmsPdf only when exactly one item is selected and its count text is not
    ''' "0", which includes "Require Password". All errors are ignored.
    ''' </summary>
    Private Sub lvFiles_MouseClick(sender As Object, e As MouseEventArgs) Handles lvFiles.MouseClick
10:     On Error Resume Next

20:     If e.Button = Windows.Forms.MouseButtons.Right Then
30:         If Not lvFiles.SelectedItems Is Nothing Then
40:             If lvFiles.SelectedItems.Count = 1 Then
50:                 Dim lvItem As ListViewItem = Nothing

60:                 lvItem = lvFiles.SelectedItems(0)

70:                 If lvItem.SubItems(1).Text <> "0" Then
80:                     cmsPdf.Show(sender, e.Location)
                    End If
                End If
            End If
        End If

130:    Err.Clear()
    End Sub

    ''' <summary>
    ''' Unlike cmdViewAttachments_Click, this does not check for a selection first; with nothing
    ''' selected the error goes to subShowAttachmentsInPdfFile's handler.
    ''' </summary>
    Private Sub cmdShowAttachments_Click(sender As Object, e As EventArgs) Handles cmdShowAttachments.Click
        subShowAttachmentsInPdfFile()
    End Sub

    ''' <summary>
    ''' Opens fAttachments for the first selected item, passing the file path and the stored
    ''' password. Afterwards it saves any password the dialog ends up with back into Tag. It then
    ''' recounts the attachments with that password, writes the number into the count cell, and
    ''' checks the item if any attachments remain.
    ''' </summary>
    Private Sub subShowAttachmentsInPdfFile()
10:     On Error GoTo L0
20:     Dim strPassword As String = ""
30:     Dim lvItem As ListViewItem = Nothing

40:     lvItem = lvFiles.SelectedItems(0)

50:     Dim objAttachments As New fAttachments

60:     objAttachments.strPdfFile = lvItem.Name
70:     objAttachments.strPassword = lvItem.Tag

80:     objAttachments.ShowDialog()

90:     lvItem.Tag = objAttachments.strPassword

        ' After removing the attachment
110:    Dim intTotalAttachmentsCount As Integer = 0

120:    intTotalAttachmentsCount = mPdfMerger.GetAttachmentsCount(lvItem.Name, objAttachments.strPassword)
130:    lvItem.SubItems(1).Text = intTotalAttachmentsCount

140:    If intTotalAttachmentsCount > 0 Then
150:        lvItem.Checked = True
        End If

180:    objAttachments.Close()
190:    objAttachments = Nothing

200:    Exit Sub

' With no item selected, SelectedItems(0) fails and ends up here before any dialog opens.
L0:
210:    subGlobalErrorHandler(Err.Description, Err.Number, Erl, "frmShellOptions.subShowAttachmentsInPdfFile")

    End Sub

    ''' <summary>
    ''' One file's removal result, stored by ToPDF and read back by refreshListView.
    ''' </summary>
    Public Class cOutputInfo
        ''' <summary>
        ''' Text shown in the status column, such as "2 files removed (a.txt|b.png)".
        ''' </summary>
        Public RemovalDescription As String
        ''' <summary>
        ''' Password used for the run, which refreshListView copies back into the item's Tag.
        ''' </summary>
        Public Password As String
    End Class

    ''' <summary>
    ''' Runs on the worker thread, so ToPDF must not touch form controls directly; it reports
    ''' through ReportProgress instead.
    ''' </summary>
    Private Sub BackgroundWorker1_DoWork(sender As Object, e As System.ComponentModel.DoWorkEventArgs) Handles BackgroundWorker1.DoWork
10:     On Error GoTo L0
60:     ToPDF(BackgroundWorker1, e)

110:    Exit Sub

' Errors in ToPDF are caught there, so this handler only sees a failure in the call itself.
L0:
120:    subGlobalErrorHandler(Err.Description, Err.Number, Erl, "fOutlookAlert.BackgroundWorker1_DoWork")

    End Sub

    ''' <summary>
    ''' Path-keyed results of the last run. ToPDF fills it on the worker, and refreshListView reads
    ''' it only after RunWorkerCompleted, so the two never run at the same time.
    ''' </summary>
    Private dicListOfExtractedFile As Dictionary(Of String, cOutputInfo)
    ''' <summary>
    ''' Walks the queued files in dictionary order and checks for cancellation before each one. It
    ''' reports "n of total (name)" as progress, then calls RemoveAttachmentsFromPdfFile with the
    ''' file's password. The returned status is treated as a "|"-separated list of removed files,
    ''' and only a non-empty status produces a result entry; those files later show "No Match
    ''' Found".
    ''' </summary>
    Public Sub ToPDF(ByRef BackgroundWorker1 As System.ComponentModel.BackgroundWorker, ByRef e As System.ComponentModel.DoWorkEventArgs)
10:     On Error GoTo L0
20:     Dim objFileInfo As cFileInfo

30:     Dim strSourceFile As String = ""
        ' The password comes from the item's Tag, copied into cFileInfo by UpdateFilesQueue.
        Dim strPassword As String = ""

50:     Dim strFileName As String = ""

60:     Dim strPassedFile As String = ""

80:     Dim intTotalCount As Integer = 0
90:     Dim strFolderPathAndText As String = ""
100:    Dim strStatus As String = ""

        ' Holds the array returned by Split, so UBound gives the last index.
        Dim arrResult As Object

120:    dicListOfExtractedFile = New Dictionary(Of String, cOutputInfo)

130:    For Each objFileInfo In PDFParameters.dicFiles.Values

140:        intTotalCount += 1

160:        strStatus = ""

170:        If BackgroundWorker1.CancellationPending Then
180:            e.Cancel = True
190:            Exit For
            End If

210:        strSourceFile = objFileInfo.SourceFile
            ' Passed unchanged to the remover and stored with the result.
            strPassword = objFileInfo.Password

230:        strFileName = mFileHandling.fncGetFileName(strSourceFile)

240:        strFolderPathAndText = intTotalCount & " of " & PDFParameters.dicFiles.Count & " (" & mFileHandling.GetFileName30characters(mFileHandling.DecodeWindowFileName(strFileName)) & ")"

250:        BackgroundWorker1.ReportProgress(intTotalCount, New mFileHandling.ControlWithText(strFolderPathAndText, PDFParameters.dicFiles.Count, False))

260:        strStatus = mPdfMerger.RemoveAttachmentsFromPdfFile(strSourceFile, strPassword)

270:        If strStatus <> "" Then
280:            arrResult = Split(strStatus, "|")

300:            Dim objOutput As New cOutputInfo
                ' Example: the status "a.txt|b.png" splits into two parts, UBound is 1, and the
                ' description reads "2 files removed (a.txt|b.png)".
                objOutput.Password = strPassword
320:            objOutput.RemovalDescription = CStr(UBound(arrResult) + 1) & " files removed (" & strStatus & ")"

330:            dicListOfExtractedFile.Add(strSourceFile, objOutput)
            End If
        Next

370:    Exit Sub

' An error stops the loop; the results gathered so far are still shown by refreshListView.
L0:
380:    subGlobalErrorHandler(Err.Description, Err.Number, Erl, "FileToPDFMain.ToPDF")

    End Sub

    ''' <summary>
    ''' Asks the worker to stop (ToPDF checks this before each file) and closes the form.
    ''' </summary>
    Private Sub cmdCancel_Click(sender As Object, e As EventArgs) Handles cmdCancel.Click
        ' Cancellation is cooperative, so the file being processed at that moment still finishes.
        BackgroundWorker1.CancelAsync()
        BackgroundWorker1.Dispose()
        Me.Close()
    End Sub

    ''' <summary>
    ''' Runs on the UI thread. A report with InnerProgressBar False, as ToPDF sends, drives the main
    ''' bar, the file label and the title percentage, and hides the inner bar. Example: value 3 of 8
    ''' gives CInt(37.5) = 38 %. A report with InnerProgressBar True drives the second bar and its
    ''' label instead.
    ''' </summary>
    Private Sub BackgroundWorker1_ProgressChanged(sender As Object, e As System.ComponentModel.ProgressChangedEventArgs) Handles _
        BackgroundWorker1.ProgressChanged
10:     On Error GoTo L0
20:     If TypeOf (e.UserState) Is mFileHandling.ControlWithText Then
30:         Dim ctrlStatus As mFileHandling.ControlWithText = CType(e.UserState, mFileHandling.ControlWithText)
40:         If Not ctrlStatus.InnerProgressBar Then
50:             pb.Maximum = ctrlStatus.Maximum
60:             pb.Value = e.ProgressPercentage
70:             lblStatusParent.Text = ctrlStatus.Text
80:             lblPST.Text = "Removing attachments from PDF"
90:             pb2.Visible = False
100:            lblStatusInner.Visible = False
110:            Me.Text = "Progress Status (" & CInt(pb.Value / pb.Maximum * 100) & " %)"
            Else
130:            pb2.Maximum = ctrlStatus.Maximum
140:            pb2.Visible = True
150:            pb2.Value = e.ProgressPercentage

160:            lblStatusInner.Text = ctrlStatus.Text
170:            lblStatusInner.Visible = True
            End If

        End If

200:    Exit Sub

' An error here skips only this progress update.
L0:
210:    subGlobalErrorHandler(Err.Description, Err.Number, Erl, "fOutlookAlert.BackgroundWorker1_ProgressChanged")

    End Sub

    ''' <summary>
    ''' Brings back the main panel and hides the progress panel, then writes the run's results into
    ''' the list.
    ''' </summary>
    Private Sub BackgroundWorker1_RunWorkerCompleted(sender As Object, e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles BackgroundWorker1.RunWorkerCompleted
10:     On Error GoTo L0
20:     Me.cmdCancel.Visible = False
30:     Me.tlpMain.Visible = True
40:     Me.tlpProgress.Visible = False
50:     BackgroundWorker1.Dispose()

70:     refreshListView()

90:     Exit Sub

' An error here can leave the progress panel showing.
L0:
100:    subGlobalErrorHandler(Err.Description, Err.Number, Erl, "fOutlookAlert.BackgroundWorker1_RunWorkerCompleted")
    End Sub

    ''' <summary>
    ''' For each checked item, writes the stored removal description (on a LightGreen cell) or "No
    ''' Match Found" into the status column. It then stores a password in Tag, recounts the
    ''' attachments with it, and shows "Require Password" when the count comes back as -1. Finally
    ''' the window title is restored, replacing the progress percentage set during the run.
    ''' </summary>
    Public Sub refreshListView()
10:     On Error GoTo L0
20:     Dim lvItem As ListViewItem = Nothing
30:     Dim objGetInfo As cOutputInfo
40:     Dim strPassword As String = ""
50:     Dim intAttachmentCount As Integer = 0
60:     Dim strAttachmentCount As String = ""

70:     If lvFiles.CheckedItems.Count > 0 Then

80:         For Each lvItem In lvFiles.CheckedItems

90:             If dicListOfExtractedFile.ContainsKey(lvItem.Name) Then
100:                objGetInfo = dicListOfExtractedFile(lvItem.Name)
110:                strPassword = objGetInfo.Password

120:                lvItem.SubItems(6).Text = objGetInfo.RemovalDescription
130:                lvItem.UseItemStyleForSubItems = False
140:                lvItem.SubItems(6).BackColor = Color.LightGreen

                Else
180:                lvItem.SubItems(6).Text = "No Match Found"
                End If

210:            lvItem.Tag = strPassword
220:            intAttachmentCount = mPdfMerger.GetAttachmentsCount(lvItem.Name, strPassword)

230:            If intAttachmentCount = -1 Then
240:                strAttachmentCount = "Require Password"
                Else
260:                strAttachmentCount = intAttachmentCount
                End If

280:            lvItem.SubItems(1).Text = strAttachmentCount

            Next
        End If

310:    Me.Text = "PeldeNor PDF Attachment Remover (" & fncAppVersion() & ") " & strEdition

320:    Exit Sub

' The context name passed here is the one the error handler receives for the list refresh.
L0:
330:    subGlobalErrorHandler(Err.Description, Err.Number, Erl, "MSOffice.refreshListView")
    End Sub

    ''' <summary>
    ''' Returns early when nothing is selected, so subShowAttachmentsInPdfFile always has a selected
    ''' item to open.
    ''' </summary>
    Private Sub cmdViewAttachments_Click(sender As Object, e As EventArgs) Handles cmdViewAttachments.Click
        If lvFiles.SelectedItems.Count = 0 Then Exit Sub
        subShowAttachmentsInPdfFile()
    End Sub
End Class
