' Stand-in for GemBox.Email's MailMessageExtensions: the HTML body with its inline (cid:) images
' embedded as data: URIs, so a browser control or an HTML-to-document converter shows them.
Imports System.Runtime.CompilerServices

Namespace GemBox.Email

    Public Module MailMessageExtensions

        ''' <summary>
        ''' The HTML body (or the text body as HTML when there is none) with every "cid:" reference
        ''' replaced by the inline part it names, as a base64 data URI.
        ''' </summary>
        <Extension()>
        Public Function GetEmbeddedBodyHtml(ByVal message As MailMessage) As String
            Dim html As String = message.Mime.HtmlBody
            If html Is Nothing Then
                html = "<html><body><pre>" & System.Net.WebUtility.HtmlEncode(If(message.Mime.TextBody, "")) & "</pre></body></html>"
            End If
            For Each ent As MimeKit.MimeEntity In message.Mime.BodyParts
                Dim part = TryCast(ent, MimeKit.MimePart)
                If part Is Nothing OrElse String.IsNullOrEmpty(part.ContentId) OrElse part.Content Is Nothing Then Continue For
                Using ms As New IO.MemoryStream()
                    part.Content.DecodeTo(ms)
                    Dim uri As String = "data:" & part.ContentType.MimeType & ";base64," & Convert.ToBase64String(ms.ToArray())
                    html = html.Replace("cid:" & part.ContentId, uri)
                End Using
            Next
            Return html
        End Function

    End Module
End Namespace
