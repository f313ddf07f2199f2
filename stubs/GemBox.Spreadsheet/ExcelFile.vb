' Stand-in for GemBox.Spreadsheet: ExcelFile (load, worksheets, print options, save as PDF or workbook).
' Workbooks are read and written with NPOI 2.7.2 (other formats are first turned into .xlsx by
' LibreOffice); PDF output is made by Debian's LibreOffice (soffice --convert-to), which follows the
' print setup written by NPOI.
Imports System.IO
Imports NPOI.SS.UserModel
Imports GemBox.Common

Namespace GemBox.Spreadsheet

    Public NotInheritable Class SpreadsheetInfo
        ''' <summary>Accepts the key and changes nothing.</summary>
        Public Shared Sub SetLicense(ByVal serialKey As String)
        End Sub
    End Class

    ''' <summary>Paper sizes (same numbering as the GemBox.Document stand-in's PaperType).</summary>
    Public Enum PaperType
        Custom = 0
        A0 = 1
        A1 = 2
        A2 = 3
        A3 = 4
        A4 = 5
        A5 = 6
        A6 = 7
        B4 = 8
        B5 = 9
        Letter = 10
        Legal = 11
        Tabloid = 12
        Executive = 13
        Statement = 14
    End Enum

    Public Enum PdfConformanceLevel
        None = 0
        PdfA1a = 1
        PdfA1b = 2
        PdfA2a = 3
        PdfA2b = 4
        PdfA2u = 5
        PdfA3a = 6
        PdfA3b = 7
        PdfA3u = 8
    End Enum

    Public Enum SelectionType
        ActiveSheet = 0
        EntireFile = 1
    End Enum

    Public Class LoadOptions
        Friend Ext As String
        Friend Sub New(ByVal ext As String)
            Me.Ext = ext
        End Sub
        Public Shared ReadOnly Property XlsDefault As LoadOptions = New LoadOptions(".xls")
        Public Shared ReadOnly Property XlsxDefault As LoadOptions = New LoadOptions(".xlsx")
        Public Shared ReadOnly Property XlsbDefault As LoadOptions = New LoadOptions(".xlsb")
        Public Shared ReadOnly Property OdsDefault As LoadOptions = New LoadOptions(".ods")
        Public Shared ReadOnly Property CsvDefault As LoadOptions = New LoadOptions(".csv")
        Public Shared ReadOnly Property XmlDefault As LoadOptions = New LoadOptions(".xml")
        Public Shared ReadOnly Property TxtDefault As LoadOptions = New LoadOptions(".txt")
    End Class

    Public Class SaveOptions
    End Class

    Public Class PdfSaveOptions
        Inherits SaveOptions
        Public Property SelectionType As SelectionType = SelectionType.ActiveSheet
        Public Property ConformanceLevel As PdfConformanceLevel = PdfConformanceLevel.None
        Public Property ImageDpi As Integer = 300
    End Class

    Public Class ExcelFile
        Friend Book As IWorkbook
        Private ReadOnly _ext As String

        Private Sub New(ByVal book As IWorkbook, ByVal ext As String)
            Me.Book = book
            _ext = ext
        End Sub

        Public Shared Function Load(ByVal path As String) As ExcelFile
            Return Load(path, Nothing)
        End Function

        Public Shared Function Load(ByVal path As String, ByVal options As LoadOptions) As ExcelFile
            path = SOffice.NativePath(path)
            If Not File.Exists(path) Then Throw New FileNotFoundException("File not found: " & path)
            Dim ext As String = If(options IsNot Nothing, options.Ext, IO.Path.GetExtension(path).ToLowerInvariant())
            If ext = ".xls" OrElse ext = ".xlsx" OrElse ext = ".xlsm" Then
                Try
                    Using fs As New FileStream(path, FileMode.Open, FileAccess.Read, FileShare.ReadWrite)
                        Dim b = WorkbookFactory.Create(fs)
                        Return New ExcelFile(b, If(TypeOf b Is NPOI.HSSF.UserModel.HSSFWorkbook, ".xls", ".xlsx"))
                    End Using
                Catch ex As Exception When Not TypeOf ex Is IOException
                    ' Not readable by NPOI: LibreOffice below.
                End Try
            End If
            Dim tmp As String = SOffice.TempFile(".xlsx")
            Try
                SOffice.Convert(path, tmp, "xlsx:Calc MS Excel 2007 XML")
                Using fs = File.OpenRead(tmp)
                    Return New ExcelFile(WorkbookFactory.Create(fs), ".xlsx")
                End Using
            Finally
                Try : File.Delete(tmp) : Catch : End Try
            End Try
        End Function

        Public ReadOnly Property Worksheets As ExcelWorksheetCollection
            Get
                Return New ExcelWorksheetCollection(Me)
            End Get
        End Property

        Public Sub Save(ByVal path As String)
            If IO.Path.GetExtension(path).ToLowerInvariant() = ".pdf" Then
                Save(path, New PdfSaveOptions() With {.SelectionType = SelectionType.EntireFile})
            Else
                Save(path, New SaveOptions())
            End If
        End Sub

        Public Sub Save(ByVal path As String, ByVal options As SaveOptions)
            path = SOffice.NativePath(path)
            Dim tmp As String = SOffice.TempFile(_ext)
            Try
                Dim pdf = TryCast(options, PdfSaveOptions)
                If pdf IsNot Nothing AndAlso pdf.SelectionType = SelectionType.ActiveSheet AndAlso Book.NumberOfSheets > 1 Then
                    ' Only the active sheet: the others are removed from the copy that is converted.
                    Dim keep As Integer = Book.ActiveSheetIndex
                    For i As Integer = Book.NumberOfSheets - 1 To 0 Step -1
                        If i <> keep Then Book.RemoveSheetAt(i)
                    Next
                End If
                Using fs As New FileStream(tmp, FileMode.Create, FileAccess.Write)
                    Book.Write(fs, True)
                End Using
                Dim ext As String = IO.Path.GetExtension(path).ToLowerInvariant()
                If pdf Is Nothing AndAlso ext = _ext Then
                    File.Copy(tmp, path, True)
                    Exit Sub
                End If
                Dim filter As String = If(pdf IsNot Nothing OrElse ext = ".pdf",
                    SOffice.PdfFilter("calc", If(pdf IsNot Nothing, CInt(pdf.ConformanceLevel), 0)), ext.TrimStart("."c))
                SOffice.Convert(tmp, path, filter)
            Finally
                Try : File.Delete(tmp) : Catch : End Try
            End Try
        End Sub
    End Class

    Public Class ExcelWorksheetCollection
        Implements IEnumerable(Of ExcelWorksheet)
        Private ReadOnly _f As ExcelFile
        Friend Sub New(ByVal f As ExcelFile)
            _f = f
        End Sub
        Public ReadOnly Property Count As Integer
            Get
                Return _f.Book.NumberOfSheets
            End Get
        End Property
        Default Public ReadOnly Property Item(ByVal index As Integer) As ExcelWorksheet
            Get
                Return New ExcelWorksheet(_f.Book.GetSheetAt(index))
            End Get
        End Property
        Public Function GetEnumerator() As IEnumerator(Of ExcelWorksheet) Implements IEnumerable(Of ExcelWorksheet).GetEnumerator
            Return Enumerable.Range(0, Count).Select(Function(i) Item(i)).GetEnumerator()
        End Function
        Private Function GetEnumerator1() As IEnumerator Implements IEnumerable.GetEnumerator
            Return GetEnumerator()
        End Function
    End Class

    Partial Public Class ExcelWorksheet
        Friend ReadOnly Sheet As ISheet
        Friend Sub New(ByVal sheet As ISheet)
            Me.Sheet = sheet
        End Sub
        Public ReadOnly Property Name As String
            Get
                Return Sheet.SheetName
            End Get
        End Property
        Public ReadOnly Property PrintOptions As ExcelPrintOptions
            Get
                Return New ExcelPrintOptions(Sheet)
            End Get
        End Property
    End Class

    ''' <summary>The sheet's print setup, kept in the workbook through NPOI.</summary>
    Public Class ExcelPrintOptions
        Private ReadOnly _s As ISheet
        Friend Sub New(ByVal s As ISheet)
            _s = s
        End Sub

        Public Property HorizontalCentered As Boolean
            Get
                Return _s.HorizontallyCenter
            End Get
            Set(value As Boolean)
                _s.HorizontallyCenter = value
            End Set
        End Property
        Public Property VerticalCentered As Boolean
            Get
                Return _s.VerticallyCenter
            End Get
            Set(value As Boolean)
                _s.VerticallyCenter = value
            End Set
        End Property
        Public Property PrintGridlines As Boolean
            Get
                Return _s.IsPrintGridlines
            End Get
            Set(value As Boolean)
                _s.IsPrintGridlines = value
            End Set
        End Property
        Public Property PrintHeadings As Boolean
            Get
                Return _s.IsPrintRowAndColumnHeadings
            End Get
            Set(value As Boolean)
                _s.IsPrintRowAndColumnHeadings = value
            End Set
        End Property
        Public Property Portrait As Boolean
            Get
                Return Not _s.PrintSetup.Landscape
            End Get
            Set(value As Boolean)
                _s.PrintSetup.Landscape = Not value
            End Set
        End Property
        Public Property FitToPage As Boolean
            Get
                Return _s.FitToPage
            End Get
            Set(value As Boolean)
                _s.FitToPage = value
            End Set
        End Property
        Public Property FitWorksheetWidthToPages As Integer
            Get
                Return _s.PrintSetup.FitWidth
            End Get
            Set(value As Integer)
                _s.PrintSetup.FitWidth = CShort(value)
            End Set
        End Property
        Public Property FitWorksheetHeightToPages As Integer
            Get
                Return _s.PrintSetup.FitHeight
            End Get
            Set(value As Integer)
                _s.PrintSetup.FitHeight = CShort(value)
            End Set
        End Property

        ' Excel's paper size codes.
        Private Shared ReadOnly Codes As New Dictionary(Of PaperType, Short) From {
            {PaperType.Letter, 1}, {PaperType.Tabloid, 3}, {PaperType.Legal, 5}, {PaperType.Statement, 6}, {PaperType.Executive, 7},
            {PaperType.A3, 8}, {PaperType.A4, 9}, {PaperType.A5, 11}, {PaperType.B4, 12}, {PaperType.B5, 13}, {PaperType.A2, 66}, {PaperType.A6, 70}}

        Public Property PaperType As PaperType
            Get
                Dim code As Short = _s.PrintSetup.PaperSize
                For Each kv In Codes
                    If kv.Value = code Then Return kv.Key
                Next
                Return PaperType.Custom
            End Get
            Set(value As PaperType)
                If Codes.ContainsKey(value) Then _s.PrintSetup.PaperSize = Codes(value)
            End Set
        End Property
    End Class

End Namespace
