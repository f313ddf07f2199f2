' Stand-in for Excel's Workbooks, Workbook, Worksheets, Worksheet, PageSetup and Range (see
' Application.vb). A workbook is the file it was opened from; its sheets are read from the .xlsx
' (other files: made .xlsx by LibreOffice first). Page setup a caller changes is written into a copy's
' sheet XML (pageMargins, pageSetup, fitToPage) before LibreOffice exports it.
Imports System.IO
Imports System.IO.Compression
Imports System.Runtime.InteropServices
Imports System.Xml.Linq

Public Class Workbooks
    Implements IEnumerable

    Private ReadOnly objApp As Application
    Private ReadOnly lstBooks As New List(Of Workbook)

    Friend Sub New(ByVal app As Application)
        objApp = app
    End Sub

    Public ReadOnly Property Count As Integer
        Get
            Return lstBooks.Count
        End Get
    End Property

    Default Public ReadOnly Property Item(ByVal Index As Integer) As Workbook
        Get
            Return lstBooks(Index - 1)
        End Get
    End Property

    ''' <summary>Opens a workbook file (xlsx, xls, ods, csv, html…); a missing file raises error 1004.</summary>
    Public Function Open(ByVal Filename As String, Optional ByVal UpdateLinks As Object = Nothing, Optional ByVal [ReadOnly] As Object = Nothing,
                         Optional ByVal Format As Object = Nothing, Optional ByVal Password As Object = Nothing, Optional ByVal WriteResPassword As Object = Nothing,
                         Optional ByVal IgnoreReadOnlyRecommended As Object = Nothing, Optional ByVal Origin As Object = Nothing, Optional ByVal Delimiter As Object = Nothing,
                         Optional ByVal Editable As Object = Nothing, Optional ByVal Notify As Object = Nothing, Optional ByVal Converter As Object = Nothing,
                         Optional ByVal AddToMru As Object = Nothing, Optional ByVal Local As Object = Nothing, Optional ByVal CorruptLoad As Object = Nothing) As Workbook
        Dim strFile As String = LibreOffice.NativePath(Filename)
        If Not File.Exists(strFile) Then
            Throw New COMException("'" & Filename & "' could not be found.", &H800A03EC)
        End If
        Dim objBook As New Workbook(objApp, Me, Path.GetFullPath(strFile))
        lstBooks.Add(objBook)
        Return objBook
    End Function

    Friend Sub Remove(ByVal objBook As Workbook)
        lstBooks.Remove(objBook)
    End Sub

    Friend Function ToArray() As Workbook()
        Return lstBooks.ToArray()
    End Function

    Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
        Return lstBooks.ToArray().GetEnumerator()
    End Function
End Class

Public Class Workbook

    Private Shared ReadOnly S As XNamespace = "http://schemas.openxmlformats.org/spreadsheetml/2006/main"
    Private Shared ReadOnly R As XNamespace = "http://schemas.openxmlformats.org/officeDocument/2006/relationships"
    Private Shared ReadOnly PR As XNamespace = "http://schemas.openxmlformats.org/package/2006/relationships"

    Private ReadOnly objApp As Application
    Private ReadOnly objOwner As Workbooks
    Private ReadOnly strFullName As String
    Private strXlsx As String = ""
    Private strWorkDir As String = ""
    Private lstSheets As List(Of Worksheet)

    Friend Sub New(ByVal app As Application, ByVal owner As Workbooks, ByVal strFile As String)
        objApp = app
        objOwner = owner
        strFullName = strFile
    End Sub

    Public ReadOnly Property FullName As String
        Get
            Return strFullName
        End Get
    End Property

    Public ReadOnly Property Name As String
        Get
            Return Path.GetFileName(strFullName)
        End Get
    End Property

    Public Property Saved As Boolean = True

    ''' <summary>The worksheets, in workbook order (read from the .xlsx).</summary>
    Public ReadOnly Property Worksheets As Worksheets
        Get
            If lstSheets Is Nothing Then LoadSheets()
            Return New Worksheets(lstSheets)
        End Get
    End Property

    Public ReadOnly Property Sheets As Worksheets
        Get
            Return Worksheets
        End Get
    End Property

    ''' <summary>Type 0 (xlTypePDF) writes a PDF; a file name without .pdf gets it appended, as Excel does.</summary>
    Public Sub ExportAsFixedFormat(ByVal Type As Integer, Optional ByVal Filename As Object = Nothing, Optional ByVal Quality As Object = Nothing,
                                   Optional ByVal IncludeDocProperties As Object = Nothing, Optional ByVal IgnorePrintAreas As Object = Nothing,
                                   Optional ByVal From As Object = Nothing, Optional ByVal [To] As Object = Nothing, Optional ByVal OpenAfterPublish As Object = Nothing,
                                   Optional ByVal FixedFormatExtClassPtr As Object = Nothing)
        If Type <> 0 Then Throw New COMException("XPS export is not available.", &H800A03EC)
        Dim strTarget As String = If(LibreOffice.IsGiven(Filename), CStr(Filename), Path.ChangeExtension(strFullName, ".pdf"))
        If Path.GetExtension(LibreOffice.NativePath(strTarget)).ToLowerInvariant() <> ".pdf" Then strTarget &= ".pdf"
        ConvertTo(strTarget, LibreOffice.PdfFilter("calc", False))
    End Sub

    ''' <summary>Saves a copy in the format FileFormat names (xlFileFormat), or by the file name's extension.</summary>
    Public Sub SaveAs(Optional ByVal Filename As Object = Nothing, Optional ByVal FileFormat As Object = Nothing, Optional ByVal Password As Object = Nothing,
                      Optional ByVal WriteResPassword As Object = Nothing, Optional ByVal ReadOnlyRecommended As Object = Nothing, Optional ByVal CreateBackup As Object = Nothing,
                      Optional ByVal AccessMode As Object = Nothing, Optional ByVal ConflictResolution As Object = Nothing, Optional ByVal AddToMru As Object = Nothing,
                      Optional ByVal TextCodepage As Object = Nothing, Optional ByVal TextVisualLayout As Object = Nothing, Optional ByVal Local As Object = Nothing)
        Dim strTarget As String = If(LibreOffice.IsGiven(Filename), CStr(Filename), strFullName)
        Dim intFormat As Integer
        If LibreOffice.IsGiven(FileFormat) Then
            intFormat = CInt(FileFormat)
        Else
            Select Case Path.GetExtension(LibreOffice.NativePath(strTarget)).ToLowerInvariant()
                Case ".xls" : intFormat = 56
                Case ".csv" : intFormat = 6
                Case ".htm", ".html" : intFormat = 44
                Case ".pdf" : intFormat = 57
                Case ".ods" : intFormat = 60
                Case Else : intFormat = 51
            End Select
        End If
        Dim strFilter As String
        Select Case intFormat
            Case 51 : strFilter = "xlsx:Calc MS Excel 2007 XML"  ' xlOpenXMLWorkbook
            Case 56, -4143 : strFilter = "xls:MS Excel 97"        ' xlExcel8, xlWorkbookNormal
            Case 6 : strFilter = "csv:Text - txt - csv (StarCalc)" ' xlCSV
            Case 44 : strFilter = "html:HTML (StarCalc)"          ' xlHtml
            Case 57 : strFilter = LibreOffice.PdfFilter("calc", False) ' xlTypePDF
            Case 60 : strFilter = "ods:calc8"                     ' xlOpenDocumentSpreadsheet
            Case Else
                Throw New COMException("The file format is not supported: " & intFormat, &H800A03EC)
        End Select
        ConvertTo(strTarget, strFilter)
        Saved = True
    End Sub

    ''' <summary>Closes the workbook; the source file is never written back.</summary>
    Public Sub Close(Optional ByVal SaveChanges As Object = Nothing, Optional ByVal Filename As Object = Nothing, Optional ByVal RouteWorkbook As Object = Nothing)
        objOwner.Remove(Me)
        If strWorkDir <> "" Then
            Try : Directory.Delete(strWorkDir, True) : Catch : End Try
            strWorkDir = ""
        End If
    End Sub

    Private Function InFilter() As String
        Select Case Path.GetExtension(strFullName).ToLowerInvariant()
            Case ".htm", ".html" : Return "HTML (StarCalc)"
            Case ".csv", ".txt" : Return "Text - txt - csv (StarCalc)"
            Case Else : Return ""
        End Select
    End Function

    Private Sub ConvertTo(ByVal strTarget As String, ByVal strFilter As String)
        If lstSheets IsNot Nothing AndAlso lstSheets.Any(Function(ws) ws.PageSetup.Changed) Then
            WritePageSetup()
            objApp.objLibreOffice.Convert(strXlsx, strTarget, strFilter)
        Else
            objApp.objLibreOffice.Convert(strFullName, strTarget, strFilter, InFilter())
        End If
    End Sub

    ''' <summary>Makes the working .xlsx copy and reads its sheet names and files.</summary>
    Private Sub LoadSheets()
        lstSheets = New List(Of Worksheet)
        strWorkDir = Path.Combine(Path.GetTempPath(), "excel-" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(strWorkDir)
        strXlsx = Path.Combine(strWorkDir, Path.GetFileNameWithoutExtension(strFullName) & ".xlsx")
        If Path.GetExtension(strFullName).ToLowerInvariant() = ".xlsx" Then
            File.Copy(strFullName, strXlsx)
        Else
            objApp.objLibreOffice.Convert(strFullName, strXlsx, "xlsx:Calc MS Excel 2007 XML", InFilter())
        End If
        Using zip As ZipArchive = ZipFile.OpenRead(strXlsx)
            Dim xBook As XDocument = ReadXml(zip, "xl/workbook.xml")
            Dim xRels As XDocument = ReadXml(zip, "xl/_rels/workbook.xml.rels")
            For Each xSheet As XElement In xBook.Descendants(S + "sheet")
                Dim strId As String = CStr(xSheet.Attribute(R + "id"))
                Dim xRel As XElement = xRels.Root.Elements(PR + "Relationship").FirstOrDefault(Function(x) CStr(x.Attribute("Id")) = strId)
                If xRel Is Nothing Then Continue For
                Dim strTargetPart As String = CStr(xRel.Attribute("Target"))
                strTargetPart = If(strTargetPart.StartsWith("/"), strTargetPart.TrimStart("/"c), "xl/" & strTargetPart)
                lstSheets.Add(New Worksheet(CStr(xSheet.Attribute("name")), strTargetPart))
            Next
        End Using
    End Sub

    ''' <summary>Writes each sheet's margins, paper, orientation and fit-to-pages into the working copy.</summary>
    Private Sub WritePageSetup()
        Using zip As ZipArchive = ZipFile.Open(strXlsx, ZipArchiveMode.Update)
            For Each ws As Worksheet In lstSheets
                If Not ws.PageSetup.Changed Then Continue For
                Dim xSheet As XDocument = ReadXml(zip, ws.strPart)
                Dim xRoot As XElement = xSheet.Root
                Dim ps As PageSetup = ws.PageSetup
                ' Order of the worksheet's children that follow the page setup in the schema.
                Dim strAfter As String() = {"headerFooter", "rowBreaks", "colBreaks", "customProperties", "cellWatches", "ignoredErrors", "smartTags", "drawing",
                                            "legacyDrawing", "legacyDrawingHF", "picture", "oleObjects", "controls", "webPublishItems", "tableParts", "extLst"}
                Dim xMar As XElement = xRoot.Element(S + "pageMargins")
                Dim xSetup As XElement = xRoot.Element(S + "pageSetup")
                If xSetup Is Nothing Then
                    xSetup = New XElement(S + "pageSetup")
                    Dim xNext As XElement = xRoot.Elements().FirstOrDefault(Function(x) strAfter.Contains(x.Name.LocalName))
                    If xNext Is Nothing Then xRoot.Add(xSetup) Else xNext.AddBeforeSelf(xSetup)
                End If
                If xMar Is Nothing Then
                    xMar = New XElement(S + "pageMargins")
                    xSetup.AddBeforeSelf(xMar)
                End If
                xMar.SetAttributeValue("left", Inch(ps.LeftMargin))
                xMar.SetAttributeValue("right", Inch(ps.RightMargin))
                xMar.SetAttributeValue("top", Inch(ps.TopMargin))
                xMar.SetAttributeValue("bottom", Inch(ps.BottomMargin))
                xMar.SetAttributeValue("header", Inch(ps.HeaderMargin))
                xMar.SetAttributeValue("footer", Inch(ps.FooterMargin))
                xSetup.SetAttributeValue("paperSize", ps.PaperSize)
                xSetup.SetAttributeValue("orientation", If(ps.Orientation = 2, "landscape", "portrait"))
                Dim blnFit As Boolean = TypeOf ps.Zoom Is Boolean AndAlso Not CBool(ps.Zoom)
                If blnFit Then
                    xSetup.SetAttributeValue("fitToWidth", ps.FitToPagesWide)
                    xSetup.SetAttributeValue("fitToHeight", ps.FitToPagesTall)
                    xSetup.SetAttributeValue("scale", Nothing)
                ElseIf IsNumeric(ps.Zoom) Then
                    xSetup.SetAttributeValue("scale", CInt(ps.Zoom))
                End If
                Dim xPr As XElement = xRoot.Element(S + "sheetPr")
                If xPr Is Nothing Then xPr = New XElement(S + "sheetPr") : xRoot.AddFirst(xPr)
                Dim xFit As XElement = xPr.Element(S + "pageSetUpPr")
                If xFit Is Nothing Then xFit = New XElement(S + "pageSetUpPr") : xPr.Add(xFit)
                xFit.SetAttributeValue("fitToPage", If(blnFit, "1", "0"))
                zip.GetEntry(ws.strPart).Delete()
                Using st As Stream = zip.CreateEntry(ws.strPart).Open()
                    xSheet.Save(st)
                End Using
            Next
        End Using
    End Sub

    Private Shared Function Inch(ByVal dblPoints As Double) As String
        Return (dblPoints / 72.0).ToString("0.###", Globalization.CultureInfo.InvariantCulture)
    End Function

    Private Shared Function ReadXml(ByVal zip As ZipArchive, ByVal strPart As String) As XDocument
        Using st As Stream = zip.GetEntry(strPart).Open()
            Return XDocument.Load(st)
        End Using
    End Function
End Class

Public Class Worksheets
    Implements IEnumerable

    Private ReadOnly lst As List(Of Worksheet)

    Friend Sub New(ByVal l As List(Of Worksheet))
        lst = l
    End Sub

    Public ReadOnly Property Count As Integer
        Get
            Return lst.Count
        End Get
    End Property

    Default Public ReadOnly Property Item(ByVal Index As Object) As Worksheet
        Get
            If TypeOf Index Is String Then Return lst.First(Function(w) String.Equals(w.Name, CStr(Index), StringComparison.OrdinalIgnoreCase))
            Return lst(CInt(Index) - 1)
        End Get
    End Property

    Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
        Return lst.GetEnumerator()
    End Function
End Class

Public Class Worksheet
    Friend ReadOnly strPart As String
    Private ReadOnly objSetup As New PageSetup

    Friend Sub New(ByVal strName As String, ByVal strSheetPart As String)
        Name = strName
        strPart = strSheetPart
    End Sub

    Public ReadOnly Property Name As String

    Public ReadOnly Property PageSetup As PageSetup
        Get
            Return objSetup
        End Get
    End Property

    Public ReadOnly Property Columns As Range
        Get
            Return New Range()
        End Get
    End Property
End Class

''' <summary>A range of cells; the callers only ask columns to fit their contents.</summary>
Public Class Range
    ''' <summary>
    ''' LibreOffice lays out each column at the width stored in the file; with fit-to-pages set the
    ''' export scales the sheet to the page instead, so nothing is written here.
    ''' </summary>
    Public Function AutoFit() As Object
        Return True
    End Function
End Class

Public Class PageSetup
    Friend Changed As Boolean = False
    Private dblLeft As Double = 50.4, dblRight As Double = 50.4, dblTop As Double = 54, dblBottom As Double = 54, dblHeader As Double = 21.6, dblFooter As Double = 21.6
    Private intOrientation As Integer = 1, intPaper As Integer = 9, intWide As Integer = 1, intTall As Integer = 1
    Private objZoom As Object = 100

    Public Property LeftMargin As Double
        Get
            Return dblLeft
        End Get
        Set(v As Double)
            dblLeft = v : Changed = True
        End Set
    End Property
    Public Property RightMargin As Double
        Get
            Return dblRight
        End Get
        Set(v As Double)
            dblRight = v : Changed = True
        End Set
    End Property
    Public Property TopMargin As Double
        Get
            Return dblTop
        End Get
        Set(v As Double)
            dblTop = v : Changed = True
        End Set
    End Property
    Public Property BottomMargin As Double
        Get
            Return dblBottom
        End Get
        Set(v As Double)
            dblBottom = v : Changed = True
        End Set
    End Property
    Public Property HeaderMargin As Double
        Get
            Return dblHeader
        End Get
        Set(v As Double)
            dblHeader = v : Changed = True
        End Set
    End Property
    Public Property FooterMargin As Double
        Get
            Return dblFooter
        End Get
        Set(v As Double)
            dblFooter = v : Changed = True
        End Set
    End Property
    ''' <summary>1 xlPortrait, 2 xlLandscape.</summary>
    Public Property Orientation As Integer
        Get
            Return intOrientation
        End Get
        Set(v As Integer)
            intOrientation = v : Changed = True
        End Set
    End Property
    ''' <summary>xlPaper… number (the same numbers as the sheet XML's paperSize).</summary>
    Public Property PaperSize As Integer
        Get
            Return intPaper
        End Get
        Set(v As Integer)
            intPaper = v : Changed = True
        End Set
    End Property
    ''' <summary>A percentage, or False to fit to FitToPagesWide × FitToPagesTall.</summary>
    Public Property Zoom As Object
        Get
            Return objZoom
        End Get
        Set(v As Object)
            objZoom = v : Changed = True
        End Set
    End Property
    Public Property FitToPagesWide As Integer
        Get
            Return intWide
        End Get
        Set(v As Integer)
            intWide = v : Changed = True
        End Set
    End Property
    Public Property FitToPagesTall As Integer
        Get
            Return intTall
        End Get
        Set(v As Integer)
            intTall = v : Changed = True
        End Set
    End Property
End Class
