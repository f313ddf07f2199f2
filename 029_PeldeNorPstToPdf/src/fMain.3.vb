' Holds the main form's filtering, list reordering, printing and preview-layout handlers. Filters
' are edited in a dialog and copied into the shared enFilterData, and GetSQL turns them into the
' shared Sql string. ApplyFilterToTreeView then walks every store node: it switches the shared
' objRdoSession to that node's session and recurses through its folders, relabelling each one with
' its item counts. The email list can be reordered by move up/down or by drag and drop, and those
' two handlers share hitItem. Every handler reports errors through subGlobalErrorHandler, passing
' Erl(), so the numeric line labels are what locate a failure.
Imports PeldeNor.PstToPdfHelper

Partial Public Class fMain
    Inherits System.Windows.Forms.Form

#Region "Filters"
    ''' <summary>
    ''' Fills the filter dialog from the current enFilterData, restoring dates only when IsValidDate
    ''' accepts them, so the dialog keeps its own date defaults otherwise. OK applies the edited
    ''' values and Abort clears them; any other result leaves filters untouched.
    ''' </summary>
    Private Sub cbFilterPst_Click(sender As Object, e As System.EventArgs) Handles cbFilterPst.Click
10:     On Error GoTo Error_Handler

20:     Dim fForm As New frmFilters
40:     fForm.setCaptions()
50:     With fForm
60:         .tbKeywords.Text = enFilterData.fKeyword
70:         .cmbIn.SelectedIndex = enFilterData.fIn
80:         .tbFrom.Text = enFilterData.fFrom
90:         .tbTo.Text = enFilterData.fTo
100:        .cmbTime.Text = enFilterData.fTime
110:        .cmbTimeValue.Text = enFilterData.fTimeValue
120:        If mFileFormats.IsValidDate(enFilterData.dteStartDate) Then
130:            .dtStart.Value = CDate(fNZ(enFilterData.dteStartDate, VariantType.Date))
140:        End If
150:        If mFileFormats.IsValidDate(enFilterData.dteEndDate) Then
160:            .dtEnd.Value = CDate(fNZ(enFilterData.dteEndDate, VariantType.Date))
170:        End If
180:    End With

190:    Select Case fForm.ShowDialog
            ' enFilterData is reset before every field is copied back from the dialog, and Sql
            ' must be rebuilt before ApplyFilterToTreeView runs, because the tree walk reads Sql.
            Case DialogResult.OK
                ' Apply Filters
210:            enFilterData = Nothing
220:            With fForm
230:                enFilterData.fKeyword = .tbKeywords.Text
240:                enFilterData.fIn = .cmbIn.SelectedIndex
250:                enFilterData.fFrom = .tbFrom.Text
260:                enFilterData.fTo = .tbTo.Text
270:                enFilterData.fTime = .cmbTime.Text
280:                enFilterData.fTimeValue = .cmbTimeValue.Text
290:                enFilterData.dteStartDate = .dtStart.Value
300:                enFilterData.dteEndDate = .dtEnd.Value
310:            End With
320:            Sql = GetSQL()

                ' Update UI
330:            cbFilterPst.Image = il16.Images("filter_applied")
340:            lblFilter.Text = CONST_FILTER_APPLIED

                ' Traverse treeview and update
350:            ApplyFilterToTreeView()

            ' The dialog returns Abort to ask for the filters to be removed, which goes through
            ' the same path as the remove button.
            Case DialogResult.Abort
                ' remove filters
370:            RemoveFilter()
380:    End Select

390:    fForm = Nothing
400:    Exit Sub

' Erl() gives the last numeric label reached, so the report points at the failing step.
Error_Handler:
410:    Call subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "frmShellOptions.cbFilterPst_Click")
        Exit Sub
    End Sub
    ''' <summary>
    ''' Clears Sql and enFilterData, then reruns the tree walk, which with an empty Sql writes
    ''' unfiltered counts and a white background. Used both by the remove button and by the filter
    ''' dialog's Abort result.
    ''' </summary>
    Private Sub RemoveFilter()
        ' remove filters
10:     On Error GoTo Error_Handler

20:     Sql = ""
30:     enFilterData = Nothing

        ' Update UI
40:     lblFilter.Text = CONST_NO_FILTER
50:     cbFilterPst.Image = il16.Images("filter")

        ' Traverse and update
60:     ApplyFilterToTreeView()
70:     Exit Sub

Error_Handler:
80:     Call subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "frmShellOptions.cbRemoveFilter_Click")
        Exit Sub
    End Sub
    Private Sub cbRemoveFilter_Click(sender As System.Object, e As System.EventArgs) Handles cbRemoveFilter.Click
        RemoveFilter()
    End Sub
    ''' <summary>
    ''' Top-level nodes are stores, and each node's Name is the key into objRdoSessionCollection.
    ''' objRdoSession must be set before recursing, because ApplyFilterToTreeViewChild opens folders
    ''' through that shared field rather than through a parameter. The progress bar maximum is the
    ''' store count, and i counts up to it; for example, three stores give values 1, 2, 3. Store
    ''' nodes themselves are not relabelled. After the walk, the selected folder's list is reloaded
    ''' so it matches the new filter.
    ''' </summary>
    Private Sub ApplyFilterToTreeView()
10:     On Error GoTo Error_Handler

20:     Dim strKey As String = ""
30:     Dim i As Integer = 0
40:     pbLoadingFolder.Maximum = tvFolders.Nodes.Count
50:     pbLoadingFolder.Visible = True

60:     If tvFolders.Nodes.Count > 0 Then
70:         For Each objNodeParent As TreeNode In tvFolders.Nodes
80:             i += 1
90:             pbLoadingFolder.Value = i

100:            strKey = objNodeParent.Name
110:            objRdoSession = objRdoSessionCollection(strKey)

120:            If objNodeParent.Nodes.Count > 0 Then
130:                ApplyFilterToTreeViewChild(objNodeParent)
140:            End If
150:        Next
160:    End If

        ' set highlighting
170:    If Not (tvFolders.SelectedNode Is Nothing) Then
180:        ListEmailsInLV(tvFolders.SelectedNode)
190:    End If
200:    If Sql = "" Then
210:        tvFolders.BackColor = Color.White
220:    Else
230:        tvFolders.BackColor = Color.Honeydew
240:    End If

250:    pbLoadingFolder.Visible = False
260:    Exit Sub

' Errors here end the whole walk after being reported.
Error_Handler:
270:    Call subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "frmShellOptions.ApplyFilterToTreeView")
        Exit Sub
    End Sub
    ''' <summary>
    ''' Depth-first walk of one subtree. Each node's Tag gives a folder path that is opened through
    ''' objRdoSession, and the node text gets its counts. For example, an Inbox with 120 items of
    ''' which 7 match Sql reads "Inbox (7/120)", and with no filter it reads "Inbox (120)". A node
    ''' whose folder is not found keeps its old text, but its children are still visited. Folder is
    ''' late bound, so Items, Restrict and Name are resolved at run time. Because each call has its
    ''' own handler, an error stops only the remaining siblings in that call, and the caller then
    ''' carries on.
    ''' </summary>
    Private Sub ApplyFilterToTreeViewChild(objNodeParent As TreeNode)
10:     On Error GoTo Error_Handler

20:     Dim strPath As String = ""
30:     Dim Folder As Object = Nothing

40:     Dim objFilteredItems As Object = Nothing
50:     Dim lngTotalFilteredItems As Integer = 0
60:     Dim lngTotalItems As Integer = 0

        ' traverse children
70:     For Each objNodeChild As TreeNode In objNodeParent.Nodes
            ' get folder
80:         strPath = GetPstFolderPathFromTag(objNodeChild.Tag)
90:         Folder = objRdoSession.GetFolderFromPath(strPath)

            ' if folder exists
100:        If Not (Folder Is Nothing) Then

                ' get total items
110:            lngTotalItems = Folder.Items.Count

                ' if filters
120:            If Sql <> "" Then
                    ' get filtered items
130:                objFilteredItems = Folder.Items.Restrict(Sql)
140:                lngTotalFilteredItems = objFilteredItems.Count

                    ' set node name
150:                objNodeChild.Text = Folder.Name & " (" & lngTotalFilteredItems & "/" & lngTotalItems & ")"
160:            Else
                    ' set node name
170:                objNodeChild.Text = Folder.Name & " (" & lngTotalItems & ")"
180:            End If
190:        End If

            ' clean up
            Folder = Nothing

            ' process children
200:        If objNodeChild.Nodes.Count > 0 Then
210:            ApplyFilterToTreeViewChild(objNodeChild)
220:        End If
230:    Next
240:    Folder = Nothing
250:    Exit Sub

' Reports the failure and returns to the caller's loop.
Error_Handler:
260:    Call subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "frmShellOptions.ApplyFilterToTreeViewChild")
        Exit Sub
    End Sub

#End Region

#Region "Print"
    Private Sub lvEmails_SelectedIndexChanged(sender As Object, e As System.EventArgs) Handles lvEmails.SelectedIndexChanged
    End Sub
    ''' <summary>
    ''' Sends whatever the preview browser currently shows to its print dialog.
    ''' </summary>
    Private Sub cmdPrint_Click(sender As System.Object, e As System.EventArgs) Handles cmdPrint.Click
        ' print preview html
10:     On Error GoTo Error_Handler

        wbPreview.ShowPrintDialog()
150:    Exit Sub

Error_Handler:
160:    Call subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "cmdPrint_Click")
        Exit Sub
    End Sub
    ''' <summary>
    ''' Acts only when exactly one item is selected and it is not the first one. The item swaps
    ''' places with its upper neighbour by writing clones into both slots. Both Name keys are read
    ''' before the overwrite and then reapplied, so each key travels with its item. For example, a
    ''' selection at index 3 ends up at index 2, still selected. Finally the list is focused again,
    ''' so the user can repeat the move.
    ''' </summary>
    Private Sub subMoveUp()
10:     On Error GoTo Error_Handler

20:     If lvEmails.SelectedIndices.Count = 0 Then
30:         Exit Sub
40:     ElseIf lvEmails.SelectedIndices.Count > 1 Then
50:         Exit Sub
60:     End If

        ' get index of item to move
70:     Dim i As Integer = lvEmails.SelectedIndices(0)
80:     If i = 0 Then
90:         Exit Sub
100:    End If

        ' move it up
110:    Dim lvClone As ListViewItem
120:    Dim strKey As String
130:    Dim strClone As String

140:    lvClone = lvEmails.Items.Item(i - 1)
150:    strKey = lvClone.Name
160:    strClone = lvEmails.Items.Item(i).Name

170:    lvEmails.Items.Item(i - 1) = lvEmails.Items.Item(i).Clone
180:    lvEmails.Items.Item(i) = lvClone.Clone

190:    lvEmails.Items.Item(i - 1).Name = strClone
200:    lvEmails.Items.Item(i).Name = strKey

210:    lvEmails.Items.Item(i - 1).Focused = True
220:    lvEmails.Items.Item(i - 1).Selected = True
230:    lvEmails.Select()

250:    Exit Sub

Error_Handler:
260:    Call subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "frmShellOptions.cbUp_Click")
        Exit Sub
    End Sub
    ''' <summary>
    ''' Mirror of subMoveUp: it needs a single selection that is not the last item. For example, in
    ''' a five-item list a selection at index 4 exits, and one at index 1 swaps with index 2.
    ''' </summary>
    Private Sub subMoveDown()
10:     On Error GoTo Error_Handler

20:     If lvEmails.SelectedIndices.Count = 0 Then
30:         Exit Sub
40:     ElseIf lvEmails.SelectedIndices.Count > 1 Then
50:         Exit Sub
60:     End If

        ' get index of item to move
70:     Dim i As Integer = lvEmails.SelectedIndices(0)
80:     If i = lvEmails.Items.Count - 1 Then
90:         Exit Sub
100:    End If

        ' move it down
110:    Dim lvClone As ListViewItem
120:    Dim strKey As String
130:    Dim strClone As String

140:    lvClone = lvEmails.Items.Item(i + 1)
150:    strKey = lvClone.Name
160:    strClone = lvEmails.Items.Item(i).Name

170:    lvEmails.Items.Item(i + 1) = lvEmails.Items.Item(i).Clone
180:    lvEmails.Items.Item(i) = lvClone.Clone

190:    lvEmails.Items.Item(i + 1).Name = strClone
200:    lvEmails.Items.Item(i).Name = strKey

210:    lvEmails.Items.Item(i + 1).Focused = True
220:    lvEmails.Items.Item(i + 1).Selected = True
230:    lvEmails.Select()

240:    Exit Sub

Error_Handler:
250:    Call subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "frmShellOptions.cbDown_Click")
        Exit Sub
    End Sub
    ''' <summary>
    ''' Failures while reading the hit test and drag data fall to Error_Handler_Resume, which
    ''' silently clears them; from the second On Error onward they are reported. The sorter is
    ''' removed so that inserted items stay where they are dropped. Each inserted clone goes at
    ''' hitItem.Index, and each insert pushes hitItem down by one, so the order is kept. For
    ''' example, dropping A and B on the item at index 2 puts A at 2 and B at 3. A drop on empty
    ''' space inserts nothing and leaves hitItem as Nothing.
    ''' </summary>
    Private Sub lvFiles_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles lvEmails.DragDrop
10:     On Error GoTo Error_Handler_Resume

        ' Determine whether the user wants to copy the selection or
        ' move the items, and convert the screen coordinates to a client
        ' point on the target ListView.
20:     Dim objListView As ListView = CType(sender, ListView)
30:     Dim p As Point = objListView.PointToClient(Cursor.Position)
40:     Dim objHitTestInfo As ListViewHitTestInfo = objListView.HitTest(p)

        ' Retrieve the item that the user dropped the selection onto.
50:     hitItem = Nothing

        ' Displays the ListView.SelectedListViewItemCollection containing
        ' the currently selected items in the ListView.
60:     Dim objSelectedItems As ListView.SelectedListViewItemCollection
70:     objSelectedItems = e.Data.GetData(GetType(ListView.SelectedListViewItemCollection))

150:    On Error GoTo Error_Handler
160:    lvEmails.ListViewItemSorter = Nothing

170:    Dim newItem As ListViewItem = Nothing
180:    Dim strKey As String

        ' get value, check condition and perform action
190:    If Not objHitTestInfo Is Nothing Then
200:        hitItem = objHitTestInfo.Item
210:    End If
220:    If Not hitItem Is Nothing Then
            ' Insert a copy of each selected item in the correct location.
230:        For Each objItem As ListViewItem In objSelectedItems
240:            strKey = objItem.Name
250:            newItem = objListView.Items.Insert(hitItem.Index, objItem.Clone)
260:            newItem.Name = strKey
270:        Next
280:    End If

300:    Exit Sub

Error_Handler:
310:    Call subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "frmShellOptions.lvFiles_DragDrop")
320:    Exit Sub

' Clears the error and ends without a report.
Error_Handler_Resume:
330:    Err.Clear()
    End Sub
    ''' <summary>
    ''' Sets the effect that DoDragDrop in lvFiles_MouseMove later returns. Bit 8 of KeyState is the
    ''' Ctrl key, so for example dragging with Ctrl held gives Copy, and that return value then
    ''' skips the removal of the originals.
    ''' </summary>
    Private Sub lvFiles_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles lvEmails.DragEnter
        ' Determine whether file data or list items are present.
10:     On Error GoTo Error_Handler

20:     If e.Data.GetDataPresent(DataFormats.FileDrop) Then
30:         e.Effect = System.Windows.Forms.DragDropEffects.Copy
40:     ElseIf e.Data.GetDataPresent(GetType(ListView.SelectedListViewItemCollection)) Then
            ' Label data is coming from the same instance of the
            ' application, the default action is "move". If control is
            ' held, change to "copy".
50:         If (e.KeyState And 8) = 8 Then
60:             e.Effect = DragDropEffects.Copy
70:         Else
80:             e.Effect = DragDropEffects.Move
90:         End If
100:    End If

110:    Exit Sub

Error_Handler:
120:    Call subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "frmShellOptions.lvFiles_DragEnter")
        Exit Sub
    End Sub
    ''' <summary>
    ''' DoDragDrop blocks until the drop ends, and lvFiles_DragDrop runs during that call and sets
    ''' hitItem. The originals are removed only when the result is Move and the drop landed on an
    ''' item, so a move onto empty space keeps the list unchanged.
    ''' </summary>
    Private Sub lvFiles_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lvEmails.MouseMove
        ' Start dragging the selected items.
10:     On Error GoTo Error_Handler

20:     If e.Button = Windows.Forms.MouseButtons.Left Then
            ' Retrieve the instance of ListView that raised the MouseMove
            ' event and use it as the source of the DragDrop.
30:         Dim objListView As ListView = CType(sender, ListView)
40:         If objListView.DoDragDrop(objListView.SelectedItems, DragDropEffects.Copy Or DragDropEffects.Move) = DragDropEffects.Move Then
                ' If the method returns Move, the user moved the selected items from
                ' the source list, so remove the items from source list.
50:             If Not (hitItem Is Nothing) Then
60:                 For Each item As ListViewItem In objListView.SelectedItems
70:                     objListView.Items.Remove(item)
80:                 Next
                    ' Cleared so that this drop's target is not carried into the next drag.
                    hitItem = Nothing
90:             End If
100:        End If
110:    End If

120:    Exit Sub

Error_Handler:
130:    Call subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "frmShellOptions.lvFiles_MouseMove")
        Exit Sub
    End Sub
#End Region


    ''' <summary>
    ''' Ignored until loading is finished, so setting the checkbox during start-up does not
    ''' rearrange the panels.
    ''' </summary>
    Private Sub chkEmailPreview_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles chkEmailPreview.CheckedChanged
        If blnFinishedLoading = False Then Exit Sub
        subEmailPreview()
    End Sub
    ''' <summary>
    ''' Reparents tlpFolder and tblRight between split containers. With preview on, tlpFolder sits
    ''' in tblRight.Panel1 and tblRight fills tblMain.Panel2. With preview off, tlpFolder fills
    ''' tblMain.Panel2 directly and tblRight is hidden. The vertical and horizontal layout buttons
    ''' are shown only while the preview layout is active.
    ''' </summary>
    Private Sub subEmailPreview()
10:     On Error GoTo Error_Handler

20:     If chkEmailPreview.Checked = True Then
            ' move details panel to left panel
30:         tblMain.Panel2.Controls.Remove(tlpFolder)
40:         tblRight.Panel1.Controls.Add(tlpFolder)
50:         tlpFolder.Dock = DockStyle.Fill
60:         tlpFolder.Visible = True

            ' add email list and email preview to right panel
70:         tblMain.Panel2.Controls.Add(tblRight)
80:         tblRight.Dock = DockStyle.Fill
90:         tblRight.Visible = True

            ' show layout options
100:        cbVertical.Visible = True
110:        cbHorizontal.Visible = True
120:    Else
            ' take details panel out of left panel
130:        tblRight.Panel1.Controls.Remove(tlpFolder)

            ' remove email list and email preview from right panel
140:        tblMain.Panel2.Controls.Remove(tblRight)
150:        tblRight.Visible = False

            ' add details panel
160:        tblMain.Panel2.Controls.Add(tlpFolder)
170:        tlpFolder.Dock = DockStyle.Fill
180:        tlpFolder.Visible = True
190:        cbVertical.Visible = False
200:        cbHorizontal.Visible = False
210:    End If

        ' pin
220:    tblMain.Dock = DockStyle.Fill
230:    Exit Sub

' The reported name is that of the checkbox event, although this routine is the one that failed.
Error_Handler:
240:    Call subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "frmShellOptions.chkEmailPreview_CheckedChanged")
        Exit Sub
    End Sub

End Class
