Imports PeldeNor.FileToPDFHelper

Partial Public Class frmShellOptions
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Splits the TIFF into one file per page in a new temp folder, then gives each page an output
    ''' path that fits the selected option. The result is blnResult: False only when the user
    ''' cancels the folder or save dialog, and then the temp split folder is deleted.
    ''' strOutputFolder comes back empty for the e-mail options and on cancel.
    ''' </summary>
    Private Function InitializeSingleTIFFConversionProcess(strTiffFile As String, ByRef strOutputFolder As String) As String

        'INPUT: strTiffFile - the tiff file to be processed
        'OUTPUT: true or false

10:     On Error GoTo ErrorHandler

20:     Dim strFile As String = ""
30:     Dim strOutFile As String = ""
40:     Dim strTiffPDFSplitFolder As String = ""
50:     Dim strOutputFileNameWithoutExtension As String = ""
60:     Dim objCurrentFile As cFileInfo
70:     Dim blnResult As Boolean = True
80:     Dim strGetParentDirectoryName As String = ""
90:     Dim strXSubFolder As String = ""
100:    Dim intFileCount As Integer = 0
110:    Dim strCustomFolder As String = ""
120:    Dim strInputFileNameWithoutExtension As String = ""
130:    Dim objDirectoryInfo As System.IO.DirectoryInfo = Nothing
140:    Dim objFileInfo As System.IO.FileInfo = Nothing
150:    Dim strInputFileFolder As String = ""
160:    Dim strInterimResult As String = ""
170:    Dim strCustomPDFSplitFolder As String = ""

        'set the export mode from the radio button selected
180:    PDFParameters.dicFiles.Clear()

190:    strInputFileNameWithoutExtension = mFileHandling.GetFileNameWithoutExtension(strTiffFile)

200:    strInputFileFolder = mFileHandling.fncGetFolderPath(strTiffFile)

210:    strTiffPDFSplitFolder = fncClearEndSlash(mFileHandling.GetTempSubFolder())

        'create split files tif file in the temp folder
220:    mTIFF.SplitMultiTIFF(strTiffFile, strTiffPDFSplitFolder)

        'add the pdf files to the collection - we need to do this here in order to determine whether we have 
        'more than one file to deal with - if only file then only process similar to single file at same level
        'noting that you wouldn't have selected this option if you only had one file in any event
230:    If My.Computer.FileSystem.DirectoryExists(strTiffPDFSplitFolder) Then
240:        objDirectoryInfo = My.Computer.FileSystem.GetDirectoryInfo(strTiffPDFSplitFolder)

250:        If objDirectoryInfo IsNot Nothing Then
260:            For Each objFileInfo In objDirectoryInfo.GetFiles
270:                strFile = objFileInfo.FullName
280:                objCurrentFile = New cFileInfo
290:                objCurrentFile.SourceFile = strFile 'set this as it will change

300:                If Not PDFParameters.dicFiles.ContainsKey(objCurrentFile.SourceFile) Then
                        ' dicFiles was cleared at the start, so it holds only this TIFF's pages.
                        ' The keys are full paths, and the check avoids the exception Add throws
                        ' on a duplicate key.
                        PDFParameters.dicFiles.Add(objCurrentFile.SourceFile, objCurrentFile)
                    End If
310:            Next
320:        End If

330:        objDirectoryInfo = Nothing
340:    End If

350:    intFileCount = PDFParameters.dicFiles.Count

360:    If intFileCount > 0 Then
370:        If optMultipleSeparatePDFSameFolderTIFF.Checked Then
380:            PDFParameters.PDFExportMode = enPDFExportMode.exportMultipleSeparatePDF
                'next - setup paths
390:            For Each strFile In PDFParameters.dicFiles.Keys
400:                strOutFile = fncClearEndSlash(strInputFileFolder) & "\" & _
                           mFileHandling.GetFileNameWithoutExtension(strFile) & ".pdf.tmp"

410:                objCurrentFile = PDFParameters.dicFiles.Item(strFile)

420:                objCurrentFile.OutputFile = strOutFile
430:            Next

440:            strOutputFolder = strInputFileFolder
450:        ElseIf optMultipleSeparateXSubFolderTIFF.Checked Then
460:            PDFParameters.PDFExportMode = enPDFExportMode.exportMultipleSeparatePDF

                'XSubFolder - get the XSubFolder here as its all the same
470:            strCustomFolder = mFileHandling.GetXSubFolder(strTiffFile)

480:            For Each strFile In PDFParameters.dicFiles.Keys

490:                strOutputFileNameWithoutExtension = mFileHandling.GetFileNameWithoutExtension(strFile)

500:                strOutFile = fncClearEndSlash(strCustomFolder) & "\" & _
                               strOutputFileNameWithoutExtension & ".pdf.tmp"

510:                objCurrentFile = PDFParameters.dicFiles.Item(strFile)

520:                objCurrentFile.OutputFile = strOutFile
530:            Next

540:            strOutputFolder = strCustomFolder
550:        ElseIf optMultipleSeparateCustomFolderTIFF.Checked Then

                'Save As Location
560:            PDFParameters.PDFExportMode = enPDFExportMode.exportMultipleSeparatePDF

570:            'get the directory
580:            FBD.Description = "Choose a folder to which the PDF files will be saved to"
590:            If objUISettings.TiffFile_CustomFolder <> "" Then
600:                If My.Computer.FileSystem.DirectoryExists(objUISettings.TiffFile_CustomFolder) Then
610:                    FBD.SelectedPath = objUISettings.TiffFile_CustomFolder
620:                End If
630:            End If
640:            FBD.ShowNewFolderButton = True
650:            Dim fbdResult As DialogResult = FBD.ShowDialog()

660:            If fbdResult = Windows.Forms.DialogResult.OK Then

670:                strCustomFolder = (FBD.SelectedPath)

680:                For Each strFile In PDFParameters.dicFiles.Keys

690:                    strOutputFileNameWithoutExtension = mFileHandling.GetFileNameWithoutExtension(strFile)

700:                    strOutFile = fncClearEndSlash(strCustomFolder) & "\" & _
                               strOutputFileNameWithoutExtension & ".pdf.tmp"

710:                    objCurrentFile = PDFParameters.dicFiles.Item(strFile)

720:                    objCurrentFile.OutputFile = strOutFile
730:                Next

740:                strOutputFolder = strCustomFolder
750:            Else
760:                strOutputFolder = ""
770:                blnResult = False 'set this to false to stop processing of multiple files
780:            End If

                'Email attachments - 
790:        ElseIf optMultipleSeparateEmailAttachmentTIFF.Checked Then

800:            PDFParameters.PDFExportMode = enPDFExportMode.exportMultipleSeparatePDF

                'used for processing multiple PDF files as email attachments
810:            PDFParameters.AttachToEmail = True

820:            strCustomFolder = mFileHandling.GetTempPDFSubFolder(strTiffPDFSplitFolder)

                'used for holding a track of the parent PDF path during processing
                'only used when emailing the source file(s) and they are not merged
                'and used to hold a track of the parent directory which we need to use later
                'when sending the email
830:            PDFParameters.ParentPDFPath = strCustomFolder

840:            For Each strFile In PDFParameters.dicFiles.Keys

850:                strOutFile = fncClearEndSlash(strCustomFolder) & "\" & _
                               mFileHandling.GetFileNameWithoutExtension(strFile) & ".pdf.tmp"

860:                objCurrentFile = PDFParameters.dicFiles.Item(strFile)

870:                objCurrentFile.OutputFile = strOutFile
880:            Next


                'don't return the output folder as we will be zipping within this process!
890:            strOutputFolder = ""

900:        ElseIf optMultipleOnePDFSameFolderTIFF.Checked Then
                'create one PDF file - here we have to add the temp file to the 

910:            PDFParameters.PDFExportMode = enPDFExportMode.exportMultipleMergedToOnePDF
920:            strFile = PDFParameters.dicFiles.First.Key 'get the file name

                'get the outfile name and output folder
930:            strCustomFolder = fncClearEndSlash(strInputFileFolder)
940:            strOutFile = fncClearEndSlash(strCustomFolder) & "\" & mFileHandling.EnsureOnePDFFileName(tbOnePDFNameTIFF.Text, 0)

                'used for holding a track of the parent PDF path during processing
                'only used when emailing the source file(s) and they are not merged
                'and used to hold a track of the parent directory which we need to use later
                'when sending the email
950:            PDFParameters.ParentPDFPath = strOutFile

                'we use a temp output file for the other PDF, and add this additional temp file to the temp pdf merge folder created at the start of the process
                'we set it to be the same folder as the master file as we will need to move the combined PDF file to this folder at the end of the operation!
960:            strInterimResult = mFileHandling.GetTempPDFSubFolder(strTiffPDFSplitFolder)
970:            For Each strFile In PDFParameters.dicFiles.Keys

                    'get the outfile name
980:                strOutFile = fncClearEndSlash(strInterimResult) & "\" & _
                     mFileHandling.GetFileNameWithoutExtension(strFile) & ".pdf.tmp"

                    'deal with first situation where dealing with the first file in a selection of files
990:                objCurrentFile = PDFParameters.dicFiles.Item(strFile)
1000:               If objCurrentFile IsNot Nothing Then
1010:                   objCurrentFile.OutputFile = strOutFile
1020:               End If
1030:           Next
1040:           strOutputFolder = strCustomFolder

1050:       ElseIf optMultipleOnePDFXSubfolderTIFF.Checked Then
                'create one PDF file - here we have to add the temp file to the 

1060:           PDFParameters.PDFExportMode = enPDFExportMode.exportMultipleMergedToOnePDF
1070:           strFile = PDFParameters.dicFiles.First.Key 'get the file name

                'XSubFolder - get the XSubFolder here as its all the same
1080:           strCustomFolder = mFileHandling.GetXSubFolder(strTiffFile)

                'get the outfile name
1090:           strOutFile = fncClearEndSlash(strCustomFolder) & "\" & mFileHandling.EnsureOnePDFFileName(tbOnePDFNameTIFF.Text, 0)

                'used for holding a track of the parent PDF path during processing
                'only used when emailing the source file(s) and they are not merged
                'and used to hold a track of the parent directory which we need to use later
                'when sending the email
1100:           PDFParameters.ParentPDFPath = strOutFile

                'we use a temp output file for the other PDF, and add this additional temp file to the temp pdf merge folder created at the start of the process
                'we set it to be the same folder as the master file as we will need to move the combined PDF file to this folder at the end of the operation!
1110:           strInterimResult = mFileHandling.GetTempPDFSubFolder(strTiffPDFSplitFolder)
1120:           For Each strFile In PDFParameters.dicFiles.Keys

                    'get the outfile name
1130:               strOutFile = fncClearEndSlash(strInterimResult) & "\" & _
                     mFileHandling.GetFileNameWithoutExtension(strFile) & ".pdf.tmp"

                    'deal with first situation where dealing with the first file in a selection of files
1140:               objCurrentFile = PDFParameters.dicFiles.Item(strFile)
1150:               If objCurrentFile IsNot Nothing Then
1160:                   objCurrentFile.OutputFile = strOutFile
1170:               End If

1180:           Next

1190:           strOutputFolder = strCustomFolder

1200:       ElseIf optMultipleOnePDFCustomFolderTIFF.Checked Then
                'create one PDF file - here we have to add the temp file to the 

1210:           PDFParameters.PDFExportMode = enPDFExportMode.exportMultipleMergedToOnePDF
1220:           SFD.Filter = "PDF files (*.pdf)|*.pdf"

                'set the save in location and auto create a filename
1230:           SFD.FileName = strInputFileNameWithoutExtension
1240:           Dim strInputFile As String = ""

                'you are going to need to save one PDF to a specific location rather than an output folder
1250:           If SFD.ShowDialog() = Windows.Forms.DialogResult.OK Then
1260:               strOutFile = SFD.FileName

                    'used for holding a track of the parent PDF path during processing
                    'only used when emailing the source file(s) and they are not merged
                    'and used to hold a track of the parent directory which we need to use later
                    'when sending the email
1270:               PDFParameters.ParentPDFPath = fncClearEndSlash(mFileHandling.fncGetFolderPath(strOutFile)) & "\" & _
                                                  mFileHandling.EnsureOnePDFFileName(mFileHandling.fncGetFileName(strOutFile), 0)

                    'we use a temp output file for the other PDF, and add this additional temp file to the temp pdf merge folder created at the start of the process
                    'we set it to be the same folder as the master file as we will need to move the combined PDF file to this folder at the end of the operation!
1280:               strInterimResult = mFileHandling.GetTempPDFSubFolder(strTiffPDFSplitFolder)
1290:               For Each strFile In PDFParameters.dicFiles.Keys

                        'get the outfile name
1300:                   strInputFile = fncClearEndSlash(strInterimResult) & "\" & _
                         mFileHandling.GetFileNameWithoutExtension(strFile) & ".pdf.tmp"


                        'deal with first situation where dealing with the first file in a selection of files
1310:                   objCurrentFile = PDFParameters.dicFiles.Item(strFile)
1320:                   If objCurrentFile IsNot Nothing Then
1330:                       objCurrentFile.OutputFile = strInputFile
1340:                   End If

1350:               Next

1360:               strOutputFolder = mFileHandling.fncGetFolderPath(strOutFile)
1370:           Else
1380:               strOutputFolder = ""
1390:               blnResult = False 'set this to false to stop processing of multiple files
1400:           End If


1410:       ElseIf optMultipleOnePDFEmailAttachmentTIFF.Checked Then
1420:           PDFParameters.PDFExportMode = enPDFExportMode.exportMultipleMergedToOnePDF
1430:           PDFParameters.AttachToEmail = True

1440:           strCustomFolder = mFileHandling.GetTempPDFSubFolder(strTiffPDFSplitFolder)

                'get the outfile name
1450:           strOutFile = fncClearEndSlash(strCustomFolder) & "\" & _
                        mFileHandling.EnsureOnePDFFileName(tbOnePDFNameTIFF.Text, 0)

                'used for holding a track of the parent PDF path during processing
                'only used when emailing the source file(s) and they are not merged
                'and used to hold a track of the parent directory which we need to use later
                'when sending the email
1460:           PDFParameters.ParentPDFPath = strOutFile

                'we use a temp output file for the other PDF, and add this additional temp file to the temp pdf merge folder created at the start of the process
                'we set it to be the same folder as the master file as we will need to move the combined PDF file to this folder at the end of the operation!
1470:           For Each strFile In PDFParameters.dicFiles.Keys

                    'get the outfile name
1480:               strOutFile = fncClearEndSlash(strCustomFolder) & "\" & _
                     mFileHandling.GetFileNameWithoutExtension(strFile) & ".pdf.tmp"

                    'deal with first situation where dealing with the first file in a selection of files
1490:               objCurrentFile = PDFParameters.dicFiles.Item(strFile)
1500:               If objCurrentFile IsNot Nothing Then
1510:                   objCurrentFile.OutputFile = strOutFile
1520:               End If

1530:           Next

                'don't return the output folder as we will be zipping within this process!
1540:           strOutputFolder = ""
1550:
1560:       End If

1570:   End If

        'clear the temp folder here if you aren't moving ALL the files into the output folder
        If Not blnResult Then

            'delete the temp split pdf folder - it has now done its job
1580:       If My.Computer.FileSystem.DirectoryExists(strTiffPDFSplitFolder) Then
1590:           My.Computer.FileSystem.DeleteDirectory(strTiffPDFSplitFolder, FileIO.UIOption.OnlyErrorDialogs, FileIO.RecycleOption.DeletePermanently)
1600:       End If

1610:   End If

1620:   Return blnResult

' Erl() reports the numeric label of the failing statement, so the numbered labels must stay on
' any statement that can fail. The normal path returns before reaching this point.
ErrorHandler:
1640:   subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "frmShellOptions.InitializeSingleTIFFConversionProcess")

    End Function

    ''' <summary>
    ''' One name box serves several buttons. Each handler moves it level with its own button, and
    ''' Visible follows Checked, so the box shows only beside the selected option.
    ''' </summary>
    Private Sub optMultipleOnePDFSameFolder_CheckedChanged(sender As Object, e As EventArgs) Handles optMultipleOnePDFSameFolder.CheckedChanged

        ' Top is moved even when the button is being unchecked. This does no harm because the next
        ' line hides the box in that case.
        tbOnePDFName.Top = optMultipleOnePDFSameFolder.Top
        tbOnePDFName.Visible = optMultipleOnePDFSameFolder.Checked

    End Sub
    Private Sub optMultipleOnePDFConvertedSubfolder_CheckedChanged(sender As Object, e As EventArgs) Handles optMultipleOnePDFConvertedSubfolder.CheckedChanged

        tbOnePDFName.Top = optMultipleOnePDFConvertedSubfolder.Top
        tbOnePDFName.Visible = optMultipleOnePDFConvertedSubfolder.Checked

    End Sub
    ''' <summary>
    ''' The e-mail option hides chkShowOutput, since the merged PDF goes to e-mail and not to a
    ''' folder.
    ''' </summary>
    Private Sub optMultipleOnePDFEmailAttachment_CheckedChanged(sender As Object, e As EventArgs) Handles optMultipleOnePDFEmailAttachment.CheckedChanged

        tbOnePDFName.Top = optMultipleOnePDFEmailAttachment.Top
        tbOnePDFName.Visible = optMultipleOnePDFEmailAttachment.Checked
        ' This runs on both check and uncheck, so the box comes back when the user leaves this
        ' option.
        chkShowOutput.Visible = Not optMultipleOnePDFEmailAttachment.Checked

    End Sub

    ''' <summary>
    ''' tbSinglePDFName is shared the same way as tbOnePDFName: it moves to the checked button and
    ''' is hidden otherwise.
    ''' </summary>
    Private Sub optSingleSameFolder_CheckedChanged(sender As Object, e As EventArgs) Handles optSingleSameFolder.CheckedChanged

        tbSinglePDFName.Top = optSingleSameFolder.Top
        tbSinglePDFName.Visible = optSingleSameFolder.Checked

    End Sub
    Private Sub optSingleXSubFolder_CheckedChanged(sender As Object, e As EventArgs) Handles optSingleXSubFolder.CheckedChanged

        tbSinglePDFName.Top = optSingleXSubFolder.Top
        tbSinglePDFName.Visible = optSingleXSubFolder.Checked

    End Sub
    Private Sub optSingleConvertedSubFolder_CheckedChanged(sender As Object, e As EventArgs) Handles optSingleConvertedSubFolder.CheckedChanged

        tbSinglePDFName.Top = optSingleConvertedSubFolder.Top
        tbSinglePDFName.Visible = optSingleConvertedSubFolder.Checked

    End Sub
    ''' <summary>
    ''' The single-file e-mail option keeps the name box and also hides chkShowOutput.
    ''' </summary>
    Private Sub optSingleAsEmailAttachment_CheckedChanged(sender As Object, e As EventArgs) Handles optSingleAsEmailAttachment.CheckedChanged

        tbSinglePDFName.Top = optSingleAsEmailAttachment.Top
        tbSinglePDFName.Visible = optSingleAsEmailAttachment.Checked
        chkShowOutput.Visible = Not optSingleAsEmailAttachment.Checked

    End Sub


    ''' <summary>
    ''' Separate PDFs keep their own file names, so this e-mail option has no name box and only
    ''' toggles chkShowOutput.
    ''' </summary>
    Private Sub optMultipleSeparateEmailAttachmentZIP_CheckedChanged(sender As Object, e As EventArgs) Handles optMultipleSeparateEmailAttachmentZIP.CheckedChanged

        chkShowOutput.Visible = Not optMultipleSeparateEmailAttachmentZIP.Checked

    End Sub

    ''' <summary>
    ''' The TIFF separate-pages e-mail option returns no output folder, so there is nothing to show
    ''' afterwards.
    ''' </summary>
    Private Sub optMultipleSeparateEmailAttachmentTIFF_CheckedChanged(sender As Object, e As EventArgs) Handles optMultipleSeparateEmailAttachmentTIFF.CheckedChanged

        chkShowOutput.Visible = Not optMultipleSeparateEmailAttachmentTIFF.Checked

    End Sub


    ''' <summary>
    ''' tbOnePDFNameZIP is shared by the ZIP merged options in the same way as the other name boxes.
    ''' </summary>
    Private Sub optMultipleOnePDFSameFolderZIP_CheckedChanged(sender As Object, e As EventArgs) Handles optMultipleOnePDFSameFolderZIP.CheckedChanged

        tbOnePDFNameZIP.Top = optMultipleOnePDFSameFolderZIP.Top
        tbOnePDFNameZIP.Visible = optMultipleOnePDFSameFolderZIP.Checked

    End Sub

    Private Sub optMultipleOnePDFXSubfolderZIP_CheckedChanged(sender As Object, e As EventArgs) Handles optMultipleOnePDFXSubfolderZIP.CheckedChanged

        tbOnePDFNameZIP.Top = optMultipleOnePDFXSubfolderZIP.Top
        tbOnePDFNameZIP.Visible = optMultipleOnePDFXSubfolderZIP.Checked

    End Sub

    Private Sub optMultipleOnePDFEmailAttachmentZIP_CheckedChanged(sender As Object, e As EventArgs) Handles optMultipleOnePDFEmailAttachmentZIP.CheckedChanged

        tbOnePDFNameZIP.Top = optMultipleOnePDFEmailAttachmentZIP.Top
        tbOnePDFNameZIP.Visible = optMultipleOnePDFEmailAttachmentZIP.Checked
        chkShowOutput.Visible = Not optMultipleOnePDFEmailAttachmentZIP.Checked

    End Sub


    ''' <summary>
    ''' The TIFF merged options share tbOnePDFNameTIFF. The custom-folder merged option has no
    ''' handler here because its name comes from the save dialog.
    ''' </summary>
    Private Sub optMultipleOnePDFSameFolderTIFF_CheckedChanged(sender As Object, e As EventArgs) Handles optMultipleOnePDFSameFolderTIFF.CheckedChanged

        tbOnePDFNameTIFF.Top = optMultipleOnePDFSameFolderTIFF.Top
        tbOnePDFNameTIFF.Visible = optMultipleOnePDFSameFolderTIFF.Checked

    End Sub

    Private Sub optMultipleOnePDFXSubfolderTIFF_CheckedChanged(sender As Object, e As EventArgs) Handles optMultipleOnePDFXSubfolderTIFF.CheckedChanged

        tbOnePDFNameTIFF.Top = optMultipleOnePDFXSubfolderTIFF.Top
        tbOnePDFNameTIFF.Visible = optMultipleOnePDFXSubfolderTIFF.Checked

    End Sub

    ''' <summary>
    ''' This is the only TIFF option that both shows the name box and hides chkShowOutput. The
    ''' merged PDF is named from the box but sent by e-mail.
    ''' </summary>
    Private Sub optMultipleOnePDFEmailAttachmentTIFF_CheckedChanged(sender As Object, e As EventArgs) Handles optMultipleOnePDFEmailAttachmentTIFF.CheckedChanged

        tbOnePDFNameTIFF.Top = optMultipleOnePDFEmailAttachmentTIFF.Top
        tbOnePDFNameTIFF.Visible = optMultipleOnePDFEmailAttachmentTIFF.Checked

        ' Shows chkShowOutput again when another option is chosen.
        chkShowOutput.Visible = Not optMultipleOnePDFEmailAttachmentTIFF.Checked

    End Sub

    ''' <summary>
    ''' Copies the security dialog's choices into PDFParameters.PDFSecurity only when it returns OK.
    ''' On cancel, the earlier settings and status label stay as they were.
    ''' </summary>
    Private Sub cmdSecurity_Click(sender As Object, e As EventArgs) Handles cmdSecurity.Click
10:     On Error GoTo ErrorHandler

20:     Dim objfrmSecurity As New frmSecurity

30:     If objfrmSecurity.ShowDialog = Windows.Forms.DialogResult.OK Then

40:         blnInitializePDFSecurity = True

50:         With objfrmSecurity
60:             PDFParameters.PDFSecurity.blnOpenPassword = .chkRequireOpenPassword.Checked
70:             PDFParameters.PDFSecurity.strOpenPassword = .tbOpenPassword.Text
80:             PDFParameters.PDFSecurity.blnPermissionsPassword = .chkRestrictPDF.Checked
90:             PDFParameters.PDFSecurity.strPermissionsPassword = .tbPermissionsPassword.Text

100:            PDFParameters.PDFSecurity.blnAllowPrinting = .chkAllowPrinting.Checked
110:            PDFParameters.PDFSecurity.blnAllowChanges = .chkAllowChanges.Checked
120:            PDFParameters.PDFSecurity.blnAllowCopy = .chkAllowCopy.Checked
130:            PDFParameters.PDFSecurity.blnAllowAnnotation = .chkAllowAnnotation.Checked
140:            PDFParameters.PDFSecurity.blnAllowAssembly = .chkAllowAssembly.Checked
150:            PDFParameters.PDFSecurity.blnAllowAccessibility = .chkAllowAccessibility.Checked
160:            PDFParameters.PDFSecurity.blnAllowFormFilling = .chkAllowFormFilling.Checked

170:            If IsPasswordApplied() Then
180:                tsPasswordApplied.Text = "Password Applied"
190:                tsPasswordApplied.ImageKey = "PasswordApplied"
                    ' The remove link is offered only while a password is in effect, and it is
                    ' hidden again when the dialog leaves none.
                    llRemoveSecurity.Visible = True

200:            Else
210:                tsPasswordApplied.Text = "No Password Set"
220:                tsPasswordApplied.ImageKey = "NoPassword"
                    ' Hidden together with the "No Password Set" state so the link never shows
                    ' without a password.
                    llRemoveSecurity.Visible = False

230:            End If

240:        End With
        End If

250:    On Error Resume Next

260:    objfrmSecurity.Close()
270:    objfrmSecurity = Nothing
280:    Err.Clear()

290:    Exit Sub

' Reached only from statements before the On Error Resume Next. Errors during cleanup are cleared
' and never get here.
ErrorHandler:
300:    subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "frmShellOptions.cmdSecurity_Click")

    End Sub

End Class
