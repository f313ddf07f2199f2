' Main-form handlers that save the window layout on close, open the settings, license, about and
' filter dialogs, and mirror a master checkbox onto the mailbox tree or the email list. Each
' export path follows the same order: check IsValidCall, show an options dialog, and on OK copy
' its choices into form-level fields (intAttachmentType, the merge flags, strPdfDestinationFolder,
' WorkMode and colItems or colFoldersCollection). Only then is fProgress shown modally, so those
' fields are complete before it opens. The filter handler copies enFilterData into the dialog and
' back, then restarts BackgroundWorker1 to reload the tree.
Option Explicit On

Imports System.ComponentModel
Imports System.Xml.XPath
Imports GemBox.Document
Imports GemBox.Email
Imports GemBox.Spreadsheet

Partial Public Class fMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Deletes the temporary subfolder first, then stores column widths, window state, size and
    ''' splitter position through objUISettings, and calls subEnd unless blnCancel is set. Once the
    ''' deletion branch runs, Resume Next stays in force for the rest of the procedure, so later
    ''' failures are skipped rather than sent to ErrorHandler.
    ''' </summary>
    Private Sub SaveUISettings()
10:     On Error GoTo ErrorHandler

20:     If strTempSubFolder <> "" Then
30:         If My.Computer.FileSystem.DirectoryExists(strTempSubFolder) Then
40:             On Error Resume Next
50:             My.Computer.FileSystem.DeleteDirectory(strTempSubFolder, FileIO.UIOption.OnlyErrorDialogs, FileIO.RecycleOption.DeletePermanently)
60:             Err.Clear()
70:         End If
80:         strTempSubFolder = ""
90:     End If

        ' Window state is saved only when not minimized, so the next start never opens minimized.
        ' Width and height are saved only in Normal state, so a maximized session keeps the last
        ' restored size.
        If objUISettings IsNot Nothing Then
100:        objUISettings.Col_Subject = lvEmails.Columns("Col_Subject").Width
110:        objUISettings.Col_From = lvEmails.Columns("Col_From").Width
120:        objUISettings.Col_To = lvEmails.Columns("Col_To").Width
130:        objUISettings.Col_Received = lvEmails.Columns("Col_Received").Width
140:        objUISettings.Col_Size = lvEmails.Columns("Col_Size").Width
150:        If WindowState <> FormWindowState.Minimized Then
160:            objUISettings.WindowState = WindowState
170:        End If
180:        If WindowState = FormWindowState.Normal Then
190:            objUISettings.Form_Width = Me.Width
200:            objUISettings.Form_Height = Me.Height
210:        End If
220:        objUISettings.intSplitterPST = tblMain.SplitterDistance
230:        objUISettings.SaveUICommon()
        End If
240:    If Not blnCancel Then
260:        subEnd()
270:    End If

ExitHere:
280:    Exit Sub

' Erl returns the numeric label of the last labelled line reached, so the report to
' subGlobalErrorHandler names the failing step as well as the routine.
ErrorHandler:
290:    subGlobalErrorHandler(Err.Description, Err.Number, Erl, "fMain.SaveUISettings")
    End Sub

    ''' <summary>
    ''' Shows the settings dialog modally and then drops the reference; nothing is read back from
    ''' the dialog here.
    ''' </summary>
    Private Sub cmdSettings_Click(sender As Object, e As EventArgs) Handles cmdSettings.Click
10:     On Error GoTo ErrorHandler

20:     Dim frmSettings As New fSettings
30:     frmSettings.ShowDialog()
40:     frmSettings = Nothing

ExitHere:
50:     Exit Sub

ErrorHandler:
60:     subGlobalErrorHandler(Err.Description, Err.Number, Erl, "fMain.cmdSettings_Click")
    End Sub

    Private Sub cmdSaveAsPdfEmails_Click(sender As Object, e As EventArgs) Handles cmdSaveAsPdfEmails.Click
        ' Button path with the default blnFromContextMenu of False, so the export uses the checked
        ' items rather than the selected ones.
        subSaveEmailsToPdfs()
    End Sub

    Private Sub cmdSaveAsPdfFolders_Click(sender As Object, e As EventArgs) Handles cmdSaveAsPdfFolders.Click
        ' Whole-mailbox export; the checked folders in tvAccounts decide what goes into the job.
        subSaveImapAccountsToPdfs()
    End Sub

    ''' <summary>
    ''' Copies the master checkbox state onto every root node of tvAccounts, and through checkNodes
    ''' onto every descendant.
    ''' </summary>
    Private Sub lblFoldersList_CheckedChanged(sender As Object, e As EventArgs) Handles lblAccountsList.CheckedChanged
10:     On Error GoTo ErrorHandler

20:     For Each objNodeMailBox As TreeNode In tvAccounts.Nodes
30:         objNodeMailBox.Checked = lblAccountsList.Checked
            ' Root nodes are set one statement earlier, so the recursion only needs to visit their
            ' children.
            checkNodes(objNodeMailBox)
40:     Next objNodeMailBox

ExitHere:
50:     Exit Sub

ErrorHandler:
60:     subGlobalErrorHandler(Err.Description, Err.Number, Erl, "fMain.lblFoldersList_CheckedChanged")
    End Sub

    ''' <summary>
    ''' Recursive depth-first walk. Every child gets lblAccountsList.Checked rather than its
    ''' parent's state, so the whole tree ends up uniform whatever state it had before.
    ''' </summary>
    Private Sub checkNodes(ByVal objParentNode As TreeNode)
10:     On Error GoTo ErrorHandler

20:     For Each objNodeMailBox As TreeNode In objParentNode.Nodes
30:         objNodeMailBox.Checked = lblAccountsList.Checked
            checkNodes(objNodeMailBox)
40:     Next objNodeMailBox

ExitHere:
50:     Exit Sub

ErrorHandler:
60:     subGlobalErrorHandler(Err.Description, Err.Number, Erl, "fMain.checkNodes")
    End Sub

    ''' <summary>
    ''' Copies the list header checkbox onto every row of lvEmails, which sets what
    ''' subSaveEmailsToPdfs later reads from CheckedItems.
    ''' </summary>
    Private Sub lblFolderName_CheckedChanged(sender As Object, e As EventArgs) Handles lblFolderName.CheckedChanged
10:     On Error GoTo ErrorHandler

20:     For Each objListItem As ListViewItem In lvEmails.Items
30:         objListItem.Checked = lblFolderName.Checked
40:     Next objListItem

ExitHere:
50:     Exit Sub

ErrorHandler:
60:     subGlobalErrorHandler(Err.Description, Err.Number, Erl, "fMain.lblFolderName_CheckedChanged")
    End Sub

    ''' <summary>
    ''' Single-email variant. Merging is always switched off, and the attachment mode is taken from
    ''' the first checked option in a fixed order: to PDF, extract, embed, combine attachments,
    ''' combine email and attachments. None is the fallback when no option is checked.
    ''' </summary>
    Private Sub subSaveEmailToPdf()
10:     On Error GoTo ErrorHandler

20:     If Not IsValidCall() Then Return

30:     Dim frmSaveEmail As New fSaveAsPdfEmail
40:     If frmSaveEmail.ShowDialog() = Windows.Forms.DialogResult.OK Then
            'Merge emails
50:         With frmSaveEmail
60:             blnMergeEmailsToOnePdf = False
70:             If .optAttachmentToPdf.Checked Then
80:                 intAttachmentType = enPDFExportMode.AttachmentToPdf
90:             ElseIf .optExtractAttachment.Checked Then
100:                intAttachmentType = enPDFExportMode.ExtractAttachmentSeparately
110:            ElseIf .optEmbedAttachment.Checked Then
120:                intAttachmentType = enPDFExportMode.EmbedAttachmentToPdf
130:            ElseIf .optCombineAttachmentsToOnePdf.Checked Then
140:                intAttachmentType = enPDFExportMode.CombineAttachmentsToOnePdf
150:            ElseIf .optCombineEmailAndAttachmentsToOnePdf.Checked Then
160:                intAttachmentType = enPDFExportMode.CombineEmailAndAttachmentsToOnePdf
170:            Else
180:                intAttachmentType = enPDFExportMode.None
190:            End If
200:        End With

210:        SaveEmailToPdf()
220:    End If

ExitHere:
230:    Exit Sub

ErrorHandler:
240:    subGlobalErrorHandler(Err.Description, Err.Number, Erl, "fMain.subSaveEmailToPdf")
    End Sub

    ''' <summary>
    ''' Uses the first selected row of lvEmails. With no selection, SelectedItems(0) throws and
    ''' control passes to ErrorHandler, so no dialog appears.
    ''' </summary>
    Private Sub SaveEmailToPdf()
10:     On Error GoTo ErrorHandler

20:     Dim objLVI As ListViewItem = Nothing
30:     objLVI = lvEmails.SelectedItems(0)
40:     If objLVI IsNot Nothing Then
50:         objSelectedEmail = GetSelectedEmailMessageFromListView(objLVI.Name)
80:         If objSelectedEmail Is Nothing Then Exit Sub
90:         If objSelectedEmail IsNot Nothing Then
100:            strOutputEmailPdfFile = Trim(AskForFilePathToSave(GetDefaultNameForDocument(objSelectedEmail)))
110:            If strOutputEmailPdfFile <> "" Then
120:                strOutputEmailPdfFile = GetFilePathWithoutExtension(strOutputEmailPdfFile)
130:                strOutputEmailPdfFile = GetFileName250characters(strOutputEmailPdfFile)
140:                strOutputEmailPdfFile = fncClearEndSlash(strOutputEmailPdfFile) & ".pdf"
150:                strOutputEmailPdfFile = GetFileNamePathWithoutOverwriting(strOutputEmailPdfFile)
160:                WorkMode = eBatchMode.eSingleEmailToPDF
170:                frmOutlookAlert = New fProgress
180:                frmOutlookAlert.lblPST.Text = "Saving Email to PDF"
190:                frmOutlookAlert.lblStatusParent.Text = objSelectedEmail.Subject
200:                frmOutlookAlert.ShowDialog(Me)
210:            End If
220:        End If
60:     End If

' The Exit Sub at label 80 returns without passing here, and so does the error path.
ExitHere:
70:     objLVI = Nothing
230:    Exit Sub

ErrorHandler:
240:    subGlobalErrorHandler(Err.Description, Err.Number, Erl, "fMain.SaveEmailToPdf")
    End Sub

    ''' <summary>
    ''' Clears colMailboxes and discards colFoldersCollection before anything else, so choices from
    ''' an earlier run cannot leak into this one. Nothing happens when the tree is empty.
    ''' </summary>
    Private Sub subSaveImapAccountsToPdfs()
10:     On Error GoTo ErrorHandler

20:     If Not IsValidCall() Then Return

30:     Dim strConstaint As String = ""
40:     colMailboxes.Clear()
50:     If colFoldersCollection IsNot Nothing Then
60:         colFoldersCollection.Clear()
70:         colFoldersCollection = Nothing
80:     End If
90:     If tvAccounts.Nodes.Count > 0 Then
100:        Dim frmPST As New fSaveAsPdfImap
            'Merge PST to one PDF
110:        blnMergeFolderToOnePdf = False
120:        blnMergeMailboxToOnePdf = False
130:        If frmPST.ShowDialog() = Windows.Forms.DialogResult.OK Then
140:            Dim iSelectedIndex As Integer = 0
150:            iSelectedIndex = frmPST.cmbPDF.SelectedIndex
160:            With frmPST
170:                Select Case iSelectedIndex
                        ' Uses the same option order as the single-email path. Both merge flags
                        ' stay False because they were reset before the dialog opened.
                        Case 0 'Individual emails
180:                        If .optAttachmentToPdf.Checked Then
190:                            intAttachmentType = enPDFExportMode.AttachmentToPdf
200:                        ElseIf .optExtractAttachment.Checked Then
210:                            intAttachmentType = enPDFExportMode.ExtractAttachmentSeparately
220:                        ElseIf .optEmbedAttachment.Checked Then
230:                            intAttachmentType = enPDFExportMode.EmbedAttachmentToPdf
240:                        ElseIf .optCombineAttachmentsToOnePdf.Checked Then
250:                            intAttachmentType = enPDFExportMode.CombineAttachmentsToOnePdf
260:                        ElseIf .optCombineEmailAndAttachmentsToOnePdf.Checked Then
270:                            intAttachmentType = enPDFExportMode.CombineEmailAndAttachmentsToOnePdf
280:                        Else
290:                            intAttachmentType = enPDFExportMode.None
300:                        End If
310:                        Exit Select
                        ' No Else branch here: if none of the folder options is checked,
                        ' intAttachmentType keeps whatever value the previous export left in it.
                        Case 1 'merge folder into one PDF
320:                        blnMergeFolderToOnePdf = True
330:                        If .optCombineFolderNone.Checked Then
340:                            intAttachmentType = enPDFExportMode.None
350:                        ElseIf .optCombineFolderExtractAttachment.Checked Then
360:                            intAttachmentType = enPDFExportMode.ExtractAttachmentSeparately
370:                        ElseIf .optCombineFolderEmbedAttachment.Checked Then
380:                            intAttachmentType = enPDFExportMode.EmbedAttachmentToPdf
390:                        ElseIf .optCombineFolderAttachmentToPdf.Checked Then
400:                            intAttachmentType = enPDFExportMode.AttachmentToPdf
410:                        End If
420:                        Exit Select
                        ' Mailbox-wide merge. As in the folder case, intAttachmentType is left
                        ' unchanged when no option is checked.
                        Case 2 'Combine / merge PST
430:                        blnMergeMailboxToOnePdf = True
440:                        If .optCombinePstNone.Checked Then
450:                            intAttachmentType = enPDFExportMode.None
460:                        ElseIf .optCombinePstExtractAttachment.Checked Then
470:                            intAttachmentType = enPDFExportMode.ExtractAttachmentSeparately
480:                        ElseIf .optCombinePstEmbedAttachment.Checked Then
490:                            intAttachmentType = enPDFExportMode.EmbedAttachmentToPdf
500:                        ElseIf .optCombinePstAttachmentToPdf.Checked Then
510:                            intAttachmentType = enPDFExportMode.AttachmentToPdf
520:                        End If
530:                        Exit Select
                    End Select
540:                strPdfDestinationFolder = .tbDestinationFolder.Text
550:            End With
560:            WorkMode = eBatchMode.eBatchPstToPDF
570:            Dim strMB As String = ""
580:            Dim objD As Dictionary(Of String, String) = Nothing
590:            colFoldersCollection = New Dictionary(Of String, Dictionary(Of String, String))
600:            For Each PSTName As TreeNode In tvAccounts.Nodes
610:                strMB = PSTName.Name
620:                colMailboxes.Add(strMB, strMB)
630:                If PSTName.Nodes.Count > 0 Then
640:                    objD = New Dictionary(Of String, String)
650:                    ScanPSTNodes(PSTName, objD)
660:                    If objD.Count > 0 Then
670:                        colFoldersCollection.Add(strMB, objD)
680:                    End If
690:                End If
700:            Next PSTName
710:            If colFoldersCollection.Count = 0 Then
720:                MsgBox("You have not checked any folders in the Mailboxes", MsgBoxStyle.Information, "Gmail to PDF Converter")
730:                Exit Sub
                End If
750:            frmOutlookAlert = New fProgress
760:            frmOutlookAlert.SQL = strConstaint
770:            frmOutlookAlert.ShowDialog(Me)
780:        End If
790:    End If

' Also reached when no folder was checked, after the message box at label 720, so fProgress is not
' shown in that case.
ExitHere:
800:    Exit Sub

' The label passed to the handler differs from this routine's name, so search for both when
' tracing reported errors.
ErrorHandler:
810:    subGlobalErrorHandler(Err.Description, Err.Number, Erl, "fMain.subSavePstToPdfs")
    End Sub

    ''' <summary>
    ''' Walks the whole subtree depth-first and gathers every checked node's Name into one flat
    ''' dictionary. Unchecked folders are still descended, so a checked subfolder under an unchecked
    ''' parent is included. Example: Inbox unchecked with Work checked below it gives {Work}.
    ''' </summary>
    Private Sub ScanPSTNodes(ByVal objNodeMailbox As TreeNode, ByRef colFolders As Dictionary(Of String, String))
10:     On Error GoTo ErrorHandler

        Dim strFolder As String = ""
20:     For Each objFolder As TreeNode In objNodeMailbox.Nodes
40:         If objFolder.Checked Then
                ' The node Name is both key and value. The ContainsKey guard keeps a repeated name
                ' from throwing, so two folders sharing a name collapse into one entry.
                strFolder = objFolder.Name
50:             If Not colFolders.ContainsKey(strFolder) Then
60:                 colFolders.Add(strFolder, strFolder)
70:             End If
80:         End If
90:         If objFolder.Nodes.Count > 0 Then
100:            ScanPSTNodes(objFolder, colFolders)
110:        End If
120:    Next objFolder

ExitHere:
130:    Exit Sub

ErrorHandler:
140:    subGlobalErrorHandler(Err.Description, Err.Number, Erl, "fMain.ScanPSTNodes")
    End Sub


    ''' <summary>
    ''' Batch export of listed emails. When called from the context menu it needs at least two
    ''' selected rows and otherwise returns silently. colItems is cleared first so only this run's
    ''' emails are queued.
    ''' </summary>
    Private Sub subSaveEmailsToPdfs(Optional ByVal blnFromContextMenu As Boolean = False)
10:     On Error GoTo ErrorHandler

20:     If Not IsValidCall() Then Return

30:     colItems.Clear()

40:     If lvEmails.Items.Count > 0 Then
50:         If blnFromContextMenu Then
60:             If lvEmails.SelectedItems.Count <= 1 Then
70:                 Exit Sub
                End If
90:         End If
100:        Dim frmPST As New fSaveAsPdfEmails
110:        If frmPST.ShowDialog() = Windows.Forms.DialogResult.OK Then
120:            Dim iSelectedIndex As Integer = 0
130:            iSelectedIndex = frmPST.cmbPDF.SelectedIndex
140:            With frmPST
150:                Select Case iSelectedIndex
                        ' Individual PDFs: the merge flag is cleared and the same five-way option
                        ' order as the other paths is used, with None as the fallback.
                        Case 0 'Individual emails
160:                        blnMergeEmailsToOnePdf = False
170:                        If .optAttachmentToPdf.Checked Then
180:                            intAttachmentType = enPDFExportMode.AttachmentToPdf
190:                        ElseIf .optExtractAttachment.Checked Then
200:                            intAttachmentType = enPDFExportMode.ExtractAttachmentSeparately
210:                        ElseIf .optEmbedAttachment.Checked Then
220:                            intAttachmentType = enPDFExportMode.EmbedAttachmentToPdf
230:                        ElseIf .optCombineAttachmentsToOnePdf.Checked Then
240:                            intAttachmentType = enPDFExportMode.CombineAttachmentsToOnePdf
250:                        ElseIf .optCombineEmailAndAttachmentsToOnePdf.Checked Then
260:                            intAttachmentType = enPDFExportMode.CombineEmailAndAttachmentsToOnePdf
270:                        Else
280:                            intAttachmentType = enPDFExportMode.None
290:                        End If
300:                        Exit Select
                        ' Merged output also records strOnePdfName from the dialog. If no combine
                        ' option is checked, intAttachmentType keeps its earlier value.
                        Case 1 'Combine / merge
310:                        blnMergeEmailsToOnePdf = True
320:                        If .optCombineNone.Checked Then
330:                            intAttachmentType = enPDFExportMode.None
340:                        ElseIf .optCombineExtractAttachment.Checked Then
350:                            intAttachmentType = enPDFExportMode.ExtractAttachmentSeparately
360:                        ElseIf .optCombineEmbedAttachment.Checked Then
370:                            intAttachmentType = enPDFExportMode.EmbedAttachmentToPdf
380:                        ElseIf .optCombineAttachmentToPdf.Checked Then
390:                            intAttachmentType = enPDFExportMode.AttachmentToPdf
400:                        End If
410:                        strOnePdfName = .tbOnePdfName.Text
420:                        Exit Select
                    End Select
430:                strPdfDestinationFolder = .tbDestinationFolder.Text
440:            End With
450:            WorkMode = eBatchMode.eBatchEmailsToPDF
460:            If Not blnFromContextMenu Then
470:                For Each objListItem As ListViewItem In lvEmails.CheckedItems
480:                    colItems.Add(objListItem.Name, objListItem.Tag)
490:                Next objListItem
500:            Else
510:                For Each objListItem As ListViewItem In lvEmails.SelectedItems
520:                    colItems.Add(objListItem.Name, objListItem.Tag)
530:                Next objListItem
540:            End If
550:            frmOutlookAlert = New fProgress
560:            frmOutlookAlert.ShowDialog(Me)
570:        End If
580:    End If

' colItems holds row Name as key and row Tag as value: checked rows for the button path, selected
' rows for the context-menu path. Example: three checked rows give three entries, whatever the
' selection.
ExitHere:
590:    Exit Sub

' The label passed here differs from the routine's own name.
ErrorHandler:
600:    subGlobalErrorHandler(Err.Description, Err.Number, Erl, "fMain.SaveEmailsToPDFsToolStripMenuItem1_Click")
    End Sub

    Private Sub lvEmails_ColumnClick(sender As Object, e As ColumnClickEventArgs) Handles lvEmails.ColumnClick
10:     On Error GoTo ErrorHandler

20:     Exit Sub

ExitHere:
30:     Exit Sub

ErrorHandler:
40:     subGlobalErrorHandler(Err.Description, Err.Number, Erl, "fMain.lvEmails_ColumnClick")
    End Sub

    ''' <summary>
    ''' Only sets the shared flag; nothing in this handler stops any running work directly.
    ''' </summary>
    Private Sub cbCancelLoading_ButtonClick(sender As Object, e As EventArgs)
        blnCancelLoading = True
    End Sub

    ''' <summary>
    ''' Shows the about box modally; the routine has no error handler of its own.
    ''' </summary>
    Private Sub AboutToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles AboutToolStripMenuItem.Click
100:    Dim objAbout As New frmAbout
120:    objAbout.ShowDialog()
140:    objAbout = Nothing
    End Sub

    ''' <summary>
    ''' Each of the following menu handlers simply forwards to one shared helper.
    ''' </summary>
    Private Sub ProductWebsiteToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ProductWebsiteToolStripMenuItem.Click
100:    ProductUrl()
    End Sub

    Private Sub FAQsToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles FAQsToolStripMenuItem.Click
100:    KnowledgeBaseUrl()
    End Sub

    Private Sub CheckSupportValidityToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles CheckSupportValidityToolStripMenuItem.Click
100:    subCheckSupportSubscription()
    End Sub

    ''' <summary>
    ''' After the license dialog closes, settings are reread before blnRegistered is tested, so the
    ''' edition label and window title reflect anything the dialog may have changed. Resume Next,
    ''' set before Close, stays active for the rest of the routine.
    ''' </summary>
    Private Sub LicenseInformationToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles LicenseInformationToolStripMenuItem.Click
10:     On Error GoTo ErrorHandler

20:     Dim frmLicense As New fLicense
30:     frmLicense.ShowDialog()
40:     On Error Resume Next
50:     frmLicense.Close()
60:     frmLicense = Nothing
70:     Err.Clear()

80:     Dim strVersion As String = ""
90:     objGlobalSettings.ReadSettings()

100:    If blnRegistered Then
110:        strVersion = "REGISTERED EDITION"
120:    Else
130:        strVersion = "TRIAL EDITION"
140:    End If
150:    lblVersion.Text = strVersion

160:    Me.Text = "PeldeNor Gmail to PDF Converter (" & fncAppVersion() & ") " & strVersion

' The title is built from the fixed name, fncAppVersion() and the edition text, e.g. "(<version>)
' TRIAL EDITION".
ExitHere:
170:    Exit Sub

' The reported name differs from this handler's own name.
ErrorHandler:
180:    subGlobalErrorHandler(Err.Description, Err.Number, Erl, "fMain.cmdAbout_Click")
    End Sub

    ''' <summary>
    ''' Opens the help PDF through a shared helper.
    ''' </summary>
    Private Sub HelpManualToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles HelpManualToolStripMenuItem.Click
100:    OpenHelpPDFFile()
    End Sub


    ''' <summary>
    ''' Pre-fills the filter dialog from enFilterData. Dates are copied only when IsValidDate
    ''' accepts them, so an unset stored date leaves the picker at its default value. OK replaces
    ''' the whole filter and reloads the tree, Abort removes it, and any other result leaves the
    ''' current filter as it is.
    ''' </summary>
    Private Sub cbFilterPst_Click(sender As Object, e As EventArgs) Handles cbFilterPst.Click
10:     On Error GoTo ErrorHandler

20:     Dim frmFilter As New frmFilters
30:     Dim result As DialogResult

40:     frmFilter.setCaptions()

50:     With frmFilter
60:         .tbKeywords.Text = enFilterData.fKeyword
70:         .cmbIn.SelectedIndex = enFilterData.fIn
80:         .tbFrom.Text = enFilterData.fFrom
90:         .tbTo.Text = enFilterData.fTo
100:        .cmbTimeValue.Text = enFilterData.fTimeValue
110:        If IsValidDate(enFilterData.dteStartDate) Then
120:            .dtStart.Value = fNZ(enFilterData.dteStartDate, VariantType.Date)
130:        End If
140:        If IsValidDate(enFilterData.dteEndDate) Then
150:            .dtEnd.Value = fNZ(enFilterData.dteEndDate, VariantType.Date)
160:        End If
170:    End With

180:    result = frmFilter.ShowDialog()

190:    If result = Windows.Forms.DialogResult.OK Then
200:        blnFilteredApplied = True

210:        enFilterData = New structFilterData
220:        With frmFilter
230:            enFilterData.fKeyword = .tbKeywords.Text
240:            enFilterData.fIn = .cmbIn.SelectedIndex
250:            enFilterData.fFrom = .tbFrom.Text
260:            enFilterData.fTo = .tbTo.Text
270:            enFilterData.fTimeValue = .cmbTimeValue.Text
280:            enFilterData.dteStartDate = .dtStart.Value
290:            enFilterData.dteEndDate = .dtEnd.Value
                'Time value
300:            GetTimePeriod(.cmbTimeValue.Text, frmFilter)
310:        End With
320:        cbFilterPst.Image = il16.Images("filter_applied")
330:        lblFilterStatus.Text = CONST_FILTER_APPLIED
            ' Runs after enFilterData, the button icon and the status label are updated, so the
            ' reload sees the new filter values.
            ApplyFilterToTreeView()
340:    ElseIf result = Windows.Forms.DialogResult.Abort Then
350:        RemoveFilter()
360:    End If

' Only the normal path releases the dialog reference; the error path ends in the handler.
ExitHere:
370:    frmFilter = Nothing
380:    Exit Sub

ErrorHandler:
390:    subGlobalErrorHandler(Err.Description, Err.Number, Erl, "fMain.cbFilterPst_Click")
    End Sub

    ''' <summary>
    ''' Resets the progress label, percentage and bar, hides and empties the email list, and moves
    ''' the cancel button into column 2, row 0 of tlpFolderTop before restarting the worker.
    ''' CancelAsync only requests a stop and does not wait, so if the previous run is still busy,
    ''' RunWorkerAsync throws and the error is reported through ErrorHandler.
    ''' </summary>
    Private Sub ApplyFilterToTreeView()
10:     On Error GoTo ErrorHandler

20:     lblLoading.Text = ""
30:     lblPercentage.Text = ""
40:     lblSearchInfo.Text = ""
50:     pb.Value = 0
60:     pb.Visible = False
70:     lvEmails.Visible = False
80:     pFolderInfo.Visible = True
90:     lvEmails.Items.Clear()
100:    tlpFolderTop.Controls.Add(cmdCancelLoad, 2, 0)
110:    cmdCancelLoad.Visible = True
120:    cmdCancelLoad.Dock = DockStyle.Fill
        'Refresh Tree View
130:    BackgroundWorker1.CancelAsync()
140:    BackgroundWorker1.RunWorkerAsync()

ExitHere:
150:    Exit Sub

ErrorHandler:
160:    subGlobalErrorHandler(Err.Description, Err.Number, Erl, "fMain.ApplyFilterToTreeView")
    End Sub

End Class
