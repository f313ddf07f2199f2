' Provides the advanced-mode main window of an MSG-to-PST converter. The user adds disk folders of
' .msg files to a tree, browses each folder's files one page at a time in a list view, and picks
' folders or files to write into a new or existing PST. Tree node keys hold full folder paths and
' list item names hold full .msg file paths, so these keys carry the data from the tree and list
' into the export calls. Paging relies on shared state (MsgFiles, TotalEmails, intCurrentPage,
' intTotalPages, ciEmailBatch), which ListEmailsFromFolder resets and the Navigate methods advance
' through ListEmailsFromFolderPage. Export entry points fill shared collections and values
' (colFolders, colItems, colPSTs, OutputPstFile, RdoFolderPath, WorkMode, ChosenMsgFileFolder) and
' then open a modal fProgress dialog, while layout and options are read from objUISettings on load
' and written back on closing.
Imports System.ComponentModel
Imports System.IO
Imports System.Collections.ObjectModel
Public Partial Class fMain

#Region "Variables"
    ''' <summary>
    ''' Selects which page NavigateToPage moves to; each value is handled by one Navigate method.
    ''' </summary>
    Private Enum eNavigate
        FirstPage
        PreviousPage
        NextPage
        LastPage
    End Enum
    Private MouseDownPos As Point
    ''' <summary>
    ''' When True, tree-loading errors go to subGlobalErrorHandlerWithoutReset instead of
    ''' subGlobalErrorHandler; only LoadFoldersToTreeView and ScanFolders read it.
    ''' </summary>
    Private blnFromInbox As Boolean = False
    Dim strTempSubFolder As String = ""
    ''' <summary>
    ''' Reset to False before each folder load and each folder listing.
    ''' </summary>
    Private blnCancelLoading As Boolean = False
    Private hitItem As ListViewItem = Nothing
    ''' <summary>
    ''' False while fMain_Load runs DisbleControls and ReadUISettings, True afterwards.
    ''' </summary>
    Private blnFinishedLoading As Boolean = False
    Dim objSelectedNode As TreeNode
    Dim SelectedEmailFolderPath As String = ""
    ''' <summary>
    ''' Set by cmdSimpleMode_Click so that SaveUISettings, which runs from FormClosing, skips subEnd
    ''' when the window closes only to switch to simple mode.
    ''' </summary>
    Dim blnCancel As Boolean = False
    Private strStoreID As String = ""
    ''' <summary>
    ''' Stays False until fMain_Load finishes, so the CheckedChanged raised when ReadUISettings
    ''' restores chkIncludeSubFolders does not rebuild the tree during startup.
    ''' </summary>
    Dim blnLoaded As Boolean = False
#End Region
    ''' <summary>
    ''' The tooltips embed the value of ciEmailBatch at the time this runs, so they state the same
    ''' page size that ListEmailsFromFolder and ListEmailsFromFolderPage use.
    ''' </summary>
    Private Sub subSetupTTForPages()
        On Error GoTo err_Error

        With Me.TT
            Call .SetToolTip(Me.cbFirst, "Display the 1st " & ciEmailBatch & " emails")
            Call .SetToolTip(Me.cbPrevious, "Display the previous " & ciEmailBatch & " emails")
            Call .SetToolTip(Me.tbPages, "Currently displaying the " & ciEmailBatch & " emails)")
            Call .SetToolTip(Me.cbNext, "Display the next " & ciEmailBatch & " emails")
            Call .SetToolTip(Me.cbLast, "Display the last " & ciEmailBatch & " emails")
            Call .SetToolTip(Me.cmdSaveAsPdfFolders, "Save emails from the checked MSG folders to PST in bulk")
            Call .SetToolTip(Me.cmdSaveAsPdfEmails, "Save checked emails from the current MSG folder to PST in bulk")
        End With

        GoTo exit_Handler
err_Error:
        Call subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "fMain.subSetupTTForPages")
exit_Handler:
    End Sub

    ''' <summary>
    ''' Lets the user pick a folder, appends it as a new root in tvAccounts and shows the tree in
    ''' place of the placeholder panel. Cancelling the folder dialog leaves the form unchanged. Both
    ''' export-related buttons are enabled once at least one folder has been added.
    ''' </summary>
    Private Sub cmdAddFolders_Click(sender As Object, e As EventArgs) Handles cmdAddMSGFolder.Click
        On Error GoTo err_Error

        Me.FBD.Description = "Choose a folder from your disk where the MSG files are located."

        If Me.FBD.ShowDialog() <> DialogResult.OK Then
            Exit Sub
        End If

        blnCancelLoading = False

        Call LoadFoldersToTreeView(Me.FBD.SelectedPath)
        Me.cmdSaveAsPdfFolders.Enabled = True
        Me.cmdRemoveFolder.Enabled = True

        ' The tree takes column 0, row 1 of the table, the same cell that fMain_Load gave the
        ' placeholder pAccountsInfo.
        Me.tlpAccounts.Controls.Remove(Me.pAccountsInfo)
        Me.tlpAccounts.Controls.Add(Me.tvAccounts, 0, 1)
        Me.tvAccounts.Dock = DockStyle.Fill

        Me.tvAccounts.ExpandAll()

        Me.pAccountsInfo.Visible = False
        Me.tvAccounts.Visible = True

        GoTo exit_Handler
err_Error:
        Call subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "fMain.cmdAddFolders_Click")
exit_Handler:
    End Sub

    ''' <summary>
    ''' Adds RootFolder as a new root node keyed by its full path and, when chkIncludeSubFolders is
    ''' checked, its whole directory tree below it. The root text is GetFolderNameFromPath of the
    ''' path, then the GetFilesCount result in parentheses only when it is above zero, then
    ''' fncGetFolderPath of the path in brackets. A count of 12 adds " (12)", while a count of 0
    ''' adds nothing. Every new node takes the check state of lblAccountsList, and
    ''' ResetTreeViewNodes relies on the key being the path when it rebuilds the tree.
    ''' </summary>
    Private Sub LoadFoldersToTreeView(ByVal RootFolder As String)
        On Error GoTo err_Error

        Dim objRootFolder As DirectoryInfo = My.Computer.FileSystem.GetDirectoryInfo(RootFolder)

        Dim objDirectory As DirectoryInfo = Nothing
        Dim objFolderNode As TreeNode = Nothing
        Dim objSubFolderNode As TreeNode = Nothing
        Dim intTotalEmails As Integer = 0
        Dim strNodeText As String = ""
        Dim intRecordCount As Integer = 0
        Dim oufFolder As Object = Nothing
        Dim strCount As String = ""

        intTotalEmails = GetFilesCount(RootFolder)
        If intTotalEmails > 0 Then
            strCount = " (" & intTotalEmails & ")"
        End If
        ' The first argument is the node key (the full path). The image key "folder-home" marks
        ' roots, which tvAccounts_AfterSelect keeps as the selected image.
        objFolderNode = Me.tvAccounts.Nodes.Add(RootFolder, _
                                                GetFolderNameFromPath(RootFolder) & strCount & " [" & fncGetFolderPath(RootFolder) & "]", _
                                                "folder-home")
        ' Tag keeps the bare folder name, without the count and bracketed path shown in Text.
        objFolderNode.Tag = GetFolderNameFromPath(RootFolder)
        objFolderNode.Checked = Me.lblAccountsList.Checked

        If Me.chkIncludeSubFolders.Checked Then
            Dim strFolderPath As String = ""
            Dim strImageKey As String = ""
            Dim intNumberOfFolders As Integer = 0
            Dim intFolders As Integer = 0

            ' Only the first level is handled here and deeper levels go through ScanFolders.
            ' Unlike the root, subfolder nodes always show a count, even "(0)".
            For Each subFolder As DirectoryInfo In objRootFolder.GetDirectories
                intNumberOfFolders = intNumberOfFolders + 1
                strImageKey = "folder"
                strFolderPath = subFolder.FullName
                If strFolderPath <> "" Then
                    intTotalEmails = GetFilesCount(strFolderPath)
                    strNodeText = subFolder.Name & " (" & intTotalEmails & ")"
                    ' The key is the full path, which ListEmailsInLV passes on as the folder to
                    ' list and ScanPSTNodes collects for export.
                    objSubFolderNode = objFolderNode.Nodes.Add(strFolderPath, strNodeText, strImageKey)
                    objSubFolderNode.Checked = Me.lblAccountsList.Checked

                    ' ScanFolders is entered only when there is at least one deeper folder to add
                    ' below this node.
                    If subFolder.GetDirectories.Count > 0 Then
                        Call ScanFolders(objSubFolderNode, subFolder)
                    End If
                End If

                ReleaseCOM(oufFolder, True)
                oufFolder = Nothing
            Next subFolder
            objFolderNode.ExpandAll()
        End If

        objFolderNode = Nothing

        ' Counts the root nodes, which is the number of added MSG folders and the same figure as
        ' tvAccounts.Nodes.Count used for the second label.
        Dim intCountFolders As Integer = 0
        For Each objFolderNode In Me.tvAccounts.Nodes
            intCountFolders = intCountFolders + 1
        Next

        lblPSTsOpened.Text = "MSG Folders: " & intCountFolders
        Me.lblAccountsList.Text = "MSG Folders (" & Me.tvAccounts.Nodes.Count & ")"

        GoTo exit_Handler
err_Error:
        ' Errors here are reported under the name fMain.LoadPST, and blnFromInbox picks which
        ' handler variant receives them.
        If Me.blnFromInbox Then
            Call subGlobalErrorHandlerWithoutReset(Err.Description, Err.Number, Erl(), "fMain.LoadPST")
        Else
            Call subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "fMain.LoadPST")
        End If
exit_Handler:
    End Sub

    ''' <summary>
    ''' Recursively mirrors the directory tree below oufFolder under objFolderNode, depth first,
    ''' with the same key, text and check rules as the first level in LoadFoldersToTreeView. Each
    ''' call has its own error handler, so an error in a deep folder is reported under
    ''' fMain.ScanFolders by the call where it occurred.
    ''' </summary>
    Private Sub ScanFolders(ByRef objFolderNode As TreeNode, ByVal oufFolder As DirectoryInfo)
        On Error GoTo Err_Error

        Dim strImageKey As String = ""
        Dim objSubFolderNode As TreeNode
        Dim intCountFiles As Integer = 0
        Dim intFolders As Integer = 0
        Dim strText As String = ""
        Dim objOutlookSubFolder As Object = Nothing

        For Each subFolder As DirectoryInfo In oufFolder.GetDirectories

            intCountFiles = GetFilesCount(subFolder.FullName)
            strText = subFolder.Name & " (" & intCountFiles & ")"

            strImageKey = "folder"
            objSubFolderNode = objFolderNode.Nodes.Add(subFolder.FullName, strText, strImageKey)

            objSubFolderNode.Checked = Me.lblAccountsList.Checked
            If subFolder.GetDirectories.Count > 0 Then
                Call ScanFolders(objSubFolderNode, subFolder)
            End If
            objOutlookSubFolder = Nothing
        Next subFolder

        GoTo exit_Handler
Err_Error:
        If Me.blnFromInbox Then
            Call subGlobalErrorHandlerWithoutReset(Err.Description, Err.Number, Erl(), "fMain.ScanFolders")
        Else
            Call subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "fMain.ScanFolders")
        End If

exit_Handler:
    End Sub

    ''' <summary>
    ''' Lists the first page of the selected folder. Root nodes keep their own image when selected,
    ''' and any other node shows the open-folder image. The email list is hidden behind pFolderInfo
    ''' while ListEmailsInLV fills it, then shown again.
    ''' </summary>
    Private Sub tvAccounts_AfterSelect(sender As Object, e As TreeViewEventArgs) Handles tvAccounts.AfterSelect
        On Error GoTo err_Error

        If e.Node.Parent Is Nothing Then
            e.Node.SelectedImageKey = e.Node.ImageKey
        Else
            e.Node.SelectedImageKey = "folder-open"
        End If
        Me.lblLoading.Text = ""
        Me.lblPercentage.Text = ""
        Me.lblSearchInfo.Text = "Tip: Double-click an email to preview the content"
        Me.pb.Value = 0
        Me.pb.Visible = False
        Me.lvEmails.Visible = False
        Me.pFolderInfo.Visible = True

        Me.lvEmails.Items.Clear()
        Call ListEmailsInLV(e.Node)

        Me.pb.Visible = False
        Me.lvEmails.Visible = True
        Me.pFolderInfo.Visible = False

        GoTo exit_Handler
err_Error:
        Call subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "fMain.tvAccounts_AfterSelect")
exit_Handler:
    End Sub

    ''' <summary>
    ''' The node's Name is its folder path. ListEmailsFromFolder must run before
    ''' InitializeNavigationButtons because it sets intTotalPages, which decides which paging
    ''' buttons are enabled. TotalEmails is read after the listing for the same reason.
    ''' </summary>
    Private Sub ListEmailsInLV(ByVal objSelectedNode As TreeNode)
        On Error GoTo err_Error

        Me.lblActiveFolder.Text = "Active Folder:"
        blnCancelLoading = False

        Me.tbPages.Text = ListEmailsFromFolder(objSelectedNode.Name)
        Me.lblFolderStatus.Text = "Emails: " & TotalEmails
        Me.lblSearchInfo.Text = "Tip: Double-click an email to preview the content"

        Call InitializeNavigationButtons()
        Me.lblFolderName.Text = objSelectedNode.Text
        Me.lblActiveFolder.Text = "Active Folder: " & objSelectedNode.Text

        GoTo exit_Handler
err_Error:
        Call subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "fMain.tvFolders_NodeMouseClick")
exit_Handler:

    End Sub

    ''' <summary>
    ''' Loads the top-level *.msg files of MsgFileFolder into the shared MsgFiles array, resets
    ''' paging to page 1, fills lvEmails with the first page and returns range text. With
    ''' ciEmailBatch at 100 and 250 files, the text is "1-100 of 250". lvEmails.Tag keeps the folder
    ''' path for the export commands. For an empty folder the function returns no text and leaves
    ''' intTotalPages at 0, so InitializeNavigationButtons turns all paging off.
    ''' </summary>
    Public Function ListEmailsFromFolder(ByVal MsgFileFolder As String) As String
        On Error GoTo err_Error

        Me.lvEmails.Items.Clear()
        Me.lvEmails.Tag = MsgFileFolder
        Dim strPageText As String = ""
        Dim objDirectoryInfo As DirectoryInfo = Nothing

        objDirectoryInfo = My.Computer.FileSystem.GetDirectoryInfo(MsgFileFolder)
        ' Subfolders are not read, so each tree node lists only the files directly inside its own
        ' folder.
        MsgFiles = objDirectoryInfo.GetFiles("*.msg", SearchOption.TopDirectoryOnly)

        intCurrentPage = 1
        intTotalPages = 0
        TotalEmails = MsgFiles.Count

        If TotalEmails > 0 Then
            Me.lblSearchInfo.Text = TotalEmails & " found"
        Else
            Me.lblSearchInfo.Text = "No match found!"
        End If
        If TotalEmails = 0 Then Exit Function

        Dim intEmailsPerPage As Integer = 0

        ' The page count rounds up. With ciEmailBatch at 100, 250 files give 2.5 and so 3 pages,
        ' while exactly 100 files give 1 page.
        Dim decTotalPages As Decimal = TotalEmails / ciEmailBatch
        intTotalPages = CInt(Decimal.Ceiling(decTotalPages))

        ' A single page holds all the files, which are at most ciEmailBatch. With more than one
        ' page, the total exceeds the batch, so the first page is always full.
        If intTotalPages = 1 Then
            intEmailsPerPage = TotalEmails
        Else
            intEmailsPerPage = ciEmailBatch
        End If

        Dim intLoopStartIndex As Integer = 0
        Dim intLoopEndIndex As Integer = intEmailsPerPage
        ' This text uses a zero-based start, but ListEmailsInLV overwrites tbPages with the
        ' one-based text this function returns.
        Me.tbPages.Text = intLoopStartIndex & "-" & intLoopEndIndex & " of " & TotalEmails

        Dim listViewItems As New List(Of ListViewItem)
        Dim item As ListViewItem = Nothing

        Dim objMsgFile As FileInfo = Nothing
        Dim strDate As String = ""
        Dim strSubject As String = ""
        Dim strSize As String = ""
        Dim strImageKey As String = ""

        ' Each row shows the file name, creation time and readable size. The item's Name holds the
        ' full path, which the preview and subExportMailsToPstFolder use.
        For i As Integer = intLoopStartIndex To intLoopEndIndex - 1
            objMsgFile = MsgFiles(i)
            strImageKey = "mail"
            strSubject = objMsgFile.Name
            If strSubject = "" Then strSubject = " "
            strSize = GetSizeReadable(objMsgFile.Length)
            strDate = objMsgFile.CreationTime
            If strDate = "" Then strDate = " "

            item = New ListViewItem(New String() {strSubject, strDate, strSize})
            item.Name = objMsgFile.FullName
            item.ImageKey = strImageKey
            listViewItems.Add(item)
        Next i
        If listViewItems.Count > 0 Then
            ' All rows are added in a single AddRange call rather than one Add per file.
            Me.lvEmails.Items.AddRange(listViewItems.ToArray())
        End If

        listViewItems.Clear()
        listViewItems = Nothing

        ' The start is shown one-based, so 250 files with a batch of 100 return "1-100 of 250".
        ListEmailsFromFolder = (intLoopStartIndex + 1) & "-" & intLoopEndIndex & " of " & TotalEmails

        GoTo exit_Handler
err_Error:
        Call subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "fMain.ListEmailsFromFolder")
exit_Handler:
    End Function


    ''' <summary>
    ''' Refills lvEmails with page intPage (1-based) of the MsgFiles already loaded by
    ''' ListEmailsFromFolder and returns its range text. It does not change intCurrentPage, which
    ''' the Navigate methods set before calling. Callers keep intPage between 1 and intTotalPages so
    ''' every index falls inside MsgFiles.
    ''' </summary>
    Public Function ListEmailsFromFolderPage(ByVal intPage As Integer) As String
        On Error GoTo err_Error

        Me.lvEmails.Items.Clear()

        Dim intEmailsPerPage As Integer = 0

        If intTotalPages = 1 Then
            intEmailsPerPage = TotalEmails
        Else
            ' The last page holds the remainder. With 250 files, a batch of 100 and intPage 3,
            ' that is 250 - 100 * 2 = 50 files.
            If intPage = intTotalPages Then
                intEmailsPerPage = TotalEmails - (ciEmailBatch * (intPage - 1))
            Else
                intEmailsPerPage = ciEmailBatch
            End If
        End If

        ' This is a zero-based slice. Page 3 of the example starts at index 200 and stops before
        ' 250, which is returned as "201-250 of 250".
        Dim intLoopStartIndex As Integer = (intPage - 1) * ciEmailBatch
        Dim intLoopEndIndex As Integer = intLoopStartIndex + intEmailsPerPage

        Dim listViewItems As New List(Of ListViewItem)
        Dim item As ListViewItem = Nothing

        Dim strDate As String = ""
        Dim strSubject As String = ""
        Dim strSize As String = ""
        Dim objMsgFile As FileInfo = Nothing
        Dim strImageKey As String = ""

        For i As Integer = intLoopStartIndex To intLoopEndIndex - 1
            objMsgFile = MsgFiles(i)
            strImageKey = "mail"
            strSubject = objMsgFile.Name
            If strSubject = "" Then strSubject = " "
            strSize = GetSizeReadable(objMsgFile.Length)
            strDate = objMsgFile.CreationTime
            If strDate = "" Then strDate = " "
            item = New ListViewItem(New String() {strSubject, strDate, strSize})
            item.Name = objMsgFile.FullName
            item.ImageKey = strImageKey
            listViewItems.Add(item)
        Next i
        If listViewItems.Count > 0 Then
            Me.lvEmails.Items.AddRange(listViewItems.ToArray())
        End If

        listViewItems.Clear()
        listViewItems = Nothing

        ListEmailsFromFolderPage = (intLoopStartIndex + 1) & "-" & intLoopEndIndex & " of " & TotalEmails

        GoTo exit_Handler
err_Error:
        Call subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "fMain.ListEmailsFromFolderPage")
exit_Handler:
    End Function

    ''' <summary>
    ''' Walks Parent links up to the top-level node; a root node is returned as given.
    ''' </summary>
    Private Function FindRootNode(ByVal objTreeNode As TreeNode) As TreeNode
        On Error GoTo err_Error

        While (objTreeNode.Parent IsNot Nothing)
            objTreeNode = objTreeNode.Parent
        End While

        Return objTreeNode
        GoTo exit_Handler
err_Error:
        Call subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "fMain.FindRootNode")
exit_Handler:
    End Function

    ''' <summary>
    ''' Counts the attachments of a late-bound email object that are not inline images. An
    ''' attachment counts as inline when its field keyed by cintPR_ATTACH_CONTENT_ID is not empty
    ''' and IsImageFile accepts its file name. The second On Error statement replaces the first, so
    ''' errors are resumed past rather than sent to err_Error.
    ''' </summary>
    Private Function GetAttachmentsCount(ByVal objEmail As Object) As Integer
        On Error GoTo err_Error
        On Error Resume Next
        Dim intAttachments As Integer = 0
        Dim attachments As Object = Nothing

        attachments = objEmail.Attachments
        For Each att As Object In attachments
            ' And evaluates both sides, so IsImageFile runs even when the content ID is empty.
            ' Inline images fall into the empty branch and are not counted.
            If att.Fields(cintPR_ATTACH_CONTENT_ID) <> "" And IsImageFile(att.FileName) Then
            Else
                intAttachments = intAttachments + 1
            End If
            ' Each attachment wrapper is released as soon as it has been tested.
            ReleaseCOM(att, True)
            att = Nothing
        Next

        ReleaseCOM(attachments, True)
        attachments = Nothing
        Return intAttachments
        Err.Clear()
        GoTo exit_Function
err_Error:
        Call subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "fMain.GetAttachmentsCount")
exit_Function:
    End Function

    ''' <summary>
    ''' Returns True at the first attachment that passes the same inline-image test as
    ''' GetAttachmentsCount. On that path it releases both the attachment and the collection before
    ''' leaving the loop.
    ''' </summary>
    Private Function hasEmbeddedImage(ByVal objEmail As Object) As Boolean
        On Error GoTo err_Error
        Dim blnEmbeddedImage As Boolean = False
        Dim attachments As Object = Nothing

        attachments = objEmail.Attachments
        For Each att As Object In attachments
            If att.Fields(cintPR_ATTACH_CONTENT_ID) <> "" And IsImageFile(att.FileName) Then
                blnEmbeddedImage = True
                ReleaseCOM(att, True)
                att = Nothing
                ReleaseCOM(attachments, True)
                attachments = Nothing
                Exit For
            End If
            ReleaseCOM(att, True)
            att = Nothing
        Next

        ' Both paths reach this line. After an early exit, attachments is already Nothing here.
        ReleaseCOM(attachments, True)
        attachments = Nothing

        Return blnEmbeddedImage
        GoTo exit_Function
err_Error:
        Call subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "fMain.hasEmbeddedImage")
exit_Function:

    End Function

    ''' <summary>
    ''' Returns the count as text, or an empty string for 0 or less, so an email without attachments
    ''' shows a blank.
    ''' </summary>
    Private Function GetAttachmentsInfoListView(ByVal intAttachmentsCount As Integer) As String
        On Error GoTo err_Error

        Dim strAttachments As String = ""

        If intAttachmentsCount > 0 Then
            strAttachments = intAttachmentsCount
        End If

        Return strAttachments

        GoTo exit_Function
err_Error:
        Call subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "fMain.GetAttachmentsInfoListView")
exit_Function:

    End Function

    ''' <summary>
    ''' Shows the save dialog for strFilter and returns the chosen path, or "" on cancel. The dialog
    ''' starts in the remembered EmailDestinationFolder when that folder still exists and proposes
    ''' filename. The chosen folder is written back to objUISettings before the path is read. If
    ''' reading FileName raises error 5, the user is told the path is too long and the dialog
    ''' reopens.
    ''' </summary>
    Public Function SaveFileToDisk(ByVal strFilter As String, Optional ByVal filename As String = "") As String
        On Error GoTo err_Error

        Dim strFileName As String = ""

        Dim intCount As Integer = 0

        Do

            If My.Computer.FileSystem.DirectoryExists(objUISettings.EmailDestinationFolder) Then
                Me.SaveFileDialog1.InitialDirectory = objUISettings.EmailDestinationFolder
            End If

            Me.SaveFileDialog1.Filter = strFilter
            Me.SaveFileDialog1.FileName = filename
            On Error Resume Next

            If Me.SaveFileDialog1.ShowDialog() = DialogResult.OK Then
                objUISettings.EmailDestinationFolder = fncGetFolderPath(SaveFileDialog1.FileName)
                objUISettings.SaveUICommon()
                On Error Resume Next
                strFileName = SaveFileDialog1.FileName
                If Err.Number = 5 Then
                    ' Counts 0, 1 and 2 each allow one more try. The fourth error of this kind
                    ' leaves through err_Output.
                    If intCount <= 2 Then
                        Err.Clear()
                        intCount = intCount + 1
                        MsgBox(filename & vbCrLf & vbCrLf & "Path is too long. Try with a shorter name.", MsgBoxStyle.Exclamation)
                    Else
                        GoTo err_Output
                    End If
                ElseIf Err.Number <> 0 Then
                    GoTo err_Error
                Else
                    Exit Do
                End If
            Else
                Exit Do
            End If
        Loop

        Err.Clear()
        Return strFileName

' Reached only by GoTo from the loop. The error is shown and the function returns without a path.
err_Output:
        MsgBox("Cannot Output because of the following error:" & vbCrLf & Err.Description, MsgBoxStyle.Critical)
        Err.Clear()
        Exit Function
err_Error:
        Call subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "fMain.SaveFileToDisk")

    End Function

    ''' <summary>
    ''' Shows the open dialog for strFilter, starting in the remembered strPSTFolder, and returns
    ''' every selected path, or Nothing when cancelled. The folder of the first selected file is
    ''' remembered only when that file exists. Whether several files can be picked depends on
    ''' OFD.Multiselect, which OpenFileFromDiskSingle sets to False on the same dialog.
    ''' </summary>
    Public Function OpenFileFromDisk(ByVal strFilter As String) As String()
        On Error GoTo err_Error

        Dim strFiles() As String = Nothing

        If My.Computer.FileSystem.DirectoryExists(objUISettings.strPSTFolder) Then
            Me.OFD.InitialDirectory = objUISettings.strPSTFolder
        End If

        Me.OFD.Filter = strFilter
        Me.OFD.FileName = ""
        If Me.OFD.ShowDialog() = DialogResult.OK Then
            strFiles = Me.OFD.FileNames

            Dim strFirstFile As String = ""

            If strFiles.Count > 0 Then
                strFirstFile = strFiles(0)
                If My.Computer.FileSystem.FileExists(strFirstFile) Then
                    objUISettings.strPSTFolder = fncGetFolderPath(strFirstFile)
                    objUISettings.SaveUICommon()
                End If
            End If
        End If

        Return strFiles

        GoTo exit_Function
err_Error:
        Call subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "fMain.OpenFileFromDisk")
exit_Function:

    End Function

#Region "Form"
    ''' <summary>
    ''' Puts the form into its no-data state at startup: both export buttons and all paging buttons
    ''' are off, and the page text is cleared.
    ''' </summary>
    Private Sub DisbleControls()
        On Error GoTo err_Error

        Me.cmdSaveAsPdfFolders.Enabled = False

        Me.cmdSaveAsPdfEmails.Enabled = False

        DisableAllNavigationButtons()

        GoTo exit_Handler
err_Error:
        Call subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "fMain.OpenFileFromDisk")
exit_Handler:

    End Sub

    ''' <summary>
    ''' Docks the panels, shows the placeholder pAccountsInfo instead of the tree, sets tooltips,
    ''' disables controls and restores settings. It then shows the tree if it already holds nodes,
    ''' which CopyAccountsFromSimpleMode can supply. blnLoaded brackets this work so that settings
    ''' restored here do not trigger a tree rebuild.
    ''' </summary>
    Private Sub fMain_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        On Error GoTo Err_Error

        blnLoaded = False
        Me.pFolderInfo.Dock = DockStyle.Fill
        Me.lvEmails.Dock = DockStyle.Fill
        Me.tblMain.Dock = DockStyle.Fill

        Me.tlpAccounts.Controls.Add(Me.pAccountsInfo, 0, 1)
        Me.pAccountsInfo.Dock = DockStyle.Fill
        Me.pAccountsInfo.Visible = True
        Me.tvAccounts.Visible = False

        Me.lblLoading.Text = ""
        Me.lblPercentage.Text = ""
        Me.lvEmails.Visible = False
        Me.pFolderInfo.Visible = True
        Me.pb.Visible = False

        Call subSetupTTForPages()
        blnFinishedLoading = False
        Call DisbleControls()
        ' ReadUISettings creates the list columns, sets chkIncludeSubFolders and attaches the
        ' tree's image list.
        Call ReadUISettings()
        blnFinishedLoading = True

        ' The license menu entries are hidden only when both IsEnterpriseLicense and
        ' IsEnterpriseSetup hold.
        If IsEnterpriseLicense And IsEnterpriseSetup Then
            Me.LicenseInformationToolStripMenuItem.Visible = False
            Me.ToolStripMenuItem7.Visible = False
        End If

        If Me.tvAccounts.Nodes.Count > 0 Then
            Me.cmdSaveAsPdfFolders.Enabled = True
            Me.tlpAccounts.Controls.Remove(Me.pAccountsInfo)
            Me.tlpAccounts.Controls.Add(Me.tvAccounts, 0, 1)
            Me.tvAccounts.Dock = DockStyle.Fill
            Me.pAccountsInfo.Visible = False
            Me.tvAccounts.Visible = True


            Me.tvAccounts.ExpandAll()

            Me.cmdSaveAsPdfFolders.Enabled = True

        End If
        blnLoaded = True

        GoTo Exit_Sub
Err_Error:
        Call subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "fMain.fMain_Load")
Exit_Sub:
    End Sub

    ''' <summary>
    ''' Saving settings on every close also decides, through blnCancel, whether subEnd runs.
    ''' </summary>
    Private Sub fMain_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing
        Call SaveUISettings()
    End Sub

    ''' <summary>
    ''' Builds the title and license label, creates the three list columns keyed Col_Subject,
    ''' Col_Received and Col_Size, and restores the window and splitter layout. SaveUISettings looks
    ''' the columns up by these keys. Each call adds the columns again, so this runs once, from
    ''' fMain_Load.
    ''' </summary>
    Private Sub ReadUISettings()
        On Error GoTo Err_Error

        Dim strLicense As String = ""
        Dim strVersion As String = ""

        If blnRegistered Then
            strLicense = "REGISTERED EDITION"
        Else
            strLicense = "TRIAL EDITION"
        End If
        ' Remaining days are shown only for an evaluation copy that is not registered.
        If blnEval And Not blnRegistered Then
            strVersion = strLicense & " (" & intRemainingdays & " days remaining)"
        Else
            strVersion = strLicense
        End If
        Me.lblVersion.Text = strVersion
        Me.Text = "PeldeNor MSG to PST Converter - Advanced Mode (" & fncAppVersion() & ") " & strLicense & " " & GetBitness()

        Me.lblStatusInfo.Text = "This panel displays the emails from the selected MSG folder. Click one of the MSG folder or subfolder (e.g., Inbox) from the tree box to show the emails (in group of " & ciEmailBatch & ")." & vbNewLine & vbNewLine & _
                             "TIP: Use the navigation buttons (first, previous, next, last) located below this list control to display the next, previous or remaining emails of the selected folder. "
        With Me.lvEmails
            Dim column_I_Subject As ColumnHeader = Nothing
            Dim column_II_Received As ColumnHeader = Nothing
            Dim column_III_Size As ColumnHeader = Nothing

            Dim col_Subject_Width As Integer = objUISettings.Col_Subject
            Dim col_Received_Width As Integer = objUISettings.Col_Received
            Dim col_Size_Width As Integer = objUISettings.Col_Size

            ' A stored width of 0 falls back to 200, 200 and 100 pixels respectively.
            If col_Subject_Width = 0 Then col_Subject_Width = 200
            If col_Received_Width = 0 Then col_Received_Width = 200
            If col_Size_Width = 0 Then col_Size_Width = 100

            column_I_Subject = .Columns.Add("Col_Subject", "Name", col_Subject_Width) : column_I_Subject.Tag = "Col_Subject"
            column_II_Received = .Columns.Add("Col_Received", "Created", col_Received_Width) : column_II_Received.Tag = "Col_Received"
            column_III_Size = .Columns.Add("Col_Size", "Size", col_Size_Width) : column_III_Size.Tag = "Col_Size"
        End With

        Dim intWidth As Integer = objUISettings.Form_Width
        Dim intHeight As Integer = objUISettings.Form_Height

        ' The size is clamped to at least 800 x 500, so a saved 640 x 480 opens as 800 x 500.
        If intWidth < 800 Then intWidth = 800
        If intHeight < 500 Then intHeight = 500

        Me.WindowState = objUISettings.WindowState

        ' A window saved as minimized opens as Normal, and the stored size is not applied in that
        ' case.
        If Me.WindowState = FormWindowState.Minimized Then
            Me.WindowState = FormWindowState.Normal
        Else
            Me.Width = intWidth
            Me.Height = intHeight
        End If

        ' Setting Checked raises CheckedChanged, which is ignored at this point because blnLoaded
        ' is still False.
        Me.chkIncludeSubFolders.Checked = objUISettings.intIncludeSubfolders

        ' The splitter distance is at least 200, so a stored 150 becomes 200.
        If objUISettings.intSplitterPST < 200 Then
            Me.tblMain.SplitterDistance = 200
        Else
            Me.tblMain.SplitterDistance = objUISettings.intSplitterPST
        End If
        Me.tvAccounts.ImageList = Me.il16

        GoTo Exit_Sub
Err_Error:
        Call subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "fMain.ReadUISettings")
Exit_Sub:
    End Sub

    ''' <summary>
    ''' Writes column widths, window state and size, the subfolder choice and the splitter distance
    ''' to objUISettings and saves them. It then calls subEnd unless blnCancel was set.
    ''' </summary>
    Private Sub SaveUISettings()
        On Error GoTo Err_Error

        If objUISettings IsNot Nothing Then

            objUISettings.Col_Subject = Me.lvEmails.Columns("Col_Subject").Width
            objUISettings.Col_Received = Me.lvEmails.Columns("Col_Received").Width
            objUISettings.Col_Size = Me.lvEmails.Columns("Col_Size").Width

            ' A minimized state is never stored, so the next start uses the last state that was
            ' visible.
            If Me.WindowState <> FormWindowState.Minimized Then
                objUISettings.WindowState = Me.WindowState
            End If

            ' Width and height are stored only in the Normal state, so closing while maximized
            ' keeps the last normal size.
            If Me.WindowState = FormWindowState.Normal Then
                objUISettings.Form_Width = Me.Width
                objUISettings.Form_Height = Me.Height
            End If

            objUISettings.intIncludeSubfolders = Me.chkIncludeSubFolders.Checked
            objUISettings.intSplitterPST = Me.tblMain.SplitterDistance

            objUISettings.SaveUICommon()
        End If

        If Not blnCancel Then
            Call subEnd()
        End If

        GoTo Exit_Sub
Err_Error:
        Call subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "fMain.SaveUISettings")
Exit_Sub:
    End Sub

    ''' <summary>
    ''' Applies the check state of lblAccountsList to every root and, through checkNodes, to every
    ''' descendant. Each assignment also raises tvAccounts.AfterCheck, which runs CheckChildNodes
    ''' from that node.
    ''' </summary>
    Private Sub lblFoldersList_CheckedChanged(sender As Object, e As EventArgs) Handles lblAccountsList.CheckedChanged
        On Error GoTo Err_Error
        Dim node As TreeNode

        'Check each parent node.
        For Each node In Me.tvAccounts.Nodes
            'Make the parent node's check state match
            'the current state of lblAccountsList.
            node.Checked = Me.lblAccountsList.Checked
            checkNodes(node)
        Next

        GoTo Exit_Sub
Err_Error:
        Call subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "fMain.lblFoldersList_CheckedChanged")
Exit_Sub:
    End Sub

    ''' <summary>
    ''' Recursive and depth first. Leaf nodes just iterate an empty collection, which ends the
    ''' recursion.
    ''' </summary>
    Private Sub checkNodes(ByVal objParentNode As TreeNode)
        On Error GoTo Err_Error

        Dim node As TreeNode

        'Go through parentNode's collection.
        For Each node In objParentNode.Nodes
            'Make each node's check state match the current
            'state of lblAccountsList.
            node.Checked = Me.lblAccountsList.Checked
            'Check yourself for children.
            checkNodes(node)
        Next

        GoTo Exit_Sub
Err_Error:
        Call subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "fMain.checkNodes")
Exit_Sub:
    End Sub

#End Region


    ''' <summary>
    ''' Shown modally, so control returns here only when the About form closes.
    ''' </summary>
    Private Sub AboutToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles AboutToolStripMenuItem.Click
        Dim frm As New frmAbout
        Call frm.ShowDialog()
        frm = Nothing
    End Sub

    Private Sub ProductWebsiteToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ProductWebsiteToolStripMenuItem.Click
        Call ProductUrl()
    End Sub

    ''' <summary>
    ''' After the license dialog closes, settings are re-read through objGlobalSettings.ReadSettings
    ''' before blnRegistered is checked, and the label and title are rebuilt from the result.
    ''' </summary>
    Private Sub LicenseInformationToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles LicenseInformationToolStripMenuItem.Click

        On Error GoTo Err_Error
        Dim frm As New fLicense
        Call frm.ShowDialog()
        ' Any error from closing the dialog after ShowDialog has returned is skipped by Resume
        ' Next.
        On Error Resume Next
        Call frm.Close()
        frm = Nothing
        On Error GoTo Err_Error

        Err.Clear()

        Dim strLicense As String = ""
        Call objGlobalSettings.ReadSettings()

        If blnRegistered Then
            strLicense = "REGISTERED EDITION"
        Else
            strLicense = "TRIAL EDITION"
        End If
        Me.lblVersion.Text = strLicense

        Me.Text = "PeldeNor MSG to PST Converter (" & fncAppVersion() & ") " & strLicense

        GoTo Exit_Sub
Err_Error:
        Call subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "fMain.cmdAbout_Click")
Exit_Sub:
    End Sub

    Private Sub HelpManualToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles HelpManualToolStripMenuItem.Click
        Call OpenHelpPDFFile()
    End Sub

    ''' <summary>
    ''' Checking or unchecking any node cascades its state down to all its descendants.
    ''' </summary>
    Private Sub tvFolders_AfterCheck(sender As Object, e As TreeViewEventArgs) Handles tvAccounts.AfterCheck
        Call CheckChildNodes(e.Node)
    End Sub

    ''' <summary>
    ''' Sets each child to the parent's state and recurses into children that have their own
    ''' children. Every assignment also raises AfterCheck for that child, which calls this method
    ''' again from there. The cascade therefore reaches each level by both routes, and both routes
    ''' apply the same state.
    ''' </summary>
    Private Sub CheckChildNodes(ByVal objParentNode As TreeNode)
        On Error GoTo Err_Error

        Dim node As TreeNode

        For Each node In objParentNode.Nodes
            node.Checked = objParentNode.Checked
            If node.Nodes.Count > 0 Then
                Call CheckChildNodes(node)
            End If
        Next

        GoTo Exit_Sub
Err_Error:
        Call subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "fMain.CheckChildNodes")
Exit_Sub:
    End Sub

#Region "Navigation"

    ''' <summary>
    ''' Also enables both export buttons. Callers then switch off the paging buttons that do not
    ''' apply to the current page.
    ''' </summary>
    Private Sub EnableAllNavigationButtons()
        Me.cbFirst.Enabled = True
        Me.cbPrevious.Enabled = True
        Me.cbNext.Enabled = True
        Me.cbLast.Enabled = True
        Me.cmdSaveAsPdfFolders.Enabled = True
        Me.cmdSaveAsPdfEmails.Enabled = True
    End Sub

    ''' <summary>
    ''' Clears the page text as well; callers set it again from the list method's return value.
    ''' </summary>
    Private Sub DisableAllNavigationButtons()
        On Error GoTo err_Error

        Me.cbFirst.Enabled = False
        Me.cbPrevious.Enabled = False
        Me.cbNext.Enabled = False
        Me.cbLast.Enabled = False
        Me.tbPages.Text = ""
        Me.cmdSaveAsPdfFolders.Enabled = False
        Me.cmdSaveAsPdfEmails.Enabled = False

        GoTo exit_Handler
err_Error:
        Call subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "fMain.DisableAllNavigationButtons")
exit_Handler:
    End Sub

    ''' <summary>
    ''' Sets the buttons for page 1 after a fresh listing. With one page or none, all paging is off;
    ''' with more, only Next and Last are on.
    ''' </summary>
    Private Sub InitializeNavigationButtons()
        On Error GoTo err_Error

        Me.cmdSaveAsPdfEmails.Enabled = True
        Me.cmdSaveAsPdfFolders.Enabled = True


        If intTotalPages <= 1 Then
            Me.cbNext.Enabled = False
            Me.cbLast.Enabled = False
            Me.cbPrevious.Enabled = False
            Me.cbFirst.Enabled = False
        Else
            Call EnableAllNavigationButtons()
            Me.cbFirst.Enabled = False
            Me.cbPrevious.Enabled = False
        End If

        GoTo exit_Handler
err_Error:
        Call subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "fMain.InitializeNavigationButtons")
exit_Handler:

    End Sub

    ''' <summary>
    ''' Hides the list behind pFolderInfo with a status message, dispatches to the Navigate method
    ''' for the chosen button, then shows the list again. The list is cleared before the dispatch,
    ''' and each Navigate method refills it only when the page actually changes.
    ''' </summary>
    Private Sub NavigateToPage(ByVal NavigateButton As eNavigate)
        On Error GoTo err_Error

        Me.lblLoading.Text = ""
        Me.lblPercentage.Text = ""
        Me.pb.Visible = False
        Me.lvEmails.Visible = False
        Me.pFolderInfo.Visible = True

        Me.lvEmails.Items.Clear()

        Select Case NavigateButton
            Case eNavigate.FirstPage
                Me.lblStatusInfo.Text = "Please wait... Displaying the first " & ciEmailBatch & " emails of the selected folder"
                Me.NavigateFirst()
            Case eNavigate.PreviousPage
                Me.lblStatusInfo.Text = "Please wait... Displaying the previous " & ciEmailBatch & " emails of the selected folder"
                Me.NavigatePrevious()
            Case eNavigate.NextPage
                Me.lblStatusInfo.Text = "Please wait... Displaying the next " & ciEmailBatch & " emails of the selected folder"
                Me.NavigateNext()
            Case eNavigate.LastPage
                Me.lblStatusInfo.Text = "Please wait... Displaying the last " & ciEmailBatch & " or remaining emails of the selected folder"
                Me.NavigateLast()
        End Select

        Me.pb.Visible = False
        Me.lvEmails.Visible = True
        Me.pFolderInfo.Visible = False

        GoTo exit_Handler

err_Error:
        Call subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "fMain.BackgroundWorker2_DoWork")
exit_Handler:

    End Sub

    ''' <summary>
    ''' Moves one page forward unless already on the last page. Buttons are disabled while the page
    ''' loads, then all enabled, with Next and Last switched off on the last page. First and
    ''' Previous stay on because the page is now at least 2.
    ''' </summary>
    Private Sub NavigateNext()
        On Error GoTo err_Error

        If intCurrentPage < intTotalPages Then
            Call DisableAllNavigationButtons()
            intCurrentPage = intCurrentPage + 1
            Me.tbPages.Text = ListEmailsFromFolderPage(intCurrentPage)

            Call EnableAllNavigationButtons()
            If intCurrentPage = intTotalPages Then
                Me.cbNext.Enabled = False
                Me.cbLast.Enabled = False
            Else
                Me.cbNext.Enabled = True
                Me.cbLast.Enabled = True
            End If
        End If

        GoTo exit_Handler
err_Error:
        Call subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "fMain.cbNext_Click")
exit_Handler:

    End Sub

    ''' <summary>
    ''' Each paging button click goes through NavigateToPage with its eNavigate value.
    ''' </summary>
    Private Sub cbLast_Click(sender As Object, e As EventArgs) Handles cbLast.Click
        On Error GoTo err_Error

        Call Me.NavigateToPage(eNavigate.LastPage)

        GoTo exit_Handler
err_Error:
        Call subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "fMain.cbLast_Click")
exit_Handler:

    End Sub

    ''' <summary>
    ''' Jumps to page intTotalPages unless already there. Afterwards only First and Previous are on
    ''' among the paging buttons.
    ''' </summary>
    Private Sub NavigateLast()
        On Error GoTo err_Error

        If intCurrentPage <> intTotalPages Then
            Call DisableAllNavigationButtons()
            intCurrentPage = intTotalPages
            Me.tbPages.Text = ListEmailsFromFolderPage(intCurrentPage)

            Call EnableAllNavigationButtons()
            Me.cbNext.Enabled = False
            Me.cbLast.Enabled = False
            Me.cbPrevious.Enabled = True
            Me.cbFirst.Enabled = True
        End If

        GoTo exit_Handler
err_Error:
        Call subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "fMain.cbLast_Click")
exit_Handler:

    End Sub

    Private Sub cbPrevious_Click(sender As Object, e As EventArgs) Handles cbPrevious.Click
        On Error GoTo err_Error

        Call Me.NavigateToPage(eNavigate.PreviousPage)

        GoTo exit_Handler
err_Error:
        Call subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "fMain.cbPrevious_Click")
exit_Handler:

    End Sub

    ''' <summary>
    ''' Moves one page back when above page 1, then turns off First and Previous if page 1 was
    ''' reached. Next and Last stay on from EnableAllNavigationButtons.
    ''' </summary>
    Private Sub NavigatePrevious()
        On Error GoTo err_Error

        If intCurrentPage > 1 Then
            Call DisableAllNavigationButtons()
            intCurrentPage = intCurrentPage - 1
            Me.tbPages.Text = ListEmailsFromFolderPage(intCurrentPage)

            Call EnableAllNavigationButtons()
            If intCurrentPage = intTotalPages Then
                Me.cbNext.Enabled = False
                Me.cbLast.Enabled = False
            Else
                If intCurrentPage = 1 Then
                    Me.cbFirst.Enabled = False
                    Me.cbPrevious.Enabled = False
                Else
                    Me.cbFirst.Enabled = True
                    Me.cbPrevious.Enabled = True
                End If

            End If
        End If

        GoTo exit_Handler
err_Error:
        Call subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "fMain.cbPrevious_Click")
exit_Handler:

    End Sub

    Private Sub cbFirst_Click(sender As Object, e As EventArgs) Handles cbFirst.Click
        On Error GoTo err_Error

        Call Me.NavigateToPage(eNavigate.FirstPage)

        GoTo exit_Handler
err_Error:
        Call subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "fMain.cbFirst_Click")
exit_Handler:

    End Sub

    Private Sub cbNext_Click(sender As Object, e As EventArgs) Handles cbNext.Click
        Call Me.NavigateToPage(eNavigate.NextPage)
    End Sub

    ''' <summary>
    ''' Returns to page 1 unless already there. First and Previous go off, and Next and Last come on
    ''' when more than one page exists.
    ''' </summary>
    Private Sub NavigateFirst()
        On Error GoTo err_Error

        If intCurrentPage <> 1 Then
            Call DisableAllNavigationButtons()
            intCurrentPage = 1
            Me.tbPages.Text = ListEmailsFromFolderPage(intCurrentPage)

            Call EnableAllNavigationButtons()
            Me.cbFirst.Enabled = False
            Me.cbPrevious.Enabled = False

            If intTotalPages > 1 Then
                Me.cbNext.Enabled = True
                Me.cbLast.Enabled = True
            End If
        End If

        GoTo exit_Handler
err_Error:
        Call subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "fMain.cbFirst_Click")
exit_Handler:

    End Sub
#End Region

    ''' <summary>
    ''' Opens a non-modal preview for the single selected row, passing the full .msg path held in
    ''' the item's Name. With no selected row or several, nothing happens.
    ''' </summary>
    Private Sub lvEmails_DoubleClick(sender As Object, e As EventArgs) Handles lvEmails.DoubleClick
        On Error GoTo err_Error

        If Me.lvEmails.SelectedItems Is Nothing Then Exit Sub
        If Me.lvEmails.SelectedItems.Count = 0 Then Exit Sub
        If Me.lvEmails.SelectedItems.Count > 1 Then Exit Sub
        Dim objListViewItem As ListViewItem = Nothing
        objListViewItem = Me.lvEmails.SelectedItems(0)
        If objListViewItem IsNot Nothing Then
            objListViewItem.Checked = Not objListViewItem.Checked
            Dim frm As New frmPreviewEmail
            frm.MsgFile = objListViewItem.Name
            frm.Show()
        End If
        objListViewItem = Nothing

        GoTo exit_Handler

err_Error:
        Call subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "fMain.lvEmails_DoubleClick")
exit_Handler:
    End Sub

    ''' <summary>
    ''' Reuses the add-folder handler; the sender and event arguments are not read there.
    ''' </summary>
    Private Sub lblAddImapAccount_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles lblAddImapAccount.LinkClicked
        Call cmdAddFolders_Click(Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' Switches to simple mode. blnCancel is set first so the FormClosing save skips subEnd, then
    ''' the tree is copied into a new frmBatchConvert, which is shown modally.
    ''' </summary>
    Private Sub cmdSimpleMode_Click(sender As Object, e As EventArgs) Handles cmdSimpleMode.Click
        On Error GoTo err_Error
        blnCancel = True
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Hide()
        Me.Close()

        frmbatch = New frmBatchConvert
        frmbatch.CopyAccountsFromAdvancedMode(Me.tvAccounts)
        frmbatch.ShowDialog()
        frmbatch = Nothing

        GoTo exit_Handler
err_Error:
        Call subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "fMain.cmdSimpleMode_Click")
exit_Handler:
    End Sub

    Private Sub cmdSaveAsPdfEmails_Click(sender As Object, e As EventArgs) Handles cmdSaveAsPdfEmails.Click
        On Error GoTo Err_Error
        Call ShowPopUpMenuButton(Me.cmsFolderSsave, Me.cmdSaveAsPdfEmails)

Exit_Sub:
        Exit Sub

Err_Error:
        Call subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "fMain.cmdSaveAsPdfEmails_Click")
    End Sub

    Private Sub mnuSaveMsgFolderToExistingPst_Click(sender As Object, e As EventArgs) Handles mnuSaveMsgFolderToExistingPst.Click
        Call subSaveMsgFolderToPst(False)
    End Sub

    Private Sub mnuSaveMsgFolderToNewPst_Click(sender As Object, e As EventArgs) Handles mnuSaveMsgFolderToNewPst.Click
        Call subSaveMsgFolderToPst(True)
    End Sub

    ''' <summary>
    ''' Exports the folder currently listed in lvEmails, whose path is kept in lvEmails.Tag. For an
    ''' existing PST the user picks the file, then a folder inside it through frmPST, and
    ''' RdoFolderPath must be non-empty. For a new PST the save dialog proposes a name from the
    ''' folder path, and OutputPstFile takes the chosen file. colItems, OutputPstFile and
    ''' RdoFolderPath are reset first, and WorkMode and ChosenMsgFileFolder are set before the modal
    ''' fProgress dialog opens.
    ''' </summary>
    Private Sub subSaveMsgFolderToPst(ByVal blnNewPst As Boolean)
        On Error GoTo err_Error

        If Not IsValidCall() Then Exit Sub
        ' A folder must be listed with at least one row. The export receives the folder path from
        ' lvEmails.Tag, not the rows of the current page.
        If Me.lvEmails.Items Is Nothing Then Exit Sub
        If Me.lvEmails.Items.Count = 0 Then Exit Sub
        Dim blnPst As Boolean = False

        colItems.Clear()
        OutputPstFile = ""
        RdoFolderPath = ""
        Dim strPstFile As String = ""

        'Save Folder to Existing PST
        If Not blnNewPst Then
            strPstFile = OpenFileFromDiskSingle("PST File (*.pst)|*.pst")
        Else
            Dim strDefault As String = ""
            strDefault = fncGetFileName(CStr(lvEmails.Tag))
            strPstFile = SaveFileToDisk("PST File (*.pst)|*.pst", strDefault)
        End If

        If strPstFile <> "" Then
            If Not blnNewPst Then
                Dim frm As New frmPST
                frm.PstFile = strPstFile
                If frm.ShowDialog() = DialogResult.OK Then
                    RdoFolderPath = frm.RdoFolderPath
                    If RdoFolderPath <> "" Then
                        blnPst = True
                    End If
                End If
            Else
                OutputPstFile = strPstFile
                blnPst = True
            End If

            If blnPst Then
                WorkMode = eBatchMode.eBatchSingleMsgFolderToPst
                ChosenMsgFileFolder = lvEmails.Tag
                frmOutlookAlert = New fProgress
                frmOutlookAlert.ShowDialog(Me)
            End If
        End If

        GoTo exit_Handler
err_Error:
        Call subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "fMain.SaveEmailsToPDFsToolStripMenuItem1_Click")
exit_Handler:
    End Sub

    ''' <summary>
    ''' Exports the selected rows to an existing PST; nothing happens without a selection.
    ''' </summary>
    Private Sub SaveAsPDFToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles saveMsgFilesInPst.Click
        On Error GoTo Err_Error
        If Not IsValidCall() Then Exit Sub
        If Me.lvEmails.SelectedItems Is Nothing Then Exit Sub
        If Me.lvEmails.SelectedItems.Count = 0 Then Exit Sub
        If Me.lvEmails.SelectedItems.Count > 0 Then
            Call subExportMailsToPstFolder()
        End If

Exit_Sub:
        Exit Sub

Err_Error:
        Call subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "fMain.SaveAsPDFToolStripMenuItem_Click")
    End Sub

    ''' <summary>
    ''' After the user chooses an existing PST and a folder in it through frmPST, collects the full
    ''' paths of the selected rows into colItems. The progress dialog opens only when a PST folder
    ''' was chosen and at least one path was collected.
    ''' </summary>
    Private Sub subExportMailsToPstFolder()
        On Error GoTo err_Error

        colFolders.Clear()
        colItems.Clear()
        OutputPstFile = ""
        RdoFolderPath = ""

        Dim strPfFile As String = ""

        strPfFile = OpenFileFromDiskSingle("PST File (*.pst)|*.pst")

        If strPfFile <> "" Then
            Dim frm As New frmPST
            frm.PstFile = strPfFile
            If frm.ShowDialog() = DialogResult.OK Then
                RdoFolderPath = frm.RdoFolderPath
                If RdoFolderPath <> "" Then
                    For Each objItem As ListViewItem In lvEmails.SelectedItems
                        ' Keys are file paths from the item Names, which are unique within one
                        ' listed folder, so Add never meets a duplicate here.
                        colItems.Add(objItem.Name, objItem.Name)
                    Next
                    If colItems.Count > 0 Then
                        WorkMode = eBatchMode.eBatchSelectedMsgFilesToPst
                        ChosenMsgFileFolder = lvEmails.Tag
                        frmOutlookAlert = New fProgress
                        frmOutlookAlert.ShowDialog(Me)
                    End If
                End If
            End If
        End If

        GoTo exit_Handler

err_Error:
        Call subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "fMain.subExportMailToPstFolder")
exit_Handler:

    End Sub
    Private Sub cmdSaveAsPdfFolders_Click(sender As Object, e As EventArgs) Handles cmdSaveAsPdfFolders.Click
        Call ShowPopUpMenuButton(Me.cmsRoot, Me.cmdSaveAsPdfFolders)
    End Sub

    ''' <summary>
    ''' ToolStripMenuItem2 writes into an existing PST and ToolStripMenuItem1 into a new one.
    ''' </summary>
    Private Sub ToolStripMenuItem2_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItem2.Click
        Call subSaveMsgFoldersToPst(False)
    End Sub

    Private Sub ToolStripMenuItem1_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItem1.Click
        Call subSaveMsgFoldersToPst(True)
    End Sub

    ''' <summary>
    ''' Exports the checked tree folders. colFolders gets each checked root and, through
    ''' ScanPSTNodes, each checked descendant, while colPSTs gets every root path whether checked or
    ''' not. A new PST is named after the root folder only when exactly one root exists; with
    ''' several roots the proposed name is empty. If nothing is checked, the user is told and no
    ''' progress dialog opens.
    ''' </summary>
    Private Sub subSaveMsgFoldersToPst(ByVal blnNewPst As Boolean)
        On Error GoTo Err_Error

        If Not IsValidCall() Then Exit Sub

        Dim blnPst As Boolean = False

        colFolders.Clear()
        colPSTs.Clear()
        OutputPstFile = ""
        RdoFolderPath = ""

        If Me.tvAccounts.Nodes.Count > 0 Then
            Dim strPfFile As String = ""

            If Not blnNewPst Then
                strPfFile = OpenFileFromDiskSingle("PST File (*.pst)|*.pst")
            Else
                Dim strPstName As String = ""
                If Me.tvAccounts.Nodes.Count = 1 Then
                    strPstName = GetFolderNameFromPath(Me.tvAccounts.Nodes(0).Name)
                End If
                strPfFile = SaveFileToDisk("PST File (*.pst)|*.pst", strPstName)
            End If

            If strPfFile <> "" Then
                ' blnPst is set as soon as a file is chosen. For an existing PST, the frmPST
                ' result then supplies RdoFolderPath.
                blnPst = True
                If Not blnNewPst Then
                    Dim frm As New frmPST
                    frm.PstFile = strPfFile
                    If frm.ShowDialog() = DialogResult.OK Then
                        RdoFolderPath = frm.RdoFolderPath
                        If RdoFolderPath <> "" Then
                            blnPst = True
                        End If
                    End If
                Else
                    OutputPstFile = strPfFile
                End If

                If blnPst Then
                    WorkMode = eBatchMode.eBatchRootMsgFolderToPst
                    Dim strRootFolder As String = ""

                    For Each objNode As System.Windows.Forms.TreeNode In Me.tvAccounts.Nodes
                        strRootFolder = objNode.Name

                        If objNode.Checked Then
                            colFolders.Add(strRootFolder, strRootFolder)
                        End If
                        colPSTs.Add(strRootFolder, strRootFolder)
                        If objNode.Nodes.Count > 0 Then
                            Call ScanPSTNodes(objNode, colFolders)
                        End If
                    Next
                    If colFolders.Count = 0 Then
                        MsgBox("You have not checked any MSG folders", MsgBoxStyle.OkOnly Or MsgBoxStyle.Information, "MSG to PST Converter")
                        Exit Sub
                    End If
                    frmOutlookAlert = New fProgress
                    frmOutlookAlert.ShowDialog(Me)
                End If
            End If
        End If

        GoTo exit_Handler
Err_Error:
        Call subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "fMain.subSaveMsgFoldersToPst")
exit_Handler:
    End Sub

    ''' <summary>
    ''' Depth-first walk that adds each checked descendant's path once. Unchecked nodes are still
    ''' descended, so a checked grandchild under an unchecked child is included.
    ''' </summary>
    Private Sub ScanPSTNodes(ByVal objCurrentNode As TreeNode, ByRef colFolders As Dictionary(Of String, String))
        On Error GoTo Err_Error

        Dim strFolder As String = ""

        For Each objNode As System.Windows.Forms.TreeNode In objCurrentNode.Nodes
            If objNode.Checked Then
                strFolder = objNode.Name
                If Not colFolders.ContainsKey(strFolder) Then
                    colFolders.Add(strFolder, strFolder)
                End If
            End If
            If objNode.Nodes.Count > 0 Then
                Call ScanPSTNodes(objNode, colFolders)
            End If
        Next

        GoTo exit_Handler
err_Error:
        Call subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "fMain.ScanPSTNodes")
exit_Handler:
    End Sub

    ''' <summary>
    ''' Single-file version of OpenFileFromDisk: it returns one path, or "" on cancel, and remembers
    ''' the folder of an existing chosen file in strPSTFolder. Multiselect is switched off on the
    ''' shared OFD and stays off for later uses of the dialog.
    ''' </summary>
    Public Function OpenFileFromDiskSingle(ByVal strFilter As String) As String
        On Error GoTo err_Error

        Dim strFile As String = ""

        If My.Computer.FileSystem.DirectoryExists(objUISettings.strPSTFolder) Then
            Me.OFD.InitialDirectory = objUISettings.strPSTFolder
        End If

        Me.OFD.Multiselect = False
        Me.OFD.Filter = strFilter
        Me.OFD.FileName = ""
        If Me.OFD.ShowDialog() = DialogResult.OK Then
            strFile = Me.OFD.FileName

            If My.Computer.FileSystem.FileExists(strFile) Then
                objUISettings.strPSTFolder = fncGetFolderPath(strFile)
                objUISettings.SaveUICommon()
            End If
        End If

        Return strFile

        GoTo exit_Handler
err_Error:
        Call subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "fMain.OpenFileFromDiskSingle")
exit_Handler:
    End Function
    ''' <summary>
    ''' Replaces the whole tree with a copy of the simple-mode tree through CopyTreeNodes. The
    ''' folder labels are set from the source tree's root count, and the image list is attached
    ''' before the copy.
    ''' </summary>
    Public Sub CopyAccountsFromSimpleMode(ByVal tvAccountsSimple As System.Windows.Forms.TreeView)
        On Error GoTo err_Error
        Me.tvAccounts.Nodes.Clear()
        Me.tvAccounts.ImageList = Me.il16
        CopyTreeNodes(tvAccountsSimple, Me.tvAccounts)
        Me.lblPSTsOpened.Text = "MSG Folders: " & tvAccountsSimple.Nodes.Count
        Me.lblAccountsList.Text = "MSG Folders (" & tvAccountsSimple.Nodes.Count & ")"

        GoTo exit_Handler
err_Error:
        Call subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "fMain.CopyAccountsFromSimpleMode")
exit_Handler:
    End Sub

    ''' <summary>
    ''' Removes the whole top-level folder that contains the selected node, so selecting a subfolder
    ''' removes its root along with all its siblings. The remove button is disabled once the tree is
    ''' empty.
    ''' </summary>
    Private Sub cmdRemoveFolder_Click(sender As Object, e As EventArgs) Handles cmdRemoveFolder.Click
        On Error GoTo Err_Error

        Dim selectedNode As TreeNode = Nothing
        selectedNode = Me.tvAccounts.SelectedNode

        If Not selectedNode Is Nothing Then
            If selectedNode.Parent IsNot Nothing Then
                selectedNode = FindRootNode(selectedNode)
            End If
            selectedNode.Remove()
            Me.lblAccountsList.Text = "MSG Folders (" & Me.tvAccounts.Nodes.Count & ")"
        End If
        If Me.tvAccounts.Nodes.Count = 0 Then
            Me.cmdRemoveFolder.Enabled = False
        End If
        selectedNode = Nothing

        GoTo exit_Handler
Err_Error:
        Call subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "fMain.cmdRemoveFolder_Click")
exit_Handler:

    End Sub

    ''' <summary>
    ''' Ignored until fMain_Load sets blnLoaded. Afterwards the choice is stored and every root is
    ''' reloaded with or without its subfolders.
    ''' </summary>
    Private Sub chkIncludeSubFolders_CheckedChanged(sender As Object, e As EventArgs) Handles chkIncludeSubFolders.CheckedChanged
        On Error GoTo err_Error

        If Not blnLoaded Then Exit Sub

        objUISettings.intIncludeSubfolders = Me.chkIncludeSubFolders.Checked
        ResetTreeViewNodes()

        GoTo exit_Handler
err_Error:
        Call subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "fMain.chkIncludeSubFolders_CheckedChanged")
exit_Handler:
    End Sub

    ''' <summary>
    ''' Rebuilds the tree from its root paths: the keys are saved into colPSTs, the tree is cleared,
    ''' and LoadFoldersToTreeView reloads each path in the same order. Check states and expansion
    ''' are not kept; new nodes take the state of lblAccountsList.
    ''' </summary>
    Private Sub ResetTreeViewNodes()
        On Error GoTo err_Error

        colPSTs.Clear()
        If Me.tvAccounts.Nodes.Count > 0 Then
            For Each objNode As TreeNode In tvAccounts.Nodes
                ' The paths must be collected before Nodes.Clear, because clearing discards the
                ' node keys that hold them.
                colPSTs.Add(objNode.Name, objNode.Name)
            Next
            tvAccounts.Nodes.Clear()
            For Each pstFolder As String In colPSTs.Keys
                LoadFoldersToTreeView(pstFolder)
            Next
        End If
        GoTo exit_Handler

err_Error:
        Call subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "fMain.ResetTreeViewNodes")
exit_Handler:
    End Sub
End Class
