Imports GemBox.Pdf
Imports GemBox.Pdf.Content
Imports GemBox.Pdf.Security

''' <summary>
''' The PDF stamping steps of the Gmail to PDF Converter (mPDFMerger.AddPageNumberAndFooterCaption):
''' open a possibly protected PDF, then page numbers, title caption, watermark and Bates numbers
''' drawn on every page, and the password protection of the chosen security template. Conversions
''' run in the background, so a protected PDF is opened only with a known password, never a prompt.
''' </summary>
Public Module mPDF

    Private Const STAMP_FONT_SIZE As Double = 9
    Private Const STAMP_MARGIN As Double = 20

    ''' <summary>True when opening the file asks for a password. A missing file reports False.</summary>
    Public Function IsPdfPasswordProtected(PdfFile As String) As Boolean
        If My.Computer.FileSystem.FileExists(PdfFile) = False Then Return False
        Dim opts As New PdfLoadOptions() With {.AuthorizationOnDocumentOpen = True}
        Dim blnProtected As Boolean = False
        AddHandler opts.LoadingEncrypted, Sub(sender, e) blnProtected = True
        Try
            Dim oPDF As PdfDocument = PdfDocument.Load(PdfFile, opts)
            oPDF.Close()
        Catch ex As Exception
            ' A wrong or missing password ends the load; the event has already said so.
        End Try
        Return blnProtected
    End Function

    ''' <summary>
    ''' Opens the PDF into pdfObject with CorrectPassword when it asks for one. Returns False (and
    ''' pdfObject Nothing) when the file is missing, not a PDF, or the password does not open it.
    ''' </summary>
    Public Function TryPasswordProtectedPDF(ByRef pdfObject As PdfDocument, restrictedPdf As String, Optional ByRef CorrectPassword As String = "", Optional blnReadOnly As Boolean = False) As Boolean
        If My.Computer.FileSystem.FileExists(restrictedPdf) = False Then Return False
        Dim strPassword As String = CorrectPassword
        Dim opts As New PdfLoadOptions() With {.AuthorizationOnDocumentOpen = True, .ReadOnly = blnReadOnly}
        AddHandler opts.LoadingEncrypted, Sub(sender, e)
                                              If Not String.IsNullOrEmpty(strPassword) Then e.SetPassword(strPassword)
                                          End Sub
        Try
            pdfObject = PdfDocument.Load(restrictedPdf, opts)
            Return True
        Catch ex As Exception
            If pdfObject IsNot Nothing Then pdfObject.Close()
            pdfObject = Nothing
            Return False
        End Try
    End Function

    ''' <summary>Draws one line of text on every page at a header or footer position (0-2 top left/center/right, 3-5 bottom).</summary>
    Private Sub StampText(ByRef document As PdfDocument, intLocation As Integer, getText As Func(Of Integer, Integer, String))
        Dim intTotal As Integer = document.Pages.Count
        For i As Integer = 0 To intTotal - 1
            Dim page As PdfPage = document.Pages(i)
            Dim strText As String = getText(i + 1, intTotal)
            If strText = "" Then Continue For
            Using ft As New PdfFormattedText()
                ft.FontSize = STAMP_FONT_SIZE
                ft.Append(strText)
                Dim x As Double, y As Double
                Dim w As Double = page.Size.Width, h As Double = page.Size.Height
                Select Case intLocation Mod 3
                    Case 0 : x = STAMP_MARGIN
                    Case 1 : x = (w - ft.Width) / 2
                    Case Else : x = w - STAMP_MARGIN - ft.Width
                End Select
                If intLocation < 3 Then y = h - STAMP_MARGIN - ft.Height Else y = STAMP_MARGIN
                page.Content.DrawText(ft, New PdfPoint(Math.Max(0, x), Math.Max(0, y)))
            End Using
        Next
    End Sub

    ''' <summary>"Page n of N" at the location chosen in the settings (intPageNumberLocation 0-5).</summary>
    Public Sub AddPageNumberToPdf(ByRef document As PdfDocument)
        Try
            Dim intLocation As Integer = objGlobalSettings.intPageNumberLocation
            If intLocation < 0 Or intLocation > 5 Then intLocation = 5
            StampText(document, intLocation, Function(n, total) "Page " & n & " of " & total)
        Catch ex As Exception
            subGlobalErrorHandler(ex.Message, Err.Number, 0, "mPDF.AddPageNumberToPdf")
        End Try
    End Sub

    ''' <summary>
    ''' The title caption in the header (intTitleCaptionLocation 0) or footer, from the second page
    ''' on. It goes to the left, or to the right when page numbers were added on the left side.
    ''' </summary>
    Public Sub AddTitleCaption(ByRef document As PdfDocument, blnPageNumbersAdded As Boolean)
        Try
            Dim intLocation As Integer = If(objGlobalSettings.intTitleCaptionLocation = 0, 0, 3)
            If blnPageNumbersAdded AndAlso objGlobalSettings.intPageNumberLocation = intLocation Then intLocation += 2
            Dim strCaption As String = objGlobalSettings.strTitleCaption
            StampText(document, intLocation, Function(n, total) If(n = 1, "", strCaption))
        Catch ex As Exception
            subGlobalErrorHandler(ex.Message, Err.Number, 0, "mPDF.AddTitleCaption")
        End Try
    End Sub

    ''' <summary>The template's text (centred lines, gray by its strength) or image (half the page width) on every page.</summary>
    Public Function AddWatermarkToPdf(ByRef document As PdfDocument, objWatermark As cWatermark) As Boolean
10:     On Error GoTo L0
20:     If objWatermark Is Nothing Then Return False
30:     Dim dblGray As Double = 1 - 0.6 * Math.Max(0, Math.Min(100, objWatermark.intOpacity)) / 100
40:     For Each page As PdfPage In document.Pages
50:         Dim w As Double = page.Size.Width, h As Double = page.Size.Height
60:         If objWatermark.WatermarkType = enWatermarkType.Image Then
70:             If Not My.Computer.FileSystem.FileExists(objWatermark.WatermarkImagePath) Then Return False
80:             Dim img As PdfImage = PdfImage.Load(objWatermark.WatermarkImagePath)
90:             Dim dblWidth As Double = w / 2
100:            Dim dblHeight As Double = dblWidth * img.Height / Math.Max(1, img.Width)
110:            page.Content.DrawImage(img, New PdfPoint((w - dblWidth) / 2, (h - dblHeight) / 2), New PdfSize(dblWidth, dblHeight))
            ElseIf objWatermark.WatermarkType = enWatermarkType.Text Then
120:            If objWatermark.watermarkText Is Nothing Then Return False
130:            Using ft As New PdfFormattedText()
140:                ft.FontSize = Math.Max(6, objWatermark.intFontSize)
150:                ft.FontWeight = 700
160:                ft.Color = PdfColor.FromRgb(dblGray, dblGray, dblGray)
170:                ft.Append(String.Join(vbLf, objWatermark.watermarkText))
180:                page.Content.DrawText(ft, New PdfPoint(Math.Max(0, (w - ft.Width) / 2), Math.Max(0, (h - ft.Height) / 2)))
                End Using
            Else
190:            Return False
            End If
200:    Next
210:    Return True
L0:
220:    subGlobalErrorHandler(Err.Description, Err.Number, Erl, "mPDF.AddWatermarkToPdf")
230:    Return False
    End Function

    ''' <summary>The Bates number formatted with the template's digits, prefix and suffix.</summary>
    Public Function GetBatesText(objBates As cBate, intNumber As Integer) As String
        Return objBates.strPrefix & intNumber.ToString(New String("0"c, Math.Max(1, objBates.intDigits))) & objBates.strSuffix
    End Function

    ''' <summary>
    ''' Stamps prefix + running number + suffix on each page at the template's corner. The
    ''' numbering goes on from one file to the next within a run (intNextNumber).
    ''' </summary>
    Public Function AddBatesToPdf(ByRef document As PdfDocument, objBates As cBate) As Boolean
        Try
            If objBates Is Nothing OrElse Trim(objBates.BatesTemplateName) = "" Then Return False
            If objBates.intNextNumber < objBates.intStartNumber Then objBates.intNextNumber = objBates.intStartNumber
            Dim intFirst As Integer = objBates.intNextNumber
            StampText(document, CInt(objBates.intPlacement), Function(n, total) GetBatesText(objBates, intFirst + n - 1))
            objBates.intNextNumber = intFirst + document.Pages.Count
            Return True
        Catch ex As Exception
            subGlobalErrorHandler(ex.Message, Err.Number, 0, "mPDF.AddBatesToPdf")
            Return False
        End Try
    End Function

    ''' <summary>The template's permission flags as PDF access permissions.</summary>
    Public Function GemBoxPermission(ByVal objSecurity As cSecurity) As PdfUserAccessPermissions
        Dim p As PdfUserAccessPermissions = 0
        If objSecurity.blnAllowAssembly Then p = p Or PdfUserAccessPermissions.AssembleDocument
        If objSecurity.blnAllowCopy Then p = p Or PdfUserAccessPermissions.CopyContent
        If objSecurity.blnAllowAnnotation Then p = p Or PdfUserAccessPermissions.ModifyAnnotations
        If objSecurity.blnAllowChanges Then p = p Or PdfUserAccessPermissions.ModifyContent
        If objSecurity.blnAllowPrinting Then p = p Or PdfUserAccessPermissions.Print
        If objSecurity.blnAllowQualityPrint Then p = p Or PdfUserAccessPermissions.HighQualityPrint
        If objSecurity.blnAllowFormFilling Then p = p Or PdfUserAccessPermissions.FillForm
        If objSecurity.blnAllowAccessibility Then p = p Or PdfUserAccessPermissions.CopyContentForAccessibility
        Return p
    End Function

    ''' <summary>
    ''' Sets the template's open and permissions passwords on the document's save options, so the
    ''' next Save writes it encrypted. False (nothing set) when no ticked password is filled in.
    ''' </summary>
    Public Function ApplyPasswordToPdf(ByRef document As PdfDocument, objSecurity As cSecurity, blnKeepExisting As Boolean) As Boolean
10:     On Error GoTo L0
20:     If objSecurity Is Nothing Then Return False
30:     Dim strOpen As String = If(objSecurity.blnOpenPassword, objSecurity.strOpenPassword, "")
40:     Dim strPermissions As String = If(objSecurity.blnPermissionsPassword, objSecurity.strPermissionsPassword, "")
50:     If strOpen = "" And strPermissions = "" Then Return False
60:     Dim enc As PdfPasswordEncryption = document.SaveOptions.SetPasswordEncryption()
70:     enc.DocumentOpenPassword = strOpen
80:     enc.PermissionsPassword = strPermissions
90:     If strPermissions <> "" Then enc.Permissions = GemBoxPermission(objSecurity)
100:    Return True
L0:
110:    subGlobalErrorHandler(Err.Description, Err.Number, Erl, "mPDF.ApplyPasswordToPdf")
120:    Return False
    End Function

End Module
