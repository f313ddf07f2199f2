' Handles attachments of the selected message in the main form, along with its file dialogs and
' the saving and restoring of window settings. Attachments are matched by one display key: the
' file name followed by a readable size in parentheses. GetAttachmentsText fills lvFiles with that
' key. The save, remove and open routines rebuild the key the same way and compare it against the
' caller's selection, so any change to the key format must be made everywhere at once. Load
' applies stored settings and builds the email list columns, and closing writes the layout back.
' Most routines send errors to the shared global handler, tagged with a routine name.
Imports GemBox.Email
Imports PeldeNor.MboxToMsg.mMain

Partial Public Class fMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Late-bound, because mailMessageTemp is an Object, so Attachments, DisplayName, FileSize and
    ''' SaveAsFile are resolved at run time. Its key uses DisplayName and FileSize, unlike the
    ''' GemBox routines below, which use FileName and Size. The first matching attachment is written
    ''' to a temp file and then opened through the shell.
    ''' </summary>
    Private Sub OpenAttachmentDirectly(ByVal mailMessageTemp As Object, _
                                      ByVal strSelectAttachmentName As String)
        On Error GoTo PROC_ERR


        Dim objAttachments As Object = Nothing
        Dim strFilePathName As String = ""
        Dim strAttachmentText As String = ""
        objAttachments = mailMessageTemp.Attachments

        ' With no attachments, release the collection and leave before any file is written or
        ' opened.
        If objAttachments.Count = 0 Then
            ReleaseCOM(objAttachments, True)
            objAttachments = Nothing
            Exit Sub
        End If

        For Each objAttachment In objAttachments
            ' The key is the display name plus whatever GetSizeReadable returns, in parentheses.
            ' It must equal strSelectAttachmentName exactly, including spaces and brackets, or
            ' nothing is opened.
            strAttachmentText = objAttachment.DisplayName & " (" & mFileHandling.GetSizeReadable(objAttachment.FileSize) & ")"

            If strSelectAttachmentName = strAttachmentText Then
                strFilePathName = mFileHandling.GetTempFile(System.IO.Path.GetFileName(CStr(objAttachment.DisplayName)))

                'Check if the File Exists In Temp Folder, If It Does Delete It
                On Error Resume Next
                ' Errors from the existence check and the delete are ignored so a leftover temp
                ' copy cannot abort the open; normal handling is restored right after.
                If My.Computer.FileSystem.FileExists(strFilePathName) Then
                    Call mFileHandling.DeleteFileIOWithoutConfirmation(strFilePathName)
                End If
                Call Err.Clear()
                On Error GoTo PROC_ERR

                'if the file exists in the temp folder & the code above did not remove it then generate a new path

                If My.Computer.FileSystem.FileExists(strFilePathName) Then
                    ' If the old copy is still there, six random characters plus the original
                    ' extension give a fresh temp name so SaveAsFile does not collide with it.
                    strFilePathName = mFileHandling.GetTempFile(mFileHandling.GenerateRandomString(6) & mFileHandling.GetExtensionNameFromFileName(objAttachment.DisplayName))
                End If
                
                objAttachment.SaveAsFile(strFilePathName)
                ' Only the first attachment whose key matches is saved; the loop stops here.
                Exit For
            End If
            ReleaseCOM(objAttachment, True)
            objAttachment = Nothing
        Next
        ReleaseCOM(objAttachments, True)
        objAttachments = Nothing

        ' strFilePathName is still empty when nothing matched, so this check also stops the shell
        ' from being asked to open nothing.
        If My.Computer.FileSystem.FileExists(strFilePathName) Then
            'Open The File
            mFileHandling.ExecuteShell(strFilePathName)
        End If

        Exit Sub
PROC_ERR:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl, "FileOI.OpenAttachmentDirectly")
    End Sub

    ''' <summary>
    ''' Writes every attachment whose key appears in lstAttachmentsToSave. If strDestination is an
    ''' existing folder, each attachment keeps its own file name inside it; otherwise strDestination
    ''' itself is used as the target file path.
    ''' </summary>
    Private Sub SaveAttachments(ByVal objSelectedEmail As MailMessage, ByVal lstAttachmentsToSave As List(Of String), ByVal strDestination As String)
        On Error GoTo PROC_ERR

        Dim objAttachments As AttachmentCollection = Nothing
        Dim strFilePathName As String = ""
        Dim strAttachmentText As String = ""
        Dim strAttachmentDirectory As String = ""

        objAttachments = objSelectedEmail.Attachments

        ' Only an existing directory yields a folder prefix: the path with its end slash cleared
        ' and one backslash appended, so C:\Out and C:\Out\ give the same prefix.
        If My.Computer.FileSystem.DirectoryExists(strDestination) Then
            strAttachmentDirectory = mFileHandling.fncClearEndSlash(strDestination) & "\"
        End If

        ' Checked after the destination is resolved, but with no attachments nothing is written
        ' either way.
        If objAttachments.Count = 0 Then
            ReleaseCOM(objAttachments, True)
            objAttachments = Nothing
            Exit Sub
        End If

        strAttachmentText = ""

        For Each objAttachment In objAttachments
            ' Same key format as the lvFiles items built in GetAttachmentsText, so rows selected
            ' there match here.
            strAttachmentText = objAttachment.FileName & " (" & mFileHandling.GetSizeReadable(objAttachment.Size) & ")"
            If lstAttachmentsToSave.Contains(strAttachmentText) Then
                If strAttachmentDirectory <> "" Then
                    ' Path.GetFileName drops any folder parts carried inside the attachment name,
                    ' so the file lands directly in the chosen folder.
                    strFilePathName = strAttachmentDirectory & System.IO.Path.GetFileName(objAttachment.FileName)
                Else
                    'strDestination contains the full file path in this case
                    strFilePathName = strDestination
                End If
                'Truncate the file path name if it is too long
                strFilePathName = mFileHandling.GetTruncatedFullFilePath(strFilePathName)
                'If the file path name is already being used, then apply a suffix (2), (3), (4) etc...
                'This is needed, as two attachments like report.pdf can exist in the same email.
                strFilePathName = mFileHandling.GetFileNamePathAfterOverwritePolicy(strFilePathName)
                ' The path is truncated first and the overwrite suffix applied afterwards. This
                ' way the suffix is worked out on the final, shorter path, and two attachments
                ' with the same name do not end up on the same file.
                objAttachment.Save(strFilePathName)
            End If
            ReleaseCOM(objAttachment, True)
            objAttachment = Nothing
        Next

        ReleaseCOM(objAttachments, True)
        objAttachments = Nothing

        Exit Sub
PROC_ERR:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl, "fMain.SaveAttachments")
    End Sub

    ''' <summary>
    ''' Removes the listed attachments and, if any matched, saves the message store to the path held
    ''' in lvEmails.Tag. Only parts whose disposition is Attachment are considered, so inline parts
    ''' are never removed.
    ''' </summary>
    Private Function RemoveAttachments(ByVal objSelectedEmail As MailMessage, ByVal lstAttachmentsToDelete As List(Of String)) As Boolean
        On Error GoTo PROC_ERR

        Dim blnSuccess As Boolean = False
        Dim blnRemoved As Boolean = False
        Dim objAttachments As AttachmentCollection = Nothing

        ' On the early exit below and on any error, the function result keeps its default of
        ' False.
        objAttachments = objSelectedEmail.Attachments
        If objAttachments.Count = 0 Then
            ReleaseCOM(objAttachments, True)
            objAttachments = Nothing
            Exit Function
        End If

        Dim col As Collection
        col = New Collection()

        Dim strAttachmentText As String = ""

        ' Matches are only gathered here and removed in a second pass, because removing items from
        ' objAttachments while the query enumerates it would break the enumeration.
        For Each objAttachment In From a As GemBox.Email.Attachment In objAttachments Where a.DispositionType = Mime.ContentDispositionType.Attachment
            strAttachmentText = objAttachment.FileName & " (" & mFileHandling.GetSizeReadable(objAttachment.Size) & ")"
            If lstAttachmentsToDelete.Contains(strAttachmentText) Then
                blnSuccess = True
                col.Add(objAttachment)
            End If
        Next


        ' Each gathered attachment is removed from the message's own collection, which is what the
        ' save below writes out.
        If col.Count > 0 Then
            For Each tmpobjAttachment As Attachment In col
                objAttachments.Remove(tmpobjAttachment)
            Next

            col.Clear()
            col = Nothing
        End If

        ReleaseCOM(objAttachments, True)
        objAttachments = Nothing

        ' blnSuccess is set only when at least one key matched, so an empty or non-matching list
        ' leaves the file on disk untouched.
        If blnSuccess Then
            'At least one attachment was removed successfully, so save the changes.
            messages.Save(lvEmails.Tag)
        End If
        
        ' Reaching this point returns True whether or not anything matched; blnSuccess only
        ' decides whether to save.
        blnRemoved = True
        RemoveAttachments = blnRemoved
        Exit Function
PROC_ERR:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl, "fMain.RemoveAttachments")
    End Function

    ''' <summary>
    ''' Rebuilds lvFiles and its icon list for the given message and returns the last key built, or
    ''' an empty string when there are no attachments. Only parts whose disposition is Attachment
    ''' are listed.
    ''' </summary>
    Private Function GetAttachmentsText(ByVal objSelectedEmail As MailMessage) As String
        On Error GoTo PROC_ERR

        Dim objAttachments As AttachmentCollection = Nothing
        Dim lvwFileItem As ListViewItem = Nothing
        Dim strFileExtension As String = ""
        Dim strFileExtensionWithoutDot As String = ""
        Dim fileIcon As Icon
        ' Both lists are cleared first so rows and icons from the previously shown message do not
        ' remain, even when this one has no attachments.
        lvFiles.Items.Clear()
        ilFiles.Images.Clear()

        objAttachments = objSelectedEmail.Attachments
        If objAttachments.Count = 0 Then
            ReleaseCOM(objAttachments, True)
            objAttachments = Nothing
            Exit Function
        End If

        Dim strAttachmentText As String = ""
        Dim strAttachmentName As String = ""

        For Each objAttachment In From a As GemBox.Email.Attachment In objAttachments Where a.DispositionType = Mime.ContentDispositionType.Attachment
            strAttachmentName = objAttachment.FileName
            If Not lvFiles.Items.ContainsKey(strAttachmentName) Then
                strFileExtension = mFileHandling.GetExtensionNameFromFileName(strAttachmentName)
                strFileExtensionWithoutDot = mFileHandling.GetExtensionNameWithoutDotFromFileName(strAttachmentName)
                'If the file is a file type, with its' own icon e.g. .doc, .xls etc instead of .ini, .dll etc
                'then cache its' icon against its' extension in the image list collection.
                If Not ilFiles.Images.ContainsKey(strFileExtensionWithoutDot) Then
                    'Continue on next error for the DLL error "Error in Loading DLL"
                    On Error Resume Next
                    'Extract the icon for the file extension
                    fileIcon = FileAssociatedIcon.GetIconForExtension(strFileExtension, ShellIconSize.SmallIcon)
                    'Cache it against the file extension
                    ilFiles.Images.Add(strFileExtensionWithoutDot, fileIcon)
                    ' If any step above raised an error, the blank resource image is added under
                    ' the extension key as a fallback icon.
                    If Err.Number <> 0 Then
                        'If an error occurs, then use a generic icon (blank sheet of paper)
                        ilFiles.Images.Add(strFileExtensionWithoutDot, My.Resources.Resource1.blank)
                    End If
                    ' Error handling is restored so later failures in the loop reach PROC_ERR
                    ' instead of being skipped.
                    Call Err.Clear()
                    On Error GoTo PROC_ERR
                End If


                strAttachmentText = objAttachment.FileName & " (" & mFileHandling.GetSizeReadable(objAttachment.Size) & ")"

                ' The display key serves as both item name and text, and the extension without its
                ' dot is the image key. This ties each row to its cached icon, so report.pdf and
                ' notes.pdf share the image keyed pdf.
                lvwFileItem = lvFiles.Items.Add(strAttachmentText, strAttachmentText, strFileExtensionWithoutDot)
            End If
            ReleaseCOM(objAttachment, True)
            objAttachment = Nothing
        Next

        ReleaseCOM(objAttachments, True)
        objAttachments = Nothing

        ' With several attachments only the last key is returned; the full list lives in lvFiles.
        GetAttachmentsText = strAttachmentText
        Exit Function
PROC_ERR:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl, "fMain.GetAttachmentsText")
    End Function

    ''' <summary>
    ''' Asks for a .msg target path through SaveFileToDisk, suggesting filename. The dialog is
    ''' cancelled gives an empty string.
    ''' </summary>
    Public Function AskForFilePathToSave(Optional ByVal filename As String = "") As String
        Dim strFilePath As String = ""

        On Error GoTo ErrorHandler

        ' The filter string shows the MSG description and restricts the dialog to *.msg.
        strFilePath = SaveFileToDisk("Microsoft MSG format (*.msg)|*.msg", filename)

        Return strFilePath

ErrorHandler:
        Call subGlobalErrorHandler(Err.Description, Err.Number, Erl, "fMain.OpenFileFromDisk")

    End Function

    ''' <summary>
    ''' Shows the save dialog, starting in the last used email folder when it still exists, and
    ''' remembers the chosen folder. Returns the chosen path, or an empty string on cancel.
    ''' </summary>
    Public Function SaveFileToDisk(ByVal strFilter As String, Optional ByVal filename As String = "") As String

        On Error GoTo ErrorHandler
        Dim strFileSaveFileName As String = ""
        Dim lngCount As Integer = 0

savefileagain:

        ' InitialDirectory is only set for an existing folder; otherwise the dialog keeps its own
        ' starting folder.
        If My.Computer.FileSystem.DirectoryExists(objUISettings.EmailDestinationFolder) Then
            SaveFileDialog1.InitialDirectory = objUISettings.EmailDestinationFolder
        End If

        'Set initial Filename
        SaveFileDialog1.Filter = strFilter
        SaveFileDialog1.FileName = filename

        On Error Resume Next
        If SaveFileDialog1.ShowDialog = Windows.Forms.DialogResult.OK Then
            ' The chosen folder is stored before the name is read, so it is kept even if reading
            ' the name then fails.
            objUISettings.EmailDestinationFolder = mFileHandling.fncGetFolderPath(SaveFileDialog1.FileName)
            objUISettings.SaveUICommon()

            On Error Resume Next
            strFileSaveFileName = SaveFileDialog1.FileName
            ' Error 5 is treated as a path that is too long, and the dialog is shown again.
            ' lngCount starts at 0 and retries are allowed while it is 0, 1 or 2, so the dialog
            ' can appear four times. On the fourth failure the error is shown and the function
            ' exits without a path.
            If Err.Number = 5 Then
                'if ERR.Number = 5 (Path too long) then PROMPT AGAIN, suggesting to save the file with a shorter name (and fewer folders in the path)
                If lngCount <= 2 Then
                    Err.Clear()
                    lngCount = lngCount + 1
                    MsgBox(filename & vbNewLine & vbNewLine & "Path is too long. Try with a shorter name.", vbExclamation)
                    GoTo savefileagain
                End If
                MsgBox("Cannot Output because of the following error:" & vbNewLine & Err.Description, MsgBoxStyle.Critical)
                Err.Clear()
                Exit Function
            End If
            ' Any other error goes to the global handler rather than being ignored.
            If Err.Number <> 0 Then GoTo ErrorHandler
        Else
            ' Cancel jumps to ExitHandler, which returns strFileSaveFileName still holding its
            ' initial empty string.
            GoTo ExitHandler
        End If

ExitHandler:
        Call Err.Clear()
        SaveFileToDisk = strFileSaveFileName
        Exit Function

ErrorHandler:
        Call subGlobalErrorHandler(Err.Description, Err.Number, Erl, "fMain.SaveFileToDisk")
    End Function

    ''' <summary>
    ''' Returns every selected file name, or Nothing if the dialog is cancelled. The folder of the
    ''' first selected file becomes the next starting folder, but only if that file exists.
    ''' </summary>
    Public Function OpenFileFromDisk(ByVal strFilter As String) As String()
        On Error GoTo PROC_ERR

        Dim strArray() As String = Nothing

        If My.Computer.FileSystem.DirectoryExists(objUISettings.strPSTFolder) Then
            OpenFileDialog1.InitialDirectory = objUISettings.strPSTFolder
        End If

        'Set initial Filename
        OpenFileDialog1.Filter = strFilter
        ' The name is cleared so an earlier selection is not offered again.
        OpenFileDialog1.FileName = ""
        If OpenFileDialog1.ShowDialog = Windows.Forms.DialogResult.OK Then
            strArray = OpenFileDialog1.FileNames

            Dim strSourcePSTfile As String = ""

            If strArray.Count > 0 Then
                strSourcePSTfile = strArray(0)

                If My.Computer.FileSystem.FileExists(strSourcePSTfile) Then
                    objUISettings.strPSTFolder = mFileHandling.fncGetFolderPath(strSourcePSTfile)
                    objUISettings.SaveUICommon()
                End If
            End If
        End If
        OpenFileFromDisk = strArray
        Exit Function
PROC_ERR:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl, "fMain.OpenFileFromDisk")
    End Function

    ''' <summary>
    ''' blnFinishedLoading is False while stored settings are applied to the controls and becomes
    ''' True only afterwards. ReadUISettings handles its own errors, so the flag is set True even if
    ''' that step failed.
    ''' </summary>
    Private Sub fMain_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        On Error GoTo PROC_ERR

        blnFinishedLoading = False
        ReadUISettings()

        blnFinishedLoading = True
        Exit Sub
PROC_ERR:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl, "fMain.fMain_Load")
    End Sub
    ''' <summary>
    ''' Saves the layout and removes the temp subfolder on every close.
    ''' </summary>
    Private Sub fMain_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        SaveUISettings()
    End Sub

    ''' <summary>
    ''' Creates the settings object, which must exist before any value below is read. It then
    ''' applies the stored values: the preview toggle, the edition text in the label and title, the
    ''' email list columns, window size and state, preview orientation, splitter positions and sort.
    ''' </summary>
    Private Sub ReadUISettings()
        On Error GoTo PROC_ERR

        objUISettings = New cUISettings
        objUISettings.ReadUICommon()

        ' Any nonzero stored value means the preview is on, which also covers the -1 written by
        ' SaveUISettings.
        chkEmailPreview.Checked = objUISettings.intEmailPreview <> 0
        subEmailPreview()

        Dim strEdition As String = ""

        If blnRegistered Then
            strEdition = "REGISTERED EDITION"
        Else
            strEdition = "TRIAL EDITION"
        End If

        Dim strTrialInformation As String = ""

        ' Remaining days are shown only for an evaluation copy that is not registered. For
        ' example, intRemainingdays 12 gives TRIAL EDITION (12 days remaining for trial).
        If blnEval And Not blnRegistered Then
            strTrialInformation = strEdition & " (" & intRemainingdays & " days remaining for trial)"
        Else
            strTrialInformation = strEdition
        End If

        lblVersion.Text = strTrialInformation

        Me.Text = "PeldeNor MBOX to MSG Converter (" & mFunctions.fncAppVersion() & ") " & strEdition


        ' Column widths
        Dim Col_Subject As Integer = objUISettings.Col_Subject
        Dim Col_From As Integer = objUISettings.Col_From
        Dim Col_To As Integer = objUISettings.Col_To
        Dim Col_Cc As Integer = objUISettings.Col_Cc
        Dim Col_Received As Integer = objUISettings.Col_Received

        ' A stored width of 0 means none was saved, so defaults of 200, 150, 150, 150 and 200 are
        ' used.
        If Col_Subject = 0 Then
            Col_Subject = 200
        End If
        If Col_From = 0 Then
            Col_From = 150
        End If
        If Col_To = 0 Then
            Col_To = 150
        End If
        If Col_Cc = 0 Then
            Col_Cc = 150
        End If
        If Col_Received = 0 Then
            Col_Received = 200
        End If

        ' Populate columns
        Dim ch As ColumnHeader = Nothing
        With lvEmails

            ' The column order is Subject, a fixed 30-pixel attachment icon column, From, To, Cc
            ' and Received. Each column's name matches its Tag, and SaveUISettings reads widths
            ' back by name.
            .Columns.Add("Col_Subject", "Subject", Col_Subject).Tag = "Col_Subject"
            ch = .Columns.Add("Col_Attachments", "", 30)
            ch.Tag = "Col_Attachments"
            ch.ImageKey = "attachment"
            ch.TextAlign = HorizontalAlignment.Center
            .Columns.Add("Col_From", "From", Col_From).Tag = "Col_From"
            .Columns.Add("Col_To", "To", Col_To).Tag = "Col_To"
            .Columns.Add("Col_Cc", "Cc", Col_Cc).Tag = "Col_Cc"
            .Columns.Add("Col_Received", "Received", Col_Received).Tag = "Col_Received"
        End With

        Dim lngWidth As Integer = objUISettings.Form_Width
        Dim lngHeight As Integer = objUISettings.Form_Height

        ' The window is never restored smaller than 800 by 500; a stored width of 640 becomes 800.
        If lngWidth < 800 Then lngWidth = 800
        If lngHeight < 500 Then lngHeight = 500

        Me.WindowState = objUISettings.WindowState

        ' A stored Minimized state becomes Normal so the window does not start hidden, and in that
        ' case the stored size is not applied.
        If Me.WindowState = System.Windows.Forms.FormWindowState.Minimized Then
            Me.WindowState = FormWindowState.Normal
        Else
            Me.Width = lngWidth
            Me.Height = lngHeight
        End If

        'cbHorizontal, cbVertical
        If objUISettings.blnVerticalPreview Then
            cbVertical.Checked = True
        Else
            cbHorizontal.Checked = True
        End If


        ' The preview splitter is only restored while the preview is shown.
        tblMain.SplitterDistance = objUISettings.intSplitterPST
        If chkEmailPreview.Checked Then
            tblRight.SplitterDistance = objUISettings.intSplitterPreview
        End If

        ' Reapplies the sort through the same routine used for header clicks.
        If Not (m_SortingColumn Is Nothing) Then
            mListViewFunctions.lvwBooks_ColumnClick(lvEmails, m_SortingColumn, m_SortingColumn.Index)
        End If

        Exit Sub
PROC_ERR:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl, "fMain.ReadUISettings")
    End Sub

    ''' <summary>
    ''' Removes the temp subfolder, then records column widths, sort column and order, window state
    ''' and size, splitters, preview orientation and the preview flag, and saves them all in one
    ''' call.
    ''' </summary>
    Private Sub SaveUISettings()
        On Error GoTo PROC_ERR

        ' Deletion errors are ignored so the settings are still saved, and strTempSubFolder is
        ' cleared whether or not the delete worked.
        If strTempSubFolder <> "" Then
            If My.Computer.FileSystem.DirectoryExists(strTempSubFolder) Then
                On Error Resume Next
                My.Computer.FileSystem.DeleteDirectory(strTempSubFolder, FileIO.UIOption.OnlyErrorDialogs, FileIO.RecycleOption.DeletePermanently)
                Call Err.Clear()
            End If
            strTempSubFolder = ""
        End If

        objUISettings.Col_Subject = lvEmails.Columns("Col_Subject").Width
        objUISettings.Col_From = lvEmails.Columns("Col_From").Width
        objUISettings.Col_To = lvEmails.Columns("Col_To").Width
        objUISettings.Col_Received = lvEmails.Columns("Col_Received").Width


        If Not (m_SortingColumn Is Nothing) Then
            objUISettings.SortingColumnName = m_SortingColumn.Name
            ' The sort direction is read from the "> " or "< " prefix of the header text. A header
            ' with neither prefix leaves the stored order unchanged.
            If m_SortingColumn.Text.StartsWith("> ") Then
                objUISettings.SortingColumnOrder = "> "
            ElseIf m_SortingColumn.Text.StartsWith("< ") Then
                objUISettings.SortingColumnOrder = "< "
            End If
        End If

        ' Minimized is never stored, so a window closed while minimized keeps its last stored
        ' state.
        If Me.WindowState <> System.Windows.Forms.FormWindowState.Minimized Then
            objUISettings.WindowState = Me.WindowState
        End If

        ' Size is stored only in the Normal state, so maximized dimensions do not replace the
        ' restore size.
        If Me.WindowState = System.Windows.Forms.FormWindowState.Normal Then
            objUISettings.Form_Width = Me.Width
            objUISettings.Form_Height = Me.Height
        End If

        objUISettings.intSplitterPST = tblMain.SplitterDistance
        If chkEmailPreview.Checked Then
            objUISettings.intSplitterPreview = tblRight.SplitterDistance
        End If

        If cbVertical.Checked Then
            objUISettings.blnVerticalPreview = True
        Else
            objUISettings.blnVerticalPreview = False
        End If

        ' In VB, True converts to -1 and False to 0, which ReadUISettings reads back as nonzero
        ' meaning checked.
        objUISettings.intEmailPreview = chkEmailPreview.Checked

        objUISettings.SaveUICommon()
        Exit Sub
PROC_ERR:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl, "fMain.SaveUISettings")
    End Sub

    ''' <summary>
    ''' The settings dialog is modal, so the main form waits until it closes.
    ''' </summary>
    Private Sub cmdSettings_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSettings.Click
        On Error GoTo PROC_ERR

        Dim frm As fSettings
        frm = New fSettings()
        frm.ShowDialog()
        frm = Nothing

        Exit Sub
PROC_ERR:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl, "fMain.cmdSettings_Click")
    End Sub

    Private Sub cmdSaveAsPdfFolders_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdSaveAsPdfFolders.Click
        subSavePstToPdfs()
    End Sub

    Private Sub cmdSaveAsPdfEmails_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdSaveAsPdfEmails.Click
        subSaveEmailsToPdfs()
    End Sub

    Private Sub cmdSaveAsPdfEmail_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSaveAsPdfEmail.Click
        subSaveEmailToPdf()
    End Sub

    ''' <summary>
    ''' Does nothing when no email is selected or the license check fails. The selection is checked
    ''' first, so licensing is not consulted for an empty selection.
    ''' </summary>
    Private Sub subSaveEmailToPdf()
        On Error GoTo PROC_ERR

        If objSelectedEmail Is Nothing Then Exit Sub

        If Not mLicense.IsValidCall Then Exit Sub

        SaveEmailToPdf()

        Exit Sub
PROC_ERR:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl, "fMain.subSaveEmailToPdf")
    End Sub

End Class
