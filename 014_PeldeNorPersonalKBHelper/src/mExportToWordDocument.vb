' Exports mail and post items to HTML and then, through automated Word, to document formats such
' as DOC, DOCX, RTF, ODT, MHT, PDF and XPS. ReplaceinlineImageCIDToFilePath writes the item as an
' HTML file and saves its inline images beside it. fncConvertRTF2WordDocuments opens that HTML in
' a Word instance, sizes its pages, saves it in the chosen format and then deletes the HTML and
' its image folders. The Word instance lives in the shared field objWordApplication: GetWordObject
' creates it, the conversion reuses it while it still responds, and ShutdownWord or the end of a
' conversion drops it. SaveOutlookItemToWordDocuments and PreviewOutlookItemInWebBrowserControl
' are the entry points that chain these steps.
Option Explicit On

Public Module mExportToWordDocument

    Private Const PDF_XPS_ADDON_SETUP_URL As String = "http://www.microsoft.com/downloads/details.aspx?familyid=4D951911-3E7E-4AE6-B059-A2E79ED87041&displaylang=en"

    ''' <summary>
    ''' Page sizes and margins in points, the unit Word's PageSetup uses. They are plain fields
    ''' rather than constants.
    ''' </summary>
    Private CONST_POINTS_MAX_WIDTH As Single = 1580
    Private CONST_POINTS_MAX_HEIGHT As Single = 1008
    Private CONST_POINTS_MARGIN As Single = 72
    Private CONST_POINTS_MARGIN_HALF As Single = 36
    Private CONST_POINTS_MIN_WIDTH As Single = 612

    ''' <summary>
    ''' Passed unchanged to PageSetup.PaperSize when a section gets a custom width or falls back to
    ''' the smaller fixed size.
    ''' </summary>
    Private CONST_PAPER_CUSTOM = 41
    Private CONST_PAPER_LEGAL = 4

    ''' <summary>
    ''' Values are handed straight to Word as the save format. wdFormatMSG has no extension in the
    ''' conversion's mapping, so its output name gets no extension.
    ''' </summary>
    Public Enum typExportToFile
        wdFormatDocument = 0
        wdFormatFilteredHTML = 10
        wdFormatPDF = 17
        wdFormatMHT = 9
        wdFormatXPS = 18
        wdFormatRTF = 6
        wdFormatDocumentDefault = 16
        wdFormatOpenDocumentText = 23
        wdFormatMSG = 24
    End Enum

    ''' <summary>
    ''' Given "C:\Temp\abc.htm", FileInfo.Name is "abc.htm", so it deletes that file, then
    ''' "C:\Temp\abc.htm_files" and "C:\Temp\abc.htm" with all contents, ignoring each failure.
    ''' </summary>
    Public Sub subDeleteTempFilesFolder(ByVal strHTMLRawPath As String)
        Dim strHTMLRawDirpath As String, strHTMLFolderPath As String, strHTMLName As String, strHTMLResourceDir As String = ""
        Dim objFileInfo As System.IO.FileInfo
        On Error Resume Next
        ' If GetFileInfo fails, the name stays empty and the folder paths reduce to "<dir>\_files"
        ' and "<dir>\".
        objFileInfo = My.Computer.FileSystem.GetFileInfo(strHTMLRawPath)
        If Not objFileInfo Is Nothing Then
            strHTMLResourceDir = objFileInfo.Name
        End If
        strHTMLName = strHTMLResourceDir & "_files"
        strHTMLRawDirpath = fncClearEndSlash(Left(strHTMLRawPath, InStrRev(strHTMLRawPath, "\"))) & "\" & strHTMLName
        strHTMLFolderPath = fncClearEndSlash(Left(strHTMLRawPath, InStrRev(strHTMLRawPath, "\"))) & "\" & strHTMLResourceDir
        On Error Resume Next
        My.Computer.FileSystem.DeleteFile(strHTMLRawPath)
        Err.Clear()
        On Error Resume Next
        My.Computer.FileSystem.DeleteDirectory(strHTMLRawDirpath, FileIO.DeleteDirectoryOption.DeleteAllContents)
        Err.Clear()
        On Error Resume Next
        My.Computer.FileSystem.DeleteDirectory(strHTMLFolderPath, FileIO.DeleteDirectoryOption.DeleteAllContents)
        Err.Clear()
    End Sub

    ''' <summary>
    ''' Shared Word instance. A conversion reuses it if it still answers, and L11 sets it to Nothing
    ''' after each conversion.
    ''' </summary>
    Public objWordApplication
    ''' <summary>
    ''' Returns the saved file's full path, or "" when Word cannot be created or when the save fails
    ''' in the 4198 case. strHTMLTempPath is deleted on every path where the file existed, and also
    ''' when Word cannot be created. IntPageWidth of 0 leaves the page width alone and only sets the
    ''' paper size.
    ''' </summary>
    Public Function fncConvertRTF2WordDocuments(ByVal strHTMLTempPath As String, strOutputFile As String, wdSaveFormat As Integer, Optional ByVal blnShutdownWord As Boolean = False, Optional ByVal IntPageWidth As Single = 0) As String
        Dim strFileExtension As String = ""
        Dim wdDoc As Object = Nothing

        Dim intWordVersionMajor As Integer, intRetMsgBox As MsgBoxResult, strVer As String, strOutputFileName As String = ""

        ' Setting Visible checks whether the cached instance is still alive. If that raises an
        ' error, the stale reference is dropped so a new one is created below.
        If Not objWordApplication Is Nothing Then
            On Error Resume Next
            objWordApplication.Visible = False
            If Err.Number Then
                objWordApplication = Nothing
                Err.Clear()
            End If
        End If
        On Error Resume Next
        If objWordApplication Is Nothing Then
            objWordApplication = GetWordObject()
        End If

        ' Without Word there is nothing to convert, so the temporary HTML is removed and an empty
        ' path is returned.
        If objWordApplication Is Nothing Then
            My.Computer.FileSystem.DeleteFile(strHTMLTempPath)
            Return ""
            Err.Clear()
            Exit Function
        End If

        Select Case wdSaveFormat
            Case typExportToFile.wdFormatPDF
                strFileExtension = ".pdf"
            Case typExportToFile.wdFormatFilteredHTML
                strFileExtension = ".htm"
            Case typExportToFile.wdFormatDocument
                strFileExtension = ".doc"
            Case typExportToFile.wdFormatMHT
                strFileExtension = ".mht"
            Case typExportToFile.wdFormatXPS
                strFileExtension = ".xps"
            Case typExportToFile.wdFormatRTF
                strFileExtension = ".rtf"
            Case typExportToFile.wdFormatDocumentDefault
                strFileExtension = ".docx"
            Case typExportToFile.wdFormatOpenDocumentText
                strFileExtension = ".odt"
        End Select

        ' From here on, an unexpected error goes to L14, which reports it and resumes at L10 to
        ' close and clean up.
        On Error GoTo L14
        strVer = objWordApplication.Version
        ' Takes the digits before the first dot, so "16.0" gives 16. The major version later
        ' chooses which PDF/XPS message is shown.
        intWordVersionMajor = Mid(strVer, 1, InStr(strVer, ".") - 1)

        If My.Computer.FileSystem.FileExists(strHTMLTempPath) Then
            On Error Resume Next
            wdDoc = objWordApplication.Documents.Open(strHTMLTempPath)
            Err.Clear()
            If Not wdDoc Is Nothing Then

                ' Links in the HTML are turned into embedded pictures before saving, so the output
                ' does not depend on the image folder that is deleted afterwards.
                Call EmbedImages(wdDoc)
                If IntPageWidth <> 0 Then
                    Dim IntChangeScale As Single
                    For Each sections As Object In wdDoc.Sections
                        ' Width is IntPageWidth scaled by 0.75, plus both margins. For 1000 this
                        ' is 750+144=894, which is at least 612, so the section gets the custom
                        ' paper size, 72-point margins, width 894 and height 1008.
                        IntChangeScale = IntPageWidth * 0.75 + CONST_POINTS_MARGIN + CONST_POINTS_MARGIN
                        ' For 400 the width is 300+144=444, below 612. The section gets the fixed
                        ' paper size and the loop ends, so later sections and this section's
                        ' margins are left unchanged.
                        If IntChangeScale < CONST_POINTS_MIN_WIDTH Then
                            IntChangeScale = CONST_POINTS_MIN_WIDTH
                            sections.PageSetup.PaperSize = CONST_PAPER_LEGAL
                            Exit For
                        Else
                            sections.PageSetup.PaperSize = CONST_PAPER_CUSTOM
                        End If
                        ' Alternative width with only one full margin added, used when the full
                        ' width is too wide. For 2000, the full width is 1500+144=1644, over 1580,
                        ' while this one is 1572, so the page gets 36-point margins and width
                        ' 1572.
                        Dim IntChangeScale2 As Single = IntPageWidth * 0.75 + CONST_POINTS_MARGIN
                        If IntChangeScale <= CONST_POINTS_MAX_WIDTH Then
                            sections.PageSetup.LeftMargin = CONST_POINTS_MARGIN
                            sections.PageSetup.RightMargin = CONST_POINTS_MARGIN
                            sections.PageSetup.TopMargin = CONST_POINTS_MARGIN
                            sections.PageSetup.BottomMargin = CONST_POINTS_MARGIN
                            sections.PageSetup.PageWidth = IntChangeScale
                            sections.PageSetup.PageHeight = CONST_POINTS_MAX_HEIGHT
                        Else
                            If IntChangeScale2 <= CONST_POINTS_MAX_WIDTH Then
                                sections.PageSetup.LeftMargin = CONST_POINTS_MARGIN_HALF
                                sections.PageSetup.RightMargin = CONST_POINTS_MARGIN_HALF
                                sections.PageSetup.TopMargin = CONST_POINTS_MARGIN_HALF
                                sections.PageSetup.BottomMargin = CONST_POINTS_MARGIN_HALF
                                sections.PageSetup.PageWidth = IntChangeScale2
                                sections.PageSetup.PageHeight = CONST_POINTS_MAX_HEIGHT
                            Else
                                sections.PageSetup.LeftMargin = CONST_POINTS_MARGIN_HALF
                                sections.PageSetup.RightMargin = CONST_POINTS_MARGIN_HALF
                                sections.PageSetup.TopMargin = CONST_POINTS_MARGIN_HALF
                                sections.PageSetup.BottomMargin = CONST_POINTS_MARGIN_HALF
                                sections.PageSetup.PageWidth = CONST_POINTS_MAX_WIDTH
                                sections.PageSetup.PageHeight = CONST_POINTS_MAX_HEIGHT
                            End If

                        End If
                    Next
                Else
                    For Each sections As Object In wdDoc.Sections
                        sections.PageSetup.PaperSize = CONST_PAPER_LEGAL
                    Next
                End If
                On Error Resume Next
L4:
                ' L4 is re-entered after the name is shortened, so the extension is appended again
                ' to the new base name.
                strOutputFileName = strOutputFile & strFileExtension

                ' PDF and XPS go through ExportAsFixedFormat. If that fails, control jumps into
                ' the Else branch at L3 and tries SaveAs with the same format.
                If wdSaveFormat = typExportToFile.wdFormatPDF Or wdSaveFormat = typExportToFile.wdFormatXPS Then
                    On Error Resume Next
                    wdDoc.ExportAsFixedFormat(strOutputFileName, wdSaveFormat, False)
                    If Err.Number Then
                        Err.Clear()
                        GoTo L3
                    End If
                Else
L3:
                    On Error Resume Next
                    wdDoc.SaveAs(strOutputFileName, wdSaveFormat)
                    Err.Clear()
                End If

                ' Only a missing output file leads into the error analysis. If the file exists,
                ' control skips to L9 and the usual cleanup.
                If Not My.Computer.FileSystem.FileExists(strOutputFileName) Then
                    ' Error 4198 for PDF/XPS shows an information message. Under major version 12
                    ' it offers to open the download page with Process.Start. Either way it then
                    ' goes to L8.
                    If Err.Number = 4198 And (strFileExtension = ".pdf" Or strFileExtension = ".xps") Then
                        If intWordVersionMajor = 12 Then
                            intRetMsgBox = MsgBox("To save to PDF/XPS format, you need to download and install the " & vbCrLf & "'Microsoft Save as PDF or XPS for 2007 Microsoft Office add-in' to your system!" & vbCrLf & vbCrLf & "Do you want to download it now from Microsoft website?", MsgBoxStyle.Information + MsgBoxStyle.YesNo, "Personal Knowledgebase Add-in")
                            If intRetMsgBox = MsgBoxResult.Yes Then
                                On Error Resume Next
                                Process.Start(PDF_XPS_ADDON_SETUP_URL)
                                Err.Clear()
                            End If
                        Else
                            MsgBox("You need to have Microsoft Word 2007/2010 installed to support PDF/XPS format!", MsgBoxStyle.Information + vbOKCancel, "Personal Knowledgebase Add-in")
                        End If
                        GoTo L8
                    ElseIf Err.Number = 9105 Then
                        Err.Clear()

                        Dim strFolder As String = fncGetFolderPath(strOutputFile)
                        Dim strFileName As String = fncGetFileName(strOutputFile)
                        If Len(strFileName) > 8 Then
                            strFileName = Left(strFileName, 8)
                        End If
                        If strFileName <> "" Then
                            strOutputFile = fncClearEndSlash(strFolder) & "\" & strFileName
                            GoTo L4
                        Else
                            GoTo L5
                        End If

                    Else
                        GoTo L6
                    End If
                Else
                    GoTo L9
                End If

L5:

                GoTo L8
L6:
                ' In the 4198 case, a missing file blanks the returned path. Any other error with
                ' no file goes to the global handler at L14.
                If Err.Number = 4198 Then
                    Err.Clear()
                    If Not My.Computer.FileSystem.FileExists(strOutputFileName) Then
                        strOutputFileName = ""
                    End If
                ElseIf Err.Number Then
                    If Not My.Computer.FileSystem.FileExists(strOutputFileName) Then
                        GoTo L14
                    Else
                        Err.Clear()
                    End If
                End If

L8:
                Err.Clear()
L9:
                Err.Clear()
            End If

' Closes the document with 0 as its save flag and quits Word only when asked. The temporary HTML
' and its folders are then removed. This block is also the resume point after L14.
L10:
            wdDoc.Close(0)
            If blnShutdownWord Then objWordApplication.Quit(0)

            Call subDeleteTempFilesFolder(strHTMLTempPath)
        End If
' Both references are passed to ReleaseCOM and cleared, so the next conversion obtains Word again
' through GetWordObject.
L11:
        Call ReleaseCOM(wdDoc)
        wdDoc = Nothing
        Call ReleaseCOM(objWordApplication)
        objWordApplication = Nothing
        Return strOutputFileName
        Exit Function
L14:
        ' Reports the error under this routine's name, then resumes at L10 so the document is
        ' still closed and the temp files deleted.
        Call subGlobalErrorHandler(Err, Erl, "MSOffice.ConvertRTF2WordDocuments", "")
        Err.Clear()

        Resume L10
    End Function

    Private Sub EmbedImages(ByRef ActiveDocument As Object)
        ' this procedure embed images in Word document
        Dim fld As Object
        Dim shp As Object
        On Error Resume Next
        ' Only fields whose Type equals 67 are changed. Each has its picture stored in the
        ' document and its link broken, and the undo list is cleared after each one.
        For Each fld In ActiveDocument.Fields
            If fld.Type = 67 Then
                fld.LinkFormat.SavePictureWithDocument = True
                fld.LinkFormat.BreakLink()
                ActiveDocument.UndoClear()
            End If
        Next
        ' Shapes whose LinkFormat is not Nothing are handled the same way. Errors are skipped
        ' under Resume Next, so a shape without a link does not stop the loop.
        For Each shp In ActiveDocument.Shapes
            If Not shp.LinkFormat Is Nothing Then
                shp.LinkFormat.SavePictureWithDocument = True
                shp.LinkFormat.BreakLink()
                ActiveDocument.UndoClear()
            End If
        Next
        Err.Clear()
        fld = Nothing
        shp = Nothing
        Exit Sub

HandleErr:
        Call subGlobalErrorHandler(Err, Erl, "MSOffice.EmbedImages", "")
    End Sub
    ''' <summary>
    ''' The file is built under the temp folder named strOutputFileName, with the extension chosen
    ''' by intFormatIndex. The function returns its path, the HTML path for filtered HTML, or an
    ''' empty result if the item is Nothing or the old file cannot be deleted.
    ''' </summary>
    Public Function SaveOutlookItemToWordDocuments(ByVal ouiItem As Object, intFormatIndex As typExportToFile, strOutputFileName As String) As String
        Dim strTempPath As String = "", strHTMLRawPath As String = "", strResultsPath As String = ""
        On Error GoTo HandleErr
        If Not ouiItem Is Nothing Then
            strTempPath = fncClearEndSlash(fncGetTempPath()) & "\" & strOutputFileName
            On Error Resume Next
            ' An existing file at the temp path is removed first. If that deletion fails, the
            ' function returns at once without a path.
            If My.Computer.FileSystem.FileExists(strTempPath) Then
                My.Computer.FileSystem.DeleteFile(strTempPath)
            End If
            If Err.Number Then
                Err.Clear()
                Exit Function
            End If
            If strTempPath <> "" Then
                strHTMLRawPath = ReplaceinlineImageCIDToFilePath(ouiItem, intFormatIndex, strTempPath)
                ' Filtered HTML is already the wanted output, so Word is skipped and the HTML path
                ' from the previous step is returned as the result.
                If intFormatIndex <> typExportToFile.wdFormatFilteredHTML Then
                    If My.Computer.FileSystem.FileExists(strHTMLRawPath) Then
                        ' The HTML path is passed as the temporary input, so the conversion
                        ' deletes it afterwards, while strTempPath is the base name for the final
                        ' file.
                        strResultsPath = fncConvertRTF2WordDocuments(strHTMLRawPath, strTempPath, CInt(intFormatIndex))
                    End If
                Else
                    strResultsPath = strHTMLRawPath
                End If

            End If
        End If
        ouiItem = Nothing
        Return strResultsPath
        Exit Function
HandleErr:
        Call subGlobalErrorHandler(Err, Erl, "MSOffice.SaveOutlookItemToWordDocuments", "")
    End Function

    ''' <summary>
    ''' Quits the cached Word instance with 0 as its save flag and clears the shared reference,
    ''' ignoring errors if the instance is already gone.
    ''' </summary>
    Public Sub ShutdownWord()
        On Error Resume Next
        If Not objWordApplication Is Nothing Then
            objWordApplication.Quit(0)
            objWordApplication = Nothing
        End If
        Err.Clear()
    End Sub

    ''' <summary>
    ''' Tries the version-specific ProgIDs 17, 16, 15, 14 and 12 in that order, then the
    ''' version-independent one, and returns the first instance created or Nothing. It uses a local
    ''' variable, so the caller must store the result in the shared field.
    ''' </summary>
    Public Function GetWordObject() As Object
        On Error Resume Next

        Dim objWordApplication As Object = CreateObject("Word.Application.17")
        Err.Clear()
        If objWordApplication Is Nothing Then
            On Error Resume Next
            objWordApplication = CreateObject("Word.Application.16")
            Err.Clear()
            If objWordApplication Is Nothing Then
                On Error Resume Next
                objWordApplication = CreateObject("Word.Application.15")
                Err.Clear()
                If objWordApplication Is Nothing Then
                    On Error Resume Next
                    objWordApplication = CreateObject("Word.Application.14")
                    Err.Clear()
                    If objWordApplication Is Nothing Then
                        On Error Resume Next
                        objWordApplication = CreateObject("Word.Application.12")
                        Err.Clear()
                        If objWordApplication Is Nothing Then
                            On Error Resume Next
                            objWordApplication = CreateObject("Word.Application")
                            Err.Clear()
                        End If
                    End If
                End If
            End If
        End If
        Return objWordApplication

HandleErr:
        Err.Clear()
    End Function
    ''' <summary>
    ''' Writes the item as filtered HTML under a new GUID name in the temp folder, with full image
    ''' paths so a browser control can load them. It returns that file's path, or the HTML text
    ''' itself when blnReturnFilteredBody is True.
    ''' </summary>
    Public Function PreviewOutlookItemInWebBrowserControl(ByVal ouiItem As Object, Optional blnReturnFilteredBody As Boolean = False) As String
        On Error GoTo HandleErr
        If Not ouiItem Is Nothing Then
            Dim strFileName As String = GenerateGUID()
            Dim strTempPath As String = fncClearEndSlash(fncGetTempPath()) & "\" & strFileName
            Dim strHTMLRawPath As String = ReplaceinlineImageCIDToFilePath(ouiItem, typExportToFile.wdFormatFilteredHTML, strTempPath, blnReturnFilteredBody, True)
            'blnReturnFilteredBody is parameter definition of ReplaceinlineImageCIDToFilePath function
            PreviewOutlookItemInWebBrowserControl = strHTMLRawPath
        End If
        Exit Function
HandleErr:
        Call subGlobalErrorHandler(Err, Erl, "MSOffice.PreviewOutlookItemInWebBrowserControl", "")
    End Function

    ''' <summary>
    ''' Saves the item as HTML, saves each attachment that has a content id into an image folder,
    ''' and rewrites the image references to point at those files. It returns the HTML file path, or
    ''' the HTML text when blnReturnHTMLBody is True. Items of other message classes return nothing.
    ''' </summary>
    Public Function ReplaceinlineImageCIDToFilePath(ByVal ouiItem As Object, Optional intFormatIndex As typExportToFile = typExportToFile.wdFormatDocument, Optional ByVal strFilePath As String = "", Optional ByVal blnReturnHTMLBody As Boolean = False, Optional ByVal blnUseFullPathForEmbededImage As Boolean = False) As String
        Dim objOutlookSafeItem As Object = Nothing, objOutlookAttachment As Object = Nothing
        Dim strHTML As String = "", strHTMLFullPath As String = "", strHTMLImgFullPath As String = ""
        Dim strAttachmentFilepath As String = "", strHTMLImgFolderPath As String = "", strHTMLImgFolderName As String = ""
        Dim strParentFolderPath As String = ""
        Dim strOriginalHTMLFileName As String = ""
        Dim strMessageClass As String = ""
        Dim blnImageWithCID As Boolean = False

        On Error GoTo HandleErr

        strMessageClass = UCase(ouiItem.MessageClass)
        ' The class is upper-cased, so a class containing IPM.NOTE gets the mail wrapper, IPM.POST
        ' gets the post wrapper, and anything else ends the function.
        If InStr(strMessageClass, "IPM.NOTE") > 0 Then
            objOutlookSafeItem = RedemptionLoaded.SafeMailItem
        ElseIf InStr(strMessageClass, "IPM.POST") > 0 Then
            objOutlookSafeItem = RedemptionLoaded.SafePostItem
        Else
            objOutlookSafeItem = Nothing
        End If
        If objOutlookSafeItem Is Nothing Then
            Exit Function
        End If
        objOutlookSafeItem.AuthKey = "YOUR_REDEMPTION_AUTH_KEY"
        objOutlookSafeItem.Item = ouiItem
        ' For filtered HTML, "C:\Temp\abc" gives folder "C:\Temp", file "C:\Temp\abc.htm" and base
        ' name "abc". Other formats use a GUID file in the temp folder.
        If intFormatIndex = typExportToFile.wdFormatFilteredHTML Then
            strParentFolderPath = fncClearEndSlash(Left(strFilePath, InStrRev(strFilePath, "\")))
            strHTMLFullPath = strFilePath & ".htm"
            strOriginalHTMLFileName = Right(strFilePath, Len(strFilePath) - InStrRev(strFilePath, "\"))
        Else
            strParentFolderPath = fncClearEndSlash(fncGetTempPath())
            strOriginalHTMLFileName = GenerateGUID()
            strHTMLFullPath = strParentFolderPath & "\" & strOriginalHTMLFileName & ".htm"

        End If
        On Error Resume Next
        objOutlookSafeItem.SaveAs(strHTMLFullPath, 5) 'olHTML
        ' If SaveAs produced no file, the HTMLBody text is used instead, and the HTML is still
        ' written to strHTMLFullPath at the end.
        If My.Computer.FileSystem.FileExists(strHTMLFullPath) Then
            strHTML = My.Computer.FileSystem.ReadAllText(strHTMLFullPath)
        Else
            strHTML = objOutlookSafeItem.HTMLBody
        End If
        'We will only replace the inline image if objOutlookSafeItem.Attachments.Count > 0
        If objOutlookSafeItem.Attachments.Count > 0 Then
            ' For base name "abc" this gives the relative prefix "abc_files\" and the folder
            ' "C:\Temp\abc_files". If the folder cannot be created, images go into the parent
            ' folder with no prefix.
            strHTMLImgFolderName = strOriginalHTMLFileName & "_files\"

            strHTMLImgFolderPath = fncClearEndSlash(strParentFolderPath & "\" & strHTMLImgFolderName)

            If Not (My.Computer.FileSystem.DirectoryExists(strHTMLImgFolderPath)) Then
                On Error Resume Next
                My.Computer.FileSystem.CreateDirectory(strHTMLImgFolderPath)
                If Err.Number Then
                    Err.Clear()
                    strHTMLImgFolderName = ""
                    strHTMLImgFolderPath = strParentFolderPath
                End If
            End If
            On Error GoTo HandleErr

            Dim strAttachmentName As String
            Dim strCID As String = ""

            Dim strReplacedImageSrcPath As String
            On Error Resume Next
            For Each objOutlookAttachment In objOutlookSafeItem.Attachments
                strAttachmentName = ""
                strCID = ""
                blnImageWithCID = False
                strAttachmentName = GetValidFileName(objOutlookAttachment.filename)
                ' Reads the attachment field with tag &H3712001E. A non-blank value is treated as
                ' the content id that the HTML refers to as "cid:<id>".
                strCID = Trim(objOutlookAttachment.Fields(&H3712001E))
                If strCID <> "" Then
                    blnImageWithCID = True
                End If
                If strCID = "" Then
                    'Skip if the attachment is not inline image
                ElseIf strCID <> "" Then
                    On Error Resume Next
                    strAttachmentFilepath = fncClearEndSlash(strHTMLImgFolderPath) & "\" & strAttachmentName
                    objOutlookAttachment.SaveAsFile(strAttachmentFilepath)
                    Err.Clear()
                    If blnImageWithCID = True Then
                        If blnUseFullPathForEmbededImage = False Then
                            strReplacedImageSrcPath = strHTMLImgFolderName & strAttachmentName
                        Else
                            strReplacedImageSrcPath = strAttachmentFilepath
                        End If
                        strHTML = Replace(strHTML, "cid:" & strCID, strReplacedImageSrcPath)
                        strHTML = Replace(strHTML, "src=""" & strAttachmentName & """", "src=""" & strReplacedImageSrcPath & """")
                    End If

                End If
            Next
        End If
        Call ReleaseCOMObject(objOutlookAttachment)
        objOutlookAttachment = Nothing
        Call ReleaseCOMObject(objOutlookSafeItem)
        objOutlookSafeItem = Nothing
        Err.Clear()
        On Error GoTo HandleErr
        ' The rewritten HTML overwrites the file saved above, so later steps read the version with
        ' local image paths.
        If Not blnReturnHTMLBody Then 'blnReturnHTMLBody for the parameter definition.
            My.Computer.FileSystem.WriteAllText(strHTMLFullPath, strHTML, False)
            Return strHTMLFullPath
        Else
            Return strHTML
        End If
        Exit Function
HandleErr:
        Call subGlobalErrorHandler(Err, Erl, "MSOffice.ReplaceinlineImageCIDToFilePath", "")
    End Function

End Module
