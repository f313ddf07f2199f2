' Lists the messages of a folder chosen in a tree view in the lvEmails list view, 200 at a time.
' Selecting a tree node resets the status labels and progress bar. ListEmailsInLV then takes the
' node's root as a store file path, switches to that store's session from objRdoSessionCollection,
' and opens the folder from the node's Name and the store ID held in its Tag. ListEmailsFromFolder
' filters and sorts the folder's items into the shared objFilteredItems and shows the first page.
' ListEmailsFromFolderPage reads later pages from that same collection, so it can only run after a
' folder has been listed. TotalEmails, intTotalPages, strStoreID and blnCancelLoading are shared
' state across these calls.
Partial Public Class fMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Runs when a tree node is selected. For folder nodes it hides the list behind the folder info
    ''' panel while ListEmailsInLV reloads it, then shows the list again.
    ''' </summary>
    Private Sub tvAccounts_AfterSelect(sender As Object, e As TreeViewEventArgs) Handles tvAccounts.AfterSelect
10:         On Error GoTo ErrorHandler

20:         objSelectedNode.SelectedImageKey = objSelectedNode.ImageKey

30:         If e.Node.Parent Is Nothing Then
            ' Nodes without a parent are not listed, so for them only the image key reset above
            ' takes effect.
            Exit Sub
        End If

40:         lblLoading.Text = ""
50:         lblPercentage.Text = ""
60:         lblSearchInfo.Text = "Tip: Double-click an email to preview the content"

70:         pb.Value = 0
80:         pb.Visible = False
90:         lvEmails.Visible = False
100:        pFolderInfo.Visible = True

110:        lvEmails.Items.Clear()
120:        Call ListEmailsInLV(e.Node)

130:        pb.Visible = False
140:        lvEmails.Visible = True
150:        pFolderInfo.Visible = False
160:        Exit Sub
' Each statement carries a numeric label so that Erl() can pass the failing line to the shared
' error handler.
ErrorHandler:
170:        subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "FileOI.tvAccounts_AfterSelect")
    End Sub

    ''' <summary>
    ''' Returns with nothing listed in three cases: the node's own Name is an existing file (then
    ''' that store's session becomes current), no root is found, or the root's Name is not an
    ''' existing file. On the first successful load, the saved sort column gets a prefix opposite to
    ''' the saved order symbol, so a saved "&gt;" gives "&lt; ". On later loads the existing prefix
    ''' is swapped between "&gt; " and "&lt; ".
    ''' </summary>
    Private Sub ListEmailsInLV(objSelectedNode As TreeNode)
10:         On Error GoTo ErrorHandler
20:         lblActiveFolder.Text = "Active Folder:"
30:         blnCancelLoading = False

50:         Dim pStoreID As String = ""

60:         If My.Computer.FileSystem.FileExists(objSelectedNode.Name) = True Then
70:             pStoreID = objSelectedNode.Name
80:             objRdoSession = objRdoSessionCollection.Item(pStoreID)
90:             Exit Sub
100:
        End If

110:        lvEmails.Items.Clear()
120:        Dim objFolder = Nothing

130:        Dim root As TreeNode = Nothing

140:        root = FindRootNode(objSelectedNode)

150:        If root Is Nothing Then
            ' Without a root node there is no store to open the folder from.
            Exit Sub
        End If

160:        pStoreID = root.Name

170:        If My.Computer.FileSystem.FileExists(pStoreID) = False Then
            ' The root's Name serves below both as a file path and as the key into
            ' objRdoSessionCollection.
            Exit Sub
        End If

180:        objRdoSession = objRdoSessionCollection.Item(pStoreID)
190:        lvEmails.Tag = pStoreID
200:        Dim strPstPath As String = ""
210:        strPstPath = GetPstFolderPathFromTag(objSelectedNode.Tag)

220:        strStoreID = GetPstFolderStoreIDFromTag(objSelectedNode.Tag)
230:        On Error Resume Next
        ' Lookup errors are ignored. An unknown folder leaves objFolder as Nothing, which skips
        ' the sorting and listing block and leaves the list empty.
        objFolder = objRdoSession.GetFolderFromID(objSelectedNode.Name, strStoreID)
240:        Err.Clear()
250:        On Error GoTo ErrorHandler
260:        If Not objFolder Is Nothing Then
270:            If m_SortingColumn Is Nothing Then
280:                If Me.lvEmails.Columns.ContainsKey(objUISettings.SortingColumnName) Then
290:                    m_SortingColumn = Me.lvEmails.Columns(objUISettings.SortingColumnName)
300:                    If Not m_SortingColumn Is Nothing Then
310:                        Dim pSortChar As String = ""
320:                        If Trim(objUISettings.SortingColumnOrder) = ">" Then
330:                            pSortChar = "< "
340:
                    ElseIf Trim(objUISettings.SortingColumnOrder) = "<" Then
350:                            pSortChar = "> "
360:
                    End If
370:                        m_SortingColumn.Text = pSortChar & m_SortingColumn.Text
380:
                End If
390:
            End If
400:
        Else
410:                If m_SortingColumn.Text.StartsWith("> ") Then
420:                    m_SortingColumn.Text = Replace(m_SortingColumn.Text, "> ", "< ")
430:
            ElseIf m_SortingColumn.Text.StartsWith("< ") Then
440:                    m_SortingColumn.Text = Replace(m_SortingColumn.Text, "< ", "> ")
450:
            End If
460:
        End If
470:            tbPages.Text = ListEmailsFromFolder(objFolder)
480:            lblFolderStatus.Text = "Emails: " & TotalEmails

490:            lblSearchInfo.Text = "Tip: Double-click an email to preview the content"

500:            InitializeNavigationButtons()
510:            lblFolderName.Text = GetPstFolderPathFromTag(objSelectedNode.Tag) & " (" & TotalEmails & ")"
520:            lblActiveFolder.Text = "Active Folder: " & strPstPath
530:
    End If
540:        ReleaseCOM(objFolder, True)
        objFolder = Nothing

        ' The folder path is recorded even when the folder could not be opened.
        SelectedEmailFolderPath = GetPstFolderPathFromTag(objSelectedNode.Tag)

550:        Exit Sub
ErrorHandler:
560:        subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "FileOI.tvFolders_NodeMouseClick")
    End Sub

    ''' <summary>
    ''' Builds the shared objFilteredItems from the folder, restricted by the Sql filter when one is
    ''' set and sorted on ReceivedTime with the descending flag. It then shows the first page and
    ''' returns its range text, such as "1-200 of 450". After the rows are added, the current sort
    ''' column is reapplied through lvwBooks_ColumnClick.
    ''' </summary>
    Public Function ListEmailsFromFolder(SelectedRdoFolder As Object) As String
10:         On Error GoTo ErrorHandler

20:         lvEmails.Items.Clear()
30:         Dim pPageInfo As String = ""

40:         If Sql <> "" Then
50:             objFilteredItems = SelectedRdoFolder.Items.Restrict(Sql)
60:
        Else
70:             objFilteredItems = SelectedRdoFolder.Items
80:
        End If

90:         Call objFilteredItems.Sort("ReceivedTime", True)

100:        intCurrentPage = 1
110:        intTotalPages = 0

120:        If objFilteredItems Is Nothing Then
            ' intCurrentPage and intTotalPages were already reset to 1 and 0, so leaving here
            ' keeps paging in that state and returns no range text.
            Exit Function
        Else
130:            TotalEmails = objFilteredItems.Count
140:            If TotalEmails > 0 Then
150:                lblSearchInfo.Text = CStr(TotalEmails) & " found"
160:
            Else
170:                lblSearchInfo.Text = "No match found!"
180:
            End If
        End If

190:        If TotalEmails = 0 Then
            ' With no items the page count stays 0, the list stays empty and the label already
            ' reads "No match found!".
            Exit Function
        End If

200:        Dim intTotalPageItems As Integer = 0
210:        'Deal with paging

220:        Dim pTotalPages As Decimal = TotalEmails / 200
230:        intTotalPages = Math.Ceiling(pTotalPages)

240:        If intTotalPages = 1 Then
250:            intTotalPageItems = TotalEmails
260:
        Else
270:            intTotalPageItems = 200
280:
        End If
290:
300:
310:        Dim pStartCurrentIndexOrder = 1
320:        Dim pEndCurrentIndexOrder = intTotalPageItems
        ' The page count rounds up. With 450 items, 450 / 200 = 2.25 gives 3 pages and a first
        ' page of 1-200. With 150 items there is 1 page, shown as 1-150.
        Dim p1, p2 As Integer

330:        p1 = pStartCurrentIndexOrder
340:        p2 = pEndCurrentIndexOrder

350:        pStartCurrentIndexOrder = TotalEmails - intTotalPageItems + 1
360:        pEndCurrentIndexOrder = TotalEmails
370:        tbPages.Text = p1 & "-" & p2 & " of " & TotalEmails


380:        Dim objListViewItems As New List(Of ListViewItem)
390:        Dim objLvItem As ListViewItem = Nothing
400:
410:        Dim intCounter As Integer = 0
420:        Dim strMessageClass As String = ""
430:        Dim strSender As String = ""
440:        Dim strCC As String = ""
450:        Dim strReceivedTime As String = ""
460:        Dim strSenderName As String = ""
470:        Dim strSubject As String = ""
480:        Dim strSize As String = ""
490:        Dim strAttachmentInfo As String = ""
500:        Dim intAttachmentCount As Integer = 0
510:        Dim strIcon As String = ""
        ' Declared as Object so that MessageClass, To, Cc, Size and EntryID are resolved late at
        ' run time. Each row's Name holds the item's EntryID and its Tag holds the folder's
        ' StoreID.
        Dim itm As Object

        ' Items are read by 1-based position in the order set by the ReceivedTime sort.
        For intItemIndex As Integer = p1 To p2
530:            itm = objFilteredItems.Item(intItemIndex)
540:            If blnCancelLoading = True Then
                ' Setting blnCancelLoading stops the loop early, but the rows gathered so far are
                ' still added to the list.
                Exit For
            End If

550:            intCounter += 1
560:            strMessageClass = itm.MessageClass
570:            intAttachmentCount = GetAttachmentsCount(itm)
580:            If intAttachmentCount = 0 Then
590:                strIcon = getIconForItemMessageClass(UCase(strMessageClass))
600:
            Else
610:                strIcon = getIconATTForItemMessageClass(UCase(strMessageClass))
620:
            End If

630:            strSender = itm.To
640:            strCC = itm.Cc
650:            If strSender = "" Then
                ' Empty fields are replaced by a single space so that every column of the row gets
                ' a non-empty cell.
                strSender = " "
            End If
660:            If strCC = "" Then
                strCC = " "
            End If

670:            strSubject = GetSubject(itm.Subject)
680:            If strSubject = "" Then
                strSubject = " "
            End If
690:            strSenderName = itm.SenderName
700:            If strSenderName = "" Then
                strSenderName = " "
            End If
710:            strReceivedTime = itm.ReceivedTime
720:            If strReceivedTime = "" Then
                strReceivedTime = " "
            End If
730:            strSize = GetSizeReadable(itm.Size)
740:            If strSize = "" Then
                strSize = " "
            End If
750:            strAttachmentInfo = GetAttachmentsInfoListView(intAttachmentCount)
760:            If strAttachmentInfo = "" Then
                ' The column order in the row array must match the list view's column order:
                ' subject, attachments, sender name, To, Cc, received time, size, message class.
                strAttachmentInfo = " "
            End If
770:            objLvItem = New ListViewItem(New String() {strSubject, strAttachmentInfo, strSenderName, strSender, strCC, strReceivedTime, strSize, strMessageClass})
780:            objLvItem.Name = itm.EntryID
790:            objLvItem.ImageKey = strIcon
800:            objLvItem.Checked = lblFolderName.Checked
810:            objLvItem.Tag = SelectedRdoFolder.StoreID
820:            objListViewItems.Add(objLvItem)

830:            ReleaseCOM(itm, True)
840:            itm = Nothing
850:
        Next

1180:       If objListViewItems.Count > 0 Then
1190:           Me.lvEmails.Items.AddRange(objListViewItems.ToArray)
1200:
        End If

1210:       objListViewItems.Clear()
1220:       objListViewItems = Nothing

1260:       If Not m_SortingColumn Is Nothing Then
1270:           lvwBooks_ColumnClick(lvEmails, m_SortingColumn, m_SortingColumn.Index)
1280:
        End If

920:        Dim pStatusinfo As String = p1 & "-" & p2 & " of " & TotalEmails
930:        ListEmailsFromFolder = pStatusinfo
        Exit Function
ErrorHandler:
950:        subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "cImapConnector.ListEmailsFromFolder")
    End Function

    ''' <summary>
    ''' Shows page intPage of the collection built by ListEmailsFromFolder, and only the last page
    ''' can hold fewer than 200 items. For 450 items, page 3 holds 450 - 200 * 2 = 50 items at
    ''' positions 401 to 450 and returns "401-450 of 450".
    ''' </summary>
    Public Function ListEmailsFromFolderPage(intPage As Integer) As String
10:         On Error GoTo ErrorHandler
30:
40:         lvEmails.Items.Clear()
50:         Dim intTotalPageItems As Integer = 0
60:         If intTotalPages = 1 Then
70:             intTotalPageItems = TotalEmails
80:
        Else
            ' In a folder with several pages, the last page takes the remainder and every other
            ' page takes a full 200.
            If intPage = intTotalPages Then
90:                 intTotalPageItems = TotalEmails - (200 * (intPage - 1))
100:
            Else
110:                intTotalPageItems = 200
120:
            End If
        End If

130:        'Deal with paging
140:
150:
160:        Dim pPageOffset = (intPage - 1) * 200
170:        Dim pEndCurrentIndex = pPageOffset + intTotalPageItems
180:        Dim pStartCurrentIndexOrder = (intPage - 1) * 200 + 1
190:        Dim pEndCurrentIndexOrder = pStartCurrentIndexOrder + intTotalPageItems - 1
200:        Dim pStartCurrentIndex = TotalEmails - pPageOffset
210:        Dim pReverseStartIndex = TotalEmails - pEndCurrentIndex + 1

220:        Dim objListViewItems As New List(Of ListViewItem)
230:        Dim objLvItem As ListViewItem = Nothing
250:        Dim intLoadedCount As Integer = 0
260:        Dim strSizeReadable As String = ""
410:        Dim intCounter As Integer = 0
420:        Dim strMessageClass As String = ""
430:        Dim strSender As String = ""
440:        Dim strCC As String = ""
450:        Dim strReceivedTime As String = ""
460:        Dim strSenderName As String = ""
470:        Dim strAttachmentInfo As String = ""
480:        Dim strSubject As String = ""
490:        Dim strSize As String = ""
500:        Dim intAttachmentCount As Integer = 0
510:        Dim strIcon As String = ""
        ' Here each row's Tag comes from strStoreID, which ListEmailsInLV read from the selected
        ' node's Tag, whereas the first page uses the folder's own StoreID.
        Dim itm As Object

        ' The loop runs over the page's 1-based positions, so page 2 of 450 items covers positions
        ' 201 to 400.
        For intItemIndex As Integer = pStartCurrentIndexOrder To pEndCurrentIndexOrder
530:            itm = objFilteredItems.Item(intItemIndex)
540:            If blnCancelLoading = True Then
                ' A cancel request ends the page early, and only the rows read before it are
                ' shown.
                Exit For
            End If

550:            intCounter += 1
560:            strMessageClass = itm.MessageClass
570:            intAttachmentCount = GetAttachmentsCount(itm)
580:            If intAttachmentCount = 0 Then
590:                strIcon = getIconForItemMessageClass(UCase(strMessageClass))
600:
            Else
610:                strIcon = getIconATTForItemMessageClass(UCase(strMessageClass))
620:
            End If

630:            strSender = itm.To
640:            strCC = itm.Cc
650:            If strSender = "" Then
                ' As on the first page, empty values become a space so that each cell has content.
                strSender = " "
            End If
660:            If strCC = "" Then
                strCC = " "
            End If
670:            strSubject = GetSubject(itm.Subject)
680:            If strSubject = "" Then
                strSubject = " "
            End If
690:            strSenderName = itm.SenderName
700:            If strSenderName = "" Then
                strSenderName = " "
            End If
710:            strReceivedTime = itm.ReceivedTime
720:            If strReceivedTime = "" Then
                strReceivedTime = " "
            End If
730:            strSize = GetSizeReadable(itm.Size)
740:            If strSize = "" Then
                strSize = " "
            End If
750:            strAttachmentInfo = GetAttachmentsInfoListView(intAttachmentCount)
760:            If strAttachmentInfo = "" Then
                strAttachmentInfo = " "
            End If
770:            objLvItem = New ListViewItem(New String() {strSubject, strAttachmentInfo, strSenderName, strSender, strCC, strReceivedTime, strSize, strMessageClass})
780:            objLvItem.Name = itm.EntryID
790:            objLvItem.ImageKey = strIcon
800:            objLvItem.Checked = lblFolderName.Checked
810:            objLvItem.Tag = strStoreID
820:            objListViewItems.Add(objLvItem)

830:            ReleaseCOM(itm, True)
840:            itm = Nothing
940:
        Next

950:        If objListViewItems.Count > 0 Then
960:            Me.lvEmails.Items.AddRange(objListViewItems.ToArray)
1010:
        End If

1020:       objListViewItems.Clear()
1030:       objListViewItems = Nothing

1080:       Dim pStatusInfo As String = pStartCurrentIndexOrder & "-" & pEndCurrentIndexOrder & " of " & TotalEmails

1090:       ListEmailsFromFolderPage = pStatusInfo
        Exit Function
ErrorHandler:
1110:       subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "cImapConnector.ListEmailsFromFolderPage")
    End Function


    ''' <summary>
    ''' Converts the subject with CStr, trims it, and substitutes "[No Subject]" when nothing is
    ''' left. The caller then only needs to fill the cell when this returns empty after an error.
    ''' </summary>
    Private Function GetSubject(strSubject) As String
10:         On Error GoTo ErrorHandler

20:         Dim pSubject As String = Trim(CStr(strSubject))

30:         If pSubject = "" Then
40:             pSubject = "[No Subject]"
50:
        End If

60:         GetSubject = pSubject
        Exit Function

ErrorHandler:
80:         subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "FileOI.GetSubject")
    End Function

    ''' <summary>
    ''' Maps a message class to an image key by substring match. Callers upper-case the class first
    ''' so that it matches these upper-case patterns. Checks run in this order: notes, appointment
    ''' or meeting items, tasks, contacts, activities, chat messages. Anything else falls back to
    ''' "mail". Because InStr matches anywhere in the text, "IPM.NOTE.SMIME" also gets "mail".
    ''' </summary>
    Private Function getIconForItemMessageClass(strMessageClass As String) As String
10:         On Error GoTo ErrorHandler

20:         Dim pIcon As String = ""

30:         If InStr(strMessageClass, "IPM.NOTE") > 0 Then
40:             pIcon = "mail"
50:
        Else
            ' Appointment and meeting classes share one icon.
            If (InStr(strMessageClass, "IPM.APPOINTMENT") > 0) Or (InStr(strMessageClass, "IPM.MEETING") > 0) Then
60:                 pIcon = "appointment"
70:
            Else
                If InStr(strMessageClass, "IPM.TASK") > 0 Then
80:                     pIcon = "task"
90:
                Else
                    If InStr(strMessageClass, "IPM.CONTACT") > 0 Then
100:                        pIcon = "contact"
110:
                    Else
                        If InStr(strMessageClass, "IPM.ACTIVITY") > 0 Then
120:                            pIcon = "journal"
130:
                        Else
                            ' This is the last specific check, so a class that also contains an
                            ' earlier pattern takes the earlier icon.
                            If InStr(strMessageClass, "IPM.SKYPETEAMS.MESSAGE") > 0 Then
140:                                pIcon = "chat"
150:
                            Else
160:                                pIcon = "mail"
170:
                            End If
                        End If
                    End If
                End If
            End If
        End If

180:        getIconForItemMessageClass = pIcon
        ' Every path through the checks assigns an icon, so the result is empty only when an error
        ' reaches the handler.
        Exit Function

ErrorHandler:
200:        subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "FileOI.getIconForItemMessageClass")
    End Function

End Class
