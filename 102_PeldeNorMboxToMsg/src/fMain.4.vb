' Handlers and helpers for the main form: they start MSG exports, switch the preview layout,
' reorder email rows with buttons or drag-and-drop, and serve the attachment context menu. Each
' export routine fills shared state (WorkMode, colMboxes or colEmails, strPdfDestinationFolder or
' strOutputEmailPdfFile) before opening a new fProgress with ShowDialog, so that state must be
' complete before the dialog opens. objSelectedEmail is the email that the single-save, attachment
' open and attachment save actions read. Most routines send errors to subGlobalErrorHandler,
' passing the description, number, Erl and a method name.
Imports System.IO
Imports PeldeNor.Functions
Imports System.Security.Permissions
Imports System.Net.Mail
Imports PeldeNor.Account
Imports GemBox.Email
Imports PeldeNor.License
Imports PeldeNor.ErrorHandling
Imports PeldeNor.ListViewFunctions
Imports PeldeNor.FileHandling
Imports PeldeNor.Encryption
Imports PeldeNor.SystemFunctions
Imports PeldeNor.Dialogs
Imports PeldeNor.DeriveNameFromOutlookItem
Imports PeldeNor.EmailOutlook


Partial Public Class fMain
    Inherits System.Windows.Forms.Form

#Region "3-Pane View"
    ''' <summary>
    ''' Exports the one selected email to a single MSG file; with no email selected it does nothing.
    ''' </summary>
    Private Sub SaveEmailToPdf()
        On Error GoTo L0


        If objSelectedEmail IsNot Nothing Then


            ' The dialog starts from a default name built from the email, and the result is
            ' trimmed so a path of only spaces counts as cancelled.
            strOutputEmailPdfFile = Trim(AskForFilePathToSave(GetDefaultNameForDocument(objSelectedEmail)))

            If strOutputEmailPdfFile <> "" Then
                Dim strExt As String = ""
                strExt = GetExtensionNameFromFileName(strOutputEmailPdfFile)
                ' A chosen extension other than .msg is kept and .msg is added after it, so a
                ' chosen "report.txt" ends up as "report.txt.msg" once the extension is stripped
                ' and appended again; a chosen .msg extension is used unchanged.
                If strExt <> ".msg" Then strExt = strExt & ".msg" Else strExt = ".msg"
                strOutputEmailPdfFile = GetFilePathWithoutExtension(strOutputEmailPdfFile)
                ' The base path is shortened before the extension is added back, so the length
                ' limit applies to the path without its extension.
                strOutputEmailPdfFile = GetFileName250characters(strOutputEmailPdfFile)
                strOutputEmailPdfFile = fncClearEndSlash(strOutputEmailPdfFile) & strExt
                ' Run last, once the name and extension are final, so the check for an existing
                ' file applies to the path that will be written.
                strOutputEmailPdfFile = GetFileNamePathWithoutOverwriting(strOutputEmailPdfFile)
                ' The mode is set before the progress form opens so that the run can tell a
                ' single-email save from the batch modes.
                WorkMode = eBatchMode.eSingleEmailToPDF
                frmOutlookAlert = New fProgress
                ' The overall label and bar are hidden because a single save has no batch
                ' progress; the parent label shows the email subject.
                frmOutlookAlert.lblPST.Text = "Saving Email to MSG"
                frmOutlookAlert.lblStatusOverall.Visible = False
                frmOutlookAlert.pbOverall.Visible = False
                frmOutlookAlert.lblStatusParent.Text = objSelectedEmail.Subject
                frmOutlookAlert.ShowDialog(Me)

            End If

        End If
        Exit Sub
L0:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl, "fMain.SaveEmailToPdf")
    End Sub
    ''' <summary>
    ''' Collects every listed mailbox, whether or not it is selected, and exports them to a folder
    ''' the user picks.
    ''' </summary>
    Private Sub subSavePstToPdfs()
        'Saves the listed mailboxes to MSG emails
        On Error GoTo L0

        If Not IsValidCall() Then Exit Sub
        ' Cleared first so that mailboxes from an earlier run are not exported again.
        colMboxes.Clear()
        'Check if something is listed
        If lvMbox.Items.Count > 0 Then
            'Select destination folder
            If My.Computer.FileSystem.DirectoryExists(objUISettings.FolderDestinationFolder) = True Then FBD.SelectedPath = objUISettings.FolderDestinationFolder
            FBD.ShowNewFolderButton = True
            FBD.Description = "Choose a destination folder from your disk where the MSG files would be saved."
            If FBD.ShowDialog() = DialogResult.OK Then
                If My.Computer.FileSystem.DirectoryExists(FBD.SelectedPath) Then

                    ' The chosen folder is saved to the UI settings for next time and copied to
                    ' strPdfDestinationFolder for the export run.
                    objUISettings.FolderDestinationFolder = FBD.SelectedPath
                    strPdfDestinationFolder = FBD.SelectedPath
                    objUISettings.SaveUICommon()

                    WorkMode = eBatchMode.eBatchMboxesToPDF

                    Dim strFile As String = ""
                    Dim dicMainAttachmentNames As Dictionary(Of String, String) = Nothing
                    For Each lvwItem As ListViewItem In lvMbox.Items
                        ' Each row's Name, not its display text, is stored as the mailbox path;
                        ' with two rows listed, colMboxes gets two entries in list order.
                        strFile = lvwItem.Name
                        colMboxes.Add(strFile)
                    Next


                    frmOutlookAlert = New fProgress()
                    frmOutlookAlert.ShowDialog(Me)

                End If
            End If
        End If
        Exit Sub
L0:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl, "fMain.subSavePstToPdfs")
    End Sub

    ''' <summary>
    ''' Exports only the checked emails of the current list to a folder the user picks; if nothing
    ''' is checked, no dialog appears.
    ''' </summary>
    Private Sub subSaveEmailsToPdfs()
        'Saves MBOX emails to MSG
        On Error GoTo L0

        If Not IsValidCall() Then Exit Sub
        colEmails.Clear()

        'Check if something is checked
        If lvEmails.CheckedItems.Count > 0 Then
            'Select destination folder
            If My.Computer.FileSystem.DirectoryExists(objUISettings.FolderDestinationFolder) = True Then FBD.SelectedPath = objUISettings.FolderDestinationFolder

            FBD.ShowNewFolderButton = True
            FBD.Description = "Choose a destination folder from your disk where the MSG files would be saved."
            If FBD.ShowDialog() = DialogResult.OK Then
                If My.Computer.FileSystem.DirectoryExists(FBD.SelectedPath) Then

                    objUISettings.FolderDestinationFolder = FBD.SelectedPath
                    strPdfDestinationFolder = FBD.SelectedPath
                    objUISettings.SaveUICommon()

                    WorkMode = eBatchMode.eBatchEmailsToPDF

                    ' intIndex counts every row, checked or not, so each stored value is the row's
                    ' zero-based position; with rows 0 and 2 checked, 0 and 2 are added and row 1
                    ' is skipped.
                    Dim intIndex As Integer = 0
                    For Each lvwItem As ListViewItem In lvEmails.Items
                        If lvwItem.Checked Then
                            ' The position is passed as both the item and the key, so each
                            ' position can be stored only once.
                            colEmails.Add(intIndex, intIndex)
                        End If
                        intIndex += 1
                    Next
                    frmOutlookAlert = New fProgress

                    frmOutlookAlert.ShowDialog(Me)

                End If
            End If
        End If
        Exit Sub
L0:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl, "fMain.subSaveEmailsToPdfs")
    End Sub
#End Region

#Region "Design"

    ''' <summary>
    ''' Turns the preview split vertical and puts the splitter in the middle of the width, e.g. 400
    ''' for an 800-pixel-wide split.
    ''' </summary>
    Private Sub cbKBVertical_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cbVertical.CheckedChanged
        On Error GoTo L0

        tblRight.Orientation = System.Windows.Forms.Orientation.Vertical

        tblRight.SplitterDistance = CInt(tblRight.Width / 2)
        Exit Sub
L0:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl, "fMain.cbKBVertical_CheckedChanged")
    End Sub


    ''' <summary>
    ''' Turns the preview split horizontal and puts the splitter in the middle of the height, e.g.
    ''' 300 for a 600-pixel-high split.
    ''' </summary>
    Private Sub cbKBHorizontal_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cbHorizontal.CheckedChanged
        On Error GoTo L0

        tblRight.Orientation = Orientation.Horizontal

        tblRight.SplitterDistance = CInt(tblRight.Height / 2)

        Exit Sub
L0:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl, "fMain.cbKBHorizontal_CheckedChanged")
    End Sub


    Private Sub lvEmails_ColumnClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles lvEmails.ColumnClick
        On Error GoTo L0

        ' Sorting is passed to the shared column-click routine along with m_SortingColumn, which
        ' holds the current sort column between clicks.
        lvwBooks_ColumnClick(Me.lvEmails, m_SortingColumn, e.Column)
        Exit Sub
L0:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl, "fMain.lvEmails_ColumnClick")
    End Sub

    Private Sub cbCancelLoading_ButtonClick(sender As Object, e As EventArgs) Handles cbCancelLoading.ButtonClick
        ' Only sets the flag; the loading code has to check blnCancelLoading to stop.
        blnCancelLoading = True
    End Sub


    Private Sub AboutToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles AboutToolStripMenuItem.Click

        Dim frmAbout As New frmAbout
        frmAbout.ShowDialog()
        frmAbout = Nothing

    End Sub
    Private Sub ProductWebsiteToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ProductWebsiteToolStripMenuItem.Click
        ProductUrl()
    End Sub
    Private Sub FAQsToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles FAQsToolStripMenuItem.Click
        KnowledgeBaseUrl()
    End Sub

    Private Sub CheckSupportValidityToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles CheckSupportValidityToolStripMenuItem.Click
        subCheckSupportSubscription()
    End Sub

    Private Sub LicenseInformationToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles LicenseInformationToolStripMenuItem.Click
        On Error GoTo L0
        ' Any error while the license form opens goes to the handler; closing and releasing it
        ' afterwards ignores errors, and that Resume Next mode stays on for the rest of the
        ' method.
        Dim fLicense As New fLicense
        fLicense.ShowDialog()
        On Error Resume Next
        fLicense.Close()
        fLicense = Nothing
        Err.Clear()

        'Check if program is unlocked
        Dim strNewTitle As String = ""
        ' Settings are read again after the license dialog so the title shows the registration
        ' state as it is now.
        objGlobalSettings.ReadSettings()
        If blnRegistered Then
            strNewTitle = "REGISTERED EDITION"
        Else
            strNewTitle = "TRIAL EDITION"
        End If

        lblVersion.Text = strNewTitle
        ' The window title is made of the product name, the running version in brackets and the
        ' edition text.
        Me.Text = "PeldeNor MBOX to MSG Converter (" & fncAppVersion() & ") " & strNewTitle
        Exit Sub
L0:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl, "fMain.cmdAbout_Click")
    End Sub

    Private Sub HelpManualToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles HelpManualToolStripMenuItem.Click
        OpenHelpPDFFile()
    End Sub


    Private Sub cmdPrint_Click(sender As Object, e As EventArgs) Handles cmdPrint.Click
        'Prints email
        On Error GoTo L0

        ' Prints whatever the preview browser is showing at the moment.
        wbPreview.ShowPrintDialog()

        Exit Sub
L0:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl, "fMain.cmdPrint_Click")
    End Sub

#Region "Move Up/Down"
    ''' <summary>
    ''' Swaps the one selected row with the row above it; nothing happens with no selection, more
    ''' than one selected row, or the top row.
    ''' </summary>
    Private Sub subMoveUp()
        On Error GoTo L0

        If lvEmails.SelectedIndices.Count = 0 Then Exit Sub
        If lvEmails.SelectedIndices.Count > 1 Then Exit Sub

        Dim lngIndex As Integer = lvEmails.SelectedIndices.Item(0)
        If lngIndex = 0 Then Exit Sub

        'Move item to new location
        Dim tmpItem As ListViewItem = lvEmails.Items(lngIndex - 1)

        Dim tmpOldName As String = tmpItem.Name
        Dim tmpTmpName As String = lvEmails.Items(lngIndex).Name
        ' Both rows are replaced by clones of each other, and the saved names are then set again
        ' so each row keeps its own key after the swap.
        lvEmails.Items(lngIndex - 1) = lvEmails.Items(lngIndex).Clone
        lvEmails.Items(lngIndex) = tmpItem.Clone
        lvEmails.Items(lngIndex - 1).Name = tmpTmpName
        lvEmails.Items(lngIndex).Name = tmpOldName
        ' The moved row is focused and selected again, and the list takes focus, so repeated moves
        ' carry on from the same item.
        lvEmails.Items(lngIndex - 1).Focused = True
        lvEmails.Items(lngIndex - 1).Selected = True
        lvEmails.Select()

        Exit Sub
L0:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl, "fMain.cbUp_Click")
    End Sub

    ''' <summary>
    ''' Mirrors subMoveUp in the other direction; nothing happens with no selection, more than one
    ''' selected row, or the bottom row.
    ''' </summary>
    Private Sub subMoveDown()
        On Error GoTo L0

        If lvEmails.SelectedIndices.Count = 0 Then Exit Sub
        If lvEmails.SelectedIndices.Count > 1 Then Exit Sub

        Dim lngIndex As Integer = lvEmails.SelectedIndices.Item(0)
        If lngIndex = lvEmails.Items.Count - 1 Then Exit Sub

        'Move item to new location
        Dim tmpItem As ListViewItem = lvEmails.Items(lngIndex + 1)

        Dim tmpOldName As String = tmpItem.Name
        Dim tmpTmpName As String = lvEmails.Items(lngIndex).Name
        lvEmails.Items(lngIndex + 1) = lvEmails.Items(lngIndex).Clone
        lvEmails.Items(lngIndex) = tmpItem.Clone
        lvEmails.Items(lngIndex + 1).Name = tmpTmpName
        lvEmails.Items(lngIndex).Name = tmpOldName
        lvEmails.Items(lngIndex + 1).Focused = True
        lvEmails.Items(lngIndex + 1).Selected = True
        lvEmails.Select()

        Exit Sub
L0:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl, "fMain.cbDown_Click")
    End Sub
#End Region

#Region "Drag And Drop Preview"
    ' The item under the drop point is stored here
    ' temporarily during dragging.

    Private Sub lvFiles_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles lvEmails.DragDrop
        'Drops the dragged items into the corresponding list view
        On Error GoTo L1
        ' Errors up to this point (reading the sender, cursor or dragged data) jump to L1 and are
        ' cleared silently.
        Dim lvwTarget As ListView = DirectCast(sender, ListView)
        'For shifting the items
        Dim ptClick As Point = lvwTarget.PointToClient(Cursor.Position)
        Dim htTest As ListViewHitTestInfo = lvwTarget.HitTest(ptClick)
        ' hitItem is reset at each drop; it stays set only if a row lies under the cursor, and the
        ' MouseMove handler reads it to decide whether to delete the source rows.
        hitItem = Nothing


        Dim lvwSelectedItems As ListView.SelectedListViewItemCollection = DirectCast(e.Data.GetData(GetType(ListView.SelectedListViewItemCollection)), ListView.SelectedListViewItemCollection)

        On Error GoTo L0

        ' Sorting is switched off so the inserted rows stay where they are dropped and are not
        ' re-sorted.
        lvEmails.ListViewItemSorter = Nothing
        Dim lvwNewFile As ListViewItem = Nothing
        If htTest IsNot Nothing Then
            hitItem = htTest.Item
        End If

        If hitItem IsNot Nothing Then


            Dim lvwFile As ListViewItem
            Dim strOldName As String
            For Each lvwFile In lvwSelectedItems
                strOldName = lvwFile.Name
                ' Each clone is inserted in front of the hit row, which moves the hit row down by
                ' one, so the next clone lands after the previous one; dropping A and B on row 3
                ' puts A at 3, B at 4 and the hit row at 5.
                lvwNewFile = lvwTarget.Items.Insert(hitItem.Index, lvwFile.Clone)
                ' The clone gets the original row's Name again so its key carries over to the new
                ' row.
                lvwNewFile.Name = strOldName
            Next lvwFile

        End If
        Exit Sub
L0:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl, "fMain.lvFiles_DragDrop")
        Exit Sub
L1:
        Err.Clear()
    End Sub

    ''' <summary>
    ''' Sets the allowed effect: a file drop from outside is a copy, and rows dragged within the
    ''' list are a move unless CTRL is held.
    ''' </summary>
    Private Sub lvFiles_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles lvEmails.DragEnter
        'Checks if the Drop state is allowed
        'The DragEnter event occurs when the mouse pointer is dragged into the 
        'control's bounds.
        On Error GoTo L0

        If e.Data.GetDataPresent(DataFormats.FileDrop) Then
            e.Effect = DragDropEffects.Copy

        ElseIf e.Data.GetDataPresent(GetType(ListView.SelectedListViewItemCollection)) Then
            ' The value 8 in KeyState is the CTRL key bit.
            If (e.KeyState And 8) = 8 Then
                ' CTRL pressed
                e.Effect = DragDropEffects.Copy
            Else
                ' default to a Move
                e.Effect = DragDropEffects.Move
            End If
        End If
        Exit Sub
L0:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl, "fMain.lvFiles_DragEnter")
    End Sub

    Private Sub lvFiles_MouseMove(ByVal sender As Object, ByVal e As MouseEventArgs) Handles lvEmails.MouseMove
        'When the user clicks on the listview item and moves the mouse the 
        ' drag operation starts.
        On Error GoTo L0
        If e.Button = MouseButtons.Left Then
            Dim lvwSource As ListView = DirectCast(sender, ListView)
            ' DoDragDrop blocks until the drop ends; only a Move result with a row under the drop
            ' point removes the original rows, so a copy or a drop onto empty space leaves them in
            ' place.
            If lvwSource.DoDragDrop(lvwSource.SelectedItems, DragDropEffects.Copy Or DragDropEffects.Move) = DragDropEffects.Move Then
                If hitItem IsNot Nothing Then
                    Dim lvwItem As ListViewItem
                    For Each lvwItem In lvwSource.SelectedItems
                        lvwSource.Items.Remove(lvwItem)
                    Next lvwItem
                    ' Cleared so that a later drag does not reuse a stale target row.
                    hitItem = Nothing
                End If
            End If
        End If
        Exit Sub
L0:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl, "fMain.lvFiles_MouseMove")
    End Sub
#End Region

#Region "Email Preview"
    Private Sub chkEmailPreview_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkEmailPreview.CheckedChanged
        ' Skipped while the form is still loading, so setting the checkbox from saved settings
        ' does not rebuild the layout too early.
        If Not blnFinishedLoading Then Exit Sub
        subEmailPreview()
    End Sub


    ''' <summary>
    ''' Moves the folder panel between layouts: with preview on it sits in the first pane of
    ''' tblRight, which fills the main right panel; with preview off it fills the main right panel
    ''' directly and the orientation buttons are hidden.
    ''' </summary>
    Private Sub subEmailPreview()
        On Error GoTo L0
        If chkEmailPreview.Checked Then
            ' The panel is removed from its current parent before it is added to the new one, so
            ' it has only one parent.
            tblMain.Panel2.Controls.Remove(tlpFolder)
            tblRight.Panel1.Controls.Add(tlpFolder)
            tlpFolder.Dock = DockStyle.Fill
            tlpFolder.Visible = True

            tblMain.Panel2.Controls.Add(tblRight)
            tblRight.Dock = DockStyle.Fill
            tblRight.Visible = True

            cbVertical.Visible = True
            cbHorizontal.Visible = True
        Else
            tblRight.Panel1.Controls.Remove(tlpFolder)
            tblMain.Panel2.Controls.Remove(tblRight)
            tblRight.Visible = False
            tblMain.Panel2.Controls.Add(tlpFolder)
            tlpFolder.Dock = DockStyle.Fill
            tlpFolder.Visible = True

            cbVertical.Visible = False
            cbHorizontal.Visible = False

        End If
        tblMain.Dock = DockStyle.Fill

        Exit Sub
L0:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl, "fMain.chkEmailPreview_CheckedChanged")
    End Sub

#End Region

#Region "Right click context menus"
    Private Sub lvFiles_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lvFiles.MouseClick
        On Error GoTo L0


        ' Open is hidden when more than one attachment is selected, because it works on a single
        ' file only.
        If e.Button = MouseButtons.Right Then
            If lvFiles.SelectedItems.Count > 1 Then
                OpenToolStripMenuItem.Visible = False
            Else
                OpenToolStripMenuItem.Visible = True
            End If
            cmsAttachments.Show(sender, e.Location)
        End If

        Exit Sub
L0:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl, "fMain.lvFiles_MouseClick")
    End Sub
    Private Sub OpenToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OpenToolStripMenuItem.Click
        subOpenSelectedAttachment()
    End Sub

    Private Sub subOpenSelectedAttachment()
        'Opens the attachment directly from the email
        On Error GoTo L0
        Dim AttachmentName As String = ""
        ' The placeholder [ATTACHMENT_NAME] is replaced with the selected row's text before the
        ' warning is shown.
        Dim msg As String = "You should only open attachments from a trustworthy source." & vbCrLf & vbCrLf & "Attachment: [ATTACHMENT_NAME] " & vbCrLf & vbCrLf & "Would you like to open the file anyway?"
        ' Works only with exactly one selected attachment, and only after the user answers Yes.
        If lvFiles.SelectedItems.Count = 1 Then
            AttachmentName = lvFiles.SelectedItems(0).Text
            Dim answer As MsgBoxResult = MsgBox(Replace(msg, "[ATTACHMENT_NAME]", AttachmentName),
                    MsgBoxStyle.YesNo + MsgBoxStyle.Question, Nothing)
            If answer = MsgBoxResult.Yes Then
                OpenAttachmentDirectly(objSelectedEmail, AttachmentName)
            End If
        End If

        Exit Sub
L0:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl, "fMain.subOpenSelectedAttachment")
    End Sub

    ''' <summary>
    ''' With several attachments selected it asks for a folder; with one, it asks for a file name
    ''' through a save dialog, using the row text before " (" as the default name.
    ''' </summary>
    Private Sub SaveAsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SaveAsToolStripMenuItem.Click
        'Save attachment
        On Error GoTo L0
        Dim strFolder As String = ""
        Dim slSelectedAttachments As New List(Of String)
        Dim lvw As ListViewItem = Nothing
        If objSelectedEmail IsNot Nothing Then
            If lvFiles.SelectedItems.Count > 1 Then
                For Each lvw In lvFiles.SelectedItems
                    slSelectedAttachments.Add(lvw.Text)
                Next lvw
                strFolder = BrowserForFolder()
                If strFolder = "" Then Exit Sub
            Else
                lvw = lvFiles.SelectedItems(0)
                slSelectedAttachments.Add(lvw.Text)
                strFolder = SaveFileToDisk("*.*|*.*", Trim(GetContentBeforePhraseRev(lvw.Text, " (")))
            End If
            ' An empty result from either dialog means the user cancelled, so nothing is saved.
            If strFolder = "" Then Exit Sub
            SaveAttachments(objSelectedEmail, slSelectedAttachments, strFolder)
        End If
        Exit Sub
L0:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl, "fMain.SaveAsToolStripMenuItem_Click")
    End Sub


    ''' <summary>
    ''' Returns the chosen folder, or an empty string on cancel; if an error occurs the handler runs
    ''' and Nothing is returned, which compares equal to "" in the callers' checks.
    ''' </summary>
    Public Function BrowserForFolder() As String
        'Select folder, allowing to create a new folder
        On Error GoTo L0
        Dim SelectedFolder As String = ""

        FBD.ShowNewFolderButton = True
        FBD.Description = "Select a file folder to save the attachments to"
        If FBD.ShowDialog() = DialogResult.OK Then
            SelectedFolder = FBD.SelectedPath
        End If
        Return SelectedFolder
L0:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl, "fMain.BrowserForFolder")
    End Function

    ''' <summary>
    ''' Saves every attachment of the selected email to one chosen folder, whatever is selected in
    ''' the attachment list.
    ''' </summary>
    Private Sub SaveAllToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SaveAllToolStripMenuItem.Click
        'Save All attachments
        On Error GoTo L0

        Dim strFolder As String = ""
        Dim lvw As ListViewItem = Nothing
        If objSelectedEmail IsNot Nothing Then
            strFolder = BrowserForFolder()
            If strFolder = "" Then Exit Sub
            SaveAllAttachments(objSelectedEmail, strFolder)
        End If

        Exit Sub
L0:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl, "fMain.SaveAllToolStripMenuItem_Click")
    End Sub
#End Region

#End Region
End Class
