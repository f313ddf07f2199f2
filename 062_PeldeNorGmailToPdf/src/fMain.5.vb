' Runs the main form's paged email list, the filter reset, cascading checks in the account tree,
' PDF export from the email context menu, and drag and drop between the email list and the basket.
' Each page button's click handler stores the wanted move in NavigateButton and starts
' BackgroundWorker2. Its DoWork handler clears the list and calls the matching Navigate method,
' which changes intCurrentPage and loads that page through objSelectedImapConnector.
' ProgressChanged and RunWorkerCompleted then drive the progress bar and restore the view. The
' form-level state intCurrentPage, intTotalPages, blnFilteredApplied, NavigateButton,
' MouseDownPos, blnFromInbox and hitItem is shared across these handlers, so the order of those
' assignments matters.
Imports System.ComponentModel


Partial Public Class fMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Returns at once when no filter is applied, so repeated calls do nothing. Otherwise it resets
    ''' both labels, clears blnFilteredApplied, replaces enFilterData with a default
    ''' structFilterData, restores the filter icon and calls ApplyFilterToTreeView. With the flag
    ''' cleared, later page moves load through ListMessagesOfImapFolderPage instead of
    ''' SearchMessagesOfImapFolderPage.
    ''' </summary>
    Private Sub RemoveFilter()
10:     On Error GoTo ErrorHandler

20:     If blnFilteredApplied = False Then Exit Sub

        lblFilterStatus.Text = CONST_NO_FILTER
30:     lblSearchInfo.Text = ""

40:     blnFilteredApplied = False
50:     enFilterData = New structFilterData
70:     cbFilterPst.Image = il16.Images("filter")
80:     ApplyFilterToTreeView()
90:     Exit Sub
' Errors are reported with the label from Erl() and the tag of cbRemoveFilter_Click, the button
' that calls this method.
ErrorHandler:
100:    subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "fMain.cbRemoveFilter_Click")
    End Sub


#Region "Remove/add filter"

    Private Sub cbRemoveFilter_Click(sender As Object, e As EventArgs) Handles cbRemoveFilter.Click
        ' The button only delegates, so the filter reset lives in RemoveFilter alone.
        RemoveFilter()
    End Sub

    Private Sub tvFolders_AfterCheck(sender As Object, e As TreeViewEventArgs) Handles tvAccounts.AfterCheck
        ' In WinForms, setting Checked in code also raises AfterCheck for that node, so each child
        ' assignment made by CheckChildNodes re-enters this handler as well.
        CheckChildNodes(e.Node)
    End Sub

    ''' <summary>
    ''' Copies the parent's Checked state to every descendant, depth first. A leaf node skips the
    ''' loop. Example: unchecking an account with two folders that each hold one subfolder unchecks
    ''' all four nodes.
    ''' </summary>
    Private Sub CheckChildNodes(ByVal objParentNode As TreeNode)
        Dim objTreeNode As TreeNode
10:     On Error GoTo ErrorHandler
        'Mark All Child Nodes as Checked if Prent Node is Checked
20:     For Each objTreeNode In objParentNode.Nodes
30:         objTreeNode.Checked = objParentNode.Checked
40:         If objTreeNode.Nodes.Count > 0 Then
50:             CheckChildNodes(objTreeNode)
60:         End If
70:     Next

80:     Exit Sub
ErrorHandler:
90:     subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "fMain.CheckChildNodes")
    End Sub

#End Region

#Region "Navigation"

    ''' <summary>
    ''' Turns on all four page buttons, both filter buttons and all three PDF buttons with no
    ''' conditions. Callers then switch off the buttons that don't fit the current page, so those
    ''' adjustments must come after this call. Unlike InitializeNavigationButtons, this enables the
    ''' basket PDF button without looking at lvBasket.
    ''' </summary>
    Private Sub EnableAllNavigationButtons()
        cbFirst.Enabled = True
        cbPrevious.Enabled = True
        cbNext.Enabled = True
        cbLast.Enabled = True

        cbFilterPst.Enabled = True
        cbRemoveFilter.Enabled = True

        cmdSaveAsPdfFolders.Enabled = True
        cmdSaveAsPdfEmails.Enabled = True
        cmdSaveAsPdfBasket.Enabled = True
    End Sub

    ''' <summary>
    ''' Locks the controls while a page loads and blanks tbPages, which the Navigate methods then
    ''' refill with the page caption.
    ''' </summary>
    Private Sub DisableAllNavigationButtons()
10:     On Error GoTo ErrorHandler
20:     cbFirst.Enabled = False
30:     cbPrevious.Enabled = False
40:     cbNext.Enabled = False
50:     cbLast.Enabled = False

60:     tbPages.Text = ""

70:     cbFilterPst.Enabled = False
80:     cbRemoveFilter.Enabled = False

90:     cmdSaveAsPdfFolders.Enabled = False
100:    cmdSaveAsPdfEmails.Enabled = False
110:    cmdSaveAsPdfBasket.Enabled = False
120:    Exit Sub
ErrorHandler:
130:    subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "fMain.DisableAllNavigationButtons")
    End Sub

    ''' <summary>
    ''' Sets the button state for the first page of a folder. The basket PDF button turns on only
    ''' when lvBasket holds items. With intTotalPages 0 or 1, all four page buttons stay off. With 5
    ''' pages, EnableAllNavigationButtons turns everything on, including the basket button, and then
    ''' First and Previous are turned off.
    ''' </summary>
    Private Sub InitializeNavigationButtons()
10:     On Error GoTo ErrorHandler
20:     cbFilterPst.Enabled = True
30:     cbRemoveFilter.Enabled = True

40:     cmdSaveAsPdfEmails.Enabled = True
50:     cmdSaveAsPdfFolders.Enabled = True
60:     If lvBasket.Items.Count > 0 Then
70:         cmdSaveAsPdfBasket.Enabled = True
80:     End If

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
ErrorHandler:
200:    subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "fMain.InitializeNavigationButtons")
    End Sub

    ''' <summary>
    ''' Reads NavigateButton, which the click handler set before RunWorkerAsync, and dispatches to
    ''' one Navigate method. A value with no matching case loads nothing. lvEmails is cleared first
    ''' so the new page's items don't join the old ones. The sender is the worker itself and is
    ''' passed on, so the connector receives the worker and the DoWork arguments.
    ''' </summary>
    Private Sub BackgroundWorker2_DoWork(sender As Object, e As DoWorkEventArgs) Handles BackgroundWorker2.DoWork
10:     On Error GoTo ErrorHandler
20:     lblStatusInfo.Text = "Please wait... Displaying emails from selected folder"
30:     lblLoading.Text = ""
40:     lblPercentage.Text = ""
50:     pb.Visible = False
60:     lvEmails.Visible = False

70:     pFolderInfo.Visible = True

80:     lvEmails.Items.Clear()

90:     Select Case NavigateButton
            ' Every case passes the worker and the arguments unchanged. The Navigate method
            ' decides whether the page actually changes.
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
ErrorHandler:
190:    subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "fMain.BackgroundWorker2_DoWork")
    End Sub

    ''' <summary>
    ''' Acts only when UserState is a ProgressDialogUpdate and ignores other reports.
    ''' ProgressPercentage sets the bar value against the update's Maximum, so it carries a count,
    ''' and the label works out the true percentage. Example: Maximum 40 and value 10 give 25, shown
    ''' as "Progress Status (25 %)". CInt rounds halves to even, so 1 of 8 (12.5) shows 12.
    ''' </summary>
    Private Sub BackgroundWorker2_ProgressChanged(ByVal sender As Object, ByVal e As ProgressChangedEventArgs) _
        Handles BackgroundWorker2.ProgressChanged
10:     On Error GoTo ErrorHandler

20:     If TypeOf (e.UserState) Is ProgressDialogUpdate Then
30:         Dim progressState As ProgressDialogUpdate = CType(e.UserState, ProgressDialogUpdate)
40:         lblLoading.Text = progressState.Text
50:         pb.Maximum = progressState.Maximum
60:         pb.Value = e.ProgressPercentage
70:         lblPercentage.Text = "Progress Status" & " (" & CInt(pb.Value / pb.Maximum * 100) & " %)"
80:         pb.Visible = True
170:    End If

180:    Exit Sub
ErrorHandler:
190:    subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "fMain.BackgroundWorker2_ProgressChanged")
    End Sub

    ''' <summary>
    ''' RunWorkerCompleted is raised whether the load finished, was cancelled or failed. This
    ''' handler shows the list and hides the panel and progress bar. It also takes cmdCancelLoad
    ''' back out of tlpFolderTop, undoing the Add made by the Navigate method. The button states
    ''' stay as the Navigate method left them.
    ''' </summary>
    Private Sub BackgroundWorker2_RunWorkerCompleted(ByVal sender As Object,
                                                     ByVal e As  _
                                                     RunWorkerCompletedEventArgs) _
        Handles BackgroundWorker2.RunWorkerCompleted

10:     On Error GoTo ErrorHandler
20:     pb.Visible = False
30:     lvEmails.Visible = True

40:     pFolderInfo.Visible = False
50:     tlpFolderTop.Controls.Remove(cmdCancelLoad)
60:     cmdCancelLoad.Visible = False
70:     Exit Sub
ErrorHandler:
80:     subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "fMain.BackgroundWorker2_RunWorkerCompleted")
    End Sub

    ''' <summary>
    ''' Every page button follows the same pattern: record the move, ask any running load to cancel,
    ''' then start the worker so DoWork can act on the move.
    ''' </summary>
    Private Sub cbNext_Click(sender As Object, e As EventArgs) Handles cbNext.Click
10:     On Error GoTo ErrorHandler
        ' This must be set before RunWorkerAsync, because DoWork reads NavigateButton to choose
        ' the Navigate method.
        NavigateButton = eNavigate.NextPage

100:    BackgroundWorker2.CancelAsync()
110:    BackgroundWorker2.RunWorkerAsync()
120:    Exit Sub
ErrorHandler:
130:    subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "fMain.cbNext_Click")
    End Sub

    ''' <summary>
    ''' Does nothing on the last page. Otherwise it puts cmdCancelLoad in column 2, row 0 of
    ''' tlpFolderTop, locks the buttons, moves forward one page and shows a first caption. It then
    ''' loads the page with the search call if a filter is applied, else the plain listing, and the
    ''' loader's return value replaces the caption. Inside this method, the parameter
    ''' BackgroundWorker2 hides the form field of the same name. Example: going from page 3 of 4 to
    ''' page 4 turns Next and Last off, while First and Previous stay on.
    ''' </summary>
    Private Sub NavigateNext(ByRef BackgroundWorker2 As BackgroundWorker, ByRef e As DoWorkEventArgs)
10:     On Error GoTo ErrorHandler
20:     If intCurrentPage < intTotalPages Then
30:         tlpFolderTop.Controls.Add(cmdCancelLoad, 2, 0)
40:         cmdCancelLoad.Visible = True
50:         cmdCancelLoad.Dock = DockStyle.Fill
60:         DisableAllNavigationButtons()

70:         intCurrentPage = intCurrentPage + 1
80:         tbPages.Text = objSelectedImapConnector.GetNavigationPagesCaption(intCurrentPage)

90:         If blnFilteredApplied = False Then
100:            tbPages.Text = objSelectedImapConnector _
                    .ListMessagesOfImapFolderPage(
                        BackgroundWorker2, e, intCurrentPage, lvEmails)
110:        Else
120:            tbPages.Text = objSelectedImapConnector _
                    .SearchMessagesOfImapFolderPage(
                        BackgroundWorker2, e, intCurrentPage, lvEmails)
130:        End If

140:        EnableAllNavigationButtons()

150:        If intCurrentPage = intTotalPages Then
160:            cbNext.Enabled = False
170:            cbLast.Enabled = False
180:        Else
190:            cbNext.Enabled = True
200:            cbLast.Enabled = True
210:        End If
220:    End If

230:    Exit Sub
ErrorHandler:
240:    subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "fMain.cbNext_Click")
    End Sub

    ''' <summary>
    ''' Records a jump to the last page and starts the worker, in the same pattern as cbNext_Click.
    ''' </summary>
    Private Sub cbLast_Click(sender As Object, e As EventArgs) Handles cbLast.Click
        On Error GoTo ErrorHandler
        NavigateButton = eNavigate.LastPage

100:    BackgroundWorker2.CancelAsync()
110:    BackgroundWorker2.RunWorkerAsync()
120:    Exit Sub
ErrorHandler:
130:    subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "fMain.cbLast_Click")
    End Sub

    ''' <summary>
    ''' Jumps to intTotalPages unless already there, so a one-page folder on page 1 does nothing.
    ''' After loading, Next and Last are off and First and Previous are on. Example: page 1 of 6
    ''' becomes page 6.
    ''' </summary>
    Private Sub NavigateLast(ByRef BackgroundWorker2 As BackgroundWorker, ByRef e As DoWorkEventArgs)
10:     On Error GoTo ErrorHandler
20:     If intCurrentPage <> intTotalPages Then
30:         tlpFolderTop.Controls.Add(cmdCancelLoad, 2, 0)
40:         cmdCancelLoad.Visible = True
50:         cmdCancelLoad.Dock = DockStyle.Fill
60:         DisableAllNavigationButtons()

70:         intCurrentPage = intTotalPages
80:         tbPages.Text = objSelectedImapConnector.GetNavigationPagesCaption(intCurrentPage)

90:         If blnFilteredApplied = False Then
100:            tbPages.Text = objSelectedImapConnector _
                    .ListMessagesOfImapFolderPage(
                        BackgroundWorker2, e, intCurrentPage, lvEmails)
110:        Else
120:            tbPages.Text = objSelectedImapConnector _
                    .SearchMessagesOfImapFolderPage(
                        BackgroundWorker2, e, intCurrentPage, lvEmails)
130:        End If

140:        EnableAllNavigationButtons()

150:        cbNext.Enabled = False
160:        cbLast.Enabled = False
170:        cbPrevious.Enabled = True
180:        cbFirst.Enabled = True
190:    End If
200:    Exit Sub
ErrorHandler:
210:    subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "fMain.cbLast_Click")

    End Sub

    ''' <summary>
    ''' Records a step back and starts the worker, in the same pattern as cbNext_Click.
    ''' </summary>
    Private Sub cbPrevious_Click(sender As Object, e As EventArgs) Handles cbPrevious.Click
        On Error GoTo ErrorHandler
        NavigateButton = eNavigate.PreviousPage
100:    BackgroundWorker2.CancelAsync()
110:    BackgroundWorker2.RunWorkerAsync()

120:    Exit Sub
ErrorHandler:
130:    subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "fMain.cbPrevious_Click")
    End Sub

    ''' <summary>
    ''' Acts only above page 1 and steps back one page, then loads the page in the same way as
    ''' NavigateNext. Example: going from page 2 of 5 to page 1 turns First and Previous off and
    ''' leaves Next and Last on from EnableAllNavigationButtons. Going from page 4 to page 3 leaves
    ''' all four on.
    ''' </summary>
    Private Sub NavigatePrevious(ByRef BackgroundWorker2 As BackgroundWorker, ByRef e As DoWorkEventArgs)
10:     On Error GoTo ErrorHandler
20:     If intCurrentPage > 1 Then
30:         tlpFolderTop.Controls.Add(cmdCancelLoad, 2, 0)
40:         cmdCancelLoad.Visible = True
50:         cmdCancelLoad.Dock = DockStyle.Fill
60:         DisableAllNavigationButtons()

70:         intCurrentPage = intCurrentPage - 1
80:         tbPages.Text = objSelectedImapConnector.GetNavigationPagesCaption(intCurrentPage)

90:         If blnFilteredApplied = False Then
100:            tbPages.Text = objSelectedImapConnector _
                   .ListMessagesOfImapFolderPage(
                       BackgroundWorker2, e, intCurrentPage, lvEmails)
110:        Else
120:            tbPages.Text = objSelectedImapConnector _
                   .SearchMessagesOfImapFolderPage(BackgroundWorker2, e,
                                                   intCurrentPage, lvEmails)
130:        End If

140:        EnableAllNavigationButtons()

150:        If intCurrentPage = intTotalPages Then
160:            cbNext.Enabled = False
170:            cbLast.Enabled = False
180:        Else
                ' This check is reached only when the new page is below intTotalPages. Page 1
                ' turns the backward buttons off, and any other page leaves them on.
                If intCurrentPage = 1 Then
190:                cbFirst.Enabled = False
200:                cbPrevious.Enabled = False
210:            Else
220:                cbFirst.Enabled = True
230:                cbPrevious.Enabled = True
240:            End If
            End If

250:    End If
260:    Exit Sub
ErrorHandler:
270:    subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "fMain.cbPrevious_Click")


    End Sub

    ''' <summary>
    ''' Records a jump to page 1 and starts the worker, in the same pattern as cbNext_Click.
    ''' </summary>
    Private Sub cbFirst_Click(sender As Object, e As EventArgs) Handles cbFirst.Click
        On Error GoTo ErrorHandler
        NavigateButton = eNavigate.FirstPage
100:    BackgroundWorker2.CancelAsync()
110:    BackgroundWorker2.RunWorkerAsync()
120:    Exit Sub
ErrorHandler:
130:    subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "fMain.cbFirst_Click")
    End Sub

    ''' <summary>
    ''' Moves to page 1 unless already there. After loading, First and Previous are off, and Next
    ''' and Last are set on when more than one page exists.
    ''' </summary>
    Private Sub NavigateFirst(ByRef BackgroundWorker2 As BackgroundWorker, ByRef e As DoWorkEventArgs)
10:     On Error GoTo ErrorHandler
20:     If intCurrentPage <> 1 Then
30:         tlpFolderTop.Controls.Add(cmdCancelLoad, 2, 0)
40:         cmdCancelLoad.Visible = True
50:         cmdCancelLoad.Dock = DockStyle.Fill
60:         DisableAllNavigationButtons()

70:         intCurrentPage = 1
80:         tbPages.Text = objSelectedImapConnector.GetNavigationPagesCaption(intCurrentPage)

90:         If blnFilteredApplied = False Then
100:            tbPages.Text = objSelectedImapConnector _
                    .ListMessagesOfImapFolderPage(
                        BackgroundWorker2, e, intCurrentPage, lvEmails)
110:        Else
120:            tbPages.Text = objSelectedImapConnector _
                    .SearchMessagesOfImapFolderPage(BackgroundWorker2, e,
                                                    intCurrentPage, lvEmails)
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
ErrorHandler:
230:    subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "fMain.cbFirst_Click")


    End Sub

#End Region

#Region "Save as PDF"

    ''' <summary>
    ''' With no selected email this does nothing. One selected email goes to subSaveEmailToPdf, and
    ''' several go to subSaveEmailsToPdfs with True.
    ''' </summary>
    Private Sub SaveAsPDFToolStripMenuItem_Click(sender As Object, e As EventArgs) _
        Handles SaveAsPDFToolStripMenuItem.Click
10:     On Error GoTo ErrorHandler
20:     If lvEmails.SelectedItems Is Nothing Then Exit Sub
30:     If lvEmails.SelectedItems.Count = 0 Then Exit Sub

50:     If lvEmails.SelectedItems.Count = 1 Then
60:         subSaveEmailToPdf()
70:     Else
80:         subSaveEmailsToPdfs(True)
90:     End If

100:    Exit Sub
ErrorHandler:
110:    subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "fMain.SaveAsPDFToolStripMenuItem_Click")
    End Sub

#End Region

#Region "Move to Basket"

    ''' <summary>
    ''' Stores where the button went down in either list. ListView1_MouseMove measures the drag
    ''' distance from this point.
    ''' </summary>
    Private Sub lvEmails_MouseDown(sender As Object, e As MouseEventArgs) Handles lvEmails.MouseDown, lvBasket.MouseDown
        MouseDownPos = e.Location
    End Sub

    ''' <summary>
    ''' Starts a drag only while the left button is held and the pointer has moved at least the
    ''' system double-click size on either axis, so plain clicks and small jitter don't start one.
    ''' Example: with a 4 by 4 size, 3 px right and 2 px down stays a click, while 4 px right starts
    ''' a drag. The payload is the source's SelectedItems. When the drop ends as Move, the source is
    ''' the basket and hitItem is set, the selected items leave the basket and hitItem is cleared.
    ''' </summary>
    Private Sub ListView1_MouseMove(sender As Object, e As MouseEventArgs) Handles lvEmails.MouseMove,
                                                                                   lvBasket.MouseMove
10:     On Error GoTo ErrorHandler
        'If the mouse isn't down, don't start dragging
30:     If (e.Button And Windows.Forms.MouseButtons.Left) <> 0 Then

40:         Dim diffX As Integer = e.X - MouseDownPos.X
50:         Dim diffY As Integer = e.Y - MouseDownPos.Y
            'check to see if the mouse has moved at least SystemInformation.DoubleClickSize pixels
            'before trying to start a drag/drop operation
60:         If Not (Math.Abs(diffX) < SystemInformation.DoubleClickSize.Width AndAlso
                    Math.Abs(diffY) < SystemInformation.DoubleClickSize.Height) Then

                'and this does the actual dragging
70:             Dim sourceListView As ListView = CType(sender, ListView)
80:             If sourceListView.Name = "lvEmails" Then
90:                 blnFromInbox = True
100:            Else
110:                blnFromInbox = False
120:            End If

130:            If sourceListView.DoDragDrop(sourceListView.SelectedItems,
                                             DragDropEffects.Move Or
                                             DragDropEffects.Copy) = DragDropEffects.Move _
                    Then
140:                If blnFromInbox = False Then
150:                    If hitItem IsNot Nothing Then
160:                        For Each itmSelected As ListViewItem In sourceListView.SelectedItems
170:                            sourceListView.Items.Remove(itmSelected)
180:                        Next
190:                        hitItem = Nothing
200:                    End If
210:                End If
220:            End If
230:        End If
240:    End If

250:    Exit Sub
ErrorHandler:
260:    subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "fMain.ListView1_MouseMove")
    End Sub

    ''' <summary>
    ''' Handles drags entering lvBasket and lblBasketInfo. Files from outside get Copy. Dragged list
    ''' items get Copy while Ctrl is held (KeyState bit 8) and Move otherwise. Example: Ctrl with
    ''' the left button gives KeyState 9, and 9 And 8 is 8, so Copy. Any other data leaves Effect
    ''' unchanged.
    ''' </summary>
    Private Sub ListView1_DragEnter(sender As Object, e As DragEventArgs) Handles lvBasket.DragEnter,
                                                                                  lblBasketInfo.DragEnter
10:     On Error GoTo ErrorHandler
20:     If e.Data.GetDataPresent(DataFormats.FileDrop) Then
30:         e.Effect = DragDropEffects.Copy
40:     ElseIf e.Data.GetDataPresent(GetType(ListView.SelectedListViewItemCollection)) Then
            'the KeyState tells what's happening with the modifier keys
50:         If (e.KeyState And 8) = 8 Then
                'it's holding down the ctrl key, so we're copying
60:             e.Effect = DragDropEffects.Copy
70:         Else
80:             e.Effect = DragDropEffects.Move
90:         End If
100:    End If
110:    Exit Sub
ErrorHandler:
120:    subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "fMain.ListView1_DragEnter")
    End Sub

#End Region

End Class
