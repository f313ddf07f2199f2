' Stand-in for GemBox.Document's content positions: text (plain or HTML) loaded at the end of a
' document. Plain text becomes paragraphs; HTML is turned into .docx by Debian's LibreOffice and its
' body (with its pictures) is appended through DocumentFormat.OpenXml.
Imports System.IO
Imports DocumentFormat.OpenXml
Imports DocumentFormat.OpenXml.Packaging
Imports W = DocumentFormat.OpenXml.Wordprocessing
Imports A = DocumentFormat.OpenXml.Drawing
Imports GemBox.Common

Namespace GemBox.Document

    Public Class ContentRange
        Private ReadOnly _m As DocumentModel
        Friend Sub New(ByVal m As DocumentModel)
            _m = m
        End Sub
        Public ReadOnly Property [End] As ContentPosition
            Get
                Return New ContentPosition(_m)
            End Get
        End Property
    End Class

    Public Class ContentPosition
        Private ReadOnly _m As DocumentModel
        Friend Sub New(ByVal m As DocumentModel)
            _m = m
        End Sub

        ''' <summary>Appends the text, read as the options say (HTML or plain text), before the last section break.</summary>
        Public Function LoadText(ByVal text As String, ByVal options As LoadOptions) As ContentRange
            Dim body = _m.Word.MainDocumentPart.Document.Body
            Dim sect As OpenXmlElement = body.Elements(Of W.SectionProperties)().LastOrDefault()
            Dim ext As String = If(options IsNot Nothing, options.Ext, ".txt")
            If ext = ".html" Then
                AppendHtml(text, body, sect)
            Else
                For Each line In If(text, "").Replace(vbCrLf, vbLf).Split(ChrW(10))
                    Dim p As New W.Paragraph(New W.Run(New W.Text(line) With {.Space = SpaceProcessingModeValues.Preserve}))
                    If sect Is Nothing Then body.AppendChild(p) Else body.InsertBefore(p, sect)
                Next
            End If
            Return New ContentRange(_m)
        End Function

        Private Sub AppendHtml(ByVal html As String, ByVal body As W.Body, ByVal sect As OpenXmlElement)
            Dim tmpHtml As String = SOffice.TempFile(".html")
            Dim tmpDocx As String = SOffice.TempFile(".docx")
            File.WriteAllText(tmpHtml, If(html, ""), System.Text.Encoding.UTF8)
            Try
                SOffice.Convert(tmpHtml, tmpDocx, "docx:MS Word 2007 XML")
                Using frag = WordprocessingDocument.Open(New MemoryStream(File.ReadAllBytes(tmpDocx)), False)
                    Dim main = _m.Word.MainDocumentPart
                    Dim fragMain = frag.MainDocumentPart
                    For Each el In fragMain.Document.Body.ChildElements.ToList()
                        If TypeOf el Is W.SectionProperties Then Continue For
                        Dim copy As OpenXmlElement = el.CloneNode(True)
                        ' Pictures: the image parts are copied and their ids rewritten.
                        For Each blip In copy.Descendants(Of A.Blip)().ToList()
                            If blip.Embed Is Nothing Then Continue For
                            Dim src = TryCast(fragMain.GetPartById(blip.Embed.Value), ImagePart)
                            If src Is Nothing Then Continue For
                            Dim dst = main.AddImagePart(src.ContentType)
                            Using s = src.GetStream()
                                dst.FeedData(s)
                            End Using
                            blip.Embed = main.GetIdOfPart(dst)
                        Next
                        If sect Is Nothing Then body.AppendChild(copy) Else body.InsertBefore(copy, sect)
                    Next
                End Using
            Finally
                Try : File.Delete(tmpHtml) : Catch : End Try
                Try : File.Delete(tmpDocx) : Catch : End Try
            End Try
        End Sub
    End Class

End Namespace
