' Fills the settings form from the shared objGlobalSettings object when it loads. Each stored
' integer switch or choice becomes a checked box, a selected radio button or a combo selection,
' and text settings are copied straight into text boxes. Dependent controls are then enabled from
' the boxes that govern them. Fixed lists of paper sizes, date formats and naming schemes are
' added before the stored values select into them, and the automation folder list is drawn into
' the list view. Template combos and lists are rebuilt from profile files in the templates folder,
' and the license object decides which purchase, upgrade and automation controls are shown or
' usable.
Imports PeldeNor.FileToPDFHelper

Partial Public Class frmSettings
    Inherits System.Windows.Forms.Form

    Friend WithEvents Label7 As Label
    ' The automation switch as loaded, before the user changes it.
    Private intLocalEnableAutomation As Integer
    ''' <summary>
    ''' Filled with Bates template names by LoadTemplatesToComboBox, alongside cboTemplatesBates,
    ''' which also holds a leading blank entry for no template.
    ''' </summary>
    Friend WithEvents lbTemplatesBates As ListBox
    Friend WithEvents Label9 As Label
    Friend WithEvents cboTemplatesBates As ComboBox
    Friend WithEvents Label10 As Label
    Friend WithEvents Label4 As Label
    ''' <summary>
    ''' These six page-number radio buttons stand for stored intPageNumberLocation values 0 to 5:
    ''' top left, top center, top right, bottom left, bottom center, bottom right.
    ''' </summary>
    Friend WithEvents optBottomRight As RadioButton
    Friend WithEvents optBottomLeft As RadioButton
    Friend WithEvents optTopLeft As RadioButton
    Friend WithEvents optTopRight As RadioButton
    Friend WithEvents optBottomCenter As RadioButton
    Friend WithEvents optTopCenter As RadioButton

    ''' <summary>
    ''' Runs once per form load and only reads settings into controls. The paper, date and naming
    ''' combos are filled here before their stored values are selected, so selecting must stay after
    ''' the Items.Add blocks.
    ''' </summary>
    Private Sub frmSettings_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load

10:     On Error GoTo EH
        ' Integer settings are assigned to Checked through implicit conversion, so 0 leaves a box
        ' unchecked and any nonzero value checks it.
        chkIncludeSubFolders.Checked = objGlobalSettings.intIncludeSubFolders
20:     chkPrintFileNameInHeader.Checked = objGlobalSettings.intPrintFileNameInHeader
30:     If objGlobalSettings.intPrintFileNameLocation = 0 Then
40:         optFileNameTop.Checked = True
50:     Else
60:         optFileNameBottom.Checked = True
70:     End If
80:     chkShowContextMenuQuickPDF.Checked = objGlobalSettings.intShowContextMenuQuickPDF
90:     chkShowContextMenuAppendPDF.Checked = objGlobalSettings.intShowContextMenuAppendPDF
100:    chkShowContextMenuEmailPDF.Checked = objGlobalSettings.intShowContextMenuEmailPDF
110:    If objGlobalSettings.intMSGChoice = 0 Then
120:        optMsgOwnPDFs.Checked = True
130:    ElseIf objGlobalSettings.intMSGChoice = 1 Then
140:        optMsgOnePDF.Checked = True
150:    ElseIf objGlobalSettings.intMSGChoice = 2 Then
160:        optMsgPortfolio.Checked = True
170:    Else
180:        optMsgNone.Checked = True
190:    End If
200:    If objGlobalSettings.intZIPChoice = 0 Then
210:        optZipOwnPDFs.Checked = True
220:    ElseIf objGlobalSettings.intZIPChoice = 1 Then
230:        optZipOnePDF.Checked = True
240:    Else
250:        optZipPortfolio.Checked = True
260:    End If
270:    If objGlobalSettings.intTiFFChoice = 0 Then
280:        optTiFFOwnPDFs.Checked = True
290:    Else
300:        optTiFFOnePDF.Checked = True
310:    End If
320:    If objGlobalSettings.intEmailChoice = 0 Then
330:        optEmailOwnPDFs.Checked = True
340:    ElseIf objGlobalSettings.intEmailChoice = 1 Then
350:        optEmailOnePDF.Checked = True
360:    Else
370:        optEmailPortfolio.Checked = True
380:    End If

390:    tbEmailOnePDFName.Text = objGlobalSettings.EmailOnePDFName
400:    tbEmailPortfolioName.Text = objGlobalSettings.EmailPortfolioName
410:    chkZipFileToPDFSubfolder.Checked = objGlobalSettings.intZipFileToPDFSubfolder
420:    chkZipFileToPDFOpenFolder.Checked = objGlobalSettings.intZipFileToPDFOpenFolder
430:    chkIgnorePassword.Checked = objGlobalSettings.intIgnorePassword
440:    chkEmbedPasswordProtectedPdfs.Checked = objGlobalSettings.intEmbedPasswordProtectedPdfs
450:    chkIncludeMarkup.Checked = objGlobalSettings.intIncludeMarkup
460:    chkAddPageNumber.Checked = objGlobalSettings.intAddPageNumber
2250:   Select Case objGlobalSettings.intPageNumberLocation
            ' Maps the stored page number location onto the six radio buttons. A value outside 0
            ' to 5 checks none of them.
            Case 0
2260:           optTopLeft.Checked = True
2270:       Case 1
2280:           optTopCenter.Checked = True
2290:       Case 2
2300:           optTopRight.Checked = True
2310:       Case 3
2320:           optBottomLeft.Checked = True
            ' Values 4 and 5 cover the bottom center and bottom right positions.
            Case 4
                optBottomCenter.Checked = True
            Case 5
                optBottomRight.Checked = True
2330:   End Select
560:    chkAddFooterCaption.Checked = objGlobalSettings.intAddFooterCaption
570:    tbFooterCaption.Text = objGlobalSettings.strFooterCaption
580:    chkFilterFileExtension.Checked = objGlobalSettings.intFilterFileExtension
590:    chkAddBookmark.Checked = objGlobalSettings.intAddBookmark
600:    Err.Clear()
610:    LoadTemplatesToComboBox()
620:    panelConvertToPDFAndEmail.Enabled = chkShowContextMenuEmailPDF.Checked
630:    chkZipFileToPDFSubfolder.Enabled = chkShowContextMenuQuickPDF.Checked
640:    chkZipFileToPDFOpenFolder.Enabled = chkZipFileToPDFSubfolder.Enabled And chkZipFileToPDFSubfolder.Checked
650:    tbFooterCaption.Enabled = chkAddFooterCaption.Checked
660:    gbPageNumber.Enabled = chkAddPageNumber.Checked

670:    chkWatermarkPdfFileSystem.Checked = objGlobalSettings.intWatermarkPdfFileSystem
680:    chkWatermarkPdfEmailed.Checked = objGlobalSettings.intWatermarkPdfEmailed
690:    chkWatermarkPdfAppended.Checked = objGlobalSettings.intWatermarkPdfAppended
700:    chkWatermarkAutoPdf.Checked = objGlobalSettings.intWatermarkAutoPdf

720:    chkSecurityPdfFileSystem.Checked = objGlobalSettings.intSecurityPdfFileSystem
730:    chkSecurityPdfEmailed.Checked = objGlobalSettings.intSecurityPdfEmailed
740:    chkSecurityPdfAppended.Checked = objGlobalSettings.intSecurityPdfAppended
710:    chkSecurityAutoPdf.Checked = objGlobalSettings.intSecurityAutoPdf

7201:   chkBatesPdfFileSystem.Checked = objGlobalSettings.intBatesPdfFileSystem
7301:   chkBatesPdfEmailed.Checked = objGlobalSettings.intBatesPdfEmailed
7401:   chkBatesPdfAppended.Checked = objGlobalSettings.intBatesPdfAppended
7101:   chkBatesAutoPdf.Checked = objGlobalSettings.intBatesAutoPdf

750:    chkPDFACompliant.Checked = objGlobalSettings.intPDFACompliant
760:
770:    chkInsertFolderTitleInPDF.Checked = objGlobalSettings.intInsertFolderTitlePage 'TTP 1989
780:    chkDiscardMessageHeaders.Checked = objGlobalSettings.intDiscardMessageHeaders 'TTP 1934
790:    chkDiscardEmailAddresses.Checked = objGlobalSettings.intDiscardEmailAddresses 'TTP 1934
800:    chkEmbedUnsupportedFilesInOriginalFormat.Checked = objGlobalSettings.intEmbedUnsupportedFilesInOriginalFormat 'TTP 1946

        'added list of possible paper sizes to choose from TTP 869
810:    With cboPaperSize
820:        .Items.Add("Letter")
830:        .Items.Add("Tabloid")
840:        .Items.Add("Ledger")
850:        .Items.Add("Legal")
860:        .Items.Add("Executive")
870:        .Items.Add("A3")
880:        .Items.Add("A4")
890:        .Items.Add("A5")
900:        .Items.Add("B4")
910:        .Items.Add("B5")
920:        .Items.Add("Note")
930:        .Items.Add("11x17")
940:        .Items.Add("")
950:    End With

        'TTP 377
960:    With cboDateFormat
970:        .Items.Add("")
980:        .Items.Add("yyyyMMdd.HHmmss")
990:        .Items.Add("yyyyMMdd_HHmmss")
1000:       .Items.Add("yyyyMMdd-HHmmss")
1010:       .Items.Add("yyyy.MM.dd.HH.mm.ss")
1020:       .Items.Add("yyyy_MM_dd_HH_mm_ss")
1030:       .Items.Add("yyyy-MM-dd-HH-mm-ss")
1040:       .Items.Add("MM.dd.yyyy.HH.mm.ss")
1050:       .Items.Add("MM_dd_yyyy_HH_mm_ss")
1060:       .Items.Add("MM-dd-yyyy-HH-mm-ss")
1070:       .Items.Add("dd.MM.yyyy.HH.mm.ss")
1080:       .Items.Add("dd_MM_yyyy_HH_mm_ss")
1090:       .Items.Add("dd-MM-yyyy-HH-mm-ss")
1100:       .Items.Add("yyyyMMdd")
1110:       .Items.Add("yyyy.MM.dd")
1120:       .Items.Add("yyyy_MM_dd")
1130:       .Items.Add("yyyy-MM-dd")
1140:       .Items.Add("MM.dd.yyyy")
1150:       .Items.Add("MM_dd_yyyy")
1160:       .Items.Add("MM-dd-yyyy")
1170:       .Items.Add("dd.MM.yyyy")
1180:       .Items.Add("dd_MM_yyyy")
1190:       .Items.Add("dd-MM-yyyy")
1200:       .Items.Add("yyyyMMddHHmm")
1210:   End With

        'TTP 1354
        'new ToPDF options
1220:   With cboPDFNamingScheme
1230:       .Items.Add("Source Filename")
1240:       .Items.Add("Source Filename + Source Extension")
1250:       .Items.Add("Source Filename + Created TimeStamp")
1260:       .Items.Add("Source Filename + TimeStamp (Now)")
1270:       .Items.Add("Created TimeStamp + Source Filename")
1280:       .Items.Add("TimeStamp (Now) + Source Filename")
1290:   End With

1300:   With objGlobalSettings
1310:       On Error Resume Next
1320:       cboPDFNamingScheme.SelectedIndex = .intNamingScheme
1330:       Err.Clear()
1340:       On Error Resume Next
1350:       cboDateFormat.SelectedItem = .DateFormatToUse
1360:       Err.Clear()
1370:       cboPaperSize.SelectedIndex = GetSelectedIndexFromPaperSize(.intPaperSize)
1380:       chkUseOriginalImageSize.Checked = .intOriginalSize
1390:       If .intPaperOrientation = 0 Then
1400:           optOrientationPortrait.Checked = True
1410:       Else
1420:           optOrientationLandscape.Checked = True
1430:       End If
1440:       If .intPDFOptimizedFor = 0 Then
1450:           optionPDFOptimizationQuality.Checked = True
1460:       Else
1470:           optionPDFOptimizationSize.Checked = True
1480:       End If
1490:       intLocalEnableAutomation = .intEnableAutomation
1500:       chkEnableAutomation.Checked = .intEnableAutomation
1510:   End With
1520:   objGlobalSettings.objAutomationList.ToListView(lvFolders)

1530:   If mLicense.IsEnterpriseLicense Then
1540:       cmdLicense.Visible = False
1550:       lblPurchase.Visible = False
1560:       chkNewUpdate.Visible = False
1570:       lblUpgradeRequired.Visible = False
1580:       lblUpgradeNow.Visible = False
1590:   Else
1600:       lblPurchase.Visible = Not mLicense.blnRegistered
1610:       If mLicense.IsPersonalLicense() Then
1620:           chkEnableAutomation.Enabled = False
1630:           cmdAdd.Enabled = False
1640:           cmdEdit.Enabled = False
1650:           cmdRemove.Enabled = False
1660:           lvFolders.Enabled = False
1670:           lblUpgradeRequired.Visible = True
1680:           lblUpgradeNow.Visible = True
1690:       Else
1700:           chkEnableAutomation.Enabled = True
1710:           cmdAdd.Enabled = True
1720:           cmdEdit.Enabled = True
1730:           cmdRemove.Enabled = True
1740:           lvFolders.Enabled = True
1750:           lblUpgradeRequired.Visible = False
1760:           lblUpgradeNow.Visible = False
1770:       End If
1780:   End If
1790:   Exit Sub
' Any error raised before error handling switches to Resume Next inside the With block lands here.
' It passes the error details and this routine's name to the shared handler, and the rest of the
' load is skipped.
EH:
1800:   subGlobalErrorHandler(Err.Description, Err.Number, Erl, "fSettings.frmSettings_Load")
    End Sub


    ''' <summary>
    ''' Turns a stored paper size code into the position of the matching item in cboPaperSize. The
    ''' returned indexes follow the order in which frmSettings_Load adds the items, so the two must
    ''' change together.
    ''' </summary>
    Private Function GetSelectedIndexFromPaperSize(intPaperSize As Integer) As Integer
        ' For example, a stored 7 returns 6, the seventh item "A4". Any unlisted code, such as 3,
        ' falls to Case Else and returns 12, the blank last item.
        Select Case intPaperSize
            Case 2 ' Letter
                Return 0
            Case 23 ' Tabloid
                Return 1
            Case 19 ' Ledger
                Return 2
            Case 4 ' Legal
                Return 3
            Case 5 ' Executive
                Return 4
            Case 6 ' A3
                Return 5
            Case 7 ' A4
                Return 6
            Case 9 ' A5
                Return 7
            Case 10 ' B4
                Return 8
            Case 11 ' B5
                Return 9
            Case 20 ' Note
                Return 10
            Case 1 ' 11x17
                Return 11
            Case Else
                Return 12
        End Select
    End Function

    ''' <summary>
    ''' Rebuilds the watermark, security and Bates template lists and combos from the files in the
    ''' templates folder, then reselects each saved default. With blnReload set, it calls
    ''' RememberChosenTemplateComboBoxesValues before anything is cleared, so that method sees the
    ''' current selections.
    ''' </summary>
    Private Sub LoadTemplatesToComboBox(Optional ByVal blnReload As Boolean = False)

10:     On Error GoTo EH
20:     If blnReload Then
30:         RememberChosenTemplateComboBoxesValues()
40:     End If
        Dim strPath As String, strTemplateName As String, intWPROFILECount As Integer
50:     lbTemplatesWatermark.Items.Clear()
60:     lbTemplatesSecurity.Items.Clear()
        ' Every list and combo is cleared before refilling, so calling this again, for example on
        ' reload, does not duplicate names.
        lbTemplatesBates.Items.Clear()
80:     cboTemplatesWatermark.Items.Clear()
90:     cboTemplatesSecurity.Items.Clear()
801:    cboTemplatesBates.Items.Clear()
170:    strPath = mGlobal.GetTemplatesFolder()
180:    intWPROFILECount = 0
190:    cboTemplatesWatermark.Items.Add(" ")
200:    cboTemplatesSecurity.Items.Add(" ")
        ' Each combo starts with a single-space item ahead of the file names, giving the user a
        ' way to choose no template.
        cboTemplatesBates.Items.Add(" ")
280:    'For each template file add a ComboBox item (get the filenames without extension)
290:    For Each File As String In My.Computer.FileSystem.GetFiles(strPath)
300:        strTemplateName = mFileHandling.GetFileNameWithoutExtension(File)
310:        If LCase(Strings.Right(File, Len(".wprofile"))) = ".wprofile" Then
370:            cboTemplatesWatermark.Items.Add(strTemplateName)
400:            lbTemplatesWatermark.Items.Add(strTemplateName)
410:        ElseIf LCase(Strings.Right(File, Len(".sprofile"))) = ".sprofile" Then
420:            cboTemplatesSecurity.Items.Add(strTemplateName)
450:            lbTemplatesSecurity.Items.Add(strTemplateName)
4101:       ElseIf LCase(Strings.Right(File, Len(".bprofile"))) = ".bprofile" Then
4201:           cboTemplatesBates.Items.Add(strTemplateName)
4501:           lbTemplatesBates.Items.Add(strTemplateName)
460:        End If
470:    Next
        ' From here on, a failure while applying a saved default does not jump to the handler.
        ' Each later default is still attempted, and Err.Clear afterwards drops any leftover
        ' error.
        On Error Resume Next
520:    If Trim(objGlobalSettings.DefaultTemplateWatermark) <> "" Then
530:        cboTemplatesWatermark.Text = objGlobalSettings.DefaultTemplateWatermark
540:    End If
550:    If Trim(objGlobalSettings.DefaultTemplateSecurity) <> "" Then
560:        cboTemplatesSecurity.Text = objGlobalSettings.DefaultTemplateSecurity
570:    End If
5501:   If Trim(objGlobalSettings.DefaultTemplateBates) <> "" Then
5601:       cboTemplatesBates.Text = objGlobalSettings.DefaultTemplateBates
5701:   End If

760:    Err.Clear()
770:    Exit Sub
' Errors from the clearing and folder scan above land here, leaving the lists partly filled, and
' are passed with this routine's name to the shared handler.
EH:
780:    subGlobalErrorHandler(Err.Description, Err.Number, Erl, "frmSettings.LoadTemplatesToComboBox")
    End Sub

End Class
