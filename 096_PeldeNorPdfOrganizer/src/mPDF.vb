' Wraps GemBox.Pdf to load, encrypt, create, render and unpack PDF files for the rest of the
' program. TryPasswordProtectedPDF is the central loader: it handles the library's
' LoadingEncrypted event, prompting for a password and retrying until one works or the user
' cancels, and it hands the accepted password back through a ByRef argument. GetAttachments and
' LoadPdfFile both open files through it. ApplyPasswordToPdf reads a cSecurity object and, through
' GemBoxPermission, writes encryption and a permissions bitmask into the document's save options,
' so it must run before the document is saved. Most routines report errors to
' subGlobalErrorHandler and then return their type's default value, while IsPdfPasswordProtected,
' the first CreateBlankPdf overload and TryPasswordProtectedPDF use Try/Catch instead.
Imports GemBox.Pdf.Content
Imports GemBox.Pdf
Imports GemBox.Pdf.Security
Imports GemBox.Pdf.Objects
Imports System.Runtime.CompilerServices
Imports System.Runtime.InteropServices
Imports System.Drawing.Imaging
Imports System.Drawing
Imports System.IO

Public Module mPDF

    ''' <summary>
    ''' Simple holder that pairs a file name with the file's raw bytes.
    ''' </summary>
    Public Class FileContent
        Public Property Name As String
        Public Property Content As Byte()
    End Class

    Public Const PACKET_BATCH_SIZE As Integer = 300

    ''' <summary>
    ''' Three thumbnail resolutions, from 16 to 24 dpi, all saved in the single PDF_PAGE_FORMAT
    ''' below so that thumbnails of every size share one encoding.
    ''' </summary>
    Public Const PDF_PAGE_THUMBNAIL_DPI_SMALL As Integer = 16
    Public Const PDF_PAGE_THUMBNAIL_DPI_MEDIUM As Integer = 20
    Public Const PDF_PAGE_THUMBNAIL_DPI_LARGE As Integer = 24

    'use same format for thumbnails for different resolutions
    Public PDF_PAGE_FORMAT As ImageFormat = ImageFormat.Png

    ''' <summary>
    ''' Loads the file only to find out whether the library raises LoadingEncrypted. The handler
    ''' never supplies a password, and the result is the flag that handler set, whether the load
    ''' then succeeds or throws. A missing file leaves the function through Exit Function and
    ''' returns False.
    ''' </summary>
    Public Function IsPdfPasswordProtected(PdfFile As String) As Boolean

        Dim iLogErrorLine As Integer = 10

        If My.Computer.FileSystem.FileExists(PdfFile) = False Then Exit Function

        iLogErrorLine = 20

        iLogErrorLine = 30

        iLogErrorLine = 40
        Dim clsStreamParameters As PdfLoadOptions = New PdfLoadOptions()

        ' Asks the library to authorize encrypted documents while Load runs, so the handler below
        ' is raised inside that call.
        iLogErrorLine = 50
        'handle whether the PDF is protected
        clsStreamParameters.AuthorizationOnDocumentOpen = True

        iLogErrorLine = 60
        Dim blnPDFIsPasswordProtected As Boolean = False
        ' The lambda writes the captured local, so the change is visible here after Load returns.
        AddHandler clsStreamParameters.LoadingEncrypted, Sub(sender, e) blnPDFIsPasswordProtected = True

        iLogErrorLine = 90
        Dim oPDF As PdfDocument = Nothing
        ' Every exception is swallowed, so an unencrypted file that is damaged and fails to load
        ' still reports False.
        Try
            iLogErrorLine = 100
            oPDF = PdfDocument.Load(PdfFile, clsStreamParameters)

            iLogErrorLine = 110
            oPDF.Close()
            iLogErrorLine = 120
            oPDF = Nothing
            iLogErrorLine = 130
        Catch ex As InvalidPdfPasswordException
            iLogErrorLine = 140
        Catch ex As Exception
            iLogErrorLine = 150
        End Try
        iLogErrorLine = 160
        Return blnPDFIsPasswordProtected

    End Function

    ''' <summary>
    ''' Takes the file-name part through fncGetFileName and turns the working-copy suffix back into
    ''' a plain one. For example, a name ending in report.pdf.tmp becomes report.pdf. Replace here
    ''' is case-sensitive, so ".PDF.TMP" is left as it is.
    ''' </summary>
    Public Function GetPdfNameWithoutTMP(strPdfFileName As String) As String

10:     On Error GoTo L0

20:     Dim PDFNameWithoutTMP As String = ""
30:     PDFNameWithoutTMP = fncGetFileName(strPdfFileName)

40:     PDFNameWithoutTMP = Replace(PDFNameWithoutTMP, ".pdf.tmp", ".pdf")


50:     Return PDFNameWithoutTMP

' After the handler runs, the function returns Nothing.
L0:
70:     subGlobalErrorHandler(
           Err.Description,
           Err.Number,
           Erl,
           "mPDF.GetPdfNameWithoutTMP"
           )
    End Function

    ''' <summary>
    ''' Returns True only when an enabled, non-empty open or permissions password was found and
    ''' encryption was configured on document.SaveOptions. Nothing is encrypted until the caller
    ''' later saves the document.
    ''' </summary>
    Public Function ApplyPasswordToPdf(ByRef document As PdfDocument, PDFSecurityLocal As cSecurity) As Boolean

10:     On Error GoTo L0

20:     Dim blnPasswordSet As Boolean = False
30:
50:     Dim blnSuccess As Boolean = False

        ' A password counts only when its flag is on and its text is not empty. blnOpenPassword
        ' set to True with an empty strOpenPassword leaves blnPasswordSet False.
        Dim strOpenPassword As String = ""

260:
270:
280:    If PDFSecurityLocal.blnOpenPassword Then
290:        If PDFSecurityLocal.strOpenPassword <> "" Then
300:            strOpenPassword = PDFSecurityLocal.strOpenPassword
310:            blnPasswordSet = True
320:
            End If
330:
        End If

        ' The same two-part test applies to the permissions password, and either password alone is
        ' enough to turn encryption on.
        Dim strDocPermissionsPassword As String = ""

340:    If PDFSecurityLocal.blnPermissionsPassword Then
350:        If PDFSecurityLocal.strPermissionsPassword <> "" Then
360:            blnPasswordSet = True
370:
380:            strDocPermissionsPassword = PDFSecurityLocal.strPermissionsPassword
390:
            End If
400:
        End If

420:    If blnPasswordSet = True Then
440:
450:        Dim passwordEncryption As PdfPasswordEncryption = document.SaveOptions.SetPasswordEncryption()

460:        With passwordEncryption

690:            .DocumentOpenPassword = PDFSecurityLocal.strOpenPassword
700:            .PermissionsPassword = PDFSecurityLocal.strPermissionsPassword
710:            If PDFSecurityLocal.strPermissionsPassword <> "" Then
720:                .Permissions = GemBoxPermission(PDFSecurityLocal)
730:
                End If

740:            blnSuccess = True
750:
            End With
        End If

760:    Return blnSuccess

' After an error the function returns False, as if no password had been applied.
L0:
780:    subGlobalErrorHandler(
         Err.Description,
         Err.Number,
         Erl,
         "mPDF.ApplyPasswordToPdf"
         )
    End Function

    ''' <summary>
    ''' Left-pads the index with zeros to batesDigit characters. With batesDigit 6 and index 42,
    ''' Len("42") is 2, so four zeros are added and the result is "000042". An index that already
    ''' has batesDigit or more digits, such as 1234567 with 6, is returned unpadded and never cut
    ''' short.
    ''' </summary>
    Public Function GetBatesNumberFormat(batesDigit As Integer, intBatesIndex As Integer) As String
10:     On Error GoTo L0

20:     Dim strFormat As String = ""
30:     Dim intDigitsAllocated As Integer = batesDigit - Len(CStr(intBatesIndex))

40:     If intDigitsAllocated > 0 Then

50:         For intDigit = 0 To intDigitsAllocated - 1
60:             strFormat &= "0"
70:
            Next

80:
        End If

90:     strFormat &= intBatesIndex

100:    Return strFormat

' After an error the function returns Nothing.
L0:
120:    subGlobalErrorHandler(
        Err.Description,
        Err.Number,
        Erl,
        "mPDF.GetBatesNumberFormat"
        )
    End Function

    ''' <summary>
    ''' Splits a multi-page TIFF into separate images by selecting each page frame in turn and
    ''' re-encoding it as a TIFF into its own MemoryStream. A single-page file yields a list with
    ''' one image. Each stream is left open because an Image made by Image.FromStream needs its
    ''' stream for as long as the image is used.
    ''' </summary>
    Private Function GetAllPagesFromTiFF(file As String) As List(Of Image)
        On Error GoTo L0

10:     Dim pages As New List(Of Image)()

20:     Dim bmp As Bitmap = CType(Image.FromFile(file), Bitmap)


30:     Dim count As Integer = bmp.GetFrameCount(FrameDimension.Page)
40:     For idx As Integer = 0 To count - 1
50:         bmp.SelectActiveFrame(FrameDimension.Page, idx)
60:         Dim byteStream As New MemoryStream()

70:         bmp.Save(byteStream, ImageFormat.Tiff)

80:         pages.Add(Image.FromStream(byteStream))
90:
        Next

100:    Return pages

' After an error the function returns Nothing, not the pages collected so far.
L0:
260:    subGlobalErrorHandler(
         Err.Description,
         Err.Number,
         Erl,
         "mPDF.GetAllPagesFromTiFF"
         )

    End Function

    ''' <summary>
    ''' Opens the PDF through TryPasswordProtectedPDF, which may prompt the user, and writes each
    ''' embedded file into strFolder under a name cleaned by GetValidWindowsFileName.
    ''' FileMode.Create overwrites existing files, so two attachments whose cleaned names match
    ''' leave only the last one on disk, though both are counted. The function returns 0 for a
    ''' missing file or a failed or cancelled password, and correctPassword receives the accepted
    ''' password. Attachment is typed Object, so Value, Name and EmbeddedFile are bound at run time.
    ''' </summary>
    Public Function GetAttachments(PdfFile As String, ByRef correctPassword As String, strFolder As String) As Integer

10:     On Error GoTo L0

20:     Dim intTotalAttachments As Integer = 0

30:     If My.Computer.FileSystem.FileExists(PdfFile) = False Then Exit Function

40:     Dim oPDF As PdfDocument = Nothing
50:     If TryPasswordProtectedPDF(oPDF, PdfFile, correctPassword) = False Then Exit Function
60:     If oPDF Is Nothing Then Exit Function

70:     Dim strFullPath As String = ""

80:     If oPDF.EmbeddedFiles.Count > 0 Then

90:         For Each Attachment As Object In oPDF.EmbeddedFiles

100:            intTotalAttachments += 1

110:            Dim clsAttachment = Attachment.Value

120:            Dim oGdImports = clsAttachment.EmbeddedFile

130:            strFullPath = fncClearEndSlash(strFolder) & "\" & GetValidWindowsFileName(clsAttachment.Name)

140:            Using sourceStream = oGdImports.OpenRead()
150:                Using fileStream = New FileStream(strFullPath, FileMode.Create)
160:                    sourceStream.CopyTo(fileStream)
170:
                    End Using
180:
                End Using

190:
            Next

200:
        End If

210:    oPDF.Close()
220:    oPDF = Nothing

230:    Return intTotalAttachments

' After an error the function returns 0, and any files already written stay in the folder.
L0:
250:    subGlobalErrorHandler(
          Err.Description,
          Err.Number,
          Erl,
          "mPDF.GetAttachments"
          )

    End Function

    ''' <summary>
    ''' Builds the permissions bitmask by ORing in one fixed bit for each allow flag that is set.
    ''' For example, blnAllowCopy and blnAllowPrinting alone give 16 Or 4 = 20. If no flag is set
    ''' the result is 0, which grants no permission bits.
    ''' </summary>
    Public Function GemBoxPermission(ByVal PDFSecurityLocal As cSecurity) As GemBox.Pdf.Security.PdfUserAccessPermissions
10:     On Error GoTo L0

20:
        ' The variable starts at 0, so the plain assignment under blnAllowAssembly acts the same
        ' as an OR, because it is the first test.
        Dim mainPermissions As GemBox.Pdf.Security.PdfUserAccessPermissions
30:     If PDFSecurityLocal.blnAllowAssembly Then
40:         mainPermissions = CType(1024, GemBox.Pdf.Security.PdfUserAccessPermissions)
50:
        End If

60:     If PDFSecurityLocal.blnAllowCopy Then
70:         mainPermissions = mainPermissions Or CType(16, GemBox.Pdf.Security.PdfUserAccessPermissions)
80:
        End If

90:     If PDFSecurityLocal.blnAllowAnnotation Then
100:        mainPermissions = mainPermissions Or CType(32, GemBox.Pdf.Security.PdfUserAccessPermissions)
110:
        End If

120:    If PDFSecurityLocal.blnAllowChanges Then
130:        mainPermissions = mainPermissions Or CType(8, GemBox.Pdf.Security.PdfUserAccessPermissions)
140:
        End If

150:    If PDFSecurityLocal.blnAllowPrinting Then
160:        mainPermissions = mainPermissions Or CType(4, GemBox.Pdf.Security.PdfUserAccessPermissions)
170:
        End If

180:    If PDFSecurityLocal.blnAllowQualityPrint Then
190:        mainPermissions = mainPermissions Or CType(2048, GemBox.Pdf.Security.PdfUserAccessPermissions)
200:
        End If

210:    If PDFSecurityLocal.blnAllowAccessibility Then
220:        mainPermissions = mainPermissions Or CType(512, GemBox.Pdf.Security.PdfUserAccessPermissions)
230:
        End If

240:    If PDFSecurityLocal.blnAllowFormFilling Then
250:        mainPermissions = mainPermissions Or CType(256, GemBox.Pdf.Security.PdfUserAccessPermissions)
260:
        End If

270:    Return mainPermissions

' After an error the function returns 0, the same as granting nothing.
L0:
290:    subGlobalErrorHandler(
  Err.Description,
  Err.Number,
  Erl,
  "mPDF.GemBoxPermission"
  )
    End Function

    ''' <summary>
    ''' Writes a one-page PDF containing strContent in 10-point Helvetica. Every failure is
    ''' swallowed, so the caller cannot tell whether outPdf was written. A call with just two
    ''' arguments binds to this overload, because VB prefers a candidate that needs no optional
    ''' defaults.
    ''' </summary>
    Public Sub CreateBlankPdf(outPdf As String, strContent As String)
        Dim iLogErrorLine As Integer = 10

        Try
            iLogErrorLine = 20
            Dim oPDF As PdfDocument = New PdfDocument()

            iLogErrorLine = 30
            Dim pdfPage As PdfPage = oPDF.Pages.Add()

            iLogErrorLine = 40
            Using text As PdfFormattedText = New PdfFormattedText()
                iLogErrorLine = 50
                text.FontFamily = New PdfFontFamily("Helvetica")
                iLogErrorLine = 60
                text.FontSize = 10
                iLogErrorLine = 70
                text.AppendLine(strContent)
                iLogErrorLine = 80
                Dim dblLeft As Double = 100
                ' PDF y runs upward from the bottom and the point passed to DrawText is the bottom
                ' of the text, so subtracting the text height keeps its top edge 100 points below
                ' the crop-box top. For example, with a top of 842 and a height of 12, the text is
                ' drawn at y = 730.
                Dim dblTop As Double = pdfPage.CropBox.Top - 100 - text.Height
                iLogErrorLine = 90
                pdfPage.Content.DrawText(text, New PdfPoint(dblLeft, dblTop))
                iLogErrorLine = 100
            End Using

            Dim clsPdfSaveOptions As PdfSaveOptions = New PdfSaveOptions()
            iLogErrorLine = 110
            oPDF.Save(outPdf, clsPdfSaveOptions)
            iLogErrorLine = 120
            oPDF.Close()
            iLogErrorLine = 130
            oPDF = Nothing
            iLogErrorLine = 140
        Catch ex As Exception
            iLogErrorLine = 150
            iLogErrorLine = 160
        End Try
    End Sub
    ''' <summary>
    ''' Like the first overload but in 12 point, with a second line added. That line is the source
    ''' file name in bold (weight 800) when one is given, or otherwise strAttachments in 11-point
    ''' normal weight. strAttachments is ignored whenever strSourceFileName is not empty.
    ''' </summary>
    Public Sub CreateBlankPdf(outPdf As String, strContent As String, Optional strSourceFileName As String = "", Optional strAttachments As String = "")
10:     On Error GoTo L0

20:     Dim oPDF As PdfDocument = New PdfDocument()

30:     Dim pdfPage As PdfPage = oPDF.Pages.Add()

40:     Using text As PdfFormattedText = New PdfFormattedText()

50:         text.FontFamily = New PdfFontFamily("Helvetica")

60:         text.FontSize = 12

70:         text.AppendLine(strContent)

80:         If strSourceFileName <> "" Then
90:             text.FontFamily = New PdfFontFamily("Helvetica")

100:            text.FontSize = 12

110:            text.FontWeight = 800

120:            text.AppendLine(strSourceFileName)
130:
            Else
140:            text.FontFamily = New PdfFontFamily("Helvetica")

150:            text.FontSize = 11

160:            text.FontWeight = 400

170:            text.AppendLine(strAttachments)
180:
            End If

190:        Dim dblLeft As Double = 100
            ' text.Height covers every line appended, so the whole block keeps the same 100-point
            ' top margin.
            Dim dblTop As Double = pdfPage.CropBox.Top - 100 - text.Height
200:        pdfPage.Content.DrawText(text, New PdfPoint(dblLeft, dblTop))
210:
        End Using

220:    Dim clsPdfSaveOptions As PdfSaveOptions = New PdfSaveOptions()
230:    oPDF.Save(outPdf, clsPdfSaveOptions)
240:    oPDF.Close()
250:    oPDF = Nothing

260:    Exit Sub

' After an error outPdf may be missing or left unwritten.
L0:
270:    subGlobalErrorHandler(
           Err.Description,
           Err.Number,
           Erl,
           "mPDF.CreateBlankPdf 2"
           )
    End Sub

    ''' <summary>
    ''' Loads restrictedPdf and prompts for passwords as needed. During Load, the LoadingEncrypted
    ''' handler tries the known password, shows frmPassword when there is none, and on a wrong
    ''' password shows a message and prompts again. Cancelling the dialog ends the loop with no
    ''' password set. The function returns True only when Load did not throw and the user did not
    ''' cancel. A missing file returns False and leaves pdfObject untouched. For example, a stale
    ''' wrong CorrectPassword fails once, shows the message, and then opens the dialog.
    ''' </summary>
    Public Function TryPasswordProtectedPDF(ByRef pdfObject As PdfDocument, restrictedPdf As String, Optional ByRef CorrectPassword As String = "", Optional blnReadOnly As Boolean = False) As Boolean

        Dim iLogErrorLine As Integer = 10
        Dim success As Boolean = False

        ' Lets a user cancel be told apart from a load that succeeded.
        Dim blnCancelOperation As Boolean = False

        iLogErrorLine = 20
        ' The loop works on a local copy because a lambda in VB cannot capture a ByRef parameter.
        ' The value is copied back into CorrectPassword after Load.
        Dim strPassword As String = CorrectPassword

        iLogErrorLine = 30
        If My.Computer.FileSystem.FileExists(restrictedPdf) = True Then
            iLogErrorLine = 40
            Dim clsStreamParameters As PdfLoadOptions = New PdfLoadOptions()

            iLogErrorLine = 50
            clsStreamParameters.AuthorizationOnDocumentOpen = True

            iLogErrorLine = 60
            clsStreamParameters.ReadOnly = blnReadOnly

            iLogErrorLine = 70
            AddHandler clsStreamParameters.LoadingEncrypted, Sub(sender, e)
                                                                 Do
                                                                     If strPassword = "" Then
                                                                         Dim frm As New frmPassword
                                                                         ' Shows the name without ".tmp" so the user sees the
                                                                         ' real file name rather than the working copy.
                                                                         frm.lblEnterPassword.Text = "'" & GetPdfNameWithoutTMP(restrictedPdf) & "' file is password-protected. Please enter a Password."

                                                                         frm.BringToFront()
                                                                         frm.TopMost = True

                                                                         If frm.ShowDialog() = DialogResult.OK Then
                                                                             strPassword = frm.tbPassword.Text
                                                                         Else
                                                                             blnCancelOperation = True
                                                                             strPassword = ""
                                                                         End If
                                                                         If Not frm Is Nothing Then frm.Close()
                                                                         frm = Nothing

                                                                     End If

                                                                     ' An empty password, from Cancel or from OK with an
                                                                     ' empty box, ends the loop without calling
                                                                     ' SetPassword, and the load then succeeds or fails
                                                                     ' on its own.
                                                                     If String.IsNullOrEmpty(strPassword) Then
                                                                         Exit Do
                                                                     ElseIf Not e.SetPassword(strPassword) Then
                                                                         strPassword = ""
                                                                         Call MsgBox("The password is incorrect, please try again", vbCritical)
                                                                     Else
                                                                         Exit Do
                                                                     End If
                                                                 Loop

                                                             End Sub

            iLogErrorLine = 310
            Try
                iLogErrorLine = 320
                pdfObject = PdfDocument.Load(restrictedPdf, clsStreamParameters)

                iLogErrorLine = 330
                ' This runs on every successful Load, so after a cancel CorrectPassword is set to
                ' an empty string.
                CorrectPassword = strPassword

                If blnCancelOperation = False Then
                    iLogErrorLine = 340
                    success = True
                End If

                iLogErrorLine = 380
            Catch ex As InvalidPdfPasswordException
                iLogErrorLine = 390
                ' If Load threw, pdfObject still holds whatever the caller passed in, so a
                ' document handed in is closed and cleared here.
                If pdfObject IsNot Nothing Then
                    iLogErrorLine = 400
                    pdfObject.Close()
                    iLogErrorLine = 410
                    pdfObject = Nothing
                    iLogErrorLine = 420
                End If
                iLogErrorLine = 430
                success = False
                iLogErrorLine = 440
            Catch ex As Exception
                iLogErrorLine = 450
                If pdfObject IsNot Nothing Then
                    iLogErrorLine = 460
                    pdfObject.Close()
                    iLogErrorLine = 470
                    pdfObject = Nothing
                    iLogErrorLine = 480
                End If
                iLogErrorLine = 490
                success = False
                ' Shows the inner exception's message when one exists, otherwise the exception's
                ' own message. A wrong password in the block above fails silently instead.
                MsgBox(If(ex.InnerException IsNot Nothing, ex.InnerException.Message, ex.Message))
                iLogErrorLine = 510
            End Try
            iLogErrorLine = 520
            ' The only Return sits inside the file-exists test, so a missing file falls through to
            ' End Function and returns False.
            Return success
        End If

    End Function

    ''' <summary>
    ''' Returns whatever document TryPasswordProtectedPDF left in oPDF, or Nothing when none was
    ''' loaded. Its Boolean result is not checked, and OpenPassword receives the accepted password.
    ''' </summary>
    Public Function LoadPdfFile(pdfParentFile As String, ByRef OpenPassword As String, blnReadOnly As Boolean) As GemBox.Pdf.PdfDocument
10:     On Error GoTo L0

20:
30:     Dim oPDF As GemBox.Pdf.PdfDocument = Nothing

40:     TryPasswordProtectedPDF(oPDF, pdfParentFile, OpenPassword, blnReadOnly)


90:     Return oPDF

' After an error the function returns Nothing.
L0:
110:    subGlobalErrorHandler(
     Err.Description,
     Err.Number,
     Erl,
     "mPDF.LoadPdfFile"
     )

    End Function

    ''' <summary>
    ''' Renders one page at 200 dpi and a width of 800 to a randomly named PNG in the temp folder,
    ''' then shows it in frmViewPage as a modal dialog. The image is disposed before the file is
    ''' deleted, because Image.FromFile keeps the file locked until its image is disposed.
    ''' intPageNumber is zero-based, so page 0 is titled "Page Number #1".
    ''' </summary>
    Public Sub ViewPdfPage(originalPdfDoc As GemBox.Pdf.PdfDocument, intPageNumber As Integer, PdfFileName As String)

10:     On Error GoTo L0

        ' A Nothing document returns at once and no window is shown.
        If originalPdfDoc Is Nothing Then Exit Sub


20:     Dim clsFrmViewPage As New frmViewPage

30:     Dim clsImageOptions = New ImageSaveOptions(CType(3, ImageSaveFormat))
40:     clsImageOptions.PageNumber = intPageNumber
50:     clsImageOptions.DpiX = 200
60:     clsImageOptions.DpiY = 200
70:     clsImageOptions.Width = 800

80:     Dim strTempFile As String = ""
90:     strTempFile = fncClearEndSlash(GetWindowsTempPTPCFolder()) & "\" & GenerateRandomString(7) & ".png"

100:    originalPdfDoc.Save(strTempFile, clsImageOptions)

110:    clsFrmViewPage.picPage.Image = Image.FromFile(strTempFile)

120:    clsFrmViewPage.picPage.SizeMode = PictureBoxSizeMode.AutoSize

130:    clsFrmViewPage.Text = PdfFileName & " - Page Number #" & intPageNumber + 1

140:    clsFrmViewPage.ShowDialog()

150:    clsFrmViewPage.picPage.Image.Dispose()
160:    clsFrmViewPage.Close()
170:    clsFrmViewPage = Nothing

        ' From here on errors are ignored, so a failure to delete the temp file never reaches the
        ' handler. Err.Clear then drops any error the delete left behind.
        On Error Resume Next

180:    DeleteFileIOWithoutConfirmation(strTempFile)
        Err.Clear()
190:    Exit Sub
' An error before this point skips the delete, so the temp PNG can be left in the temp folder.
L0:
200:    subGlobalErrorHandler(
        Err.Description,
        Err.Number,
        Erl,
        "mPDF.ViewPdfPage"
        )
    End Sub

End Module
