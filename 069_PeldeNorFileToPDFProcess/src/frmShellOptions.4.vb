' Fills the options window of a file-to-PDF converter and records what the user chose in it. It
' sets tooltips that name the folder each output option writes to. It loads the default watermark,
' security and Bates templates into the shared PDF parameters and shows the result on the status
' strip. It also copies the chosen output option and window layout into objUISettings, and adds
' the shared file dictionary's entries to the queue list. The methods share the form's controls,
' mode flags such as blnSingleFileMode and blnZipFile, and the PDFParameters object in
' FileToPDFHelper.mMain. Each method uses numbered line labels with On Error GoTo, so a caught
' failure goes to subGlobalErrorHandler with Erl and the method name instead of being raised to
' the caller.
Imports System.ComponentModel
Imports System.IO
Imports PeldeNor.FileToPDFHelper
Imports [Select].Pdf

Partial Public Class frmShellOptions
    Inherits Form

#Region " ToolTips "

    ''' <summary>
    ''' Builds every tooltip from the current strChosenFilePathTT and the current text of the three
    ''' PDF name boxes, so the text is fixed at the moment this runs and only a later call picks up
    ''' changes. The folder is taken once and passed through fncClearEndSlash wherever a subfolder
    ''' is appended, so no doubled separator appears. For example, a chosen path of
    ''' C:\Docs\Report.docx gives the folder C:\Docs and the name Report. The "X subfolder" tips
    ''' then read C:\Docs\Report, and the Converted tips read C:\Docs\Converted. EnsurePDFExtension
    ''' is applied to each name box before it is quoted.
    ''' </summary>
    Private Sub SetupCaptions()

10:     On Error GoTo ErrorHandler

20:     Dim strChosenFilePathParsed As String = ""

30:     Dim strChosenFileNameParsed As String = ""

40:     strChosenFilePathParsed = mFileHandling.fncGetFolderPath(strChosenFilePathTT)

50:     strChosenFileNameParsed = mFileHandling.GetFileNameWithoutExtension(strChosenFilePathTT)

60:     With TT

70:         .SetToolTip(cbAdd, "Add files from disk To the queue For PDF conversion")
80:         .SetToolTip(cbRemove, "Remove the selected files from the queue")
90:         .SetToolTip(cbUp, "Move the selected files up one level In the queue")
100:        .SetToolTip(cbDown, "Move the selected files down one level In the queue")
110:        .SetToolTip(lvFiles, "The queue list With the chosen files For PDF conversion")
120:        .SetToolTip(cmdSecurity, "Click this To apply security features To PDF output such As Password, PDF restrictions etc.")
130:        .SetToolTip(cmdWatermark, "Click this To apply watermark text Or logo To your PDF output")

150:        .SetToolTip(llRemoveSecurity, "Remove the security features from this PDF Action Plan")
160:        .SetToolTip(llRemoveWatermark, "Remove the watermark features from this PDF Action Plan")

180:        .SetToolTip(cmdSettings, "Click this To control PDF output And tweak settings")
190:        .SetToolTip(cmdAbout, "Click this To show the About dialog box")
200:        .SetToolTip(cmdLicense, "Click this To show the license dialog information")
210:        .SetToolTip(cmdSave, "Click this To Continue With the Action Plan")
220:        .SetToolTip(cmdExit, "Cancel this Action plan And Exit the Application")
230:        .SetToolTip(chkShowOutput, "Check this Option To show the Output folder that contains the newly produced PDFs")

            'labels
240:        .SetToolTip(lblHomePage, "Click To go To the product webpage Of PeldeNor PDF Converter - https://www.peldenor.com/pdf-converter-for-windows/download-setup/")
250:        .SetToolTip(lblFAQs, "Click to go to the KB articles site for PeldeNor PDF Converter - https://www.peldenor.com/kb/category/pdf-converter-for-windows/")
260:        .SetToolTip(lblHelp, "Click to open the 'Help Manual' for PeldeNor PDF Converter")
270:        .SetToolTip(lblPurchase, "Click to purchase a License of PeldeNor PDF Converter - https://www.peldenor.com/pdf-converter-for-windows/download-setup/purchase.asp")

            'Single file to other file paths
280:        .SetToolTip(optSingleSameFolder, "Choose this to output the PDF '" & mSupportingFunctions.EnsurePDFExtension(tbSinglePDFName.Text) & "' in the same folder '" & strChosenFilePathParsed & "'")
290:        .SetToolTip(tbSinglePDFName, "Customize the PDF output file name")
300:        .SetToolTip(optSingleConvertedSubFolder, "Choose this to output the PDF '" & mSupportingFunctions.EnsurePDFExtension(tbSinglePDFName.Text) & "' in '" & mPDFMerger.fncClearEndSlash(strChosenFilePathParsed) & "\Converted' subfolder")
310:        .SetToolTip(optSingleXSubFolder, "Choose this to output the PDF '" & mSupportingFunctions.EnsurePDFExtension(tbSinglePDFName.Text) & "' in '" & mPDFMerger.fncClearEndSlash(strChosenFilePathParsed) & "\" & strChosenFileNameParsed & "' subfolder")
320:        .SetToolTip(optSingleCustomFolder, "Choose this to output the PDF in a Custom folder location of your choosing")
330:        .SetToolTip(optSingleAsEmailAttachment, "Choose this to Email '" & mSupportingFunctions.EnsurePDFExtension(tbSinglePDFName.Text) & "' as Attachment")

340:        .SetToolTip(optMultipleSeparatePDFSameFolder, "Choose this to output the PDF of each of chosen file in the same folder '" & strChosenFilePathParsed & "'")
350:        .SetToolTip(optMultipleSeparateConvertedSubFolder, "Choose this to output the PDF of each of chosen file in the  '" & mPDFMerger.fncClearEndSlash(strChosenFilePathParsed) & "\Converted' subfolder")
360:        .SetToolTip(optMultipleSeparateEmailAttachment, "Choose this to Email each of the chosen file as PDF attachments")
370:        .SetToolTip(optMultipleSeparateCustomFolder, "Choose this to output the PDFs of all the chosen files to a Custom folder location of your choosing")

380:        .SetToolTip(optMultipleOnePDFSameFolder, "Choose this to output One PDF '" & mSupportingFunctions.EnsurePDFExtension(tbOnePDFName.Text) & "' file in the same folder '" & strChosenFilePathParsed & "'")
390:        .SetToolTip(optMultipleOnePDFConvertedSubfolder, "Choose this to output One PDF '" & mSupportingFunctions.EnsurePDFExtension(tbOnePDFName.Text) & "' file in '" & mPDFMerger.fncClearEndSlash(strChosenFilePathParsed) & "\Converted' subfolder")
400:        .SetToolTip(optMultipleOnePDFEmailAttachment, "Choose this to Email One PDF '" & mSupportingFunctions.EnsurePDFExtension(tbOnePDFName.Text) & "' file as Attachment")
410:        .SetToolTip(optMultipleOnePDFCustomFolder, "Choose this to output the One PDF file in a Custom folder location of your choosing")

420:        .SetToolTip(tbOnePDFName, "Customize the One PDF output file name")

            'ZIP
430:        .SetToolTip(optMultipleSeparatePDFSameFolderZIP, "Choose this to output the PDF of each of the file of the ZIP in the same folder '" & strChosenFilePathParsed & "'")
440:        .SetToolTip(optMultipleSeparateXSubFolderZIP, "Choose this to output the PDF of each of the file of the ZIP in the  '" & mPDFMerger.fncClearEndSlash(strChosenFilePathParsed) & "\" & strChosenFileNameParsed & "' subfolder")
450:        .SetToolTip(optMultipleSeparateEmailAttachmentZIP, "Choose this to Email each of the file of the ZIP as PDF attachments")
460:        .SetToolTip(optMultipleSeparateCustomFolderZIP, "Choose this to output the PDFs of all the files of the ZIP to a Custom folder location of your choosing")

470:        .SetToolTip(optMultipleOnePDFSameFolderZIP, "Choose this to output One PDF '" & mSupportingFunctions.EnsurePDFExtension(tbOnePDFNameZIP.Text) & "' file of the ZIP in the same folder '" & strChosenFilePathParsed & "'")
480:        .SetToolTip(optMultipleOnePDFXSubfolderZIP, "Choose this to output One PDF '" & mSupportingFunctions.EnsurePDFExtension(tbOnePDFNameZIP.Text) & "' file of the ZIP in '" & mPDFMerger.fncClearEndSlash(strChosenFilePathParsed) & "\" & strChosenFileNameParsed & "' subfolder")
490:        .SetToolTip(optMultipleOnePDFEmailAttachmentZIP, "Choose this to Email One PDF '" & mSupportingFunctions.EnsurePDFExtension(tbOnePDFNameZIP.Text) & "' file of the ZIP as Attachment")
500:        .SetToolTip(optMultipleOnePDFCustomFolderZIP, "Choose this to output the One PDF file of the ZIP in a Custom folder location of your choosing")

510:        .SetToolTip(tbOnePDFNameZIP, "Customize the One PDF output file name of the ZIP")

            'TIFF
520:        .SetToolTip(optMultipleSeparatePDFSameFolderTIFF, "Choose this to output the PDF of each of the TIFF page in the same folder '" & strChosenFilePathParsed & "'")
530:        .SetToolTip(optMultipleSeparateXSubFolderTIFF, "Choose this to output the PDF of each of the TIFF page in the  '" & mPDFMerger.fncClearEndSlash(strChosenFilePathParsed) & "\" & strChosenFileNameParsed & "' subfolder")
540:        .SetToolTip(optMultipleSeparateEmailAttachmentTIFF, "Choose this to Email each of the TIFF page as PDF attachments")
550:        .SetToolTip(optMultipleSeparateCustomFolderTIFF, "Choose this to output the PDFs of all the TIFF pages to a Custom folder location of your choosing")

560:        .SetToolTip(optMultipleOnePDFSameFolderTIFF, "Choose this to output One PDF '" & mSupportingFunctions.EnsurePDFExtension(tbOnePDFNameTIFF.Text) & "' file of the TIFF in the same folder '" & strChosenFilePathParsed & "'")
570:        .SetToolTip(optMultipleOnePDFXSubfolderTIFF, "Choose this to output One PDF '" & mSupportingFunctions.EnsurePDFExtension(tbOnePDFNameTIFF.Text) & "' file of the TIFF in '" & mPDFMerger.fncClearEndSlash(strChosenFilePathParsed) & "\" & strChosenFileNameParsed & "' subfolder")
580:        .SetToolTip(optMultipleOnePDFEmailAttachmentTIFF, "Choose this to Email One PDF '" & mSupportingFunctions.EnsurePDFExtension(tbOnePDFNameTIFF.Text) & "' file of the TIFF as Attachment")
590:        .SetToolTip(optMultipleOnePDFCustomFolderTIFF, "Choose this to output the One PDF file of the TIFF in a Custom folder location of your choosing")
600:        .SetToolTip(tbOnePDFNameTIFF, "Customize the One PDF output file name of the TIFF")

610:    End With

620:    Exit Sub

' Any failure while building the tooltips lands here. Erl gives the numbered label of the failing
' statement, so tooltips already set before that statement keep their text and later ones are left
' unset.
ErrorHandler:
630:    subGlobalErrorHandler(Err.Description, Err.Number, Erl, "frmShellOptions.SetupCaptions")

    End Sub

#End Region

#Region " Apply Default Template to PDF Parameters "


    ''' <summary>
    ''' Handles watermark, security and Bates in the same way. A default template name that is blank
    ''' after Trim is skipped. Otherwise its path is built from the templates folder, a backslash,
    ''' the name and a kind-specific extension, and the loaded object replaces the matching member
    ''' of the shared PDFParameters. For example, a watermark default of Logo loads
    ''' &lt;templates&gt;\Logo.wprofile. The status panel and remove link are set from the
    ''' Is…Applied check made after that assignment. When the default is blank, only the remove link
    ''' is hidden and the panel text is left unchanged. Last, the page panel shows the paper size
    ''' name plus the orientation: 0 gives Portrait, and any other value gives Landscape, so A4 with
    ''' 1 shows "A4 Landscape".
    ''' </summary>
    Private Sub ApplyDefaultTemplatesToPDFParameters()

10:     On Error GoTo ErrorHandler

20:     Dim strFileToUse As String = ""

        'Default WATERMARK
30:     If Trim(objGlobalSettings.DefaultTemplateWatermark) <> "" Then

40:         strFileToUse = mPDFMerger.fncClearEndSlash(mGlobal.GetTemplatesFolder) &
                            "\" & objGlobalSettings.DefaultTemplateWatermark & ".wprofile"

50:         FileToPDFHelper.mMain.PDFParameters.PDFWatermark = mTemplatesWatermark.LoadTemplateWatermark(strFileToUse)

60:         If IsWatermarkApplied() Then
70:             tsWatermarkApplied.ImageKey = "WatermarkApplied"
80:             tsWatermarkApplied.Text = "Watermark Applied"
90:             llRemoveWatermark.Visible = True
100:
            Else
110:            tsWatermarkApplied.ImageKey = "NoWatermark"
120:            tsWatermarkApplied.Text = "No Watermark"
130:            llRemoveWatermark.Visible = False
140:
            End If

150:
        Else
160:        llRemoveWatermark.Visible = False

170:
        End If

        'Default Protect
180:    If Trim(objGlobalSettings.DefaultTemplateSecurity) <> "" Then

190:        strFileToUse = mPDFMerger.fncClearEndSlash(mGlobal.GetTemplatesFolder) &
                            "\" & objGlobalSettings.DefaultTemplateSecurity & ".sprofile"


200:        FileToPDFHelper.mMain.PDFParameters.PDFSecurity = mTemplatesSecurity.LoadTemplateSecurity(strFileToUse)

210:        If IsPasswordApplied() Then
220:            tsPasswordApplied.Text = "Password Applied"
230:            tsPasswordApplied.ImageKey = "PasswordApplied"
240:            llRemoveSecurity.Visible = True
250:
            Else
260:            tsPasswordApplied.Text = "No Password Set"
270:            tsPasswordApplied.ImageKey = "NoPassword"
280:            llRemoveSecurity.Visible = False
290:
            End If

300:
        Else
310:        llRemoveSecurity.Visible = False

320:
        End If

        'DEFAULT BATES
1801:   If Trim(objGlobalSettings.DefaultTemplateBates) <> "" Then

1901:       strFileToUse = mPDFMerger.fncClearEndSlash(mGlobal.GetTemplatesFolder) &
                            "\" & objGlobalSettings.DefaultTemplateBates & ".bprofile"

2001:       FileToPDFHelper.mMain.PDFParameters.PDFBates = mTemplatesBates.LoadTemplateBates(strFileToUse)

2101:       If IsBatesApplied() Then
2201:           tsBatesApplied.Text = "Bates Applied"
2301:           tsBatesApplied.ImageKey = "BatesApplied"
2401:           llRemoveBates.Visible = True

2501:
            Else
2601:           tsBatesApplied.Text = "No Bates Set"
2701:           tsBatesApplied.ImageKey = "NoBates"
2801:           llRemoveBates.Visible = False

2901:
            End If

3001:
        Else
3101:       llRemoveBates.Visible = False

3201:
        End If

        'Initialize Page --> display it on statusbar panel
360:
370:    Dim strPageName As String = mTemplatesPageSetup.GetPaperSizeNameFromIndex(objGlobalSettings.intPaperSize)

380:    If objGlobalSettings.intPaperOrientation = 0 Then
390:        strPageName &= " Portrait"
400:
        Else
410:        strPageName &= " Landscape"
420:
        End If

430:    tsPage.Text = strPageName

480:    Exit Sub

' On error, execution leaves the sequence at the failing step. For example, a watermark template
' that fails to load skips the security, Bates and page-panel steps entirely. The handler reports
' it with Erl and the method name, and the form keeps whatever state the earlier steps left.
ErrorHandler:
490:    subGlobalErrorHandler(Err.Description, Err.Number, Erl, "frmShellOptions.ApplyDefaultTemplatesToPDFParameters")

    End Sub


#End Region

#Region "Save UI Settings and Display Files"

    ''' <summary>
    ''' Copies the shared watermark, security and Bates settings into objUISettings only when the
    ''' matching blnInitialized… flag is set. Otherwise the stored value is reassigned to itself and
    ''' left as it was. Which group of options is read depends on the mode. In single-file mode,
    ''' blnMultiPagesTiffFile is tested before blnZipFile, and a plain single file is the fallback.
    ''' Multiple-file mode is the other branch. Each checked radio button maps to a fixed code: 0 to
    ''' 7 for the TIFF, ZIP and multiple groups, and 0 to 4 for a single file. If no button is
    ''' checked, the code stays 0. Each branch then calls its own Save… method on objUISettings.
    ''' </summary>
    Private Sub SaveUISettings()

10:     On Error GoTo ErrorHandler

        'Each time the Apply button is clicked,
        'Save the current options as UI preferences

20:     Dim intChoice As Integer = 0

        'WATERMARK
30:     If blnInitializedPDFWatermark Then
40:         mMain.objUISettings.PDFWatermark = FileToPDFHelper.mMain.PDFParameters.PDFWatermark

50:
        Else
60:         mMain.objUISettings.PDFWatermark = mMain.objUISettings.PDFWatermark

70:
        End If

        'SECURITY
80:     If blnInitializePDFSecurity Then
90:         mMain.objUISettings.PDFSecurity = FileToPDFHelper.mMain.PDFParameters.PDFSecurity

100:
        Else
110:        mMain.objUISettings.PDFSecurity = mMain.objUISettings.PDFSecurity

120:
        End If


        'BATES
801:    If blnInitializedPDFBates Then
901:        mMain.objUISettings.PDFBates = FileToPDFHelper.mMain.PDFParameters.PDFBates

1001:
        Else
1101:       mMain.objUISettings.PDFBates = mMain.objUISettings.PDFBates

1201:
        End If


        'SINGLE PAGE
180:    If blnSingleFileMode Then

            'Single TIFF
190:        If blnMultiPagesTiffFile Then


200:            If optMultipleSeparatePDFSameFolderTIFF.Checked Then
210:                intChoice = 0
220:
                ElseIf optMultipleSeparateXSubFolderTIFF.Checked Then
230:                intChoice = 1
240:
                ElseIf optMultipleSeparateEmailAttachmentTIFF.Checked Then
250:                intChoice = 2
260:
                ElseIf optMultipleSeparateCustomFolderTIFF.Checked Then
270:                intChoice = 3

280:                mMain.objUISettings.TiffFile_CustomFolder = FBD.SelectedPath

290:
                ElseIf optMultipleOnePDFSameFolderTIFF.Checked Then
300:                intChoice = 4

310:
                ElseIf optMultipleOnePDFXSubfolderTIFF.Checked Then
320:                intChoice = 5

330:
                ElseIf optMultipleOnePDFEmailAttachmentTIFF.Checked Then
340:                intChoice = 6

350:
                ElseIf optMultipleOnePDFCustomFolderTIFF.Checked Then
360:                intChoice = 7

370:
                End If

380:            mMain.objUISettings.TiffFile_Choice = intChoice
390:            mMain.objUISettings.SaveUITiffFile()

                'Single Zip
400:
            ElseIf blnZipFile Then

410:            If optMultipleSeparatePDFSameFolderZIP.Checked Then
420:                intChoice = 0
430:
                ElseIf optMultipleSeparateXSubFolderZIP.Checked Then
440:                intChoice = 1
450:
                ElseIf optMultipleSeparateEmailAttachmentZIP.Checked Then
460:                intChoice = 2
470:
                ElseIf optMultipleSeparateCustomFolderZIP.Checked Then
480:                intChoice = 3

490:                mMain.objUISettings.ZipFile_CustomFolder = FBD.SelectedPath

500:
                ElseIf optMultipleOnePDFSameFolderZIP.Checked Then
510:                intChoice = 4

520:
                ElseIf optMultipleOnePDFXSubfolderZIP.Checked Then
530:                intChoice = 5

540:
                ElseIf optMultipleOnePDFEmailAttachmentZIP.Checked Then
550:                intChoice = 6

560:
                ElseIf optMultipleOnePDFCustomFolderZIP.Checked Then
570:                intChoice = 7
580:
                End If

590:            mMain.objUISettings.ZipFile_Choice = intChoice

600:            mMain.objUISettings.SaveUIZipFile()

610:
            Else

                'Single Files
620:            If optSingleSameFolder.Checked Then
630:                intChoice = 0
640:
                ElseIf optSingleConvertedSubFolder.Checked Then
650:                intChoice = 1
660:
                ElseIf optSingleXSubFolder.Checked Then
670:                intChoice = 2
680:
                ElseIf optSingleCustomFolder.Checked Then
690:                intChoice = 3

700:                mMain.objUISettings.SingleFile_CustomFolder = mFileHandling.fncGetFolderPath(SFD.FileName)

710:
                ElseIf optSingleAsEmailAttachment.Checked Then
720:                intChoice = 4
730:
                End If

740:            mMain.objUISettings.SingleFile_Choice = intChoice

750:            mMain.objUISettings.SaveUISingleFile()

760:
            End If

770:
        Else

            'MULTI
780:        mMain.objUISettings.MultipleFiles_MergedDocName = tbOnePDFName.Text

            'MULTI PAGES
790:        If optMultipleSeparatePDFSameFolder.Checked Then
800:            intChoice = 0
810:
            ElseIf optMultipleSeparateConvertedSubFolder.Checked Then
820:            intChoice = 1
830:
            ElseIf optMultipleSeparateEmailAttachment.Checked Then
840:            intChoice = 2
850:
            ElseIf optMultipleSeparateCustomFolder.Checked Then
860:            intChoice = 3

870:            mMain.objUISettings.MultipleFiles_CustomFolder = FBD.SelectedPath

880:
            ElseIf optMultipleOnePDFSameFolder.Checked Then
890:            intChoice = 4

900:
            ElseIf optMultipleOnePDFConvertedSubfolder.Checked Then
910:            intChoice = 5

920:
            ElseIf optMultipleOnePDFEmailAttachment.Checked Then
930:            intChoice = 6

940:
            ElseIf optMultipleOnePDFCustomFolder.Checked Then
950:            intChoice = 7

960:
            End If

970:        mMain.objUISettings.MultipleFiles_Choice = intChoice

            'Save Columns Width and Form
980:        mMain.objUISettings.MultipleFiles_Col_Name = Me.lvFiles.Columns("colFileName").Width
990:        mMain.objUISettings.MultipleFiles_Col_Folder = Me.lvFiles.Columns("colFolder").Width
1000:       mMain.objUISettings.MultipleFiles_Col_Size = Me.lvFiles.Columns("colSize").Width
1010:       mMain.objUISettings.MultipleFiles_Col_Modified = Me.lvFiles.Columns("colModified").Width

            'FORM
1120:       mMain.objUISettings.Form_Width = Me.Width
1130:       mMain.objUISettings.Form_Height = Me.Height
1140:       mMain.objUISettings.intShow_Output_Folder = chkShowOutput.Checked

            'SAVE MULTI
1150:       mMain.objUISettings.SaveUIMultipleFiles()


1160:
        End If


1170:   Exit Sub

' Reached if a control read or a Save… call fails. Settings assigned to objUISettings before the
' failing label stay assigned but may not have been saved, because each Save… call comes at the
' end of its branch.
ErrorHandler:
1180:   subGlobalErrorHandler(Err.Description, Err.Number, Erl, "frmShellOptions.SaveUISettings")

    End Sub

    ''' <summary>
    ''' Builds the queue summary from the ListView item count: 0 gives "No Files In the queue", 1
    ''' gives "1 File In the queue", and 5 gives "5 Files In the queue". Each call also rewrites two
    ''' labels as a side effect. With 5 files, lblMultiple becomes "Multiple Files To PDF (5)" and
    ''' lblFiles becomes "5 Files In the Queue". lblFiles uses the plural form whatever the count.
    ''' </summary>
    Private Function GetFilesDisplay() As String

10:     On Error GoTo ErrorHandler

20:     Dim strFilesDisplay As String = ""

30:     Dim intFileCount As Integer = Me.lvFiles.Items.Count

40:     If intFileCount = 0 Then
50:         strFilesDisplay = "No Files In the queue"
60:
        ElseIf intFileCount = 1 Then
70:         strFilesDisplay = intFileCount & " File In the queue"
80:
        Else
90:         strFilesDisplay = intFileCount & " Files In the queue"
100:
        End If

        'Update labels
110:    lblMultiple.Text = ("Multiple Files To PDF" & " (" & intFileCount & ")")
120:    lblFiles.Text = intFileCount & " Files In the Queue"

130:    Return strFilesDisplay

' Only a failure before the Return reaches this handler, which reports it with Erl and the method
' name.
ErrorHandler:
150:    subGlobalErrorHandler(Err.Description, Err.Number, Erl, "frmShellOptions.GetFilesDisplay")
        ' Leaves without having reached Return, so the caller receives the default String value,
        ' Nothing, rather than an empty string.
        Exit Function
    End Function

    ''' <summary>
    ''' Adds an item for each key in the shared dicFiles dictionary that the list does not hold yet.
    ''' The full path is used as both the ListView key and the Tag, so calling this again after more
    ''' files are queued adds only the new paths. Running it twice with the same dictionary adds
    ''' nothing the second time. The method only adds items and never removes them, so entries taken
    ''' out of dicFiles stay listed. Icons are cached in ilFiles by extension, which means the shell
    ''' is asked once per extension. Each new item gets three subitems in this order: file size,
    ''' last write time and folder.
    ''' </summary>
    Private Sub ShowFiles()

10:     On Error GoTo ErrorHandler

20:     Dim strFilePath As String
30:     Dim lvi As ListViewItem = Nothing
40:     Dim displayIcon As Icon
50:     Dim ext As String = ""
60:     Dim extyepe As String = ""
70:     Dim fi As IO.FileInfo = Nothing

80:     For Each strFilePath In FileToPDFHelper.mMain.PDFParameters.dicFiles.Keys

90:         If Not Me.lvFiles.Items.ContainsKey(strFilePath) Then
                'Not in there yet

                'Get its file icon
100:            ext = mFileHandling.GetExtensionNameFromFileName(strFilePath)
110:            extyepe = mFileHandling.GetExtensionNameWithoutDotFromFileName(strFilePath)

120:            If Not ilFiles.Images.ContainsKey(extyepe) Then
                    'There is no image in ImageList for this ext.
                    'Try To get an icon.
                    On Error Resume Next
130:                displayIcon = FileAssociatedIcon.GetIconForExtension(ext, ShellIconSize.Small)
                    'Add the icon to the image list
140:                ilFiles.Images.Add(extyepe, displayIcon)
                    ' A nonzero Err.Number means either the shell icon lookup or the Add failed.
                    ' The blank resource is then stored under the same extension key, so the item
                    ' still shows an image and later files with that extension skip the lookup
                    ' because ContainsKey now finds the key.
                    If Err.Number <> 0 Then
                        'This image coud not be loaded...
                        'Add the blank image so that the list will
                        '  at least have a blank image for this file
                        ilFiles.Images.Add(extyepe, My.Resources.blank)
                    End If
                    ' Resets the error state so the next extension's check starts from zero.
                    ' Resume Next stays in force for the rest of this method, so later failures in
                    ' the loop continue at the next statement instead of jumping to ErrorHandler.
                    Err.Clear()
150:
                End If

                'Create new list item
160:            lvi = lvFiles.Items.Add(strFilePath, mFileHandling.fncGetFileName(strFilePath), extyepe)

170:            lvi.Tag = strFilePath   'Path
180:            fi = My.Computer.FileSystem.GetFileInfo(strFilePath)
190:            lvi.SubItems.Add(mFileHandling.GetFileSizeFromBytes(fi.Length))
                'Locale Specific
200:            lvi.SubItems.Add(fi.LastWriteTime)
                'The folder name
210:            lvi.SubItems.Add(mFileHandling.fncGetFolderPath(strFilePath))
220:
            End If

230:
        Next

240:    Exit Sub

' Errors reach this handler only while On Error GoTo is still in force, that is, before the first
' icon lookup switches the method to Resume Next. Items added before the failure stay in the list.
ErrorHandler:
250:    subGlobalErrorHandler(Err.Description, Err.Number, Erl, "frmShellOptions.ShowFiles")

    End Sub

#End Region

End Class
