' Main window of a PDF to PDF/A converter: it builds a queue of PDF files in lvFiles and then
' hands that queue to a conversion progress dialog. Files come from an open-file dialog, a folder
' picker or drag and drop, and every path ends in AddFileToList, which builds one row keyed by the
' file's full path. Loads are batched, shown with a progress bar and stopped by the
' blnCancelLoading flag. mSettings.objUISettings holds the remembered source and destination
' folders, column widths, sort column and window geometry. ReadUISettings must create the columns
' on load before the saved sort column is looked up, and SaveUISettings writes everything back
' when the form closes.
Option Strict On
Option Explicit On
Option Infer Off

Partial Public Class fMain
	''' <summary>
	''' Header of the column the list is sorted by. It is restored in fMain_Load, saved in
	''' SaveUISettings and reused after each batch of rows is added; its direction is carried as a
	''' "&gt; " or "&lt; " prefix in the header text.
	''' </summary>
	Private m_SortingColumn As ColumnHeader = Nothing
	''' <summary>
	''' Reset to False at the start of every load and set by the cancel button; the load loops check
	''' it after each file and stop adding further files.
	''' </summary>
	Private blnCancelLoading As Boolean = False
	Private hitItem As ListViewItem = Nothing
	''' <summary>
	''' Adds files chosen in an open-file dialog. Nothing happens when the dialog is cancelled
	''' (Nothing is returned) or when it returns an empty array.
	''' </summary>
	Private Sub cmdOpen_Click(sender As Object, e As System.EventArgs) Handles cmdAddFiles.Click
10:		On Error GoTo L0:
20:		Dim strPSTFiles() As String = Nothing
30:		Dim strFilePath As String = ""
40:		Dim strExt As String
50:		Dim strFilter As String = ""

70:		strFilter = "Adobe Portable (*.pdf)|*.pdf"

110:		strPSTFiles = OpenFileFromDisk(strFilter)

120:		If Not strPSTFiles Is Nothing Then
130:			If strPSTFiles.Count() = 0 Then Exit Sub

			'we want to show the filse in the list
140:			ListEmailsInLV(strPSTFiles)

150:			lblFolderName.Text = "List of PDF files to be converted to PDF/A Documents (" & lvFiles.Items.Count & ")"
160:
		End If

170:		Exit Sub
' Reached only through On Error GoTo. Erl reports the numeric label of the failing line, which is
' why statements carry number labels, and subGlobalErrorHandler receives it along with the error
' text, number and a context name.
L0:
180:		subGlobalErrorHandler(Err.Description, Err.Number, Erl, "FileOI.cmdOpen_Click")
	End Sub
	''' <summary>
	''' Builds rows for the given paths, adds them in one AddRange call and re-runs the remembered
	''' sort. The progress bar advances once per path, whether or not a row was built, so it reaches
	''' its Maximum (the path count) unless loading is cancelled.
	''' </summary>
	Private Sub ListEmailsInLV(ByVal strPSTFiles() As String)
10:		On Error GoTo L0:
20:		blnCancelLoading = False
30:		Dim intCount As Integer = 0
40:		Dim intTotalRecords As Integer = lvFiles.Items.Count

50:		intCount = strPSTFiles.Count()
60:		If intCount > 0 Then
70:			pbLoadingFolder.Maximum = intCount
80:			pbLoadingFolder.Visible = True

90:			lblLoadingFolder.Visible = True
100:			cbCancelLoading.Visible = True

110:			Dim i As Integer = 0
120:			Dim lst As ListViewItem = Nothing
130:			Dim lstItems As New List(Of ListViewItem)

140:			For Each strDataFile As String In strPSTFiles
150:				lst = AddFileToList(strDataFile)

160:				If lst IsNot Nothing Then
170:					lstItems.Add(lst)

180:					intTotalRecords += 1
190:
				End If

200:				If blnCancelLoading = True Then Exit For

210:				i += 1
220:				pbLoadingFolder.Value = i
230:
			Next

240:			If lstItems.Count > 0 Then
250:				lvFiles.Items.AddRange(lstItems.ToArray())

260:				lstItems.Clear()
270:				lstItems = Nothing
280:
			End If

290:			pbLoadingFolder.Visible = False

300:			lblLoadingFolder.Visible = False
310:			cbCancelLoading.Visible = False

320:			If Not m_SortingColumn Is Nothing Then
330:				lvwBooks_ColumnClick(lvFiles, m_SortingColumn, m_SortingColumn.Index)
340:
			End If

350:			UpdateCount()
360:
		End If

370:		Exit Sub
' On an error the progress controls keep whatever visibility they had when the error happened.
L0:
380:		subGlobalErrorHandler(Err.Description, Err.Number, Erl, "FileOI.ListEmailsInLV")

	End Sub
	''' <summary>
	''' Lets the user pick a folder, starting in the last source folder if it still exists. The
	''' choice is saved as the new source folder before its PDFs are loaded.
	''' </summary>
	Private Sub cmdAddFolders_Click(sender As Object, e As System.EventArgs) Handles cmdAddFolders.Click
10:		On Error GoTo L0:

20:		Dim strSepFolder As String = ""

30:		If My.Computer.FileSystem.DirectoryExists(mSettings.objUISettings.FolderSourceFolder) Then
40:			FBD.SelectedPath = mSettings.objUISettings.FolderSourceFolder
50:
		End If

60:		FBD.ShowNewFolderButton = False
70:		FBD.Description = "Choose a folder from your disk where your PDF files are located."
80:		If FBD.ShowDialog() = Windows.Forms.DialogResult.OK Then
90:			strSepFolder = FBD.SelectedPath

100:			mSettings.objUISettings.FolderSourceFolder = strSepFolder
110:			mSettings.objUISettings.SaveUICommon()

120:			AddFolder(strSepFolder)
130:
		End If

140:		Exit Sub
' Cancelling the folder dialog leaves the settings and the list unchanged.
L0:
150:		subGlobalErrorHandler(Err.Description, Err.Number, Erl, "frmShellOptions.cmdAddFolders_Click")

	End Sub
	''' <summary>
	''' Loads the *.pdf files found directly in the folder; Directory.GetFiles with a pattern does
	''' not search subfolders. Unlike ListEmailsInLV, the progress bar advances only for files that
	''' produced a row. For example, with 10 files of which 3 are already queued, the bar stops at 7
	''' of 10. An empty folder changes nothing, not even the counters.
	''' </summary>
	Private Sub AddFolder(ByVal strFolderPath As String)
10:		On Error GoTo L0:
20:		blnCancelLoading = False
30:		Dim intCount As Integer = 0

40:		Dim blnIsPstFiles As Boolean = False
50:		Dim strPSTFiles() As String = System.IO.Directory.GetFiles(strFolderPath, "*.pdf")
60:		intCount = strPSTFiles.Length()

70:		If intCount > 0 Then
80:			pbLoadingFolder.Maximum = intCount
90:			pbLoadingFolder.Visible = True

100:			lblLoadingFolder.Visible = True
110:			cbCancelLoading.Visible = True

120:			Dim intTotalRecords As Integer = lvFiles.Items.Count
130:			Dim i As Integer = 0
140:			Dim lstItems As New List(Of ListViewItem)
150:			Dim lst As ListViewItem = Nothing

160:			For Each strDataFile As String In strPSTFiles
170:				intTotalRecords += 1

180:				lst = AddFileToList(strDataFile)

190:				If lst IsNot Nothing Then
200:					lstItems.Add(lst)

210:					i += 1
220:					pbLoadingFolder.Value = i
230:
				End If

240:				If blnCancelLoading = True Then Exit For
250:
			Next

260:			If lstItems.Count > 0 Then
270:				lvFiles.Items.AddRange(lstItems.ToArray)
280:
			End If

290:			lstItems.Clear()
300:			lstItems = Nothing

310:			pbLoadingFolder.Visible = False
320:			Me.lblLoadingFolder.Visible = False
330:			cbCancelLoading.Visible = False

340:			If Not m_SortingColumn Is Nothing Then
350:				lvwBooks_ColumnClick(lvFiles, m_SortingColumn, m_SortingColumn.Index)
360:
			End If

370:			UpdateCount()
380:
		End If

390:		Exit Sub
' An error here also stops the rest of a drag-and-drop batch from reaching this folder's files,
' because LoadDraggedFilesToListView calls this method directly.
L0:
400:		subGlobalErrorHandler(Err.Description, Err.Number, Erl, "frmShellOptions.AddFolder")

	End Sub
	''' <summary>
	''' Refreshes both count labels from lvFiles.Items.Count, so it must run after rows are added or
	''' removed.
	''' </summary>
	Private Sub UpdateCount()
10:		On Error GoTo L0:

20:		lblPSTsOpened.Text = "Files in Queue List : " & lvFiles.Items.Count
		lblFolderName.Text = "List of PDF files to be converted to PDF/A Documents (" & lvFiles.Items.Count & ")"

30:		Exit Sub
L0:
40:		subGlobalErrorHandler(Err.Description, Err.Number, Erl, "frmShellOptions.UpdateCount")
	End Sub
	''' <summary>
	''' Builds one row without adding it to lvFiles. The subitems are in the order of the columns
	''' created in ReadUISettings: name, size, type, created, modified, folder. The full path is
	''' both Tag and Name, and Name is the key that ContainsKey uses. The function returns Nothing
	''' when the file does not exist, when its path is already a key in lvFiles, or when an error
	''' occurs, so callers must check for Nothing. ImageKey takes the extension without its dot,
	''' which selects the image list entry of that name.
	''' </summary>
	Private Function AddFileToList(ByVal strFile As String) As ListViewItem
10:		On Error GoTo L0:

20:		Dim lstFile As ListViewItem = Nothing
30:
40:		Dim strPstFileName As String = ""
50:		Dim strExtension As String = ""
60:		Dim objProp As System.IO.FileInfo
80:		Dim lsiFile As System.Windows.Forms.ListViewItem.ListViewSubItem = Nothing

90:		If My.Computer.FileSystem.FileExists(strFile) Then
100:			If lvFiles.Items.ContainsKey(strFile) Then Exit Function

110:			strPstFileName = GetExtensionNameFromFileName(strFile)
120:			strExtension = GetExtensionNameWithoutDotFromFileName(strFile)

220:			objProp = My.Computer.FileSystem.GetFileInfo(strFile)

280:			lstFile = New ListViewItem(New String() {fncGetFileName(strFile),
													GetFileSizeFromBytes(CULng(objProp.Length)),
													GetFileTypeInfo(strFile),
													CStr(objProp.CreationTime),
													CStr(objProp.LastWriteTime),
													fncGetFolderPath(strFile)})
290:			lstFile.Tag = strFile
300:			lstFile.Name = strFile
310:			lstFile.ImageKey = strExtension
320:			lstFile.UseItemStyleForSubItems = False
330:			lsiFile = lstFile.SubItems(1)
390:
		End If

400:		Return lstFile
' Falling through to End Function after the handler returns Nothing, because lstFile is not the
' function's return value.
L0:
420:		subGlobalErrorHandler(Err.Description, Err.Number, Erl, "frmShellOptions.AddFileToList")
	End Function

	''' <summary>
	''' Shows the open-file dialog in the remembered source folder. It returns the selected paths,
	''' or Nothing if the user cancels. The folder of the first selected file becomes the new source
	''' folder, so the next dialog opens there.
	''' </summary>
	Public Function OpenFileFromDisk(ByVal strFilter As String) As String()
10:		On Error GoTo L0:
20:		Dim strfiles() As String = Nothing

30:		If My.Computer.FileSystem.DirectoryExists(mSettings.objUISettings.FolderSourceFolder) Then
40:			OpenFileDialog1.InitialDirectory = mSettings.objUISettings.FolderSourceFolder
50:
		End If

60:		OpenFileDialog1.Filter = strFilter
70:		OpenFileDialog1.FileName = ""

80:		If OpenFileDialog1.ShowDialog = DialogResult.OK Then
90:			strfiles = OpenFileDialog1.FileNames

100:			Dim strfile As String = ""

			'store the last used disk location
110:			If strfiles.Count() > 0 Then
120:				strfile = strfiles(0)

130:				If My.Computer.FileSystem.FileExists(strfile) Then
140:					mSettings.objUISettings.FolderSourceFolder = fncGetFolderPath(strfile)
150:					mSettings.objUISettings.SaveUICommon()
160:
				End If
170:
			End If
180:
		End If

190:		Return strfiles
L0:
210:		subGlobalErrorHandler(Err.Description, Err.Number, Erl, "FileOI.OpenFileFromDisk")
	End Function
	''' <summary>
	''' ReadUISettings runs first because it creates the named columns that the saved sort column is
	''' looked up in. The saved order is trimmed before it is compared, since SaveUISettings stores
	''' it with a trailing space. The prefix written onto the header is the opposite of the saved
	''' marker: a saved "&gt; " gives a header text of "&lt; File Name". If a sort column is already
	''' set, its existing prefix is flipped instead.
	''' </summary>
	Private Sub fMain_Load(sender As Object, e As EventArgs) Handles Me.Load
10:		On Error GoTo L0:

20:		ReadUISettings()

30:		If m_SortingColumn Is Nothing Then
40:			If lvFiles.Columns.ContainsKey(mSettings.objUISettings.SortingColumnName) = True Then
50:				m_SortingColumn = lvFiles.Columns(mSettings.objUISettings.SortingColumnName)

60:				If Not m_SortingColumn Is Nothing Then
70:					Dim strSortOrder As String = ""

80:					If Trim(mSettings.objUISettings.SortingColumnOrder) = ">" Then
90:						strSortOrder = "< "
100:
					ElseIf Trim(mSettings.objUISettings.SortingColumnOrder) = "<" Then
110:						strSortOrder = "> "
120:
					End If

130:					m_SortingColumn.Text = strSortOrder & m_SortingColumn.Text
140:
				End If
150:
			End If
160:
		Else
170:			If m_SortingColumn.Text.StartsWith("> ") Then
180:				m_SortingColumn.Text = Replace(m_SortingColumn.Text, "> ", "< ")
190:
			ElseIf m_SortingColumn.Text.StartsWith("< ") Then
200:				m_SortingColumn.Text = Replace(m_SortingColumn.Text, "< ", "> ")
210:
			End If
220:
		End If

230:		Exit Sub
L0:
240:		subGlobalErrorHandler(Err.Description, Err.Number, Erl, "FileOI.fMain_Load")
	End Sub
	''' <summary>
	''' Persists the layout on every close; SaveUISettings traps its own errors.
	''' </summary>
	Private Sub fMain_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
		SaveUISettings()
	End Sub
	''' <summary>
	''' Replaces mSettings.objUISettings with a fresh instance read from storage, then applies it to
	''' the window. The title and version label logic is repeated in
	''' LicenseInformationToolStripMenuItem_Click, so both places must change together. A stored
	''' width of 0 means "not set" and falls back to a default; for example, a saved Col_File of 0
	''' becomes 200. The column names ("Col_File" and so on) are the keys that SaveUISettings and
	''' fMain_Load look columns up by. The form size is raised to at least 800 by 500, so a stored
	''' 640 by 480 opens as 800 by 500. A saved Minimized state opens as Normal without applying the
	''' stored size.
	''' </summary>
	Private Sub ReadUISettings()
10:		On Error GoTo L0:

20:		mSettings.objUISettings = New cUISettings
30:		mSettings.objUISettings.ReadUICommon()

40:		Dim strVersion As String = ""
50:		If blnRegistered = True Then
60:			strVersion = "REGISTERED EDITION"
70:
		Else
80:			strVersion = "TRIAL EDITION"
90:
		End If

100:		Dim strAppVersion As String = ""
110:		If blnEval = True And blnRegistered = False Then
120:			strAppVersion = strVersion & " (" & intRemainingdays & " days remaining)"
130:
		Else
140:			strAppVersion = strVersion
150:
		End If

160:		lblVersion.Text = strAppVersion
170:		Me.Text = "PeldeNor PDF to PDF/A - (" & fncAppVersion() & ") " & strVersion

180:		Dim intColWidth_File As Integer = mSettings.objUISettings.Col_File
190:		Dim intColWidth_Type As Integer = mSettings.objUISettings.Col_Type
200:		Dim intColWidth_Created As Integer = mSettings.objUISettings.Col_Created
210:		Dim intColWidth_Modified As Integer = mSettings.objUISettings.Col_Modified
230:		Dim intColWidth_Size As Integer = mSettings.objUISettings.Col_Size
240:		Dim intColWidth_Folder As Integer = mSettings.objUISettings.Col_Folder

250:		If intColWidth_File = 0 Then intColWidth_File = 200
260:		If intColWidth_Created = 0 Then intColWidth_Created = 150
270:		If intColWidth_Modified = 0 Then intColWidth_Modified = 150
280:		If intColWidth_Folder = 0 Then intColWidth_Folder = 200
290:		If intColWidth_Size = 0 Then intColWidth_Size = 100
300:		If intColWidth_Type = 0 Then intColWidth_Type = 100

310:		With lvFiles
320:			.Columns.Add("Col_File", "File Name", intColWidth_File).Tag = "Col_File"
340:			.Columns.Add("Col_Size", "Size", intColWidth_Size).Tag = "Col_Size"
350:			.Columns.Add("Col_Type", "Type", intColWidth_Type).Tag = "Col_Type"
360:			.Columns.Add("Col_Created", "Created", intColWidth_Created).Tag = "Col_Created"
370:			.Columns.Add("Col_Modified", "Modified", intColWidth_Modified).Tag = "Col_Modified"
380:			.Columns.Add("Col_Folder", "Folder", intColWidth_Folder).Tag = "Col_Folder"
390:
		End With

400:		Dim intWidth As Integer = mSettings.objUISettings.Form_Width
410:		Dim intHeight As Integer = mSettings.objUISettings.Form_Height

420:		If intWidth < 800 Then intWidth = 800
430:		If intHeight < 500 Then intHeight = 500

440:		Me.WindowState = CType(mSettings.objUISettings.WindowState, System.Windows.Forms.FormWindowState)
450:		If Me.WindowState = FormWindowState.Minimized Then
460:			Me.WindowState = FormWindowState.Normal
470:
		Else
480:			Me.Width = intWidth
490:			Me.Height = intHeight
500:
		End If

510:		Exit Sub
L0:
520:		subGlobalErrorHandler(Err.Description, Err.Number, Erl, "FileOI.ReadUISettings")

	End Sub
	''' <summary>
	''' Stores column widths by column name, and the sort column's name and direction taken from its
	''' header prefix. A header without a prefix leaves the stored order unchanged. The window state
	''' is saved only when not minimized, and width and height only in the Normal state, so a
	''' maximized window does not overwrite the remembered normal size.
	''' </summary>
	Private Sub SaveUISettings()
10:		On Error GoTo L0:

20:		mSettings.objUISettings.Col_File = lvFiles.Columns.Item("Col_File").Width
30:		mSettings.objUISettings.Col_Type = lvFiles.Columns.Item("Col_Type").Width
40:		mSettings.objUISettings.Col_Created = lvFiles.Columns.Item("Col_Created").Width
50:		mSettings.objUISettings.Col_Modified = lvFiles.Columns.Item("Col_Modified").Width
60:		mSettings.objUISettings.Col_Size = lvFiles.Columns.Item("Col_Size").Width
70:		mSettings.objUISettings.Col_Folder = lvFiles.Columns.Item("Col_Folder").Width

80:		If Not m_SortingColumn Is Nothing Then
90:			mSettings.objUISettings.SortingColumnName = m_SortingColumn.Name

100:			If m_SortingColumn.Text.StartsWith("> ") Then
110:				mSettings.objUISettings.SortingColumnOrder = "> "
120:
			ElseIf m_SortingColumn.Text.StartsWith("< ") Then
130:				mSettings.objUISettings.SortingColumnOrder = "< "
140:
			End If
150:
		End If

160:		If Me.WindowState <> FormWindowState.Minimized Then
170:			mSettings.objUISettings.WindowState = CInt(Me.WindowState)
180:
		End If

190:		If Me.WindowState = FormWindowState.Normal Then
			'we cannot save a minimized of full screen size
200:			mSettings.objUISettings.Form_Width = Me.Width
210:			mSettings.objUISettings.Form_Height = Me.Height
220:
		End If

230:		mSettings.objUISettings.SaveUICommon()

240:		Exit Sub
L0:
250:		subGlobalErrorHandler(Err.Description, Err.Number, Erl, "frmShellOptions.SaveUISettings")

	End Sub
	''' <summary>
	''' Runs only when IsValidCall allows it, the queue is not empty and the options dialog returns
	''' OK. The shared destination values are cleared first. With exactly one queued file, the user
	''' picks an output file name: the extension is stripped and ".pdf" appended before
	''' GetFileNamePathWithoutOverwriting is applied. With several files, the user picks a
	''' destination folder, which is also remembered. In both cases the queue is copied into
	''' objFilesCollection before fProgress is shown modally while this window is hidden. Only the
	''' multi-file branch reports completion in lblFolderName.
	''' </summary>
	Private Sub ConvertPdfFilesToPdfA()
10:		On Error GoTo L0:

20:		If IsValidCall() = False Then Exit Sub

30:		DestinationFolder = ""
40:		strDestinationPdfaFile = ""

50:		If lvFiles.Items.Count > 0 Then
60:			Dim objPdfAOptions As New frmPdfA()
70:			If objPdfAOptions.ShowDialog = Windows.Forms.DialogResult.OK Then
80:				If lvFiles.Items.Count = 1 Then
90:					Dim strFirstFileNameToSave As String = ""
100:					Dim lst As ListViewItem = Nothing

110:					lst = lvFiles.Items(0)

120:					If Not lst Is Nothing Then
130:						strFirstFileNameToSave = lst.Text

140:						strDestinationPdfaFile = Trim(AskForFilePathToSave(strFirstFileNameToSave))

150:						If strDestinationPdfaFile <> "" Then
160:							strDestinationPdfaFile = GetFilePathWithoutExtension(strDestinationPdfaFile)
170:							strDestinationPdfaFile = fncClearEndSlash(strDestinationPdfaFile) & ".pdf"
180:							strDestinationPdfaFile = GetFileNamePathWithoutOverwriting(strDestinationPdfaFile)

190:							UpdateFilesQueue()

200:							Me.Hide()

210:							frmOutlookAlert = New fProgress
220:
230:							Dim result As DialogResult = frmOutlookAlert.ShowDialog(Me)

240:							Me.Show()
250:
						End If
260:
					End If
270:
				Else
280:					If My.Computer.FileSystem.DirectoryExists(mSettings.objUISettings.FolderDestinationFolder) = True Then
290:						FBD.SelectedPath = mSettings.objUISettings.FolderDestinationFolder
300:
					End If

310:					FBD.ShowNewFolderButton = True
320:					FBD.Description = "Choose a destination folder from your disk where the PDF files would be saved."

330:					If FBD.ShowDialog() = Windows.Forms.DialogResult.OK Then
340:						DestinationFolder = FBD.SelectedPath
350:						mSettings.objUISettings.FolderDestinationFolder = DestinationFolder
360:						mSettings.objUISettings.SaveUICommon()
370:
					End If

380:					If DestinationFolder <> "" Then
390:						UpdateFilesQueue()

400:						Me.Hide()

410:						frmOutlookAlert = New fProgress
420:
430:						Dim result As DialogResult = frmOutlookAlert.ShowDialog(Me)

440:						If result = DialogResult.OK Then
450:							Me.lblFolderName.Text = "Conversion of PDF files to PDF/A documents completed on " & Now()
460:
						End If

470:						Me.Show()
480:
					End If
490:
				End If
500:
			End If
510:
		End If

520:		Exit Sub
L0:
530:		subGlobalErrorHandler(Err.Description, Err.Number, Erl, "MSOffice.ConvertPdfFilesToWordDocxs")

	End Sub
	''' <summary>
	''' Asks for a PDF output path, suggesting the given name. On an error it returns Nothing; the
	''' caller's Trim turns that into an empty string.
	''' </summary>
	Public Function AskForFilePathToSave(Optional ByVal filename As String = "") As String
10:		Dim strFile As String = ""
20:		On Error GoTo L0:

100:		strFile = SaveFileToDisk("Adobe Portable (*.pdf)|*.pdf", filename)

210:		Return strFile
L0:
230:		subGlobalErrorHandler(Err.Description, Err.Number, Erl, "FileOI.OpenFileFromDisk")
	End Function
	''' <summary>
	''' Shows the save dialog in the remembered destination folder and saves the chosen folder
	''' before the file name is read. Cancelling returns an empty string. numTries starts at 0, so
	''' error 5 on reading the name gives three "path too long" prompts (tries 0, 1 and 2). A fourth
	''' failure leaves the loop with the error still set; the error message box is then shown and
	''' the function returns Nothing.
	''' </summary>
	Public Function SaveFileToDisk(ByVal strFilter As String, Optional ByVal filename As String = "") As String

10:		On Error GoTo L9:
20:		Dim strFileName As String = ""
30:		Dim numTries As Integer = Nothing
		' Each pass reopens the dialog with the original suggested name, not the name the user
		' typed.
		Do
40:			If My.Computer.FileSystem.DirectoryExists(mSettings.objUISettings.FolderDestinationFolder) Then
50:				SaveFileDialog1.InitialDirectory = mSettings.objUISettings.FolderDestinationFolder
60:
			End If

70:			SaveFileDialog1.Filter = strFilter
80:			SaveFileDialog1.FileName = filename

90:			On Error Resume Next

100:			If SaveFileDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
110:				mSettings.objUISettings.FolderDestinationFolder = fncGetFolderPath(SaveFileDialog1.FileName)
120:				mSettings.objUISettings.SaveUICommon()

130:				On Error Resume Next

140:				strFileName = SaveFileDialog1.FileName

150:				If Err.Number = 5 Then
					If numTries <= 2 Then
160:						Err.Clear()
170:						numTries += 1
180:						MsgBox(filename & vbCrLf & vbCrLf & "Path is too long. Try with a shorter name.", MsgBoxStyle.OkOnly Or MsgBoxStyle.Exclamation)
190:
					Else
						Exit Do
					End If
				ElseIf Err.Number <> 0 Then
					' Any error other than 5 skips the message box and goes straight to the global
					' handler.
					GoTo L9
				Else
					Exit Do
				End If
			Else
				Exit Do
			End If
		Loop

200:		If Err.Number <> 0 Then
210:			MsgBox("Cannot Output because of the following error:" & vbCrLf & Err.Description, MsgBoxStyle.Critical Or MsgBoxStyle.OkOnly)
220:			Err.Clear()
230:			Exit Function
240:
		End If

290:		Err.Clear()

300:		Return strFileName
L9:
320:		subGlobalErrorHandler(Err.Description, Err.Number, Erl, "FileOI.SaveFileToDisk")
	End Function
	''' <summary>
	''' Adds each queued row's full path to objFilesCollection, using the path as both the item and
	''' the key.
	''' </summary>
	Private Sub UpdateFilesQueue()
10:		On Error GoTo L0:
30:		Dim lst As ListViewItem = Nothing

70:		For Each lst In lvFiles.Items
170:			objFilesCollection.Add(lst.Name, lst.Name)
180:
		Next

190:		Exit Sub
L0:
200:		subGlobalErrorHandler(Err.Description, Err.Number, Erl, "frmShellOptions.UpdateFilesQueue")

	End Sub
	''' <summary>
	''' This only sets the flag; a load loop stops at its next check, and rows already built in that
	''' batch are still added.
	''' </summary>
	Private Sub cbCancelLoading_ButtonClick(sender As Object, e As EventArgs) Handles cbCancelLoading.ButtonClick
		blnCancelLoading = True
	End Sub
	Private Sub AboutToolStripMenuItem_Click(sender As Object, e As System.EventArgs) Handles AboutToolStripMenuItem.Click
		Dim oFrm As frmAbout = New frmAbout()

		oFrm.ShowDialog()
		oFrm = Nothing
	End Sub
	Private Sub ProductWebsiteToolStripMenuItem_Click(sender As Object, e As System.EventArgs) Handles ProductWebsiteToolStripMenuItem.Click
		'open the url link
		ProductUrl()
	End Sub
	''' <summary>
	''' Shows the license dialog and then re-reads the global settings, because registration may
	''' have changed. The title and version label are then rebuilt the same way as in
	''' ReadUISettings. The extra Close call runs under Resume Next, so it cannot fail this handler.
	''' </summary>
	Private Sub LicenseInformationToolStripMenuItem_Click(sender As Object, e As System.EventArgs) Handles LicenseInformationToolStripMenuItem.Click
10:		On Error GoTo L0:

20:		Dim objfrm As New fLicense

30:		objfrm.ShowDialog()

		'in case it is not done in the within the form
40:		On Error Resume Next
50:		objfrm.Close()
60:		objfrm = Nothing
70:		Err.Clear()

80:		Dim strVersion As String = ""

		'Call this because the data has been changed
90:		objGlobalSettings.ReadSettings()

100:		If blnRegistered = True Then
110:			strVersion = "REGISTERED EDITION"
120:
		Else
130:			strVersion = "TRIAL EDITION"
140:
		End If

150:		Dim strAppVersion As String = ""
160:		If blnEval = True And blnRegistered = False Then
170:			strAppVersion = strVersion & " (" & intRemainingdays & " days remaining)"
180:
		Else
190:			strAppVersion = strVersion
200:
		End If

210:		lblVersion.Text = strAppVersion
220:		Me.Text = "PeldeNor PDF to PDF/A - (" & fncAppVersion() & ") " & strVersion

230:		Exit Sub
L0:
240:		subGlobalErrorHandler(Err.Description, Err.Number, Erl, "frmShellOptions.cmdAbout_Click")
	End Sub
	Private Sub HelpManualToolStripMenuItem_Click(sender As Object, e As System.EventArgs) Handles HelpManualToolStripMenuItem.Click
		OpenHelpPDFFile()
	End Sub
	''' <summary>
	''' Ctrl+A selects every row, Ctrl+Z clears the selection, and Delete removes the selected rows
	''' through RemoveFiles.
	''' </summary>
	Private Sub lvEmails_KeyDown(sender As Object, e As KeyEventArgs) Handles lvFiles.KeyDown
10:		On Error GoTo L0:

20:		If e.KeyCode = Keys.A And e.Control = True Then 'select all
30:			If lvFiles.Items.Count > 0 Then
40:				For Each lst As ListViewItem In lvFiles.Items
50:					lst.Selected = True
60:
				Next
70:
			End If
80:
		ElseIf e.KeyCode = Keys.Z And e.Control = True Then 'unselect all
90:			If lvFiles.Items.Count > 0 Then
100:				For Each lst As ListViewItem In lvFiles.Items
110:					lst.Selected = False
120:
				Next
130:
			End If
140:
		ElseIf e.KeyCode = Keys.Delete Then
150:			RemoveFiles()
180:
		End If

190:		Exit Sub
L0:
200:		subGlobalErrorHandler(Err.Description, Err.Number, Erl, "lvEmails_KeyDown")
	End Sub
	''' <summary>
	''' Removes the selected rows from the queue and refreshes the counters. Nothing happens when no
	''' row is selected.
	''' </summary>
	Private Sub RemoveFiles()
10:		On Error GoTo L0:

20:		If lvFiles.SelectedItems.Count > 0 Then
30:			Dim lst As ListViewItem = Nothing
40:			Dim strFileName As String = ""

50:			If lvFiles.SelectedItems.Count = 1 Then
				' With a single selection, the row is removed directly, without collecting names.
				lst = lvFiles.SelectedItems(0)
				lst.Remove()
60:
			Else

70:				Dim lstFiles As New List(Of String)

80:				For Each lst In lvFiles.SelectedItems
90:					strFileName = lst.Name
100:					lstFiles.Add(strFileName)
110:
				Next

120:				If lstFiles.Count > 0 Then
130:					For Each lst In lvFiles.SelectedItems
						lst.Remove()
140:
					Next
150:
				End If
160:
			End If

170:			UpdateCount()
180:
		End If

190:		Exit Sub
L0:
200:		subGlobalErrorHandler(Err.Description, Err.Number, Erl, "RemoveMsgFiles")
	End Sub
	''' <summary>
	''' Despite the button's name, this starts the same PDF/A conversion flow.
	''' </summary>
	Private Sub cmdCombineToOnePdf_Click(sender As Object, e As EventArgs) Handles cmdCombineToOnePdf.Click
		ConvertPdfFilesToPdfA()
	End Sub
	''' <summary>
	''' Accepts only drops that carry file paths, and shows them as a copy.
	''' </summary>
	Private Sub lvFiles_DragEnter(sender As Object, e As System.Windows.Forms.DragEventArgs) Handles lvFiles.DragEnter
10:		On Error GoTo L0:

20:		If e.Data.GetDataPresent(DataFormats.FileDrop) Then
30:			e.Effect = DragDropEffects.Copy
100:
		End If

110:		Exit Sub
L0:
120:		subGlobalErrorHandler(Err.Description, Err.Number, Erl, "frmShellOptions.lvFiles_DragEnter")

	End Sub
	''' <summary>
	''' Errors here, including data that is not a string array, are cleared without being reported.
	''' </summary>
	Private Sub lvFiles_DragDrop(sender As Object, e As System.Windows.Forms.DragEventArgs) Handles lvFiles.DragDrop
10:		On Error GoTo L0:
80:		Dim Files() As String = Nothing

90:		Files = CType(e.Data.GetData(DataFormats.FileDrop), String())

100:		If Files.Count() > 0 Then
110:			If Files.Count() > 0 Then
120:				LoadDraggedFilesToListView(Files)
130:
			End If
290:
		End If

300:		Exit Sub
L0:
		'clear any residue from buggy drag and drop
330:		Err.Clear()

	End Sub
	''' <summary>
	''' Dropped folders are loaded at once through AddFolder, with its own progress bar and re-sort.
	''' Dropped files that IsPdfFile accepts are collected and added together at the end, so folder
	''' rows appear before individual file rows. No re-sort is run for the individually dropped
	''' files.
	''' </summary>
	Private Sub LoadDraggedFilesToListView(files() As String)
10:		On Error GoTo L0:

20:		Dim strFile As String = ""
30:		Dim intTotalFiles As Integer = lvFiles.Items.Count
40:		Dim lstFile As ListViewItem = Nothing
50:		Dim lstFiles As New List(Of ListViewItem)

60:		For Each strFile In files
70:			If My.Computer.FileSystem.DirectoryExists(strFile) Then
				'dragged items contain folders
80:				AddFolder(strFile)
90:
			Else
				'dragged item is a file
100:				If IsPdfFile(strFile) = True Then
110:					intTotalFiles += 1
120:					lstFile = AddFileToList(strFile)

130:					If lstFile IsNot Nothing Then
140:						lstFiles.Add(lstFile)
150:
					End If
160:
				End If
170:
			End If
180:
		Next

190:		If lstFiles.Count > 0 Then
200:			lvFiles.Items.AddRange(lstFiles.ToArray())
210:			lstFiles.Clear()
220:			lstFiles = Nothing
230:
		End If

240:		UpdateCount()

250:		Exit Sub
L0:
260:		subGlobalErrorHandler(Err.Description, Err.Number, Erl, "frmShellOptions.LoadDraggedFilesToListView")

	End Sub
	Private Sub cmdDelete_Click(sender As System.Object, e As System.EventArgs) Handles cmdDelete.Click
		RemoveFiles()
	End Sub
	''' <summary>
	''' A right click shows cms when one row is selected and cmsMerge when several are; with no
	''' selection no menu appears. Errors are ignored.
	''' </summary>
	Private Sub lvFiles_MouseClick(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles lvFiles.MouseClick
10:		On Error Resume Next

20:		If e.Button = Windows.Forms.MouseButtons.Right Then
30:			If lvFiles.SelectedItems IsNot Nothing Then
40:				If lvFiles.SelectedItems.Count = 1 Then
50:					cms.Show(CType(sender, Control), e.Location)
60:
				ElseIf lvFiles.SelectedItems.Count > 1 Then
70:					cmsMerge.Show(CType(sender, Control), e.Location)
80:
				End If
90:
			End If
100:
		End If

110:		Err.Clear()
	End Sub
	''' <summary>
	''' Dragging with the left button starts a drag of the selected rows that allows copy or move.
	''' The rows are taken out of the list only if the target reports Move and hitItem is set.
	''' </summary>
	Private Sub lvFiles_MouseMove(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles lvFiles.MouseMove
10:		On Error GoTo L0:

20:		If e.Button = Windows.Forms.MouseButtons.Left Then
30:			Dim lv As ListView = CType(sender, ListView)

			'Initiate drag and drop.
			'Enable both copying and moving. Moving happens as default if user presses no modifier key.
40:			If lv.DoDragDrop(lv.SelectedItems, DragDropEffects.Copy Or DragDropEffects.Move) = DragDropEffects.Move Then
				'Remove the items being dragged, whether alone or with Ctrl key pressed.
50:				If hitItem IsNot Nothing Then
60:					For Each lvItem As ListViewItem In lv.SelectedItems
70:						lv.Items.Remove(lvItem)
80:
					Next
					hitItem = Nothing
90:
				End If
100:
			End If
110:
		End If

120:		Exit Sub
L0:
130:		subGlobalErrorHandler(Err.Description, Err.Number, Erl, "frmShellOptions.lvFiles_MouseMove")
	End Sub
	Private Sub RemoveFromQueueToolStripMenuItem_Click(sender As Object, e As System.EventArgs) Handles RemoveFromQueueToolStripMenuItem.Click
		RemoveFiles()
	End Sub
	''' <summary>
	''' Empties the queue and resets the heading to its text without a count.
	''' </summary>
	Private Sub cmdClearList_Click(sender As Object, e As System.EventArgs) Handles cmdClearList.Click
		lvFiles.Items.Clear()
		lblFolderName.Text = "List of PDF files to be converted to PDF/A Documents"
	End Sub
	Private Sub lvFiles_SelectedIndexChanged(sender As Object, e As EventArgs) Handles lvFiles.SelectedIndexChanged

	End Sub
	''' <summary>
	''' Passes the clicked column index and the remembered sort column to the shared
	''' lvwBooks_ColumnClick routine, the same routine used after loads.
	''' </summary>
	Private Sub lvFiles_ColumnClick(sender As Object, e As ColumnClickEventArgs) Handles lvFiles.ColumnClick
10:		On Error GoTo L0:

20:		lvwBooks_ColumnClick(lvFiles, m_SortingColumn, e.Column)

30:		Exit Sub
L0:
40:		subGlobalErrorHandler(Err.Description, Err.Number, Erl, "MSOffice.lvEmails_ColumnClick")
	End Sub
	''' <summary>
	''' Opens the settings dialog modally; nothing on this form is refreshed afterwards.
	''' </summary>
	Private Sub cmdSettings_Click(sender As Object, e As EventArgs) Handles cmdSettings.Click
10:		On Error GoTo L0:

50:		Dim objfrm As New frmSettings

60:		objfrm.ShowDialog()
70:		objfrm = Nothing

270:		Exit Sub
L0:
280:		subGlobalErrorHandler(Err.Description, Err.Number, Erl, "fMain.cmdSettings_Click")
	End Sub
End Class
