' Handles the search form's result list: which columns it shows, the date-filter panels, the
' context menu, and marking knowledge-base entries ready or not ready. Column choices and widths
' are stored as text in mVariables.objUISettings; subsetupListViewColumns rebuilds lvResult from
' that text and reruns Search when rows were already shown. For marking, MarkReady and
' MarkNotReady loop over the selected rows and hand each one to MarkReadyKB or MarkNotReadyKB.
' Each of those reads the row's ready state from the Tag of its second subitem, calls mSharePoint,
' and then updates that Tag, the icon, the colour and the ready and not-ready counters.
' IsSelectedKBNotReady relies on the Tag values these two methods write.
Imports PeldeNor.TeamKBSPHelper

Partial Public Class frmSearch
	Inherits System.Windows.Forms.Form

	''' <summary>
	''' Holds a list URL, a count and a prefix code together as public fields.
	''' </summary>
	Public Class cListUrlAndPrefixCode
		Public ListUrl As String
		Public Count As Integer
		Public PrefixCode As String

	End Class

	''' <summary>
	''' Shows the between-dates panel for the date-range choice and the single-date panel for the
	''' "on" choice. Any other period text hides both panels, so at most one panel is visible at a
	''' time.
	''' </summary>
	Private Sub TimePeriodChange()
10:		On Error Resume Next
20:		If cboTimePeriod.Text = mLanguages.LANG_DATE_RANGE Then
30:			panelFilterDateBetween.Visible = True
40:			panelFilterDateOn.Visible = False
60:		ElseIf cboTimePeriod.Text = mLanguages.LANG_ON Then
70:			panelFilterDateOn.Visible = True
80:			panelFilterDateBetween.Visible = False
		Else
			panelFilterDateBetween.Visible = False
			panelFilterDateOn.Visible = False
100:	End If
110:	Err.Clear()
	End Sub

	Private Sub cmdColumns_Click(sender As System.Object, e As System.EventArgs) Handles cmdColumns.Click
		ChooseFields()
	End Sub
	''' <summary>
	''' Opens frmColumns on the columns stored in Search_Columns. Only an OK result writes the new
	''' choice back, saves it and rebuilds the list columns; Cancel leaves the stored columns and
	''' the list as they were.
	''' </summary>
	Private Sub ChooseFields()
10:		On Error GoTo errHandler

		' Runs before Search_Columns is read back below, so the chooser starts from whatever
		' SaveUISettings has stored.
		SaveUISettings()

20:		Dim objColumnChooser As New frmColumns

30:		CurrentChosenColumns.FromText(mVariables.objUISettings.Search_Columns)

40:		objColumnChooser.LoadColumns(CurrentChosenColumns)
50:		If objColumnChooser.ShowDialog() = Windows.Forms.DialogResult.OK Then
60:			CurrentChosenColumns = objColumnChooser.NewChosenColumns
70:			mVariables.objUISettings.Search_Columns = CurrentChosenColumns.ToText()
80:			mVariables.objUISettings.SaveSearchUIValues()

90:			subsetupListViewColumns()
100:	End If

110:	On Error Resume Next
120:	objColumnChooser.Close()
130:	objColumnChooser = Nothing
140:	Err.Clear()

150:	lvResult.Refresh()

160:	Exit Sub
errHandler:
170:	subGlobalErrorHandler(Err, Erl, "MyTickets.ChooseFields", "")
	End Sub
	''' <summary>
	''' Rebuilds lvResult's columns from the stored column list and widths. Subject and ID always
	''' come first, followed by each chosen field that has a display name. Existing rows are cleared
	''' because their subitems would no longer match the new columns, and Search is rerun afterwards
	''' to refill them.
	''' </summary>
	Private Sub subsetupListViewColumns()
10:		On Error GoTo errHandler


20:		Dim strFieldName As String = ""
30:		Dim lngColumnWidth As Integer = 0
40:		Dim lngDisplayIndex As Integer = 0
50:		Dim blnUpdateResults As Boolean = False

60:		CurrentChosenColumns.FromText(mVariables.objUISettings.Search_Columns)
70:		CurrentColumnsWidths.FromText(mVariables.objUISettings.Search_ColumnsWidths)


90:		lvResult.SuspendLayout()
100:	If lvResult.Items.Count > 0 Then
110:		blnUpdateResults = True
120:		lvResult.Items.Clear()
130:	End If

140:	lvResult.Columns.Clear()

		' A stored width of 0 means "use the default": 250 for Subject, 150 for ID and 120 for
		' other fields. A field whose display name comes back empty from GetDisplayNameForColumn
		' gets no column. A saved display index is applied only if it is not -1 and is below the
		' column count. For example, a saved index of 5 with four columns present is ignored,
		' because the column is not there.
		Dim objListViewColumn As ColumnHeader
150:	With Me.lvResult
160:		lngColumnWidth = CurrentColumnsWidths.GetWidth("Subject")
170:		If lngColumnWidth = 0 Then lngColumnWidth = 250
180:		.Columns.Add("Subject", mLanguages.LANG_SUBJECT, lngColumnWidth).Tag = "Subject"

190:		lngColumnWidth = CurrentColumnsWidths.GetWidth("ID")
200:		If lngColumnWidth = 0 Then lngColumnWidth = 150
210:		.Columns.Add("ID", mLanguages.LANG_KB_ID, lngColumnWidth).Tag = "ID"

220:		For Each strFieldName In CurrentChosenColumns.DicList.Values
230:			If strFieldName <> "" Then
240:				Dim strDisplayName = Trim(GetDisplayNameForColumn(strFieldName))

250:				lngColumnWidth = CurrentColumnsWidths.GetWidth(strFieldName)
260:				If lngColumnWidth = 0 Then lngColumnWidth = 120

270:				If strDisplayName <> "" Then
280:					.Columns.Add(strFieldName, strDisplayName, lngColumnWidth).Tag = strFieldName
290:				End If
300:			End If
310:		Next

320:		For Each objListViewColumn In lvResult.Columns
330:			lngDisplayIndex = CurrentColumnsWidths.GetDisplayIndex(objListViewColumn.Tag)
340:			If lngDisplayIndex <> -1 Then
350:				If lngDisplayIndex < lvResult.Columns.Count Then
360:					objListViewColumn.DisplayIndex = lngDisplayIndex
370:				End If
380:			End If
390:		Next

400:	End With
		' Shrinking the width by one pixel and restoring it leaves the size unchanged but puts the
		' control through a resize while the new columns are in place.
		lvResult.Width = lvResult.Width - 1
410:	lvResult.Width = lvResult.Width + 1


420:	lvResult.ResumeLayout()


430:	If blnUpdateResults = True Then
440:		Search()
450:	End If


460:	Exit Sub
errHandler:
470:	subGlobalErrorHandler(Err, Erl, "MyTickets.subsetupListViewColumns", "")
	End Sub
	''' <summary>
	''' Maps a stored field key to the header text shown to the user. Built-in keys use language
	''' strings. Custom lists are keyed as "CL_" plus the list name and custom fields as "CF_" plus
	''' the field name, and both show that bare name. For example, "CF_Priority" shows "Priority"
	''' when a custom field called Priority exists. A key with no match returns "", and the column
	''' builder skips it.
	''' </summary>
	Public Function GetDisplayNameForColumn(strFieldName As String) As String
10:		On Error GoTo errHandler

20:		Dim strName As String = ""

30:		Select Case strFieldName
			Case "SharePointList"
40:				strName = mLanguages.LANG_SHAREPOINT_LIST
			Case "NotReadyForUse"
360:			strName = mLanguages.LANG_NOT_READY_TO_USE
			Case "ProblemCategory"
440:			strName = mLanguages.LANG_CATEGORY
			Case "ProblemType"
460:			strName = mLanguages.LANG_TYPE
			Case "Created"
580:			strName = mLanguages.LANG_CREATED
			Case "Modified"
600:			strName = mLanguages.LANG_MODIFIED
			Case "Author"
620:			strName = mLanguages.LANG_AUTHOR
			Case "Editor"
640:			strName = mLanguages.LANG_MODIFIED_BY
			' The two prefixes differ, so a key can match in only one of these loops.
			Case Else
670:			For Each objSL As cSingleList In mVariables.objTeamSettings.objCustomLists.DicList.Values
680:				If strFieldName = "CL_" & objSL.ListName Then
690:					strName = objSL.ListName
700:					Exit For
					End If
720:			Next

740:			For Each objCF As cCustomField In mVariables.objTeamSettings.objCustomFields.dicList.Values
750:				If strFieldName = "CF_" & objCF.Name Then
760:					strName = objCF.Name
770:					Exit For
					End If
790:			Next
920:	End Select


930:	Return (strName)

errHandler:
950:	subGlobalErrorHandler(Err, Erl, "MyTickets.GetDisplayNameForColumn", "")

	End Function

	''' <summary>
	''' Reads the not-ready flag from the second subitem's Tag. An integer converts to Boolean as
	''' True when it is nonzero. So the -1 that MarkNotReadyKB writes reads back as True, and the 0
	''' that MarkReadyKB writes reads back as False.
	''' </summary>
	Private Function IsSelectedKBNotReady(selectedItem As ListViewItem) As Boolean
10:		On Error GoTo errHandler

50:		Dim blnNotReadyForUse As Boolean = fncNZ(selectedItem.SubItems(1).Tag, VariantType.Integer)

60:		Return (blnNotReadyForUse)

errHandler:
80:		subGlobalErrorHandler(Err, Erl, "Search.IsSelectedKBNotReady", "")
	End Function
	''' <summary>
	''' Colours the whole row. The SubItems collection also includes the first column, so the loop
	''' runs only when there is more than one cell.
	''' </summary>
	Private Sub SetBackColor(ByRef objFieldListItem As ListViewItem, color1 As Color)
10:		On Error GoTo errHandler

20:		Dim objColumn As ListViewItem.ListViewSubItem = Nothing

30:		objFieldListItem.BackColor = color1

50:		If objFieldListItem.SubItems.Count > 1 Then
60:			For Each objColumn In objFieldListItem.SubItems
150:			objColumn.BackColor = color1
170:		Next
180:	End If
190:	objColumn = Nothing

200:	Exit Sub
errHandler:
210:	subGlobalErrorHandler(Err, Erl, "Search.SetBackColor", "")

	End Sub

	Private Sub cmbSharePointLists_DropDownClosed(sender As Object, e As EventArgs) Handles cmbSharePointLists.DropDownClosed
		DisplayChosenSitesCaption()
	End Sub
	''' <summary>
	''' Sets the combo's caption from the checked lists: the name of a single list, "n SharePoint
	''' Lists Chosen" for several (for example "3 SharePoint Lists Chosen"), or the choose-a-list
	''' prompt when none are checked. TopMost is raised while the caption is updated and lowered
	''' again afterwards.
	''' </summary>
	Private Sub DisplayChosenSitesCaption()
10:		On Error GoTo errHandler

		Me.TopMost = True

		' The caption is rewritten only when blnWin7 is False; otherwise the text is left
		' unchanged.
		If blnWin7 = False Then
20:			If cmbSharePointLists.CheckedItems.Count > 0 Then
30:				If cmbSharePointLists.CheckedItems.Count = 1 Then
40:					cmbSharePointLists.Text = cmbSharePointLists.CheckedItems.Item(0).Name
50:				Else
60:					cmbSharePointLists.Text = cmbSharePointLists.CheckedItems.Count & " SharePoint Lists Chosen"
70:				End If
80:			Else

90:				cmbSharePointLists.Text = mLanguages.LANG_CHOOSE_A_LIST
100:		End If
		End If

		Me.TopMost = False

110:	Exit Sub
errHandler:
120:	subGlobalErrorHandler(Err, Erl, "Search.DisplayChosenSitesCaption", "")
	End Sub

	''' <summary>
	''' Only a right click opens the edit menu, placed at the click point relative to the list.
	''' </summary>
	Private Sub lvResult_MouseClick(sender As Object, e As MouseEventArgs) Handles lvResult.MouseClick

10:		On Error Resume Next

30:		If e.Button = Windows.Forms.MouseButtons.Right Then
40:			cmsEdit.Show(sender, e.Location)
50:		End If

70:		Err.Clear()
	End Sub
	Private Sub FowardToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles cmdForwardM.Click
		Forward()
	End Sub
	Private Sub EditToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles cmdEditM.Click
		EditTicket()
	End Sub
	Private Sub DeleteToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles cmdDeleteM.Click
		DeleteTicket()
	End Sub
	Private Sub OpenInWebBrowserToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles cmdOpenInBrowserM.Click
		OpenTicketInWebBrowser()
	End Sub
	Private Sub PrintToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles cmdPrintM.Click
		PrintTicket()
	End Sub

	''' <summary>
	''' Each export menu item passes ExportToFile a fixed format code that matches its file type,
	''' from PDF through TXT.
	''' </summary>
	Private Sub AsAdobePDFToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles AsAdobePDFToolStripMenuItem.Click
		ExportToFile("PDF")
	End Sub
	Private Sub AsXPSDocumentToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles AsXPSDocumentToolStripMenuItem.Click
		ExportToFile("XPS")
	End Sub
	Private Sub AsExcel972003DocumentToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles AsExcel972003DocumentToolStripMenuItem.Click
		ExportToFile("XLS")
	End Sub
	Private Sub AsExcel20072016DocumentToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles AsExcel20072016DocumentToolStripMenuItem.Click
		ExportToFile("XLSX")
	End Sub
	Private Sub AsWord972003DocumentdocToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles AsWord972003DocumentdocToolStripMenuItem.Click
		ExportToFile("DOC")
	End Sub
	Private Sub AsWord20072016DocumentdocxToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles AsWord20072016DocumentdocxToolStripMenuItem.Click
		ExportToFile("DOCX")
	End Sub
	Private Sub AsRichTextrtfToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles AsRichTextrtfToolStripMenuItem.Click
		ExportToFile("RTF")
	End Sub
	Private Sub AsOpenOfficeDocumentodtToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles AsOpenOfficeDocumentodtToolStripMenuItem.Click
		ExportToFile("ODT")
	End Sub
	Private Sub AsXMLxmlToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles AsXMLxmlToolStripMenuItem.Click
		ExportToFile("XML")
	End Sub
	Private Sub AsWebpagehtmToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles AsWebpagehtmToolStripMenuItem.Click
		ExportToFile("HTM")
	End Sub
	Private Sub AsArchivedWebpagemhtToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles AsArchivedWebpagemhtToolStripMenuItem.Click
		ExportToFile("MHT")
	End Sub
	Private Sub AsPlainTexttxtToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles AsPlainTexttxtToolStripMenuItem.Click
		ExportToFile("TXT")
	End Sub
	Private Sub cmdReady_Click(sender As Object, e As EventArgs) Handles cmdReady.Click
		MarkReady()
	End Sub

	Private Sub cmdNotReady_Click(sender As Object, e As EventArgs) Handles cmdNotReady.Click
		MarkNotReady()
	End Sub
	''' <summary>
	''' When several rows are selected, asks for confirmation with [COUNT] replaced by the number
	''' selected. Each row is then processed in multiple mode, and the selection-changed refresh
	''' runs once after the loop instead of once per row. A single row is processed without asking,
	''' and no selection does nothing.
	''' </summary>
	Private Sub MarkNotReady()
10:		On Error GoTo errHandler

20:		If lvResult.SelectedItems.Count > 1 Then
30:			Dim returnValue As MsgBoxResult = MsgBox(Replace(mLanguages.LANG_CONFIRMATION_KBS_MARK_NOT_READY, "[COUNT]", lvResult.SelectedItems.Count), MsgBoxStyle.YesNo + MsgBoxStyle.Question, "Team Knowledgebase Add-in")

40:			If returnValue = MsgBoxResult.Yes Then

50:				Dim selectedItems As ListView.SelectedListViewItemCollection = lvResult.SelectedItems

70:				For Each entry As ListViewItem In selectedItems
80:					If MarkNotReadyKB(entry, True) = True Then
90:					End If
100:			Next

110:			lvResult_SelectedIndexChanged(Nothing, Nothing)

				selectedItems = Nothing
120:		End If
130:	Else
140:		If lvResult.SelectedItems.Count = 1 Then
150:			Dim selectedItem As ListViewItem = lvResult.SelectedItems(0)
160:			MarkNotReadyKB(selectedItem)
170:		End If
180:	End If

190:	Exit Sub
errHandler:
200:	subGlobalErrorHandler(Err, Erl, "Search.MarkNotReady", "")
	End Sub
	''' <summary>
	''' Returns True only when the row is currently ready, its Tag holds a numeric ID above 0, the
	''' prefix from its ID text maps to a configured list, and mSharePoint.MarkKBAsReady succeeds.
	''' The configured list is stored in the shared mVariables.objSelectedConfigureList before that
	''' call. This method passes True to MarkKBAsReady, and MarkReadyKB passes False. Every failed
	''' check returns False and leaves the row unchanged.
	''' </summary>
	Private Function MarkNotReadyKB(selectedItem As ListViewItem, Optional blnMultipleMode As Boolean = False) As Boolean

10:		On Error GoTo errHandler

20:		Dim blnSuccess As Boolean = False
30:		Dim boolNotReadyForUse As Boolean = False

40:		If selectedItem IsNot Nothing Then

50:			boolNotReadyForUse = IsSelectedKBNotReady(selectedItem)

60:			If boolNotReadyForUse = False Then

70:				Dim intID As Integer = 0
80:				If IsNumeric(selectedItem.Tag) Then
90:					intID = selectedItem.Tag
100:			End If

110:			Dim strPrefix = GetPrefixCodeFromPrefixCodeIDString(selectedItem.SubItems(1).Text)

120:			If strPrefix <> "" And intID > 0 Then
130:				mVariables.objSelectedConfigureList = mVariables.objTeamSettings.objConfiguredListsMail.GetConfiguredListForPrefixCode(strPrefix)

140:				If mVariables.objSelectedConfigureList IsNot Nothing Then

150:					blnSuccess = mSharePoint.MarkKBAsReady(intID, True)

160:					If blnSuccess = True Then

							' Writing -1 makes IsSelectedKBNotReady return True for this row from
							' now on, which stops a second not-ready call on it. The counters then
							' move one entry across: 3 ready and 1 not ready become 2 and 2, and
							' intReady never goes below 0.
							selectedItem.SubItems(1).Tag = -1
							selectedItem.ImageKey = "notready"

170:						If selectedItem.SubItems.ContainsKey("NotReadyForUse") Then
								selectedItem.SubItems("NotReadyForUse").Text = "True"
180:						End If

190:						SetBackColor(selectedItem, NotReadyForUseColor)

200:						If intReady > 0 Then intReady -= 1
210:						intNotReady += 1
220:						UpdateSearchResults()

230:						If blnMultipleMode = False Then
240:							lvResult_SelectedIndexChanged(Nothing, Nothing)
250:						End If

260:					End If
270:				End If
280:			End If
290:		End If

300:	End If

310:	Return (blnSuccess)

errHandler:
330:	subGlobalErrorHandler(Err, Erl, "Search.MarkNotReadyKB", "")
	End Function

	''' <summary>
	''' Same confirmation and looping flow as MarkNotReady, but it calls MarkReadyKB and uses the
	''' mark-ready confirmation text.
	''' </summary>
	Private Sub MarkReady()

10:		On Error GoTo errHandler

20:		If lvResult.SelectedItems.Count > 1 Then
30:			Dim returnValue As MsgBoxResult = MsgBox(Replace(mLanguages.LANG_CONFIRMATION_KBS_MARK_READY, "[COUNT]", lvResult.SelectedItems.Count), MsgBoxStyle.YesNo + MsgBoxStyle.Question, "Team Knowledgebase Add-in")

40:			If returnValue = MsgBoxResult.Yes Then

50:				Dim selectedItems As ListView.SelectedListViewItemCollection = lvResult.SelectedItems

70:				For Each entry As ListViewItem In selectedItems
80:					If MarkReadyKB(entry, True) = True Then
90:					End If
100:			Next

110:			lvResult_SelectedIndexChanged(Nothing, Nothing)

				selectedItems = Nothing
120:		End If
130:	Else
140:		If lvResult.SelectedItems.Count = 1 Then
150:			Dim selectedItem As ListViewItem = lvResult.SelectedItems(0)
160:			MarkReadyKB(selectedItem)
170:		End If
180:	End If

190:	Exit Sub
errHandler:
200:	subGlobalErrorHandler(Err, Erl, "Search.MarkReady", "")
	End Sub

	''' <summary>
	''' Mirror of MarkNotReadyKB. It acts only on rows whose Tag reads as not ready, and it calls
	''' MarkKBAsReady with False.
	''' </summary>
	Private Function MarkReadyKB(selectedItem As ListViewItem, Optional blnMultipleMode As Boolean = False) As Boolean
10:		On Error GoTo errHandler

20:		Dim blnSuccess As Boolean = False
		Dim boolNotReadyForUse As Boolean = False

30:		If selectedItem IsNot Nothing Then
50:			boolNotReadyForUse = IsSelectedKBNotReady(selectedItem)

60:			If boolNotReadyForUse = True Then

70:				Dim intID As Integer = 0
80:				If IsNumeric(selectedItem.Tag) Then
90:					intID = selectedItem.Tag
100:			End If

110:			Dim strPrefix = GetPrefixCodeFromPrefixCodeIDString(selectedItem.SubItems(1).Text)

120:			If strPrefix <> "" And intID > 0 Then

130:				mVariables.objSelectedConfigureList = mVariables.objTeamSettings.objConfiguredListsMail.GetConfiguredListForPrefixCode(strPrefix)

140:				If mVariables.objSelectedConfigureList IsNot Nothing Then

350:					blnSuccess = mSharePoint.MarkKBAsReady(intID, False)

360:					If blnSuccess = True Then
							' Writing 0 makes IsSelectedKBNotReady return False for this row.
							' intNotReady is decremented but never below 0, and intReady goes up
							' by one, so 1 not ready and 4 ready become 0 and 5.
							selectedItem.SubItems(1).Tag = 0
							selectedItem.ImageKey = "ready"

380:						If selectedItem.SubItems.ContainsKey("NotReadyForUse") Then
								selectedItem.SubItems("NotReadyForUse").Text = "False"
390:						End If

400:						SetBackColor(selectedItem, ReadyForUseColor)

410:						If intNotReady > 0 Then intNotReady -= 1
420:						intReady += 1
430:						UpdateSearchResults()

440:						If blnMultipleMode = False Then
450:							lvResult_SelectedIndexChanged(Nothing, Nothing)
460:						End If

470:					End If
480:				End If
490:			End If


500:		End If
520:	End If

530:	Return (blnSuccess)

errHandler:
550:	subGlobalErrorHandler(Err, Erl, "Search.MarkReadyKB", "")
	End Function

End Class
