' Stand-in for iTextSharp's PdfReader (namespace iTextSharp.text.pdf): the process-wide switch
' unethicalreading, which lets a reader open PDFs whose owner password restricts changes, and the
' reading of such a file (page count) through PDFsharp 6.2.4.
Imports System.IO
Imports PdfSharp.Pdf.IO

Namespace iTextSharp.text.pdf

    Public Class BadPasswordException
        Inherits IOException
        Public Sub New(ByVal message As String)
            MyBase.New(message)
        End Sub
    End Class

    Public Class PdfReader
        Implements IDisposable

        ''' <summary>When True, files restricted by an owner password are read all the same.</summary>
        Public Shared unethicalreading As Boolean = False

        Private ReadOnly _pages As Integer

        Public Sub New(ByVal filename As String)
            Me.New(filename, Nothing)
        End Sub

        ''' <summary>Opens the file; a restricted file opens only with unethicalreading or the owner password.</summary>
        Public Sub New(ByVal filename As String, ByVal ownerPassword As Byte())
            Dim pw As String = If(ownerPassword Is Nothing, "", System.Text.Encoding.UTF8.GetString(ownerPassword))
            Dim data As Byte() = File.ReadAllBytes(filename)
            Try
                Using d = PdfSharp.Pdf.IO.PdfReader.Open(New MemoryStream(data), pw, PdfDocumentOpenMode.Modify, CType(Nothing, PdfPasswordProvider), CType(Nothing, PdfReaderOptions))
                    _pages = d.PageCount
                End Using
            Catch ex As Exception When ex.Message.ToLowerInvariant().Contains("password")
                If Not unethicalreading Then Throw New BadPasswordException("PdfReader not opened with owner password")
                Using d = PdfSharp.Pdf.IO.PdfReader.Open(New MemoryStream(data), pw, PdfDocumentOpenMode.Import, CType(Nothing, PdfPasswordProvider), CType(Nothing, PdfReaderOptions))
                    _pages = d.PageCount
                End Using
            End Try
        End Sub

        Public ReadOnly Property NumberOfPages As Integer
            Get
                Return _pages
            End Get
        End Property

        Public Sub Close()
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub
    End Class

End Namespace
