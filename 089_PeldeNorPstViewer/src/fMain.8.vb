' Handles the main window's email list and account tree, and starts batch exports of PST folders.
' Clicking a tree node turns its Tag into the Chosen* file, folder, store and entry values and
' reloads lvEmails. Double-clicking one email opens a preview built from the item's Name and Tag.
' Dragging inside lvEmails uses the point saved on MouseDown, and dropping places cloned items.
' Batch exports gather the checked folders of each PST into colPSTs and colFoldersCollection, set
' WorkMode, then hide the form while fProgress runs modally with the current SQL.
Imports System.Collections.Generic
Imports GemBox.Email
Imports GemBox.Email.Outlook
Imports GemBox.Pdf
Imports GemBox.Document
Imports PeldeNor.PstViewer.mGlobal

Partial Public Class fMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Turns a single-email export mode into a save-dialog filter and passes it to SaveFileToDisk
    ''' with the suggested file name. For example, eSingleEmailToPdf gives "Portable Document
    ''' Format|*.pdf". A mode not listed leaves the filter as an empty string.
    ''' </summary>
    Private Function AskForFilePathToSave(ByVal filename As String, ByVal eMode As mGlobal.eBatchMode) As String
        On Error GoTo L0

        Dim strFilePath As String = ""
        Dim strFilter As String = ""

        Select Case eMode
            Case mGlobal.eBatchMode.eSingleEmailToPdf
                strFilter = "Portable Document Format|*.pdf"
            Case mGlobal.eBatchMode.eSingleEmailToMsg
                strFilter = "Outlook Message Format|*.msg"
            Case mGlobal.eBatchMode.eSingleEmailToEml
                strFilter = "Electronic Mail Format|*.eml"
            Case mGlobal.eBatchMode.eSingleEmailToMhtml
                strFilter = "MIME HTML Format|*.mhtml"
            Case mGlobal.eBatchMode.eSingleEmailToHtml
                strFilter = "HTML Format|*.html"
            Case mGlobal.eBatchMode.eSingleEmailToRtf
                strFilter = "Rich Text Format|*.rtf"
            Case mGlobal.eBatchMode.eSingleEmailToTxt
                strFilter = "Plain Text Format|*.txt"
            Case mGlobal.eBatchMode.eSingleEmailToDocx
                strFilter = "Word Document Format|*.docx"
        End Select

        strFilePath = SaveFileToDisk(strFilter, filename)

        Return strFilePath

' On any runtime error the caller gets Nothing instead of a path, after the global handler has
' reported it.
L0:
        subGlobalErrorHandler(Err.Description, Err().Number, Erl, "fMain.OpenFileFromDisk")
        Return Nothing
    End Function

    Private Sub lvEmails_MouseDown(sender As Object, e As MouseEventArgs) Handles lvEmails.MouseDown
        ' Saved so that lvEmails_MouseMove can measure how far the pointer has moved since the
        ' button went down before it starts a drag.
        MouseDownPos = e.Location
    End Sub

    Private Sub lvEmails_DoubleClick(sender As Object, e As EventArgs) Handles lvEmails.DoubleClick

        On Error GoTo L0

        ' Only a selection of exactly one item opens a preview. An empty or multiple selection
        ' returns quietly.
        If lvEmails.SelectedItems Is Nothing Then
            Exit Sub
        End If

        If lvEmails.SelectedItems.Count = 0 Then
            Exit Sub
        End If

        If lvEmails.SelectedItems.Count > 1 Then
            Exit Sub
        End If

        Dim li As ListViewItem = Nothing

        li = lvEmails.SelectedItems.Item(0)

        If Not li Is Nothing Then

            ' Each double-click inverts the item's check state, and the preview still opens
            ' whatever the resulting state is.
            li.Checked = Not li.Checked

            ' A new modeless preview opens on every double-click, so several can be open at once.
            ' The item's Name serves as the message entry ID, its Tag as the folder store ID, and
            ' the list's own Tag as the account.
            Dim frmPreview As New frmPreviewEmail

            frmPreview.MessageEntryID = li.Name
            frmPreview.FolderStoreID = CStr(li.Tag)
            frmPreview.PstAccount = lvEmails.Tag
            frmPreview.EmailFolderPath = SelectedEmailFolderPath

            frmPreview.Show()

        End If

        li = Nothing

        Exit Sub

L0:
        subGlobalErrorHandler(Err.Description, Err().Number, Erl, "fMain.lvEmails_DoubleClick")

    End Sub

    Private Sub lblAddImapAccount_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles lblAddImapAccount.LinkClicked
        ' Reuses the Open command's handler, which therefore receives Nothing for both sender and
        ' event arguments.
        cmdOpen_Click(Nothing, Nothing)
    End Sub

    Private Sub cbSaveFolder_Click(sender As Object, e As EventArgs) Handles cbSaveFolder.Click
        On Error GoTo L0

        ' The folder save menu appears only when the list currently holds emails.
        If lvEmails.Items.Count > 0 Then

            ShowPopUpMenuButton(cmsFolder, cbSaveFolder)

        End If

        Exit Sub

L0:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl, "FileOI.cmdSaveAsPdfEmails_Click")

    End Sub

    Private Sub cbSavePST_Click(sender As Object, e As EventArgs) Handles cbSavePST.Click
        ShowPopUpMenuButton(cmsPST, cbSavePST)
    End Sub

    ''' <summary>
    ''' Walks the subtree depth-first and records every checked descendant, keyed by the folder path
    ''' taken from its Tag, with the raw Tag as the value. The starting node itself is not examined.
    ''' When a folder path comes up twice, the first Tag is kept. The same dictionary is passed down
    ''' through the recursion, so all levels fill one collection.
    ''' </summary>
    Private Sub ScanPSTNodes(ByVal objCurrentNode As TreeNode, ByRef colFolders As Dictionary(Of String, String))

        On Error GoTo L0

        Dim strPstFolderPath As String = ""

        For Each node As TreeNode In objCurrentNode.Nodes

            If node.Checked Then
                strPstFolderPath = GetPstFolderPathFromTag(node.Tag)

                If Not colFolders.ContainsKey(strPstFolderPath) Then
                    colFolders.Add(strPstFolderPath, node.Tag)
                End If
            End If

            If node.Nodes.Count > 0 Then
                ScanPSTNodes(node, colFolders)
            End If

        Next

        Exit Sub

L0:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl, "MSOffice.ScanPSTNodes")
    End Sub

    ''' <summary>
    ''' Rebuilds tvAccounts from the simple-mode tree. The tree is always cleared first. Nodes,
    ''' labels and buttons are touched only when at least one session exists in
    ''' objRdoSessionCollection.
    ''' </summary>
    Public Sub CopyAccountsFromSimpleMode(ByVal tvAccountsSimple As TreeView)
        On Error GoTo L0

        tvAccounts.Nodes.Clear()
        ' The image list is assigned before any nodes are copied in.
        tvAccounts.ImageList = il16

        If objRdoSessionCollection.Count > 0 Then

            CopyTreeNodes(tvAccountsSimple, tvAccounts)

            lblPSTsOpened.Text = "PST Accounts: " & objRdoSessionCollection.Count
            lblAccountsList.Text = "PST Files (" & objRdoSessionCollection.Count & ")"

            ' A non-empty SQL means a filter is active. The filter icon and label show this, and
            ' ApplyFilterToTreeView applies the filter again to the freshly copied nodes.
            If SQL <> "" Then
                Me.cbFilterPst.Image = il16.Images("filter_applied")
                Me.lblFilter.Text = CONST_FILTER_APPLIED

                Call ApplyFilterToTreeView()
            End If

            Me.cbFilterPst.Enabled = True
            Me.cbRemoveFilter.Enabled = True
            Me.cmdClosePst.Enabled = True

            pAccountsInfo.Visible = False
            tvAccounts.Visible = True
        End If

        Exit Sub
L0:
        subGlobalErrorHandler(Err.Description, Err().Number, Erl, "fMain.CopyAccountsFromSimpleMode")
    End Sub

    Private Sub cmdClosePst_Click(sender As Object, e As EventArgs) Handles cmdClosePst.Click

        On Error GoTo L0

        ' This local hides the form-level objSelectedNode that tvAccounts_NodeMouseClick keeps, so
        ' closing a PST leaves that field as it was.
        Dim objSelectedNode As TreeNode = Nothing
        Dim strPstFilePath As String = ""

        objSelectedNode = tvAccounts.SelectedNode

        If Not objSelectedNode Is Nothing Then

            ' A child node gives the file path through its Tag and is then replaced by its root
            ' node, so the whole PST is removed. A root node carries the file path directly in its
            ' Name.
            If Not objSelectedNode.Parent Is Nothing Then

                strPstFilePath = GetPstFilePathFromTag(objSelectedNode.Tag)
                objSelectedNode = FindRootNode(objSelectedNode)

            Else
                strPstFilePath = objSelectedNode.Name
            End If

            If strPstFilePath <> "" Then
                ' The session is looked up by file path and the form's objRdoSession reference is
                ' cleared. The path key is then removed from the collection.
                objRdoSession = objRdoSessionCollection(strPstFilePath)
                objRdoSession = Nothing
                objRdoSessionCollection.Remove(strPstFilePath)
            End If

            objSelectedNode.Remove()

            lblPSTsOpened.Text = "PST Accounts: " & objRdoSessionCollection.Count()
            lblAccountsList.Text = "PST files (" & objRdoSessionCollection.Count() & ")"

            lvEmails.Items.Clear()
            lblFolderName.Text = ""

        End If

        ' This runs even when no node was selected, so the Close button stays disabled while no
        ' sessions remain.
        If objRdoSessionCollection.Count() = 0 Then

            cmdClosePst.Enabled = False

        End If

        objSelectedNode = Nothing

        Exit Sub

L0:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl, "fMain.cmdClosePst_Click")

    End Sub

    Private Sub tvAccounts_NodeMouseClick(sender As Object, e As TreeNodeMouseClickEventArgs) Handles tvAccounts.NodeMouseClick
        On Error GoTo L0

        Dim strTag As String = ""

        If Not objSelectedNode Is Nothing Then
            ' Nodes are compared by Name, so clicking the node already shown does nothing and the
            ' emails are not reloaded.
            If objSelectedNode.Name = e.Node.Name Then
                Exit Sub
            End If
        End If

        tvAccounts.SelectedNode = e.Node

        Call setSelectedNodeImage(e.Node)

        strTag = e.Node.Tag

        ' Every Chosen* value comes from the same Tag string through its own parser, and the rest
        ' of the form reads these values for the current folder.
        ChosenPstFilePath = GetPstFilePathFromTag(strTag)
        ChosenPstFolderPath = GetPstFolderPathFromTag(strTag)
        ChosenPstFolderStoreID = GetPstFolderStoreIDFromTag(strTag)
        ChosenPstFolderEntryID = GetPstFolderEntryIDFromTag(strTag)
        ChosenPstFolderName = GetPstFolderNameFromTag(strTag)

        objSelectedNode = e.Node
        lblLoading.Text = ""
        lblPercentage.Text = ""
        lblSearchInfo.Text = "Tip: Double-click an email to preview the content"

        pb.Value = 0
        pb.Visible = False

        ' The list is hidden and the folder-info panel shown while ListEmailsInLV fills the list.
        ' After it returns, the two are swapped back.
        lvEmails.Visible = False
        pFolderInfo.Visible = True

        lvEmails.Items.Clear()
        ListEmailsInLV(e.Node)

        pb.Visible = False
        lvEmails.Visible = True
        pFolderInfo.Visible = False

        Exit Sub

L0:
        subGlobalErrorHandler(Err.Description, Err().Number, Erl, "FileOI.tvAccounts_AfterSelect")

    End Sub

    Private Sub lvEmails_ColumnClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles lvEmails.ColumnClick

        On Error GoTo L0

        ' The setting is used as a Boolean, so any non-zero value turns sorting on. When sorting
        ' is off and a sort column is still recorded, the sort is undone and the folder is
        ' relisted.
        If objGlobalSettings.intAllowColumnSorting Then
            lvwBooks_ColumnClick(lvEmails, m_SortingColumn, e.Column)
        Else
            If Not m_SortingColumn Is Nothing Then
                ResetColumnSorting(True)
            End If
        End If

        Exit Sub

L0:
        subGlobalErrorHandler(Err.Description, Err().Number, Erl, "MSOffice.lvEmails_ColumnClick")
    End Sub

    ''' <summary>
    ''' Removes the direction marker from the sorted column's header, for example "&gt; Subject"
    ''' becomes "Subject". It then drops the sorter and, if asked, reloads the selected node's
    ''' emails so they return to their loaded order.
    ''' </summary>
    Private Sub ResetColumnSorting(Optional ByVal blnRefreshListing As Boolean = True)

        On Error GoTo L0

        If Not m_SortingColumn Is Nothing Then
            m_SortingColumn.Text = Replace(m_SortingColumn.Text, "> ", "")
            m_SortingColumn.Text = Replace(m_SortingColumn.Text, "< ", "")
        End If

        m_SortingColumn = Nothing
        lvEmails.ListViewItemSorter = Nothing

        If blnRefreshListing Then
            If tvAccounts.SelectedNode IsNot Nothing Then
                ListEmailsInLV(tvAccounts.SelectedNode)
            End If
        End If

        Exit Sub

L0:
        subGlobalErrorHandler(Err.Description, Err().Number, Erl, "MSOffice.ResetColumnSorting")
    End Sub

    Private Sub lvFiles_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles lvEmails.DragEnter
        On Error GoTo L0

        ' Files dragged in from the shell are always copied. For items dragged within the list,
        ' KeyState bit 8 is the Ctrl key: with Ctrl held the drop copies, otherwise it moves.
        If e.Data.GetDataPresent(DataFormats.FileDrop) Then
            ' Allow copy
            e.Effect = DragDropEffects.Copy
        ElseIf e.Data.GetDataPresent(GetType(ListView.SelectedListViewItemCollection)) Then
            If (e.KeyState And 8) = 8 Then
                ' Allow copy
                e.Effect = DragDropEffects.Copy
            Else
                ' Allow move
                e.Effect = DragDropEffects.Move
            End If
        End If

        Exit Sub
L0:
        subGlobalErrorHandler(Err.Description, Err().Number, Erl, "frmShellOptions.lvFiles_DragEnter")
    End Sub

    Private Sub lvFiles_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles lvEmails.DragDrop
        On Error GoTo L0

        ' Get listview sending object.
        Dim LV As ListView = CType(sender, ListView)
        Dim pt As Point = LV.PointToClient(Cursor.Position)
        Dim lvt As ListViewHitTestInfo = LV.HitTest(pt)

        hitItem = Nothing

        'Get the selected items
        Dim sic As ListView.SelectedListViewItemCollection = CType(e.Data.GetData(GetType(ListView.SelectedListViewItemCollection)), ListView.SelectedListViewItemCollection)

        ' The sorter is removed so that the positions where items are inserted are not rearranged.
        lvEmails.ListViewItemSorter = Nothing

        Dim lvi As ListViewItem = Nothing

        If Not lvt Is Nothing Then
            hitItem = lvt.Item
        End If

        Dim strName As String

        'if item is null = dropped in empty space then add
        If hitItem Is Nothing Then
            For Each objItem As ListViewItem In sic
                lvi = LV.Items.Add(objItem.Clone)
                lvi.Name = objItem.Name
            Next
        Else
            'item is droppped over another item
            For Each objItem As ListViewItem In sic
                strName = objItem.Name
                ' The target item's Index grows with each insert, so the clones keep their order
                ' ahead of it. For example, with the target at 5, A is inserted at 5, the target
                ' moves to 6, and B is inserted at 6, giving A, B, target.
                lvi = LV.Items.Insert(lvt.Item.Index, objItem.Clone)
                lvi.Name = strName
            Next
        End If

        Exit Sub

L0:
        subGlobalErrorHandler(Err.Description, Err().Number, Erl, "frmShellOptions.lvFiles_DragDrop")
    End Sub

    Private Sub lvEmails_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lvEmails.MouseMove
        On Error GoTo L0

        If e.Button <> MouseButtons.None Then
            Dim dx As Integer = e.X - MouseDownPos.X
            Dim dy As Integer = e.Y - MouseDownPos.Y

            Dim objListView As ListView

            ' A drag starts only while a button is held and the pointer has moved at least the
            ' system double-click size in either direction. For example, with a 4×4 size, pressing
            ' at (10,10) and moving to (13,14) gives dy = 4, which starts the drag.
            If (Math.Abs(dx) >= SystemInformation.DoubleClickSize.Width OrElse Math.Abs(dy) >= SystemInformation.DoubleClickSize.Height) Then

                ' Get the listview sending control

                objListView = CType(sender, ListView)

                If objListView.Name = "lvEmails" Then
                    blnFromInbox = True
                Else
                    blnFromInbox = False
                End If

                ' DoDragDrop blocks until the drop finishes. A Move result then removes the
                ' originals from the list, because lvFiles_DragDrop has already added their
                ' clones.
                If objListView.DoDragDrop(objListView.SelectedItems, DragDropEffects.Copy Or DragDropEffects.Move) = DragDropEffects.Move Then

                    ' Delete items from source listview

                    If blnFromInbox Then ' from inbox to UserConfigured

                        For Each li As ListViewItem In objListView.SelectedItems
                            objListView.Items.Remove(li)
                        Next
                        hitItem = Nothing
                    End If
                End If
            End If

        End If

        Exit Sub

L0:
        subGlobalErrorHandler(Err.Description, Err().Number, Erl, "fMain.lvEmails_MouseMove")

    End Sub

    Private Sub ExportAsPDFToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ExportAsPDFToolStripMenuItem.Click
        subSavePstToPdfs()
    End Sub

    ''' <summary>
    ''' Returns early when CheckLicenseRequirement is True. Otherwise it resets the shared
    ''' collections and asks for a destination folder, which is saved to the UI settings at once.
    ''' </summary>
    Private Sub subSavePstToPdfs()

        On Error GoTo L0

        If CheckLicenseRequirement() Then
            Exit Sub
        End If

        colPSTs.Clear()

        If Not colFoldersCollection Is Nothing Then
            colFoldersCollection.Clear()
            colFoldersCollection = Nothing
        End If

        If tvAccounts.Nodes.Count > 0 Then

            If My.Computer.FileSystem.DirectoryExists(objUISettings.strDestinationFolder) Then
                FBD.SelectedPath = objUISettings.strDestinationFolder
            End If

            FBD.ShowNewFolderButton = True
            FBD.Description = "Choose a destination folder from your disk where the output PDF files would be saved."

            If FBD.ShowDialog() = Windows.Forms.DialogResult.OK Then

                strPdfDestinationFolder = FBD.SelectedPath
                objUISettings.strDestinationFolder = FBD.SelectedPath
                objUISettings.SaveUICommon()
                WorkMode = eBatchMode.eBatchPstToPdf

                Dim strPst As String = ""
                Dim colFolders As Dictionary(Of String, String) = Nothing

                colFoldersCollection = New Dictionary(Of String, Dictionary(Of String, String))

                ' Every root node's Name (the PST file path) is added to colPSTs with its Tag. A
                ' PST enters colFoldersCollection only if at least one of its folders is checked.
                For Each node As TreeNode In tvAccounts.Nodes

                    strPst = node.Name

                    colPSTs.Add(strPst, node.Tag)

                    If node.Nodes.Count > 0 Then

                        colFolders = New Dictionary(Of String, String)

                        ScanPSTNodes(node, colFolders)

                        If colFolders.Count > 0 Then
                            colFoldersCollection.Add(strPst, colFolders)
                        End If

                    End If
                Next

                ' Reaching this point with nothing checked stops the export, even though the
                ' destination and WorkMode have already been stored.
                If colFoldersCollection.Count = 0 Then
                    MsgBox("You have not checked any folders in the PST stores", vbInformation, "PeldeNor PST Viewer")
                    Exit Sub
                End If

                ' The main form stays hidden while the modal progress dialog runs. A success
                ' message appears only when the dialog returns OK.
                Me.Hide()

                frmOutlookAlert = New fProgress
                frmOutlookAlert.SQL = SQL

                Dim intResult As Windows.Forms.DialogResult
                intResult = frmOutlookAlert.ShowDialog(Me)

                If intResult = Windows.Forms.DialogResult.OK Then
                    lblSearchInfo.Text = "Export to PDF files successfully completed on " & Now()
                End If

                MyBase.Show()

            End If
        End If

        Exit Sub

L0:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl, "fMain.subSavePstToPdfs")

    End Sub

    Private Sub ExportASEMLToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ExportASEMLToolStripMenuItem.Click
        subSavePstToEmls()
    End Sub

    ''' <summary>
    ''' Follows the same steps as the PDF export, but sets WorkMode to eBatchPstToEml. The chosen
    ''' folder is still stored in strPdfDestinationFolder.
    ''' </summary>
    Private Sub subSavePstToEmls()

        On Error GoTo L0

        If CheckLicenseRequirement() Then
            Exit Sub
        End If

        colPSTs.Clear()

        If Not colFoldersCollection Is Nothing Then
            colFoldersCollection.Clear()
            colFoldersCollection = Nothing
        End If

        If tvAccounts.Nodes.Count > 0 Then

            If My.Computer.FileSystem.DirectoryExists(objUISettings.strDestinationFolder) Then
                FBD.SelectedPath = objUISettings.strDestinationFolder
            End If

            FBD.ShowNewFolderButton = True
            FBD.Description = "Choose a destination folder from your disk where the EML files would be saved."

            If FBD.ShowDialog() = Windows.Forms.DialogResult.OK Then

                strPdfDestinationFolder = FBD.SelectedPath
                objUISettings.strDestinationFolder = FBD.SelectedPath
                objUISettings.SaveUICommon()
                WorkMode = eBatchMode.eBatchPstToEml

                Dim strPst As String = ""
                Dim colFolders As Dictionary(Of String, String) = Nothing

                colFoldersCollection = New Dictionary(Of String, Dictionary(Of String, String))

                For Each node As TreeNode In tvAccounts.Nodes

                    strPst = node.Name

                    colPSTs.Add(strPst, node.Tag)

                    If node.Nodes.Count > 0 Then

                        colFolders = New Dictionary(Of String, String)

                        ScanPSTNodes(node, colFolders)

                        If colFolders.Count > 0 Then
                            colFoldersCollection.Add(strPst, colFolders)
                        End If

                    End If
                Next

                If colFoldersCollection.Count = 0 Then
                    MsgBox("You have not checked any folders in the PST stores", vbInformation, "PeldeNor PST Viewer")
                    Exit Sub
                End If

                Me.Hide()

                frmOutlookAlert = New fProgress
                frmOutlookAlert.SQL = SQL

                Dim intResult As Windows.Forms.DialogResult
                intResult = frmOutlookAlert.ShowDialog(Me)

                If intResult = Windows.Forms.DialogResult.OK Then
                    lblSearchInfo.Text = "Export to EML files successfully completed on " & Now()
                End If

                MyBase.Show()

            End If
        End If

        Exit Sub

L0:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl, "fMain.subSavePstToEmls")

    End Sub

    ''' <summary>
    ''' Passes straight to subSavePstToDocxs.
    ''' </summary>
    Private Sub AsWordDocumentFormatDOCXToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles AsWordDocumentFormatDOCXToolStripMenuItem.Click
        subSavePstToDocxs()
    End Sub

End Class
