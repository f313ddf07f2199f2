' Pages through the messages of the selected IMAP folder in a list view, fetching one page per
' background run, and also handles dragging, previewing and exporting those messages. A navigation
' click records the requested move in NavigateButton and starts BackgroundWorker2. Its DoWork
' handler clears and hides the list, then dispatches to a Navigate routine, which moves
' intCurrentPage, fetches the page through the connector that GetImapConnector finds, and resets
' the page buttons. ProgressChanged drives the progress bar, and RunWorkerCompleted restores the
' list and removes the cancel button that the Navigate routines add. The Navigate routines share
' intCurrentPage, intTotalPages and blnFilteredApplied, and most routines pass errors to
' subGlobalErrorHandler with their name and Erl() line number.
Partial Public Class fMain
    Inherits Form

    ''' <summary>
    ''' Tells the worker which page move to make, and DoWork's Select Case maps each value to one
    ''' Navigate routine. A NavigateButton holding any other value makes DoWork only clear and hide
    ''' the list.
    ''' </summary>
    Enum eNavigate
        FirstPage = 1
        PreviousPage = 2
        NextPage = 3
        LastPage = 4
    End Enum


    ''' <summary>
    ''' Sets the page buttons from intTotalPages. With one page or none, all four are disabled.
    ''' Otherwise everything is enabled first and then First and Previous are turned off, so a
    ''' folder with 3 pages leaves only Next and Last usable.
    ''' </summary>
    Private Sub InitializeNavigationButtons()
10:     On Error GoTo HandleError

20:     cbFilterPst.Enabled = True
30:     cbRemoveFilter.Enabled = True
40:     cmdSaveAsMsgFolder.Enabled = True
50:     cmdSaveAccountAsMsg.Enabled = True


90:     If intTotalPages <= 1 Then
100:        cbNext.Enabled = False
110:        cbLast.Enabled = False
120:        cbPrevious.Enabled = False
130:        cbFirst.Enabled = False
140:    Else
150:        EnableAllNavigationButtons()
160:        cbFirst.Enabled = False
170:        cbPrevious.Enabled = False
180:    End If

190:    Exit Sub
HandleError:
200:    subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "fMain.InitializeNavigationButtons")
    End Sub

    ''' <summary>
    ''' Reads NavigateButton, so each click handler sets it before calling RunWorkerAsync. The list
    ''' is emptied and hidden and pFolderInfo is shown while the page loads. RunWorkerCompleted
    ''' reverses these changes.
    ''' </summary>
    Private Sub BackgroundWorker2_DoWork(ByVal sender As System.Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles BackgroundWorker2.DoWork
10:     On Error GoTo HandleError

        ' The account tree stays locked until RunWorkerCompleted, so the node that
        ' GetImapConnector reads cannot change during a load.
        Me.tvAccounts.Enabled = False
30:     Me.lblLoading.Text = ""
40:     Me.lblPercentage.Text = ""
50:     Me.pb.Visible = False
60:     Me.lvEmails.Visible = False
70:     Me.pFolderInfo.Visible = True
80:     Me.lvEmails.Items.Clear()

90:     Select Case NavigateButton
            ' sender here is the running BackgroundWorker2, which the Navigate routine hands on to
            ' the connector together with e.
            Case eNavigate.FirstPage
100:            NavigateFirst(sender, e)
110:        Case eNavigate.PreviousPage
120:            NavigatePrevious(sender, e)
130:        Case eNavigate.NextPage
140:            NavigateNext(sender, e)
150:        Case eNavigate.LastPage
160:            NavigateLast(sender, e)
170:    End Select

180:    Exit Sub
HandleError:
190:    subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "fMain.BackgroundWorker2_DoWork")
    End Sub

    ''' <summary>
    ''' Acts only on ProgressDialogUpdate user states and ignores any other state.
    ''' ProgressPercentage is used as a raw count against state.Maximum, and the percentage shown is
    ''' derived from it. For example, a value of 25 with a maximum of 200 gives 12.5, which CInt
    ''' rounds to 12 because it rounds halves to even.
    ''' </summary>
    Private Sub BackgroundWorker2_ProgressChanged(ByVal sender As System.Object, ByVal e As System.ComponentModel.ProgressChangedEventArgs) Handles BackgroundWorker2.ProgressChanged
10:     On Error GoTo HandleError

20:     If TypeOf e.UserState Is ProgressDialogUpdate Then
30:         Dim state As ProgressDialogUpdate = CType(e.UserState, ProgressDialogUpdate)
40:         lblLoading.Text = state.Text
50:         pb.Maximum = state.Maximum
60:         pb.Value = e.ProgressPercentage
70:         lblPercentage.Text = "Progress Status (" & CInt(pb.Value / pb.Maximum * 100) & " %)"
80:         pb.Visible = True


170:    End If

180:    Exit Sub
HandleError:
190:    subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "fMain.BackgroundWorker2_ProgressChanged")
    End Sub

    ''' <summary>
    ''' Undoes what DoWork and the Navigate routines changed. cmdCancelLoad is taken back out of
    ''' tlpFolderTop because each Navigate call adds it again at column 2, row 0. This handler runs
    ''' whether the work finished, was cancelled or raised an error.
    ''' </summary>
    Private Sub BackgroundWorker2_RunWorkerCompleted(ByVal sender As System.Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles BackgroundWorker2.RunWorkerCompleted
10:     On Error GoTo HandleError

        Me.tvAccounts.Enabled = True
20:     Me.pb.Visible = False
30:     Me.lvEmails.Visible = True
40:     Me.pFolderInfo.Visible = False
50:     tlpFolderTop.Controls.Remove(cmdCancelLoad)
60:     cmdCancelLoad.Visible = False

70:     Exit Sub
HandleError:
80:     subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "fMain.BackgroundWorker2_RunWorkerCompleted")
    End Sub
    ''' <summary>
    ''' The 100 in the status text is the page size shown to the user. CancelAsync only requests a
    ''' stop. If the worker is still busy, RunWorkerAsync throws, and that error goes to the handler
    ''' below.
    ''' </summary>
    Private Sub cbNext_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbNext.Click
10:     On Error GoTo HandleError

        lblStatusInfo.Text = "Please wait... Displaying the next " & 100 & " emails of the selected folder"
        NavigateButton = eNavigate.NextPage
100:    BackgroundWorker2.CancelAsync()
110:    BackgroundWorker2.RunWorkerAsync()

120:    Exit Sub
HandleError:
130:    subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "fMain.cbNext_Click")
    End Sub
    ''' <summary>
    ''' Resolves the connector for the current folder. When objSelectedNode is Nothing, it falls
    ''' back to the tree's selection. It walks up to the account root with FindRootNode and looks up
    ''' objImapConnectors by the root's Name. The connector switches folders only when ImapFolder
    ''' differs from the node's Name, so repeated page moves in one folder reuse the open folder. If
    ''' the account key is absent, the result is Nothing.
    ''' </summary>
    Private Function GetImapConnector() As cImapConnector
10:     On Error GoTo HandleError

20:     Dim objGetImapConnector As cImapConnector = Nothing

30:     If (objSelectedNode Is Nothing) Then
40:         objSelectedNode = Me.tvAccounts.SelectedNode
50:     End If

60:     Dim objRootNode As TreeNode = Nothing
70:     objRootNode = FindRootNode(objSelectedNode)

80:     If objImapConnectors.ContainsKey(objRootNode.Name) Then
90:         objGetImapConnector = objImapConnectors.Item(objRootNode.Name)

100:        If objGetImapConnector.ImapFolder <> objSelectedNode.Name Then
110:            objGetImapConnector.ConnectImapFolder(objSelectedNode.Name)
120:        End If

130:    End If

140:    Return objGetImapConnector

HandleError:
160:    subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "fMain.GetImapConnector")
    End Function
    ''' <summary>
    ''' Does nothing when already on the last page. The page caption is set before the fetch and
    ''' then replaced by the text the fetch returns. When a filter is applied,
    ''' SearchMessagesOfImapFolderPage is used instead of the plain listing. For example, with 5
    ''' pages, going from page 4 to page 5 turns off Next and Last.
    ''' </summary>
    Private Sub NavigateNext(ByRef BackgroundWorker2 As System.ComponentModel.BackgroundWorker, ByRef e As System.ComponentModel.DoWorkEventArgs)

10:     On Error GoTo HandleError

20:     If intCurrentPage < intTotalPages Then
30:         tlpFolderTop.Controls.Add(cmdCancelLoad, 2, 0)
40:         cmdCancelLoad.Visible = True
50:         cmdCancelLoad.Dock = DockStyle.Fill

60:         DisableAllNavigationButtons()
70:         intCurrentPage = intCurrentPage + 1

80:         objSelectedImapConnector = GetImapConnector()
90:         tbPages.Text = objSelectedImapConnector.GetNavigationPagesCaption(intCurrentPage)
100:        If blnFilteredApplied = False Then
110:            tbPages.Text = objSelectedImapConnector.ListMessagesOfImapFolderPage(BackgroundWorker2, e, intCurrentPage, lvEmails)

120:        Else
130:            tbPages.Text = objSelectedImapConnector.SearchMessagesOfImapFolderPage(BackgroundWorker2, e, intCurrentPage, lvEmails)
140:        End If


150:        EnableAllNavigationButtons()

160:        If intCurrentPage = intTotalPages Then
170:            cbNext.Enabled = False
180:            cbLast.Enabled = False
190:        Else
200:            cbNext.Enabled = True
210:            cbLast.Enabled = True
220:        End If
230:    End If

240:    Exit Sub
HandleError:
250:    subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "fMain.cbNext_Click")


    End Sub
    ''' <summary>
    ''' Same pattern as cbNext_Click, requesting a jump to the last page.
    ''' </summary>
    Private Sub cbLast_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbLast.Click
        On Error GoTo HandleError

        lblStatusInfo.Text = "Please wait... Displaying the last " & 100 & " or remaining emails of the selected folder"
        NavigateButton = eNavigate.LastPage
100:    BackgroundWorker2.CancelAsync()
110:    BackgroundWorker2.RunWorkerAsync()

120:    Exit Sub
HandleError:
130:    subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "fMain.cbLast_Click")
    End Sub
    ''' <summary>
    ''' Skips the load when intCurrentPage already equals intTotalPages. Otherwise it jumps straight
    ''' there, and after the fetch leaves Next and Last off and Previous and First on. With a single
    ''' page, nothing happens.
    ''' </summary>
    Private Sub NavigateLast(ByRef BackgroundWorker2 As System.ComponentModel.BackgroundWorker, ByRef e As System.ComponentModel.DoWorkEventArgs)
10:     On Error GoTo HandleError

20:     If intCurrentPage <> intTotalPages Then
30:         tlpFolderTop.Controls.Add(cmdCancelLoad, 2, 0)
40:         cmdCancelLoad.Visible = True
50:         cmdCancelLoad.Dock = DockStyle.Fill

60:         DisableAllNavigationButtons()
70:         intCurrentPage = intTotalPages
            objSelectedImapConnector = GetImapConnector()
80:         tbPages.Text = objSelectedImapConnector.GetNavigationPagesCaption(intCurrentPage)
90:         If blnFilteredApplied = False Then
100:            tbPages.Text = objSelectedImapConnector.ListMessagesOfImapFolderPage(BackgroundWorker2, e, intCurrentPage, lvEmails)
110:        Else
120:            tbPages.Text = objSelectedImapConnector.SearchMessagesOfImapFolderPage(BackgroundWorker2, e, intCurrentPage, lvEmails)

130:        End If

140:        EnableAllNavigationButtons()
150:        cbNext.Enabled = False
160:        cbLast.Enabled = False
170:        cbPrevious.Enabled = True
180:        cbFirst.Enabled = True

190:    End If

200:    Exit Sub
HandleError:
210:    subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "fMain.cbLast_Click")
    End Sub
    ''' <summary>
    ''' Same pattern as cbNext_Click, requesting the previous page.
    ''' </summary>
    Private Sub cbPrevious_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbPrevious.Click
        On Error GoTo HandleError

        lblStatusInfo.Text = "Please wait... Displaying the previous " & 100 & " emails of the selected folder"
        NavigateButton = eNavigate.PreviousPage
100:    BackgroundWorker2.CancelAsync()
110:    BackgroundWorker2.RunWorkerAsync()

120:    Exit Sub
HandleError:
130:    subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "fMain.cbPrevious_Click")
    End Sub
    ''' <summary>
    ''' Runs only above page 1 and steps back one page. The button checks are exclusive: reaching
    ''' the last page turns off Next and Last, reaching page 1 turns off First and Previous, and any
    ''' other page turns First and Previous on. For example, with 5 pages, going from 3 to 2 leaves
    ''' all four buttons enabled, while going from 2 to 1 disables First and Previous.
    ''' </summary>
    Private Sub NavigatePrevious(ByRef BackgroundWorker2 As System.ComponentModel.BackgroundWorker, ByRef e As System.ComponentModel.DoWorkEventArgs)
10:     On Error GoTo HandleError

20:     If intCurrentPage > 1 Then
30:         tlpFolderTop.Controls.Add(cmdCancelLoad, 2, 0)
40:         cmdCancelLoad.Visible = True
50:         cmdCancelLoad.Dock = DockStyle.Fill

60:         DisableAllNavigationButtons()
70:         intCurrentPage = intCurrentPage - 1
            objSelectedImapConnector = GetImapConnector()
80:         tbPages.Text = objSelectedImapConnector.GetNavigationPagesCaption(intCurrentPage)
90:         If blnFilteredApplied = False Then
100:            tbPages.Text = objSelectedImapConnector.ListMessagesOfImapFolderPage(BackgroundWorker2, e, intCurrentPage, lvEmails)

110:        Else
120:            tbPages.Text = objSelectedImapConnector.SearchMessagesOfImapFolderPage(BackgroundWorker2, e, intCurrentPage, lvEmails)

130:        End If
140:        EnableAllNavigationButtons()
150:        If intCurrentPage = intTotalPages Then
160:            cbNext.Enabled = False
170:            cbLast.Enabled = False
180:        ElseIf intCurrentPage = 1 Then
190:            cbFirst.Enabled = False
200:            cbPrevious.Enabled = False
210:        Else
220:            cbFirst.Enabled = True
230:            cbPrevious.Enabled = True
240:        End If
250:    End If

260:    Exit Sub
HandleError:
270:    subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "fMain.cbPrevious_Click")
    End Sub
    ''' <summary>
    ''' Same pattern as cbNext_Click, requesting the first page.
    ''' </summary>
    Private Sub cbFirst_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbFirst.Click
        On Error GoTo HandleError

        lblStatusInfo.Text = "Please wait... Displaying the first " & 100 & " emails of the selected folder"
        NavigateButton = eNavigate.FirstPage
100:    BackgroundWorker2.CancelAsync()
110:    BackgroundWorker2.RunWorkerAsync()

120:    Exit Sub
HandleError:
130:    subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "fMain.cbFirst_Click")
    End Sub

    ''' <summary>
    ''' Skips the load when already on page 1. After the fetch, First and Previous are off. Next and
    ''' Last are set on only when intTotalPages is above 1; otherwise they keep whatever
    ''' EnableAllNavigationButtons left.
    ''' </summary>
    Private Sub NavigateFirst(ByRef BackgroundWorker2 As System.ComponentModel.BackgroundWorker, ByRef e As System.ComponentModel.DoWorkEventArgs)
10:     On Error GoTo HandleError

20:     If intCurrentPage <> 1 Then
30:         tlpFolderTop.Controls.Add(cmdCancelLoad, 2, 0)
40:         cmdCancelLoad.Visible = True
50:         cmdCancelLoad.Dock = DockStyle.Fill
60:         DisableAllNavigationButtons()
70:         intCurrentPage = 1
            objSelectedImapConnector = GetImapConnector()
80:         tbPages.Text = objSelectedImapConnector.GetNavigationPagesCaption(intCurrentPage)
90:         If blnFilteredApplied = False Then
100:            tbPages.Text = objSelectedImapConnector.ListMessagesOfImapFolderPage(BackgroundWorker2, e, intCurrentPage, lvEmails)

110:        Else
120:            tbPages.Text = objSelectedImapConnector.SearchMessagesOfImapFolderPage(BackgroundWorker2, e, intCurrentPage, lvEmails)

130:        End If
140:        EnableAllNavigationButtons()
150:        cbFirst.Enabled = False
160:        cbPrevious.Enabled = False
170:        If intTotalPages > 1 Then
180:            cbNext.Enabled = True
190:            cbLast.Enabled = True
200:        End If

210:    End If

220:    Exit Sub
HandleError:
230:    subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "fMain.cbFirst_Click")
    End Sub


    ''' <summary>
    ''' Needs at least one selected message, then runs the export in subSaveEmailsToExistingMBOX.
    ''' </summary>
    Private Sub SaveAsPDFToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SaveAsPDFToolStripMenuItem.Click
10:     On Error GoTo HandleError

20:     If lvEmails.SelectedItems Is Nothing Then Exit Sub
30:     If lvEmails.SelectedItems.Count = 0 Then Exit Sub

40:     subSaveEmailsToExistingMBOX()

50:     Exit Sub
HandleError:
60:     subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "fMain.SaveAsPDFToolStripMenuItem_Click")
    End Sub
    ''' <summary>
    ''' Returns early when IsValidCall fails, nothing is selected, or the chosen file name is empty.
    ''' colItems is cleared first so an earlier selection cannot leak into this export. It is then
    ''' filled with each selected item's Name as key and Tag as value. Once WorkMode is set to
    ''' eBatchEmailsToMbox, the main form is hidden while fProgress runs modally, and it is shown
    ''' again whatever the dialog returned. The status line is updated only on OK.
    ''' </summary>
    Private Sub subSaveEmailsToExistingMBOX()
10:     On Error GoTo HandleError

20:     If lvEmails.SelectedItems Is Nothing Then Exit Sub
30:     If Not IsValidCall() Then Exit Sub

40:     colItems.Clear()
50:     ChosenMboxFile = ""
60:     If lvEmails.SelectedItems.Count > 0 Then
70:         ChosenMboxFile = OpenFileFromDiskSingle("MBOX File (*.mbox)|*.mbox")

80:         If ChosenMboxFile <> "" Then
90:             WorkMode = eBatchMode.eBatchEmailsToMbox

                Dim eitem As ListViewItem
100:            For Each eitem In lvEmails.SelectedItems
110:                colItems.Add(eitem.Name, eitem.Tag)
120:            Next

130:            Me.Hide()
140:            frmOutlookAlert = New fProgress
150:            Dim chosennextaction As DialogResult
160:            chosennextaction = frmOutlookAlert.ShowDialog(Me)

170:            If chosennextaction = Windows.Forms.DialogResult.OK Then
180:                lblSearchInfo.Text = "Export of Emails to MBOX files successfully completed on " & Now
190:            End If
200:            MyBase.Show()

210:        End If

220:    End If

230:    Exit Sub
HandleError:
240:    subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "fMain.subSaveEmailsToExistingMBOX")
    End Sub

    ''' <summary>
    ''' Records where the button went down, so MouseMove can measure how far the pointer has
    ''' travelled.
    ''' </summary>
    Private Sub lvEmails_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lvEmails.MouseDown
        MouseDownPos = e.Location
    End Sub

    ''' <summary>
    ''' A drag starts only while a button is held and the pointer has left the system double-click
    ''' rectangle around MouseDownPos. For example, with a width of 4, a move of 3 pixels across and
    ''' 2 down starts nothing. After a drop that reports Move, items are removed from the source
    ''' only when the source is not named lvEmails.
    ''' </summary>
    Private Sub ListView1_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lvEmails.MouseMove
10:     On Error GoTo HandleError

        ' check if we have draggable items with current mouse coordinates.
30:     If Not e.Button = MouseButtons.None Then
40:         Dim deltaX As Integer = e.X - MouseDownPos.X
50:         Dim deltaY As Integer = e.Y - MouseDownPos.Y
60:         If Math.Abs(deltaX) < SystemInformation.DoubleClickSize.Width AndAlso Math.Abs(deltaY) < SystemInformation.DoubleClickSize.Height Then Exit Sub

70:         Dim lv As ListView = DirectCast(sender, ListView)
80:         If lv.Name = "lvEmails" Then
90:             blnFromInbox = True
100:        Else
110:            blnFromInbox = False
120:        End If

130:        If lv.DoDragDrop(lv.SelectedItems, DragDropEffects.Copy Or DragDropEffects.Move) = DragDropEffects.Move Then

140:            If blnFromInbox = False Then
160:                For Each h As ListViewItem In lv.SelectedItems
170:                    lv.Items.Remove(h)
180:                Next
190:                hitItem = Nothing


210:            End If

220:        End If
240:    End If

250:    Exit Sub
HandleError:
260:    subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "fMain.ListView1_MouseMove")

    End Sub
    ''' <summary>
    ''' Offers Copy for dropped files. For dragged list items, it offers Copy when KeyState bit 8
    ''' (the Ctrl key) is set and Move otherwise. Any other data leaves Effect unchanged.
    ''' </summary>
    Private Sub ListView1_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles lvEmails.DragEnter
10:     On Error GoTo HandleError

20:     If e.Data.GetDataPresent(DataFormats.FileDrop) Then
30:         e.Effect = DragDropEffects.Copy
40:     ElseIf e.Data.GetDataPresent(GetType(ListView.SelectedListViewItemCollection)) Then
50:         If (e.KeyState And 8) = 8 Then
60:             e.Effect = DragDropEffects.Copy
70:         Else
80:             e.Effect = DragDropEffects.Move
90:         End If
100:    End If

110:    Exit Sub
HandleError:
120:    subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "fMain.ListView1_DragEnter")
    End Sub
    ''' <summary>
    ''' Opens a preview only when exactly one message is selected, and it also toggles that item's
    ''' check mark. The preview receives the item's Name as Uid, lvEmails.Tag as the account, and
    ''' the current folder path. Show is modeless, so several previews can be open at once.
    ''' </summary>
    Private Sub lvEmails_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvEmails.DoubleClick
10:     On Error GoTo HandleError

20:     If lvEmails.SelectedItems Is Nothing Then Exit Sub
30:     If lvEmails.SelectedItems.Count = 0 Then Exit Sub
40:     If lvEmails.SelectedItems.Count > 1 Then Exit Sub
        Dim h As ListViewItem
50:     h = Nothing
60:     h = lvEmails.SelectedItems(0)
70:     If Not h Is Nothing Then
80:         h.Checked = Not h.Checked
90:         Dim frmPreview As New frmPreviewEmail
100:        frmPreview.Uid = h.Name
110:        frmPreview.ImapAccount = lvEmails.Tag
120:        frmPreview.EmailFolderPath = SelectedEmailFolderPath
130:        frmPreview.Show()
140:    End If
150:    h = Nothing
160:    Exit Sub
HandleError:
170:    subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "fMain.lvEmails_DoubleClick")
    End Sub

    ''' <summary>
    ''' Reuses the open-account command, passing no sender or arguments.
    ''' </summary>
    Private Sub lblAddImapAccount_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lblAddImapAccount.LinkClicked
        cmdOpen_Click(Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' Requests cancellation on both workers. The load stops only when the running work honours the
    ''' request, and the button is removed later in RunWorkerCompleted.
    ''' </summary>
    Private Sub cmdCancelLoad_Click(sender As Object, e As EventArgs) Handles cmdCancelLoad.Click
10:     On Error GoTo HandleError

20:     Me.BackgroundWorker1.CancelAsync()
30:     BackgroundWorker2.CancelAsync()

40:     Exit Sub
HandleError:
50:     subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "fMain.cmdCancelLoad_Click")
    End Sub

    ''' <summary>
    ''' Sets blnCancel and a Cancel result, hides this form, and copies the accounts into a new
    ''' frmBatchConvert. It shows that form modally and drops the reference once it closes.
    ''' </summary>
    Private Sub cmdSimpleMode_Click(sender As Object, e As EventArgs) Handles cmdSimpleMode.Click
10:     On Error GoTo HandleError

20:     blnCancel = True
30:     DialogResult = DialogResult.Cancel
40:     Me.Hide()
50:     frmbatch = New frmBatchConvert
60:     frmbatch.CopyAccountsFromAdvancedMode()

70:     frmbatch.ShowDialog()
80:     frmbatch = Nothing

90:     Exit Sub
HandleError:
100:    subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "frmMergePDFs.cmdSimpleMode_Click")
    End Sub

    ''' <summary>
    ''' Opens the cmsFolder menu positioned at this button.
    ''' </summary>
    Private Sub cmdSaveAsMsgFolder_Click(sender As Object, e As EventArgs) Handles cmdSaveAsMsgFolder.Click
10:     On Error GoTo HandleError

        ShowPopUpMenuButton(cmsFolder, cmdSaveAsMsgFolder)

60:     Exit Sub
HandleError:
70:     subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "FileOI.cmdSaveAsMsgFolder_Click")
    End Sub

    ''' <summary>
    ''' Selecting a node in tvAccounts triggers no action here.
    ''' </summary>
    Private Sub tvFolders_AfterSelect(sender As Object, e As TreeViewEventArgs) Handles tvAccounts.AfterSelect

    End Sub
End Class
