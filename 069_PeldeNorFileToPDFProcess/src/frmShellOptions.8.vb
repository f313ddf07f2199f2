' Manages the file queue and option controls of the shell options form. Files reach the list view
' lvFiles through the open-file dialog, Explorer drag-and-drop or folder expansion. Each row is
' keyed by its full path, so the add paths skip a file that is already listed. Rows are reordered
' by the up and down buttons or by dragging within the list: the DragDrop handler inserts clones
' at the drop point, then the MouseMove handler removes the originals, and the form field hitItem
' passes the drop target between them. The watermark dialog writes its choices into the shared
' FileToPDFHelper.mMain.PDFParameters.PDFWatermark object, and UpdateFilesQueue copies the list
' rows into PDFParameters.dicFiles.
Imports System.IO
Imports PeldeNor.FileToPDFHelper

Partial Public Class frmShellOptions
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Opens frmWatermark modally and acts only when the user confirms with OK; cancelling leaves
    ''' the previous watermark settings untouched. The dialog's fields are copied one by one, so a
    ''' non-numeric opacity or size makes CSng raise and jump to the handler after the earlier
    ''' fields have already been written.
    ''' </summary>
    Private Sub cmdWatermark_Click(sender As Object, e As EventArgs) Handles cmdWatermark.Click
        Const ThisMethod = "frmShellOptions.cmdWatermark_Click"

10:     On Error GoTo ErrorHandler

20:     Dim frmwt As New frmWatermark

30:     If frmwt.ShowDialog() = DialogResult.OK Then
40:         blnInitializedPDFWatermark = True

50:         With frmwt
60:             FileToPDFHelper.mMain.PDFParameters.PDFWatermark.intFontColor = .intFontColor
70:             FileToPDFHelper.mMain.PDFParameters.PDFWatermark.FontName = .cboFonts.Text
80:             FileToPDFHelper.mMain.PDFParameters.PDFWatermark.blnBold = .chkBold.Checked
90:             FileToPDFHelper.mMain.PDFParameters.PDFWatermark.blnItalics = .chkItalics.Checked

100:            Select Case True
                    ' Select Case True runs the first branch whose option button is checked. Text
                    ' and image watermarks read their opacity from separate combo boxes, and when
                    ' neither is checked the type becomes None and the previous opacity is kept.
                    Case .optText.Checked
                        FileToPDFHelper.mMain.PDFParameters.PDFWatermark.watermarkFontOpacity = CSng(.cboOpacity.Text)
110:                    FileToPDFHelper.mMain.PDFParameters.PDFWatermark.WatermarkType = mSettings.enWatermarkType.Text
120:                Case .optImage.Checked
                        FileToPDFHelper.mMain.PDFParameters.PDFWatermark.watermarkFontOpacity = CSng(.cboOpacityImage.Text)
130:                    FileToPDFHelper.mMain.PDFParameters.PDFWatermark.WatermarkType = mSettings.enWatermarkType.Image
140:                Case Else
150:                    FileToPDFHelper.mMain.PDFParameters.PDFWatermark.WatermarkType = mSettings.enWatermarkType.None
160:            End Select

170:            FileToPDFHelper.mMain.PDFParameters.PDFWatermark.watermarkText = Split(.tbTexts.Text, vbNewLine)
180:            FileToPDFHelper.mMain.PDFParameters.PDFWatermark.Font = mSettings.GetFontObject(.cboFonts.Text, .chkBold.Checked, .chkItalics.Checked)
190:            FileToPDFHelper.mMain.PDFParameters.PDFWatermark.watermarkFontSize = CSng(.cboSize.Text)
200:            FileToPDFHelper.mMain.PDFParameters.PDFWatermark.watermarkFontColor = mTemplatesWatermark.GetFontColorObjectFromIndex(.intFontColor)


230:            FileToPDFHelper.mMain.PDFParameters.PDFWatermark.WatermarkImagePath = .tbImagePath.Text

240:            If IsWatermarkApplied() Then
250:                tsWatermarkApplied.ImageKey = "WatermarkApplied"
260:                tsWatermarkApplied.Text = "Watermark Applied"
                    ' The remove link is shown only when IsWatermarkApplied reports a watermark,
                    ' so it stays in step with the status text.
                    llRemoveWatermark.Visible = True
270:            Else
280:                tsWatermarkApplied.ImageKey = "NoWatermark"
290:                tsWatermarkApplied.Text = "No Watermark"
                    llRemoveWatermark.Visible = False
300:            End If
310:        End With
        End If

320:    On Error Resume Next
330:    frmwt.Close()
340:    frmwt = Nothing
350:    Err.Clear()

360:    Exit Sub
' The cleanup above runs under Resume Next, so a failing Close cannot reach this handler; only
' errors from the dialog or the field copies land here.
ErrorHandler:
370:    Call subGlobalErrorHandler(Err.Description, Err.Number, Erl, ThisMethod)
    End Sub

    ''' <summary>
    ''' Starts a drag of the selected rows while the left button is held. DoDragDrop does not return
    ''' until the drop finishes, so lvFiles_DragDrop has already run by then. A Move result with
    ''' hitItem set means the rows were dropped onto a row of this list as clones, and the originals
    ''' are removed here to complete the reorder.
    ''' </summary>
    Private Sub lvFiles_MouseMove(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles lvFiles.MouseMove
        Const ThisMethod = "frmShellOptions.lvFiles_MouseMove"

10:     On Error GoTo ErrorHandler

20:     If e.Button = Windows.Forms.MouseButtons.Left Then
30:         Dim ctl As ListView = CType(sender, ListView)

40:         If ctl.DoDragDrop(ctl.SelectedItems, DragDropEffects.Move Or DragDropEffects.Copy) = DragDropEffects.Move Then
                ' In this section remove any files moved
50:             If hitItem IsNot Nothing Then
60:                 For Each Item As ListViewItem In ctl.SelectedItems
70:                     ctl.Items.Remove(Item)
80:                 Next
                    ' Reset so that a later drag ending elsewhere does not remove rows against a
                    ' stale drop target.
                    hitItem = Nothing
90:             End If
100:        End If
110:    End If

120:    Exit Sub
ErrorHandler:
130:    Call subGlobalErrorHandler(Err.Description, Err.Number, Erl, ThisMethod)
    End Sub

    ''' <summary>
    ''' Chooses the drag effect. Files from Explorer are copied. Rows dragged inside the list move
    ''' unless bit 8 of KeyState, the Ctrl key, is down, which turns the drag into a copy that keeps
    ''' the originals.
    ''' </summary>
    Private Sub lvFiles_DragEnter(sender As Object, e As System.Windows.Forms.DragEventArgs) Handles lvFiles.DragEnter
        Const ThisMethod = "frmShellOptions.lvFiles_DragEnter"

10:     On Error GoTo ErrorHandler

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
ErrorHandler:
120:    Call subGlobalErrorHandler(Err.Description, Err.Number, Erl, ThisMethod)
    End Sub

    ''' <summary>
    ''' Handles both kinds of drop, trying Explorer files first. When the data holds no file list,
    ''' GetData returns Nothing and files.Count raises; ErrorHandler then clears the error and jumps
    ''' to Demote_Items to treat the drop as a row reorder.
    ''' </summary>
    Private Sub lvFiles_DragDrop(sender As Object, e As System.Windows.Forms.DragEventArgs) Handles lvFiles.DragDrop
        Const ThisMethod = "frmShellOptions.lvFiles_DragDrop"

10:     On Error GoTo ErrorHandler

20:     Dim lv As ListView = CType(sender, ListView)
30:     Dim location As Point = lv.PointToClient(Cursor.Position)
40:     Dim info As ListViewHitTestInfo = lv.HitTest(location)
50:     hitItem = Nothing

        ' Get the dragged items
70:     Dim items As ListView.SelectedListViewItemCollection = CType(e.Data.GetData(GetType(ListView.SelectedListViewItemCollection)), ListView.SelectedListViewItemCollection)
80:     Dim files() As String = Nothing
90:     files = CType(e.Data.GetData(DataFormats.FileDrop), String())
100:    If files.Count > 0 Then
            'promote files/folders dragging from explorer
110:        If files.Count > 0 Then
120:            Call LoadDraggedFilesToListView(files)
130:        End If
140:        GoTo Exit_Sub
        End If

' From here errors go to ErrorHandler2, so a failure during the reorder is reported instead of
' looping back to this label. The sorter is cleared so the inserted clones stay where they are put
' rather than being re-sorted.
Demote_Items:
150:    On Error GoTo ErrorHandler2
        'demote otherwise
160:    lvFiles.ListViewItemSorter = Nothing
170:    Dim insertItem As ListViewItem = Nothing
180:    Dim name As String

190:    If info IsNot Nothing Then
200:        hitItem = info.Item
210:    End If

220:    If hitItem IsNot Nothing Then
230:        For Each item As ListViewItem In items
240:            name = item.Name
250:            insertItem = lv.Items.Insert(hitItem.Index, item.Clone)
260:            insertItem.Name = name
270:        Next
280:    End If
' If the drop point is not on a row, hitItem stays Nothing and nothing is inserted, so
' lvFiles_MouseMove keeps the original rows. Example: dragging rows A and B onto the row at index
' 1 inserts A at 1 and then B at 2, because hitItem.Index is reread after each insert, so the pair
' keeps its order above the target.
Exit_Sub:
300:    Exit Sub
ErrorHandler2:
310:    Call subGlobalErrorHandler(Err.Description, Err.Number, Erl, ThisMethod)
320:    Exit Sub
' First-stage handler: any error before Demote_Items, including the absent file list, is discarded
' and the drop is retried as a row reorder.
ErrorHandler:
330:    Err.Clear()
340:    GoTo Demote_Items
    End Sub

    ''' <summary>
    ''' Adds each dropped path. A folder contributes only the files directly inside it, since
    ''' GetFiles is called without a search option. Anything else is passed to AddFileToListView,
    ''' which filters out unsupported and already-listed files.
    ''' </summary>
    Private Sub LoadDraggedFilesToListView(files As String())
        Const ThisMethod = "frmShellOptions.LoadDraggedFilesToListView"

10:     On Error GoTo ErrorHandler

30:     Dim objDirectoryInfo As DirectoryInfo = Nothing
40:     Dim objFileInfoLocal As FileToPDFHelper.mMain.cFileInfo = Nothing

50:     For Each filename As String In files

60:         If My.Computer.FileSystem.DirectoryExists(filename) Then
70:             objDirectoryInfo = My.Computer.FileSystem.GetDirectoryInfo(filename)
80:             If objDirectoryInfo IsNot Nothing Then
90:                 For Each File As IO.FileInfo In objDirectoryInfo.GetFiles
100:                    AddFileToListView(File.FullName)
110:                Next
120:            End If
130:            objDirectoryInfo = Nothing
140:        Else
150:            AddFileToListView(filename)
160:        End If
170:    Next

        ' The issue label is cleared and the queue text refreshed once, after the whole batch
        ' rather than per file.
        lblIssue.Text = ""
180:    tsQueue.Text = GetFilesDisplay()

Exit_Sub:
190:    Exit Sub
' A folder that cannot be read ends the whole loop here, so later dropped paths are not added and
' the labels above are not refreshed.
ErrorHandler:
200:    Call subGlobalErrorHandler(Err.Description, Err.Number, Erl, ThisMethod)
    End Sub

    ''' <summary>
    ''' Adds one file as a row keyed by its full path, with the file name as text and the extension
    ''' without its dot as image key. The three subitems fill the size, last-write-time and folder
    ''' columns in that order.
    ''' </summary>
    Private Sub AddFileToListView(strFile As String)
        Const ThisMethod = "frmShellOptions.AddFileToListView"

10:     On Error GoTo ErrorHandler

20:     Dim objListViewItem As ListViewItem = Nothing
40:     Dim strExtensionWithDot As String = ""
50:     Dim strExtension As String = ""

        Dim icon As System.Drawing.Icon

60:     Dim objFileInfo As System.IO.FileInfo = Nothing

70:     If IsFileExtensionSupported(strFile) = False Then
            ' Unsupported files are skipped without any message to the user.
            GoTo Exit_Sub
        End If


80:     If lvFiles.Items.ContainsKey(strFile) = False Then

90:         strExtensionWithDot = mFileHandling.GetExtensionNameFromFileName(strFile)
100:        strExtension = mFileHandling.GetExtensionNameWithoutDotFromFileName(strFile)

110:        If ilFiles.Images.ContainsKey(strExtensionWithDot) = False Then

120:            icon = FileAssociatedIcon.GetIconForExtension(strExtensionWithDot, ShellIconSize.Large)
                ' Adding the icon runs under Resume Next, so on failure the blank resource image
                ' is stored under the same key and the row still finds an image.
                On Error Resume Next
130:            ilFiles.Images.Add(strExtension, icon)
                If Err.Number <> 0 Then
                    ilFiles.Images.Add(strExtension, My.Resources.blank)
                End If
                Err.Clear()
140:        End If

            ' Error trapping is restored here so that a failure while reading file info reaches
            ' the handler instead of leaving a half-filled row.
            On Error GoTo ErrorHandler

            'Use the filename as key since we must be unique
150:        objListViewItem = lvFiles.Items.Add(strFile, mFileHandling.fncGetFileName(strFile), strExtension)
160:        objListViewItem.Tag = strFile

170:        objFileInfo = My.Computer.FileSystem.GetFileInfo(strFile)

180:        objListViewItem.SubItems.Add(GetFileSizeFromBytes(objFileInfo.Length))
190:        objListViewItem.SubItems.Add(objFileInfo.LastWriteTime)
200:        objListViewItem.SubItems.Add(mFileHandling.fncGetFolderPath(strFile))
210:    End If

Exit_Sub:
230:    Exit Sub
ErrorHandler:
240:    Call subGlobalErrorHandler(Err.Description, Err.Number, Erl, ThisMethod)
    End Sub

    ''' <summary>
    ''' Sorting on a column click is delegated to lvwBooks_ColumnClick, which receives
    ''' m_SortingColumn and the clicked column index.
    ''' </summary>
    Private Sub lvFiles_ColumnClick(sender As Object, e As ColumnClickEventArgs) Handles lvFiles.ColumnClick

        lvwBooks_ColumnClick(lvFiles, m_SortingColumn, e.Column)

    End Sub

    ''' <summary>
    ''' Saves the UI settings, then hides the form with a Cancel result instead of closing it. This
    ''' ends a modal ShowDialog for the caller while the form instance and its list remain
    ''' available.
    ''' </summary>
    Private Sub cmdExit_Click(sender As System.Object, e As System.EventArgs) Handles cmdExit.Click
        Const ThisMethod = "frmShellOptions.cmdExit_Click"

10:     On Error GoTo ErrorHandler

20:     Call SaveUISettings()

30:     Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
40:     Me.Hide()

50:     Exit Sub
ErrorHandler:
60:     Call subGlobalErrorHandler(Err.Description, Err.Number, Erl, ThisMethod)
    End Sub

    ''' <summary>
    ''' Lets the user pick several files and adds each supported, not-yet-listed one the same way
    ''' AddFileToListView does, except that support is checked with IsSupportedSourceFileFormat. The
    ''' issue label is cleared for every supported pick, even one already listed, and the queue text
    ''' is refreshed once at the end.
    ''' </summary>
    Private Sub cbAdd_Click(sender As Object, e As EventArgs) Handles cbAdd.Click
        Const ThisMethod = "frmShellOptions.cbAdd_Click"

10:     On Error GoTo ErrorHandler

20:     Dim strFile As String
30:     Dim objListViewItem As ListViewItem = Nothing
40:     Dim icon As System.Drawing.Icon

50:     Dim objFileInfo As System.IO.FileInfo

60:     Dim strExtensionWithDot As String = ""
70:     Dim strExtension As String = ""

80:     OFD.Filter = "Supported Files|*.docx;*.docm;*.xml;*.doc;*.htm;*.html;*.mht;*.mhtml;*.dotx;*.dotm;*.dot;*.rtf;*.txt;*.odt;*.wpd;*.wps;*.pdf;*.log;*.vb;*.c;*.h;*.config;*.ini;*.css;*.xl;*.xlsx;*.xlsm;*.xlsb;*.xlam;*.xltx;*.xltm;*.xls;*.xlt;*.xla;*.xlm;*.xlw;*.odc;*.uxdc;*.ods;*.csv;*.prn;*.pptx;*.ppt;*.pptm;*.ppsx;*.pps;*.ppsm;*.potx;*.pot;*.potm;*.odp;*.bmp;*.cut;*.dds;*.ico;*.gif;*.jpg;*.jpeg;*.lbm;*.pcd;*.pcx;*.pic;*.png;*.psd;*.sgi;*.tga;*.tif;*.tiff;*.zip;*.eml;*.msg;*.j2k;*.jp2;*.jb2;*.jbig2;*.wmf;*.exr;*.hdr;*.iff;*.jng;*.ppm;*.pgm;*.pbm;*.pfm;*.ras;*.wbmp;*.xbm;*.xpm;*.mng;*.koa;*.raw;*.nef;*.nrw;*.cr2;*.crw;*.pef;*.arw;*.srw;*.sr2;*.orf;*.mrw;*.mdc;*.dcr;*.kdc;*.mos;*.erf;*.raf;*.3fr;*.dng;*.mef;*.rw2;*.x3f;*.srf;*.ari;*.bay;*.cri;*.cap;*.iiq;*.eip;*.dcs;*.drf;*.k25;*.fff;*.ptx;*.pxn;*.r3d;*.rwl;*.rwz;*.cs1;*.cxi;*.j6i"
90:     OFD.FilterIndex = 3
100:    OFD.Multiselect = True
110:    If OFD.ShowDialog() = Windows.Forms.DialogResult.OK Then
120:        For Each strFile In OFD.FileNames
130:            If IsSupportedSourceFileFormat(strFile) = True Then
140:                If lvFiles.Items.ContainsKey(strFile) = False Then
150:                    strExtensionWithDot = mFileHandling.GetExtensionNameFromFileName(strFile)
160:                    strExtension = mFileHandling.GetExtensionNameWithoutDotFromFileName(strFile)

170:                    If ilFiles.Images.ContainsKey(strExtensionWithDot) = False Then


                            ' Here both the icon lookup and the add sit inside Resume Next, so an
                            ' extension with no shell icon gets the blank image.
                            On Error Resume Next
180:                        icon = FileAssociatedIcon.GetIconForExtension(strExtensionWithDot, ShellIconSize.Large)
190:                        ilFiles.Images.Add(strExtension, icon)
                            If Err.Number <> 0 Then
                                ilFiles.Images.Add(strExtension, My.Resources.blank)
                            End If
                            Err.Clear()

200:                    End If
                        ' Trapping is restored before GetFileInfo, so a file that cannot be read
                        ' goes to the handler, which ends the rest of the selection.
                        On Error GoTo ErrorHandler

210:                    objFileInfo = My.Computer.FileSystem.GetFileInfo(strFile)

                        'Use the filename as key since we must be unique
220:                    objListViewItem = lvFiles.Items.Add(strFile, mFileHandling.fncGetFileName(strFile), strExtension)
                        ' The path is also kept in Tag; UpdateFilesQueue falls back to it when a
                        ' row's Name is empty.
                        objListViewItem.Tag = strFile

230:                    objListViewItem.SubItems.Add(GetFileSizeFromBytes(objFileInfo.Length))
240:                    objListViewItem.SubItems.Add(objFileInfo.LastWriteTime)
250:                    objListViewItem.SubItems.Add(mFileHandling.fncGetFolderPath(strFile))
260:                End If

270:                lblIssue.Text = ""
280:            End If
290:        Next

300:        tsQueue.Text = GetFilesDisplay()
310:    End If

320:    Exit Sub
ErrorHandler:
330:    Call subGlobalErrorHandler(Err.Description, Err.Number, Erl, ThisMethod)
    End Sub

    ''' <summary>
    ''' Removes the selected rows in two passes. Names are copied to a dictionary first because
    ''' removing rows while enumerating SelectedItems would change that collection, and the
    ''' dictionary also drops repeated names before RemoveByKey runs.
    ''' </summary>
    Private Sub cbRemove_Click(sender As Object, e As EventArgs) Handles cbRemove.Click
        Const ThisMethod = "frmShellOptions.cbRemove_Click"

10:     On Error GoTo ErrorHandler

20:     Dim objListViewItem As ListViewItem = Nothing

30:     Dim dicFiles As New Dictionary(Of String, String)

40:     For Each objListViewItem In lvFiles.SelectedItems
50:         If dicFiles.ContainsKey(objListViewItem.Name) = False Then
60:             dicFiles.Add(objListViewItem.Name, objListViewItem.Name)
70:         End If
80:     Next

90:     For Each strKey As String In dicFiles.Keys
100:        lvFiles.Items.RemoveByKey(strKey)
110:    Next

120:    tsQueue.Text = GetFilesDisplay()

130:    Exit Sub
ErrorHandler:
140:    Call subGlobalErrorHandler(Err.Description, Err.Number, Erl, ThisMethod)
    End Sub

    ''' <summary>
    ''' Swaps the single selected row with the row below it. Nothing happens when no row or several
    ''' rows are selected, or when the row is already last. Example: rows A, B, C with A selected
    ''' become B, A, C, with A focused and selected at index 1. Clones fill both slots and the names
    ''' are written back afterwards, so each key stays with its file.
    ''' </summary>
    Private Sub cbDown_Click(sender As Object, e As EventArgs) Handles cbDown.Click
        Const ThisMethod = "frmShellOptions.cbDown_Click"

10:     On Error GoTo ErrorHandler

20:     If lvFiles.SelectedIndices.Count = 0 Then
30:         Exit Sub
40:     ElseIf lvFiles.SelectedIndices.Count > 1 Then
50:         Exit Sub
60:     End If

70:     Dim SelectedIndex As Integer = lvFiles.SelectedIndices.Item(0)

80:     If SelectedIndex = lvFiles.Items.Count - 1 Then
90:         GoTo Exit_Sub
100:    End If

140:    Dim lviAboveItem As ListViewItem = lvFiles.Items.Item(SelectedIndex + 1)
150:    Dim strAboveName As String = lviAboveItem.Name
160:    Dim strCurrentName As String = lvFiles.Items.Item(SelectedIndex).Name

170:    lvFiles.Items.Item(SelectedIndex + 1) = CType(lvFiles.Items.Item(SelectedIndex).Clone, ListViewItem)
180:    lvFiles.Items.Item(SelectedIndex) = CType(lviAboveItem.Clone, ListViewItem)

190:    lvFiles.Items.Item(SelectedIndex + 1).Name = strCurrentName
200:    lvFiles.Items.Item(SelectedIndex).Name = strAboveName

210:    lvFiles.Items.Item(SelectedIndex + 1).Focused = True
220:    lvFiles.Items.Item(SelectedIndex + 1).Selected = True
230:    lvFiles.Select()

240:    Exit Sub
' Reached only through the GoTo for the last-row case.
Exit_Sub:
        Exit Sub
ErrorHandler:
250:    Call subGlobalErrorHandler(Err.Description, Err.Number, Erl, ThisMethod)
    End Sub

    ''' <summary>
    ''' Mirrors cbDown_Click but moves the row up, and index 0 cannot move. Example: rows A, B, C
    ''' with C selected become A, C, B, with C selected at index 1.
    ''' </summary>
    Private Sub cbUp_Click(sender As Object, e As EventArgs) Handles cbUp.Click
        Const ThisMethod = "frmShellOptions.cbUp_Click"

10:     On Error GoTo ErrorHandler

20:     If lvFiles.SelectedIndices.Count = 0 Then
30:         Exit Sub
40:     ElseIf lvFiles.SelectedIndices.Count > 1 Then
50:         Exit Sub
60:     End If

70:     Dim SelectedIndex As Integer = lvFiles.SelectedIndices.Item(0)

80:     If SelectedIndex = 0 Then
90:         GoTo Exit_Sub
100:    End If

140:    Dim lviAboveItem As ListViewItem = lvFiles.Items.Item(SelectedIndex - 1)
150:    Dim strAboveName As String = lviAboveItem.Name
160:    Dim strCurrentName As String = lvFiles.Items.Item(SelectedIndex).Name

170:    lvFiles.Items.Item(SelectedIndex - 1) = CType(lvFiles.Items.Item(SelectedIndex).Clone, ListViewItem)
180:    lvFiles.Items.Item(SelectedIndex) = CType(lviAboveItem.Clone, ListViewItem)

190:    lvFiles.Items.Item(SelectedIndex - 1).Name = strCurrentName
200:    lvFiles.Items.Item(SelectedIndex).Name = strAboveName

210:    lvFiles.Items.Item(SelectedIndex - 1).Focused = True
220:    lvFiles.Items.Item(SelectedIndex - 1).Selected = True
230:    lvFiles.Select()

        Exit Sub
' Reached only through the GoTo for the first-row case.
Exit_Sub:
250:    Exit Sub
ErrorHandler:
260:    Call subGlobalErrorHandler(Err.Description, Err.Number, Erl, ThisMethod)
    End Sub

    ''' <summary>
    ''' Shows frmSettings modally. Its result is not acted on here, and the dialog is closed and
    ''' released under Resume Next either way.
    ''' </summary>
    Private Sub cmdSettings_Click(sender As Object, e As EventArgs) Handles cmdSettings.Click
        Const ThisMethod = "frmShellOptions.cmdSettings_Click"

10:     On Error GoTo ErrorHandler

20:     Dim frmShellSettingsTmp As New frmSettings

30:     If frmShellSettingsTmp.ShowDialog() = System.Windows.Forms.DialogResult.OK Then

        End If
50:     On Error Resume Next
60:     frmShellSettingsTmp.Close()
70:     frmShellSettingsTmp = Nothing
80:     Err.Clear()

Exit_Sub:
100:    Exit Sub
ErrorHandler:
110:    Call subGlobalErrorHandler(Err.Description, Err.Number, Erl, ThisMethod)
    End Sub

    ''' <summary>
    ''' Shows the license dialog, then sets the license-dependent controls from mLicense. Save is
    ''' enabled while blnEval is set, the purchase link shows until blnRegistered is set, and the
    ''' multiple-files warning is cleared during evaluation.
    ''' </summary>
    Private Sub cmdLicense_Click(sender As System.Object, e As System.EventArgs) Handles cmdLicense.Click
        Const ThisMethod = "frmShellOptions.cmdLicense_Click"

10:     On Error GoTo ErrorHandler

20:     Dim frmTmp As New fLicense

30:     frmTmp.ShowDialog()
40:     On Error Resume Next
50:     frmTmp.Close()
60:     frmTmp = Nothing
70:     Err.Clear()

80:     cmdSave.Enabled = mLicense.blnEval
90:     lblPurchase.Visible = Not mLicense.blnRegistered

100:    If mLicense.blnEval = True Then lblWarningMultiple.Text = ""


Exit_Sub:
110:    Exit Sub
ErrorHandler:
120:    Call subGlobalErrorHandler(Err.Description, Err.Number, Erl, ThisMethod)
    End Sub

    ''' <summary>
    ''' Shows the About dialog, then closes and releases it; nothing is read back.
    ''' </summary>
    Private Sub cmdAbout_Click(sender As System.Object, e As System.EventArgs) Handles cmdAbout.Click
        Const ThisMethod = "frmShellOptions.cmdAbout_Click"

10:     On Error GoTo ErrorHandler

20:     Dim frmTmp As New frmAbout

30:     frmTmp.ShowDialog()
40:     On Error Resume Next
50:     frmTmp.Close()
60:     frmTmp = Nothing
70:     Err.Clear()

Exit_Sub:
80:     Exit Sub
ErrorHandler:
90:     Call subGlobalErrorHandler(Err.Description, Err.Number, Erl, ThisMethod)
    End Sub


#Region "LINK LABELS"
    ''' <summary>
    ''' Each link label hands off to mUrl or OpenHelpPDFFile and has no error handler of its own.
    ''' </summary>
    Private Sub lblHomePage_LinkClicked(sender As System.Object, e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lblHomePage.LinkClicked
        mUrl.ProductUrl()
    End Sub

    Private Sub lblFAQs_LinkClicked(sender As System.Object, e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lblFAQs.LinkClicked
        mUrl.KbUrl()
    End Sub

    Private Sub lblPurchase_LinkClicked(sender As System.Object, e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lblPurchase.LinkClicked
        mUrl.PurchaseUrl()
    End Sub

    Private Sub lblHelp_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles lblHelp.LinkClicked
        Call OpenHelpPDFFile()
    End Sub

#End Region
    ''' <summary>
    ''' Rebuilds PDFParameters.dicFiles from the rows, walking them in their current list order, so
    ''' a reorder or removal reaches the shared parameters only after this runs. A path that appears
    ''' twice in the list is added only once.
    ''' </summary>
    Private Sub UpdateFilesQueue()
        Const ThisMethod = "frmShellOptions.UpdateFilesQueue"

10:     On Error GoTo ErrorHandler

20:     Dim objListViewItem As ListViewItem = Nothing

30:     Dim objFileInfoLocal As FileToPDFHelper.mMain.cFileInfo
40:     Dim strFileName As String = ""

        '----- COMMON PDF PARAMETERS 
60:     Call FileToPDFHelper.mMain.PDFParameters.dicFiles.Clear()

70:     For Each objListViewItem In lvFiles.Items
80:         strFileName = objListViewItem.Name

90:         If strFileName = "" Then
                ' Tag holds the full path written when the row was added, so the row still
                ' supplies its path when Name is empty.
                strFileName = objListViewItem.Tag
            End If

            '----- COMMON PDF PARAMETERS 
110:        objFileInfoLocal = New FileToPDFHelper.mMain.cFileInfo
120:        objFileInfoLocal.SourceFile = strFileName
130:        If FileToPDFHelper.mMain.PDFParameters.dicFiles.ContainsKey(strFileName) = False Then
140:            FileToPDFHelper.mMain.PDFParameters.dicFiles.Add(objFileInfoLocal.SourceFile, objFileInfoLocal)
150:        End If
170:    Next

Exit_Sub:
180:    Exit Sub
ErrorHandler:
190:    Call subGlobalErrorHandler(Err.Description, Err.Number, Erl, ThisMethod)
    End Sub

End Class
