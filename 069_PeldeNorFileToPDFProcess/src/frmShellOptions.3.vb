' Sets up the conversion options dialog when it loads, based on the license state and on the files
' held in PDFParameters.dicFiles. A single file gets one of three panels (multi-page TIFF, ZIP or
' plain file), its last saved output choice is restored, and the layout shrinks to one fixed-size
' column. Several files instead restore the merged file name, the output choice, the list column
' widths and the form size, then fill and re-sort the file list. Both paths then restore the
' output folder checkbox and apply the default templates and captions. objUISettings is created
' first because every Read call and choice lookup after it depends on it.
Imports PeldeNor.FileToPDFHelper

Partial Public Class frmShellOptions
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' All four panels are docked to fill at the origin, so they overlap, and each starts hidden so
    ''' that the mode branch makes only one visible. Single-file mode reads dicFiles.First, so it
    ''' needs at least one entry, or the error jumps to InitError. The fixed dialog height is the
    ''' sum of the first three tlpLeft row heights plus the status strip plus 100. For example, rows
    ''' of 100, 150 and 80 with a 22-pixel strip give a height of 452.
    ''' </summary>
    Private Sub frmShellOptions_Load(sender As Object, e As EventArgs) Handles MyBase.Load
10:     On Error GoTo InitError

20:     Dim strFileTitle As String = ""

30:     Me.Text = My.Application.Info.ProductName & String.Format(" - {0}", My.Application.Info.Version.ToString)

        'Initialize UI
40:     objUISettings = New FileToPDFHelper.cUISettings

50:     If FileToPDFHelper.mLicense.IsEnterpriseLicense Then
60:         cmdLicense.Visible = False
70:         lblPurchase.Visible = False
80:         chkNewUpdate.Visible = False
90:     End If

100:    st.ImageList = il16 ' Put this in your ImageList
110:    tsPasswordApplied.ImageKey = "NoPassword"
120:    tsWatermarkApplied.ImageKey = "NoWatermark"
130:    tsPage.ImageKey = "PaperSetup"
140:    tsQueue.Text = ""

150:    panelSingleFile.Left = 0
160:    panelSingleFile.Top = 0
170:    panelSingleFile.Dock = DockStyle.Fill

180:    panelMultipleFiles.Left = 0
190:    panelMultipleFiles.Top = 0
200:    panelMultipleFiles.Dock = DockStyle.Fill

210:    panelZip.Left = 0
220:    panelZip.Top = 0
230:    panelZip.Dock = DockStyle.Fill

240:    panelTIFF.Left = 0
250:    panelTIFF.Top = 0
260:    panelTIFF.Dock = DockStyle.Fill

270:    panelMultipleFiles.Visible = False
280:    panelSingleFile.Visible = False
290:    panelZip.Visible = False
300:    panelTIFF.Visible = False

310:    tbOnePDFName.Visible = False
320:    tbSinglePDFName.Visible = False
330:    tbOnePDFNameZIP.Visible = False
340:    tbOnePDFNameTIFF.Visible = False

350:    lblPurchase.Visible = Not FileToPDFHelper.mLicense.blnRegistered
360:    cmdSave.Enabled = FileToPDFHelper.mLicense.blnEval

370:    If Not FileToPDFHelper.mLicense.blnEval Then
380:        lblWarningMultiple.Text = "The 30 days trial has expired!" & vbNewLine &
                                    "If you have a license key, click 'License...' button to unlock" & vbNewLine &
                                    "Click 'Purchase' link above to purchase a license."
390:    End If

400:    Dim FileKey As String = ""

410:    If blnSingleFileMode Then
            'Single file

420:        FileKey = PDFParameters.dicFiles.First.Key
430:        strFileTitle = FileToPDFHelper.mFileHandling.GetFileNameWithoutExtension(FileKey) & ".pdf"

440:        strChosenFilePathTT = FileKey

450:        Dim strSubFolderText As String = "SubFolder '" & FileToPDFHelper.mFileHandling.GetFileNameWithoutExtension(FileKey) & "'"
460:        optSingleXSubFolder.Text = strSubFolderText
470:        optMultipleSeparateXSubFolderZIP.Text = strSubFolderText
480:        optMultipleOnePDFXSubfolderZIP.Text = strSubFolderText

490:        optMultipleSeparateXSubFolderTIFF.Text = strSubFolderText
500:        optMultipleOnePDFXSubfolderTIFF.Text = strSubFolderText

510:        If blnMultiPagesTiffFile Then

520:            objUISettings.ReadUITiffFile()

530:            tbOnePDFNameTIFF.Text = strFileTitle

540:            lblTIFF.Text &= " (" & FileToPDFHelper.mFileHandling.fncGetFileName(FileKey) & " - " & intMultiPagesCount & ")"
550:            panelTIFF.Visible = True

560:            Select Case objUISettings.TiffFile_Choice
                    ' The stored TIFF choice maps to radio buttons. Values 0–3 give separate PDFs
                    ' in the same folder, a named subfolder, an email attachment or a custom
                    ' folder. Values 4–7 use the same four targets for one merged PDF. A value
                    ' outside 0–7 matches no case and leaves no button checked.
                    Case 0
570:                    optMultipleSeparatePDFSameFolderTIFF.Checked = True
580:                Case 1
590:                    optMultipleSeparateXSubFolderTIFF.Checked = True
600:                Case 2
610:                    optMultipleSeparateEmailAttachmentTIFF.Checked = True
620:                Case 3
630:                    optMultipleSeparateCustomFolderTIFF.Checked = True
640:                Case 4
650:                    optMultipleOnePDFSameFolderTIFF.Checked = True
660:                Case 5
670:                    optMultipleOnePDFXSubfolderTIFF.Checked = True
680:                Case 6
690:                    optMultipleOnePDFEmailAttachmentTIFF.Checked = True
700:                Case 7
710:                    optMultipleOnePDFCustomFolderTIFF.Checked = True
720:            End Select

730:        ElseIf blnZipFile Then

740:            objUISettings.ReadUIZipFile()

750:            tbOnePDFNameZIP.Text = strFileTitle

760:            lblZip.Text &= " (" & FileToPDFHelper.mFileHandling.fncGetFileName(FileKey) & ")"
770:            panelZip.Visible = True

780:            Select Case objUISettings.ZipFile_Choice
                    ' The ZIP choice follows the same 0–7 layout as the TIFF choice, but it is
                    ' read from ZipFile_Choice, which ReadUIZipFile filled just above.
                    Case 0
790:                    optMultipleSeparatePDFSameFolderZIP.Checked = True
800:                Case 1
810:                    optMultipleSeparateXSubFolderZIP.Checked = True
820:                Case 2
830:                    optMultipleSeparateEmailAttachmentZIP.Checked = True
840:                Case 3
850:                    optMultipleSeparateCustomFolderZIP.Checked = True
860:                Case 4
870:                    optMultipleOnePDFSameFolderZIP.Checked = True
880:                Case 5
890:                    optMultipleOnePDFXSubfolderZIP.Checked = True
900:                Case 6
910:                    optMultipleOnePDFEmailAttachmentZIP.Checked = True
920:                Case 7
930:                    optMultipleOnePDFCustomFolderZIP.Checked = True
940:            End Select

950:        Else
960:            objUISettings.ReadUISingleFile()

970:            tbSinglePDFName.Text = strFileTitle

980:            lblSingle.Text &= " (" & FileToPDFHelper.mFileHandling.fncGetFileName(FileKey) & ")"
990:            panelSingleFile.Visible = True

1000:           Select Case objUISettings.SingleFile_Choice
                    ' The single-file numbering differs from the multi-file layouts. Here 1 is the
                    ' converted subfolder, 3 is the custom folder and 4 is the email attachment.
                    ' That mapping must stay in step with whatever writes SingleFile_Choice.
                    Case 0
1010:                   optSingleSameFolder.Checked = True
1020:               Case 1
1030:                   optSingleConvertedSubFolder.Checked = True
1040:               Case 2
1050:                   optSingleXSubFolder.Checked = True
1060:               Case 3
1070:                   optSingleCustomFolder.Checked = True
1080:               Case 4
1090:                   optSingleAsEmailAttachment.Checked = True
1100:           End Select

            End If


            'Remove the table for multiple files
1110:       tlpMain.Controls.Remove(tlpFiles)

1120:       tlpFiles.Visible = False


            'Single file -> Remove vertical divider
1130:       tlpMain.Controls.Remove(lblDivider)
1140:       lblDivider.Visible = False

            'Single file -> 1 column
1150:       tlpMain.ColumnCount = 1
1160:       tlpMain.ColumnStyles(0).Width = 540

1170:       Me.FormBorderStyle = Windows.Forms.FormBorderStyle.FixedDialog

1180:       Me.Width = 550
1190:       Me.Height = tlpLeft.RowStyles(0).Height +
                    tlpLeft.RowStyles(1).Height +
                    tlpLeft.RowStyles(2).Height +
                    st.Height + 100
1200:       Me.SizeGripStyle = SizeGripStyle.Hide

1210:       tsQueue.Visible = False
1220:       st.GripStyle = ToolStripGripStyle.Hidden
1230:       st.SizingGrip = False
1240:   Else
            'Multiple files

1250:       If (PDFParameters.dicFiles.Count = 0 And blnEmptyCommand = False) Then
1260:           lblIssue.Text = "Unsupported file(s)"
1270:       End If

1280:       If PDFParameters.dicFiles.Count > 0 Then
1290:           strChosenFilePathTT = PDFParameters.dicFiles.First.Key
1300:       End If

            'Read settings
1310:       objUISettings.ReadUIMultipleFiles()

1320:       strFileTitle = objUISettings.MultipleFiles_MergedDocName

1330:       If strFileTitle = "" Then
                ' An empty saved merge name falls back to MergedDocuments.pdf, so the merge name
                ' box is never blank on first use.
                strFileTitle = "MergedDocuments.pdf"
            End If

            'TextBox - Merging - PDF Filename
1340:       tbOnePDFName.Text = strFileTitle

1350:       Select Case objUISettings.MultipleFiles_Choice
                Case 0
1360:               optMultipleSeparatePDFSameFolder.Checked = True
1370:           Case 1
1380:               optMultipleSeparateConvertedSubFolder.Checked = True
1390:           Case 2
1400:               optMultipleSeparateEmailAttachment.Checked = True
1410:           Case 3
1420:               optMultipleSeparateCustomFolder.Checked = True

1430:           Case 4
1440:               optMultipleOnePDFSameFolder.Checked = True
1450:           Case 5
1460:               optMultipleOnePDFConvertedSubfolder.Checked = True
1470:           Case 6
1480:               optMultipleOnePDFEmailAttachment.Checked = True
1490:           Case 7
1500:               optMultipleOnePDFCustomFolder.Checked = True
1510:       End Select

            ' A stored width of zero counts as unset and gets a default: 200 for name, folder and
            ' modified, and 100 for size. Any non-zero width is kept as it is. Columns are added
            ' as name, size, modified, folder, with tags matching their keys. The form size is
            ' raised to at least 800×500, so a saved 640×480 opens at 800×500. Sorting is
            ' reapplied only after ShowFiles has filled the list.
            Dim intColName As Integer = objUISettings.MultipleFiles_Col_Name
1520:       Dim intColFolder As Integer = objUISettings.MultipleFiles_Col_Folder
1530:       Dim intColSize As Integer = objUISettings.MultipleFiles_Col_Size
1540:       Dim intColModified As Integer = objUISettings.MultipleFiles_Col_Modified

1550:       If intColName = 0 Then intColName = 200
1560:       If intColFolder = 0 Then intColFolder = 200
1570:       If intColSize = 0 Then intColSize = 100
1580:       If intColModified = 0 Then intColModified = 200

            ' Add columns.
1590:       With Me.lvFiles
1600:           .Columns.Add(
                     key:="colFileName",
                     Width:=intColName,
                     text:="File Name").Tag = "colFileName"
1610:           .Columns.Add(
                     key:="colSize",
                     Width:=intColSize,
                     text:="Size").Tag = "colSize"
1620:           .Columns.Add(
                     key:="colModified",
                     Width:=intColModified,
                     text:="Modfied").Tag = "colModified"
1630:           .Columns.Add(
                     key:="colFolder",
                     Width:=intColFolder,
                     text:="Source Folder").Tag = "colFolder"
1640:       End With


1650:       Dim intFormWidth As Integer = objUISettings.Form_Width
1660:       Dim intFormHeight As Integer = objUISettings.Form_Height
1670:       If intFormWidth < 800 Then intFormWidth = 800
1680:       If intFormHeight < 500 Then intFormHeight = 500
1690:       Me.Width = intFormWidth
1700:       Me.Height = intFormHeight

            'Populate files list
1710:       ShowFiles()


1720:       If Not m_SortingColumn Is Nothing Then
1730:           mListViewFunctions.lvwBooks_ColumnClick(lvFiles, m_SortingColumn, m_SortingColumn.Index)
1740:       End If

1750:       panelMultipleFiles.Visible = True

1760:       tsQueue.Text = GetFilesDisplay()

1770:   End If

1780:   chkShowOutput.Checked = objUISettings.intShow_Output_Folder <> 0

1790:   ApplyDefaultTemplatesToPDFParameters()

1800:   SetupCaptions()

1810:   Exit Sub
' Any runtime error in the load jumps here, and Erl reports the numeric label of the failing
' statement. The steps after that statement are skipped, so the form may be only partly set up.
InitError:
1820:   subGlobalErrorHandler(Err.Description, Err.Number, Erl, "frmShellOptions.frmShellOptions_Load")
    End Sub

End Class
