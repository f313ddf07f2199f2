' Stand-in for Word's PageSetup (see Application.vb): sizes and margins in points, read from and
' written to a .docx section (w:sectPr, twips) so that an export uses what the caller set.
Imports System.IO
Imports System.IO.Compression
Imports System.Xml.Linq

Public Class PageSetup

    Private Shared ReadOnly W As XNamespace = "http://schemas.openxmlformats.org/wordprocessingml/2006/main"

    Private sngWidth As Single = 595.3F
    Private sngHeight As Single = 841.9F
    Private intPaper As Integer = 7
    Private intOrient As Integer = 0
    Private sngLeft As Single = 72, sngRight As Single = 72, sngTop As Single = 72, sngBottom As Single = 72, sngGutter As Single = 0

    ''' <summary>True once a caller has set any value.</summary>
    Friend Changed As Boolean = False

    Public Property LeftMargin As Single
        Get
            Return sngLeft
        End Get
        Set(value As Single)
            sngLeft = value : Changed = True
        End Set
    End Property

    Public Property RightMargin As Single
        Get
            Return sngRight
        End Get
        Set(value As Single)
            sngRight = value : Changed = True
        End Set
    End Property

    Public Property TopMargin As Single
        Get
            Return sngTop
        End Get
        Set(value As Single)
            sngTop = value : Changed = True
        End Set
    End Property

    Public Property BottomMargin As Single
        Get
            Return sngBottom
        End Get
        Set(value As Single)
            sngBottom = value : Changed = True
        End Set
    End Property

    Public Property Gutter As Single
        Get
            Return sngGutter
        End Get
        Set(value As Single)
            sngGutter = value : Changed = True
        End Set
    End Property

    Public Property PageWidth As Single
        Get
            Return sngWidth
        End Get
        Set(value As Single)
            sngWidth = value : intPaper = 41 : Changed = True
        End Set
    End Property

    Public Property PageHeight As Single
        Get
            Return sngHeight
        End Get
        Set(value As Single)
            sngHeight = value : intPaper = 41 : Changed = True
        End Set
    End Property

    ''' <summary>wdPaper… number; a known paper sets the page size (turned for landscape).</summary>
    Public Property PaperSize As Integer
        Get
            Return intPaper
        End Get
        Set(value As Integer)
            intPaper = value
            Dim sz As SizeF = SizeOfPaper(value)
            If Not sz.IsEmpty Then
                If intOrient = 1 Then sz = New SizeF(sz.Height, sz.Width)
                sngWidth = sz.Width : sngHeight = sz.Height
            End If
            Changed = True
        End Set
    End Property

    ''' <summary>0 portrait, 1 landscape (wdOrient…): the page is turned when it changes.</summary>
    Public Property Orientation As Integer
        Get
            Return intOrient
        End Get
        Set(value As Integer)
            If value <> intOrient Then
                Dim s As Single = sngWidth : sngWidth = sngHeight : sngHeight = s
                intOrient = value
            End If
            Changed = True
        End Set
    End Property

    Private Shared Function SizeOfPaper(ByVal intPaperSize As Integer) As SizeF
        Select Case intPaperSize
            Case 1, 23 : Return New SizeF(792, 1224)      ' 11x17, Tabloid
            Case 2 : Return New SizeF(612, 792)           ' Letter
            Case 4 : Return New SizeF(612, 1008)          ' Legal
            Case 5 : Return New SizeF(522, 756)           ' Executive
            Case 6 : Return New SizeF(841.9F, 1190.55F)   ' A3
            Case 7 : Return New SizeF(595.3F, 841.9F)     ' A4
            Case 9 : Return New SizeF(419.55F, 595.3F)    ' A5
            Case 19 : Return New SizeF(1224, 792)         ' Ledger
            Case Else : Return SizeF.Empty
        End Select
    End Function

    ''' <summary>One PageSetup per section of a .docx; nothing for other files.</summary>
    Friend Shared Function ReadFromDocx(ByVal strFile As String) As List(Of PageSetup)
        Dim lst As New List(Of PageSetup)
        If Path.GetExtension(strFile).ToLowerInvariant() <> ".docx" Then Return lst
        Try
            Using zip As ZipArchive = ZipFile.OpenRead(strFile)
                Dim entry As ZipArchiveEntry = zip.GetEntry("word/document.xml")
                If entry Is Nothing Then Return lst
                Dim xDoc As XDocument
                Using s As Stream = entry.Open()
                    xDoc = XDocument.Load(s)
                End Using
                For Each xSect As XElement In xDoc.Descendants(W + "sectPr")
                    Dim ps As New PageSetup
                    Dim xSz As XElement = xSect.Element(W + "pgSz")
                    If xSz IsNot Nothing Then
                        ps.sngWidth = Twips(xSz, "w", ps.sngWidth)
                        ps.sngHeight = Twips(xSz, "h", ps.sngHeight)
                        If CStr(xSz.Attribute(W + "orient")) = "landscape" Then ps.intOrient = 1
                        ps.intPaper = 41
                        For Each n As Integer In New Integer() {2, 4, 5, 6, 7, 9, 23, 19}
                            Dim sz As SizeF = SizeOfPaper(n)
                            If ps.intOrient = 1 Then sz = New SizeF(sz.Height, sz.Width)
                            If Math.Abs(sz.Width - ps.sngWidth) < 2 AndAlso Math.Abs(sz.Height - ps.sngHeight) < 2 Then ps.intPaper = n : Exit For
                        Next
                    End If
                    Dim xMar As XElement = xSect.Element(W + "pgMar")
                    If xMar IsNot Nothing Then
                        ps.sngLeft = Twips(xMar, "left", ps.sngLeft)
                        ps.sngRight = Twips(xMar, "right", ps.sngRight)
                        ps.sngTop = Twips(xMar, "top", ps.sngTop)
                        ps.sngBottom = Twips(xMar, "bottom", ps.sngBottom)
                        ps.sngGutter = Twips(xMar, "gutter", ps.sngGutter)
                    End If
                    lst.Add(ps)
                Next
            End Using
        Catch ex As InvalidDataException
            lst.Clear()
        End Try
        Return lst
    End Function

    ''' <summary>Writes the sections' sizes and margins into the .docx's w:sectPr elements.</summary>
    Friend Shared Sub WriteToDocx(ByVal strFile As String, ByVal lstSetups As List(Of PageSetup))
        Using zip As ZipArchive = ZipFile.Open(strFile, ZipArchiveMode.Update)
            Dim entry As ZipArchiveEntry = zip.GetEntry("word/document.xml")
            Dim xDoc As XDocument
            Using s As Stream = entry.Open()
                xDoc = XDocument.Load(s)
            End Using
            Dim lstSect As List(Of XElement) = xDoc.Descendants(W + "sectPr").ToList()
            If lstSect.Count = 0 Then
                Dim xBody As XElement = xDoc.Root.Element(W + "body")
                Dim xNew As New XElement(W + "sectPr")
                xBody.Add(xNew)
                lstSect.Add(xNew)
            End If
            For i As Integer = 0 To lstSect.Count - 1
                Dim ps As PageSetup = lstSetups(Math.Min(i, lstSetups.Count - 1))
                Dim xSz As XElement = lstSect(i).Element(W + "pgSz")
                If xSz Is Nothing Then xSz = New XElement(W + "pgSz") : lstSect(i).AddFirst(xSz)
                xSz.SetAttributeValue(W + "w", CInt(ps.sngWidth * 20))
                xSz.SetAttributeValue(W + "h", CInt(ps.sngHeight * 20))
                xSz.SetAttributeValue(W + "orient", If(ps.sngWidth > ps.sngHeight, "landscape", Nothing))
                Dim xMar As XElement = lstSect(i).Element(W + "pgMar")
                If xMar Is Nothing Then xMar = New XElement(W + "pgMar") : xSz.AddAfterSelf(xMar)
                xMar.SetAttributeValue(W + "left", CInt(ps.sngLeft * 20))
                xMar.SetAttributeValue(W + "right", CInt(ps.sngRight * 20))
                xMar.SetAttributeValue(W + "top", CInt(ps.sngTop * 20))
                xMar.SetAttributeValue(W + "bottom", CInt(ps.sngBottom * 20))
                xMar.SetAttributeValue(W + "gutter", CInt(ps.sngGutter * 20))
            Next
            entry.Delete()
            entry = zip.CreateEntry("word/document.xml")
            Using s As Stream = entry.Open()
                xDoc.Save(s)
            End Using
        End Using
    End Sub

    Private Shared Function Twips(ByVal x As XElement, ByVal strName As String, ByVal sngDefault As Single) As Single
        Dim a As XAttribute = x.Attribute(W + strName)
        Dim d As Double
        If a Is Nothing OrElse Not Double.TryParse(a.Value, Globalization.NumberStyles.Float, Globalization.CultureInfo.InvariantCulture, d) Then Return sngDefault
        Return CSng(d / 20)
    End Function
End Class
