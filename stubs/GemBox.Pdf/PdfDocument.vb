' Stand-in for GemBox.Pdf (PdfDocument and its pages, outlines, embedded files, load/save options).
' Hands on to PDFsharp 6.2.4 for reading and writing, and to poppler-utils (pdftoppm) for page images.
Imports System.IO
Imports PdfSharp.Pdf.IO
Imports PS = PdfSharp.Pdf

Namespace GemBox.Pdf

    Public NotInheritable Class ComponentInfo
        ''' <summary>Accepts the key and changes nothing.</summary>
        Public Shared Sub SetLicense(ByVal serialKey As String)
        End Sub
    End Class

    Public Class PdfLoadingEncryptedEventArgs
        Inherits EventArgs
        Friend Tester As Func(Of String, Boolean)
        Friend AcceptedPassword As String = Nothing
        ''' <summary>Tries the password on the file; True when it opens it.</summary>
        Public Function SetPassword(ByVal password As String) As Boolean
            If Tester IsNot Nothing AndAlso Tester(password) Then
                AcceptedPassword = password
                Return True
            End If
            Return False
        End Function
    End Class

    Public Class PdfLoadOptions
        Public Property AuthorizationOnDocumentOpen As Boolean
        Public Property [ReadOnly] As Boolean
        Public Property Password As String
        Public Event LoadingEncrypted As EventHandler(Of PdfLoadingEncryptedEventArgs)
        Friend Sub RaiseLoadingEncrypted(ByVal e As PdfLoadingEncryptedEventArgs)
            RaiseEvent LoadingEncrypted(Me, e)
        End Sub
    End Class

    Public Class PdfSaveOptions
        Public Property CloseOutput As Boolean = True
        Public Property CloseInput As Boolean = True
        Public Property Encryption As Security.PdfEncryption

        Public Function SetPasswordEncryption() As Security.PdfPasswordEncryption
            Dim enc As New Security.PdfPasswordEncryption()
            Encryption = enc
            Return enc
        End Function
    End Class

    Public Enum ImageSaveFormat
        Bmp = 0
        Gif = 1
        Jpeg = 2
        Png = 3
        Tiff = 4
    End Enum

    Public Enum TiffCompression
        None = 0
        Lzw = 1
        Ccitt4 = 2
    End Enum

    Public Class ImageSaveOptions
        Public Sub New()
            Me.New(ImageSaveFormat.Png)
        End Sub
        Public Sub New(ByVal format As ImageSaveFormat)
            Me.Format = format
        End Sub
        Public Property Format As ImageSaveFormat
        ''' <summary>Zero-based first page.</summary>
        Public Property PageNumber As Integer = 0
        Public Property PageCount As Integer = 1
        Public Property DpiX As Double = 96
        Public Property DpiY As Double = 96
        Public Property Width As Double = 0
        Public Property Height As Double = 0
        Public Property TiffCompression As TiffCompression = TiffCompression.Lzw
    End Class

    Public Enum PdfPageMode
        UseNone = 0
        UseOutlines = 1
        UseThumbs = 2
        FullScreen = 3
        UseOC = 4
        UseAttachments = 5
    End Enum

    Partial Public Class PdfDocument
        Implements IDisposable

        Friend Doc As PS.PdfDocument
        Private ReadOnly _pages As PdfPages
        Private _embedded As PdfEmbeddedFileCollection
        Private _saveOptions As New PdfSaveOptions()
        Friend Version As Integer
        Private _importVersion As Integer = -1
        Private _importDoc As PS.PdfDocument

        Public Sub New()
            Me.New(New PS.PdfDocument())
        End Sub

        Friend Sub New(ByVal inner As PS.PdfDocument)
            Doc = inner
            FontSetup.EnsureResolver()
            _pages = New PdfPages(Me)
        End Sub

        Public ReadOnly Property Pages As PdfPages
            Get
                Return _pages
            End Get
        End Property

        Public ReadOnly Property Outlines As PdfOutlineCollection
            Get
                Return New PdfOutlineCollection(Me, Doc.Outlines)
            End Get
        End Property

        Public ReadOnly Property EmbeddedFiles As PdfEmbeddedFileCollection
            Get
                If _embedded Is Nothing Then _embedded = New PdfEmbeddedFileCollection(Me)
                Return _embedded
            End Get
        End Property

        Public Property SaveOptions As PdfSaveOptions
            Get
                Return _saveOptions
            End Get
            Set(value As PdfSaveOptions)
                _saveOptions = value
            End Set
        End Property

        Public Property PageMode As PdfPageMode
            Get
                Return CType(CInt(Doc.PageMode), PdfPageMode)
            End Get
            Set(value As PdfPageMode)
                Doc.PageMode = CType(CInt(value), PS.PdfPageMode)
                Touch()
            End Set
        End Property

        Friend Sub Touch()
            Version += 1
        End Sub

        Public Shared Function Load(ByVal path As String) As PdfDocument
            Return Load(path, New PdfLoadOptions())
        End Function

        Public Shared Function Load(ByVal stream As Stream) As PdfDocument
            Return Load(stream, New PdfLoadOptions())
        End Function

        Public Shared Function Load(ByVal path As String, ByVal options As PdfLoadOptions) As PdfDocument
            Using fs As New FileStream(path, FileMode.Open, FileAccess.Read, FileShare.ReadWrite)
                Dim doc As PdfDocument = Load(fs, options) : doc.LoadedPath = path : Return doc
            End Using
        End Function

        ''' <summary>Reads the whole file into memory (so the file is not held), then opens it for editing.
        ''' An encrypted file raises LoadingEncrypted until a handler gives a password that opens it.</summary>
        Public Shared Function Load(ByVal stream As Stream, ByVal options As PdfLoadOptions) As PdfDocument
            If options Is Nothing Then options = New PdfLoadOptions()
            Dim ms As New MemoryStream()
            stream.CopyTo(ms)
            Dim data As Byte() = ms.ToArray()
            Dim needsPassword As Boolean = False
            Dim acceptedPassword As String = ""
            Dim inner As PS.PdfDocument = Nothing
            Try
                inner = PdfReader.Open(New MemoryStream(data), If(options.Password, ""), PdfDocumentOpenMode.Modify,
                                       Sub(args As PdfPasswordProviderArgs)
                                           needsPassword = True
                                           args.Abort = True
                                       End Sub, Nothing)
            Catch ex As Exception
                If Not needsPassword AndAlso Not IsPasswordError(ex) Then Throw New InvalidOperationException("Invalid PDF file: " & ex.Message, ex)
                needsPassword = True
                inner = Nothing
            End Try
            If inner Is Nothing Then
                Dim e As New PdfLoadingEncryptedEventArgs()
                Dim opened As PS.PdfDocument = Nothing
                e.Tester = Function(pw As String)
                               Try
                                   opened = PdfReader.Open(New MemoryStream(data), pw, PdfDocumentOpenMode.Modify, CType(Nothing, PdfPasswordProvider), CType(Nothing, PdfReaderOptions))
                                   Return True
                               Catch ex As Exception When ex.Message.ToLowerInvariant().Contains("owner password")
                                   ' The user password opens the file, but PDFsharp edits only with the owner
                                   ' password: the pages are copied into a new document instead.
                                   Try
                                       Dim imp = PdfReader.Open(New MemoryStream(data), pw, PdfDocumentOpenMode.Import, CType(Nothing, PdfPasswordProvider), CType(Nothing, PdfReaderOptions))
                                       Dim copy As New PS.PdfDocument()
                                       For Each pg As PS.PdfPage In imp.Pages
                                           copy.AddPage(pg)
                                       Next
                                       opened = copy
                                       Return True
                                   Catch
                                       Return False
                                   End Try
                               Catch
                                   Return False
                               End Try
                           End Function
                options.RaiseLoadingEncrypted(e)
                If e.AcceptedPassword Is Nothing OrElse opened Is Nothing Then
                    Throw New Security.InvalidPdfPasswordException("The PDF file is encrypted and no valid password was given.")
                End If
                inner = opened
                acceptedPassword = e.AcceptedPassword
            End If
            Dim d As New PdfDocument(inner)
            If needsPassword Then
                ' Saved again with the password it was opened with, unless the caller removes it.
                d.SaveOptions.Encryption = New Security.PdfPasswordEncryption() With {.DocumentOpenPassword = acceptedPassword}
            End If
            Return d
        End Function

        Private Shared Function IsPasswordError(ByVal ex As Exception) As Boolean
            Dim m As String = ex.Message.ToLowerInvariant()
            Return m.Contains("password") OrElse m.Contains("encrypt")
        End Function

        Public Sub Save(ByVal path As String)
            Save(path, _saveOptions)
        End Sub

        Public Sub Save(ByVal path As String, ByVal options As PdfSaveOptions)
            Dim data As Byte() = ToBytes(options)
            File.WriteAllBytes(path, data)
        End Sub

        Public Sub Save(ByVal stream As Stream, ByVal options As PdfSaveOptions)
            Dim data As Byte() = ToBytes(options)
            stream.Write(data, 0, data.Length)
            If options IsNot Nothing AndAlso options.CloseOutput Then stream.Close()
        End Sub

        Public Sub Save(ByVal stream As Stream)
            Save(stream, _saveOptions)
        End Sub

        ''' <summary>Renders the pages chosen by the options to an image file (pdftoppm).</summary>
        Public Sub Save(ByVal path As String, ByVal options As ImageSaveOptions)
            Dim tmpPdf As String = IO.Path.Combine(IO.Path.GetTempPath(), "gbpdf_" & Guid.NewGuid().ToString("N") & ".pdf")
            File.WriteAllBytes(tmpPdf, PlainBytes())
            Try
                Rendering.RenderToFile(tmpPdf, Nothing, path, options, Pages.Count)
            Finally
                Try : File.Delete(tmpPdf) : Catch : End Try
            End Try
        End Sub

        Private _plain As Byte()
        Private _plainVersion As Integer = -1

        ''' <summary>The current state as unencrypted PDF bytes. PDFsharp saves a document only once, so the
        ''' document is opened again from these bytes and the page wrappers are bound to the new pages.</summary>
        Friend Function PlainBytes() As Byte()
            If _plain IsNot Nothing AndAlso _plainVersion = Version Then Return _plain
            If Doc.SecuritySettings.IsEncrypted Then Doc.SecurityHandler.SetEncryption(PdfSharp.Pdf.Security.PdfDefaultEncryption.None)
            Dim ms As New MemoryStream()
            Doc.Save(ms, False)
            _plain = ms.ToArray()
            Doc = PdfReader.Open(New MemoryStream(_plain), PdfDocumentOpenMode.Modify)
            _pages.Rebind(Doc)
            _embedded = Nothing
            _plainVersion = Version
            Return _plain
        End Function

        ''' <summary>The document as PDF bytes; the encryption in options (or the document's SaveOptions) is applied.</summary>
        Friend Function ToBytes(ByVal options As PdfSaveOptions) As Byte()
            Dim enc As Security.PdfEncryption = Nothing
            If options IsNot Nothing Then enc = options.Encryption
            If enc Is Nothing AndAlso options IsNot _saveOptions AndAlso _saveOptions IsNot Nothing Then enc = _saveOptions.Encryption
            Dim plain As Byte() = PlainBytes()
            Dim pwEnc = TryCast(enc, Security.PdfPasswordEncryption)
            If pwEnc Is Nothing Then Return plain
            Dim e As PS.PdfDocument = PdfReader.Open(New MemoryStream(plain), PdfDocumentOpenMode.Modify)
            Dim ss = e.SecuritySettings
            e.SecurityHandler.SetEncryptionToV4UsingAES()
            ss.UserPassword = If(pwEnc.DocumentOpenPassword, "")
            Dim owner As String = pwEnc.PermissionsPassword
            If String.IsNullOrEmpty(owner) Then owner = If(pwEnc.DocumentOpenPassword, "")
            If String.IsNullOrEmpty(owner) Then owner = Guid.NewGuid().ToString("N")
            ss.OwnerPassword = owner
            Dim p As Security.PdfUserAccessPermissions = pwEnc.Permissions
            ss.PermitPrint = (p And Security.PdfUserAccessPermissions.Print) <> 0
            ss.PermitModifyDocument = (p And Security.PdfUserAccessPermissions.ModifyContent) <> 0
            ss.PermitExtractContent = (p And Security.PdfUserAccessPermissions.CopyContent) <> 0
            ss.PermitAnnotations = (p And Security.PdfUserAccessPermissions.ModifyAnnotations) <> 0
            ss.PermitFormsFill = (p And Security.PdfUserAccessPermissions.FillForm) <> 0
            ss.PermitAssembleDocument = (p And Security.PdfUserAccessPermissions.AssembleDocument) <> 0
            ss.PermitFullQualityPrint = (p And Security.PdfUserAccessPermissions.HighQualityPrint) <> 0
            Dim ms As New MemoryStream()
            e.Save(ms, False)
            Return ms.ToArray()
        End Function

        ''' <summary>A copy of the current state opened for importing pages (PDFsharp imports only from such a copy).</summary>
        Friend Function ImportSource() As PS.PdfDocument
            If _importDoc Is Nothing OrElse _importVersion <> Version Then
                _importDoc = PdfReader.Open(New MemoryStream(PlainBytes()), PdfDocumentOpenMode.Import)
                _importVersion = Version
            End If
            Return _importDoc
        End Function

        Public Sub Close()
            _importDoc = Nothing
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            Close()
        End Sub
    End Class

    Public Class PdfPage
        Friend Inner As PS.PdfPage
        Friend ReadOnly Owner As PdfDocument
        Private _content As Content.PdfContent

        Friend Sub New(ByVal owner As PdfDocument, ByVal inner As PS.PdfPage)
            Me.Owner = owner
            Me.Inner = inner
        End Sub

        ''' <summary>Page rotation in degrees (0, 90, 180, 270).</summary>
        Public Property Rotate As Integer
            Get
                Return Inner.Rotate
            End Get
            Set(value As Integer)
                Dim v As Integer = ((value Mod 360) + 360) Mod 360
                Inner.Rotate = v
                Owner.Touch()
            End Set
        End Property

        Public ReadOnly Property CropBox As Content.PdfRectangle
            Get
                Dim r = Inner.CropBox
                If r.IsZero Then r = Inner.MediaBox
                Return New Content.PdfRectangle(r.X1, r.Y1, r.X2, r.Y2)
            End Get
        End Property

        ''' <summary>Sets the page size in points (media box from 0,0).</summary>
        Public Sub SetMediaBox(ByVal width As Double, ByVal height As Double)
            Inner.Width = PdfSharp.Drawing.XUnit.FromPoint(width)
            Inner.Height = PdfSharp.Drawing.XUnit.FromPoint(height)
            Owner.Touch()
        End Sub

        Public ReadOnly Property Size As Content.PdfSize
            Get
                Return New Content.PdfSize(Inner.Width.Point, Inner.Height.Point)
            End Get
        End Property

        Public ReadOnly Property Content As Content.PdfContent
            Get
                If _content Is Nothing Then _content = New Content.PdfContent(Me)
                Return _content
            End Get
        End Property
    End Class

    Partial Public Class PdfPages
        Implements IEnumerable(Of PdfPage)

        Private ReadOnly _owner As PdfDocument
        Private ReadOnly _list As New List(Of PdfPage)

        Friend Sub New(ByVal owner As PdfDocument)
            _owner = owner
            For Each p As PS.PdfPage In owner.Doc.Pages
                _list.Add(New PdfPage(owner, p))
            Next
        End Sub

        Public ReadOnly Property Count As Integer
            Get
                Return _list.Count
            End Get
        End Property

        Default Public ReadOnly Property Item(ByVal index As Integer) As PdfPage
            Get
                Return _list(index)
            End Get
        End Property

        ''' <summary>The page tree's kids (the same pages).</summary>
        Public ReadOnly Property Kids As PdfPages
            Get
                Return Me
            End Get
        End Property

        Public Function IndexOf(ByVal page As PdfPage) As Integer
            Return _list.IndexOf(page)
        End Function

        ''' <summary>Adds a new blank page (A4 when the document has none, else the size of the last page).</summary>
        Public Function Add() As PdfPage
            Return Insert(_list.Count)
        End Function

        Public Function Insert(ByVal index As Integer) As PdfPage
            Dim p As PS.PdfPage = _owner.Doc.Pages.Insert(index)
            If _list.Count > 0 Then
                Dim last = _list(Math.Min(index, _list.Count - 1)).Inner
                p.Width = last.Width : p.Height = last.Height
            Else
                p.Size = PdfSharp.PageSize.A4
            End If
            Dim w As New PdfPage(_owner, p)
            _list.Insert(index, w)
            _owner.Touch()
            Return w
        End Function

        Public Function AddClone(ByVal page As PdfPage) As PdfPage
            Return InsertClone(_list.Count, page)
        End Function

        ''' <summary>Copies a page (of this or another document) to the index.</summary>
        Public Function InsertClone(ByVal index As Integer, ByVal page As PdfPage) As PdfPage
            Dim src As PdfDocument = page.Owner
            Dim srcIndex As Integer = src.Pages.IndexOf(page)
            If srcIndex < 0 Then Throw New ArgumentException("The page is no longer in its document.")
            Dim imp As PS.PdfDocument = src.ImportSource()
            Dim p As PS.PdfPage = _owner.Doc.Pages.Insert(index, imp.Pages(srcIndex))
            Dim w As New PdfPage(_owner, p)
            _list.Insert(index, w)
            _owner.Touch()
            Return w
        End Function

        Public Sub RemoveAt(ByVal index As Integer)
            _owner.Doc.Pages.RemoveAt(index)
            _list.RemoveAt(index)
            _owner.Touch()
        End Sub

        Public Sub Remove(ByVal page As PdfPage)
            Dim i As Integer = _list.IndexOf(page)
            If i >= 0 Then RemoveAt(i)
        End Sub

        ''' <summary>Moves a page from one index to another.</summary>
        Public Sub Move(ByVal oldIndex As Integer, ByVal newIndex As Integer)
            If oldIndex = newIndex Then Exit Sub
            _owner.Doc.Pages.MovePage(oldIndex, newIndex)
            Dim w = _list(oldIndex)
            _list.RemoveAt(oldIndex)
            _list.Insert(newIndex, w)
            _owner.Touch()
        End Sub

        Friend Sub Rebind(ByVal doc As PS.PdfDocument)
            For i As Integer = 0 To _list.Count - 1
                _list(i).Inner = doc.Pages(i)
            Next
        End Sub

        Friend Function FindInner(ByVal inner As PS.PdfPage) As PdfPage
            If inner Is Nothing Then Return Nothing
            For Each w In _list
                If w.Inner Is inner Then Return w
                If w.Inner.Reference IsNot Nothing AndAlso inner.Reference IsNot Nothing AndAlso w.Inner.Reference.ObjectID.Equals(inner.Reference.ObjectID) Then Return w
            Next
            Return Nothing
        End Function

        Public Function GetEnumerator() As IEnumerator(Of PdfPage) Implements IEnumerable(Of PdfPage).GetEnumerator
            Return _list.GetEnumerator()
        End Function

        Private Function GetEnumerator1() As IEnumerator Implements IEnumerable.GetEnumerator
            Return _list.GetEnumerator()
        End Function
    End Class

    Public Class PdfDestination
        Public Property Page As PdfPage
    End Class

    Partial Public Class PdfOutline
        Private ReadOnly _doc As PdfDocument
        Friend ReadOnly Inner As PS.PdfOutline
        Friend Sub New(ByVal doc As PdfDocument, ByVal inner As PS.PdfOutline)
            _doc = doc
            Me.Inner = inner
        End Sub
        Public Property Title As String
            Get
                Return Inner.Title
            End Get
            Set(value As String)
                Inner.Title = value
                _doc.Touch()
            End Set
        End Property
        ''' <summary>The outline's target page (Nothing when it points elsewhere).</summary>
        Public ReadOnly Property Destination As PdfDestination
            Get
                Dim p As PS.PdfPage = Nothing
                Try
                    p = Inner.DestinationPage
                Catch
                End Try
                Return New PdfDestination With {.Page = _doc.Pages.FindInner(p)}
            End Get
        End Property
        Public ReadOnly Property Outlines As PdfOutlineCollection
            Get
                Return New PdfOutlineCollection(_doc, Inner.Outlines)
            End Get
        End Property
    End Class

    Partial Public Class PdfOutlineCollection
        Implements IEnumerable(Of PdfOutline)
        Private ReadOnly _doc As PdfDocument
        Private ReadOnly _inner As PS.PdfOutlineCollection
        Friend Sub New(ByVal doc As PdfDocument, ByVal inner As PS.PdfOutlineCollection)
            _doc = doc
            _inner = inner
        End Sub
        Public ReadOnly Property Count As Integer
            Get
                Return _inner.Count
            End Get
        End Property
        Default Public ReadOnly Property Item(ByVal index As Integer) As PdfOutline
            Get
                Return New PdfOutline(_doc, _inner(index))
            End Get
        End Property
        Public Function GetEnumerator() As IEnumerator(Of PdfOutline) Implements IEnumerable(Of PdfOutline).GetEnumerator
            Return _inner.Select(Function(o) New PdfOutline(_doc, o)).GetEnumerator()
        End Function
        Private Function GetEnumerator1() As IEnumerator Implements IEnumerable.GetEnumerator
            Return GetEnumerator()
        End Function
    End Class

End Namespace
