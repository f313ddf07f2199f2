' Drives the advanced-mode window of an MBOX-to-PST converter. The user picks disk folders, and
' their .mbox files and, optionally, their subfolders become a checkable tree. Selecting an .mbox
' node loads that file's message headers with GemBox.Email and lists them 100 per page. Paging
' state is kept in shared variables (messages, TotalEmails, intCurrentPage, intTotalPages):
' ListEmailsFromFolder sets them first, and ListEmailsFromFolderPage and the Navigate methods then
' read them. Export commands collect a target PST and a work list into shared variables, set
' WorkMode and open fProgress modally. Column widths, window size, splitter position and the
' subfolder option are read from objUISettings on load and written back on closing.
Option Strict Off
Option Explicit On

Imports System.ComponentModel
Imports System.Drawing.Printing
Imports System.IO
Imports GemBox.Email
Imports GemBox.Email.Mime

''' <summary>
''' Most methods route errors with On Error GoTo to mErrorHandling.subGlobalErrorHandler, passing a
''' label for the method. After that handler runs, a function returns its type's default value.
''' </summary>
Public Class fMain
    ''' <summary>
    ''' Reset to False before each folder scan and before each MBOX listing.
    ''' </summary>
    Private blnCancelLoading As Boolean = False
    ''' <summary>
    ''' False while fMain_Load builds the form, and True once ReadUISettings has applied the saved
    ''' settings.
    ''' </summary>
    Private blnFinishedLoading As Boolean = False
    ''' <summary>
    ''' Set only by cmdSimpleMode_Click, so that SaveUISettings, run from FormClosing, skips subEnd
    ''' when the form closes to switch modes.
    ''' </summary>
    Private blnCancel As Boolean = False

    ''' <summary>
    ''' Stays False until fMain_Load finishes, so chkIncludeSubFolders_CheckedChanged ignores the
    ''' CheckedChanged event raised when ReadUISettings restores the saved check state.
    ''' </summary>
    Dim blnLoaded As Boolean = False

#Region "Advanced Mode Settings"
    ''' <summary>
    ''' The page size of 100 is a local constant here, but the paging methods hard-code the same
    ''' 100, so the two must be changed together.
    ''' </summary>
    Private Sub subSetupTTForPages()
        On Error GoTo Err_Handler

        Const intPageSize As Integer = 100

        With TT
            .SetToolTip(Me.cbFirst, "Display the 1st " & intPageSize & " emails")
            .SetToolTip(Me.cbPrevious, "Display the previous " & intPageSize & " emails")
            .SetToolTip(Me.tbPages, "Currently displaying the " & intPageSize & " emails)")
            .SetToolTip(Me.cbNext, "Display the next " & intPageSize & " emails")
            .SetToolTip(Me.cbLast, "Display the last " & intPageSize & " emails")

            .SetToolTip(Me.cmdSaveAsPdfFolders, "Save emails from the checked MBOX folders to PST in bulk")
            .SetToolTip(Me.cmdSaveAsPdfEmails, "Save checked emails from the current MBOX folder to PST in bulk")
        End With

        Exit Sub
Err_Handler:
        Call mErrorHandling.subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "fMain.subSetupTTForPages")
    End Sub

    ''' <summary>
    ''' The chosen folder's tree is appended to any roots already loaded. The placeholder
    ''' pAccountsInfo is then taken out of row 1 of tlpAccounts and the tree view is put in its
    ''' place, the same swap that fMain_Load performs when nodes already exist at load time.
    ''' </summary>
    Private Sub cmdAddFolders_Click(sender As Object, e As EventArgs) Handles cmdAddMSGFolder.Click
        On Error GoTo Err_Handler

        FBD.Description = "Choose a folder from your disk where the MBOX files are located."
        If (FBD.ShowDialog() = Windows.Forms.DialogResult.OK) Then
            blnCancelLoading = False

            LoadFoldersToTreeView(FBD.SelectedPath)

            cmdSaveAsPdfFolders.Enabled = True

            tlpAccounts.Controls.Remove(pAccountsInfo)
            tlpAccounts.Controls.Add(tvAccounts, 0, 1)

            tvAccounts.Dock = DockStyle.Fill

            tvAccounts.ExpandAll()

            pAccountsInfo.Visible = False
            tvAccounts.Visible = True
        End If
        Exit Sub
Err_Handler:
        Call mErrorHandling.subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "fMain.cmdAddFolders_Click")
    End Sub

    ''' <summary>
    ''' Adds one root node per call, keyed by the full folder path, so that ResetTreeViewNodes and
    ''' subSaveMboxFoldersToPst can read the path back from Name. Each top-level .mbox file becomes
    ''' a child keyed by its full file path and is always checked. The root itself takes its check
    ''' state from the header check box lblAccountsList.
    ''' </summary>
    Private Sub LoadFoldersToTreeView(RootFolder As String)
        On Error GoTo Err_Handler

        Dim objFolder As DirectoryInfo = My.Computer.FileSystem.GetDirectoryInfo(RootFolder)

        Dim objRootNode As TreeNode = Nothing
        Dim objFolderNode As TreeNode = Nothing
        Dim intFileCount As Integer = 0
        Dim strFolderName As String = ""
        Dim intFolderCount As Integer = 0
        Dim strTotalEmails As String = ""

        Dim files() As IO.FileInfo
        Dim objFileNode As TreeNode = Nothing

        ' The count in parentheses is shown only when GetFilesCount returns more than zero. For
        ' example, 3 gives " (3)" and 0 gives no suffix.
        intFileCount = mFileHandling.GetFilesCount(RootFolder)
        If intFileCount > 0 Then
            strTotalEmails = " (" & intFileCount & ")"
        End If

        objRootNode = tvAccounts.Nodes.Add(RootFolder, mFileHandling.GetFolderNameFromPath(RootFolder) & strTotalEmails & " [" & mFileHandling.fncGetFolderPath(RootFolder) & "]", "folder-home")
        objRootNode.Tag = mFileHandling.GetFolderNameFromPath(RootFolder)
        objRootNode.Checked = lblAccountsList.Checked

        ' TopDirectoryOnly keeps just this level's files. Deeper files come from ScanFolders, so
        ' each file appears under its own folder node.
        files = objFolder.GetFiles("*.mbox", SearchOption.TopDirectoryOnly)
        For Each file As IO.FileInfo In files
            objFileNode = objRootNode.Nodes.Add(file.FullName, file.Name, "mbox")

            objFileNode.Checked = True
        Next
        ' Subfolders are walked only while chkIncludeSubFolders is checked; otherwise the root
        ' lists its own .mbox files alone.
        If chkIncludeSubFolders.Checked Then
            If objFolder.GetDirectories().Count > 0 Then
                ScanFolders(objRootNode, objFolder)
            End If
        End If

        objRootNode.ExpandAll()

        ' This loop counts the root nodes, which equals tvAccounts.Nodes.Count. Both labels
        ' therefore show the total number of loaded roots, not only the root just added.
        objRootNode = Nothing
        intFolderCount = 0
        For Each objRootNode In tvAccounts.Nodes
            intFolderCount = intFolderCount + 1
        Next

        lblPSTsOpened.Text = "MBOX Folders: " & intFolderCount
        lblAccountsList.Text = "MBOX Folders (" & tvAccounts.Nodes.Count & ")"

        Exit Sub
Err_Handler:
        Call mErrorHandling.subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "fMain.LoadPST")
    End Sub

    ''' <summary>
    ''' Recursive depth-first walk. Every subdirectory gets a folder node, even one holding no .mbox
    ''' files, and its .mbox files are added as checked children before the walk descends into it.
    ''' Folder nodes take their check state from lblAccountsList while file nodes are always
    ''' checked, so an unchecked folder can hold checked files.
    ''' </summary>
    Private Sub ScanFolders(ByRef objFolderNode As TreeNode, ByVal oufFolder As IO.DirectoryInfo)
        On Error GoTo Err_Handler
        Dim strImageKey As String = ""

        For Each objDirectory As DirectoryInfo In oufFolder.GetDirectories
            Dim objSubFolderNode As TreeNode = Nothing
            Dim intFileCount As Integer = 0
            Dim strFolderName As String = ""
            Dim objXMLFolder As Object = Nothing
            Dim files() As IO.FileInfo
            Dim objFileNode As TreeNode = Nothing

            intFileCount = mFileHandling.GetFilesCount(objDirectory.FullName)
            ' Folder text always carries the count, e.g. "Archive (0)". The root, by contrast,
            ' omits a zero count.
            strFolderName = objDirectory.Name & " " & "(" & intFileCount & ")"
            strImageKey = "folder"

            objSubFolderNode = objFolderNode.Nodes.Add(objDirectory.FullName, strFolderName, strImageKey)
            objSubFolderNode.Checked = lblAccountsList.Checked

            files = objDirectory.GetFiles("*.mbox", SearchOption.TopDirectoryOnly)
            For Each file As IO.FileInfo In files
                objFileNode = objSubFolderNode.Nodes.Add(file.FullName, file.Name, "mbox")
                objFileNode.Checked = True
            Next

            If objDirectory.GetDirectories().Count > 0 Then
                ScanFolders(objSubFolderNode, objDirectory)
            End If

            objXMLFolder = Nothing
        Next

        Exit Sub
Err_Handler:
        Call mErrorHandling.subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "fMain.ScanFolders")
    End Sub

    ''' <summary>
    ''' Only a node whose Name has the mbox extension loads emails. Folder and root nodes clear the
    ''' folder labels and leave the info panel showing.
    ''' </summary>
    Private Sub tvAccounts_AfterSelect(sender As Object, e As TreeViewEventArgs) Handles tvAccounts.AfterSelect
        On Error GoTo Err_Handler

        ' Folder and root nodes keep their own icon when selected; any other node switches to the
        ' open-mailbox icon.
        If e.Node.ImageKey = "folder" Or e.Node.ImageKey = "folder-home" Then
            e.Node.SelectedImageKey = e.Node.ImageKey
        Else
            e.Node.SelectedImageKey = "mbox-open"
        End If

        lblLoading.Text = ""
        lblPercentage.Text = ""
        lblSearchInfo.Text = "Tip: Double-click an email to preview the content"
        pb.Value = 0
        pb.Visible = False

        ' The list is hidden and emptied first, so a failed or empty load does not leave the
        ' previous MBOX's rows on screen.
        lvEmails.Visible = False
        pFolderInfo.Visible = True
        lvEmails.Items.Clear()

        If mFileHandling.GetExtensionNameWithoutDotFromFileName(e.Node.Name) = "mbox" Then
            ListEmailsInLV(e.Node)

            lvEmails.Visible = True
            pFolderInfo.Visible = False
        Else
            tbPages.Text = ""
            lblFolderName.Text = ""
            lblFolderStatus.Text = ""
            lblActiveFolder.Text = ""
            lvEmails.Items.Clear()
        End If

        pb.Visible = False

        Exit Sub
Err_Handler:
        Call mErrorHandling.subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "fMain.tvAccounts_AfterSelect")
    End Sub
    ''' <summary>
    ''' Order matters here: ListEmailsFromFolder must run first, because it sets TotalEmails and
    ''' intTotalPages, which the labels and InitializeNavigationButtons then read. When loading
    ''' returns Nothing, tbPages ends up empty.
    ''' </summary>
    Private Sub ListEmailsInLV(objSelectedNode As TreeNode)
        On Error GoTo Err_Handler

        lblActiveFolder.Text = "Active MBOX:"
        blnCancelLoading = False
        tbPages.Text = ListEmailsFromFolder(objSelectedNode.Name)
        lblFolderStatus.Text = "Emails: " & TotalEmails
        lblSearchInfo.Text = "Tip: Double-click an email to preview the content"

        InitializeNavigationButtons()
        lblFolderName.Text = objSelectedNode.Text & " (" & TotalEmails & ")"

        lblActiveFolder.Text = "Active MBOX: " & objSelectedNode.Text

        Exit Sub
Err_Handler:
        Call mErrorHandling.subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "fMain.tvFolders_NodeMouseClick")
    End Sub
    ''' <summary>
    ''' Chooses the list icon from the headers alone, without reading message bodies: only a
    ''' Content-Type that contains multipart/mixed counts. InStr compares case-sensitively here
    ''' because Option Compare Text is not set. A missing header leaves an empty string, which
    ''' yields False.
    ''' </summary>
    Public Function IsAttachmentPresentInMessageHeader(ByVal objHeader As GemBox.Email.Mime.HeaderCollection) As Boolean
        On Error GoTo Err_Handler

        Dim blnAttachments As Boolean = False
        Dim strContentType As String = ""

        If objHeader.Contains(HeaderId.ContentType) Then
            strContentType = objHeader(HeaderId.ContentType).Body
        End If

        If InStr(strContentType, "multipart/mixed") > 0 Then
            blnAttachments = True
        End If

        Return blnAttachments
Err_Handler:
        Call mErrorHandling.subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "fMain.IsAttachmentPresentInMessageHeader")
    End Function

    ''' <summary>
    ''' Removes every double and single quote from a header value. For example, a display name
    ''' wrapped in double quotes before an angle-bracket address keeps both name and address but
    ''' loses the quotes. An apostrophe inside a name is removed as well.
    ''' </summary>
    Public Function trimSenderFrom(ByVal strAddress As String) As String

        Dim strTrimmedSender As String = strAddress

        strTrimmedSender = Replace(strAddress, """", "")
        strTrimmedSender = Replace(strTrimmedSender, "'", "")

        Return strTrimmedSender
    End Function
    ''' <summary>
    ''' Loads only the headers of the whole MBOX into the shared messages collection, resets paging
    ''' to page 1 and fills lvEmails with the first page. Later pages are built from the same
    ''' messages by ListEmailsFromFolderPage without rereading the file. lvEmails.Tag keeps the MBOX
    ''' path for preview and export. Returns the range text for tbPages, or Nothing when there is
    ''' nothing to list.
    ''' </summary>
    Public Function ListEmailsFromFolder(ByVal MboxFile As String) As String
        On Error GoTo Err_Handler

        lvEmails.Items.Clear()
        lvEmails.Tag = MboxFile

        Dim strPageInfo As String = ""
        ' Errors from LoadHeaders do not reach the global handler; the Nothing check below decides
        ' whether to continue.
        On Error Resume Next

        messages = MailMessageCollection.LoadHeaders(MboxFile)

        If messages Is Nothing Then Return Nothing

        ' Normal error routing applies again for the rest of the listing.
        On Error GoTo Err_Handler

        intCurrentPage = 1
        intTotalPages = 0
        TotalEmails = messages.Count


        If TotalEmails > 0 Then
            lblSearchInfo.Text = TotalEmails & " found"
        Else
            lblSearchInfo.Text = "No match found!"
        End If

        ' With no messages, intTotalPages stays 0, so InitializeNavigationButtons turns all four
        ' page buttons off.
        If TotalEmails = 0 Then Return Nothing

        Dim CURRENTPAGECOUNT As Integer = 0
        ' The page count rounds up. For example, 250 emails give 2.5, whose ceiling is 3 pages,
        ' while 100 emails give exactly 1 page.
        Dim dvalue As Decimal = TotalEmails / 100
        intTotalPages = Convert.ToInt32(Decimal.Ceiling(dvalue))

        ' The first page holds every email when there is one page, and 100 otherwise. For example,
        ' 42 emails give rows 0 to 41, and 250 emails give rows 0 to 99.
        If intTotalPages = 1 Then
            CURRENTPAGECOUNT = TotalEmails
        Else
            CURRENTPAGECOUNT = 100
        End If

        Dim intPagesStart As Integer = 0
        Dim intPagesEnd As Integer = CURRENTPAGECOUNT

        ' This interim text is replaced by the caller, which assigns the returned range to
        ' tbPages.
        Me.tbPages.Text = intPagesStart & "-" & intPagesEnd & " of " & TotalEmails

        Dim objAllItems As List(Of ListViewItem) = New List(Of ListViewItem)()
        Dim objItem As ListViewItem = Nothing

        Dim HeaderCollections As GemBox.Email.Mime.HeaderCollection = Nothing
        Dim MsgTo As String = ""
        Dim MsgCc As String = ""
        Dim MsgReceived As String = ""
        Dim SenderName As String = ""
        Dim MsgSubject As String = ""
        Dim imageKey As String = ""


        ' Je is the zero-based index into messages. It is stored as the item Name (as text), so
        ' preview and export can find the same message again.
        For Je As Integer = intPagesStart To intPagesEnd - 1
            HeaderCollections = messages(Je)

            MsgTo = ""
            MsgCc = ""
            MsgReceived = ""
            MsgSubject = ""
            SenderName = ""

            If Not IsAttachmentPresentInMessageHeader(HeaderCollections) Then
                imageKey = "mail"
            Else
                imageKey = "mail_attach"
            End If

            If HeaderCollections.Contains(HeaderId.[To]) Then
                MsgTo = trimSenderFrom(HeaderCollections.Item(HeaderId.[To]).Body)
            End If

            ' An empty To, Cc, From or Date value becomes a single space, while an empty Subject
            ' becomes [Untitled].
            If MsgTo = "" Then
                MsgTo = " "
            End If

            If HeaderCollections.Contains(HeaderId.Cc) Then
                MsgCc = trimSenderFrom(HeaderCollections.Item(HeaderId.Cc).Body)
            End If

            If MsgCc = "" Then
                MsgCc = " "
            End If

            If HeaderCollections.Contains(HeaderId.Subject) Then
                MsgSubject = HeaderCollections.Item(HeaderId.Subject).Body
            End If

            If MsgSubject = "" Then
                MsgSubject = "[Untitled]"
            End If

            If HeaderCollections.Contains(HeaderId.From) Then
                SenderName = trimSenderFrom(HeaderCollections.Item(HeaderId.From).Body)
            End If

            If SenderName = "" Then
                SenderName = " "
            End If

            If HeaderCollections.Contains(HeaderId.Date) Then
                MsgReceived = HeaderCollections.Item(HeaderId.Date).Body
            End If

            If MsgReceived = "" Then
                MsgReceived = " "
            End If

            ' The column order Subject, From, To, Cc, Received matches the columns that
            ' ReadUISettings adds.
            objItem = New ListViewItem({MsgSubject, SenderName, MsgTo, MsgCc, MsgReceived})
            objItem.Name = Je
            objItem.ImageKey = imageKey
            objItem.Checked = True

            objAllItems.Add(objItem)

            ReleaseCOM(HeaderCollections, True)
            HeaderCollections = Nothing

        Next

        ' Rows are gathered first and added to the list in one AddRange call, rather than one Add
        ' per message.
        If objAllItems.Count > 0 Then
            Me.lvEmails.Items.AddRange(objAllItems.ToArray)
        End If

        objAllItems.Clear()
        objAllItems = Nothing
        ' The displayed range is one-based. For 250 emails this returns "1-100 of 250".
        strPageInfo = intPagesStart + 1 & "-" & intPagesEnd & " of " & TotalEmails

        Return strPageInfo
        Exit Function

Err_Handler:
        Call mErrorHandling.subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "fMain.ListEmailsFromFolder")
        Exit Function
    End Function

    ''' <summary>
    ''' Rebuilds lvEmails for a one-based page from the messages already loaded, using the same row
    ''' layout as ListEmailsFromFolder. Precondition: ListEmailsFromFolder has run for the current
    ''' MBOX, so messages, TotalEmails and intTotalPages are set, and intPage lies between 1 and
    ''' intTotalPages.
    ''' </summary>
    Public Function ListEmailsFromFolderPage(ByVal intPage As Integer) As String
        On Error GoTo Err_Handler

        Dim objMail As MailMessage = Nothing
        Dim strPageInfo As String = ""

        Me.lvEmails.Items.Clear()

        Dim CURRENTPAGECOUNT As Integer = 0

        ' Only the last page can be short. With 250 emails, page 3 holds 250 - 100*2 = 50 rows,
        ' while pages 1 and 2 hold 100 each.
        If intTotalPages = 1 Then
            CURRENTPAGECOUNT = TotalEmails
        Else
            If intPage = intTotalPages Then
                CURRENTPAGECOUNT = TotalEmails - (100 * (intPage - 1))
            Else
                CURRENTPAGECOUNT = 100
            End If
        End If

        Dim intPagesStart As Integer = 0
        Dim intPagesEnd As Integer = 0

        ' For page 3 of 250, start is 200 and end is 250. The loop reads indices 200 to 249, and
        ' the returned text is "201-250 of 250".
        intPagesStart = (intPage - 1) * 100
        intPagesEnd = intPagesStart + CURRENTPAGECOUNT

        Dim objAllItems As List(Of ListViewItem) = New List(Of ListViewItem)()
        Dim objItem As ListViewItem = Nothing

        Dim MsgTo As String = ""
        Dim MsgCc As String = ""
        Dim MsgReceived As String = ""
        Dim SenderName As String = ""
        Dim SenderAddress As String = ""
        Dim MsgSubject As String = ""
        Dim intSize As Integer = 0
        Dim imageKey As String = ""

        Dim objMailMessage As GemBox.Email.MailMessage = Nothing
        Dim HeaderCollections As GemBox.Email.Mime.HeaderCollection = Nothing

        For Je As Integer = intPagesStart To intPagesEnd - 1
            HeaderCollections = messages(Je)
            MsgTo = ""
            MsgCc = ""
            MsgReceived = ""
            MsgSubject = ""
            SenderName = ""

            If Not IsAttachmentPresentInMessageHeader(HeaderCollections) Then
                imageKey = "mail"
            Else
                imageKey = "mail_attach"
            End If

            If HeaderCollections.Contains(HeaderId.[To]) Then
                MsgTo = trimSenderFrom(HeaderCollections.Item(HeaderId.[To]).Body)
            End If

            If MsgTo = "" Then
                MsgTo = " "
            End If

            If HeaderCollections.Contains(HeaderId.Cc) Then
                MsgCc = trimSenderFrom(HeaderCollections.Item(HeaderId.Cc).Body)
            End If

            If MsgCc = "" Then
                MsgCc = " "
            End If

            If HeaderCollections.Contains(HeaderId.Subject) Then
                MsgSubject = HeaderCollections.Item(HeaderId.Subject).Body
            End If

            If MsgSubject = "" Then
                MsgSubject = "[Untitled]"
            End If

            If HeaderCollections.Contains(HeaderId.From) Then
                SenderName = trimSenderFrom(HeaderCollections.Item(HeaderId.From).Body)
            End If

            If SenderName = "" Then
                SenderName = " "
            End If

            If HeaderCollections.Contains(HeaderId.Date) Then
                MsgReceived = HeaderCollections.Item(HeaderId.Date).Body
            End If

            If MsgReceived = "" Then
                MsgReceived = " "
            End If

            objItem = New ListViewItem({MsgSubject, SenderName, MsgTo, MsgCc, MsgReceived})
            objItem.Name = Je
            objItem.ImageKey = imageKey
            objItem.Checked = True
            objAllItems.Add(objItem)

            ReleaseCOM(HeaderCollections, True)
            HeaderCollections = Nothing
        Next

        If objAllItems.Count > 0 Then
            Me.lvEmails.Items.AddRange(objAllItems.ToArray)
        End If

        objAllItems.Clear()
        objAllItems = Nothing
        strPageInfo = intPagesStart + 1 & "-" & intPagesEnd & " of " & TotalEmails

        Return strPageInfo

        Exit Function
Err_Handler:
        Call mErrorHandling.subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "fMain.ListEmailsFromFolderPage")
        Exit Function

    End Function

    ''' <summary>
    ''' Climbs through parents until it reaches a node with no parent; a root passed in is returned
    ''' unchanged.
    ''' </summary>
    Private Function FindRootNode(treeNode As TreeNode) As TreeNode
        On Error GoTo Err_Handler
        ' Move up the TreeNode hierarchy until the root is found.
        ' When the root is found, it will have no parent of its own.

        While Not (treeNode.Parent Is Nothing)
            treeNode = treeNode.Parent
        End While

        Return treeNode

Err_Handler:
        Call mErrorHandling.subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "fMain.FindRootNode")
        Exit Function
    End Function

    ''' <summary>
    ''' Shows the save dialog, starting in the last remembered destination folder and proposing
    ''' filename. On OK, the chosen folder is stored in objUISettings before the file name is
    ''' returned; on Cancel, an empty string is returned. The loop repeats only after error 5, which
    ''' the message treats as a path that is too long. Three retries are offered; after that the
    ''' error text is shown and the function ends without a name.
    ''' </summary>
    Public Function SaveFileToDisk(ByVal strFilter As String, Optional ByVal filename As String = "") As String
        On Error GoTo Err_Handler

        Dim strFileName As String = ""
        Dim intCounter As Integer = 0

        Do
            If My.Computer.FileSystem.DirectoryExists(objUISettings.EmailDestinationFolder) Then
                SaveFileDialog1.InitialDirectory = objUISettings.EmailDestinationFolder
            End If

            SaveFileDialog1.Filter = strFilter
            SaveFileDialog1.FileName = filename

            ' Resume Next from this point covers the dialog, the folder save and the read of
            ' FileName. Any error in these steps is seen only through Err.Number below.
            On Error Resume Next
            If (SaveFileDialog1.ShowDialog() = DialogResult.OK) Then
                objUISettings.EmailDestinationFolder = mFileHandling.fncGetFolderPath(SaveFileDialog1.FileName)
                objUISettings.SaveUICommon()

                On Error Resume Next
                strFileName = SaveFileDialog1.FileName

                If Err.Number = 5 Then
                    If intCounter <= 2 Then
                        Err.Clear()
                        intCounter = intCounter + 1
                        MsgBox(filename & vbNewLine & vbNewLine & "Path is too long. Try with a shorter name.", MsgBoxStyle.Exclamation)
                    Else
                        GoTo Err_Handler1
                    End If

                Else
                    GoTo Err_Handler2
                End If
            Else
                GoTo Exit_Function
            End If
        Loop

Err_Handler1:
        MsgBox("Cannot Output because of the following error:" & vbNewLine & Err.Description, MsgBoxStyle.Critical)
        Err.Clear()
        Exit Function
' Any outcome other than error 5 arrives here. A non-zero error goes to the global handler, while
' no error falls through to Exit_Function and returns the name.
Err_Handler2:
        If Err.Number <> 0 Then
            GoTo Err_Handler
        End If

Exit_Function:
        Err.Clear()
        Return strFileName

        Exit Function
Err_Handler:
        Call mErrorHandling.subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "fMain.SaveFileToDisk")
    End Function

#End Region
    ''' <summary>
    ''' Called during load, so both export buttons and all page buttons start disabled until a
    ''' folder or an MBOX is loaded.
    ''' </summary>
    Private Sub DisbleControls()
        On Error GoTo Err_Handler

        cmdSaveAsPdfFolders.Enabled = False
        cmdSaveAsPdfEmails.Enabled = False

        DisableAllNavigationButtons()

        Exit Sub
Err_Handler:
        Call mErrorHandling.subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "fMain.DisbleControls")
    End Sub
    ''' <summary>
    ''' Lays out the form with the placeholder pAccountsInfo in row 1 of tlpAccounts and the info
    ''' panel in place of the list. It then sets up tooltips, disables the buttons and applies saved
    ''' settings, in that order. If tvAccounts already has nodes, such as those copied by
    ''' CopyAccountsFromSimpleMode before the form is shown, the tree replaces the placeholder.
    ''' blnLoaded is set last, so handlers fired during setup do nothing.
    ''' </summary>
    Private Sub fMain_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        On Error GoTo Err_Handler
        blnLoaded = False
        pFolderInfo.Dock = DockStyle.Fill
        lvEmails.Dock = DockStyle.Fill
        tblMain.Dock = DockStyle.Fill

        tlpAccounts.Controls.Add(pAccountsInfo, 0, 1)
        pAccountsInfo.Dock = DockStyle.Fill
        pAccountsInfo.Visible = True
        tvAccounts.Visible = False

        lblLoading.Text = ""
        lblPercentage.Text = ""
        lvEmails.Visible = False
        pFolderInfo.Visible = True
        pb.Visible = False

        subSetupTTForPages()
        blnFinishedLoading = False
        DisbleControls()

        ReadUISettings()

        blnFinishedLoading = True
        ' When both enterprise flags are set, the license menu entries are hidden.
        If IsEnterpriseLicense And IsEnterpriseSetup Then
            LicenseInformationToolStripMenuItem.Visible = False
            ToolStripMenuItem7.Visible = False
        End If

        If tvAccounts.Nodes.Count > 0 Then

            cmdSaveAsPdfFolders.Enabled = True

            tlpAccounts.Controls.Remove(pAccountsInfo)
            tlpAccounts.Controls.Add(tvAccounts, 0, 1)

            tvAccounts.Dock = DockStyle.Fill
            pAccountsInfo.Visible = False
            tvAccounts.Visible = True
            tvAccounts.ExpandAll()

            cmdSaveAsPdfFolders.Enabled = True

        End If

        blnLoaded = True
        Exit Sub
Err_Handler:
        Call mErrorHandling.subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "fMain.fMain_Load")
    End Sub

	''' <summary>
	''' Runs on every close, including the close started by cmdSimpleMode_Click.
	''' </summary>
	Private Sub fMain_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
		SaveUISettings()
	End Sub

#Region "SUPPLEMENTARY FUNCTIONS"

    ''' <summary>
    ''' Builds the title and edition label from the registration flags, adds the five list columns
    ''' with their saved widths, and restores the window size, splitter position and subfolder
    ''' option. It must run only once per form, because it adds columns; SaveUISettings later reads
    ''' them back by their keys.
    ''' </summary>
    Private Sub ReadUISettings()
        On Error GoTo Err_Handler

        Dim strMessage As String = ""

        If blnRegistered Then
            strMessage = "REGISTERED EDITION"
        Else
            strMessage = "TRIAL EDITION"
        End If

        Dim strRemainingDays As String = ""

        ' Remaining trial days are shown only for an evaluation copy that is not registered.
        If blnEval And Not blnRegistered Then
            strRemainingDays = strMessage & " (" & intRemainingdays & " days remaining)"
        Else
            strRemainingDays = strMessage
        End If

        lblVersion.Text = strRemainingDays
        Me.Text = "PeldeNor MBOX to PST Converter - Advanced Mode (" & fncAppVersion() & ") " & strMessage & " " & GetBitness()

		lblStatusInfo.Text = "This panel displays the emails from the selected MBOX file. Click one of the MBOX file (e.g., Inbox.mbox) from the tree box to show the emails (in group of " & 100 & ")." & vbNewLine & vbNewLine & _
				 "TIP: Use the navigation buttons (first, previous, next, last) located below this list control to display the next, previous or remaining emails of the selected MBOX. "

		Dim intCol_Subject As Integer = objUISettings.Col_Subject
		Dim intCol_From As Integer = objUISettings.Col_From
		Dim intCol_To As Integer = objUISettings.Col_To
		Dim intCol_Cc As Integer = objUISettings.Col_Cc
		Dim intCol_Received As Integer = objUISettings.Col_Received

		' A stored width of 0 is replaced by a default: 200 for Subject and Received, and 150 for
		' From, To and Cc.
		If intCol_Subject = 0 Then
			intCol_Subject = 200
		End If
		If intCol_From = 0 Then
			intCol_From = 150
		End If
		If intCol_To = 0 Then
			intCol_To = 150
		End If
		If intCol_Cc = 0 Then
			intCol_Cc = 150
		End If
		If intCol_Received = 0 Then
			intCol_Received = 200
		End If

		Dim objColhd As System.Windows.Forms.ColumnHeader = Nothing

		With Me.lvEmails
			.Columns.Add("Col_Subject", "Subject", intCol_Subject).Tag = "Col_Subject"
			.Columns.Add("Col_From", "From", intCol_From).Tag = "Col_From"
			.Columns.Add("Col_To", "To", intCol_To).Tag = "Col_To"
			.Columns.Add("Col_Cc", "Cc", intCol_Cc).Tag = "Col_Cc"
			.Columns.Add("Col_Received", "Received", intCol_Received).Tag = "Col_Received"
		End With

		Dim FormWidth As Integer = objUISettings.Form_Width
		Dim FormHeight As Integer = objUISettings.Form_Height

		' Saved sizes below 800 by 500 are raised to that minimum.
		If FormWidth < 800 Then
			FormWidth = 800
		End If

		If FormHeight < 500 Then
			FormHeight = 500
		End If

		Me.WindowState = objUISettings.WindowState

		' A window saved as minimized opens in Normal state without applying the saved width and
		' height. Any other saved state gets both applied.
		If Me.WindowState = FormWindowState.Minimized Then
			Me.WindowState = FormWindowState.Normal
		Else
			Me.Width = FormWidth
			Me.Height = FormHeight
		End If


		' The stored value comes from CInt of a Boolean (-1 or 0), and any non-zero value converts
		' back to checked. Setting it here raises CheckedChanged, which does nothing while
		' blnLoaded is still False.
		Me.chkIncludeSubFolders.Checked = objUISettings.intIncludeSubfolders

		' The splitter never starts closer than 200 pixels.
		If objUISettings.intSplitterPST < 200 Then
			tblMain.SplitterDistance = 200
		Else
			tblMain.SplitterDistance = objUISettings.intSplitterPST
		End If

		Me.tvAccounts.ImageList = Me.il16

		Exit Sub

Err_Handler:
		Call mErrorHandling.subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "fMain.ReadUISettings")

	End Sub

	''' <summary>
	''' Width and height are stored only in Normal state, and the window state only when the window
	''' is not minimized. A maximized or minimized close therefore keeps the last normal size. The
	''' include-subfolders value is stored as CInt of the check state, -1 or 0.
	''' </summary>
	Private Sub SaveUISettings()
		On Error GoTo Err_Handler

		If Not objUISettings Is Nothing Then
			objUISettings.Col_Subject = lvEmails.Columns("Col_Subject").Width
			objUISettings.Col_From = lvEmails.Columns("Col_From").Width
			objUISettings.Col_To = lvEmails.Columns("Col_To").Width
			objUISettings.Col_Cc = lvEmails.Columns("Col_Cc").Width
			objUISettings.Col_Received = lvEmails.Columns("Col_Received").Width


			If WindowState <> FormWindowState.Minimized Then
				objUISettings.WindowState = Me.WindowState
			End If


			If Me.WindowState = FormWindowState.Normal Then
				objUISettings.Form_Width = Me.Width
				objUISettings.Form_Height = Me.Height
			End If

			objUISettings.intIncludeSubfolders = CInt(chkIncludeSubFolders.Checked)
			objUISettings.intSplitterPST = tblMain.SplitterDistance
			objUISettings.SaveUICommon()

		End If

		' Skipped when closing to switch to simple mode, because blnCancel was set before Close.
		If blnCancel = False Then subEnd()

		Exit Sub

Err_Handler:
		Call mErrorHandling.subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "fMain.SaveUISettings")

	End Sub

	''' <summary>
	''' Sets every node to the header check box's state: first each root, then all of its
	''' descendants through checkNodes.
	''' </summary>
	Private Sub lblFoldersList_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblAccountsList.CheckedChanged
        On Error GoTo Err_Handler

        For Each objNode As TreeNode In tvAccounts.Nodes
            objNode.Checked = lblAccountsList.Checked

            checkNodes(objNode)
        Next

        Exit Sub
Err_Handler:
        Call mErrorHandling.subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "fMain.lblFoldersList_CheckedChanged")
    End Sub

    ''' <summary>
    ''' Depth-first: each child is set to the header's state before its own children are visited.
    ''' </summary>
    Private Sub checkNodes(ByVal objParentNode As TreeNode)
        On Error GoTo Err_Handler

        For Each objNode As TreeNode In objParentNode.Nodes
            objNode.Checked = lblAccountsList.Checked
            checkNodes(objNode)
        Next

        Exit Sub
Err_Handler:
        Call mErrorHandling.subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "fMain.checkNodes")
    End Sub

    Private Sub AboutToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles AboutToolStripMenuItem.Click
		Dim frm As frmAbout = New frmAbout
		frm.ShowDialog()
		frm = Nothing
	End Sub


    Private Sub ProductWebsiteToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ProductWebsiteToolStripMenuItem.Click
        ProductUrl()
    End Sub
    ''' <summary>
    ''' After the license dialog closes, settings are read again and the edition label and title are
    ''' refreshed; the title rebuilt here holds only the version and edition. The Resume Next set
    ''' before Close stays active to the end, so errors from ReadSettings or the label updates do
    ''' not reach the global handler.
    ''' </summary>
    Private Sub LicenseInformationToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles LicenseInformationToolStripMenuItem.Click
        On Error GoTo Err_Handler

        Dim frm As fLicense = New fLicense
        frm.ShowDialog()

        On Error Resume Next
        frm.Close()
        frm = Nothing

        Err.Clear()
        Dim strMessage As String = ""

        objGlobalSettings.ReadSettings()

        If blnRegistered Then
            strMessage = "REGISTERED EDITION"
        Else
            strMessage = "TRIAL EDITION"
        End If

        lblVersion.Text = strMessage
        Me.Text = "PeldeNor MBOX to PST Converter (" & fncAppVersion() & ") " & strMessage

        Exit Sub
Err_Handler:
        Call mErrorHandling.subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "fMain.cmdAbout_Click")
    End Sub
    Private Sub HelpManualToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles HelpManualToolStripMenuItem.Click
        OpenHelpPDFFile()
    End Sub

    ''' <summary>
    ''' Any check change, whether made by the user or by code, is pushed down to the node's whole
    ''' subtree.
    ''' </summary>
    Private Sub tvFolders_AfterCheck(sender As Object, e As TreeViewEventArgs) Handles tvAccounts.AfterCheck
        CheckChildNodes(e.Node)
    End Sub

    ' Recursively sets the check state of all child nodes to that of the parent node.
    Private Sub CheckChildNodes(ByVal objParentNode As TreeNode)
        ' ++ Loop through the nodes In the collection Of the current node
        On Error GoTo Err_Handler


        For Each objNode As TreeNode In objParentNode.Nodes
            objNode.Checked = objParentNode.Checked

            If objNode.Nodes.Count > 0 Then
                ' ++ Recursive call to the function To process the child nodes further
                CheckChildNodes(objNode)
            End If
        Next
        Exit Sub
Err_Handler:
        Call mErrorHandling.subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "fMain.CheckChildNodes")
    End Sub

#End Region

#Region "NAVIGATION BUTTONS"

    ''' <summary>
    ''' Selects which of the four Navigate methods NavigateToPage runs.
    ''' </summary>
    Private Enum eNavigate
        FirstPage = 0
        PreviousPage = 1
        NextPage = 2
        LastPage = 3
    End Enum

    ''' <summary>
    ''' Also re-enables both export buttons. Callers then turn off whichever page buttons do not
    ''' apply.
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
    ''' Clearing tbPages here leaves it empty until the next listing returns its range text.
    ''' </summary>
    Private Sub DisableAllNavigationButtons()

        On Error GoTo Err_Handler

        Me.cbFirst.Enabled = False
        Me.cbPrevious.Enabled = False

        Me.cbNext.Enabled = False
        Me.cbLast.Enabled = False
        Me.tbPages.Text = ""

        Me.cmdSaveAsPdfFolders.Enabled = False
        Me.cmdSaveAsPdfEmails.Enabled = False

        Exit Sub
Err_Handler:
        Call mErrorHandling.subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "fMain.DisableAllNavigationButtons")
    End Sub

    ''' <summary>
    ''' Sets the buttons for page 1 after a fresh listing. With more than one page, e.g. 250 emails
    ''' in 3 pages, only Next and Last are on; with one page or none, all four are off. Both export
    ''' buttons are enabled in either case.
    ''' </summary>
    Private Sub InitializeNavigationButtons()
        On Error GoTo Err_Handler

        Me.cmdSaveAsPdfEmails.Enabled = True
        Me.cmdSaveAsPdfFolders.Enabled = True

        If intTotalPages > 1 Then
            EnableAllNavigationButtons()

            Me.cbFirst.Enabled = False
            Me.cbPrevious.Enabled = False
        Else
            Me.cbNext.Enabled = False
            Me.cbLast.Enabled = False
            Me.cbPrevious.Enabled = False
            Me.cbFirst.Enabled = False

        End If

        Exit Sub
Err_Handler:
        Call mErrorHandling.subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "fMain.InitializeNavigationButtons")
    End Sub

    ''' <summary>
    ''' Clears and hides the list, shows the info panel with a wait message, runs the chosen
    ''' Navigate method, and then shows the list again.
    ''' </summary>
    Private Sub NavigateToPage(NavigateButton As eNavigate)
        On Error GoTo Err_Handler

        lblLoading.Text = ""
        lblPercentage.Text = ""
        pb.Visible = False

        lvEmails.Visible = False
        pFolderInfo.Visible = True
        lvEmails.Items.Clear()

        Select Case NavigateButton
            Case eNavigate.FirstPage
                lblStatusInfo.Text = "Please wait... Displaying the first " & 100 & " emails of the selected MBOX"
                NavigateFirst()
            Case eNavigate.PreviousPage
                lblStatusInfo.Text = "Please wait... Displaying the previous " & 100 & " emails of the selected MBOX"
                NavigatePrevious()
            Case eNavigate.NextPage
                lblStatusInfo.Text = "Please wait... Displaying the next " & 100 & " emails of the selected MBOX"
                NavigateNext()
            Case eNavigate.LastPage
                lblStatusInfo.Text = "Please wait... Displaying the last " & 100 & " or remaining emails of the selected MBOX"
                NavigateLast()
        End Select

        pb.Visible = False
        lvEmails.Visible = True
        pFolderInfo.Visible = False

        Exit Sub
Err_Handler:
        Call mErrorHandling.subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "fMain.BackgroundWorker2_DoWork")
    End Sub

    ''' <summary>
    ''' Moves forward one page only while a later page exists. Buttons are disabled during the
    ''' rebuild and then set so that Next and Last are off on the last page. For example, with 3
    ''' pages, moving from page 2 to page 3 disables Next and Last and leaves First and Previous on.
    ''' </summary>
    Private Sub NavigateNext()
        On Error GoTo Err_Handler

        If intCurrentPage < intTotalPages Then
            Me.DisableAllNavigationButtons()
            intCurrentPage = intCurrentPage + 1
            Me.tbPages.Text = Me.ListEmailsFromFolderPage(intCurrentPage)

            Me.EnableAllNavigationButtons()
            If intCurrentPage = intTotalPages Then
                Me.cbNext.Enabled = False
                Me.cbLast.Enabled = False
            Else
                Me.cbNext.Enabled = True
                Me.cbLast.Enabled = True
            End If

        End If

        Exit Sub
Err_Handler:
        Call mErrorHandling.subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "fMain.NavigateNext")
    End Sub
    Private Sub cbLast_Click(sender As Object, e As EventArgs) Handles cbLast.Click
        On Error GoTo Err_Handler

        NavigateToPage(eNavigate.LastPage)

        Exit Sub
Err_Handler:
        Call mErrorHandling.subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "fMain.cbLast_Click")
    End Sub
    ''' <summary>
    ''' Jumps to intTotalPages unless it is already there; afterwards only First and Previous are
    ''' enabled.
    ''' </summary>
    Private Sub NavigateLast()
        On Error GoTo Err_Handler

        If intCurrentPage <> intTotalPages Then
            Me.DisableAllNavigationButtons()
            intCurrentPage = intTotalPages
            Me.tbPages.Text = Me.ListEmailsFromFolderPage(intCurrentPage)
            Me.EnableAllNavigationButtons()

            Me.cbNext.Enabled = False
            Me.cbLast.Enabled = False
            Me.cbPrevious.Enabled = True
            Me.cbFirst.Enabled = True
        End If

        Exit Sub
Err_Handler:
        Call mErrorHandling.subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "fMain.NavigateLast")
    End Sub
    Private Sub cbPrevious_Click(sender As Object, e As EventArgs) Handles cbPrevious.Click
        On Error GoTo Err_Handler

        NavigateToPage(eNavigate.PreviousPage)

        Exit Sub
Err_Handler:
        Call mErrorHandling.subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "fMain.cbPrevious_Click")
    End Sub
    ''' <summary>
    ''' Moves back one page while above page 1. Landing on page 1 turns off First and Previous,
    ''' while Next and Last stay on from EnableAllNavigationButtons.
    ''' </summary>
    Private Sub NavigatePrevious()
        On Error GoTo Err_Handler

        If intCurrentPage > 1 Then
            Me.DisableAllNavigationButtons()
            intCurrentPage = intCurrentPage - 1
            Me.tbPages.Text = ListEmailsFromFolderPage(intCurrentPage)
            Me.EnableAllNavigationButtons()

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

        Exit Sub
Err_Handler:
        Call mErrorHandling.subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "fMain.NavigatePrevious")
    End Sub
    Private Sub cbFirst_Click(sender As Object, e As EventArgs) Handles cbFirst.Click
        On Error GoTo Err_Handler

        NavigateToPage(eNavigate.FirstPage)


        Exit Sub
Err_Handler:
        Call mErrorHandling.subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "fMain.cbFirst_Click")
    End Sub

    Private Sub cbNext_Click(sender As Object, e As EventArgs) Handles cbNext.Click
        NavigateToPage(eNavigate.NextPage)
    End Sub

    ''' <summary>
    ''' Returns to page 1 unless it is already there. Next and Last are re-enabled only when there
    ''' is more than one page.
    ''' </summary>
    Private Sub NavigateFirst()
        On Error GoTo Err_Handler

        If intCurrentPage <> 1 Then
            Me.DisableAllNavigationButtons()
            intCurrentPage = 1
            Me.tbPages.Text = ListEmailsFromFolderPage(intCurrentPage)
            Me.EnableAllNavigationButtons()
            Me.cbFirst.Enabled = False
            Me.cbPrevious.Enabled = False

            If intTotalPages > 1 Then
                Me.cbNext.Enabled = True
                Me.cbLast.Enabled = True
            End If
        End If

        Exit Sub
Err_Handler:
        Call mErrorHandling.subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "fMain.NavigateFirst")
    End Sub
#End Region

#Region "PDF FILES"

    ''' <summary>
    ''' Acts only when exactly one row is selected. It flips that row's check and opens a non-modal
    ''' preview of the message, passing the MBOX path from lvEmails.Tag and the zero-based index
    ''' kept in the item Name. Several previews can be open at once.
    ''' </summary>
    Private Sub lvEmails_DoubleClick(sender As Object, e As EventArgs) Handles lvEmails.DoubleClick
        On Error GoTo Err_Handler
        If lvEmails.SelectedItems Is Nothing Then Exit Sub
        If lvEmails.SelectedItems.Count = 0 Then Exit Sub
        If lvEmails.SelectedItems.Count > 1 Then Exit Sub

        Dim objListViewitem As ListViewItem = Nothing

        objListViewitem = lvEmails.SelectedItems(0)

        If Not objListViewitem Is Nothing Then
            objListViewitem.Checked = Not objListViewitem.Checked

            Dim frmEditor As frmPreviewEmail = New frmPreviewEmail()
            frmEditor.MboxFileName = lvEmails.Tag
            frmEditor.intMailIndex = objListViewitem.Name

            frmEditor.Show()
        End If

        objListViewitem = Nothing

        Exit Sub
Err_Handler:
        Call mErrorHandling.subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "fMain.lvEmails_DoubleClick")
    End Sub

#End Region

    Private Sub lblAddImapAccount_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles lblAddImapAccount.LinkClicked
        cmdAddFolders_Click(Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' blnCancel must be set before Close, so that the save in FormClosing skips subEnd. The batch
    ''' form is then created and receives this tree through CopyAccountsFromAdvancedMode before
    ''' being shown modally, so this method does not return until that form closes.
    ''' </summary>
    Private Sub cmdSimpleMode_Click(sender As Object, e As EventArgs) Handles cmdSimpleMode.Click
        On Error GoTo Err_Handler

        blnCancel = True
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Hide()
        Me.Close()

        frmbatch = New frmBatchConvert
        frmbatch.CopyAccountsFromAdvancedMode(tvAccounts)
        frmbatch.ShowDialog()

        frmbatch = Nothing

        Exit Sub
Err_Handler:
        Call mErrorHandling.subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "fMain.cmdSimpleMode_Click")
    End Sub

    Private Sub cmdSaveAsPdfEmails_Click(sender As Object, e As EventArgs) Handles cmdSaveAsPdfEmails.Click
        On Error GoTo Err_Handler
        ShowPopUpMenuButton(cmsFolderSsave, cmdSaveAsPdfEmails)

        Exit Sub
Err_Handler:
        Call mErrorHandling.subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "fMain.cmdSaveAsPdfEmails_Click")
    End Sub

    Private Sub mnuSaveMsgFolderToExistingPst_Click(sender As Object, e As EventArgs) Handles mnuSaveMsgFolderToExistingPst.Click
        subSaveSingleMBboxToPst(False)
    End Sub

    Private Sub mnuSaveMsgFolderToNewPst_Click(sender As Object, e As EventArgs) Handles mnuSaveMsgFolderToNewPst.Click
        subSaveSingleMBboxToPst(True)
    End Sub

    ''' <summary>
    ''' Exports the whole MBOX currently listed, whose path is in lvEmails.Tag, so it exits unless
    ''' lvEmails has rows. For an existing PST, export starts only if frmPST returns OK with a
    ''' non-empty RdoFolderPath. For a new PST, the save dialog proposes a name from fncGetFileName
    ''' of the MBOX path, and OutputPstFile is set. The choice is left in WorkMode, ChosenMboxFile
    ''' and the PST variables before fProgress is shown modally.
    ''' </summary>
    Private Sub subSaveSingleMBboxToPst(blnNewPst As Boolean)
        On Error GoTo Err_Handler

        If Not IsValidCall() Then Exit Sub
        If lvEmails.Items Is Nothing Then Exit Sub
        If lvEmails.Items.Count = 0 Then Exit Sub

        Dim bln As Boolean = False

        ' Shared outputs are cleared first, so values from an earlier export do not carry over.
        colItems.Clear()
        OutputPstFile = ""
        RdoFolderPath = ""

        Dim FileName As String = ""

        If Not blnNewPst Then
            FileName = OpenFileFromDiskSingle("PST File (*.pst)|*.pst")
        Else
            Dim strNewFileName As String = ""

            strNewFileName = mFileHandling.fncGetFileName(lvEmails.Tag)

            FileName = SaveFileToDisk("PST File (*.pst)|*.pst", strNewFileName)
        End If


        If FileName <> "" Then

            If Not blnNewPst Then
                Dim frm As frmPST = New frmPST()
                frm.PstFile = FileName

                If frm.ShowDialog() = Windows.Forms.DialogResult.OK Then
                    RdoFolderPath = frm.RdoFolderPath

                    If RdoFolderPath <> "" Then
                        bln = True
                    End If
                End If
            Else
                OutputPstFile = FileName
                bln = True
            End If

            If bln Then
                WorkMode = eBatchMode.eBatchSingleMboxFileToPst

                ChosenMboxFile = lvEmails.Tag

                frmOutlookAlert = New fProgress
                frmOutlookAlert.ShowDialog(Me)
            End If

        End If

        Exit Sub
Err_Handler:
        Call mErrorHandling.subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "fMain.subSaveSingleMBboxToPst")
    End Sub

    ''' <summary>
    ''' Requires at least one selected row; the selection, not the check boxes, decides which emails
    ''' are exported.
    ''' </summary>
    Private Sub SaveAsPDFToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles saveMsgFilesInPst.Click
        On Error GoTo Err_Handler

        If Not IsValidCall() Then Exit Sub
        If lvEmails.SelectedItems Is Nothing Then Exit Sub
        If lvEmails.SelectedItems.Count = 0 Then Exit Sub

        If lvEmails.SelectedItems.Count > 0 Then
            subExportMailsToPstFolder()
        End If

        Exit Sub
Err_Handler:
        Call mErrorHandling.subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "fMain.SaveAsPDFToolStripMenuItem_Click")
    End Sub

    ''' <summary>
    ''' Always writes into an existing PST. After the user picks the file and a folder in frmPST,
    ''' each selected row's Name, the zero-based message index, is added to colItems as both key and
    ''' value. fProgress opens only when a folder path was returned and at least one index was
    ''' collected.
    ''' </summary>
    Private Sub subExportMailsToPstFolder()
        On Error GoTo Err_Handler
        colMboxFiles.Clear()
        colItems.Clear()
        OutputPstFile = ""
        RdoFolderPath = ""

        Dim FileName As String = ""

        FileName = OpenFileFromDiskSingle("PST File (*.pst)|*.pst")

        If FileName <> "" Then
            Dim frm As frmPST = New frmPST()
            frm.PstFile = FileName

            If frm.ShowDialog() = Windows.Forms.DialogResult.OK Then
                RdoFolderPath = frm.RdoFolderPath

                If RdoFolderPath <> "" Then
                    For Each objSelectedMail As ListViewItem In lvEmails.SelectedItems
                        colItems.Add(objSelectedMail.Name, objSelectedMail.Name)
                    Next

                    If colItems.Count > 0 Then
                        WorkMode = eBatchMode.eBatchSelectedEmailsToPst

                        ChosenMboxFile = lvEmails.Tag

                        frmOutlookAlert = New fProgress
                        frmOutlookAlert.ShowDialog(Me)
                    End If
                End If
            End If
        End If


        Exit Sub
Err_Handler:
        Call mErrorHandling.subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "fMain.subExportMailToPstFolder")
    End Sub

    Private Sub cmdSaveAsPdfFolders_Click(sender As Object, e As EventArgs) Handles cmdSaveAsPdfFolders.Click
        ShowPopUpMenuButton(cmsRoot, cmdSaveAsPdfFolders)
    End Sub

    Private Sub ToolStripMenuItem2_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItem2.Click
        subSaveMboxFoldersToPst(False)
    End Sub

    Private Sub ToolStripMenuItem1_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItem1.Click
        subSaveMboxFoldersToPst(True)
    End Sub

    ''' <summary>
    ''' Exports checked .mbox nodes from every loaded root into one PST. For a new PST, a name is
    ''' proposed only when exactly one root is loaded, taken from that root's folder path. Every
    ''' root path goes into colRootMBOXFolders, checked or not. colMboxFiles gets each checked node
    ''' whose text has the mbox extension and whose Name is an existing file, at the root and,
    ''' through ScanPSTNodes, below it.
    ''' </summary>
    Private Sub subSaveMboxFoldersToPst(blnNewPst As Boolean)
        On Error GoTo Err_Handler

        If Not IsValidCall() Then Exit Sub
        Dim bln As Boolean = False

        colMboxFiles.Clear()
        colRootMBOXFolders.Clear()
        OutputPstFile = ""
        RdoFolderPath = ""

        If tvAccounts.Nodes.Count > 0 Then
            Dim FileName As String = ""

            If Not blnNewPst Then
                FileName = OpenFileFromDiskSingle("PST File (*.pst)|*.pst")
            Else
                Dim strNewFileName As String = ""

                If tvAccounts.Nodes.Count = 1 Then
                    strNewFileName = mFileHandling.GetFolderNameFromPath(tvAccounts.Nodes(0).Name)
                End If

                FileName = SaveFileToDisk("PST File (*.pst)|*.pst", strNewFileName)
            End If

            If FileName <> "" Then
                bln = True


                If Not blnNewPst Then
                    Dim frm As frmPST = New frmPST()
                    frm.PstFile = FileName

                    If frm.ShowDialog() = Windows.Forms.DialogResult.OK Then
                        RdoFolderPath = frm.RdoFolderPath

                        If RdoFolderPath <> "" Then
                            bln = True
                        End If
                    End If
                Else
                    OutputPstFile = FileName
                End If

                If bln Then
                    WorkMode = eBatchMode.eBatchMultipleMboxFoldersToPst
                    Dim strFolderPath As String = ""
                    Dim strMboxFile As String = ""

                    For Each objRootFolderNode As TreeNode In tvAccounts.Nodes
                        strFolderPath = objRootFolderNode.Name

                        ' ContainsKey checks keep a path from being added twice. If no file is
                        ' collected, the user is told and fProgress is not opened.
                        If Not colRootMBOXFolders.ContainsKey(strFolderPath) Then
                            colRootMBOXFolders.Add(strFolderPath, strFolderPath)
                        End If

                        strMboxFile = ""

                        If objRootFolderNode.Checked Then
                            If mFileHandling.GetExtensionNameWithoutDotFromFileName(objRootFolderNode.Text) = "mbox" And My.Computer.FileSystem.FileExists(objRootFolderNode.Name) Then
                                strMboxFile = objRootFolderNode.Name

                                If Not colMboxFiles.ContainsKey(strMboxFile) Then
                                    colMboxFiles.Add(strMboxFile, strMboxFile)
                                End If
                            End If
                        End If

                        If objRootFolderNode.Nodes.Count > 0 Then
                            ScanPSTNodes(objRootFolderNode, colMboxFiles)
                        End If
                    Next

                    If colMboxFiles.Count = 0 Then
                        MsgBox("You have not checked any MBOX files", MsgBoxStyle.Information, "MBOX to PST Converter")

                        Exit Sub

                    End If

                    frmOutlookAlert = New fProgress
                    frmOutlookAlert.ShowDialog(Me)
                End If
            End If
        End If


        Exit Sub
Err_Handler:
        Call mErrorHandling.subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "fMain.subSaveMboxFoldersToPst")
    End Sub

    ''' <summary>
    ''' Depth-first. A node adds itself only when it is checked, but recursion into its children
    ''' happens regardless, so a checked file under an unchecked folder is still collected.
    ''' </summary>
    Private Sub ScanPSTNodes(ByVal objCurrentNode As TreeNode, ByRef colMboxFiles As Dictionary(Of String, String))
        On Error GoTo Err_Handler
        Dim strMboxFile As String = ""

        For Each objNode As TreeNode In objCurrentNode.Nodes
            If objNode.Checked Then
                strMboxFile = ""

                If objNode.Checked Then
                    If mFileHandling.GetExtensionNameWithoutDotFromFileName(objNode.Text) = "mbox" And My.Computer.FileSystem.FileExists(objNode.Name) Then
                        strMboxFile = objNode.Name
                        If Not colMboxFiles.ContainsKey(strMboxFile) Then
                            colMboxFiles.Add(strMboxFile, strMboxFile)
                        End If
                    End If
                End If
            End If

            If objNode.Nodes.Count > 0 Then
                ScanPSTNodes(objNode, colMboxFiles)
            End If
        Next

        Exit Sub
Err_Handler:
        Call mErrorHandling.subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "fMain.ScanPSTNodes")
    End Sub

    ''' <summary>
    ''' Single-file open dialog that starts in the last PST folder. That folder is remembered only
    ''' when the chosen file exists. Returns an empty string on cancel.
    ''' </summary>
    Public Function OpenFileFromDiskSingle(ByVal strFilter As String) As String
        On Error GoTo Err_Handler
        Dim strFileName As String = ""

        If My.Computer.FileSystem.DirectoryExists(objUISettings.strPSTFolder) Then
            OFD.InitialDirectory = objUISettings.strPSTFolder
        End If

        OFD.Multiselect = False
        OFD.Filter = strFilter
        OFD.FileName = ""

        If OFD.ShowDialog() = DialogResult.OK Then
            strFileName = OFD.FileName

            If My.Computer.FileSystem.FileExists(strFileName) Then
                objUISettings.strPSTFolder = fncGetFolderPath(strFileName)
                objUISettings.SaveUICommon()
            End If
        End If
        Return strFileName

        Exit Function
Err_Handler:
        Call mErrorHandling.subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "fMain.OpenFileFromDiskSingle")
    End Function

    ''' <summary>
    ''' Replaces this tree with a copy of the simple-mode tree; both labels take their count from
    ''' the source tree's root nodes. When called before the form loads, fMain_Load sees the nodes
    ''' and shows the tree.
    ''' </summary>
    Public Sub CopyAccountsFromSimpleMode(tvAccountsSimple As TreeView)
        On Error GoTo Err_Handler

        tvAccounts.Nodes.Clear()
        tvAccounts.ImageList = il16

        CopyTreeNodes(tvAccountsSimple, tvAccounts)

        lblPSTsOpened.Text = "MBOX Folders: " & tvAccountsSimple.Nodes.Count
        lblAccountsList.Text = "MBOX Folders (" & tvAccountsSimple.Nodes.Count & ")"

        Exit Sub
Err_Handler:
        Call mErrorHandling.subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "fMain.CopyAccountsFromSimpleMode")
    End Sub
    ''' <summary>
    ''' Removes the whole top-level tree that contains the selected node, so selecting a file or
    ''' subfolder removes its root folder too. Nothing is removed when no node is selected, and the
    ''' button is disabled once the tree is empty.
    ''' </summary>
    Private Sub cmdRemoveFolder_Click(sender As Object, e As EventArgs) Handles cmdRemoveFolder.Click
        On Error GoTo Err_Handler
        Dim objRootNode As TreeNode = Nothing

        objRootNode = tvAccounts.SelectedNode

        If Not objRootNode Is Nothing Then
            If Not objRootNode.Parent Is Nothing Then
                objRootNode = FindRootNode(objRootNode)
            End If

            objRootNode.Remove()
            lblAccountsList.Text = "MBOX Folders (" & tvAccounts.Nodes.Count & ")"
        End If

        If tvAccounts.Nodes.Count = 0 Then
            cmdRemoveFolder.Enabled = False
        End If

        objRootNode = Nothing

        Exit Sub
Err_Handler:
        Call mErrorHandling.subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "fMain.cmdRemoveFolder_Click")
    End Sub

    ''' <summary>
    ''' Saves the new subfolder setting immediately and rebuilds every loaded root, so the tree
    ''' follows the option.
    ''' </summary>
    Private Sub chkIncludeSubFolders_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkIncludeSubFolders.CheckedChanged
        On Error GoTo Err_Handler

        If Not blnLoaded Then Exit Sub

        objUISettings.intIncludeSubfolders = CInt(chkIncludeSubFolders.Checked)

        ResetTreeViewNodes()

        Exit Sub
Err_Handler:
        Call mErrorHandling.subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "fMain.chkIncludeSubFolders_CheckedChanged")
    End Sub

    ''' <summary>
    ''' Collects the root paths from node Names before clearing the tree, then reloads each root
    ''' with LoadFoldersToTreeView. Check states made before the rebuild are replaced by the
    ''' defaults that loading sets.
    ''' </summary>
    Private Sub ResetTreeViewNodes()
        On Error GoTo Err_Handler
        Dim objNode As TreeNode = Nothing

        colRootMBOXFolders.Clear()

        If tvAccounts.Nodes.Count > 0 Then
            For Each objNode In tvAccounts.Nodes
                colRootMBOXFolders.Add(objNode.Name, objNode.Name)
            Next

            tvAccounts.Nodes.Clear()

            For Each strFolderPath As String In colRootMBOXFolders.Keys
                LoadFoldersToTreeView(strFolderPath)
            Next
        End If

        Exit Sub

Err_Handler:
        Call mErrorHandling.subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "fMain.ResetTreeViewNodes")
    End Sub

    Private Sub lvEmails_SelectedIndexChanged(sender As Object, e As EventArgs) Handles lvEmails.SelectedIndexChanged

    End Sub
End Class
