' Stand-in for GemBox.Email's MailMessageCollection.Load(path, index): one message of an MBOX file,
' read with MimeKit's MBOX parser (callers: the MBOX converters 055 and 045, which keep the index of
' each listed message).
Imports System.IO

Namespace GemBox.Email

    Partial Public Class MailMessageCollection
        ''' <summary>The message at the zero-based index of the MBOX file; Nothing past its end.</summary>
        Public Shared Function Load(ByVal path As String, ByVal index As Integer) As MailMessage
            Using fs As FileStream = File.OpenRead(path)
                Dim parser As New MimeKit.MimeParser(fs, MimeKit.MimeFormat.Mbox)
                Dim i As Integer = 0
                While Not parser.IsEndOfStream
                    Dim m As MimeKit.MimeMessage = parser.ParseMessage()
                    If i = index Then Return New MailMessage(m)
                    i += 1
                End While
            End Using
            Return Nothing
        End Function
    End Class

End Namespace
