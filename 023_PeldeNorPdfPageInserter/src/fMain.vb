' Builds a queue of files in a ListView, then appends them as pages to an existing PDF the user
' picks. Files enter through the open-file dialog, a folder dialog or drag and drop. Each entry is
' one ListView row whose key (Name) and Tag hold the full path, which keeps duplicates out and
' lets the queue builders find the source again. UpdateFilesQueue (checked rows) or
' UpdateSelectedFileQueue (one selected row) fill PDFParameters.dicFiles and the target PDF
' settings, and both then call AppendToExistingPDF, which shows frmProgress modally. Column
' widths, sort column and direction, window state and size are read from objUISettings on load and
' written back on close.
Imports System.ComponentModel
Imports PeldeNor.FileToPDFHelper

Public Class fMain

    ''' <summary>
    ''' When non-empty, names a temporary folder that SaveUISettings deletes permanently on close
    ''' before clearing this field.
    ''' </summary>
    Private strTempSubFolder As String = ""

    ''' <summary>
    ''' Header of the column the list is sorted by; its text carries a "&gt; " or "&lt; " prefix
    ''' that marks the direction and is saved in objUISettings.
    ''' </summary>
    Private m_SortingColumn As ColumnHeader = Nothing

    ''' <summary>
    ''' Reset to False when each load starts; the Cancel button sets it, and the loading loops check
    ''' it after each file.
    ''' </summary>
    Private blnCancelLoading As Boolean = False
    ''' <summary>
    ''' Row under the cursor at the last drop of list items; lvFiles_MouseMove only removes the
    ''' dragged originals while this is set.
    ''' </summary>
    Private hitItem As ListViewItem = Nothing
    ''' <summary>
    ''' Holds the progress form shown by AppendToExistingPDF.
    ''' </summary>
    Private fProgress As frmProgress

    ''' <summary>
    ''' Lets the user pick one or more files of any type and passes them to ListEmailsInLV; an empty
    ''' or cancelled pick adds nothing.
    ''' </summary>
    Private Sub cmdOpen_Click(sender As Object, e As EventArgs) Handles cmdAddFiles.Click
        On Error GoTo PROC_ERR

        Dim strPSTFiles() As String = Nothing
        Dim strFolderName As String = ""

        ' OpenFileFromDisk returns Nothing when the dialog is cancelled, which the check below
        ' skips over.
        strPSTFiles = OpenFileFromDisk("All files (*.*)|*.*")

        If strPSTFiles IsNot Nothing Then
            If strPSTFiles.Count = 0 Then
                Exit Sub
            Else
                ListEmailsInLV(strPSTFiles)
            End If

        End If


PROC_EXIT:
        Exit Sub

PROC_ERR:
        mErrorHandling.subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "FileOI.cmdOpen_Click")
        Resume PROC_EXIT
    End Sub

    ''' <summary>
    ''' Adds each supported path to the list through AddFileToList, showing a progress bar with a
    ''' Cancel button, then reapplies the current sort and updates the file count label.
    ''' </summary>
    Private Sub ListEmailsInLV(strPSTFiles() As String)
        On Error GoTo PROC_ERR

        blnCancelLoading = False

        Dim intPSTCount As Integer = 0
        Dim intPSTFileCount As Integer = 0

        Dim intCounter As Integer = 0

        intPSTCount = strPSTFiles.Count

        If intPSTCount > 0 Then

            ' The bar's maximum is the number of paths, unsupported ones included, because the
            ' counter below advances for every path.
            pbLoadingFolder.Maximum = intPSTCount

            pbLoadingFolder.Visible = True
            lblLoadingFolder.Visible = True
            cbCancelLoading.Visible = True

            intCounter = 0

            For Each strPSTFile As String In strPSTFiles

                If mFileFormats.IsSupportedSourceFileFormat(strPSTFile) Then

                    intPSTFileCount += 1

                    ' Only supported files are counted. Once the trial is over, the 11th supported
                    ' file shows the upgrade prompt and ends the loop, so at most 10 rows are
                    ' added in one call (files already in the list still count toward the 10).
                    If mLicense.IsTrialOver = True And intPSTFileCount > 10 Then
                        mLicense.subNagUpgradeToPaidVersion()
                        Exit For
                    End If

                    AddFileToList(strPSTFile)

                End If

                ' Checked after each path, so a cancel stops before the next file and keeps the
                ' rows already added.
                If blnCancelLoading Then
                    Exit For
                End If

                intCounter = intCounter + 1
                pbLoadingFolder.Value = intCounter
            Next

            pbLoadingFolder.Visible = False
            lblLoadingFolder.Visible = False
            cbCancelLoading.Visible = False

            'sort
            If m_SortingColumn IsNot Nothing Then
                ' New rows are added at the end, so the saved sort column is applied again to put
                ' them in order.
                lvwBooks_ColumnClick(lvFiles, m_SortingColumn, m_SortingColumn.Index)
            End If

            lblPSTsOpened.Text = "Files in List : " & lvFiles.Items.Count

        End If

PROC_EXIT:
        Exit Sub

PROC_ERR:
        mErrorHandling.subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "FileOI.ListEmailsInLV")
        Resume PROC_EXIT
    End Sub

    ''' <summary>
    ''' Same flow as ListEmailsInLV for every file directly inside one chosen folder, with the same
    ''' trial cap, cancel check and sort.
    ''' </summary>
    Private Sub cmdAddFolders_Click(sender As Object, e As EventArgs) Handles cmdAddFolders.Click
        On Error GoTo PROC_ERR

        FBD.Description = "Choose a folder from your disk where your files are located."

        If FBD.ShowDialog = Windows.Forms.DialogResult.OK Then

            blnCancelLoading = False

            Dim intPSTCount As Integer = 0

            Dim dirRoot As IO.DirectoryInfo = My.Computer.FileSystem.GetDirectoryInfo(FBD.SelectedPath)
            ' GetFiles without arguments lists only the top level of the folder; the count
            ' includes unsupported files because the progress counter advances for each one.
            intPSTCount = dirRoot.GetFiles.Count

            If intPSTCount > 0 Then

                pbLoadingFolder.Maximum = intPSTCount

                pbLoadingFolder.Visible = True
                lblLoadingFolder.Visible = True
                cbCancelLoading.Visible = True

                Dim intPSTFileCount As Integer = 0
                Dim intCounter As Integer = 0

                For Each fiPST As IO.FileInfo In dirRoot.GetFiles

                    If mFileFormats.IsSupportedSourceFileFormat(fiPST.FullName) Then
                        intPSTFileCount += 1

                        If mLicense.IsTrialOver = True And intPSTFileCount > 10 Then
                            mLicense.subNagUpgradeToPaidVersion()
                            Exit For
                        End If

                        AddFileToList(fiPST.FullName)
                    End If

                    If blnCancelLoading Then
                        Exit For
                    End If

                    intCounter = intCounter + 1
                    pbLoadingFolder.Value = intCounter

                Next

                pbLoadingFolder.Visible = False
                lblLoadingFolder.Visible = False
                cbCancelLoading.Visible = False

                'sort
                If m_SortingColumn IsNot Nothing Then
                    lvwBooks_ColumnClick(lvFiles, m_SortingColumn, m_SortingColumn.Index)
                End If

                lblPSTsOpened.Text = "Files in List : " & lvFiles.Items.Count
            End If

            dirRoot = Nothing
        End If

PROC_EXIT:
        Exit Sub

PROC_ERR:
        mErrorHandling.subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "frmShellOptions.cmdAddFolders_Click")
        Resume PROC_EXIT
    End Sub

    ''' <summary>
    ''' Adds one existing file as a checked row keyed by its full path, with its size, type, dates
    ''' and folder; a path that is already in the list or does not exist on disk is ignored.
    ''' </summary>
    Private Sub AddFileToList(strFile As String)
        On Error GoTo PROC_ERR

        Dim lvFileItem As ListViewItem = Nothing
        Dim newIcon As System.Drawing.Icon
        Dim strExtensionName As String = ""
        Dim strExtensionNameWithoutDot As String = ""

        If My.Computer.FileSystem.FileExists(strFile) Then

            ' The row key is the full path, so adding the same file twice keeps the first row.
            If lvFiles.Items.ContainsKey(strFile) Then
                Exit Sub
            End If

            strExtensionName = GetExtensionNameFromFileName(strFile)
            strExtensionNameWithoutDot = GetExtensionNameWithoutDotFromFileName(strFile)

            ' Each extension gets an image list entry once; the row's image key below is the
            ' extension without its dot.
            If ilFiles.Images.ContainsKey(strExtensionName) = False Then
                ' From here on, errors resume at the next line, so a failed icon lookup or add
                ' falls through to the blank icon.
                On Error Resume Next
                newIcon = FileAssociatedIcon.GetIconForExtension(strExtensionName, ShellIconSize.SmallIcon)

                ilFiles.Images.Add(strExtensionNameWithoutDot, newIcon)

                If Err.Number <> 0 Then
                    ' Fallback so every row has an image even when the system has no icon for the
                    ' extension.
                    ilFiles.Images.Add(strExtensionNameWithoutDot, My.Resources.files.blank)
                End If
                Err.Clear()
            End If

            Dim fi As System.IO.FileInfo = My.Computer.FileSystem.GetFileInfo(strFile)

            ' Arguments are key (full path), displayed file name and image key; Name and Tag both
            ' hold the path that the queue builders read later.
            lvFileItem = lvFiles.Items.Add(strFile, fncGetFileName(strFile), strExtensionNameWithoutDot)

            lvFileItem.Tag = strFile
            ' Subitems must follow the column order set up in ReadUISettings: Size, Type, Created,
            ' Modified, Folder.
            lvFileItem.SubItems.Add(mFileHandling.GetFileSizeFromBytes(fi.Length))
            lvFileItem.SubItems.Add(mFileTypeInfo.GetFileTypeInfo(strFile))
            lvFileItem.SubItems.Add(fi.CreationTime)
            lvFileItem.SubItems.Add(fi.LastWriteTime)
            lvFileItem.SubItems.Add(fncGetFolderPath(strFile))
            ' New rows start checked, so UpdateFilesQueue includes them unless the user clears the
            ' check.
            lvFileItem.Checked = True
        End If

PROC_EXIT:
        Exit Sub

PROC_ERR:
        mErrorHandling.subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "frmShellOptions.AddFileToList")
        Resume PROC_EXIT
    End Sub

    ''' <summary>
    ''' Formats a count for a list cell: 3 gives "3", while 0 or a negative count gives an empty
    ''' string.
    ''' </summary>
    Private Function GetAttachmentsInfoListView(intAttachmentsCount As Integer) As String
        On Error GoTo PROC_ERR

        Dim strAttachmentsCount As String = ""

        If intAttachmentsCount > 0 Then
            strAttachmentsCount = intAttachmentsCount
        End If

        Return strAttachmentsCount
PROC_EXIT:
        Exit Function

PROC_ERR:
        mErrorHandling.subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "FileOI.GetAttachmentsInfoListView")
        Resume PROC_EXIT
    End Function

    ''' <summary>
    ''' Asks for a PDF save path through SaveFileToDisk; the result is an empty string when the user
    ''' cancels.
    ''' </summary>
    Public Function AskForFilePathToSave(Optional filename As String = "") As String
        Dim strSaveFilePath As String = ""

        On Error GoTo PROC_ERR

        strSaveFilePath = SaveFileToDisk(" Adobe Portable (*.pdf)|*.pdf", filename)


PROC_EXIT:
        Return strSaveFilePath

PROC_ERR:
        mErrorHandling.subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "FileOI.OpenFileFromDisk")
        Resume PROC_EXIT
    End Function

    ''' <summary>
    ''' Shows the save dialog and returns the chosen path, or an empty string on cancel; reading the
    ''' file name is retried when it raises error 5, which the message reports as a too-long path.
    ''' </summary>
    Public Function SaveFileToDisk(strFilter As String, Optional filename As String = "") As String
        On Error GoTo PROC_ERR

        Dim strFilePath As String = ""
        Dim intRetries As Integer = 0

        Do
            ' Opens in the last folder used for saving when that folder still exists.
            If My.Computer.FileSystem.DirectoryExists(objUISettings.EmailDestinationFolder) Then
                Me.SaveFileDialog1.InitialDirectory = objUISettings.EmailDestinationFolder
            End If

            Me.SaveFileDialog1.Filter = strFilter
            Me.SaveFileDialog1.FileName = filename
            ' Errors from here on resume at the next line, which makes the Err.Number checks below
            ' possible.
            On Error Resume Next
            If Me.SaveFileDialog1.ShowDialog() = System.Windows.Forms.DialogResult.OK Then

                ' The chosen folder is stored and saved before the file name is read back, so it
                ' is remembered even when that read fails.
                objUISettings.EmailDestinationFolder = fncGetFolderPath(Me.SaveFileDialog1.FileName)
                objUISettings.SaveUICommon()

                On Error Resume Next
                strFilePath = Me.SaveFileDialog1.FileName
                ' Retry trace: intRetries 0, 1 and 2 each show the too-long message and show the
                ' dialog again; a fourth error 5 shows the critical message and leaves the
                ' function.
                If Err.Number = 5 Then
                    If intRetries <= 2 Then
                        Err.Clear()
                        intRetries = intRetries + 1
                        MsgBox(filename & vbNewLine & vbNewLine & "Path is too long. Try with a shorter name.", MsgBoxStyle.Exclamation)
                    Else
                        MsgBox("Cannot Output because of the following error:" & vbNewLine & Err.Description, MsgBoxStyle.Critical)
                        Err.Clear()
                        ' Exit Function here skips PROC_EXIT, so the caller gets the function's
                        ' default return value rather than strFilePath.
                        Exit Function
                    End If
                ElseIf Err.Number <> 0 Then
                    ' Any other error goes to the global handler, which then returns strFilePath
                    ' as set so far.
                    GoTo PROC_ERR
                Else
                    Exit Do
                End If

            Else
                ' Cancel leaves the loop with strFilePath still empty.
                Exit Do
            End If
        Loop

        Err.Clear()

PROC_EXIT:
        Return strFilePath

PROC_ERR:
        mErrorHandling.subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "FileOI.SaveFileToDisk")
        Resume PROC_EXIT
    End Function

    ''' <summary>
    ''' Shows the multi-select open dialog and returns the chosen paths, or Nothing on cancel; the
    ''' folder of the first path is saved as the next starting folder.
    ''' </summary>
    Public Function OpenFileFromDisk(strFilter As String) As String()
        On Error GoTo PROC_ERR

        Dim strEmailFiles() As String = Nothing

        ' Starts in the last folder used for opening when it still exists.
        If My.Computer.FileSystem.DirectoryExists(objUISettings.strPSTFolder) Then
            OpenFileDialog1.InitialDirectory = objUISettings.strPSTFolder
        End If

        OpenFileDialog1.Filter = strFilter
        OpenFileDialog1.FileName = ""
        If OpenFileDialog1.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
            strEmailFiles = OpenFileDialog1.FileNames

            Dim strEmailPath As String = ""

            ' Only the first file decides the remembered folder, and only when it exists on disk.
            If strEmailFiles.Count > 0 Then
                strEmailPath = strEmailFiles(0)

                If My.Computer.FileSystem.FileExists(strEmailPath) Then

                    objUISettings.strPSTFolder = fncGetFolderPath(strEmailPath)
                    objUISettings.SaveUICommon()
                End If
            End If
        End If

PROC_EXIT:
        Return strEmailFiles

PROC_ERR:
        mErrorHandling.subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "FileOI.OpenFileFromDisk")
        Resume PROC_EXIT
    End Function

    ''' <summary>
    ''' Loads the settings and builds the columns through ReadUISettings, then restores the saved
    ''' sort column with its direction marker on the header.
    ''' </summary>
    Private Sub fMain_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        On Error GoTo PROC_ERR

        ' Must run first: it creates objUISettings and adds the keyed columns that the lookup
        ' below depends on.
        ReadUISettings()

        If m_SortingColumn Is Nothing Then
            If lvFiles.Columns.ContainsKey(objUISettings.SortingColumnName) Then
                m_SortingColumn = lvFiles.Columns(objUISettings.SortingColumnName)
                If m_SortingColumn IsNot Nothing Then
                    Dim strOrder As String = ""
                    ' The saved marker is shown reversed: ">" becomes a "< " prefix and "<"
                    ' becomes "> "; any other value adds no prefix. Trim lets the saved "> " and
                    ' "< " (with trailing space) match.
                    If Trim(objUISettings.SortingColumnOrder) = ">" Then
                        strOrder = "< "
                    ElseIf Trim(objUISettings.SortingColumnOrder) = "<" Then
                        strOrder = "> "
                    End If
                    m_SortingColumn.Text = strOrder & m_SortingColumn.Text
                End If
            End If
        Else
            ' When a sort column is already set, its direction marker is swapped in place instead.
            If m_SortingColumn.Text.StartsWith("> ") Then
                m_SortingColumn.Text = Replace(m_SortingColumn.Text, "> ", "< ")
            ElseIf m_SortingColumn.Text.StartsWith("< ") Then
                m_SortingColumn.Text = Replace(m_SortingColumn.Text, "< ", "> ")
            End If
        End If

PROC_EXIT:
        Exit Sub

PROC_ERR:
        mErrorHandling.subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "FileOI.fMain_Load")
        Resume PROC_EXIT
    End Sub

    ''' <summary>
    ''' Saves column widths, sort and window layout on every close.
    ''' </summary>
    Private Sub fMain_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        SaveUISettings()
    End Sub

    ''' <summary>
    ''' Creates a fresh objUISettings, reads the stored values, shows the edition in the label and
    ''' title, adds the six keyed columns with their saved widths, and restores the window size and
    ''' state.
    ''' </summary>
    Private Sub ReadUISettings()
        On Error GoTo PROC_ERR

        ' Replaces any earlier settings object, so values read before this point are discarded.
        objUISettings = New cUISettings
        objUISettings.ReadUICommon()

        Dim strVersion As String = ""
        If mLicense.blnRegistered Then
            strVersion = "REGISTERED EDITION"
        Else
            strVersion = "FREE EDITION"
        End If

        lblVersion.Text = strVersion

        Me.Text = "PeldeNor PDF Page Inserter (" & mFunctions.fncAppVersion() & ") " & strVersion

        Dim intCol_File As Integer = objUISettings.Col_File
        Dim intCol_Type As Integer = objUISettings.Col_Type
        Dim intCol_Created As Integer = objUISettings.Col_Created
        Dim intCol_Modified As Integer = objUISettings.Col_Modified
        Dim intCol_Size As Integer = objUISettings.Col_Size
        Dim intCol_Folder As Integer = objUISettings.Col_Folder

        ' A stored width of 0 means no value was saved, and a default is used instead; for example
        ' Col_File 0 gives 200 pixels.
        If intCol_File = 0 Then intCol_File = 200
        If intCol_Created = 0 Then intCol_Created = 150
        If intCol_Modified = 0 Then intCol_Modified = 150
        If intCol_Folder = 0 Then intCol_Folder = 200
        If intCol_Size = 0 Then intCol_Size = 100
        If intCol_Type = 0 Then intCol_Type = 100

        ' Each column's key and Tag match the settings property name, and SaveUISettings reads the
        ' widths back by these keys.
        With lvFiles
            .Columns.Add("Col_File", "File Name", intCol_File).Tag = "Col_File"
            .Columns.Add("Col_Size", "Size", intCol_Size).Tag = "Col_Size"
            .Columns.Add("Col_Type", "Type", intCol_Type).Tag = "Col_Type"
            .Columns.Add("Col_Created", "Created", intCol_Created).Tag = "Col_Created"
            .Columns.Add("Col_Modified", "Modified", intCol_Modified).Tag = "Col_Modified"
            .Columns.Add("Col_Folder", "Folder", intCol_Folder).Tag = "Col_Folder"

        End With

        Dim intWidth As Integer = objUISettings.Form_Width
        Dim intHeight As Integer = objUISettings.Form_Height

        ' Sizes below 800 x 500 are raised to that minimum, which also covers a first run where
        ' both values are 0.
        If intWidth < 800 Then intWidth = 800
        If intHeight < 500 Then intHeight = 500

        ' A saved Minimized state opens as Normal without the saved size; any other state gets the
        ' saved width and height as well.
        Me.WindowState = objUISettings.WindowState

        If Me.WindowState = FormWindowState.Minimized Then
            Me.WindowState = FormWindowState.Normal
        Else
            Me.Width = intWidth
            Me.Height = intHeight
        End If

        'sort
        If m_SortingColumn IsNot Nothing Then
            lvwBooks_ColumnClick(lvFiles, m_SortingColumn, m_SortingColumn.Index)
        End If


PROC_EXIT:
        Exit Sub

PROC_ERR:
        mErrorHandling.subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "FileOI.ReadUISettings")
        Resume PROC_EXIT
    End Sub

    ''' <summary>
    ''' Deletes the temporary folder if one is recorded, then copies column widths, sort column and
    ''' direction, window state and normal-state size into objUISettings and saves them.
    ''' </summary>
    Private Sub SaveUISettings()


        On Error GoTo PROC_ER
        If strTempSubFolder <> "" Then
            If My.Computer.FileSystem.DirectoryExists(strTempSubFolder) Then
                ' A failed delete is ignored so the settings below are still saved.
                On Error Resume Next
                My.Computer.FileSystem.DeleteDirectory(strTempSubFolder, FileIO.UIOption.OnlyErrorDialogs, FileIO.RecycleOption.DeletePermanently)
                Err.Clear()
            End If
            strTempSubFolder = ""
        End If

        ' Widths are looked up by the column keys added in ReadUISettings.
        objUISettings.Col_File = lvFiles.Columns("Col_File").Width
        objUISettings.Col_Type = lvFiles.Columns("Col_Type").Width
        objUISettings.Col_Created = lvFiles.Columns("Col_Created").Width
        objUISettings.Col_Modified = lvFiles.Columns("Col_Modified").Width
        objUISettings.Col_Size = lvFiles.Columns("Col_Size").Width
        objUISettings.Col_Folder = lvFiles.Columns("Col_Folder").Width

        ' The order is saved with its trailing space. Round trip: closing with header "> Size"
        ' saves "> ", and on the next load fMain_Load trims it to ">" and shows "< Size".
        If m_SortingColumn IsNot Nothing Then
            objUISettings.SortingColumnName = m_SortingColumn.Name
            If m_SortingColumn.Text.StartsWith("> ") Then
                objUISettings.SortingColumnOrder = "> "
            ElseIf m_SortingColumn.Text.StartsWith("< ") Then
                objUISettings.SortingColumnOrder = "< "
            End If
        End If
        ' A minimized window is not stored, so the previous Normal or Maximized state is kept.
        If Me.WindowState <> FormWindowState.Minimized Then
            objUISettings.WindowState = Me.WindowState
        End If

        ' Size is only taken from a Normal window, so maximized bounds never replace the restored
        ' size.
        If Me.WindowState = FormWindowState.Normal Then
            objUISettings.Form_Width = Me.Width
            objUISettings.Form_Height = Me.Height
        End If

        objUISettings.SaveUICommon()

PROC_EXIT:
        Exit Sub

PROC_ER:
        mErrorHandling.subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "frmShellOptions.SaveUISettings")
        Resume PROC_EXIT
    End Sub

    ''' <summary>
    ''' Opens the settings form modally; this method continues only after that form closes.
    ''' </summary>
    Private Sub cmdSettings_Click(sender As Object, e As EventArgs) Handles cmdSettings.Click
        On Error GoTo PROC_ERR

        Dim fSet As New fSettings

        fSet.ShowDialog()
        fSet = Nothing


PROC_EXIT:
        Exit Sub

PROC_ERR:
        mErrorHandling.subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "FileOI.cmdSettings_Click")
        Resume PROC_EXIT
    End Sub

    ''' <summary>
    ''' The header check box sets every row's check to its own state, which decides what
    ''' UpdateFilesQueue will include.
    ''' </summary>
    Private Sub lblFolderName_CheckedChanged(sender As Object, e As EventArgs) Handles lblFolderName.CheckedChanged
        On Error GoTo PROC_ERR

        For Each item As ListViewItem In lvFiles.Items
            item.Checked = lblFolderName.Checked
        Next

PROC_EXIT:
        Exit Sub

PROC_ERR:
        mErrorHandling.subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "MSOffice.lblFolderName_CheckedChanged")
        Resume PROC_EXIT

    End Sub

    ''' <summary>
    ''' Builds PDFParameters.dicFiles from the checked rows, asks for the existing PDF to append to,
    ''' and for each file sets its temporary output path, marks MSG or EML, and extracts archives
    ''' and mail; it then calls AppendToExistingPDF with the chosen PDF.
    ''' </summary>
    Private Sub UpdateFilesQueue()
        On Error GoTo PROC_ERR

        Dim lvFileItem As ListViewItem = Nothing
        Dim cFileInfo As cFileInfo
        Dim strSourceFile As String = ""
        Dim intAttachmentsCount As Integer = 0
        Dim strTempFolder As String = ""
        Dim blnConvert As Boolean = True
        ' Multi-file mode makes AppendToExistingPDF skip its single-file extraction, because that
        ' extraction is done in the loop below.
        blnSingleFileMode = False


        PDFParameters.dicFiles.Clear()

        ' Row Name holds the full path; Tag is the fallback when Name is empty.
        For Each lvFileItem In lvFiles.CheckedItems
            strSourceFile = lvFileItem.Name
            If strSourceFile = "" Then
                strSourceFile = lvFileItem.Tag
            End If

            cFileInfo = New cFileInfo
            cFileInfo.SourceFile = strSourceFile

            ' Keys are source paths, so a path checked twice is queued once.
            If Not PDFParameters.dicFiles.ContainsKey(strSourceFile) Then
                PDFParameters.dicFiles.Add(cFileInfo.SourceFile, cFileInfo)
            End If

        Next

        ' The target PDF is only asked for when at least one file is queued; with no checked rows
        ' blnConvert stays True and an empty path is passed on.
        If PDFParameters.dicFiles.Count > 0 Then
            OpenFileDialog1.FileName = ""
            OpenFileDialog1.Filter = "PDF files (*.pdf)|*.pdf"
            If OpenFileDialog1.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
                strTempFolder = OpenFileDialog1.FileName

                ' A PDF held open elsewhere stops the run after the message, though the append
                ' settings below are still written.
                If mFileHandling.IsFileInUse(strTempFolder) Then
                    mMessageInfo.subSendMessage("The chosen PDF file '" & strTempFolder & "' is already in used by another process. Close the program using it and try again.")
                    blnConvert = False
                End If

                PDFParameters.blnAppendToExistingPDF = True
                PDFParameters.ExistingPDFFile = strTempFolder
            Else
                blnConvert = False

            End If

        End If

        If blnConvert = False Then Exit Sub
        Dim strTempSubFolder As String = ""

        Dim strTempOutputFile As String = ""
        Dim strNewEmlFile As String = ""

        ' All files in this run use the attachments-only export mode.
        PDFParameters.PDFExportMode = enPDFExportMode.eAttachmentsOnly

        strTempSubFolder = GetTempSubFolder()

        For Each strSourceFile In PDFParameters.dicFiles.Keys
            Dim blnIsMsgEml As Boolean = False

            strNewEmlFile = ""

            ' For a source named report.docx the output is report.pdf.tmp inside the temporary
            ' subfolder.
            strTempOutputFile = fncClearEndSlash(strTempSubFolder) & "\" & GetFileNameWithoutExtension(strSourceFile) & ".pdf.tmp"
            cFileInfo = PDFParameters.dicFiles(strSourceFile)

            If cFileInfo IsNot Nothing Then

                ' MSG and EML files are flagged on their cFileInfo; ZIP files are not flagged but
                ' go through the same extraction below.
                If IsMsgFile(strSourceFile) Or IsEmlFile(strSourceFile) Then
                    cFileInfo.IsMsgEml = True
                    blnIsMsgEml = True
                End If
                If IsMsgFile(strSourceFile) Then
                    cFileInfo.IsMsg = True
                End If
                If IsEmlFile(strSourceFile) Then
                    cFileInfo.IsEml = True
                End If
                If IsZipFile(strSourceFile) Then
                    blnIsMsgEml = True
                End If

                cFileInfo.OutputFile = strTempOutputFile

                If blnIsMsgEml Then
                    ' The extraction returns the attachments folder. When strNewEmlFile comes back
                    ' non-empty, it becomes the entry's SourceFile while the dictionary key stays
                    ' the original path.
                    cFileInfo.AttachmentsFolder = ExtractFilesFrom_ZIP_MSG_EML2(strSourceFile, strNewEmlFile, PDFParameters.PDFExportMode, enPDFExportMode.None)
                    If strNewEmlFile <> "" Then
                        cFileInfo.SourceFile = strNewEmlFile
                    End If
                End If

            End If

        Next

        AppendToExistingPDF(strTempFolder)

PROC_EXIT:
        Exit Sub

PROC_ERR:
        mErrorHandling.subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "frmShellOptions.UpdateFilesQueue")
        Resume PROC_EXIT

    End Sub

    ''' <summary>
    ''' Loads the default watermark and security templates when they are set, prepares the
    ''' single-file entry when blnSingleFileMode is on, points the output folder at the existing
    ''' PDF's folder, then shows frmProgress modally and deletes this method's temporary subfolder
    ''' afterwards.
    ''' </summary>
    Private Sub AppendToExistingPDF(strAppendExistingPdfFile As String)
        On Error GoTo PROC_ERR

        Dim strSingleSourceFile As String = ""
        Dim strTempSubFolder As String = ""
        Dim strSourceFileFinal As String = ""
        Dim cFileInfo As cFileInfo
        Dim blnContinue As Boolean = True
        Dim strOutputFolderPath As String = ""
        Dim strSingleOutputFile As String = ""

        Dim strTemplateWatermark As String = ""
        Dim strTemplateSecurity As String = ""

        ' The template path is the templates folder plus the default name and an extension: a name
        ' Draft gives Draft.wprofile there, and .sprofile is used for security.
        If Trim(objGlobalSettings.DefaultTemplateWatermark1) <> "" Then
            strTemplateWatermark = fncClearEndSlash(GetTemplatesFolder()) & "\" & objGlobalSettings.DefaultTemplateWatermark1 & ".wprofile"
            PDFParameters.PDFWatermark = LoadTemplateWatermark(strTemplateWatermark)
        End If

        If Trim(objGlobalSettings.DefaultTemplateSecurity1) <> "" Then
            strTemplateSecurity = fncClearEndSlash(GetTemplatesFolder()) & "\" & objGlobalSettings.DefaultTemplateSecurity1 & ".sprofile"
            PDFParameters.PDFSecurity = LoadTemplateSecurity(strTemplateSecurity)
        End If

        ' Computed after both templates load, so it reflects whatever they set.
        blnPasswordOrWatermarkAction = IsPasswordProtectOrWatermarkRequired()

        ' Single-file mode comes from UpdateSelectedFileQueue; dicFiles then holds exactly one
        ' entry, read through First().
        If blnSingleFileMode Then

            strSingleSourceFile = PDFParameters.dicFiles.First().Key
            strSingleOutputFile = GetFileNameWithoutExtension(strSingleSourceFile)

            cFileInfo = PDFParameters.dicFiles(strSingleSourceFile)


            ' Output goes to the same folder as the PDF that receives the pages.
            strOutputFolderPath = fncGetFolderPath(strAppendExistingPdfFile)

            If PDFParameters.PDFExportMode <> enPDFExportMode.DoNotExtract Then


                Dim intRetryNr As Integer = 0

                ' A ZIP is unpacked into a new temporary subfolder that becomes the entry's
                ' attachments folder; the entry stays under its original key.
                If IsZipFile(strSingleSourceFile) Then
                    strTempSubFolder = fncClearEndSlash(GetTempSubFolder)
                    ExtractZipFile(strSingleSourceFile, strTempSubFolder, enPDFExportMode.eAttachmentsOnly, False, enPDFExportMode.None, False, "")

                    cFileInfo.AttachmentsFolder = strTempSubFolder

                End If

                'EXTRACT MSG/EML/ZIP FILES----START

                If IsMsgFile(strSingleSourceFile) Then

                    ' The entry is removed and added back under the extracted file's path, so the
                    ' dictionary key matches SourceFile; the same cFileInfo object is reused.
                    PDFParameters.dicFiles.Remove(strSingleSourceFile)
                    strTempSubFolder = fncClearEndSlash(GetTempSubFolder())
                    strSingleSourceFile = ExtractMSGFile(strSingleSourceFile, strTempSubFolder, enPDFExportMode.eAttachmentsOnly, False, intRetryNr, enPDFExportMode.None)

                    cFileInfo.SourceFile = strSingleSourceFile
                    cFileInfo.IsMsgEml = True
                    cFileInfo.IsMsg = True

                    If Not PDFParameters.dicFiles.ContainsKey(cFileInfo.SourceFile) Then
                        PDFParameters.dicFiles.Add(cFileInfo.SourceFile, cFileInfo)
                    End If
                ElseIf IsEmlFile(strSingleSourceFile) Then

                    PDFParameters.dicFiles.Remove(strSingleSourceFile)
                    strTempSubFolder = fncClearEndSlash(GetTempSubFolder())
                    strSingleSourceFile = ExtractEmlFile(strSingleSourceFile, strTempSubFolder, enPDFExportMode.eAttachmentsOnly, False, intRetryNr, enPDFExportMode.None)

                    cFileInfo.SourceFile = strSingleSourceFile
                    cFileInfo.IsMsgEml = True
                    cFileInfo.IsEml = True

                    If Not PDFParameters.dicFiles.ContainsKey(cFileInfo.SourceFile) Then
                        PDFParameters.dicFiles.Add(cFileInfo.SourceFile, cFileInfo)
                    End If

                End If
                'EXTRACT MSG/EML/ZIP FILES----END

            End If

        Else
            ' In multi-file mode only the output folder is set, since UpdateFilesQueue has already
            ' prepared each entry.
            strOutputFolderPath = fncGetFolderPath(strAppendExistingPdfFile)
        End If

        PDFParameters.blnContinue = True

        ' An empty folder path leaves PDFParameters.OutputFolderPath as it was.
        If strOutputFolderPath <> "" Then
            PDFParameters.OutputFolderPath = strOutputFolderPath
        End If
        ' ShowDialog blocks until frmProgress closes, so the cleanup below runs only after that
        ' form is gone.
        fProgress = New frmProgress
        fProgress.lblPST.Text = "Appending chosen files as pages to " & fncGetFileName(strAppendExistingPdfFile)
        fProgress.ShowDialog()

        ' strTempSubFolder is only set in single-file mode; in multi-file mode it is empty and
        ' DirectoryExists returns False.
        If My.Computer.FileSystem.DirectoryExists(strTempSubFolder) Then
            My.Computer.FileSystem.DeleteDirectory(strTempSubFolder, FileIO.UIOption.OnlyErrorDialogs, FileIO.RecycleOption.DeletePermanently)
        End If

PROC_EXIT:
        Exit Sub

PROC_ERR:
        mErrorHandling.subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "FileToPDFMain.AppendToExistingPDF")
        Resume PROC_EXIT
    End Sub

    ''' <summary>
    ''' Entry point of the main button: the queue is only built when at least one row is checked.
    ''' </summary>
    Private Sub subAppendFilesToExistingPdf()
        On Error GoTo PROC_ERR

        If lvFiles.CheckedItems.Count > 0 Then
            UpdateFilesQueue()
        End If

PROC_EXIT:
        Exit Sub

PROC_ERR:
        mErrorHandling.subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "MSOffice.subAppendFilesToExistingPdf")
        Resume PROC_EXIT
    End Sub

    ''' <summary>
    ''' Entry point of the context menu: works on the selected row rather than the checked ones.
    ''' </summary>
    Private Sub subAppendFileToPdf()
        On Error GoTo PROC_ERR

        If lvFiles.SelectedItems.Count > 0 Then
            UpdateSelectedFileQueue()
        End If

PROC_EXIT:
        Exit Sub

PROC_ERR:
        mErrorHandling.subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "MSOffice.subAppendFileToPdf")
        Resume PROC_EXIT
    End Sub

    ''' <summary>
    ''' Queues only the first selected row in single-file mode, asks for the existing PDF to append
    ''' to, and calls AppendToExistingPDF unless the dialog is cancelled or the PDF is in use.
    ''' </summary>
    Private Sub UpdateSelectedFileQueue()
        On Error GoTo PROC_ERR

        Dim lvFileItem As ListViewItem = Nothing
        Dim cFileInfo As cFileInfo
        Dim strSourceFile As String = ""

        Dim strExistingPdfFile As String = ""
        Dim blnContinue As Boolean = True

        ' Tells AppendToExistingPDF to extract MSG, EML and ZIP for this one file itself.
        blnSingleFileMode = True
        PDFParameters.dicFiles.Clear()


        ' Reading SelectedItems(0) with no selection raises an error; Resume Next leaves
        ' lvFileItem Nothing so the method exits quietly.
        On Error Resume Next

        lvFileItem = lvFiles.SelectedItems(0)

        If lvFileItem Is Nothing Then
            Exit Sub
        End If

        On Error GoTo PROC_ERR

        strSourceFile = lvFileItem.Name
        If strSourceFile = "" Then
            strSourceFile = lvFileItem.Tag
        End If

        PDFParameters.PDFExportMode = enPDFExportMode.eAttachmentsOnly

        OpenFileDialog1.FileName = ""
        OpenFileDialog1.Filter = "PDF files (*.pdf)|*.pdf"
        If OpenFileDialog1.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
            strExistingPdfFile = OpenFileDialog1.FileName

            If mFileHandling.IsFileInUse(strExistingPdfFile) Then
                mMessageInfo.subSendMessage("The chosen PDF file '" & strExistingPdfFile & "' is already in used by another process. Close the program using it and try again.")

                blnContinue = False
            End If

            PDFParameters.blnAppendToExistingPDF = True
            PDFParameters.ExistingPDFFile = strExistingPdfFile
        Else
            blnContinue = False
        End If


        If blnContinue = False Then
            Exit Sub
        End If

        ' The entry is added only after the target PDF is confirmed, so a cancel leaves dicFiles
        ' empty.
        cFileInfo = New cFileInfo
        cFileInfo.SourceFile = strSourceFile


        If Not PDFParameters.dicFiles.ContainsKey(strSourceFile) Then
            PDFParameters.dicFiles.Add(cFileInfo.SourceFile, cFileInfo)
        End If

        AppendToExistingPDF(strExistingPdfFile)

PROC_EXIT:
        Exit Sub

PROC_ERR:
        mErrorHandling.subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "frmShellOptions.UpdateSelectedFileQueue")
        Resume PROC_EXIT

    End Sub

    ''' <summary>
    ''' Passes the clicked column index and the current sort header to the shared sort routine.
    ''' </summary>
    Private Sub lvEmails_ColumnClick(sender As Object, e As ColumnClickEventArgs) Handles lvFiles.ColumnClick
        On Error GoTo PROC_ERR

        lvwBooks_ColumnClick(lvFiles, m_SortingColumn, e.Column)

PROC_EXIT:
        Exit Sub

PROC_ERR:
        mErrorHandling.subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "MSOffice.lvEmails_ColumnClick")
        Resume PROC_EXIT

    End Sub

    ''' <summary>
    ''' Only sets the flag; the loading loops stop at their next check.
    ''' </summary>
    Private Sub cbCancelLoading_ButtonClick(sender As Object, e As EventArgs) Handles cbCancelLoading.ButtonClick

        blnCancelLoading = True

    End Sub


    Private Sub AboutToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles AboutToolStripMenuItem.Click

        Dim fMsg As New frmAbout
        fMsg.ShowDialog()
        fMsg = Nothing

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
    ''' Shows the license form, then reads the global settings again and refreshes the edition label
    ''' and title to match the current registration.
    ''' </summary>
    Private Sub LicenseInformationToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles LicenseInformationToolStripMenuItem.Click
        On Error GoTo PROC_ERR

        Dim fLicenseAC As New fLicense
        Dim strVersion As String = ""
        fLicenseAC.ShowDialog()
        ' Close on a form that is already closed must not stop the refresh below, so errors are
        ' ignored here.
        On Error Resume Next
        fLicenseAC.Close()
        fLicenseAC = Nothing
        Err.Clear()


        objGlobalSettings.ReadSettings()

        If mLicense.blnRegistered Then
            strVersion = "REGISTERED EDITION"
        Else
            strVersion = "FREE EDITION"
        End If

        lblVersion.Text = strVersion
        Me.Text = "PeldeNor PDF Page Inserter (" & mFunctions.fncAppVersion() & ") " & strVersion

PROC_EXIT:
        Exit Sub

PROC_ERR:
        mErrorHandling.subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "frmShellOptions.cmdAbout_Click")
        Resume PROC_EXIT

    End Sub

    Private Sub HelpManualToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles HelpManualToolStripMenuItem.Click
        OpenHelpPDFFile()
    End Sub

    ''' <summary>
    ''' Ctrl+A selects all rows, Ctrl+Z clears the selection, and Delete removes the selected rows.
    ''' </summary>
    Private Sub lvEmails_KeyDown(sender As Object, e As KeyEventArgs) Handles lvFiles.KeyDown
        On Error GoTo PROC_ERR

        If e.KeyCode = Keys.A And e.Control Then
            If lvFiles.Items.Count > 0 Then
                For Each item As ListViewItem In lvFiles.Items
                    item.Selected = True
                Next
            End If

        ElseIf e.KeyCode = Keys.Z And e.Control Then

            If lvFiles.Items.Count > 0 Then
                For Each item As ListViewItem In lvFiles.Items
                    item.Selected = False
                Next
            End If
        ElseIf e.KeyCode = Keys.Delete Then
            RemoveFiles()
        End If

PROC_EXIT:
        Exit Sub

PROC_ERR:
        mErrorHandling.subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "lvEmails_KeyDown")
        Resume PROC_EXIT

    End Sub

    ''' <summary>
    ''' Removes the selected rows and updates the count label; nothing happens when no row is
    ''' selected.
    ''' </summary>
    Private Sub RemoveFiles()
        On Error GoTo PROC_ERR

        If lvFiles.SelectedItems.Count > 0 Then

            Dim lvFileItem As ListViewItem = Nothing
            Dim strSourceFile As String = ""

            ' One selected row is removed directly; several are collected first, and removal only
            ' runs when that list is non-empty.
            If lvFiles.SelectedItems.Count = 1 Then
                lvFileItem = lvFiles.SelectedItems(0)

                lvFileItem.Remove()

            Else

                Dim lstSourceFiles As New List(Of String)

                For Each lvFileItem In lvFiles.SelectedItems

                    strSourceFile = lvFileItem.Name

                    lstSourceFiles.Add(strSourceFile)

                Next

                If lstSourceFiles.Count > 0 Then

                    For Each lvFileItem In lvFiles.SelectedItems
                        lvFileItem.Remove()

                    Next

                End If

            End If

            lblPSTsOpened.Text = "Files in List : " & lvFiles.Items.Count

        End If

PROC_EXIT:
        Exit Sub

PROC_ERR:
        mErrorHandling.subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "RemoveMsgFiles")
        Resume PROC_EXIT
    End Sub

    Private Sub cmdSaveAsPdf_Click(sender As Object, e As EventArgs) Handles cmdSaveAsPdf.Click
        subAppendFilesToExistingPdf()
    End Sub

    ''' <summary>
    ''' Files dragged from outside are accepted as a copy. Rows dragged inside the list are a copy
    ''' when Ctrl is held (KeyState bit 8) and a move otherwise.
    ''' </summary>
    Private Sub lvFiles_DragEnter(sender As Object, e As DragEventArgs) Handles lvFiles.DragEnter
        On Error GoTo PROC_ERR

        If e.Data.GetDataPresent(DataFormats.FileDrop) Then
            e.Effect = DragDropEffects.Copy
        ElseIf e.Data.GetDataPresent(GetType(ListView.SelectedListViewItemCollection)) Then
            If (e.KeyState And 8) = 8 Then
                e.Effect = DragDropEffects.Copy
            Else
                e.Effect = DragDropEffects.Move
            End If
        End If

PROC_EXIT:
        Exit Sub

PROC_ERR:
        mErrorHandling.subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "frmShellOptions.lvFiles_DragEnter")
        Resume PROC_EXIT


    End Sub

    ''' <summary>
    ''' A drop of files or folders adds them through LoadDraggedFilesToListView. A drop of list rows
    ''' inserts clones of them before the row under the cursor, and lvFiles_MouseMove then removes
    ''' the originals when the result is a move.
    ''' </summary>
    Private Sub lvFiles_DragDrop(sender As Object, e As DragEventArgs) Handles lvFiles.DragDrop
        ' Dropped rows carry no FileDrop data, so the Count below raises an error; PROC_NO_FILES
        ' clears it and continues at PROC_ITEMS.
        On Error GoTo PROC_NO_FILES
        Dim lv As ListView = sender

        Dim clientPoint As Point = lv.PointToClient(Cursor.Position)
        Dim hi As ListViewHitTestInfo = lv.HitTest(clientPoint)
        hitItem = Nothing

        Dim droppedItems As ListView.SelectedListViewItemCollection = e.Data.GetData(GetType(ListView.SelectedListViewItemCollection))
        Dim filesDropped As String() = Nothing
        filesDropped = e.Data.GetData(DataFormats.FileDrop)
        If filesDropped.Count > 0 Then
            If filesDropped.Count > 0 Then
                LoadDraggedFilesToListView(filesDropped)
            End If
            Exit Sub
        End If

PROC_ITEMS:
        On Error GoTo PROC_ERR


        ' The sorter is removed so the rows stay at the position where they are dropped instead of
        ' being sorted again.
        lvFiles.ListViewItemSorter = Nothing

        Dim itemInserted As ListViewItem = Nothing

        If hi IsNot Nothing Then
            hitItem = hi.Item
        End If

        ' Each clone goes in at hitItem's current index, so the order is kept: dropping C and D on
        ' A in A,B,C,D gives C,D,A,B,C,D, and the move then removes the original C and D. A drop
        ' on empty space inserts nothing and leaves hitItem Nothing.
        If hitItem IsNot Nothing Then
            For Each lvItem As ListViewItem In droppedItems
                Dim strName As String = lvItem.Name
                itemInserted = lv.Items.Insert(hitItem.Index, lvItem.Clone)
                ' The key (full path) is copied back so the clone keeps the path that the queue
                ' builders read.
                itemInserted.Name = strName
            Next

        End If

PROC_EXIT:
        Exit Sub

PROC_ERR:
        mErrorHandling.subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "frmShellOptions.lvFiles_DragDrop")
        Resume PROC_EXIT

PROC_NO_FILES:
        Err.Clear()
        GoTo PROC_ITEMS
    End Sub

    ''' <summary>
    ''' A dropped folder adds the files at its top level only; a dropped file is added directly.
    ''' Both go through the extension check in AddFileToListView.
    ''' </summary>
    Private Sub LoadDraggedFilesToListView(files() As String)
        On Error GoTo PROC_ERR

        Dim fFolder As System.IO.DirectoryInfo

        For Each strFile As String In files
            If My.Computer.FileSystem.DirectoryExists(strFile) Then
                fFolder = My.Computer.FileSystem.GetDirectoryInfo(strFile)
                If fFolder IsNot Nothing Then
                    For Each fFile As System.IO.FileInfo In fFolder.GetFiles
                        AddFileToListView(fFile.FullName)
                    Next
                End If
                fFolder = Nothing
            Else
                AddFileToListView(strFile)
            End If
        Next

PROC_EXIT:
        Exit Sub

PROC_ERR:
        mErrorHandling.subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "frmShellOptions.LoadDraggedFilesToListView")
        Resume PROC_EXIT

    End Sub

    ''' <summary>
    ''' Same row layout as AddFileToList, but it checks the extension against
    ''' IsFileExtensionSupported instead of checking that the file exists.
    ''' </summary>
    Private Sub AddFileToListView(strFile As String)
        On Error GoTo PROC_ERR

        Dim lvFileItem As ListViewItem = Nothing
        Dim newIcon As System.Drawing.Icon
        Dim strExtensionName As String = ""
        Dim strExtensionNameWithoutDotAndWithZip As String = ""
        Dim fi As System.IO.FileInfo

        If IsFileExtensionSupported(strFile) Then

            If Not lvFiles.Items.ContainsKey(strFile) Then

                strExtensionName = GetExtensionNameFromFileName(strFile)
                strExtensionNameWithoutDotAndWithZip = GetExtensionNameWithoutDotFromFileName(strFile)

                If Not ilFiles.Images.ContainsKey(strExtensionName) Then
                    ' This lookup runs before Resume Next is turned on, so a failure here goes to
                    ' PROC_ERR and no row is added.
                    newIcon = FileAssociatedIcon.GetIconForExtension(strExtensionName, ShellIconSize.SmallIcon)
                    On Error Resume Next

                    ilFiles.Images.Add(strExtensionNameWithoutDotAndWithZip, newIcon)
                    If Err.Number <> 0 Then
                        ilFiles.Images.Add(strExtensionNameWithoutDotAndWithZip, My.Resources.files.blank)
                    End If
                    Err.Clear()
                End If

                ' Error handling is switched back so a failure in the row build is reported rather
                ' than skipped.
                On Error GoTo PROC_ERR
                fi = My.Computer.FileSystem.GetFileInfo(strFile)

                lvFileItem = lvFiles.Items.Add(strFile, fncGetFileName(strFile), strExtensionNameWithoutDotAndWithZip)
                lvFileItem.Tag = strFile
                lvFileItem.SubItems.Add(mFileHandling.GetFileSizeFromBytes(fi.Length))
                lvFileItem.SubItems.Add(mFileTypeInfo.GetFileTypeInfo(strFile))
                lvFileItem.SubItems.Add(fi.CreationTime)
                lvFileItem.SubItems.Add(fi.LastWriteTime)
                lvFileItem.SubItems.Add(fncGetFolderPath(strFile))
                lvFileItem.Checked = True

            End If
        End If


PROC_EXIT:
        Exit Sub

PROC_ERR:
        mErrorHandling.subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "frmShellOptions.AddFileToListView")
        Resume PROC_EXIT

    End Sub

    Private Sub cmdUp_Click(sender As Object, e As EventArgs) Handles cmdUp.Click
        subMoveUp()
    End Sub

    ''' <summary>
    ''' Swaps the only selected row with the one above it and keeps it selected and focused; it does
    ''' nothing with no selection, several rows selected, or the top row selected.
    ''' </summary>
    Private Sub subMoveUp()
        On Error GoTo PROC_ERR

        If lvFiles.SelectedIndices.Count = 0 Then

            Exit Sub

        ElseIf lvFiles.SelectedIndices.Count > 1 Then

            Exit Sub

        End If

        Dim index As Integer = lvFiles.SelectedIndices(0)

        If index = 0 Then

            Exit Sub

        End If

        Dim lviUp, lviDown As ListViewItem
        Dim strNameUp, strNameDown As String

        lviUp = lvFiles.Items(index - 1)
        strNameUp = lviUp.Name

        strNameDown = lvFiles.Items(index).Name

        ' Rows are swapped by clone, for example selected index 2 swaps with index 1 and ends up
        ' at 1; the names are captured first and written back so each path key stays with its row.
        lvFiles.Items(index - 1) = lvFiles.Items(index).Clone
        lvFiles.Items(index) = lviUp.Clone
        lvFiles.Items(index - 1).Name = strNameDown
        lvFiles.Items(index).Name = strNameUp
        lvFiles.Items(index - 1).Focused = True
        lvFiles.Items(index - 1).Selected = True

        lvFiles.Select()

PROC_EXIT:
        Exit Sub

PROC_ERR:
        mErrorHandling.subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "frmShellOptions.cbUp_Click")
        Resume PROC_EXIT

    End Sub

    Private Sub cmdDown_Click(sender As Object, e As EventArgs) Handles cmdDown.Click
        subMoveDown()
    End Sub

    ''' <summary>
    ''' Mirror of subMoveUp: swaps the only selected row with the one below and stops at the last
    ''' row.
    ''' </summary>
    Private Sub subMoveDown()
        On Error GoTo PROC_ERR

        If lvFiles.SelectedIndices.Count = 0 Then


            Exit Sub

        ElseIf lvFiles.SelectedIndices.Count > 1 Then

            Exit Sub

        End If

        Dim index As Integer = lvFiles.SelectedIndices(0)

        ' The last index is Items.Count - 1, so the last row cannot move further down.
        If index = lvFiles.Items.Count - 1 Then

            Exit Sub

        End If

        Dim lviUp, lviDown As ListViewItem
        Dim strNameUp, strNameDown As String

        lviDown = lvFiles.Items(index + 1)
        strNameDown = lviDown.Name

        strNameUp = lvFiles.Items(index).Name

        lvFiles.Items(index + 1) = lvFiles.Items(index).Clone
        lvFiles.Items(index) = lviDown.Clone
        lvFiles.Items(index + 1).Name = strNameUp
        lvFiles.Items(index).Name = strNameDown
        lvFiles.Items(index + 1).Focused = True
        lvFiles.Items(index + 1).Selected = True

        lvFiles.Select()

PROC_EXIT:
        Exit Sub

PROC_ERR:
        mErrorHandling.subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "frmShellOptions.cbDown_Click")
        Resume PROC_EXIT

    End Sub

    Private Sub cmdDelete_Click(sender As Object, e As EventArgs) Handles cmdDelete.Click
        RemoveFiles()
    End Sub

    Private Sub lvFiles_SelectedIndexChanged(sender As Object, e As EventArgs) Handles lvFiles.SelectedIndexChanged


    End Sub

    ''' <summary>
    ''' A right click shows the context menu only when exactly one row is selected, which is the row
    ''' UpdateSelectedFileQueue uses.
    ''' </summary>
    Private Sub lvFiles_MouseClick(sender As Object, e As MouseEventArgs) Handles lvFiles.MouseClick
        On Error Resume Next
        If e.Button = Windows.Forms.MouseButtons.Right Then
            If lvFiles.SelectedItems IsNot Nothing Then

                If lvFiles.SelectedItems.Count = 1 Then
                    cms.Show(sender, e.Location)

                End If
            End If
        End If
        Err.Clear()
    End Sub

    ''' <summary>
    ''' Moving the mouse with the left button down starts a copy-or-move drag of the selected rows.
    ''' DoDragDrop blocks until the drop ends, so lvFiles_DragDrop has already set hitItem by the
    ''' time it returns.
    ''' </summary>
    Private Sub lvFiles_MouseMove(sender As Object, e As MouseEventArgs) Handles lvFiles.MouseMove

        On Error GoTo PROC_ERR

        If (e.Button = MouseButtons.Left) Then
            Dim lv = CType(sender, ListView)

            ' Use the DoDragDrop method to initiate a drag-and-drop  
            ' outside of the ListView control.  
            Dim ret As DragDropEffects = lv.DoDragDrop(lv.SelectedItems, DragDropEffects.Copy Or DragDropEffects.Move)

            ' If the drop was a move, then remove the dragged   
            ' ListViewItem if the drop was in a different   
            ' ListView control.  

            If ret = DragDropEffects.Move Then
                ' Remove the things from the collection  

                If hitItem IsNot Nothing Then
                    ' Only a move onto a row, which leaves hitItem set, removes the dragged
                    ' originals.
                    For Each lvi As ListViewItem In lv.SelectedItems
                        lv.Items.Remove(lvi)
                    Next
                    hitItem = Nothing
                End If
            End If
        End If

PROC_EXIT:
        Exit Sub

PROC_ERR:
        mErrorHandling.subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "frmShellOptions.lvFiles_MouseMove")
        Resume PROC_EXIT
    End Sub

    ''' <summary>
    ''' Context menu item that appends only the selected row to an existing PDF.
    ''' </summary>
    Private Sub ConvertToPDFToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ConvertToPDFToolStripMenuItem.Click
        subAppendFileToPdf()
    End Sub

    Private Sub RemoveFromQueueToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles RemoveFromQueueToolStripMenuItem.Click
        RemoveFiles()
    End Sub

    ''' <summary>
    ''' The context menu items reuse the same routines as the Up, Down and Delete buttons.
    ''' </summary>
    Private Sub MoveUpInTheQueueToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles MoveUpInTheQueueToolStripMenuItem.Click
        subMoveUp()
    End Sub

    Private Sub MoveDownInTheQueueToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles MoveDownInTheQueueToolStripMenuItem.Click
        subMoveDown()
    End Sub



End Class
