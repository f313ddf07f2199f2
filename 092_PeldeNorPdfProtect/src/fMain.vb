' Builds a queue of PDF files in the lvFiles list and hands the checked ones to a protection run.
' Files arrive by three routes: the open-file dialog through ListEmailsInLV, a chosen folder
' through AddFolder (which can recurse), or drag-and-drop through LoadDraggedFilesToListView. All
' three end in AddFileToList, which keys each row by its full path. Once IsTrialOver reports True,
' each route caps the queue at ten rows. On a run, UpdateFilesQueue turns the checked rows into
' PDFParameters.dicFiles entries with output paths, and then the progress form is shown. Column
' widths, sort column and window size are read from objUISettings on load and written back on
' closing.
Imports System.Runtime.InteropServices '// For DLL Support
Imports System.IO
Imports PeldeNor.PdfProtectHelper

''' <summary>
''' Handlers in this form share the fields below, so a drag, a load or a sort started in one handler
''' is finished or read by another.
''' </summary>
Public Class fMain

    ''' <summary>
    ''' When non-empty, SaveUISettings deletes this folder permanently on close and then resets the
    ''' field to an empty string.
    ''' </summary>
    Private strTempSubFolder As String = ""
    ''' <summary>
    ''' Header text of this column carries a "&gt; " or "&lt; " prefix, which SaveUISettings reads
    ''' to store the sort order. Each loading routine re-applies the sort through
    ''' lvwBooks_ColumnClick after adding rows.
    ''' </summary>
    Private m_SortingColumn As ColumnHeader = Nothing
    ''' <summary>
    ''' The cancel button sets this flag. ListEmailsInLV and AddFolder reset it to False on entry
    ''' and check it after every file, so a click stops only the run in progress.
    ''' </summary>
    Private blnCancelLoading As Boolean = False
    ''' <summary>
    ''' lvFiles_DragDrop sets this to the row under the drop point. lvFiles_MouseMove removes the
    ''' dragged originals only while it is not Nothing, then clears it. A drop on empty space
    ''' therefore leaves the list unchanged.
    ''' </summary>
    Dim hitItem As ListViewItem = Nothing

    ''' <summary>
    ''' Passes the files picked in the dialog to ListEmailsInLV. A cancelled dialog returns Nothing
    ''' and an empty selection exits early, so neither case reaches the loader.
    ''' </summary>
    Private Sub cmdOpen_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdAddFiles.Click
10:     On Error GoTo ErrorHandler

20:     Dim strPSTFiles() As String = Nothing
30:     Dim strFile As String = ""
40:     Dim objResponse As MsgBoxResult
50:     Dim strFilter As String = ""

70:     strFilter = " Adobe Portable (*.pdf)|*.pdf"

110:    strPSTFiles = OpenFileFromDisk(strFilter)

120:    If Not strPSTFiles Is Nothing Then
130:        If strPSTFiles.Count = 0 Then Exit Sub
140:        ListEmailsInLV(strPSTFiles)
150:    End If

160:    Exit Sub

' A runtime error in any numbered statement jumps here, and Erl() reports the numeric label of the
' failing line. That is why each statement carries a number.
ErrorHandler:
170:    mErrorHandling.subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "FileOI.cmdOpen_Click")
    End Sub

    ''' <summary>
    ''' Adds the given paths to the queue and skips non-PDFs, while the progress bar counts every
    ''' path, PDF or not. After the trial, the existing row count feeds the cap: with 8 rows queued
    ''' and 5 PDFs given, two are added, and the third shows the upgrade prompt and ends the loop.
    ''' The saved sort column is then re-applied and the label refreshed.
    ''' </summary>
    Private Sub ListEmailsInLV(ByVal strPSTFiles() As String)

10:     On Error GoTo ErrorHandler

20:     blnCancelLoading = False
30:     Dim intEmailsCount As Integer = 0
40:     Dim intFilesCount As Integer = lvFiles.Items.Count

50:     intEmailsCount = strPSTFiles.Count

60:     If intEmailsCount > 0 Then
70:         pbLoadingFolder.Maximum = intEmailsCount
80:         pbLoadingFolder.Visible = True
90:         lblLoadingFolder.Visible = True
100:        cbCancelLoading.Visible = True

110:        Dim intCurrIteration As Integer = 0

120:        For Each strPST As String In strPSTFiles
130:            If IsPdfFile(strPST) Then

140:                If IsTrialOver() And intFilesCount >= 10 Then
150:                    subNagUpgradeToPaidVersion()
160:                    Exit For
170:                End If

180:                AddFileToList(strPST)
190:                intFilesCount = intFilesCount + 1
200:            End If
210:            If blnCancelLoading Then Exit For
220:            intCurrIteration = intCurrIteration + 1
230:            pbLoadingFolder.Value = intCurrIteration
240:        Next

250:        pbLoadingFolder.Visible = False
260:        lblLoadingFolder.Visible = False
270:        cbCancelLoading.Visible = False

280:        If Not m_SortingColumn Is Nothing Then
290:            mListViewFunctions.lvwBooks_ColumnClick(lvFiles, m_SortingColumn, m_SortingColumn.Index)
300:        End If

310:        UpdateCount()
320:    End If

330:    Exit Sub

ErrorHandler:
340:    mErrorHandling.subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "FileOI.ListEmailsInLV")
    End Sub

    ''' <summary>
    ''' Hands the folder chosen in the browse dialog to AddFolder. A cancelled dialog changes
    ''' nothing.
    ''' </summary>
    Private Sub cmdAddFolders_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAddFolders.Click
10:     On Error GoTo ErrorHandler

20:     Dim strFolderPath As String = ""

30:     FBD.Description = "Choose a folder from your disk where your PDF files are located."
40:     If FBD.ShowDialog = Windows.Forms.DialogResult.OK Then
50:         strFolderPath = FBD.SelectedPath
60:         AddFolder(strFolderPath)
70:     End If
80:     Exit Sub

ErrorHandler:
90:     mErrorHandling.subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "frmShellOptions.cmdAddFolders_Click")
    End Sub

    ''' <summary>
    ''' Queues the PDFs directly inside strFolderPath. When objGlobalSettings.intIncludeSubFolders
    ''' is nonzero, it then calls itself for each subfolder. Subfolders are still visited when the
    ''' folder holds no files. They are skipped once the trial cap stops this folder. Each recursive
    ''' call starts its count from the current row total and resets blnCancelLoading, so a cancel
    ''' ends only the folder being read. The progress bar maximum covers all files in the folder,
    ''' not just PDFs.
    ''' </summary>
    Private Sub AddFolder(ByVal strFolderPath As String)

10:     On Error GoTo ErrorHandler

20:     blnCancelLoading = False

30:     Dim intEmailsCount As Integer = 0
40:     Dim blnFilesQueueFull As Boolean = False
50:     Dim strSubFolderPath As String

60:     Dim objFolder As DirectoryInfo = My.Computer.FileSystem.GetDirectoryInfo(strFolderPath)

70:     Dim blnProcess As Boolean = True

80:     intEmailsCount = objFolder.GetFiles().Count

90:     If intEmailsCount > 0 Then
100:        pbLoadingFolder.Maximum = intEmailsCount
110:        pbLoadingFolder.Visible = True
120:        lblLoadingFolder.Visible = True
130:        cbCancelLoading.Visible = True
140:        Dim intFileCount As Integer = lvFiles.Items.Count
150:        Dim intCurrIteration As Integer = 0

160:        For Each objFile As FileInfo In objFolder.GetFiles()
170:            blnProcess = True

180:            If IsPdfFile(objFile.FullName) Then

190:                If IsTrialOver() And intFileCount >= 10 Then
200:                    subNagUpgradeToPaidVersion()
210:                    blnFilesQueueFull = True
220:                    Exit For
230:                End If

240:                If IsTrialOver() Then
250:                    If Not IsPdfFile(objFile.FullName) Then
260:                        blnProcess = False
270:                    End If
280:                End If

290:                If blnProcess Then
300:                    intFileCount = intFileCount + 1
310:                    AddFileToList(objFile.FullName)
320:                End If

330:            End If

340:            If blnCancelLoading Then Exit For

350:            intCurrIteration = intCurrIteration + 1
360:            pbLoadingFolder.Value = intCurrIteration

370:        Next

380:        pbLoadingFolder.Visible = False
390:        lblLoadingFolder.Visible = False
400:        cbCancelLoading.Visible = False

410:        If Not m_SortingColumn Is Nothing Then
420:            mListViewFunctions.lvwBooks_ColumnClick(lvFiles, m_SortingColumn, m_SortingColumn.Index)
430:        End If

550:        UpdateCount()

440:    End If

460:    strSubFolderPath = ""

470:    If objGlobalSettings.intIncludeSubFolders Then
480:        If Not blnFilesQueueFull Then
490:            For Each objSubFolder As DirectoryInfo In objFolder.GetDirectories()
500:                strSubFolderPath = objSubFolder.FullName
510:                AddFolder(strSubFolderPath)
520:            Next
530:        End If
540:    End If

450:    objFolder = Nothing

560:    Exit Sub

ErrorHandler:
570:    mErrorHandling.subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "frmShellOptions.AddFolder")
    End Sub

    ''' <summary>
    ''' Rebuilds the queue label from the live row count, so call it after any add, remove or clear
    ''' to keep the label in step.
    ''' </summary>
    Private Sub UpdateCount()
10:     On Error GoTo ErrorHandler

20:     lblPSTsOpened.Text = "Files in Queue List : " & lvFiles.Items.Count

30:     Exit Sub

ErrorHandler:
40:     mErrorHandling.subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "frmShellOptions.UpdateCount")
    End Sub

    ''' <summary>
    ''' Adds one row per existing file and ignores a path that is already a key in the list, so the
    ''' same file cannot be queued twice. The row's Name and Tag both hold the full path, its text
    ''' is the file name, and its image key is the extension without the dot. Subitems are added in
    ''' the same order as the columns built in ReadUISettings: size, type, created, modified,
    ''' folder. Changing either order misaligns the columns. Under On Error Resume Next, an icon
    ''' that cannot be loaded falls back to the blank resource image. New rows start checked, so
    ''' they are queued for a run by default.
    ''' </summary>
    Private Sub AddFileToList(ByVal strFile As String)
        '** This procedure adds items to the ListView
10:     On Error GoTo ErrorHandler

20:     Dim objItem As ListViewItem = Nothing
30:     Dim objIcon As Icon
40:     Dim strExt As String = ""
50:     Dim strFileType As String = ""
60:     Dim objFile As FileInfo
80:     Dim objSubItem As ListViewItem.ListViewSubItem = Nothing

90:     If My.Computer.FileSystem.FileExists(strFile) Then

100:        If lvFiles.Items.ContainsKey(strFile) = True Then Exit Sub

110:        strExt = mFileHandling.GetExtensionNameFromFileName(strFile)
120:        strFileType = mFileHandling.GetExtensionNameWithoutDotFromFileName(strFile)

130:        If Not ilFiles.Images.ContainsKey(strExt) Then
140:            On Error Resume Next

150:            objIcon = FileAssociatedIcon.GetIconForExtension(strExt, ShellIconSize.SmallIcon)

160:            ilFiles.Images.Add(strFileType, objIcon)

170:            If Err.Number <> 0 Then
180:                ilFiles.Images.Add(strFileType, My.Resources.files.blank)
190:            End If

200:            Err.Clear()

210:        End If

220:        objFile = My.Computer.FileSystem.GetFileInfo(strFile)

230:        objItem = lvFiles.Items.Add(strFile, mFileHandling.fncGetFileName(strFile), strFileType)
240:        objItem.Tag = strFile

370:        objItem.SubItems.Add(GetFileSizeFromBytes(objFile.Length))
380:        objItem.SubItems.Add(GetFileTypeInfo(strFile))
390:        objItem.SubItems.Add(objFile.CreationTime)
400:        objItem.SubItems.Add(objFile.LastWriteTime)
410:        objItem.SubItems.Add(mFileHandling.fncGetFolderPath(strFile))

420:        objItem.Checked = True

430:    End If

440:    Exit Sub

ErrorHandler:
450:    mErrorHandling.subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "frmShellOptions.AddFileToList")
    End Sub

    ''' <summary>
    ''' Turns a count into list text. A positive count becomes its digits (3 gives "3"), and zero or
    ''' a negative count gives an empty string.
    ''' </summary>
    Private Function GetAttachmentsInfoListView(ByVal intAttachmentsCount As Integer) As String
10:     On Error GoTo ErrorHandler

20:     Dim strInfo As String = ""

30:     If intAttachmentsCount > 0 Then
40:         strInfo = intAttachmentsCount
50:     End If

60:     Return strInfo

ErrorHandler:
80:     mErrorHandling.subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "FileOI.GetAttachmentsInfoListView")
    End Function

    ''' <summary>
    ''' Shows the multi-select dialog in the last folder used, if that folder still exists. After
    ''' OK, it stores the first file's folder in objUISettings and saves it at once, so the next
    ''' dialog opens there. It returns the chosen paths, or Nothing when the dialog is cancelled.
    ''' </summary>
    Public Function OpenFileFromDisk(ByVal strFilter As String) As String()
10:     On Error GoTo ErrorHandler

20:     Dim strFiles() As String = Nothing

30:     If My.Computer.FileSystem.DirectoryExists(objUISettings.strPSTFolder) Then
40:         OpenFileDialog1.InitialDirectory = objUISettings.strPSTFolder
50:     End If

60:     OpenFileDialog1.Filter = strFilter
70:     OpenFileDialog1.FileName = ""

80:     If OpenFileDialog1.ShowDialog = Windows.Forms.DialogResult.OK Then
90:         strFiles = OpenFileDialog1.FileNames
100:        Dim strFirstFile As String = ""
110:        If strFiles.Count > 0 Then
120:            strFirstFile = strFiles(0)
130:            If My.Computer.FileSystem.FileExists(strFirstFile) Then
140:                objUISettings.strPSTFolder = fncGetFolderPath(strFirstFile)

150:                objUISettings.SaveUICommon()
160:            End If
170:        End If
180:    End If
190:    Return strFiles

ErrorHandler:
210:    mErrorHandling.subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "FileOI.OpenFileFromDisk")
    End Function

    ''' <summary>
    ''' Runs ReadUISettings first, which builds the columns, and only then looks up the saved sort
    ''' column by name. The header prefix is written opposite to the stored order: a saved "&gt;"
    ''' turns "Size" into "&lt; Size", and a saved "&lt;" gives "&gt; Size". If a sort column is
    ''' already set, its existing arrow is swapped the same way.
    ''' </summary>
    Private Sub fMain_Load(sender As Object, e As EventArgs) Handles MyBase.Load

10:     On Error GoTo ErrorHandler

20:     ReadUISettings()

40:     If m_SortingColumn Is Nothing Then

50:         If lvFiles.Columns.ContainsKey(objUISettings.SortingColumnName) Then
60:             m_SortingColumn = lvFiles.Columns.Item(objUISettings.SortingColumnName)
70:             If Not m_SortingColumn Is Nothing Then
80:                 Dim sortingOrder As String = ""

90:                 If Trim(objUISettings.SortingColumnOrder) = ">" Then
100:                    sortingOrder = "< "
110:                ElseIf Trim(objUISettings.SortingColumnOrder) = "<" Then
120:                    sortingOrder = "> "
130:                End If

140:                m_SortingColumn.Text = sortingOrder & m_SortingColumn.Text
150:            End If
160:        End If
170:    Else
180:        If m_SortingColumn.Text.StartsWith("> ") Then
190:            m_SortingColumn.Text = Replace(m_SortingColumn.Text, "> ", "< ")
200:        ElseIf m_SortingColumn.Text.StartsWith("< ") Then
210:            m_SortingColumn.Text = Replace(m_SortingColumn.Text, "< ", "> ")
220:        End If
230:    End If

240:    Exit Sub

ErrorHandler:
250:    mErrorHandling.subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "FileOI.fMain_Load")
    End Sub

    ''' <summary>
    ''' Saves layout and removes the temporary folder before the form closes.
    ''' </summary>
    Private Sub fMain_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        SaveUISettings()
    End Sub

    ''' <summary>
    ''' Creates a fresh objUISettings and loads it. It then sets the edition text and title and
    ''' builds the six columns with their saved widths. A saved width of 0 means nothing was stored,
    ''' so a default is used: File Name gets 200, Created 150, Size 100. The order of the
    ''' Columns.Add calls fixes the order the subitems in AddFileToList must follow.
    ''' </summary>
    Private Sub ReadUISettings()
10:     On Error GoTo ErrorHandler

20:     objUISettings = New cUISettings

30:     objUISettings.ReadUICommon()

40:     Dim strVersion As String = ""

50:     If mLicense.blnRegistered Then
60:         strVersion = "REGISTERED EDITION"
70:     Else
80:         strVersion = "FREE EDITION"
90:     End If

100:    lblVersion.Text = strVersion
110:    Me.Text = "PeldeNor PDF Protect" & " (" & mFunctions.fncAppVersion() & ")" & " " & strVersion

120:    Dim intWidth As Integer = objUISettings.Col_File
130:    Dim intType As Integer = objUISettings.Col_Type
140:    Dim intReceived As Integer = objUISettings.Col_Created
150:    Dim intModified As Integer = objUISettings.Col_Modified
160:    Dim intSize As Integer = objUISettings.Col_Size
170:    Dim intFolder As Integer = objUISettings.Col_Folder

190:    If intWidth = 0 Then intWidth = 200
200:    If intReceived = 0 Then intReceived = 150
210:    If intModified = 0 Then intModified = 150
220:    If intFolder = 0 Then intFolder = 200
230:    If intSize = 0 Then intSize = 100
250:    If intType = 0 Then intType = 100

260:    With lvFiles
270:        .Columns.Add("Col_File", "File Name", intWidth).Tag = "Col_File"
310:        .Columns.Add("Col_Size", "Size", intSize).Tag = "Col_Size"
280:        .Columns.Add("Col_Type", "Type", intType).Tag = "Col_Type"
            ' The Created column's width is read from Col_Created into intReceived and saved back
            ' from the same key.
            .Columns.Add("Col_Created", "Created", intReceived).Tag = "Col_Created"
290:        .Columns.Add("Col_Modified", "Modified", intModified).Tag = "Col_Modified"
300:        .Columns.Add("Col_Folder", "Folder", intFolder).Tag = "Col_Folder"
340:    End With

        ' Saved sizes are raised to at least 800 by 500, so a stored 640 by 480 opens as 800 by
        ' 500. A saved minimized state opens as Normal, and in that case the stored size is not
        ' applied.
        Dim intWidth1 As Integer
        Dim intHeight1 As Integer

350:    intWidth1 = objUISettings.Form_Width
360:    intHeight1 = objUISettings.Form_Height

370:    If intWidth1 < 800 Then intWidth1 = 800
380:    If intHeight1 < 500 Then intHeight1 = 500

390:    Me.WindowState = objUISettings.WindowState

400:    If Me.WindowState = FormWindowState.Minimized Then
410:        Me.WindowState = FormWindowState.Normal
420:    Else
430:        Me.Width = intWidth1
440:        Me.Height = intHeight1
450:    End If

530:    If Not m_SortingColumn Is Nothing Then
540:        mListViewFunctions.lvwBooks_ColumnClick(lvFiles, m_SortingColumn, m_SortingColumn.Index)
550:    End If

570:    Exit Sub

ErrorHandler:
580:    mErrorHandling.subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "FileOI.ReadUISettings")
    End Sub

    ''' <summary>
    ''' Deletes the temporary folder if one is set, ignoring any error from the delete. It then
    ''' stores every column width by key and records the sort column's name and its arrow prefix.
    ''' The window state is saved unless minimized. Width and height are saved only in the Normal
    ''' state, so a maximized window does not overwrite the restored size.
    ''' </summary>
    Private Sub SaveUISettings()
10:     On Error GoTo ErrorHandler

20:     If strTempSubFolder <> "" Then
30:         If My.Computer.FileSystem.DirectoryExists(strTempSubFolder) Then
40:             On Error Resume Next
50:             My.Computer.FileSystem.DeleteDirectory(strTempSubFolder, FileIO.UIOption.OnlyErrorDialogs, FileIO.RecycleOption.DeletePermanently)

60:             Err.Clear()
70:         End If
80:         strTempSubFolder = ""
90:     End If

100:    objUISettings.Col_File = lvFiles.Columns.Item("Col_File").Width
110:    objUISettings.Col_Type = lvFiles.Columns.Item("Col_Type").Width
120:    objUISettings.Col_Created = lvFiles.Columns.Item("Col_Created").Width
130:    objUISettings.Col_Modified = lvFiles.Columns.Item("Col_Modified").Width
140:    objUISettings.Col_Size = lvFiles.Columns.Item("Col_Size").Width
170:    objUISettings.Col_Folder = lvFiles.Columns.Item("Col_Folder").Width

180:    If Not m_SortingColumn Is Nothing Then
190:        objUISettings.SortingColumnName = m_SortingColumn.Name

200:        If m_SortingColumn.Text.StartsWith("> ") Then
210:            objUISettings.SortingColumnOrder = "> "
220:        ElseIf m_SortingColumn.Text.StartsWith("< ") Then
230:            objUISettings.SortingColumnOrder = "< "
240:        End If

250:    End If

260:    If Me.WindowState <> FormWindowState.Minimized Then
270:        objUISettings.WindowState = Me.WindowState

280:    End If

290:    If Me.WindowState = FormWindowState.Normal Then
300:        objUISettings.Form_Width = Me.Width
310:        objUISettings.Form_Height = Me.Height
320:    End If

390:    objUISettings.SaveUICommon()

400:    Exit Sub

ErrorHandler:
410:    mErrorHandling.subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "frmShellOptions.SaveUISettings")
    End Sub

    ''' <summary>
    ''' Sets every row's check mark to match this checkbox. Only checked rows reach
    ''' UpdateFilesQueue.
    ''' </summary>
    Private Sub lblFolderName_CheckedChanged(sender As Object, e As EventArgs) Handles lblFolderName.CheckedChanged
10:     On Error GoTo ErrorHandler

20:     For Each objItem As ListViewItem In lvFiles.Items
30:         objItem.Checked = lblFolderName.Checked
40:     Next

50:     Exit Sub

ErrorHandler:
60:     mErrorHandling.subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "MSOffice.lblFolderName_CheckedChanged")
    End Sub

    ''' <summary>
    ''' Runs only when at least one row is checked and the save dialog returns OK. UpdateFilesQueue
    ''' must fill PDFParameters.dicFiles before the progress form is shown modally, so the queue is
    ''' complete when it opens.
    ''' </summary>
    Private Sub subReprocessPDFs()

10:     On Error GoTo ErrorHandler

20:     If lvFiles.CheckedItems.Count > 0 Then
30:         Dim frmFilesSave As New fSaveFilesAsPdf

40:         If frmFilesSave.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
60:             UpdateFilesQueue()

110:            frmOutlookAlert = New fProgress
120:            frmOutlookAlert.ShowDialog(Me)

130:        End If
140:    End If

150:    Exit Sub

ErrorHandler:
160:    mErrorHandling.subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "MSOffice.subReprocessPDFs")
    End Sub

    ''' <summary>
    ''' Clears PDFParameters.dicFiles and adds one cFileInfo per checked row, keyed by source path.
    ''' A path already present is skipped. The output file is the source's base name plus ".pdf.tmp"
    ''' in the folder chosen by intOutputChoice, so a.pdf becomes a.pdf.tmp there. Choice 1 first
    ''' copies the source to "&lt;name&gt;-backup.pdf" beside it. Choice 2 copies the source into
    ''' the destination folder under the .tmp name before it is queued.
    ''' </summary>
    Private Sub UpdateFilesQueue()

10:     On Error GoTo ErrorHandler

20:     Dim objItem As ListViewItem = Nothing
30:     Dim strFileName As String = ""
40:     Dim objFileInfo As mGlobal.cFileInfo
50:     Dim strOutputFile As String = ""
60:     Dim strOutputPath As String = ""
70:     Dim strBackupFilePath As String = ""

80:     PDFParameters.dicFiles.Clear()

90:     For Each objItem In lvFiles.CheckedItems
100:        objFileInfo = New mGlobal.cFileInfo

110:        strFileName = objItem.Name

120:        Select Case objGlobalSettings.intOutputChoice
                ' Choices 0 and 1 write the output next to the source file. Only choice 1 also
                ' keeps a backup copy.
                Case 0
130:                strOutputPath = mFileHandling.fncGetFolderPath(strFileName)
140:            Case 1
150:                strOutputPath = mFileHandling.fncGetFolderPath(strFileName)

160:                strBackupFilePath = mFileHandling.fncClearEndSlash(strOutputPath) & "\" & mFileHandling.GetFileNameWithoutExtension(strFileName) & "-backup.pdf"

170:                mFileHandling.SafeFileCopy(strFileName, strBackupFilePath)

180:            Case 2
190:                strOutputPath = objGlobalSettings.FolderDestinationFolder

200:        End Select

210:        strOutputFile = mFileHandling.fncClearEndSlash(strOutputPath) & "\" & mFileHandling.GetFileNameWithoutExtension(strFileName) & ".pdf.tmp"

220:        If objGlobalSettings.intOutputChoice = 2 Then
230:            mFileHandling.SafeFileCopy(strFileName, strOutputFile)
240:        End If

250:        If strFileName = "" Then strFileName = objItem.Tag
260:        objFileInfo.SourceFile = strFileName
270:        objFileInfo.OutputFile = strOutputFile

280:        If Not PDFParameters.dicFiles.ContainsKey(strFileName) Then
290:            PDFParameters.dicFiles.Add(strFileName, objFileInfo)
300:        End If

310:    Next

320:    Exit Sub

ErrorHandler:
330:    mErrorHandling.subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "frmShellOptions.UpdateFilesQueue")
    End Sub

    ''' <summary>
    ''' Sorts by the clicked column through the shared list helper, passing the current sort column
    ''' along.
    ''' </summary>
    Private Sub lvEmails_ColumnClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles lvFiles.ColumnClick
10:     On Error GoTo ErrorHandler

20:     mListViewFunctions.lvwBooks_ColumnClick(lvFiles, m_SortingColumn, e.Column)

30:     Exit Sub

ErrorHandler:
40:     mErrorHandling.subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "MSOffice.lvEmails_ColumnClick")
    End Sub

    ''' <summary>
    ''' The loading loops poll the flag this button sets, between files.
    ''' </summary>
    Private Sub cbCancelLoading_ButtonClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbCancelLoading.ButtonClick
        blnCancelLoading = True
    End Sub

    ''' <summary>
    ''' Shows the about box modally and releases it after it closes.
    ''' </summary>
    Private Sub AboutToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AboutToolStripMenuItem.Click
        Dim frmH As New frmAbout

        frmH.ShowDialog()
        frmH = Nothing

    End Sub

    Private Sub ProductWebsiteToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ProductWebsiteToolStripMenuItem.Click
        ProductUrl()
    End Sub

    Private Sub FAQsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FAQsToolStripMenuItem.Click
        KnowledgeBaseUrl()
    End Sub

    Private Sub CheckSupportValidityToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckSupportValidityToolStripMenuItem.Click
        subCheckSupportSubscription()
    End Sub

    ''' <summary>
    ''' After the modal license dialog closes, it re-reads the global settings and rebuilds the
    ''' edition label and title. A registration made in the dialog therefore shows at once. Errors
    ''' from closing the dialog are ignored.
    ''' </summary>
    Private Sub LicenseInformationToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LicenseInformationToolStripMenuItem.Click
10:     On Error GoTo ErrorHandler

20:     Dim frmAbout As New fLicense

30:     frmAbout.ShowDialog()
40:     On Error Resume Next
50:     frmAbout.Close()
60:     frmAbout = Nothing

70:     Err.Clear()
80:     Dim strVersion As String = ""

90:     objGlobalSettings.ReadSettings()

100:    If mLicense.blnRegistered Then
110:        strVersion = "REGISTERED EDITION"
120:    Else
130:        strVersion = "FREE EDITION"
140:    End If

150:    lblVersion.Text = strVersion
160:    Me.Text = "PeldeNor PDF Protect" & " (" & mFunctions.fncAppVersion() & ")" & " " & strVersion

170:    Exit Sub

ErrorHandler:
180:    mErrorHandling.subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "frmShellOptions.cmdAbout_Click")
    End Sub

    Private Sub HelpManualToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles HelpManualToolStripMenuItem.Click
        OpenHelpPDFFile()
    End Sub

    ''' <summary>
    ''' Ctrl+A selects every row, Ctrl+Z clears the selection, and Delete removes the selected rows
    ''' through RemoveFiles.
    ''' </summary>
    Private Sub lvEmails_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles lvFiles.KeyDown
10:     On Error GoTo ErrorHandler

20:     If e.KeyCode = Keys.A And e.Control Then
30:         If lvFiles.Items.Count > 0 Then
40:             For Each objItem As ListViewItem In lvFiles.Items
50:                 objItem.Selected = True
60:             Next
70:         End If
80:     ElseIf e.KeyCode = Keys.Z And e.Control Then
90:         If lvFiles.Items.Count > 0 Then
100:            For Each objItem As ListViewItem In lvFiles.Items
110:                objItem.Selected = False
120:            Next
130:        End If
160:    ElseIf e.KeyCode = Keys.Delete Then
170:        RemoveFiles()

260:    End If

270:    Exit Sub

ErrorHandler:
280:    mErrorHandling.subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "lvEmails_KeyDown")
    End Sub

    ''' <summary>
    ''' With one selected row, that row is removed directly. With several, their keys are collected
    ''' first and then each selected row is removed. Either way, the count label is refreshed
    ''' afterwards.
    ''' </summary>
    Private Sub RemoveFiles()
        '*** Removes the selected rows from the queue list

10:     On Error GoTo ErrorHandler

20:     If lvFiles.SelectedItems.Count > 0 Then
30:         Dim objItem As ListViewItem = Nothing
40:         Dim strFileName As String = ""

50:         If lvFiles.SelectedItems.Count = 1 Then
                objItem = lvFiles.SelectedItems.Item(0)

                objItem.Remove()

60:         Else

70:             Dim lstFiles As List(Of String) = New List(Of String)

80:             For Each objItem In lvFiles.SelectedItems
90:                 strFileName = objItem.Name
100:                lstFiles.Add(strFileName)
110:            Next

120:            If lstFiles.Count > 0 Then
130:                For Each objItem In lvFiles.SelectedItems
                        objItem.Remove()
140:                Next
150:            End If

160:        End If

170:        UpdateCount()

180:    End If

190:    Exit Sub

ErrorHandler:
200:    mErrorHandling.subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "RemoveMsgFiles")
    End Sub

    ''' <summary>
    ''' This button starts the run for the checked rows.
    ''' </summary>
    Private Sub cmdCombineToOnePdf_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdCombineToOnePdf.Click
        subReprocessPDFs()
    End Sub

    ''' <summary>
    ''' Files dragged from outside the list are accepted as a copy. Rows dragged within the list
    ''' default to a move.
    ''' </summary>
    Private Sub lvFiles_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles lvFiles.DragEnter
10:     On Error GoTo ErrorHandler

20:     If e.Data.GetDataPresent(DataFormats.FileDrop) Then
            ' Allow files to be copied from the Windows Explorer/desktop
30:         e.Effect = DragDropEffects.Copy
40:     ElseIf e.Data.GetDataPresent(GetType(ListView.SelectedListViewItemCollection)) Then
50:         If (e.KeyState And 8) = 8 Then
                ' Copy the item rather than Move if ctrl is depressed
60:             e.Effect = DragDropEffects.Copy
70:         Else
                ' The default is to move the selected item
80:             e.Effect = DragDropEffects.Move
90:         End If
100:    End If

110:    Exit Sub

ErrorHandler:
120:    mErrorHandling.subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "frmShellOptions.lvFiles_DragEnter")
    End Sub

    ''' <summary>
    ''' A file drop is sent to LoadDraggedFilesToListView. A drag of rows within the list has no
    ''' FileDrop data, so files is Nothing and reading its Count raises an error. ErrorHandler
    ''' clears that error and resumes at ReorderItems.
    ''' </summary>
    Private Sub lvFiles_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles lvFiles.DragDrop
10:     On Error GoTo ErrorHandler

20:     Dim list As ListView = DirectCast(sender, ListView)
30:     Dim p As Point = list.PointToClient(Cursor.Position)
40:     Dim info As ListViewHitTestInfo = list.HitTest(p)
50:     hitItem = Nothing

70:     Dim items As ListView.SelectedListViewItemCollection = DirectCast(e.Data.GetData(GetType(ListView.SelectedListViewItemCollection)), ListView.SelectedListViewItemCollection)

80:     Dim files() As String = Nothing
90:     files = CType(e.Data.GetData(DataFormats.FileDrop), String())

100:    If files.Count > 0 Then
110:        If files.Count > 0 Then
120:            LoadDraggedFilesToListView(files)
130:        End If
140:    Else

' From here on, errors go to ErrorHandler0, so a failure while reordering is reported instead of
' looping back here. The sorter is removed so the inserted rows keep their drop position. Each
' dragged row is cloned, keeps its key, and is inserted at hitItem's current index. Because
' hitItem shifts down with each insert, dragging A and B onto C at index 5 yields A, B, C. The
' originals are removed later in lvFiles_MouseMove.
ReorderItems:
150:        On Error GoTo ErrorHandler0

160:        lvFiles.ListViewItemSorter = Nothing

170:        Dim newItem As ListViewItem = Nothing
180:        Dim key As String

190:        If Not info Is Nothing Then
200:            hitItem = info.Item
210:        End If

220:        If Not hitItem Is Nothing Then
230:            For Each item As ListViewItem In items
240:                key = item.Name

250:                newItem = list.Items.Insert(hitItem.Index, item.Clone())
260:                newItem.Name = key
270:            Next

280:        End If

290:    End If

300:    Exit Sub

' Reports errors raised while reordering rows.
ErrorHandler0:
310:    mErrorHandling.subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "frmShellOptions.lvFiles_DragDrop")
320:    Exit Sub

' Reached when the drop is not a file list. Clearing the error and jumping to ReorderItems treats
' the drop as a row move.
ErrorHandler:
330:    Err.Clear()
340:    GoTo ReorderItems
    End Sub

    ''' <summary>
    ''' Handles dropped paths. A folder contributes only the PDFs directly inside it, with no
    ''' subfolders. A file is added if it is a PDF. The trial cap of ten rows uses the row count
    ''' from before the drop and applies across all dropped items. Hitting it inside a folder only
    ''' ends that folder's loop, while hitting it on a plain file ends the whole drop.
    ''' </summary>
    Private Sub LoadDraggedFilesToListView(ByVal files() As String)

10:     On Error GoTo ErrorHandler

20:     Dim strFile As String = ""
30:     Dim objFolder As DirectoryInfo = Nothing
50:     Dim blnProcess As Boolean = True
60:     Dim intFilesCount As Integer = lvFiles.Items.Count

70:     For Each strFile In files

80:         If My.Computer.FileSystem.DirectoryExists(strFile) Then

90:             objFolder = My.Computer.FileSystem.GetDirectoryInfo(strFile)

100:            If Not objFolder Is Nothing Then

110:                For Each objFile As FileInfo In objFolder.GetFiles()

120:                    blnProcess = True

130:                    If IsPdfFile(objFile.FullName) Then

140:                        If IsTrialOver() And intFilesCount >= 10 Then
150:                            subNagUpgradeToPaidVersion()
160:                            Exit For
170:                        End If

180:                        If IsTrialOver() Then
190:                            If Not IsPdfFile(objFile.FullName) Then
200:                                blnProcess = False
210:                            End If
220:                        End If

230:                        If blnProcess Then
240:                            intFilesCount = intFilesCount + 1
250:                            AddFileToList(objFile.FullName)
260:                        End If

270:                    End If

290:                Next

300:            End If

310:            objFolder = Nothing

320:        Else

330:            blnProcess = True

340:            If IsPdfFile(strFile) Then

350:                If IsTrialOver() And intFilesCount >= 10 Then
360:                    subNagUpgradeToPaidVersion()
370:                    Exit For
380:                End If

390:                If IsTrialOver() Then

400:                    If Not IsPdfFile(strFile) Then
410:                        blnProcess = False
420:                    End If

430:                End If

440:                If blnProcess Then
450:                    intFilesCount = intFilesCount + 1
460:                    AddFileToList(strFile)
470:                End If

480:            End If

490:        End If

500:    Next

        ' One refresh after the whole drop keeps the label in step with all the rows added.
        UpdateCount()

510:    Exit Sub

ErrorHandler:
520:    mErrorHandling.subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "frmShellOptions.LoadDraggedFilesToListView")
    End Sub

    Private Sub cmdUp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        subMoveUp()
    End Sub

    ''' <summary>
    ''' Swaps the single selected row with the one above it. For a selection at index 3, index 2
    ''' receives a clone of row 3, and index 3 receives a clone of the old row 2. The Names captured
    ''' beforehand are then reassigned, so each row keeps its path key. Focus and selection follow
    ''' the moved row to index 2.
    ''' </summary>
    Private Sub subMoveUp()
10:     On Error GoTo ErrorHandler

20:     If lvFiles.SelectedIndices.Count = 0 Then
30:         Exit Sub
40:     End If

        ' Moving is defined for exactly one row. No selection, several selected rows, or a first
        ' row that cannot go higher all leave the list unchanged.
        If lvFiles.SelectedIndices.Count > 1 Then
50:         Exit Sub
60:     End If

70:     Dim intSelectedIndex As Integer = lvFiles.SelectedIndices(0)

80:     If intSelectedIndex = 0 Then
90:         Exit Sub
100:    End If

110:    Dim item1 As ListViewItem
120:    Dim strKey1 As String
130:    Dim strKey2 As String

140:    item1 = lvFiles.Items.Item(intSelectedIndex - 1)
150:    strKey1 = item1.Name
160:    strKey2 = lvFiles.Items.Item(intSelectedIndex).Name

170:    lvFiles.Items(intSelectedIndex - 1) = lvFiles.Items(intSelectedIndex).Clone
180:    lvFiles.Items(intSelectedIndex) = item1.Clone

190:    lvFiles.Items.Item(intSelectedIndex - 1).Name = strKey2
200:    lvFiles.Items.Item(intSelectedIndex).Name = strKey1

210:    lvFiles.Items.Item(intSelectedIndex - 1).Focused = True
220:    lvFiles.Items.Item(intSelectedIndex - 1).Selected = True

230:    lvFiles.Select()

250:    Exit Sub

ErrorHandler:
260:    mErrorHandling.subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "frmShellOptions.cbUp_Click")
    End Sub

    Private Sub cmdDown_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        subMoveDown()
    End Sub

    ''' <summary>
    ''' Mirrors subMoveUp toward the end of the list. The selected row and the one below trade
    ''' places as clones, their path keys are restored, and the selection follows the moved row.
    ''' </summary>
    Private Sub subMoveDown()
10:     On Error GoTo ErrorHandler

20:     If lvFiles.SelectedIndices.Count = 0 Then
30:         Exit Sub
40:     End If

        ' Exits for zero or several selected rows, and when the last row is selected.
        If lvFiles.SelectedIndices.Count > 1 Then
50:         Exit Sub
60:     End If

70:     Dim intSelectedIndex As Integer = lvFiles.SelectedIndices(0)

80:     If intSelectedIndex = lvFiles.Items.Count - 1 Then
90:         Exit Sub
100:    End If

110:    Dim item1 As ListViewItem
120:    Dim strKey1 As String
130:    Dim strKey2 As String

140:    item1 = lvFiles.Items.Item(intSelectedIndex + 1)
150:    strKey1 = item1.Name
160:    strKey2 = lvFiles.Items.Item(intSelectedIndex).Name

170:    lvFiles.Items(intSelectedIndex + 1) = lvFiles.Items(intSelectedIndex).Clone
180:    lvFiles.Items(intSelectedIndex) = item1.Clone

190:    lvFiles.Items.Item(intSelectedIndex + 1).Name = strKey2
200:    lvFiles.Items.Item(intSelectedIndex).Name = strKey1

210:    lvFiles.Items.Item(intSelectedIndex + 1).Focused = True
220:    lvFiles.Items.Item(intSelectedIndex + 1).Selected = True

230:    lvFiles.Select()

240:    Exit Sub

ErrorHandler:
250:    mErrorHandling.subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "frmShellOptions.cbDown_Click")
    End Sub

    Private Sub cmdDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDelete.Click
        RemoveFiles()
    End Sub

    ''' <summary>
    ''' Dragging with the left button starts a drag of the selected rows. If the drop ended as a
    ''' move and lvFiles_DragDrop recorded a target row, the clones are already inserted. The
    ''' original rows are then removed here.
    ''' </summary>
    Private Sub lvFiles_MouseMove(ByVal sender As Object, ByVal e As MouseEventArgs) Handles lvFiles.MouseMove
10:     On Error GoTo ErrorHandler

20:     If e.Button = MouseButtons.Left Then
30:         Dim sourceLV As ListView = DirectCast(sender, ListView)
40:         If sourceLV.DoDragDrop(sourceLV.SelectedItems, DragDropEffects.Copy Or DragDropEffects.Move) = DragDropEffects.Move Then
50:             If Not hitItem Is Nothing Then
60:                 For Each item As ListViewItem In sourceLV.SelectedItems
70:                     sourceLV.Items.Remove(item)
80:                 Next
                    ' Clearing the target keeps a later drag from deleting rows when its drop
                    ' missed every row.
                    hitItem = Nothing
90:             End If

100:        End If
110:    End If

120:    Exit Sub

ErrorHandler:
130:    mErrorHandling.subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "frmShellOptions.lvFiles_MouseMove")
    End Sub

    ''' <summary>
    ''' Empties the queue and refreshes the count label.
    ''' </summary>
    Private Sub cmdClearList_Click(sender As Object, e As EventArgs) Handles cmdClearList.Click
        lvFiles.Items.Clear()
        UpdateCount()
    End Sub
End Class
