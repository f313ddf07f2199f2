' Code-behind for the main form's list interactions: removing attachments from the selected email,
' and managing the list of opened mbox files by removing, reordering, dragging and dropping. Most
' handlers send errors to subGlobalErrorHandler with Erl, which is why statements carry numeric
' labels. objSelectedEmail is shared with other parts of the form; clearing it makes attachment
' removal do nothing. Drag reordering relies on call order. DoDragDrop in lvMbox_MouseMove blocks
' until the drop ends. During that call lvMbox_DragDrop sets hitItem and inserts clones, and only
' then does MouseMove remove the originals.
Option Strict Off
Option Explicit On
Imports System.IO
Imports GemBox.Email

Partial Public Class fMain
	Inherits System.Windows.Forms.Form

#Region "VARIABLES"
#End Region

#Region "SUBROUTINES"

	''' <summary>
	''' Collects the selected attachment names and asks for confirmation, naming the attachment for
	''' a single item or giving the count for several. After removal it refreshes the selected
	''' email's row. With no attachment selected, SelectedItems(0) raises and control goes to the
	''' handler. The row's icon becomes "mail" when the count is 0 and "mail_attach" otherwise, and
	''' column 1 shows the count or stays blank. GetAttachmentsText then reloads the attachment
	''' display.
	''' </summary>
	Private Sub RemoveToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RemoveToolStripMenuItem.Click
10:		On Error GoTo ErrorHandler
20:		Dim lstSelectedAttachmentsFromEmail As New List(Of String)
30:		Dim objListItem As ListViewItem = Nothing
40:		Dim strMsg As String = ""
50:		Dim strFileName As String = ""
60:		Dim strAttachmentsCount As String = ""
70:		Dim intAttachmentsCount As Integer = 0
80:		Dim strIconKey As String = ""

100:		If Not objSelectedEmail Is Nothing Then
110:			If lvFiles.SelectedItems.Count > 1 Then
120:				strMsg = "You have selected " & CStr(lvFiles.SelectedItems.Count) & " attachments to be removed permanently from the email." & vbNewLine & vbNewLine & "NOTE: This action cannot be undone" & vbNewLine & vbNewLine & "Would you like to continue?"

130:				For Each objListItem In lvFiles.SelectedItems
140:					lstSelectedAttachmentsFromEmail.Add(objListItem.Text)
150:				Next

160:			Else
170:				strMsg = "Continue with removing the following attachment permanently from the email?" & vbNewLine & vbNewLine & "Attachment: [ATTACHMENT_NAME] "
180:				objListItem = lvFiles.SelectedItems(0)
190:				strFileName = objListItem.Text
200:				lstSelectedAttachmentsFromEmail.Add(objListItem.Text)
210:			End If

220:			If MsgBox(Replace(strMsg, "[ATTACHMENT_NAME]", strFileName), MsgBoxStyle.Question Or MsgBoxStyle.YesNo) = vbYes Then
240:				If RemoveAttachments(objSelectedEmail, lstSelectedAttachmentsFromEmail) = True Then
250:					Dim objListItemEmail As ListViewItem = Nothing

260:					objListItemEmail = lvEmails.SelectedItems(0) 'MAIL
270:					If Not objListItemEmail Is Nothing Then
290:						intAttachmentsCount = GetAttachmentsCount(objSelectedEmail)
300:						If intAttachmentsCount = 0 Then
310:							strIconKey = "mail"
320:						Else
330:							strIconKey = "mail_attach"
340:						End If
350:						objListItemEmail.ImageKey = strIconKey

360:						If intAttachmentsCount = 0 Then
370:							objListItemEmail.SubItems(1).Text = "" 'ATTACHMENTS
380:						Else
390:							objListItemEmail.SubItems(1).Text = intAttachmentsCount
400:						End If
440:						GetAttachmentsText(objSelectedEmail)
450:					End If
460:				End If
470:			End If
480:		End If
490:		Exit Sub
' Erl passes the numeric label of the statement that failed, so the global handler can report
' where the error occurred.
ErrorHandler:
500:		subGlobalErrorHandler(Err.Description, Err.Number, Erl, "fMain.SaveAsToolStripMenuItem_Click")
	End Sub

	''' <summary>
	''' Opening is delegated to subOpenSelectedAttachment, which has no local error handling here.
	''' </summary>
	Private Sub lvFiles_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvFiles.DoubleClick
		subOpenSelectedAttachment()
	End Sub

	''' <summary>
	''' The Delete key does the same as cbRemove: it drops the first selected mbox by its key and
	''' resets the email list, preview and labels. Clearing objSelectedEmail stops a later
	''' attachment removal from acting on an email from the closed mbox.
	''' </summary>
	Private Sub lvMbox_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles lvMbox.KeyDown
10:		On Error GoTo ErrorHandler

20:		If lvMbox.SelectedItems Is Nothing Then Exit Sub
30:		If lvMbox.SelectedItems.Count = 0 Then Exit Sub

40:		If e.KeyCode = Keys.Delete Then
50:			Dim objListItem As ListViewItem = Nothing

60:			objListItem = lvMbox.SelectedItems(0)
70:			lvMbox.Items.RemoveByKey(objListItem.Name)

80:			lvEmails.Items.Clear()
90:			resetEmailPreview()
100:			lblFolderName.Text = ""
110:			lblActiveFolder.Text = "MBOX:"
120:			objSelectedEmail = Nothing
			' The counter is written after the removal, so it shows how many mbox files remain.
			lblPSTsOpened.Text = "MBOXs Opened: " & CStr(lvMbox.Items.Count)
130:		End If
140:		Exit Sub
ErrorHandler:
150:		subGlobalErrorHandler(Err.Description, Err.Number, Erl, "fMain.lvFiles_KeyDown")
	End Sub

	''' <summary>
	''' Moves the single selected mbox one place up by swapping it with the item above. Index 0
	''' cannot move, so it exits. For example, selecting index 3 swaps items 2 and 3 and leaves
	''' index 2 focused and selected.
	''' </summary>
	Private Sub cbUp_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cbUp.Click
10:		On Error GoTo ErrorHandler

20:		If lvMbox.SelectedIndices.Count = 0 Then Exit Sub
		' Reordering is defined only for one item, so a multiple selection is ignored.
		If lvMbox.SelectedIndices.Count > 1 Then Exit Sub

70:		Dim intSelectedIndex As Integer = lvMbox.SelectedIndices(0)

80:		If intSelectedIndex = 0 Then Exit Sub

140:		Dim tmpItem As ListViewItem = lvMbox.Items(intSelectedIndex - 1)
150:		Dim strTmpItemName As String = tmpItem.Name
160:		Dim strSelectedIndexItemName As String = lvMbox.Items(intSelectedIndex).Name

170:		lvMbox.Items(intSelectedIndex - 1) = lvMbox.Items(intSelectedIndex).Clone
		' The clone's font is rebuilt at 9.5 pt in the same family, so swapped rows keep one
		' display size.
		lvMbox.Items(intSelectedIndex - 1).Font = New Font(lvMbox.Items(intSelectedIndex).Font.FontFamily, 9.5)
180:		lvMbox.Items(intSelectedIndex) = tmpItem.Clone
		' Names are saved before cloning and written back below, because the lists look items up
		' by Name (RemoveByKey, ContainsKey).
		lvMbox.Items(intSelectedIndex).Font = New Font(tmpItem.Font.FontFamily, 9.5)

190:		lvMbox.Items(intSelectedIndex - 1).Name = strSelectedIndexItemName
200:		lvMbox.Items(intSelectedIndex).Name = strTmpItemName

210:		lvMbox.Items(intSelectedIndex - 1).Focused = True
220:		lvMbox.Items(intSelectedIndex - 1).Selected = True
230:		lvMbox.Select()

250:		Exit Sub
ErrorHandler:
260:		subGlobalErrorHandler(Err.Description, Err.Number, Erl, "fMain.cbUp_Click")
	End Sub

	''' <summary>
	''' Mirrors cbUp_Click downward. The last index (Count - 1) cannot move, so it exits, and
	''' otherwise the item swaps with index + 1.
	''' </summary>
	Private Sub cbDown_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cbDown.Click
10:		On Error GoTo ErrorHandler

20:		If lvMbox.SelectedIndices.Count = 0 Then Exit Sub
		' As with moving up, only a single selected item is moved.
		If lvMbox.SelectedIndices.Count > 1 Then Exit Sub

70:		Dim intSelectedIndex As Integer = lvMbox.SelectedIndices(0)

80:		If intSelectedIndex = lvMbox.Items.Count - 1 Then Exit Sub

140:		Dim tmpItem As ListViewItem = lvMbox.Items(intSelectedIndex + 1)
150:		Dim strTmpItemName As String = tmpItem.Name
160:		Dim strSelectedIndexItemName As String = lvMbox.Items(intSelectedIndex).Name

170:		lvMbox.Items(intSelectedIndex + 1) = lvMbox.Items(intSelectedIndex).Clone
		' Both swapped rows get the same 9.5 pt font in their own family.
		lvMbox.Items(intSelectedIndex + 1).Font = New Font(lvMbox.Items(intSelectedIndex).Font.FontFamily, 9.5)
180:		lvMbox.Items(intSelectedIndex) = tmpItem.Clone
		lvMbox.Items(intSelectedIndex).Font = New Font(tmpItem.Font.FontFamily, 9.5)

190:		lvMbox.Items(intSelectedIndex + 1).Name = strSelectedIndexItemName
200:		lvMbox.Items(intSelectedIndex).Name = strTmpItemName

210:		lvMbox.Items(intSelectedIndex + 1).Focused = True
220:		lvMbox.Items(intSelectedIndex + 1).Selected = True
230:		lvMbox.Select()

240:		Exit Sub
ErrorHandler:
250:		subGlobalErrorHandler(Err.Description, Err.Number, Erl, "fMain.cbDown_Click")
	End Sub

	''' <summary>
	''' Removes the first selected mbox by its Name key and clears everything shown from it. Only
	''' SelectedItems(0) is removed, even when several are selected.
	''' </summary>
	Private Sub cbRemove_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cbRemove.Click
10:		On Error GoTo ErrorHandler

20:		If lvMbox.SelectedItems Is Nothing Then Exit Sub
30:		If lvMbox.SelectedItems.Count = 0 Then Exit Sub

40:		Dim objListItem As ListViewItem = Nothing

50:		objListItem = lvMbox.SelectedItems(0)
60:		lvMbox.Items.RemoveByKey(objListItem.Name)

70:		lvEmails.Items.Clear()
80:		resetEmailPreview()
90:		lblFolderName.Text = ""
100:		lblActiveFolder.Text = "MBOX:"
110:		objSelectedEmail = Nothing
		' Updated after the removal so the label matches the remaining item count.
		lblPSTsOpened.Text = "MBOXs Opened: " & CStr(lvMbox.Items.Count)
120:		Exit Sub
ErrorHandler:
130:		subGlobalErrorHandler(Err.Description, Err.Number, Erl, "fMain.cbRemove_Click")
	End Sub

	''' <summary>
	''' Holding the left button starts a drag of the selected items. A Move result with a drop
	''' target removes the originals, because lvMbox_DragDrop has already inserted clones. Example:
	''' with A,B,C,D, dragging D onto B gives A,D',B,C,D during the drop and A,D',B,C after this
	''' loop.
	''' </summary>
	Private Sub lvMbox_MouseMove(ByVal sender As Object, ByVal e As MouseEventArgs) Handles lvMbox.MouseMove
10:		On Error GoTo ErrorHandler

20:		If e.Button = Windows.Forms.MouseButtons.Left Then
30:			Dim lvw As ListView = DirectCast(sender, ListView)

40:			If lvw.DoDragDrop(lvw.SelectedItems, _
			DragDropEffects.Move Or _
			DragDropEffects.Copy) = DragDropEffects.Move Then
50:				If Not hitItem Is Nothing Then
60:					For Each aLvwItemAsTemplateForKeyOnly As ListViewItem In lvw.SelectedItems
70:						lvw.Items.Remove(aLvwItemAsTemplateForKeyOnly)
80:					Next
					' Reset so a later drag that ends on empty space does not delete items.
					hitItem = Nothing
90:				End If
100:			End If
110:		End If
120:		Exit Sub
ErrorHandler:
130:		subGlobalErrorHandler(Err.Description, Err.Number, Erl, "fMain.lvMbox_MouseMove")
	End Sub

	''' <summary>
	''' Dropped shell files are always copied. Dragged list items move, unless KeyState bit 8 (Ctrl)
	''' is held, in which case they copy. A Copy result makes lvMbox_MouseMove keep the originals.
	''' Any other data leaves the effect unset.
	''' </summary>
	Private Sub lvMbox_DragEnter(ByVal sender As Object, ByVal e As DragEventArgs) Handles lvMbox.DragEnter
10:		On Error GoTo ErrorHandler

20:		If e.Data.GetDataPresent(DataFormats.FileDrop) Then
30:			e.Effect = DragDropEffects.Copy
40:		ElseIf e.Data.GetDataPresent(GetType(ListView.SelectedListViewItemCollection)) Then
50:			If (e.KeyState And 8) = 8 Then
60:				e.Effect = DragDropEffects.Copy
70:			Else
80:				e.Effect = DragDropEffects.Move
90:			End If
100:		End If
110:		Exit Sub
ErrorHandler:
120:		subGlobalErrorHandler(Err.Description, Err.Number, Erl, "fMain.lvMbox_DragEnter")
	End Sub
	''' <summary>
	''' For a file drop, loads the paths. For an item drag, inserts clones before the item under the
	''' cursor. Each clone goes in at hitItem's current index, which pushes hitItem down, so several
	''' items keep their order. For example, hit at 1: X goes to 1, hit moves to 2, Y goes to 2. The
	''' sorter is cleared so the inserted order stays.
	''' </summary>
	Private Sub lvMbox_DragDrop(ByVal sender As Object, ByVal e As DragEventArgs) Handles lvMbox.DragDrop
10:		On Error GoTo ContinueOnError
20:		Dim lvw As ListView = DirectCast(sender, ListView)
30:		Dim cp As Point = lvw.PointToClient(Cursor.Position)  ' get client point : point in ListView
40:		Dim lvHitTestInfo As ListViewHitTestInfo = lvw.HitTest(cp) ' get hit info
50:		hitItem = Nothing

60:		Dim slvic As ListView.SelectedListViewItemCollection
70:		slvic = CType(e.Data.GetData(GetType(ListView.SelectedListViewItemCollection)), _
									  ListView.SelectedListViewItemCollection)
80:		Dim files() As String = Nothing
90:		files = CType(e.Data.GetData(DataFormats.FileDrop), String())

100:		If files.Count > 0 Then
110:			If files.Count > 0 Then
120:				LoadDraggedFilesToListView(files)
130:			End If
140:		Else
150:			On Error GoTo ErrorHandler
160:			lvMbox.ListViewItemSorter = Nothing
170:			Dim dropItem As ListViewItem = Nothing

190:			If Not lvHitTestInfo Is Nothing Then
200:				hitItem = lvHitTestInfo.Item
210:			End If

220:			If Not hitItem Is Nothing Then
230:				For Each aLvwItemAsTemplate As ListViewItem In slvic
240:					Dim sName As String = aLvwItemAsTemplate.Name
250:					dropItem = lvw.Items.Insert(hitItem.Index, aLvwItemAsTemplate.Clone)
260:					dropItem.Name = sName
270:				Next
280:			End If
		End If

300:		Exit Sub
' Errors from the reorder branch onward are reported here, because label 150 switches handlers.
ErrorHandler:
310:		subGlobalErrorHandler(Err.Description, Err.Number, Erl, "fMain.lvMbox_DragDrop")
320:		Exit Sub
' Any error before label 150 is cleared, and control jumps to the item branch. One case is
' files.Count on Nothing when list items rather than files were dragged.
ContinueOnError:
330:		Err.Clear()
340:		GoTo 150
	End Sub

	''' <summary>
	''' A dropped folder adds only the files directly inside it, since GetFiles() does not recurse.
	''' Any other path is passed on as a single file.
	''' </summary>
	Private Sub LoadDraggedFilesToListView(ByVal files As String())
10:		On Error GoTo ErrorHandler
20:		Dim strFileOrFolder As String
30:		Dim objFolderInfo As System.IO.DirectoryInfo = Nothing
		Dim objFileInfo As FileInfo

50:		For Each strFileOrFolder In files
60:			If My.Computer.FileSystem.DirectoryExists(strFileOrFolder) = True Then 'FOLDER
70:				objFolderInfo = My.Computer.FileSystem.GetDirectoryInfo(strFileOrFolder)
80:				If Not objFolderInfo Is Nothing Then
90:					For Each objFileInfo In objFolderInfo.GetFiles
100:						AddFileToListView(objFileInfo.FullName)
110:					Next
120:				End If
130:				objFolderInfo = Nothing
140:			Else 'FILE
150:				AddFileToListView(strFileOrFolder)
160:			End If
170:		Next
190:		Exit Sub
ErrorHandler:
200:		subGlobalErrorHandler(Err.Description, Err.Number, Erl, "frmShellOptions.LoadDraggedFilesToListView")
	End Sub

	''' <summary>
	''' Only paths with the extension "mbox", in any letter case, are loaded. The full path is
	''' checked as an item key, so a path already listed is not loaded twice.
	''' </summary>
	Private Sub AddFileToListView(ByVal strFile As String)
10:		On Error GoTo ErrorHandler

50:		If LCase(GetExtensionNameWithoutDotFromFileName(strFile)) = "mbox" Then
60:			If lvMbox.Items.ContainsKey(strFile) = False Then
70:				LoadPST(strFile)
80:			End If
90:		End If

100:		Exit Sub
ErrorHandler:
110:		subGlobalErrorHandler(Err.Description, Err.Number, Erl, "frmShellOptions.AddFileToListView")
	End Sub

	''' <summary>
	''' Keeps the file-name column 20 px narrower than the mbox list when the splitter moves.
	''' </summary>
	Private Sub tblMain_SplitterMoved(ByVal sender As Object, ByVal e As SplitterEventArgs) Handles tblMain.SplitterMoved
10:		On Error GoTo ErrorHandler
20:		colFileName.Width = lvMbox.Width - 20
30:		Exit Sub
ErrorHandler:
40:		subGlobalErrorHandler(Err.Description, Err.Number, Erl, "fMain.tblMain_SplitterMoved")
	End Sub

	''' <summary>
	''' Applies the same width rule on form resize, but ignores errors instead of reporting them.
	''' </summary>
	Private Sub fMain_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
		On Error Resume Next

20:		colFileName.Width = lvMbox.Width - 20
		Err.Clear()
	End Sub

	Private Sub lvMbox_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles lvMbox.SelectedIndexChanged

	End Sub

	Private Sub lvEmails_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles lvEmails.SelectedIndexChanged

	End Sub
#End Region

End Class
