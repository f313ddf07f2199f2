' Stand-in for GemBox.Pdf embedded files (attachments): the catalog's /Names /EmbeddedFiles name tree,
' read and written through PDFsharp 6.2.4's object model.
Imports System.IO
Imports PS = PdfSharp.Pdf

Namespace GemBox.Pdf

    Public Class PdfEmbeddedFile
        Private ReadOnly _stream As PS.PdfDictionary
        Friend Sub New(ByVal stream As PS.PdfDictionary)
            _stream = stream
        End Sub
        ''' <summary>The file's bytes, decoded.</summary>
        Public Function OpenRead() As Stream
            Dim data As Byte() = If(_stream.Stream IsNot Nothing, _stream.Stream.UnfilteredValue, New Byte() {})
            Return New MemoryStream(data, False)
        End Function
        Public ReadOnly Property Size As Long
            Get
                Dim prm = _stream.Elements.GetDictionary("/Params")
                If prm IsNot Nothing AndAlso prm.Elements.ContainsKey("/Size") Then Return prm.Elements.GetInteger("/Size")
                Using s = OpenRead()
                    Return s.Length
                End Using
            End Get
        End Property
    End Class

    Public Class PdfFileSpecification
        Friend ReadOnly Dict As PS.PdfDictionary
        Private ReadOnly _doc As PdfDocument
        Friend Sub New(ByVal doc As PdfDocument, ByVal dict As PS.PdfDictionary)
            _doc = doc
            Me.Dict = dict
        End Sub
        Public Property Name As String
            Get
                Dim n As String = Dict.Elements.GetString("/UF")
                If String.IsNullOrEmpty(n) Then n = Dict.Elements.GetString("/F")
                Return n
            End Get
            Set(value As String)
                Dict.Elements.SetString("/UF", If(value, "")) : Dict.Elements.SetString("/F", If(value, "")) : _doc.Touch()
            End Set
        End Property
        Public Property Description As String
            Get
                Return Dict.Elements.GetString("/Desc")
            End Get
            Set(value As String)
                Dict.Elements.SetString("/Desc", If(value, ""))
                _doc.Touch()
            End Set
        End Property
        Public ReadOnly Property EmbeddedFile As PdfEmbeddedFile
            Get
                Dim ef = Dict.Elements.GetDictionary("/EF")
                If ef Is Nothing Then Return Nothing
                Dim s = ef.Elements.GetDictionary("/F")
                If s Is Nothing Then s = ef.Elements.GetDictionary("/UF")
                If s Is Nothing Then Return Nothing
                Return New PdfEmbeddedFile(s)
            End Get
        End Property
    End Class

    ''' <summary>The document's embedded files, keyed by their name in the name tree.</summary>
    Public Class PdfEmbeddedFileCollection
        Implements IEnumerable(Of KeyValuePair(Of String, PdfFileSpecification))

        Private ReadOnly _doc As PdfDocument
        Private _items As New List(Of KeyValuePair(Of String, PdfFileSpecification))

        Friend Sub New(ByVal doc As PdfDocument)
            _doc = doc
            Reload()
        End Sub

        Private Function Tree(ByVal create As Boolean) As PS.PdfDictionary
            Dim cat = _doc.Doc.Internals.Catalog
            Dim names = cat.Elements.GetDictionary("/Names")
            If names Is Nothing Then
                If Not create Then Return Nothing
                names = New PS.PdfDictionary(_doc.Doc)
                cat.Elements("/Names") = names
            End If
            Dim ef = names.Elements.GetDictionary("/EmbeddedFiles")
            If ef Is Nothing Then
                If Not create Then Return Nothing
                ef = New PS.PdfDictionary(_doc.Doc)
                _doc.Doc.Internals.AddObject(ef)
                names.Elements("/EmbeddedFiles") = ef.Reference
            End If
            Return ef
        End Function

        Private Sub Collect(ByVal node As PS.PdfDictionary, ByVal into As List(Of KeyValuePair(Of String, PdfFileSpecification)))
            Dim arr = node.Elements.GetArray("/Names")
            If arr IsNot Nothing Then
                For i As Integer = 0 To arr.Elements.Count - 2 Step 2
                    Dim key As String = arr.Elements.GetString(i)
                    Dim spec = arr.Elements.GetDictionary(i + 1)
                    If spec IsNot Nothing Then into.Add(New KeyValuePair(Of String, PdfFileSpecification)(key, New PdfFileSpecification(_doc, spec)))
                Next
            End If
            Dim kids = node.Elements.GetArray("/Kids")
            If kids IsNot Nothing Then
                For i As Integer = 0 To kids.Elements.Count - 1
                    Dim k = kids.Elements.GetDictionary(i)
                    If k IsNot Nothing Then Collect(k, into)
                Next
            End If
        End Sub

        Private Sub Reload()
            Dim l As New List(Of KeyValuePair(Of String, PdfFileSpecification))
            Dim t = Tree(False)
            If t IsNot Nothing Then Collect(t, l)
            _items = l
        End Sub

        ''' <summary>Writes the list back as one flat, sorted name array.</summary>
        Private Sub WriteBack()
            Dim t = Tree(True)
            t.Elements.Remove("/Kids")
            t.Elements.Remove("/Limits")
            Dim arr As New PS.PdfArray(_doc.Doc)
            For Each kv In _items.OrderBy(Function(x) x.Key, StringComparer.Ordinal)
                arr.Elements.Add(New PS.PdfString(kv.Key, PS.PdfStringEncoding.Unicode))
                If kv.Value.Dict.Reference Is Nothing Then _doc.Doc.Internals.AddObject(kv.Value.Dict)
                arr.Elements.Add(kv.Value.Dict.Reference)
            Next
            t.Elements("/Names") = arr
            _doc.Touch()
            Reload()
        End Sub

        Public ReadOnly Property Count As Integer
            Get
                Return _items.Count
            End Get
        End Property

        ''' <summary>Embeds the file under its own name (made unique).</summary>
        Public Function Add(ByVal path As String) As KeyValuePair(Of String, PdfFileSpecification)
            Dim name As String = IO.Path.GetFileName(path)
            Dim key As String = name
            Dim n As Integer = 1
            While _items.Any(Function(x) x.Key = key)
                n += 1
                key = IO.Path.GetFileNameWithoutExtension(name) & " (" & n & ")" & IO.Path.GetExtension(name)
            End While
            Dim data As Byte() = File.ReadAllBytes(path)
            Dim d = _doc.Doc
            Dim efStream As New PS.PdfDictionary(d)
            efStream.Elements.SetName("/Type", "/EmbeddedFile")
            Dim prm As New PS.PdfDictionary(d)
            prm.Elements.SetInteger("/Size", data.Length)
            prm.Elements.SetString("/ModDate", "D:" & File.GetLastWriteTime(path).ToString("yyyyMMddHHmmss"))
            efStream.Elements("/Params") = prm
            efStream.CreateStream(data)
            d.Internals.AddObject(efStream)
            Dim ef As New PS.PdfDictionary(d)
            ef.Elements("/F") = efStream.Reference
            ef.Elements("/UF") = efStream.Reference
            Dim spec As New PS.PdfDictionary(d)
            spec.Elements.SetName("/Type", "/Filespec")
            spec.Elements("/F") = New PS.PdfString(key, PS.PdfStringEncoding.Unicode)
            spec.Elements("/UF") = New PS.PdfString(key, PS.PdfStringEncoding.Unicode)
            spec.Elements("/EF") = ef
            d.Internals.AddObject(spec)
            _items.Add(New KeyValuePair(Of String, PdfFileSpecification)(key, New PdfFileSpecification(_doc, spec)))
            WriteBack()
            Return _items.First(Function(x) x.Key = key)
        End Function

        Public Sub RemoveAt(ByVal index As Integer)
            _items.RemoveAt(index)
            WriteBack()
        End Sub

        Public Function Remove(ByVal key As String) As Boolean
            Dim i As Integer = _items.FindIndex(Function(x) x.Key = key)
            If i < 0 Then Return False
            RemoveAt(i)
            Return True
        End Function

        Public Sub Clear()
            _items.Clear()
            WriteBack()
        End Sub

        Public Function GetEnumerator() As IEnumerator(Of KeyValuePair(Of String, PdfFileSpecification)) Implements IEnumerable(Of KeyValuePair(Of String, PdfFileSpecification)).GetEnumerator
            Return _items.ToList().GetEnumerator()
        End Function

        Private Function GetEnumerator1() As IEnumerator Implements IEnumerable.GetEnumerator
            Return GetEnumerator()
        End Function
    End Class

End Namespace
