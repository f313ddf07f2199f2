' Manages the basket, the list of files and emails queued for PDF output. Items reach it by drag
' and drop from the file system, by drag from the email list, or through a file dialog, and they
' can be reordered, removed or cleared. Each item's Name holds its full path or message Uid, and
' this key drives duplicate checks, removal and the key restore after a move. The handlers share
' one layout rule: when the basket has no items, row 1 of tlpBasket shows pBasketInfo, otherwise
' it shows lvBasket. The buttons are enabled by item count, and both labels are rewritten with the
' count. Double-clicking an email opens a preview, and the save button hands the basket to
' subBasketToPdf.
Imports GemBox.Email
Imports System.IO
Imports GemBox.Document
Imports System.Net.Mail
Imports System.Drawing.Printing
Imports System.Collections.Generic
Imports GemBox.Document.Tables
Imports System.ComponentModel
Imports GemBox.Email.Imap
Imports GemBox.Spreadsheet


Partial Public Class fMain
    Inherits System.Windows.Forms.Form

#Region "Multiselect fix for docx #350"

#End Region

#Region "Form Dragdrop"

    ''' <summary>
    ''' Handles drops on the basket list or on the placeholder label. A hit test finds the item
    ''' under the cursor, and new items are inserted before it. File paths in the drag data take
    ''' precedence. Without them, the data must be a SelectedListViewItemCollection, whose items are
    ''' cloned in. Only when blnFromInbox is set are items whose Name is already in the basket
    ''' skipped. Otherwise every dragged item is added again. Each clone gets lvEmails.Tag appended
    ''' as an extra subitem.
    ''' </summary>
    Private Sub ListView1_DragDrop(sender As Object, e As DragEventArgs) Handles lvBasket.DragDrop, lblBasketInfo.DragDrop

        ' Any runtime error jumps to L0, so a failure partway leaves earlier items added but the
        ' layout, buttons and labels not refreshed.
        On Error GoTo L0
10:         Dim lv As ListView = Nothing
20:         Dim info As ListViewHitTestInfo = Nothing

30:         If Not TypeOf sender Is Label Then
40:             lv = CType(sender, ListView)
50:             Dim clientPoint As Point = lv.PointToClient(Cursor.Position)
60:             info = lv.HitTest(clientPoint)
70:             hitItem = Nothing
80:             If info IsNot Nothing Then
90:                 hitItem = info.Item
100:            End If
110:        Else
120:            lv = lvBasket
            ' The label is only shown while the basket is empty, so there is no item to insert
            ' before and everything is appended.
            hitItem = Nothing
130:        End If

140:        Dim addedFilesFromExternalPath = False
        ' GetData for FileDrop returns Nothing when the drag carries list items instead of paths,
        ' which sends control to the item branch below.
        Dim strFiles As String()
150:        strFiles = Nothing
160:        strFiles = e.Data.GetData(DataFormats.FileDrop)

170:        If strFiles IsNot Nothing Then
180:            If strFiles.Count > 0 Then
                '// True if its file
190:                If strFiles.Count > 0 Then
200:                    addedFilesFromExternalPath = True
210:                    LoadDraggedFilesToListView(strFiles, hitItem)
220:                End If
230:            End If
240:        End If

250:        If Not addedFilesFromExternalPath Then
270:            Dim lv2 As ListView.SelectedListViewItemCollection = CType(e.Data.GetData(GetType(ListView.SelectedListViewItemCollection)), ListView.SelectedListViewItemCollection)
280:            lvBasket.ListViewItemSorter = Nothing
290:            Dim lvi As ListViewItem = Nothing
300:            Dim strUniqueKeyOfItem As String

310:            If blnFromInbox Then
320:                If hitItem Is Nothing Then
330:                    For Each itm As ListViewItem In lv2
340:                        If Not lv.Items.ContainsKey(itm.Name) Then
350:                            lvi = lv.Items.Add(itm.Clone)
360:                            lvi.Name = itm.Name
370:                            If lvi IsNot Nothing Then
380:                                lvi.SubItems.Add(lvEmails.Tag)
390:                            End If
400:                        End If
410:                    Next
420:                Else
430:                    For Each itm As ListViewItem In lv2
440:                        strUniqueKeyOfItem = itm.Name

450:                        If Not lv.Items.ContainsKey(itm.Name) Then
460:                            lvi = lv.Items.Insert(info.Item.Index, itm.Clone)
470:                            lvi.Name = strUniqueKeyOfItem
480:                            lvi.Tag = itm.Tag
490:                            If lvi IsNot Nothing Then
500:                                lvi.SubItems.Add(lvEmails.Tag)
510:                            End If
520:                        End If
530:                    Next
540:                End If
550:            Else
560:                If hitItem Is Nothing Then
570:                    For Each itm As ListViewItem In lv2
580:                        lvi = lv.Items.Add(itm.Clone)
590:                        lvi.Name = itm.Name
600:                        If lvi IsNot Nothing Then
610:                            lvi.SubItems.Add(lvEmails.Tag)
620:                        End If
630:                    Next
640:                Else
650:                    For Each itm As ListViewItem In lv2
660:                        strUniqueKeyOfItem = itm.Name
670:                        lvi = lv.Items.Insert(info.Item.Index, itm.Clone)
680:                        lvi.Name = strUniqueKeyOfItem
690:                        If lvi IsNot Nothing Then
700:                            lvi.SubItems.Add(lvEmails.Tag)
710:                        End If
720:                    Next
730:                End If
740:            End If
1010:       End If

750:        If lvBasket.Items.Count = 0 Then
760:            DisableBasketControls()
770:        Else
            ' EnableBasketControls turns on Up and Down too, so with one item they are switched
            ' off again after it. Reversing these calls would leave them enabled with nothing to
            ' swap.
            If lvBasket.Items.Count = 1 Then
780:                EnableBasketControls()
790:                cbUp.Enabled = False
800:                cbDown.Enabled = False
810:            Else
820:                EnableBasketControls()
830:            End If
        End If

840:        If lvBasket.Items.Count > 0 Then
850:            If tlpBasket.Controls.Contains(pBasketInfo) Then
860:                tlpBasket.Controls.Remove(pBasketInfo)
870:                tlpBasket.Controls.Add(lvBasket, 0, 1)
880:                lvBasket.Dock = DockStyle.Fill
890:                pBasketInfo.Visible = False
                ' The Contains check makes the swap run only on the first item. After that, row 1
                ' of tlpBasket already holds lvBasket and the block is skipped.
                lvBasket.Visible = True
910:            End If
920:        Else
930:            If tlpBasket.Controls.Contains(lvBasket) Then
940:                tlpBasket.Controls.Remove(lvBasket)
950:                tlpBasket.Controls.Add(pBasketInfo, 0, 1)
960:                pBasketInfo.Dock = DockStyle.Fill
970:                pBasketInfo.Visible = True
980:                lvBasket.Visible = False
990:            End If
1000:       End If

1020:       lblBasketStatus.Text = "Basket: " & lvBasket.Items.Count & " items"
1030:       lblBasket.Text = "Basket (" & lvBasket.Items.Count & ")"

1040:       Exit Sub

' Passes the error text, number, the numeric label of the failing statement from Erl, and the
' method name to the global handler. The sub then ends without updating the basket display.
L0:
1050:       mErrorHandling.subGlobalErrorHandler(Err.Description, Err.Number, Erl, "fMain.ListView1_DragDrop")

    End Sub

    ''' <summary>
    ''' Expands each dropped path. A folder contributes only the files directly inside it, because
    ''' GetFiles without options does not recurse. A plain file is passed through as is. The same
    ''' hitItem is passed on every call, so all files are inserted before the drop target.
    ''' </summary>
    Private Sub LoadDraggedFilesToListView(files As String(), hitItem As ListViewItem)

10:         On Error GoTo L0

30:         Dim di As System.IO.DirectoryInfo = Nothing
40:         Dim fSelected As cFileInfo = Nothing

50:         For Each str As String In files

60:             If My.Computer.FileSystem.DirectoryExists(str) Then
                '//Its directory
70:                 di = My.Computer.FileSystem.GetDirectoryInfo(str)
80:                 If di IsNot Nothing Then
90:                     For Each fd As FileInfo In di.GetFiles
100:                        AddFileToListView(fd.FullName, hitItem)
110:                    Next
120:                End If
130:                di = Nothing
140:            Else
                '///Its file
150:                AddFileToListView(str, hitItem)
160:            End If

170:        Next

190:        Exit Sub

' An error on one path stops the loop, so the remaining dropped paths are not added.
L0:
200:        mErrorHandling.subGlobalErrorHandler(Err.Description, Err.Number, Erl, "fMain.LoadDraggedFilesToListView")

    End Sub

    ''' <summary>
    ''' Adds one file to the basket if its extension is supported and its full path is not already
    ''' an item key. It first ensures il16 holds a small shell icon for the extension, falling back
    ''' to a blank image when adding the shell icon raises an error. The item keeps the full path as
    ''' key and Tag. The subitems are folder, an empty column, last write time and formatted size,
    ''' which must stay in the order of the basket's columns.
    ''' </summary>
    Private Sub AddFileToListView(strFile As String, hitItem As ListViewItem)

10:         On Error GoTo L0
20:         Dim lvi As ListViewItem = Nothing
40:         Dim strKeyAndImage As String = ""
50:         Dim strKey As String = ""
60:         Dim fInfo As System.IO.FileInfo = Nothing

70:         If IsFileExtensionSupported(strFile) Then

80:             If Not lvBasket.Items.ContainsKey(strFile) Then

90:                 strKeyAndImage = GetExtensionNameFromFileName(strFile)
100:                strKey = GetExtensionNameWithoutDotFromFileName(strFile)

110:                If Not il16.Images.ContainsKey(strKeyAndImage) Then

120:                    Dim MyIcon = FileAssociatedIcon.GetIconForExtension(strKeyAndImage, ShellIconSize.SmallIcon)

130:                    On Error Resume Next

140:                    il16.Images.Add(strKey, MyIcon)  ' add to imagelist for listview display
150:                    If Err.Number <> 0 Then
160:                        il16.Images.Add(strKey, My.Resources.Resource1.blank)
170:                    End If

180:                    Err.Clear()

190:                End If

200:                On Error GoTo L0
                ' hitItem.Index is read anew on each call, so files keep their drop order. For
                ' example, dropping x then y on B in [A,B] inserts x at 1 to give [A,x,B], then y
                ' at B's new index 2 to give [A,x,y,B].
                If hitItem Is Nothing Then
210:                    lvi = lvBasket.Items.Add(strFile, fncGetFileName(strFile), strKey)
                Else
211:                    lvi = lvBasket.Items.Insert(hitItem.Index, strFile, fncGetFileName(strFile), strKey)
                End If

220:                lvi.Tag = strFile
230:                fInfo = My.Computer.FileSystem.GetFileInfo(strFile)
250:                lvi.SubItems.Add(fncGetFolderPath(strFile))
260:                lvi.SubItems.Add("")
270:                lvi.SubItems.Add(fInfo.LastWriteTime)
280:                lvi.SubItems.Add(GetFileSizeFromBytes(fInfo.Length))

290:            End If

300:        End If

310:        Exit Sub

' Reports through the global handler. A file whose item was added but whose FileInfo read failed
' stays in the list with only some subitems filled.
L0:
320:        mErrorHandling.subGlobalErrorHandler(Err.Description, Err.Number, Erl, "fMain.AddFileToListView")

    End Sub

#End Region

#Region "lvEmails"

    ''' <summary>
    ''' Acts only when exactly one email is selected. It inverts that item's Checked state, then
    ''' opens a non-modal preview. The item Name serves as the message Uid, and lvEmails.Tag as the
    ''' account, along with the currently selected folder path.
    ''' </summary>
    Private Sub lvEmails_DoubleClick(sender As Object, e As EventArgs) Handles lvEmails.DoubleClick

10:         On Error GoTo L0

20:         If lvEmails.SelectedItems Is Nothing Then Exit Sub
30:         If lvEmails.SelectedItems.Count = 0 Then Exit Sub
40:         If lvEmails.SelectedItems.Count > 1 Then Exit Sub

50:         Dim lvItem As ListViewItem = Nothing
60:         lvItem = lvEmails.SelectedItems(0)

70:         If lvItem IsNot Nothing Then
80:             lvItem.Checked = Not lvItem.Checked

90:             Dim frmPreview As New frmPreviewEmail()
100:            frmPreview.Uid = lvItem.Name
110:            frmPreview.ImapAccount = lvEmails.Tag
120:            frmPreview.EmailFolderPath = SelectedEmailFolderPath
130:            frmPreview.Show()
140:        End If

150:        lvItem = Nothing
160:        Exit Sub

' Reports through the global handler. The preview is not opened if its setup failed.
L0:
170:        mErrorHandling.subGlobalErrorHandler(Err.Description, Err.Number, Erl, "fMain.lvEmails_DoubleClick")

    End Sub

#End Region

#Region "Basket Drag Buttons"

    ''' <summary>
    ''' Empties the basket, disables every basket button, and puts the placeholder panel back into
    ''' row 1 of the layout. The labels then read a count of 0.
    ''' </summary>
    Private Sub cbReset_Click(sender As Object, e As EventArgs) Handles cbReset.Click

10:         On Error GoTo L0

20:         lvBasket.Items.Clear()
30:         DisableBasketControls()
40:         DisableBasketControls()

        ' This is the same placeholder swap the other handlers perform when the count reaches
        ' zero. The Contains check keeps it from running twice.
        If tlpBasket.Controls.Contains(lvBasket) Then
50:             tlpBasket.Controls.Remove(lvBasket)
60:             tlpBasket.Controls.Add(pBasketInfo, 0, 1)
70:             pBasketInfo.Dock = DockStyle.Fill
80:             pBasketInfo.Visible = True
90:             lvBasket.Visible = False
        End If

100:        lblBasketStatus.Text = "Basket: " & lvBasket.Items.Count & " items"

110:        lblBasket.Text = "Basket (" & lvBasket.Items.Count & ")"

120:        Exit Sub

' Reports through the global handler.
L0:
130:        mErrorHandling.subGlobalErrorHandler(Err.Description, Err.Number, Erl, "fMain.cbReset_Click")

    End Sub

    ''' <summary>
    ''' Moves the single selected item one place down by overwriting the two slots with clones. For
    ''' example, selecting B in [A,B,C] puts a clone of B at index 2 and a clone of C at index 1,
    ''' giving [A,C,B], and selection follows B to index 2. Nothing happens with no selection, with
    ''' more than one selection, or when the last item is selected.
    ''' </summary>
    Private Sub cbDown_Click(sender As Object, e As EventArgs) Handles cbDown.Click

10:         On Error GoTo L0

20:         If Not lvBasket.SelectedIndices.Count = 0 Then
40:             If Not lvBasket.SelectedIndices.Count > 1 Then
                ' Get index of selected item
70:                 Dim theIdx As Integer = lvBasket.SelectedIndices(0)

80:                 If Not theIdx = lvBasket.Items.Count - 1 Then
                    ' Copy successive item
140:                    Dim theSuccessiveItem As ListViewItem = lvBasket.Items(theIdx + 1)

                    ' Replace successive item with item
                    '   with fix for #245 (using .Name instead of .key because of vb.net upgrade)

150:                    Dim theSuccessiveItemKey As String = theSuccessiveItem.Name
160:                    Dim theItemKey As String = lvBasket.Items(theIdx).Name
170:                    lvBasket.Items.Item(theIdx + 1) = lvBasket.Items(theIdx).Clone()

                    ' Replace item with successive item
180:                    lvBasket.Items.Item(theIdx) = theSuccessiveItem.Clone()

                    ' assign keys to changed items (#245)
190:                    lvBasket.Items(theIdx + 1).Name = theItemKey
200:                    lvBasket.Items(theIdx).Name = theSuccessiveItemKey

210:                    lvBasket.Items(theIdx + 1).Focused = True
220:                    lvBasket.Items(theIdx + 1).Selected = True
230:                    lvBasket.Select()
                End If
            End If
        End If

240:        Exit Sub

' Reports through the global handler.
L0:
250:        mErrorHandling.subGlobalErrorHandler(Err.Description, Err.Number, Erl, "fMain.cbDown_Click")

    End Sub

    ''' <summary>
    ''' Mirrors cbDown_Click in the other direction, swapping the selected item with the one above.
    ''' For example, selecting C in [A,B,C] gives [A,C,B] and selects index 1. The Names are
    ''' captured first and reassigned afterward so that each item keeps its key. The top item, no
    ''' selection, and multiple selections are left alone.
    ''' </summary>
    Private Sub cbUp_Click(sender As Object, e As EventArgs) Handles cbUp.Click

10:         On Error GoTo L0

20:         If Not lvBasket.SelectedIndices.Count = 0 Then
40:             If Not lvBasket.SelectedIndices.Count > 1 Then
70:                 Dim theIdx As Integer = lvBasket.SelectedIndices(0)

80:                 If Not theIdx = 0 Then
140:                    Dim theSuccessiveItem As ListViewItem = lvBasket.Items(theIdx - 1)
150:                    Dim theSuccessiveItemKey As String = theSuccessiveItem.Name
160:                    Dim theItemKey As String = lvBasket.Items(theIdx).Name
170:                    lvBasket.Items.Item(theIdx - 1) = lvBasket.Items(theIdx).Clone()
180:                    lvBasket.Items.Item(theIdx) = theSuccessiveItem.Clone()
190:                    lvBasket.Items(theIdx - 1).Name = theItemKey
200:                    lvBasket.Items(theIdx).Name = theSuccessiveItemKey
210:                    lvBasket.Items(theIdx - 1).Focused = True
220:                    lvBasket.Items(theIdx - 1).Selected = True
230:                    lvBasket.Select()
                End If
            End If
        End If

250:        Exit Sub

' Reports through the global handler.
L0:
260:        mErrorHandling.subGlobalErrorHandler(Err.Description, Err.Number, Erl, "fMain.cbUp_Click")

    End Sub

    ''' <summary>
    ''' Used when the basket becomes empty, so that no action can run on zero items.
    ''' </summary>
    Private Sub DisableBasketControls()
        cbUp.Enabled = False
        cbDown.Enabled = False
        cbRemove.Enabled = False
        cbReset.Enabled = False
        cmdSaveAsPdfBasket.Enabled = False
    End Sub

    ''' <summary>
    ''' Callers that leave exactly one item turn Up and Down off again after this.
    ''' </summary>
    Private Sub EnableBasketControls()
        cbUp.Enabled = True
        cbDown.Enabled = True
        cbRemove.Enabled = True
        cbReset.Enabled = True
        cmdSaveAsPdfBasket.Enabled = True
    End Sub

    ''' <summary>
    ''' Lets the user pick several files and adds those that pass IsSupportedSourceFileFormat and
    ''' are not already basket keys. The new items are built off-list and added in one AddRange at
    ''' the end, so they are always appended after existing items. The placeholder swap and button
    ''' enabling run only when at least one file was accepted. If the dialog is cancelled, only the
    ''' labels are rewritten.
    ''' </summary>
    Private Sub cbAdd_Click(sender As Object, e As EventArgs) Handles cbAdd.Click

10:         On Error GoTo L0

        ' Holds each chosen path, which also becomes the item's Name so that later adds, drops and
        ' removals recognise it.
        Dim strFile As String
30:         Dim lvi As ListViewItem = Nothing

60:         Dim files As New List(Of ListViewItem)
70:         Dim strKeyAndImage As String = ""
80:         Dim strKey As String = ""
90:         OFD.Filter = "Supported Files|*.docx;*.docm;*.xml;*.doc;*.htm;*.html;*.mht;*.mhtml;*.dotx;*.dotm;*.dot;*.rtf;*.txt;*.odt;*.wpd;*.wps;*.pdf;*.log;*.vb;*.c;*.h;*.config;*.ini;*.css;*.xl;*.xlsx;*.xlsm;*.xlsb;*.xlam;*.xltx;*.xltm;*.xls;*.xlt;*.xla;*.xlm;*.xlw;*.odc;*.uxdc;*.ods;*.csv;*.prn;*.pptx;*.ppt;*.pptm;*.ppsx;*.pps;*.ppsm;*.potx;*.pot;*.potm;*.odp;*.bmp;*.cut;*.dds;*.ico;*.gif;*.jpg;*.jpeg;*.lbm;*.pcd;*.pcx;*.pic;*.png;*.psd;*.sgi;*.tga;*.tif;*.tiff;*.zip;*.eml;*.msg;*.j2k;*.jp2;*.jb2;*.jbig2;*.wmf;*.exr;*.hdr;*.iff;*.jng;*.ppm;*.pgm;*.pbm;*.pfm;*.ras;*.wbmp;*.xbm;*.xpm;*.mng;*.koa;*.raw;*.nef;*.nrw;*.cr2;*.crw;*.pef;*.arw;*.srw;*.sr2;*.orf;*.mrw;*.mdc;*.dcr;*.kdc;*.mos;*.erf;*.raf;*.3fr;*.dng;*.mef;*.rw2;*.x3f;*.srf;*.ari;*.bay;*.cri;*.cap;*.iiq;*.eip;*.dcs;*.drf;*.k25;*.fff;*.ptx;*.pxn;*.r3d;*.rwl;*.rwz;*.cs1;*.cxi;*.j6i"

100:        OFD.FilterIndex = 3
110:        OFD.Multiselect = True

120:        If OFD.ShowDialog() = Windows.Forms.DialogResult.OK Then

130:            For Each strFile In OFD.FileNames

140:                If IsSupportedSourceFileFormat(strFile) Then

150:                    If Not lvBasket.Items.ContainsKey(strFile) Then

160:                        strKeyAndImage = GetExtensionNameFromFileName(strFile)
170:                        strKey = GetExtensionNameWithoutDotFromFileName(strFile)

180:                        If Not il16.Images.ContainsKey(strKeyAndImage) Then

190:                            On Error Resume Next

200:                            Dim MyIcon = FileAssociatedIcon.GetIconForExtension(strKeyAndImage, ShellIconSize.SmallIcon)

210:                            il16.Images.Add(strKey, MyIcon)  ' add to imagelist for listview display
220:                            If Err.Number <> 0 Then
230:                                il16.Images.Add(strKey, My.Resources.Resource1.blank)
240:                            End If

250:                            Err.Clear()

260:                        End If

270:                        On Error GoTo L0

280:                        Dim fInfo = My.Computer.FileSystem.GetFileInfo(strFile)
290:                        lvi = New ListViewItem(fncGetFileName(strFile), strKey)
300:                        lvi.Name = strFile
310:                        fInfo = My.Computer.FileSystem.GetFileInfo(strFile)
320:                        lvi.SubItems.Add(fncGetFolderPath(strFile))
330:                        lvi.SubItems.Add("")
340:                        lvi.SubItems.Add(fInfo.LastWriteTime)
350:                        lvi.SubItems.Add(GetFileSizeFromBytes(fInfo.Length))
360:                        files.Add(lvi)
370:                    End If

380:                End If
390:            Next

            '///add items at once
400:            If files.Count > 0 Then
410:                EnableBasketControls()
420:                lvBasket.Items.AddRange(files.ToArray)
430:                If tlpBasket.Controls.Contains(pBasketInfo) Then
440:                    tlpBasket.Controls.Remove(pBasketInfo)
450:                    tlpBasket.Controls.Add(lvBasket, 0, 1)
460:                    lvBasket.Dock = DockStyle.Fill
470:                    pBasketInfo.Visible = False
480:                    lvBasket.Visible = True
490:                End If
500:            End If

510:            files.Clear()
520:            files = Nothing

530:            If lvBasket.Items.Count = 1 Then
540:                cbUp.Enabled = False
550:                cbDown.Enabled = False
560:            End If

570:        End If

580:        lblBasketStatus.Text = "Basket: " & lvBasket.Items.Count & " items"
590:        lblBasket.Text = "Basket (" & lvBasket.Items.Count & ")"
600:        Exit Sub

' Reports through the global handler. Items built before the error are not added, because AddRange
' had not yet run.
L0:
610:        mErrorHandling.subGlobalErrorHandler(Err.Description, Err.Number, Erl, "fMain.cbAdd_Click")

    End Sub

    ''' <summary>
    ''' Removes every selected item by key. The keys are copied into a dictionary first, so the list
    ''' is not changed while SelectedItems is being enumerated, and a repeated Name is recorded
    ''' once. RemoveByKey then deletes the item with that key. Afterwards the buttons and layout are
    ''' set for the new count: zero shows the placeholder, one disables Up and Down, and more
    ''' enables all buttons.
    ''' </summary>
    Private Sub cbRemove_Click(sender As Object, e As EventArgs) Handles cbRemove.Click

10:         On Error GoTo L0

20:         Dim lvi As ListViewItem = Nothing
30:         Dim htSelection As New Dictionary(Of String, String)

40:         For Each lvi In lvBasket.SelectedItems
50:             If Not htSelection.ContainsKey(lvi.Name) Then
60:                 htSelection.Add(lvi.Name, lvi.Name)
70:             End If
80:         Next

        '** remove items from listview which have been selected by user
90:         For Each key As String In htSelection.Keys
100:            lvBasket.Items.RemoveByKey(key)
110:        Next

120:        If lvBasket.Items.Count = 0 Then
130:            DisableBasketControls()
            ' This is the same swap to the placeholder panel used by reset and drop when the
            ' basket becomes empty.
            If tlpBasket.Controls.Contains(lvBasket) Then
140:                tlpBasket.Controls.Remove(lvBasket)
150:                tlpBasket.Controls.Add(pBasketInfo, 0, 1)
160:                pBasketInfo.Dock = DockStyle.Fill
170:                pBasketInfo.Visible = True
180:                lvBasket.Visible = False
            End If
190:        Else
            ' A single remaining item cannot be moved. The other buttons keep the state they had
            ' before the removal.
            If lvBasket.Items.Count = 1 Then
200:                cbUp.Enabled = False
210:                cbDown.Enabled = False
220:            Else
230:                EnableBasketControls()
240:            End If
        End If

250:        lblBasketStatus.Text = "Basket: " & lvBasket.Items.Count & " items"
260:        lblBasket.Text = "Basket (" & lvBasket.Items.Count & ")"

270:        Exit Sub

' Reports through the global handler. An error here leaves the labels showing the old count.
L0:
280:        mErrorHandling.subGlobalErrorHandler(Err.Description, Err.Number, Erl, "fMain.cbRemove_Click")

    End Sub

    ''' <summary>
    ''' Delegates the whole conversion to subBasketToPdf. Any error it raises that reaches this
    ''' handler is reported under this method's name.
    ''' </summary>
    Private Sub cmdSaveAsPdfBasket_Click(sender As Object, e As EventArgs) Handles cmdSaveAsPdfBasket.Click

10:         On Error GoTo L0
20:         subBasketToPdf()

30:         Exit Sub

' Reports through the global handler.
L0:
40:         mErrorHandling.subGlobalErrorHandler(Err.Description, Err.Number, Erl, "fMain.cmdSaveAsPdfBasket_Click")

    End Sub

#End Region

End Class
