''' <summary>
''' Manages the main window of an EML-to-MSG converter. It loads EML files into lvEmails by
''' importing each one into a temporary MSG-backed message through objRdoSession and turning its
''' header fields into a row keyed by the file path. Selecting one row re-imports that file into
''' objSelectedEmail, which feeds the preview, the header text boxes and the attachment list
''' lvFiles; the save, open and attachment menu actions all work on that same object. Batch
''' conversion fills the shared colItems collection from the checked rows and then hands off to the
''' modal fProgress form. objUISettings is read when the form loads and written when it closes, and
''' every handler routes errors to subGlobalErrorHandler with a label.
''' </summary>
Public Class fMain
    ''' <summary>
    ''' Holds the header of the column the list is sorted by, or Nothing. Its Text carries a "&gt; "
    ''' or "&lt; " prefix that SaveUISettings reads back as the sort order, and it is replayed
    ''' through lvwBooks_ColumnClick after each batch of additions so new rows land in sorted
    ''' position.
    ''' </summary>
    Dim m_SortingColumn As ColumnHeader = Nothing
    ''' <summary>
    ''' Set by cbCancelLoading and polled by both loading loops. Each loading run resets it to False
    ''' before starting, so a cancel from an earlier run does not stop the next one.
    ''' </summary>
    Dim blnCancelLoading As Boolean = False
    ''' <summary>
    ''' Holds the message object for the file currently previewed, built from a temporary MSG in
    ''' lvEmails_ItemSelectionChanged. The save, open and attachment actions all read from it and do
    ''' nothing while it is Nothing.
    ''' </summary>
    Dim objSelectedEmail As Object = Nothing

    ''' <summary>
    ''' Bound to cmdAddFiles; it lets the user pick one or more EML files and passes their paths to
    ''' ListEmailsInLV.
    ''' </summary>
    Private Sub cmdOpen_Click(sender As Object, e As EventArgs) Handles cmdAddFiles.Click
        On Error GoTo Error_Handler
        Dim arrFiles() As String = Nothing
        Dim strFilter As String = ""

        arrFiles = OpenFileFromDisk("EML Files (*.eml)|*.eml")

        ' OpenFileFromDisk returns Nothing when the dialog is cancelled, so both Nothing and an
        ' empty array end here without touching the list.
        If arrFiles Is Nothing Then Exit Sub
        If arrFiles.Count = 0 Then Exit Sub

        ListEmailsInLV(arrFiles)

Exit Sub
Error_Handler:
    subGlobalErrorHandler(Err.Description, Err.Number, Erl, "FileOI.cmdOpen_Click")
End Sub
    ''' <summary>
    ''' Maps a MapiType value to an image key; any value outside the five listed cases falls back to
    ''' "folder", the same key as mapiFolder.
    ''' </summary>
    Private Function getIconForMapiItemType(intType As Integer) As String
        On Error GoTo Error_Handler
        Dim strImage As String = ""

            Select Case intType

                Case Enumerations.MapiType.mapiFolder
                    '0
                    strImage = "folder"

                Case Enumerations.MapiType.mapiAppointment
                    '1
                    strImage = "appointment"

                Case Enumerations.MapiType.mapiContact
                    '2
                    strImage = "contact"

                Case Enumerations.MapiType.mapiTask
                    '3
                    strImage = "task"

                Case Enumerations.MapiType.mapiJournal
                    '4
                    strImage = "journal"

                Case Else
                    strImage = "folder"

            End Select

        Return strImage

        Exit Function
Error_Handler:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl, "FileOI.getIconForMapiItemType")
    End Function
    ''' <summary>
    ''' Applies the limit only when blnEval is set and blnRegistered is not; in every other case it
    ''' returns False for any count. The count passed in is the total the list would hold, so
    ''' callers add the rows they are about to insert: 25 returns False, 26 returns True. blnSilent
    ''' suppresses the message box but not the result.
    ''' </summary>
    Public Function IsTrialLimitReached(intEmailsInListView As Integer, Optional blnSilent As Boolean = False) As Boolean
        On Error GoTo Error_Handler
        Dim blnReached As Boolean = False

        If blnEval And (Not blnRegistered) Then
            'demo mode. Limit the number of files that are processed
            If intEmailsInListView > 25 Then
                If Not blnSilent Then
                    MsgBox("Trial Mode: Only " & 25 & " EML files are supported for conversion to MSG at a time. Once registered, this limit is removed.", vbOKOnly + vbInformation, "EML to MSG Converter")
                End If
                blnReached = True
            End If
        End If

       Return blnReached

        Exit Function
Error_Handler:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl, "FileOI.IsTrialLimitReached")
    End Function
    ''' <summary>
    ''' The parameter holds EML paths despite its name. Rows are gathered into a local list and
    ''' inserted with a single AddRange at the end, so lvEmails only changes once per call.
    ''' </summary>
    Private Sub ListEmailsInLV(strPSTFiles() As String)
        On Error GoTo Error_Handler
        Dim intCount As Integer = 0
        Dim lstitm As ListViewItem = Nothing
        Dim intIndex As Integer = 0

        blnCancelLoading = False

        ' If the list already holds more than 25 rows in trial mode, no file is read and the trial
        ' message is shown once.
        If IsTrialLimitReached(lvEmails.Items.Count) Then Exit Sub

        intCount = strPSTFiles.Count
        If intCount > 0 Then
            'show loading progressbar
            pbLoadingFolder.Maximum = intCount
            pbLoadingFolder.Visible = True
            lblLoadingFolder.Visible = True
            cbCancelLoading.Visible = True

            Dim lstAddedItems As New List(Of ListViewItem)
            intIndex = 0
            For Each strFilePath In strPSTFiles
                lstitm = AddMsgFileToList(strFilePath)
                ' AddMsgFileToList returns Nothing for missing files, for paths already in the
                ' list and for files whose import fails, so those paths are skipped and do not
                ' count toward the trial limit.
                If lstitm IsNot Nothing Then
                    If blnCancelLoading Then Exit For

                    ' intIndex counts rows gathered in this call, which are not yet in lvEmails;
                    ' example: 20 rows listed and 10 files chosen give 21 to 25 for the first
                    ' five, and the sixth gives 26, so the loop stops before adding it and the
                    ' list ends at 25.
                    intIndex += 1
                    'Check if trial limit reached while adding files. Can happen with a large selection of files.
                    If IsTrialLimitReached(lvEmails.Items.Count + intIndex) Then Exit For

                    pbLoadingFolder.Value = intIndex
                    lstAddedItems.Add(lstitm)
                End If
            Next

            If lstAddedItems.Count > 0 Then
                ' One AddRange for the whole batch instead of one insertion per file.
                lvEmails.Items.AddRange(lstAddedItems.ToArray)
            End If

                lstAddedItems.Clear()
            lstAddedItems = Nothing

            'hide loading process bar
            pbLoadingFolder.Visible = False
            lblLoadingFolder.Visible = False
            cbCancelLoading.Visible = False

            'Maintain sorting
            If m_SortingColumn IsNot Nothing Then
                lvwBooks_ColumnClick(lvEmails, m_SortingColumn, m_SortingColumn.Index)
            End If

            ' Refreshes both count labels after the batch.
            subUpdateCount()
        End If

        Exit Sub
Error_Handler:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl, "FileOI.ListEmailsInLV")
    End Sub
    ''' <summary>
    ''' Writes the row count into both labels; with 12 rows they read "EML files in List : 12" and
    ''' "List of EML Files for Conversion to MSG (12)".
    ''' </summary>
    Private Sub subUpdateCount()
        On Error GoTo Error_Handler

        lblPSTsOpened.Text = "EML files in List : " & lvEmails.Items.Count
        lblFolderName.Text = "List of EML Files for Conversion to MSG (" & lvEmails.Items.Count & ")"

        Exit Sub
Error_Handler:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl, "frmShellOptions.cmdAddFolders_Click")
    End Sub
    ''' <summary>
    ''' Loads every EML file directly inside a chosen folder; GetFiles is called without a pattern
    ''' or recursion, so subfolders are not searched. Unlike ListEmailsInLV, each row is inserted as
    ''' soon as it is built.
    ''' </summary>
    Private Sub cmdAddFolders_Click(sender As Object, e As EventArgs) Handles cmdAddFolders.Click
        On Error GoTo Error_Handler
        Dim dirInfo As System.IO.DirectoryInfo = Nothing
        Dim fInfo As System.IO.FileInfo = Nothing
        Dim intCount As Integer = 0
        Dim intIndex As Integer = 0
        Dim lstitm As ListViewItem = Nothing

        FBD.Description = "Choose a folder from your disk where the EML files are located."
        If FBD.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
            blnCancelLoading = False

            intCount = 0

            dirInfo = My.Computer.FileSystem.GetDirectoryInfo(FBD.SelectedPath)
            ' intCount covers every file in the folder, not only EML files, and the bar steps once
            ' per file; a folder with 4 EML files and 6 others gives a maximum of 10.
            intCount = dirInfo.GetFiles.Count

            If intCount > 0 Then
                'show loading progressbar
                pbLoadingFolder.Maximum = intCount
                pbLoadingFolder.Visible = True
                lblLoadingFolder.Visible = True
                cbCancelLoading.Visible = True

                intIndex = 0
                For Each fInfo In dirInfo.GetFiles
                    ' LCase lets ".EML" and ".Eml" match as well.
                    If LCase(fInfo.Extension) = ".eml" Then
                        lstitm = AddMsgFileToList(fInfo.FullName)
                        If lstitm IsNot Nothing Then
                            ' Rows are inserted immediately, so the current count plus one is the
                            ' total after this file; with 25 rows listed this gives 26 and the
                            ' loop stops.
                            If IsTrialLimitReached(lvEmails.Items.Count + 1) Then Exit For
                            lvEmails.Items.Add(lstitm)
                        End If
                    End If
                    ' Cancel is checked after every file, EML or not, so it also stops a run over
                    ' folders with few EML files.
                    If blnCancelLoading Then Exit For

                    intIndex += 1
                    pbLoadingFolder.Value = intIndex
                Next

                'hide loading process bar
                pbLoadingFolder.Visible = False
                lblLoadingFolder.Visible = False
                cbCancelLoading.Visible = False

                'Maintain sorting
                If m_SortingColumn IsNot Nothing Then
                    lvwBooks_ColumnClick(lvEmails, m_SortingColumn, m_SortingColumn.Index)
                End If

                subUpdateCount()
            End If
            dirInfo = Nothing
        End If
        Exit Sub
Error_Handler:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl, "frmShellOptions.cmdAddFolders_Click")
    End Sub
    ''' <summary>
    ''' Reads one EML file into a ListViewItem of eight strings, or returns Nothing when the file is
    ''' skipped. The row's Name is the file path, the key used for the duplicate check here, for the
    ''' preview through e.Item.Name and for batch saving through colItems.
    ''' </summary>
    Private Function AddMsgFileToList(strMsgFilePath As String) As ListViewItem
        On Error GoTo Error_Handler

        Dim objEmail As Object = Nothing
        Dim intAttCount As Integer = 0
        Dim strImageIcon As String = ""
        Dim lstitm As ListViewItem = Nothing
        Dim strTo As String = ""
        Dim strCc As String = ""
        Dim strReceived As String = ""
        Dim strSender As String = ""
        Dim strAttachmentsInfo As String = ""
        Dim strSubject As String = ""
        Dim strMessageClass As String = ""
        Dim strTempFilePath As String = ""

        ' A path that no longer exists yields no row.
        If My.Computer.FileSystem.FileExists(strMsgFilePath) = False Then Exit Function

        ' ContainsKey matches row Names, so a path already listed is not read a second time.
        If lvEmails.Items.ContainsKey(strMsgFilePath) Then Exit Function

        ' The session is created on first use and kept in objRdoSession for later calls, including
        ' the preview.
        If objRdoSession Is Nothing Then StartRdoSession()

        ' The message needs a backing MSG file; a random six-character name in the temp folder
        ' keeps each import separate from the others.
        strTempFilePath = GetTempFile(GenerateRandomString(6)) & ".msg"
        objEmail = objRdoSession.CreateMessageFromMsgFile(strTempFilePath)

        If objEmail IsNot Nothing Then
            If objEmail IsNot Nothing Then
                ' The EML content is imported with format code 1024 and saved, so from here on it
                ' is read as a message object.
                objEmail.Import(strMsgFilePath, 1024)
                objEmail.Save()
            End If

            On Error GoTo Error_Handler
            strMessageClass = objEmail.MessageClass

            ' The count follows the exclusion rule in GetAttachmentsCountRDO and decides whether
            ' the plain or the "_attach" icon set is used.
            intAttCount = GetAttachmentsCountRDO(objEmail)
            If intAttCount = 0 Then
                ' The class is uppercased because both icon functions compare against upper-case
                ' substrings.
                strImageIcon = getIconForItemMessageClass(UCase(strMessageClass))
            Else
                strImageIcon = getIconATTForItemMessageClass(UCase(strMessageClass))
            End If

            strTo = objEmail.To
            ' Each empty field here and below is replaced with a single space, so every subitem in
            ' the row holds non-empty text.
            If strTo = "" Then strTo = " "
            strCc = objEmail.Cc
            If strCc = "" Then strCc = " "
            strSubject = GetSubject(objEmail.Subject)
            If strSubject = "" Then strSubject = " "
            strSender = objEmail.SenderName
            If strSender = "" Then strSender = " "
            ' Formats ReceivedTime as full weekday name, day without leading zero, abbreviated
            ' month and four-digit year; the time of day is dropped.
            strReceived = String.Format("{0:dddd, d MMM yyyy}", objEmail.ReceivedTime)
            If strReceived = "" Then strReceived = " "

            ' A count of 0 gives "" and then " ", so the attachment column stays blank instead of
            ' showing 0.
            strAttachmentsInfo = GetAttachmentsInfoListView(intAttCount)
            If strAttachmentsInfo = "" Then strAttachmentsInfo = " "

            'Create a listview item with 8 columns
            lstitm = New ListViewItem(New String() {strSubject, strAttachmentsInfo, strSender, strTo, strCc, strReceived, strMessageClass, strMsgFilePath})
            lstitm.Name = strMsgFilePath  'added to avoid duplicates
            lstitm.ImageKey = strImageIcon
            ' New rows start checked, so a batch save includes them unless the user unchecks them.
            lstitm.Checked = True
        End If

        ' The message object is released as soon as its fields are read; only the row's strings
        ' stay in memory.
        ReleaseCOM(objEmail, True)
        objEmail = Nothing

        ' When an error reaches the handler below, this Return is skipped and the function returns
        ' Nothing, so callers treat the file as skipped.
        Return lstitm
Error_Handler:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl, "frmShellOptions.AddMsgFileToList")
    End Function
    ''' <summary>
    ''' Counts attachments, leaving out each one whose field &amp;H3712001E is non-empty and whose
    ''' FileName IsImageFile accepts; example: three attachments, one of them such an image, give 2.
    ''' Each attachment is released as the loop moves on.
    ''' </summary>
    Private Function GetAttachmentsCountRDO(ByRef objEmail As Object) As Integer
        On Error GoTo Error_Handler

        GetAttachmentsCountRDO = 0

        Dim objAttachments As Object = Nothing
        Dim objItem As Object = Nothing

        objAttachments = objEmail.Attachments

        For Each objItem In objAttachments
            ' The empty Then branch is the skip. Both tests must hold, so an image without that
            ' field is counted, and so is a non-image that has it.
            If objItem.Fields(&H3712001E) <> "" And IsImageFile(objItem.FileName) Then
            Else
                GetAttachmentsCountRDO += 1
            End If

            ReleaseCOM(objItem, True)
            objItem = Nothing
        Next

        ReleaseCOM(objAttachments, True)
        objAttachments = Nothing

        Exit Function
Error_Handler:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl, "FileOI.GetAttachmentsCountRDO")
    End Function
    ''' <summary>
    ''' Tests substrings in a fixed order and the first hit wins; input must already be upper case.
    ''' "IPM.NOTE.SMIME" gives "mail", "IPM.TASKREQUEST" gives "task", and an unmatched class falls
    ''' back to "mail".
    ''' </summary>
    Private Function getIconForItemMessageClass(strMessageClass As String) As String
        On Error GoTo Error_Handler
        Dim strImageIcon As String = ""

        If InStr(strMessageClass, "IPM.NOTE") > 0 Then
            strImageIcon = "mail"
        ElseIf InStr(strMessageClass, "IPM.APPOINTMENT") > 0 Or InStr(strMessageClass, "IPM.MEETING") > 0 Then
            strImageIcon = "appointment"
        ElseIf InStr(strMessageClass, "IPM.TASK") > 0 Then
            strImageIcon = "task"
        ElseIf InStr(strMessageClass, "IPM.CONTACT") > 0 Then
            strImageIcon = "contact"
        ElseIf InStr(strMessageClass, "IPM.ACTIVITY") > 0 Then
            strImageIcon = "journal"
        Else
            strImageIcon = "mail"
        End If
        Return strImageIcon
        Exit Function
Error_Handler:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl, "FileOI.getIconForItemMessageClass")
    End Function
    ''' <summary>
    ''' Uses the same tests and order as getIconForItemMessageClass but returns the "_attach" keys;
    ''' AddMsgFileToList calls it only when the attachment count is above zero.
    ''' </summary>
    Private Function getIconATTForItemMessageClass(strMessageClass As String) As String
        On Error GoTo Error_Handler
        Dim strImageIcon As String = ""

        If InStr(strMessageClass, "IPM.NOTE") > 0 Then
            strImageIcon = "mail_attach"
        ElseIf InStr(strMessageClass, "IPM.APPOINTMENT") > 0 Or InStr(strMessageClass, "IPM.MEETING") > 0 Then
            strImageIcon = "appointment_attach"
        ElseIf InStr(strMessageClass, "IPM.TASK") > 0 Then
            strImageIcon = "task_attach"
        ElseIf InStr(strMessageClass, "IPM.CONTACT") > 0 Then
            strImageIcon = "contact_attach"
        ElseIf InStr(strMessageClass, "IPM.ACTIVITY") > 0 Then
            strImageIcon = "journal_attach"
        Else
            strImageIcon = "mail_attach"
        End If
        Return strImageIcon
        Exit Function
Error_Handler:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl, "FileOI.getIconATTForItemMessageClass")
    End Function
    ''' <summary>
    ''' Applies the same exclusion rule as GetAttachmentsCountRDO, so both return the same count for
    ''' the same message.
    ''' </summary>
    Private Function GetAttachmentsCount(ByRef objEmail As Object) As Integer
        On Error GoTo Error_Handler

        GetAttachmentsCount = 0

        Dim objAttachments As Object = Nothing
        Dim objItem As Object = Nothing

        objAttachments = objEmail.Attachments

        For Each objItem In objAttachments
            If objItem.Fields(&H3712001E) <> "" And IsImageFile(objItem.FileName) Then
            Else
                GetAttachmentsCount = GetAttachmentsCount + 1
            End If

            ReleaseCOM(objItem, True)
            objItem = Nothing
        Next

        ReleaseCOM(objAttachments, True)
        objAttachments = Nothing

        Exit Function
Error_Handler:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl, "FileOI.GetAttachmentsCount")
    End Function
    ''' <summary>
    ''' Returns True at the first attachment that meets the rule the counting functions exclude, and
    ''' stops there. The preview uses it to decide whether getPreviewEmailHtml builds the HTML.
    ''' </summary>
    Private Function hasEmbeddedImage(ByRef objEmail As Object) As Boolean
        On Error GoTo Error_Handler
        hasEmbeddedImage = False

        Dim objAttachments As Object = Nothing
        Dim objItem As Object = Nothing

        objAttachments = objEmail.Attachments

        For Each objItem In objAttachments
            If objItem.Fields(&H3712001E) <> "" And IsImageFile(objItem.FileName) Then
                hasEmbeddedImage = True

                ReleaseCOM(objItem, True)
                objItem = Nothing

                ReleaseCOM(objAttachments, True)
                objAttachments = Nothing

                Exit For
            End If

            ReleaseCOM(objItem, True)
            objItem = Nothing
        Next

        ReleaseCOM(objAttachments, True)
        objAttachments = Nothing

        Exit Function
Error_Handler:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl, "FileOI.hasEmbeddedImage")
    End Function
    ''' <summary>
    ''' A positive count comes back as its digits (3 gives "3"); zero or a negative count gives "".
    ''' </summary>
    Private Function GetAttachmentsInfoListView(intAttachmentsCount As Integer) As String
        On Error GoTo Error_Handler
        GetAttachmentsInfoListView = ""

        If intAttachmentsCount > 0 Then
            GetAttachmentsInfoListView = intAttachmentsCount
        End If

        Exit Function
Error_Handler:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl, "FileOI.GetAttachmentsInfoListView")
    End Function
    ''' <summary>
    ''' Rebuilds objSelectedEmail from the row's file each time a different single row is picked,
    ''' then fills the preview, the header boxes and lvFiles and arranges the detail layout.
    ''' </summary>
    Private Sub lvEmails_ItemSelectionChanged(sender As Object, e As ListViewItemSelectionChangedEventArgs) Handles lvEmails.ItemSelectionChanged
        'Under listview_SelectedIndexChanged or _ItemSelectionChanged, be sure that you delete item first.
        On Error GoTo Error_Handler

        ' The Tag holds the path of the file now shown, so picking the same row again does not
        ' import it again.
        If wbPreview.Tag = e.Item.Name Then Exit Sub
        'skip preview if more than 1 item is selected
        If lvEmails.SelectedItems.Count > 1 Then
            Exit Sub
        End If

        'show preview
        On Error Resume Next
        If objSelectedEmail IsNot Nothing Then
            ' The previous preview message is deleted and released before a new one is made, so
            ' only one preview message is held at a time.
            objSelectedEmail.delete()
            ReleaseCOM(objSelectedEmail, True)
            objSelectedEmail = Nothing
            Err.Clear()
        End If

        If objRdoSession IsNot Nothing Then
            ' A fresh temp MSG with a random five-character name backs the preview copy, imported
            ' the same way as in AddMsgFileToList.
            Dim strTempFilePath As String = GetTempFile(GenerateRandomString(5)) & ".msg"
            objSelectedEmail = objRdoSession.CreateMessageFromMsgFile(strTempFilePath)
            Dim objAttachments As Object = Nothing

            If objSelectedEmail IsNot Nothing Then
                objSelectedEmail.Import(e.Item.Name, 1024)
                objSelectedEmail.Save()
                objAttachments = objSelectedEmail.Attachments

                'We want to show what will be the final version, so convert to TaskItem as well
                If hasEmbeddedImage(objSelectedEmail) Or (UCase(objSelectedEmail.MessageClass) = "IPM.TASK" And objAttachments.Count > 0) Then
                    wbPreview.DocumentText = getPreviewEmailHtml(objSelectedEmail)
                Else
                    wbPreview.DocumentText = objSelectedEmail.HTMLBody
                End If

                ' Set after the content, the Tag is what the next selection compares against and
                ' what SaveEmailToMsg uses as the suggested file name.
                wbPreview.Tag = e.Item.Name

                tbFrom.Text = "From: " & objSelectedEmail.SenderName & " <" & objSelectedEmail.SenderEmailAddress & "> on " & objSelectedEmail.ReceivedTime
                tbSubject.Text = GetSubject(objSelectedEmail.Subject)
                tbTo.Text = "To: " & objSelectedEmail.To
                tbCC.Text = "CC: " & objSelectedEmail.CC

                ' This must run before the layout check below, since it fills lvFiles; its return
                ' value is not used.
                GetAttachmentsText(objSelectedEmail)

                ' With no listed attachments, lvFiles is taken out and wbPreview spans rows 2 and
                ' 3; otherwise lvFiles sits in row 2 and wbPreview alone in row 3.
                If lvFiles.Items.Count = 0 Then
                    If tlpMessageDetail.Controls.Contains(lvFiles) Then tlpMessageDetail.Controls.Remove(lvFiles)
                    lvFiles.Visible = False

                    tlpMessageDetail.Controls.Add(wbPreview, 0, 2)
                    tlpMessageDetail.SetRowSpan(wbPreview, 2)
                    wbPreview.Dock = DockStyle.Fill
                Else
                    ' wbPreview is removed only when lvFiles is absent, so both controls can be
                    ' placed again in their new cells.
                    If tlpMessageDetail.Controls.Contains(lvFiles) = False Then
                        tlpMessageDetail.Controls.Remove(wbPreview)
                    End If
                    tlpMessageDetail.Controls.Add(lvFiles, 0, 2)

                    tlpMessageDetail.Controls.Add(wbPreview, 0, 3)

                    tlpMessageDetail.SetRowSpan(wbPreview, 1)
                    wbPreview.Dock = DockStyle.Fill
                    lvFiles.Dock = DockStyle.Fill
                    lvFiles.Visible = True
                End If

                ReleaseCOM(objAttachments, True)
                objAttachments = Nothing
            End If
        End If

        Exit Sub
Error_Handler:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl, "FileOI.lvEmails_ItemSelectionChanged")
    End Sub
    ''' <summary>
    ''' Clears the preview page and the From, Subject and To boxes. Emptying the Tag means the next
    ''' selection never matches the previous file.
    ''' </summary>
    Private Sub resetEmailPreview()
        On Error GoTo Error_Handler

        wbPreview.DocumentText = ""
        wbPreview.Tag = ""
        tbFrom.Text = ""
        tbSubject.Text = ""
        tbTo.Text = ""

        Exit Sub
Error_Handler:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl, "FileOI.resetEmailPreview")
    End Sub
    ''' <summary>
    ''' Rebuilds lvFiles and its image list ilFiles from a message's attachments. Each row's text is
    ''' "name (size)", and OpenAttachmentDirectly and SaveAttachments rebuild the same text from
    ''' DisplayName and FileSize to find the attachment again.
    ''' </summary>
    Private Function GetAttachmentsText(mailMessageTemp As Object) As String
        On Error GoTo HandleErr

        Dim allAttachment As Object = Nothing
        Dim lstItem As ListViewItem = Nothing
        Dim strExt As String = ""
        Dim attachment As Object = Nothing
        Dim icon As System.Drawing.Icon = Nothing
        Dim strAttName As String = ""

        lvFiles.Items.Clear()
        ilFiles.Images.Clear()

        allAttachment = mailMessageTemp.Attachments
        ' With no attachments, both lists stay empty and the function returns at once.
        If allAttachment.Count = 0 Then
            ReleaseCOM(allAttachment, True)
            allAttachment = Nothing
            Exit Function
        End If

        Dim lstAddedItems As New List(Of ListViewItem)
        Dim strTotalAttachments As String = ""
        For Each attachment In allAttachment
            'exclude embedded images
            If attachment.Fields(&H3712001E) <> "" And IsImageFile(attachment.FileName) Then
                'do not add because embedded image
            Else
                ' The name falls back from DisplayName to FileName to "Unnamed".
                strAttName = attachment.DisplayName
                If strAttName = "" Then strAttName = attachment.FileName
                If strAttName = "" Then strAttName = "Unnamed"

                'only add if not exist
                If lvFiles.Items.ContainsKey(strAttName) = False Then
                    strExt = GetExtensionNameFromFileName(strAttName)
                    If strExt <> "" Then
                        ' Icons are cached in ilFiles under their extension, so each extension is
                        ' looked up once per message.
                        If ilFiles.Images.ContainsKey(strExt) = False Then
                            ' Resume Next catches a failed icon lookup; once set, it stays in
                            ' effect for the rest of this method.
                            On Error Resume Next
                            icon = FileAssociatedIcon.GetIconForExtension(strExt, ShellIconSize.SmallIcon)
                            ilFiles.Images.Add(strExt, icon)
                            If Err.Number <> 0 Then
                                'could not be found (usually located in the registry) 
                                ilFiles.Images.Add(strExt, My.Resources.Resource1.blank)
                            End If
                            Err.Clear()
                        End If
                    Else
                        ' Names without an extension share the ".empty" key and the blank image.
                        strExt = ".empty"
                        If ilFiles.Images.ContainsKey(strExt) = False Then
                            ilFiles.Images.Add(strExt, My.Resources.Resource1.blank)
                        End If
                    End If

                    ' The row text is the name followed by the GetSizeReadable size in
                    ' parentheses, and it also becomes the row's Name.
                    strTotalAttachments = strAttName & " (" & GetSizeReadable(attachment.FileSize) & ")"
                    lstItem = New ListViewItem(New String() {strTotalAttachments})
                    lstItem.Name = strTotalAttachments
                    lstItem.ImageKey = strExt
                    lstAddedItems.Add(lstItem)
                End If
            End If

            ReleaseCOM(attachment, True)
            attachment = Nothing
        Next

        If lstAddedItems.Count > 0 Then
            ' All rows are added in one AddRange.
            lvFiles.Items.AddRange(lstAddedItems.ToArray)
        End If

        lstAddedItems.Clear()
        lstAddedItems = Nothing

        ReleaseCOM(allAttachment, True)
        allAttachment = Nothing

        ' Returns the text of the last listed row, or empty when nothing was listed; despite the
        ' variable name it is not a count or a total.
        Return strTotalAttachments
        Exit Function
HandleErr:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl, "FileOI.GetAttachmentsText")
    End Function
    ''' <summary>
    ''' Opens the save dialog with the MSG filter and a suggested name; the result is "" when the
    ''' user cancels.
    ''' </summary>
    Function AskForFilePathToSave(Optional filename As String = "") As String
        Dim strFilePath As String = ""
        On Error GoTo Error_Handler
        strFilePath = SaveFileToDisk("Outlook Message Format (*.msg)|*.msg", filename)
        Return strFilePath
Error_Handler:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl, "FileOI.OpenFileFromDisk")
    End Function
    ''' <summary>
    ''' Shows the save dialog in a loop so that error 5 while reading the chosen name can be
    ''' retried. The chosen folder is remembered in EmailDestinationFolder.
    ''' </summary>
    Public Function SaveFileToDisk(strFilter As String, Optional filename As String = "") As String
        On Error GoTo Error_Handler
        Dim strCurrentFile As String = ""
        Dim intPathTooLongTryCount As Integer = 0

        While True
            ' The dialog starts in the last-used destination folder, but only when that folder
            ' still exists.
            If My.Computer.FileSystem.DirectoryExists(objUISettings.EmailDestinationFolder) Then
                SaveFileDialog1.InitialDirectory = objUISettings.EmailDestinationFolder
            End If

            SaveFileDialog1.Filter = strFilter
            SaveFileDialog1.FileName = filename

            On Error Resume Next
            If SaveFileDialog1.ShowDialog() = DialogResult.OK Then
                ' The folder is stored before the name is read, so even a choice that fails below
                ' updates the remembered folder.
                objUISettings.EmailDestinationFolder = fncGetFolderPath(SaveFileDialog1.FileName)
                objUISettings.SaveUICommon()

                On Error Resume Next
                strCurrentFile = SaveFileDialog1.FileName

                'Because of current path greater than MAX_PATH (260), saving was likely to fail
                If Err.Number = 5 Then
                    ' The counter allows three retries: error 5 raises it 0 to 1, 1 to 2 and 2 to
                    ' 3, each with a message and a new dialog; a fourth error 5 leaves the loop
                    ' with Err still set.
                    If intPathTooLongTryCount <= 2 Then '0=first time, 1=second time, 2=third time, 3= stop
                        Err.Clear()
                        intPathTooLongTryCount += 1
                        MsgBox(filename & vbCrLf & vbCrLf & "Path is too long. Try with a shorter name.", vbExclamation + vbOKOnly)
                    Else
                        Exit While 'stop trying
                    End If
                Else
                    ' Any other error jumps to the handler explicitly, because Resume Next is
                    ' active here.
                    If Err.Number <> 0 Then GoTo Error_Handler
                    Exit While
                End If
            Else
                ' On cancel, strCurrentFile stays "", so the caller sees an empty path.
                Exit While 'stop trying, user clicked on cancel
            End If
        End While

        ' Reached after the fourth error 5: the message is shown and the function returns Nothing
        ' instead of a path.
        If Err.Number <> 0 Then
            MsgBox("Cannot Output because of the following error:" & vbCrLf & Err.Description, vbOKOnly + vbCritical)
            Err.Clear()
            Exit Function
        End If

        Err.Clear()

        Return strCurrentFile

        Exit Function
Error_Handler:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl, "FileOI.SaveFileToDisk")
    End Function
    ''' <summary>
    ''' Returns the dialog's FileNames, or Nothing when the user cancels, and remembers the folder
    ''' of the first chosen file in strPSTFolder.
    ''' </summary>
    Public Function OpenFileFromDisk(strFilter As String) As String()
       On Error GoTo Error_Handler

        Dim arrFiles() As String = Nothing

        If My.Computer.FileSystem.DirectoryExists(objUISettings.strPSTFolder) Then
            OpenFileDialog1.InitialDirectory = objUISettings.strPSTFolder
        End If

        OpenFileDialog1.Filter = strFilter

        OpenFileDialog1.FileName = ""
        If OpenFileDialog1.ShowDialog() = DialogResult.OK Then
            arrFiles = OpenFileDialog1.FileNames


            Dim strFile As String = ""
            If arrFiles.Count > 0 Then
                strFile = arrFiles(0)
                ' Only an existing first file updates the remembered folder.
                If My.Computer.FileSystem.FileExists(strFile) Then
                    objUISettings.strPSTFolder = fncGetFolderPath(strFile)
                    objUISettings.SaveUICommon()
                End If
            End If
        End If

        Return arrFiles

    Exit Function
Error_Handler:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl, "FileOI.OpenFileFromDisk")
    End Function
    ''' <summary>
    ''' ReadUISettings must run first, because it creates the keyed columns that ContainsKey looks
    ''' up below.
    ''' </summary>
    Private Sub fMain_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        On Error GoTo Error_Handler

        ReadUISettings()
        resetEmailPreview()

        If m_SortingColumn Is Nothing Then
            If lvEmails.Columns.ContainsKey(objUISettings.SortingColumnName) Then
                m_SortingColumn = lvEmails.Columns.Item(objUISettings.SortingColumnName)

                'Maintain sorting
                If m_SortingColumn IsNot Nothing Then
                    Dim strOrder As String = ""
                    ' The saved order is mirrored onto the header: a saved "> " trims to ">" and
                    ' prefixes "< "; a saved "<" prefixes "> ". Any other value leaves strOrder
                    ' empty and the header text unchanged.
                    If Trim(objUISettings.SortingColumnOrder) = ">" Then
                        strOrder = "< "
                    ElseIf Trim(objUISettings.SortingColumnOrder) = "<" Then
                        strOrder = "> "
                    End If
                    m_SortingColumn.Text = strOrder & m_SortingColumn.Text
                End If
            End If
        Else
            ' When a sorting column is already set, its prefix is swapped between "> " and "< ".
            If m_SortingColumn.Text.StartsWith("> ") Then
                m_SortingColumn.Text = Replace(m_SortingColumn.Text, "> ", "< ")
            ElseIf m_SortingColumn.Text.StartsWith("< ") Then
                m_SortingColumn.Text = Replace(m_SortingColumn.Text, "< ", "> ")
            End If
        End If

        Exit Sub
Error_Handler:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl, "FileOI.fMain_Load")
    End Sub
    ''' <summary>
    ''' Closing persists widths, sort state, window and splitter through SaveUISettings.
    ''' </summary>
    Private Sub fMain_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        SaveUISettings()
    End Sub
    ''' <summary>
    ''' Replaces objUISettings with a fresh instance read from storage, then sets the edition text,
    ''' the columns, the window size and the preview orientation.
    ''' </summary>
    Private Sub ReadUISettings()
        On Error GoTo Error_Handler

        objUISettings = New cUISettings

        objUISettings.ReadUICommon()

        Dim strName As String = ""
        ' Registration takes priority over evaluation when choosing the edition label.
        If blnRegistered Then
            strName = "REGISTERED EDITION"
        ElseIf blnEval Then
            strName = "TRIAL EDITION"
        Else
            strName = "UNREGISTERED EDITION"
        End If

        Dim strFullname As String = ""
        ' Days remaining appear only in evaluation without registration; with neither flag set the
        ' label becomes "UNREGISTERED EDITION (Trial over. Register Now!)", and a registered copy
        ' shows the plain name.
        If blnEval = True And blnRegistered = False Then
            strFullname = strName & " (" & intRemainingdays & " days remaining for trial)"
        Else
            If Not blnRegistered Then strName &= " (Trial over. Register Now!)"
            strFullname = strName
        End If

        lblVersion.Text = strFullname
        Me.Text = "PeldeNor EML to MSG Converter" & " (" & fncAppVersion() & ") " & strName & " " & GetBitness()

        Dim intSubject_Width As Integer = objUISettings.Col_Subject
        Dim intFrom_Width As Integer = objUISettings.Col_From
        Dim intTo_Width As Integer = objUISettings.Col_To
        Dim intCc_Width As Integer = objUISettings.Col_Cc
        Dim intReceived_Width As Integer = objUISettings.Col_Received
        Dim intType_Width As Integer = objUISettings.Col_MessageClass

        ' A width of 0, as when nothing was saved yet, gets a fixed default per column.
        If intSubject_Width = 0 Then intSubject_Width = 200
        If intFrom_Width = 0 Then intFrom_Width = 150
        If intTo_Width = 0 Then intTo_Width = 150
        If intCc_Width = 0 Then intCc_Width = 150
        If intReceived_Width = 0 Then intReceived_Width = 200
        If intType_Width = 0 Then intType_Width = 100

        With lvEmails
            ' Each column's key and Tag equal its settings name, which lets SaveUISettings and the
            ' sort restore in fMain_Load find it by name.
            .Columns.Add("Col_Subject", "Subject", intSubject_Width).Tag = "Col_Subject"
            ' The attachment column has a fixed width of 30, an image header and centred text.
            Dim clnAttachments As ColumnHeader = .Columns.Add("Col_Attachments", "", 30)
            clnAttachments.Tag = "Col_Attachments"
            clnAttachments.ImageKey = "attachment"
            clnAttachments.TextAlign = HorizontalAlignment.Center
            .Columns.Add("Col_From", "From", intFrom_Width).Tag = "Col_From"
            .Columns.Add("Col_To", "To", intTo_Width).Tag = "Col_To"
            .Columns.Add("Col_Cc", "Cc", intCc_Width).Tag = "Col_Cc"
            .Columns.Add("Col_Received", "Received", intReceived_Width).Tag = "Col_Received"
            .Columns.Add("Col_MessageClass", "Type", intType_Width).Tag = "Col_MessageClass"
        End With

        Dim intWidth As Integer = objUISettings.Form_Width
        Dim intHeight As Integer = objUISettings.Form_Height

        ' Saved sizes below the minimum are raised; 640 by 400 becomes 800 by 500.
        If intWidth < 800 Then intWidth = 800
        If intHeight < 500 Then intHeight = 500

        Me.WindowState = objUISettings.WindowState
        ' A saved Minimized state opens as Normal, and in that case the saved size is not applied.
        If Me.WindowState = FormWindowState.Minimized Then
            Me.WindowState = FormWindowState.Normal
        Else
            Me.Width = intWidth
            Me.Height = intHeight
        End If

        ' Checking a box fires its handler, which splits the pane at half; the saved distance set
        ' on the next line then overrides that, so the order of these steps matters.
        If objUISettings.blnVerticalPreview Then
            cbVertical.Checked = True
        Else
            cbHorizontal.Checked = True
        End If
        tblRight.SplitterDistance = objUISettings.intSplitterPreview

        'Maintain sorting
        If m_SortingColumn IsNot Nothing Then
            lvwBooks_ColumnClick(lvEmails, m_SortingColumn, m_SortingColumn.Index)
        End If

        Exit Sub
Error_Handler:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl, "FileOI.ReadUISettings")
    End Sub
    ''' <summary>
    ''' Copies column widths, the sort column and its order, the window state and size, the splitter
    ''' and the orientation into objUISettings, then writes them once with SaveUICommon.
    ''' </summary>
    Private Sub SaveUISettings()
        On Error GoTo Error_Handler

        objUISettings.Col_Subject = lvEmails.Columns("Col_Subject").Width
        objUISettings.Col_From = lvEmails.Columns("Col_From").Width
        objUISettings.Col_To = lvEmails.Columns("Col_To").Width
        objUISettings.Col_Cc = lvEmails.Columns("Col_Cc").Width
        objUISettings.Col_Received = lvEmails.Columns("Col_Received").Width
        objUISettings.Col_MessageClass = lvEmails.Columns("Col_MessageClass").Width
        objUISettings.Col_Attachments = lvEmails.Columns("Col_Attachments").Width


        If m_SortingColumn IsNot Nothing Then
            objUISettings.SortingColumnName = m_SortingColumn.Name
            ' A header without a "> " or "< " prefix leaves the previously saved order unchanged.
            If m_SortingColumn.Text.StartsWith("> ") Then
                objUISettings.SortingColumnOrder = "> "
            ElseIf m_SortingColumn.Text.StartsWith("< ") Then
                objUISettings.SortingColumnOrder = "< "
            End If
        End If

        ' Minimized is never stored, so the next start does not open minimized.
        If Me.WindowState <> FormWindowState.Minimized Then
            objUISettings.WindowState = Me.WindowState

        End If

        ' The size is stored only in Normal state, so a maximized window keeps its last normal
        ' size for the next start.
        If Me.WindowState = FormWindowState.Normal Then
            objUISettings.Form_Width = Me.Width
            objUISettings.Form_Height = Me.Height
        End If

        objUISettings.intSplitterPreview = tblRight.SplitterDistance
        If cbVertical.Checked Then
            objUISettings.blnVerticalPreview = True
        Else
            objUISettings.blnVerticalPreview = False
        End If

        objUISettings.SaveUICommon()

        Exit Sub
Error_Handler:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl, "frmShellOptions.SaveUISettings")
    End Sub
    ''' <summary>
    ''' Starts the batch save of all checked rows to MSG files.
    ''' </summary>
    Private Sub cmdSaveAsPdfEmails_Click(sender As Object, e As EventArgs) Handles cmdSaveAsPdfEmails.Click
        subSaveEmailsToMsgs()
    End Sub
    ''' <summary>
    ''' Saves only the currently previewed message.
    ''' </summary>
    Private Sub cmdSaveAsPdfEmail_Click(sender As Object, e As EventArgs) Handles cmdSaveAsPdfEmail.Click
        SaveEmailToMsg()
    End Sub
    ''' <summary>
    ''' The header checkbox sets every row's Checked state to its own state.
    ''' </summary>
    Private Sub lblFolderName_CheckedChanged(sender As Object, e As EventArgs) Handles lblFolderName.CheckedChanged
        On Error GoTo Error_Handler
            For Each itm As ListViewItem In lvEmails.Items
                itm.Checked = lblFolderName.Checked
            Next
        Exit Sub
Error_Handler:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl, "MSOffice.lblFolderName_CheckedChanged")
    End Sub
    ''' <summary>
    ''' Saves objSelectedEmail as an MSG file at a path the user chooses, suggesting the previewed
    ''' file's name taken from wbPreview.Tag.
    ''' </summary>
    Private Sub SaveEmailToMsg()
        On Error GoTo Error_Handler

        If IsValidCall() = False Then Exit Sub

        If objSelectedEmail Is Nothing Then Exit Sub

        Dim strExt As String = ""
        Dim strFilename As String = ""
        strFilename = wbPreview.Tag
        ' strOutputEmailPdfFile is a shared variable outside this class; an empty result means the
        ' user cancelled.
        strOutputEmailPdfFile = Trim(AskForFilePathToSave(GetFileNameWithoutExtension(strFilename)))
        If strOutputEmailPdfFile = "" Then Exit Sub

        ' "C:\Out\note.msg" keeps ".msg", while "C:\Out\note.txt" ends up with ".txt.msg".
        strExt = GetExtensionNameFromFileName(strOutputEmailPdfFile)
        If strExt <> ".msg" Then
            strExt = strExt & ".msg"
        End If

        ' The extension is stripped, the base path passes through GetFileName250characters and
        ' fncClearEndSlash, and then the extension is added back before
        ' GetFileNamePathWithoutOverwriting is applied.
        strOutputEmailPdfFile = GetFilePathWithoutExtension(strOutputEmailPdfFile)
        strOutputEmailPdfFile = GetFileName250characters(strOutputEmailPdfFile)
        strOutputEmailPdfFile = fncClearEndSlash(strOutputEmailPdfFile) & strExt
        strOutputEmailPdfFile = GetFileNamePathWithoutOverwriting(strOutputEmailPdfFile)

        'this way we can save a new file name to the output extension (strOutputEmailPdfFile is a global variable and may have been changed)
        objSelectedEmail.SaveAs(strOutputEmailPdfFile, 1035)

        Exit Sub
Error_Handler:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl, "MSOffice.SaveEmailToPdf")
    End Sub
    ''' <summary>
    ''' Asks for a destination folder, remembers it, fills the shared colItems with each checked
    ''' row's Name (the file path) and Tag, and then opens fProgress modally.
    ''' </summary>
    Private Sub subSaveEmailsToMsgs()
        On Error GoTo Error_Handler

        If IsValidCall() = False Then Exit Sub

        ' colItems is cleared first so entries from an earlier run are not carried over.
        colItems.Clear()

        If lvEmails.CheckedItems.Count > 0 Then

            If My.Computer.FileSystem.DirectoryExists(objUISettings.FolderDestinationFolder) Then
                FBD.SelectedPath = objUISettings.FolderDestinationFolder
            End If

            FBD.ShowNewFolderButton = True
            FBD.Description = "Choose a destination folder from your disk where the MSG files would be saved."
            If FBD.ShowDialog() = System.Windows.Forms.DialogResult.OK Then

                ' The run goes ahead only when the chosen folder exists on disk.
                If My.Computer.FileSystem.DirectoryExists(FBD.SelectedPath) Then
                    objUISettings.FolderDestinationFolder = FBD.SelectedPath
                    objUISettings.SaveUICommon()

                    For Each itm As ListViewItem In lvEmails.CheckedItems
                        colItems.Add(itm.Name, itm.Tag)
                    Next

                        frmOutlookAlert = New fProgress


                    ' ShowDialog(Me) blocks here until the fProgress form closes.
                    frmOutlookAlert.ShowDialog(Me)
                End If
            End If
        End If

        Exit Sub
Error_Handler:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl, "MSOffice.SaveEmailsToPDFsToolStripMenuItem1_Click")
    End Sub

    ''' <summary>
    ''' Switches the panes to vertical orientation and splits the width in half.
    ''' </summary>
    Private Sub cbKBVertical_CheckedChanged(sender As Object, e As EventArgs) Handles cbVertical.CheckedChanged
        On Error GoTo Error_Handler
        tblRight.Orientation = System.Windows.Forms.Orientation.Vertical
        tblRight.SplitterDistance = tblRight.Width / 2

        Exit Sub
Error_Handler:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl, "MSOffice.cbKBVertical_CheckedChanged")
    End Sub

    ''' <summary>
    ''' Switches the panes to horizontal orientation and splits the height in half.
    ''' </summary>
    Private Sub cbKBHorizontal_CheckedChanged(sender As Object, e As EventArgs) Handles cbHorizontal.CheckedChanged
        On Error GoTo Error_Handler
        tblRight.Orientation = System.Windows.Forms.Orientation.Horizontal
        tblRight.SplitterDistance = tblRight.Height / 2
        Exit Sub
Error_Handler:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl, "MSOffice.cbKBHorizontal_CheckedChanged")
    End Sub

    ''' <summary>
    ''' Forwards the clicked column index to lvwBooks_ColumnClick, the same routine used to reapply
    ''' the sort after loading.
    ''' </summary>
    Private Sub lvEmails_ColumnClick(sender As Object, e As ColumnClickEventArgs) Handles lvEmails.ColumnClick
        On Error GoTo Error_Handler
        lvwBooks_ColumnClick(lvEmails, m_SortingColumn, e.Column)

        Exit Sub
Error_Handler:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl, "MSOffice.lvEmails_ColumnClick")
    End Sub
    ''' <summary>
    ''' Only sets the flag; the loading loops stop when they next check it.
    ''' </summary>
    Private Sub cbCancelLoading_ButtonClick(sender As Object, e As EventArgs) Handles cbCancelLoading.ButtonClick
        blnCancelLoading = True
    End Sub

    ''' <summary>
    ''' Shows the About form as a modal dialog.
    ''' </summary>
    Private Sub AboutToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles AboutToolStripMenuItem.Click
        Dim frmAboutform As New frmAbout
        frmAboutform.ShowDialog()
        frmAboutform = Nothing
    End Sub

    Private Sub ProductWebsiteToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ProductWebsiteToolStripMenuItem.Click
        ProductUrl()
    End Sub

    Private Sub FAQsToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles FAQsToolStripMenuItem.Click
        KnowledgeBaseUrl()
    End Sub

    Private Sub CheckSupportValidityToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles CheckSupportValidityToolStripMenuItem.Click
        subCheckSupportSubscription()
    End Sub

    ''' <summary>
    ''' Shows the license dialog, then reads the settings again and refreshes the edition label and
    ''' title.
    ''' </summary>
    Private Sub LicenseInformationToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles LicenseInformationToolStripMenuItem.Click
        On Error GoTo Error_Handler
        Dim frmLicenseForm As New fLicense
        frmLicenseForm.ShowDialog()

        'kill form as it pose a problem when registering
        On Error Resume Next
        frmLicenseForm.Close()
        frmLicenseForm = Nothing
        Err.Clear()

        Dim strName As String = ""
        ' Settings are reread before blnRegistered is tested, so the label reflects a registration
        ' made in the dialog.
        objGlobalSettings.ReadSettings()
        If blnRegistered Then
            strName = "REGISTERED EDITION"
        Else
            strName = "TRIAL EDITION"
        End If
        lblVersion.Text = strName
        Me.Text = "PeldeNor EML to MSG Converter" & " (" & fncAppVersion() & ") " & strName

        Exit Sub
Error_Handler:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl, "frmShellOptions.cmdAbout_Click")
    End Sub

    Private Sub HelpManualToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles HelpManualToolStripMenuItem.Click
        OpenHelpPDFFile()
    End Sub

    ''' <summary>
    ''' Ctrl+A selects every row, Ctrl+Z clears the selection, and Delete removes the selected rows.
    ''' </summary>
    Private Sub lvEmails_KeyDown(sender As Object, e As KeyEventArgs) Handles lvEmails.KeyDown
        On Error GoTo Error_Handler
        If e.KeyCode = Keys.A And e.Control Then
            If lvEmails.Items.Count > 0 Then
                For Each itm As ListViewItem In lvEmails.Items
                    itm.Selected = True
                Next
            End If
        ElseIf e.KeyCode = Keys.Z And e.Control Then
            If lvEmails.Items.Count > 0 Then
                For Each itm As ListViewItem In lvEmails.Items
                    itm.Selected = False
                Next
            End If
        ElseIf e.KeyCode = Keys.Delete Then
            RemoveMsgFiles()
        End If
        Exit Sub
Error_Handler:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl, "lvEmails_KeyDown")
    End Sub

    ''' <summary>
    ''' Removes the selected rows from the list only; the EML files on disk are left alone.
    ''' </summary>
    Private Sub RemoveMsgFiles()
        On Error GoTo Error_Handler
        If lvEmails.SelectedItems.Count > 0 Then

            'Remove selected items from Listview
            Dim lstView As ListViewItem = Nothing
            Dim strMsgFilePath As String = ""

            ' A single selected row is removed directly.
            If lvEmails.SelectedItems.Count = 1 Then
                lstView = lvEmails.SelectedItems(0)

                'remove from view
                lstView.Remove()
            Else
                ' Paths are collected first, and here the list serves only as the non-empty check
                ' before removal.
                Dim lstMsgFilesToDelete As New List(Of String)
                For Each lstView In lvEmails.SelectedItems
                    strMsgFilePath = lstView.Name

                    lstMsgFilesToDelete.Add(strMsgFilePath)
                Next

                If lstMsgFilesToDelete.Count > 0 Then
                    For Each lstView In lvEmails.SelectedItems
                        lstView.Remove()
                    Next
                End If
            End If
            ' Only lblPSTsOpened gets the new count here.
            lblPSTsOpened.Text = "MSG files in List : " & lvEmails.Items.Count
        End If
       Exit Sub
Error_Handler:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl, "RemoveMsgFiles")
    End Sub

    ''' <summary>
    ''' Opens the browser's print dialog for the preview page.
    ''' </summary>
    Private Sub cmdPrint_Click(sender As Object, e As EventArgs) Handles cmdPrint.Click
        On Error GoTo Error_Handler
        wbPreview.ShowPrintDialog()
        Exit Sub
Error_Handler:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl, "cmdPrint_Click")
    End Sub

    Private Sub lvEmails_SelectedIndexChanged(sender As Object, e As EventArgs) Handles lvEmails.SelectedIndexChanged

    End Sub

    Private Sub lvFiles_SelectedIndexChanged(sender As Object, e As EventArgs) Handles lvFiles.SelectedIndexChanged

    End Sub

    Private Sub lvFiles_DoubleClick(sender As Object, e As EventArgs) Handles lvFiles.DoubleClick
        subOpenSelectedAttachment()
    End Sub

    ''' <summary>
    ''' A right-click shows the attachment menu, with Open hidden when more than one row is
    ''' selected, since subOpenSelectedAttachment acts only on exactly one row.
    ''' </summary>
    Private Sub lvFiles_MouseClick(sender As Object, e As MouseEventArgs) Handles lvFiles.MouseClick
        On Error GoTo Error_Handler

        If e.Button = MouseButtons.Right Then
            'Attachments
            If lvFiles.SelectedItems.Count > 1 Then
                OpenToolStripMenuItem.Visible = False
            Else
                OpenToolStripMenuItem.Visible = True
            End If

            ' The menu appears at the click point relative to lvFiles.
            cmsAttachments.Show(sender, e.Location)
        End If

        Exit Sub
Error_Handler:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl, "frmPreviewEmail.lvFiles_MouseClick")
    End Sub

    Private Sub OpenToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles OpenToolStripMenuItem.Click
        subOpenSelectedAttachment()
    End Sub
    ''' <summary>
    ''' Asks for confirmation, then opens the single selected attachment of objSelectedEmail.
    ''' </summary>
    Private Sub subOpenSelectedAttachment()
        On Error GoTo Error_Handler

        If objSelectedEmail Is Nothing Then Exit Sub

        Dim strFilePath As String = ""
        Dim strMessage As String = "You should only open attachments from a trustworthy source." & vbCrLf & vbCrLf & _
            "Attachment: [ATTACHMENT_NAME] " & vbCrLf & vbCrLf & _
            "Would you like to open the file anyway?"

        If lvFiles.SelectedItems.Count = 1 Then
            ' The row text "name (size)" is passed on unchanged, because OpenAttachmentDirectly
            ' matches on that same text.
            strFilePath = lvFiles.SelectedItems.Item(0).Text

            ' The [ATTACHMENT_NAME] placeholder is replaced by the row text.
            Dim intRslt As MsgBoxResult = MsgBox(Replace(strMessage, "[ATTACHMENT_NAME]", strFilePath), vbQuestion + vbYesNo)
            If intRslt = MsgBoxResult.Yes Then
                OpenAttachmentDirectly(objSelectedEmail, strFilePath)
            End If
        End If


        Exit Sub
Error_Handler:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl, "frmShellOptions.subOpenSelectedAttachment")
    End Sub
    ''' <summary>
    ''' Finds the attachment whose rebuilt "DisplayName (size)" text equals the given name, saves it
    ''' to the temp folder and opens it with ExecuteShell.
    ''' </summary>
    Private Sub OpenAttachmentDirectly(mailMessageTemp As Object, strSelectAttachmentName As String)
        On Error GoTo HandleErr

        'Iterate the attachments and save the selected one to the temp path
        Dim allAttachment As Object = Nothing
        Dim attachment As Object = Nothing
        Dim strFilePath As String = ""
        Dim strName As String = ""

        allAttachment = mailMessageTemp.Attachments
        If allAttachment.Count = 0 Then
            ReleaseCOM(allAttachment, True)
            allAttachment = Nothing
            Exit Sub
        End If

        For Each attachment In allAttachment
            strName = attachment.DisplayName & " (" & GetSizeReadable(attachment.FileSize) & ")"
            If strSelectAttachmentName = strName Then
                ' The temp path uses the file-name part of DisplayName.
                strFilePath = GetTempFile(System.IO.Path.GetFileName(attachment.DisplayName))

                On Error Resume Next
                ' A stale copy from an earlier open is deleted, and a failure to delete is
                ' ignored.
                If My.Computer.FileSystem.FileExists(strFilePath) Then
                    DeleteFileIOWithoutConfirmation(strFilePath)
                End If
                Err.Clear()

                On Error GoTo HandleErr
                ' If the old copy is still there, a random six-character name with the
                ' attachment's extension is used instead.
                If My.Computer.FileSystem.FileExists(strFilePath) Then
                    strFilePath = GetTempFile(GenerateRandomString(6) & GetExtensionNameFromFileName(attachment.DisplayName))
                End If

                attachment.SaveAsFile(strFilePath)
                ' The search stops at the first match.
                Exit For
            End If
            ReleaseCOM(attachment, True)
            attachment = Nothing
        Next

        ReleaseCOM(allAttachment, True)
        allAttachment = Nothing

        ' With no match, strFilePath stays "" and nothing is opened.
        If My.Computer.FileSystem.FileExists(strFilePath) Then
            ExecuteShell(strFilePath)
        End If

        Exit Sub
HandleErr:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl, "FileOI.OpenAttachmentDirectly")
    End Sub

    ''' <summary>
    ''' With several rows selected the user picks a folder; with one row a file save dialog suggests
    ''' a name, and then SaveAttachments writes the matching attachments.
    ''' </summary>
    Private Sub SaveAsToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles SaveAsToolStripMenuItem.Click
        On Error GoTo Error_Handler
        Dim strDestination As String = ""
        Dim lstAttachmentsToSave As New List(Of String)
        Dim lstItemSelected As ListViewItem = Nothing

        If objSelectedEmail IsNot Nothing Then

            If lvFiles.SelectedItems.Count > 1 Then
                For Each lstItemSelected In lvFiles.SelectedItems
                    lstAttachmentsToSave.Add(lstItemSelected.Text)
                Next

                strDestination = BrowserForFolder()
                If strDestination = "" Then Exit Sub
            Else
                lstItemSelected = lvFiles.SelectedItems(0)
                lstAttachmentsToSave.Add(lstItemSelected.Text)
                ' The suggested name is the row text cut at " (", which drops the size suffix.
                strDestination = SaveFileToDisk("*.*|*.*", Trim(GetContentBeforePhraseRev(lstItemSelected.Text, " (")))
            End If

            ' This check also covers a cancelled save dialog in the single-row branch.
            If strDestination = "" Then Exit Sub

            SaveAttachments(objSelectedEmail, lstAttachmentsToSave, strDestination)
        End If

        Exit Sub
Error_Handler:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl, "frmShellOptions.SaveAsToolStripMenuItem_Click")
    End Sub
    ''' <summary>
    ''' Saves each attachment whose rebuilt "DisplayName (size)" text is in the list. An existing
    ''' folder as the destination gives folder plus FileName for each one; otherwise the destination
    ''' is used as the full file path.
    ''' </summary>
    Private Sub SaveAttachments(mailMessageTemp As Object, lstAttachmentsToSave As List(Of String), strDestination As String)
        On Error GoTo HandleErr

        Dim allAttachment As Object = Nothing
        Dim attachment As Object = Nothing
        Dim strFilePath As String = ""
        Dim strName As String = ""
        Dim strNewFolder As String = ""

        allAttachment = mailMessageTemp.Attachments
        If My.Computer.FileSystem.DirectoryExists(strDestination) Then
            strNewFolder = fncClearEndSlash(strDestination) & "\"
        End If
        If allAttachment.Count = 0 Then
            ReleaseCOM(allAttachment, True)
            allAttachment = Nothing
            Exit Sub
        End If

        For Each attachment In allAttachment
            strName = attachment.DisplayName & " (" & GetSizeReadable(attachment.FileSize) & ")"
            ' Matching uses the same text that GetAttachmentsText shows in lvFiles.
            If lstAttachmentsToSave.Contains(strName) Then
                If strNewFolder <> "" Then
                    strFilePath = strNewFolder & System.IO.Path.GetFileName(attachment.FileName)
                Else
                    strFilePath = strDestination
                End If

                attachment.SaveAsFile(strFilePath)
            End If

            ReleaseCOM(attachment, True)
            attachment = Nothing
        Next

        ReleaseCOM(allAttachment, True)
        allAttachment = Nothing

        Exit Sub
HandleErr:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl, "FileOI.SaveAttachments")
    End Sub
    ''' <summary>
    ''' Returns the chosen folder, or "" when the dialog is cancelled.
    ''' </summary>
    Function BrowserForFolder() As String
        On Error GoTo Error_Handler
        Dim strOutFolder As String = ""

        FBD.ShowNewFolderButton = True
        FBD.Description = "Select a file folder to save the attachments to"
        If FBD.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
            strOutFolder = FBD.SelectedPath
        End If
        Return strOutFolder
        Exit Function
Error_Handler:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl, "frmPreviewEmail.BrowserForFolder")
    End Function
    ''' <summary>
    ''' Saves every attachment of the previewed message into a folder the user picks.
    ''' </summary>
    Private Sub SaveAllToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles SaveAllToolStripMenuItem.Click
        On Error GoTo Error_Handler
        Dim strDestination As String = ""
        Dim lstItemSelected As ListViewItem = Nothing

        If objSelectedEmail IsNot Nothing Then

            strDestination = BrowserForFolder()
            If strDestination = "" Then Exit Sub

            SaveAllAttachments(objSelectedEmail, strDestination)
        End If

        Exit Sub
Error_Handler:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl, "frmShellOptions.SaveAllToolStripMenuItem_Click")
    End Sub
    ''' <summary>
    ''' Saves every attachment under its FileName into the folder, without the exclusion rule
    ''' GetAttachmentsText applies, so attachments not shown in lvFiles are saved too.
    ''' </summary>
    Private Sub SaveAllAttachments(mailMessageTemp As Object, strDestination As String)
        On Error GoTo Error_Handler
        Dim allAttachment As Object = Nothing
        Dim attachment As Object = Nothing
        Dim strFilePath As String = ""
        Dim strNewFolder As String = ""

        allAttachment = mailMessageTemp.Attachments
        If My.Computer.FileSystem.DirectoryExists(strDestination) Then
            strNewFolder = fncClearEndSlash(strDestination) & "\"
        End If

        If allAttachment.Count = 0 Then
            ReleaseCOM(allAttachment, True)
            allAttachment = Nothing
            Exit Sub
        End If

        For Each attachment In allAttachment
            strFilePath = strNewFolder & System.IO.Path.GetFileName(attachment.FileName)
            attachment.SaveAsFile(strFilePath)

            ReleaseCOM(attachment, True)
            attachment = Nothing
        Next

        ReleaseCOM(allAttachment, True)
        allAttachment = Nothing

        Exit Sub
Error_Handler:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl, "FileOI.SaveAllAttachments 2")
    End Sub

End Class
