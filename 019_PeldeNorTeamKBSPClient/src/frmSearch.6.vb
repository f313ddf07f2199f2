' Searches the configured ticket lists, shows the hits in a list view with grouping and sorting,
' and acts on one or more selected hits: forwarding one as a mail, printing one, or exporting to
' files. A click does not search directly: Search shows the progress bar and enables TimerSearch,
' and the tick runs TimeSearchAction, which turns the timer off first. Each result row holds the
' title in subitem 0, a prefix-code and ID string in subitem 1, and the numeric ticket ID in Tag.
' Every action sets the shared objSelectedConfigureList from that prefix before it calls
' SearchTicketsInList or loads a cKB.
Imports PeldeNor.TeamKBSPHelper
Partial Public Class frmSearch
Inherits System.Windows.Forms.Form

''' <summary>
''' Builds the ticket link as the site URL after fncClearEndSlash, then "/Lists/", the list segment,
''' and DispForm.aspx when intOpenTicketInMode is 0 or EditForm.aspx otherwise, ending with "?ID=".
''' For example, mode 0, ticket "7" and segment "Help Desk" give a link ending
''' "/Lists/Help%20Desk/DispForm.aspx?ID=7". Only spaces are encoded.
''' </summary>
Public Function GetTicketURLToEmbedToMail(ByVal TicketID As String, ByVal strSiteUrL As String, ByVal strListName As String) As String
'10:
On Error GoTo ErrHandler
'20:
'30:
Dim strURL As String
' The registry value is keyed by site URL, "/" and list name, and is trimmed. A missing or blank
' value leaves the segment empty, which triggers the fallback below.
Dim strListName2 As String = Trim(mCommonCodes.ReadSettingFromRegistry("", strSiteUrL & "/" & strListName, ""))
'40:
If strListName2 = "" Then
strListName2 = mCommonCodes.FilterOutSymbolsFromListName(strListName)
End If
'50:
If objTeamSettings.intOpenTicketInMode = 0 Then
'60:
strURL = mCommonCodes.fncClearEndSlash(strSiteUrL) & "/Lists/" & strListName2 & "/DispForm.aspx?ID=" & TicketID
'70:
Else
'80:
strURL = mCommonCodes.fncClearEndSlash(strSiteUrL) & "/Lists/" & strListName2 & "/EditForm.aspx?ID=" & TicketID
'90:
End If
'100:
Return Replace(strURL, " ", "%20")
' When an error reaches this point the function ends without Return, so the caller gets Nothing
' instead of a URL.
ErrHandler:
'120:
subGlobalErrorHandler(Err, Erl, "Search.GetTicketURLToEmbedToMail", "")
End Function

Private Sub cmdForward_Click(sender As System.Object, e As System.EventArgs) Handles cmdForward.Click
Forward()
End Sub

''' <summary>
''' Acts only when exactly one row is selected. It also needs a non-empty prefix, an ID above zero
''' parsed from subitem 1, and a configured list for that prefix. The subject has the form "title
''' [subitem 1 text]".
''' </summary>
Private Sub Forward()
'10:
On Error GoTo ErrHandler
'20:
'30:
Dim intSelectedItemID As Int32 = 0, strMailItemID As String = ""
'40:
'50:
If Me.lvResult.SelectedItems.Count = 1 Then
'60:
Dim lvItem As System.Windows.Forms.ListViewItem = lvResult.SelectedItems.Item(0)
'70:
If Not lvItem Is Nothing Then
'80:
'90:
'100:
Dim strPrefix As String = mCommonCodes.GetPrefixCodeFromPrefixCodeIDString(lvItem.SubItems(1).Text)
'110:
intSelectedItemID = mCommonCodes.GetID(lvItem.SubItems(1).Text)
'120:
If strPrefix <> "" And intSelectedItemID > 0 Then
'130:
objSelectedConfigureList = objTeamSettings.objConfiguredListsMail.GetConfiguredListForPrefixCode(strPrefix)
'140:
If Not objSelectedConfigureList Is Nothing Then
'150:
Dim strMailItemSubject As String = lvItem.SubItems(0).Text & " [" & lvItem.SubItems(1).Text & "]"
'160:
On Error Resume Next
'170:
'180:
On Error GoTo ErrHandler
' The RDO session is started the first time it is needed and reused afterwards.
If objRdoSession Is Nothing Then
StartRdoSession()
End If
' Checked again because starting the session can leave it Nothing, and then the forward quietly
' does nothing.
If Not objRdoSession Is Nothing Then
'190:
Dim objOutLookItem As Object = objRdoSession.GetDefaultFolder(16).Items.Add("IPM.Note")
'200:
Dim objOutLookItemND As Object = Nothing
' If SetEmailWithTicketBodyFromID returns an item, that item's EntryID is used. Otherwise the
' original item is saved so that it gets an EntryID. Both COM references are released before the
' message goes out, so only the "type|EntryID|" string is passed on.
If Not objOutLookItem Is Nothing Then
'210:
With objOutLookItem
'220:
.Subject = strMailItemSubject
'230:
'240:
objOutLookItemND = SetEmailWithTicketBodyFromID(objOutLookItem, intSelectedItemID)
'250:
If objOutLookItemND Is Nothing Then
'260:
.Save()
'270:
strMailItemID = .EntryID
'280:
Else
'290:
strMailItemID = objOutLookItemND.EntryID
'300:
End If
'310:
ReleaseCOM(objOutLookItemND)
'320:
objOutLookItemND = Nothing
'330:
ReleaseCOM(objOutLookItem)
'340:
objOutLookItem = Nothing
'350:
If strMailItemID <> "" Then subSendMessage(eMailItemEvenTypes.OpenMailItemInForwardMode & "|" & strMailItemID & "|")
'380:
End With
End If
End If
End If
'390:
End If
'400:
End If
'410:
End If
'420:
Exit Sub
' Reports the failure under the "Search.cmdForward_Click" name.
ErrHandler:
'430:
subGlobalErrorHandler(Err, Erl, "Search.cmdForward_Click", "")
End Sub

Private Sub cmbSearchFields_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbSearchFields.SelectedIndexChanged
SearchFilterChange()
End Sub

''' <summary>
''' Hides all three filter frames first, so only the frame matching the selection stays visible: 1
''' keyword, 2 problem, 3 custom fields. Index 0 or any other index leaves all three hidden. Errors
''' are suppressed.
''' </summary>
Private Sub SearchFilterChange()
'10:
On Error Resume Next
'20:
FrameKeyword.Visible = False
'30:
FrameProblem.Visible = False
'40:
FrameCustomFields.Visible = False
'120:
Select Case cmbSearchFields.SelectedIndex
Case 1
'130:
FrameKeyword.Visible = True
'140:
Case 2
'150:
FrameProblem.Visible = True
'280:
Case 3
'290:
FrameCustomFields.Visible = True
'320:
End Select
' Clears any error so it is not left over after the suppressed section.
Err.Clear()
End Sub

''' <summary>
''' The value combo is cleared before the key check, so a field name without a list leaves it empty
''' and never shows the previous field's values.
''' </summary>
Private Sub cboCustomFieldNames_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles cboCustomFieldNames.SelectedIndexChanged
'10:
On Error GoTo ErrHandler
'20:
Dim strListKey As String = CStr(cboCustomFieldNames.SelectedItem)
'30:
'40:
cboCustomFieldValue.Items.Clear()
'50:
If objTeamSettings.objCustomLists.DicList.ContainsKey(strListKey) Then
'60:
On Error Resume Next
'70:
Dim objSingleList As cSingleList = objTeamSettings.objCustomLists.DicList.Item(strListKey)
'80:
Err.Clear()
'90:
On Error GoTo ErrHandler
'100:
If Not objSingleList Is Nothing Then
'110:
mCommonCodes.subAddToComboOrList(cboCustomFieldValue, objSingleList.dicList, True)
'120:
End If
'130:
End If
'140:
Exit Sub
' Reports failures from the combo refill.
ErrHandler:
'150:
subGlobalErrorHandler(Err, Erl, "Search.cboCustomFieldNames_SelectedIndexChanged", "")
End Sub

''' <summary>
''' The key is checked in dicProblemCategories, but the types are read from problemCategoryTypes
''' under suppressed errors. A category missing from the second collection therefore leaves cmbType
''' empty.
''' </summary>
Private Sub cmbCategory_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles cmbCategory.SelectedIndexChanged
'10:
On Error GoTo ErrHandler
'20:
'30:
cmbType.Items.Clear()
'40:
If objTeamSettings.dicProblemCategories.dicList.ContainsKey(cmbCategory.Text) Then
'50:
On Error Resume Next
'60:
Dim objSingleList As cSingleList = objTeamSettings.problemCategoryTypes(cmbCategory.Text)
'70:
Err.Clear()
'80:
If Not objSingleList Is Nothing Then
'90:
mCommonCodes.subAddToComboOrList(cmbType, objSingleList.dicList, True)
'100:
End If
'110:
End If
'120:
Exit Sub
ErrHandler:
'130:
subGlobalErrorHandler(Err, Erl, "Search.cmbCategory_SelectedIndexChanged", "")
End Sub

Private Sub cmdSearch_Click(sender As System.Object, e As System.EventArgs) Handles cmdSearch.Click
Search()
End Sub

''' <summary>
''' Only shows the progress bar and arms the timer. The search itself runs later in the tick, after
''' this click handler has returned.
''' </summary>
Private Sub Search()
'1:
On Error Resume Next
pb.Visible = True
TimerSearch.Enabled = True
Err.Clear()
End Sub

''' <summary>
''' Disabling the timer first makes each Search call produce one run. All counters, groups and
''' status texts are reset before any list is queried.
''' </summary>
Private Sub TimeSearchAction()
'10:
On Error GoTo ErrHandler
'20:
TimerSearch.Enabled = False
'30:
ResetToolbar()
'40:
lvResult.Items.Clear()
'50:
lvResult.Groups.Clear()
'60:
dicGroups.Clear()
'70:
intTotalTicketsFound = 0
'80:
intNotReady = 0
'90:
intReady = 0
'100:
tsWarning.Text = ""
'110:
tsTotal.Text = ""
'120:
tsReady.Text = LANG_READY
'130:
tsNotReady.Text = LANG_NOT_READY
'140:
Dim strConfiguredListName As String = ""
'150:
Dim strSelectedListName As String = ""
'160:
On Error GoTo ErrHandler
'170:
If Not blnWin7 Then
'180:
intChosenSitesCount = cmbSharePointLists.CheckedItems.Count '0: No chosen sites; 1: One site; >1: More than one sites.
'190:
If intChosenSitesCount = 0 Then
' Nothing is checked in the multi-list combo, so the prompt is shown and the search ends before
' any state beyond the reset is touched.
cmbSharePointLists.Text = LANG_CHOOSE_A_LIST
pb.Visible = False
Exit Sub
End If
'200:
Else
'210:
If cmbSharePointListsWIN7.Text = "" Then
' In single-list mode an empty list name stops the search the same way. There the prompt goes to
' the status warning.
tsWarning.Text = LANG_CHOOSE_A_LIST
pb.Visible = False
Exit Sub
End If
'220:
intChosenSitesCount = 1
'230:
End If
' GroupBy is captured before the per-list searches run.
GroupBy = cmbGroupBy.Text
'280:
Cursor = Cursors.WaitCursor
'290:
Dim intSearchResults As Integer = 0
'300:
'310:
dicListsItemsCountFound = New Dictionary(Of String, cListUrlAndPrefixCode)
'320:
Dim objItemResult As cListUrlAndPrefixCode
' For each chosen list, the configured list is looked up by name, the shared field is set, and
' SearchTicketsInList is called. The count, list name and prefix are stored in
' dicListsItemsCountFound. For example, lists returning 3 and 5 give a total of 8.
If intChosenSitesCount = 1 Then
'330:
If Not blnWin7 Then
'340:
strSelectedListName = cmbSharePointLists.CheckedItems.Item(0).Name
'350:
Else
'360:
strSelectedListName = cmbSharePointListsWIN7.Text
'370:
End If
'380:
strConfiguredListName = strSelectedListName
'390:
On Error Resume Next
'400:
objSelectedConfigureList = objTeamSettings.objConfiguredListsMail.DicList.Item(strConfiguredListName)
'410:
Err.Clear()
'420:
If Not objSelectedConfigureList Is Nothing Then
'430:
intTotalTicketsFound = SearchTicketsInList()
'440:
objItemResult = New cListUrlAndPrefixCode
'450:
objItemResult.Count = intTotalTicketsFound
'460:
objItemResult.ListUrl = strSelectedListName
'470:
objItemResult.PrefixCode = objSelectedConfigureList.PrefixCode
'480:
dicListsItemsCountFound.Add(strSelectedListName, objItemResult)
'490:
End If
'500:
Else
'510:
'520:
For I As Integer = 0 To intChosenSitesCount - 1 'For each site in the selected sites list.
'530:
strSelectedListName = cmbSharePointLists.CheckedItems.Item(I).Name
'540:
strConfiguredListName = strSelectedListName
'550:
On Error Resume Next
'560:
objSelectedConfigureList = objTeamSettings.objConfiguredListsMail.DicList.Item(strConfiguredListName)
'570:
Err.Clear()
'580:
If Not objSelectedConfigureList Is Nothing Then
'590:
intSearchResults = SearchTicketsInList()
'600:
intTotalTicketsFound = intTotalTicketsFound + intSearchResults
'610:
objItemResult = New cListUrlAndPrefixCode
'620:
objItemResult.Count = intSearchResults
'630:
objItemResult.ListUrl = strSelectedListName
'640:
objItemResult.PrefixCode = objSelectedConfigureList.PrefixCode
'650:
dicListsItemsCountFound.Add(strSelectedListName, objItemResult)
'660:
End If
'670:
Next
'680:
End If
'690:
Dim strSI As String
' On the first search the sort column comes from the saved UI settings. Its header gets "< " when
' the saved order is ">" and "> " when it is "<". On later searches the existing arrow is flipped
' before the column-click handler is called again.
If m_SortingColumn Is Nothing Then
'700:
If lvResult.Columns.ContainsKey(objUISettings.Search_SortingColumnName) Then
'710:
m_SortingColumn = lvResult.Columns.Item(objUISettings.Search_SortingColumnName)
'720:
If Not m_SortingColumn Is Nothing Then
'730:
strSI = ""
'740:
If Trim(objUISettings.Search_SortingColumnOrder) = ">" Then
'750:
strSI = "< "
'760:
ElseIf Trim(objUISettings.Search_SortingColumnOrder) = "<" Then
'770:
strSI = "> "
'780:
End If
'790:
m_SortingColumn.Text = strSI & m_SortingColumn.Text
'800:
End If
'810:
End If
'820:
Else
'830:
If m_SortingColumn.Text.StartsWith("> ") Then
'840:
m_SortingColumn.Text = Replace(m_SortingColumn.Text, "> ", "< ")
'850:
ElseIf m_SortingColumn.Text.StartsWith("< ") Then
'860:
m_SortingColumn.Text = Replace(m_SortingColumn.Text, "< ", "> ")
'870:
End If
'880:
End If
'890:
If lvResult.Groups.Count > 0 Then
'900:
For Each grp As ListViewGroup In lvResult.Groups
'910:
grp.Header = grp.Header & " (" & CStr(grp.Items.Count) & ")"
'920:
Next
'930:
End If
'940:
If cmbGroupBy.SelectedIndex > 0 Then
'950:
SortListViewGroups(lvResult, SortOrder.Ascending)
'960:
End If
'970:
If Not m_SortingColumn Is Nothing Then
'980:
lvwBooks_ColumnClick(lvResult, m_SortingColumn, m_SortingColumn.Index)
'990:
End If
'1000:
Cursor = Cursors.Default
'1010:
pb.Visible = False
'1020:
UpdateSearchResults()
'1030:
Exit Sub
' Reports failures under the "cmdSearch_Click" name.
ErrHandler:
'1040:
subGlobalErrorHandler(Err, Erl, "cmdSearch_Click", "")
End Sub

''' <summary>
''' Clears the counters, results and filter inputs. It unchecks every list only in non-Win7 mode,
''' where the checked combo is in use. Errors are suppressed throughout.
''' </summary>
Private Sub cmdReset_Click(sender As System.Object, e As System.EventArgs) Handles cmdReset.Click
'10:
On Error Resume Next
'20:
ResetToolbar()
'30:
intReady = 0
'40:
intNotReady = 0
'60:
intTotalTicketsFound = 0
'70:
UpdateSearchResults()
'80:
lvResult.Items.Clear()
'120:
txtKeyword.Text = ""
'130:
tsTotal.Text = ""
'140:
tsReady.Text = ""
'150:
tsWarning.Text = ""
'160:
cboTimePeriod.SelectedIndex = 0
'180:
cmbSearchFields.SelectedIndex = 0
'190:
If Not blnWin7 Then
'200:
If cmbSharePointLists.Items.Count > 0 Then
'210:
For I As Int32 = 0 To cmbSharePointLists.Items.Count - 1
'220:
cmbSharePointLists.SetItemChecked(I, False)
'230:
Next
'240:
End If
'250:
End If
'260:
Err.Clear()
End Sub

''' <summary>
''' Printing works on the single selected row.
''' </summary>
Private Sub cmdPrint_Click(sender As System.Object, e As System.EventArgs) Handles cmdPrint.Click
PrintTicket()
End Sub

''' <summary>
''' Takes the ID from Tag only when Tag is numeric. It needs a non-empty prefix, an ID above zero
''' and a configured list. FromSharePointKB receives only the ID, so the shared configured list has
''' to be set first, and printing happens only when loading returns True.
''' </summary>
Private Sub PrintTicket()
'10:
On Error GoTo ErrHandler
'20:
If Me.lvResult.SelectedItems.Count = 1 Then
'30:
Dim lvItem As System.Windows.Forms.ListViewItem = lvResult.SelectedItems.Item(0)
'40:
If Not lvItem Is Nothing Then
'50:
Dim intSearchedItemID As Int32 = 0
'60:
If IsNumeric(lvItem.Tag) Then intSearchedItemID = CInt(lvItem.Tag)
'90:
Dim strSearchedListPrefix As String = mCommonCodes.GetPrefixCodeFromPrefixCodeIDString(lvItem.SubItems(1).Text)
'100:
If strSearchedListPrefix <> "" And intSearchedItemID > 0 Then
'110:
objSelectedConfigureList = objTeamSettings.objConfiguredListsMail.GetConfiguredListForPrefixCode(strSearchedListPrefix)
'120:
If Not objSelectedConfigureList Is Nothing Then
'130:
Dim objKB As New cKB
'140:
If objKB.FromSharePointKB(intSearchedItemID, False) Then
'150:
objKB.PrintKB(New AMTWebEditNET.HTMLEditor)
'160:
End If
'170:
objKB = Nothing
'180:
End If
'190:
End If
'200:
End If
'210:
End If
'220:
Exit Sub
' Reports print failures.
ErrHandler:
'230:
subGlobalErrorHandler(Err, Erl, "Search.cmdPrint_Click", "")
End Sub

''' <summary>
''' Each export menu item passes a fixed format code to ExportToFile.
''' </summary>
Private Sub ExportAsWebPageHTMLToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles ExportAsWebPageHTMLToolStripMenuItem.Click
'1:
On Error GoTo ErrHandler
ExportToFile("HTM")
'35:
Exit Sub
ErrHandler:
'36:
subGlobalErrorHandler(Err, Erl, "Search.ExportAsWebPageHTMLToolStripMenuItem_Click", "")
End Sub

Private Sub ExportAsPlainTextTXTToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles ExportAsPlainTextTXTToolStripMenuItem.Click
'1:
On Error GoTo ErrHandler
ExportToFile("TXT")
'35:
Exit Sub
ErrHandler:
'36:
subGlobalErrorHandler(Err, Erl, "Search.ExportAsPlainTextTXTToolStripMenuItem_Click", "")
End Sub

Private Sub ExportAsXMLToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles ExportAsXMLToolStripMenuItem.Click
'1:
On Error GoTo ErrHandler
ExportToFile("XML")
'35:
Exit Sub
ErrHandler:
'36:
subGlobalErrorHandler(Err, Erl, "Search.ExportAsXMLToolStripMenuItem_Click", "")
End Sub

Private Sub ExportAsExcelSheetXLSToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles ExportAsExcelSheetXLSToolStripMenuItem.Click
'1:
On Error GoTo ErrHandler
ExportToFile("XLS")
'35:
Exit Sub
ErrHandler:
'36:
subGlobalErrorHandler(Err, Erl, "Search.ExportAsExcelSheetXLSToolStripMenuItem_Click", "")
End Sub

''' <summary>
''' One selected row is exported with an empty path. Several rows go into a folder chosen in FBD. If
''' no selection is made, the path stays empty and the export loop runs only when the chosen folder
''' exists.
''' </summary>
Public Sub ExportToFile(ByVal strExt As String)
'10:
On Error GoTo ErrHandler
'20:
Dim lvItem As System.Windows.Forms.ListViewItem = Nothing
'30:
If lvResult.SelectedItems.Count = 1 Then
' The single-row branch hands the row to ExportToFile2 with no target path.
lvItem = lvResult.SelectedItems.Item(0)
'40:
If Not lvItem Is Nothing Then
'50:
ExportToFile2(lvItem, strExt, "")
'60:
End If
'70:
ElseIf lvResult.SelectedItems.Count > 1 Then
'80:
Dim strFSavePath As String = ""
'90:
FBD.ShowNewFolderButton = True
' Each file is named as the folder, "\", prefix, "-", Tag and the lowercased extension. For
' example, prefix "KB", Tag "12" and "PDF" give "KB-12.pdf".
FBD.Description = LANG_CHOOSE_FOLDER_TO_SAVE_TICKETS
'100:
If FBD.ShowDialog = Windows.Forms.DialogResult.OK Then
'110:
strFSavePath = FBD.SelectedPath
'120:
End If
'130:
If My.Computer.FileSystem.DirectoryExists(strFSavePath) Then
'140:
Dim strSelectedTicketID As String = "", strSelectedPrefixCode As String = ""
'160:
Dim strFilePath As String = ""
'170:
For Each lvItem In lvResult.SelectedItems
'180:
strSelectedTicketID = CType(lvItem.Tag, String)
'190:
strSelectedPrefixCode = mCommonCodes.GetPrefixCodeFromPrefixCodeIDString(lvItem.SubItems(1).Text)
'200:
strFilePath = mCommonCodes.fncClearEndSlash(strFSavePath) & "\" & strSelectedPrefixCode & "-" & strSelectedTicketID & "." & LCase(strExt)
'210:
ExportToFile2(lvItem, strExt, strFilePath)
'220:
Next
'230:
End If
'240:
End If
'250:
Exit Sub
' Reports export failures.
ErrHandler:
'260:
subGlobalErrorHandler(Err, Erl, "MyTickets.ExportToFile", "")
End Sub

''' <summary>
''' Applies the same checks as printing: a numeric Tag above zero, a non-empty prefix and a
''' configured list. It then loads the ticket and hands the format, fps, SaveFileDialog1 and the
''' path to cKB.ExportToFile only when loading succeeds.
''' </summary>
Private Sub ExportToFile2(ByVal selectedItem As System.Windows.Forms.ListViewItem, ByVal strExt As String, Optional ByVal strPath As String = "")
'10:
On Error GoTo ErrHandler
'20:
If Not selectedItem Is Nothing Then
'30:
Dim intSelectedItemTicketID As Int32 = 0
'40:
If IsNumeric(selectedItem.Tag) Then intSelectedItemTicketID = CInt(selectedItem.Tag)
'70:
Dim strSelectedTicketPrefixCode As String = mCommonCodes.GetPrefixCodeFromPrefixCodeIDString(selectedItem.SubItems(1).Text)
'80:
If strSelectedTicketPrefixCode <> "" And intSelectedItemTicketID > 0 Then
'90:
objSelectedConfigureList = objTeamSettings.objConfiguredListsMail.GetConfiguredListForPrefixCode(strSelectedTicketPrefixCode)
'100:
If Not objSelectedConfigureList Is Nothing Then
'110:
Dim objKB As New cKB
'120:
If objKB.FromSharePointKB(intSelectedItemTicketID, False) Then
'130:
objKB.ExportToFile(strExt, fps, Me.SaveFileDialog1, strPath)
'140:
End If
'150:
objKB = Nothing
'160:
End If
'170:
End If
'180:
End If
'190:
Exit Sub
' Reports failures for the per-item export.
ErrHandler:
'200:
subGlobalErrorHandler(Err, Erl, "MyTickets.ExportToFile2", "")
End Sub

''' <summary>
''' Exports the selection in XPS format.
''' </summary>
Private Sub ExportAsXPSDocumentToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles ExportAsXPSDocumentToolStripMenuItem.Click
ExportToFile("XPS")
End Sub

Private Sub ExportAsSingleArchivedWebpageMHTToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles ExportAsSingleArchivedWebpageMHTToolStripMenuItem.Click
ExportToFile("MHT")
End Sub

Private Sub ExportAsWordDocument972003DOCToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles ExportAsWordDocument972003DOCToolStripMenuItem.Click
ExportToFile("DOC")
End Sub

Private Sub ExportAsWordDocument20072010DOCXToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles ExportAsWordDocument20072010DOCXToolStripMenuItem.Click
ExportToFile("DOCX")
End Sub

Private Sub ExportAsRichTextRTFToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles ExportAsRichTextRTFToolStripMenuItem.Click
ExportToFile("RTF")
End Sub

Private Sub ExportAsOpenOfficeDocumentODTToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles ExportAsOpenOfficeDocumentODTToolStripMenuItem.Click
ExportToFile("ODT")
End Sub

''' <summary>
''' Each tick runs the deferred search that Search armed.
''' </summary>
Private Sub TimerSearch_Tick(sender As System.Object, e As System.EventArgs) Handles TimerSearch.Tick
TimeSearchAction()
End Sub

''' <summary>
''' The main part of the export button exports as PDF, while the drop-down items choose the other
''' formats.
''' </summary>
Private Sub cmdExport_ButtonClick(sender As System.Object, e As System.EventArgs) Handles cmdExport.ButtonClick
ExportToFile("PDF")
End Sub

Private Sub ExportAsExcel20072013XLSXToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles ExportAsExcel20072013XLSXToolStripMenuItem.Click
ExportToFile("XLSX")
End Sub

''' <summary>
''' Delegates changes of the time period choice to TimePeriodChange.
''' </summary>
Private Sub cboTimePeriod_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles cboTimePeriod.SelectedIndexChanged
TimePeriodChange()
End Sub

End Class
