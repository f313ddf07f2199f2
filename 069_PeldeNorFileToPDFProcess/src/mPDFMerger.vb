Imports System.IO
Imports GemBox.Pdf
Imports GemBox.Pdf.Content
Imports PeldeNor.FileToPDFHelper

''' <summary>
''' The converter's PDF steps after conversion (069 names it PeldeNor.FileToPDFProcess.mPDFMerger):
''' merging converted PDFs into one, printing the file name, page numbers, footer caption and Bates
''' numbers on the pages, and embedding files as PDF attachments. Works on GemBox.Pdf documents.
''' ".PASSWORD" in a path marks an original that may be protected; it is left out when the file is
''' opened.
''' </summary>
Public Module mPDFMerger

    ''' <summary>One file taken out of a PDF portfolio.</summary>
    Public Class FileContent
        Public Name As String
        Public Content As Byte()
    End Class

    Public Function fncClearEndSlash(ByVal strPath As String) As String
        Return mFileHandling.fncClearEndSlash(strPath)
    End Function

    Private Function CleanPath(ByVal strPath As String) As String
        Return Replace(strPath, ".PASSWORD", "")
    End Function

    ''' <summary>
    ''' Loads a PDF into SelectPdf's security manager. False when it cannot be opened (damaged, or
    ''' protected by a password it does not know).
    ''' </summary>
    Public Function TryPasswordProtectedPDF(ByRef mtPDF As SelectPdf.PdfSecurityManager, ByVal strPdfFile As String) As Boolean
10:     On Error GoTo L0
20:     mtPDF.Load(CleanPath(strPdfFile))
30:     Return True
L0:
40:     Err.Clear()
50:     Return False
    End Function

    ''' <summary>
    ''' Merges the PDFs in arrPDFFiles (in order; empty entries and missing files are skipped)
    ''' into strMergedFile. With blnAppend and an existing strMergedFile, the pages are added after
    ''' its own. strSourceFiles holds one caption a line for the merged files (the bookmarks, when
    ''' intAddBookmark is set). With blnCreateNewFile an existing target is not overwritten: a new
    ''' name is taken and returned in strMergedFile. True when the merged file was written.
    ''' </summary>
    Public Function PerformPDFMerger(ByVal arrPDFFiles As String(), ByVal strSourceFiles As String, ByRef strMergedFile As String,
                                     Optional ByVal blnAppend As Boolean = False, Optional ByVal blnCreateNewFile As Boolean = False) As Boolean
10:     On Error GoTo L0
20:     Dim strTarget As String = CleanPath(strMergedFile)
30:     Dim objTarget As PdfDocument
40:     Dim intAdded As Integer = 0

50:     If blnCreateNewFile AndAlso File.Exists(strTarget) AndAlso Not blnAppend Then
            Dim strBase As String = GetFilePathWithoutExtension(strTarget)
            Dim n As Integer = 1
            Do While File.Exists(strTarget)
                n += 1
                strTarget = strBase & " (" & n & ").pdf"
            Loop
70:     End If

80:     If blnAppend AndAlso File.Exists(strTarget) AndAlso Not ListHolds(arrPDFFiles, strTarget) Then
90:         objTarget = PdfDocument.Load(strTarget)
100:    Else
110:        objTarget = New PdfDocument()
120:    End If

130:    For Each strFile As String In arrPDFFiles
140:        If Trim(strFile) = "" Then Continue For
150:        Dim strSource As String = CleanPath(strFile)
160:        If Not File.Exists(strSource) Then Continue For
170:        Using objSource As PdfDocument = PdfDocument.Load(strSource)
180:            For Each objPage As PdfPage In objSource.Pages
190:                objTarget.Pages.AddClone(objPage)
200:                intAdded += 1
210:            Next
220:        End Using
230:    Next

240:    If intAdded = 0 Then
250:        objTarget.Close()
260:        Return False
270:    End If
280:    objTarget.Save(strTarget)
290:    objTarget.Close()
300:    strMergedFile = strTarget
310:    Return True
L0:
320:    subGlobalErrorHandler(Err.Description, Err.Number, Erl, "mPDFMerger.PerformPDFMerger")
330:    Return False
    End Function

    ''' <summary>True when the target itself is one of the files to merge (then it is not read twice).</summary>
    Private Function ListHolds(ByVal arrFiles As String(), ByVal strTarget As String) As Boolean
        For Each strFile As String In arrFiles
            If String.Equals(CleanPath(strFile), strTarget, StringComparison.OrdinalIgnoreCase) Then Return True
        Next
        Return False
    End Function

    ''' <summary>
    ''' Prints the source file name on every page, at the top (intPrintFileNameLocation 0) or the
    ''' bottom (1), when intPrintFileNameInHeader is set.
    ''' </summary>
    Public Sub PrintFileNameinFooter(ByVal strPdfFile As String, ByVal strFileName As String)
        Try
            If objGlobalSettings.intPrintFileNameInHeader = 0 OrElse Trim(strFileName) = "" Then Exit Sub
            strPdfFile = CleanPath(strPdfFile)
            If Not File.Exists(strPdfFile) Then Exit Sub
            StampPages(strPdfFile, Function(i, n) strFileName, If(objGlobalSettings.intPrintFileNameLocation = 0, 1, 4), 9)
        Catch ex As Exception
            subGlobalErrorHandler(ex.Message, Err.Number, 0, "mPDFMerger.PrintFileNameinFooter")
        End Try
    End Sub

    ''' <summary>
    ''' Numbers the pages ("Page n of N" at intPageNumberLocation: 0-2 top left/centre/right, 3-5
    ''' bottom), prints strFooterCaption at the bottom centre, and, with a Bates template in the
    ''' job, the Bates number (prefix, counter from its start with its digits, suffix) at its place.
    ''' </summary>
    Public Sub AddPageNumberAndFooterCaption(ByVal strPdfFile As String, ByVal objParams As FileToPDFHelper.mMain.PDFparams)
        ' Try/Catch: the page texts are built by lambdas, which On Error cannot share a scope with.
        Try
            strPdfFile = CleanPath(strPdfFile)
            If Not File.Exists(strPdfFile) Then Exit Sub
            If objGlobalSettings.intAddPageNumber <> 0 Then
                StampPages(strPdfFile, Function(i, n) "Page " & i & " of " & n, objGlobalSettings.intPageNumberLocation, 9)
            End If
            If objGlobalSettings.intAddFooterCaption <> 0 AndAlso Trim(objGlobalSettings.strFooterCaption) <> "" Then
                Dim strCaption As String = objGlobalSettings.strFooterCaption
                StampPages(strPdfFile, Function(i, n) strCaption, 4, 8, 8)
            End If
            With objParams.PDFBates
                If Trim(.BatesTemplateName) <> "" Then
                    Dim intDigits As Integer = Math.Max(1, .batesDigits)
                    Dim intStart As Integer = .batesStartAt
                    Dim strPrefix As String = .batesPrefix, strSuffix As String = .batesSuffix
                    StampPages(strPdfFile, Function(i, n) strPrefix & (intStart + i - 1).ToString(New String("0"c, intDigits)) & strSuffix,
                               CInt(.batesPlacement), If(.batesFontSize > 0, .batesFontSize, 10))
                End If
            End With
        Catch ex As Exception
            subGlobalErrorHandler(ex.Message, Err.Number, 0, "mPDFMerger.AddPageNumberAndFooterCaption")
        End Try
    End Sub

    ''' <summary>
    ''' Writes a line of text on each page at one of six places (0-2 top left/centre/right, 3-5
    ''' bottom left/centre/right), dblOffset points further in from the edge for a second line.
    ''' </summary>
    Private Sub StampPages(ByVal strPdfFile As String, ByVal fnText As Func(Of Integer, Integer, String), ByVal intPlace As Integer,
                           ByVal dblSize As Double, Optional ByVal dblOffset As Double = 0)
        Const MARGIN As Double = 20
        Using objDoc As PdfDocument = PdfDocument.Load(strPdfFile)
            Dim intCount As Integer = objDoc.Pages.Count
            Dim i As Integer = 0
            For Each objPage As PdfPage In objDoc.Pages
                i += 1
                Using objText As New PdfFormattedText()
                    objText.FontSize = dblSize
                    objText.Append(fnText(i, intCount))
                    Dim sz As PdfSize = objPage.Size
                    Dim x As Double
                    Select Case intPlace Mod 3
                        Case 0 : x = MARGIN
                        Case 1 : x = (sz.Width - objText.Width) / 2
                        Case Else : x = sz.Width - MARGIN - objText.Width
                    End Select
                    Dim y As Double = If(intPlace < 3, sz.Height - MARGIN - objText.Height - dblOffset, MARGIN + dblOffset)
                    objPage.Content.DrawText(objText, New PdfPoint(x, y))
                End Using
            Next
            objDoc.Save(strPdfFile)
        End Using
    End Sub

    ''' <summary>
    ''' Embeds the files (empty entries and missing files skipped) as attachments of strPdfFile,
    ''' each with strDescription, opening on the attachments panel when intPageMode is 1.
    ''' strPassword opens a protected PDF. Returns the PDF's path, or "" when it was not written.
    ''' </summary>
    Public Function EmbedAttachmentToExistingPdfFile(ByVal strPdfFile As String, ByVal strAttachments As String(), Optional ByVal strDescription As String = "",
                                                     Optional ByVal intPageMode As Integer = 1, Optional ByVal strPassword As String = "") As String
        Try
            strPdfFile = CleanPath(strPdfFile)
            If Not File.Exists(strPdfFile) OrElse strAttachments Is Nothing Then Return ""
            Dim lstFiles As List(Of String) = strAttachments.Where(Function(f) Trim(f) <> "").Select(Function(f) CleanPath(f)).Where(Function(f) File.Exists(f)).ToList()
            If lstFiles.Count = 0 Then Return strPdfFile
            Dim objOptions As New PdfLoadOptions()
            objOptions.Password = strPassword
            Using objDoc As PdfDocument = PdfDocument.Load(strPdfFile, objOptions)
                For Each strFile As String In lstFiles
                    Dim kv = objDoc.EmbeddedFiles.Add(strFile)
                    If strDescription <> "" Then kv.Value.Description = strDescription
                Next
                If intPageMode = 1 Then objDoc.PageMode = PdfPageMode.UseAttachments
                objDoc.Save(strPdfFile)
            End Using
            Return strPdfFile
        Catch ex As Exception
            subGlobalErrorHandler(ex.Message, Err.Number, 0, "mPDFMerger.EmbedAttachmentToExistingPdfFile")
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' Turns a JPEG on disk upright by its EXIF orientation (0x112: 3, 6, 8). True when the file was
    ''' rewritten.
    ''' </summary>
    Public Function RotateJPEGFromExifTag(ByVal strImageFile As String) As Boolean
10:     On Error GoTo L0
20:     Dim objFlip As RotateFlipType = RotateFlipType.RotateNoneFlipNone
30:     Using objBitmap As New Bitmap(New MemoryStream(File.ReadAllBytes(strImageFile)))
40:         If Not objBitmap.PropertyIdList.Contains(&H112) Then Return False
50:         Select Case BitConverter.ToInt16(objBitmap.GetPropertyItem(&H112).Value, 0)
                Case 3 : objFlip = RotateFlipType.Rotate180FlipNone
                Case 6 : objFlip = RotateFlipType.Rotate90FlipNone
                Case 8 : objFlip = RotateFlipType.Rotate270FlipNone
            End Select
60:         If objFlip = RotateFlipType.RotateNoneFlipNone Then Return False
70:         objBitmap.RotateFlip(objFlip)
80:         objBitmap.RemovePropertyItem(&H112)
90:         objBitmap.Save(strImageFile, Imaging.ImageFormat.Jpeg)
100:    End Using
110:    Return True
L0:
120:    Err.Clear()
130:    Return False
    End Function

End Module
