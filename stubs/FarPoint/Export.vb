' Stand-in for FarPoint Spread's Excel and PDF output: Excel workbooks through NPOI 2.7.2, PDF
' pages through PDFsharp 6.2.4 (with the DejaVu fonts of the machine).
Imports System.IO
Imports NPOI.SS.UserModel
Imports FarPoint.Excel
Imports FarPoint.Win.Spread.CellType

Namespace FarPoint.Win.Spread

    Friend Module ExcelWriter
        Public Function Save(ByVal sp As FpSpread, ByVal strFile As String, ByVal enFlags As ExcelSaveFlags) As Boolean
            Dim blnX As Boolean = (enFlags And ExcelSaveFlags.UseOOXMLFormat) <> 0 OrElse strFile.EndsWith(".xlsx", StringComparison.OrdinalIgnoreCase)
            Dim wb As IWorkbook = If(blnX, CType(New NPOI.XSSF.UserModel.XSSFWorkbook(), IWorkbook), New NPOI.HSSF.UserModel.HSSFWorkbook())
            Dim blnText As Boolean = (enFlags And ExcelSaveFlags.DisplayTextCellValues) <> 0
            Dim blnHeaders As Boolean = (enFlags And ExcelSaveFlags.SaveCustomColumnHeaders) <> 0
            Dim blnHidden As Boolean = (enFlags And ExcelSaveFlags.IncludeHiddenCellValues) <> 0
            For Each s As SheetView In sp.Sheets
                Dim ws As ISheet = wb.CreateSheet(If(s.SheetName = "", "Sheet" & (wb.NumberOfSheets + 1), s.SheetName))
                Dim intRow As Integer = 0
                Dim cols As List(Of Integer) = Enumerable.Range(0, s.ColumnCount).Where(Function(c) blnHidden OrElse s.Columns(c).Visible).ToList()
                If blnHeaders Then
                    Dim hr As IRow = ws.CreateRow(0)
                    For i As Integer = 0 To cols.Count - 1
                        hr.CreateCell(i).SetCellValue(s.HeaderText(cols(i)))
                    Next
                    intRow = 1
                End If
                For r As Integer = 0 To s.NonEmptyRowCount - 1
                    Dim xr As IRow = ws.CreateRow(intRow + r)
                    For i As Integer = 0 To cols.Count - 1
                        Dim v As Object = s.GetValue(r, cols(i))
                        If v Is Nothing OrElse IsDBNull(v) Then Continue For
                        Dim xc As ICell = xr.CreateCell(i)
                        Dim ct As ICellType = s.GetCellType(r, cols(i))
                        If blnText Then
                            xc.SetCellValue(s.GetText(r, cols(i)))
                        ElseIf TypeOf v Is Boolean OrElse TypeOf ct Is CheckBoxCellType Then
                            xc.SetCellValue(CheckBoxCellType.IsTrue(v))
                        ElseIf TypeOf v Is Date Then
                            xc.SetCellValue(CDate(v).ToString("yyyy-MM-dd HH:mm"))
                        ElseIf (TypeOf v Is Double OrElse TypeOf v Is Integer OrElse TypeOf v Is Decimal OrElse TypeOf v Is Long OrElse TypeOf v Is Single) Then
                            xc.SetCellValue(Convert.ToDouble(v))
                        Else
                            xc.SetCellValue(s.GetText(r, cols(i)))
                        End If
                    Next
                Next
                For Each sp2 In s.Models.Span.Spans
                    If sp2.RowCount > 1 OrElse sp2.ColumnCount > 1 Then
                        ws.AddMergedRegion(New NPOI.SS.Util.CellRangeAddress(intRow + sp2.Row, intRow + sp2.Row + sp2.RowCount - 1, sp2.Column, sp2.Column + sp2.ColumnCount - 1))
                    End If
                Next
            Next
            Using fs As New FileStream(strFile, FileMode.Create, FileAccess.Write)
                wb.Write(fs)
            End Using
            Return True
        End Function
    End Module

    ''' <summary>Gives PDFsharp the DejaVu fonts of the machine for every family it asks for.</summary>
    Friend Class DejaVuFontResolver
        Implements PdfSharp.Fonts.IFontResolver
        Public Function ResolveTypeface(ByVal familyName As String, ByVal isBold As Boolean, ByVal isItalic As Boolean) As PdfSharp.Fonts.FontResolverInfo Implements PdfSharp.Fonts.IFontResolver.ResolveTypeface
            Return New PdfSharp.Fonts.FontResolverInfo(If(isBold, "DejaVuSans-Bold", "DejaVuSans"))
        End Function
        Public Function GetFont(ByVal faceName As String) As Byte() Implements PdfSharp.Fonts.IFontResolver.GetFont
            For Each d As String In {"/usr/share/fonts/truetype/dejavu/", "C:\Windows\Fonts\"}
                Dim f As String = Path.Combine(d, faceName & ".ttf")
                If File.Exists(f) Then Return File.ReadAllBytes(f)
            Next
            Throw New FileNotFoundException("Font " & faceName & " not found.")
        End Function
    End Class

    Friend Module PdfWriter
        Public Sub Save(ByVal s As SheetView, ByVal strFile As String)
            If PdfSharp.Fonts.GlobalFontSettings.FontResolver Is Nothing Then PdfSharp.Fonts.GlobalFontSettings.FontResolver = New DejaVuFontResolver()
            Dim doc As New PdfSharp.Pdf.PdfDocument
            Dim f As New PdfSharp.Drawing.XFont("DejaVu Sans", 8)
            Dim fb As New PdfSharp.Drawing.XFont("DejaVu Sans", 8, PdfSharp.Drawing.XFontStyleEx.Bold)
            Dim cols As List(Of Integer) = Enumerable.Range(0, s.ColumnCount).Where(Function(c) s.Columns(c).Visible).ToList()
            Dim dblTotal As Double = Math.Max(1, cols.Sum(Function(c) CDbl(s.Columns(c).intWidth)))
            Dim page As PdfSharp.Pdf.PdfPage = Nothing
            Dim g As PdfSharp.Drawing.XGraphics = Nothing
            Dim y As Double = 0
            Dim drawRow = Sub(texts As IList(Of String), fnt As PdfSharp.Drawing.XFont)
                              If page Is Nothing OrElse y > page.Height.Point - 40 Then
                                  If g IsNot Nothing Then g.Dispose()
                                  page = doc.AddPage()
                                  page.Orientation = PdfSharp.PageOrientation.Landscape
                                  g = PdfSharp.Drawing.XGraphics.FromPdfPage(page)
                                  y = 30
                              End If
                              Dim x As Double = 30
                              Dim w As Double = page.Width.Point - 60
                              For i As Integer = 0 To texts.Count - 1
                                  Dim cw As Double = w * s.Columns(cols(i)).intWidth / dblTotal
                                  g.DrawRectangle(PdfSharp.Drawing.XPens.LightGray, x, y, cw, 14)
                                  g.DrawString(texts(i), fnt, PdfSharp.Drawing.XBrushes.Black, New PdfSharp.Drawing.XRect(x + 2, y + 2, cw - 4, 12), PdfSharp.Drawing.XStringFormats.TopLeft)
                                  x += cw
                              Next
                              y += 14
                          End Sub
            If s.ColumnHeader.Visible Then drawRow(cols.Select(Function(c) s.HeaderText(c)).ToList(), fb)
            For r As Integer = 0 To s.NonEmptyRowCount - 1
                Dim rr As Integer = r
                drawRow(cols.Select(Function(c) s.GetText(rr, c)).ToList(), f)
            Next
            If page Is Nothing Then doc.AddPage()
            If g IsNot Nothing Then g.Dispose()
            doc.Save(strFile)
        End Sub
    End Module

End Namespace
