' Stand-in for GemBox.Email's MailMessage and MailMessageCollection: a message is a MimeKit
' MimeMessage; EML and MBOX go through MimeKit, .msg is read with MsgReader and written with MsgKit.
Imports System.IO
Imports System.Text

Namespace GemBox.Email

    Public Class MailMessage
        Friend Mime As MimeKit.MimeMessage

        Public Sub New()
            Mime = New MimeKit.MimeMessage()
            Mime.Body = New MimeKit.TextPart("plain") With {.Text = ""}
        End Sub
        Public Sub New(ByVal from As String, ByVal [to] As String)
            Me.New()
            Me.From.Add(from)
            Me.To.Add([to])
        End Sub
        Friend Sub New(ByVal message As MimeKit.MimeMessage)
            Mime = message
        End Sub

        Public Shared Function Load(ByVal path As String) As MailMessage
            Return Load(path, FromPath(path))
        End Function
        Public Shared Function Load(ByVal path As String, ByVal format As MailMessageFormat) As MailMessage
            Using fs As FileStream = File.OpenRead(path)
                Return Load(fs, format)
            End Using
        End Function
        Public Shared Function Load(ByVal stream As Stream, ByVal format As MailMessageFormat) As MailMessage
            Select Case format
                Case MailMessageFormat.Msg
                    Return New MailMessage(MsgFile.Read(stream))
                Case MailMessageFormat.Mbox
                    Dim col As MailMessageCollection = MailMessageCollection.Load(stream)
                    If col.Count = 0 Then Throw New InvalidDataException("The MBOX file holds no message.")
                    Return col(0)
                Case Else
                    Return New MailMessage(MimeKit.MimeMessage.Load(stream))
            End Select
        End Function

        Public Sub Save(ByVal path As String)
            Save(path, FromPath(path))
        End Sub
        Public Sub Save(ByVal path As String, ByVal format As MailMessageFormat)
            Using fs As FileStream = File.Create(path)
                Save(fs, format)
            End Using
        End Sub
        Public Sub Save(ByVal stream As Stream, ByVal format As MailMessageFormat)
            Select Case format
                Case MailMessageFormat.Msg
                    MsgFile.Write(Mime, stream)
                Case MailMessageFormat.Mbox
                    MboxFile.WriteMessage(Mime, stream)
                Case Else
                    Mime.WriteTo(stream)
            End Select
        End Sub

        Public Property Subject As String
            Get
                Return If(Mime.Subject, "")
            End Get
            Set(value As String)
                Mime.Subject = value
            End Set
        End Property
        Public Property [Date] As DateTime
            Get
                If Mime.Headers.Contains(MimeKit.HeaderId.Date) Then Return Mime.Date.LocalDateTime
                Return DateTime.MinValue
            End Get
            Set(value As DateTime)
                Mime.Date = New DateTimeOffset(value)
            End Set
        End Property
        Public Property Id As String
            Get
                Return If(Mime.MessageId, "")
            End Get
            Set(value As String)
                Mime.MessageId = value
            End Set
        End Property
        Public ReadOnly Property From As MailAddressCollection
            Get
                Return New MailAddressCollection(Mime.From)
            End Get
        End Property
        Public Property Sender As MailAddress
            Get
                If Mime.Sender IsNot Nothing Then Return New MailAddress(Mime.Sender)
                Dim f = Mime.From.Mailboxes.FirstOrDefault()
                Return If(f Is Nothing, Nothing, New MailAddress(f))
            End Get
            Set(value As MailAddress)
                Mime.Sender = If(value Is Nothing, Nothing, value.Inner)
            End Set
        End Property
        Public ReadOnly Property [To] As MailAddressCollection
            Get
                Return New MailAddressCollection(Mime.To)
            End Get
        End Property
        Public ReadOnly Property Cc As MailAddressCollection
            Get
                Return New MailAddressCollection(Mime.Cc)
            End Get
        End Property
        Public ReadOnly Property Bcc As MailAddressCollection
            Get
                Return New MailAddressCollection(Mime.Bcc)
            End Get
        End Property
        Public ReadOnly Property ReplyTo As MailAddressCollection
            Get
                Return New MailAddressCollection(Mime.ReplyTo)
            End Get
        End Property
        Public ReadOnly Property Headers As Mime.HeaderCollection
            Get
                Return New Mime.HeaderCollection(Mime.Headers)
            End Get
        End Property

        Public Property BodyText As String
            Get
                Dim t As String = Mime.TextBody
                If t Is Nothing AndAlso Mime.HtmlBody IsNot Nothing Then
                    t = System.Text.RegularExpressions.Regex.Replace(Mime.HtmlBody, "<[^>]+>", "")
                    t = System.Net.WebUtility.HtmlDecode(t)
                End If
                Return If(t, "")
            End Get
            Set(value As String)
                SetBodies(value, Mime.HtmlBody)
            End Set
        End Property
        Public Property BodyHtml As String
            Get
                Return If(Mime.HtmlBody, "")
            End Get
            Set(value As String)
                SetBodies(Mime.TextBody, value)
            End Set
        End Property

        ''' <summary>Attachments and inline parts other than the text/html bodies.</summary>
        Public ReadOnly Property Attachments As AttachmentCollection
            Get
                Dim parts As New List(Of Attachment)
                For Each ent As MimeKit.MimeEntity In Mime.BodyParts
                    If IsBodyText(ent) Then Continue For
                    parts.Add(New Attachment(ent))
                Next
                Dim col As New AttachmentCollection(Me, Nothing)
                col.SetItems(parts)
                Return col
            End Get
        End Property

        Private Function IsBodyText(ByVal ent As MimeKit.MimeEntity) As Boolean
            Dim tp = TryCast(ent, MimeKit.TextPart)
            If tp Is Nothing Then Return False
            If tp.IsAttachment Then Return False
            Return tp.IsPlain OrElse tp.IsHtml
        End Function

        Private Sub SetBodies(ByVal text As String, ByVal html As String)
            Dim b As New MimeKit.BodyBuilder()
            b.TextBody = text
            b.HtmlBody = html
            Dim others As New List(Of MimeKit.MimeEntity)
            For Each ent As MimeKit.MimeEntity In Mime.BodyParts
                If Not IsBodyText(ent) Then others.Add(ent)
            Next
            For Each ent In others
                b.Attachments.Add(ent)
            Next
            Mime.Body = b.ToMessageBody()
        End Sub

        Friend Sub AttachPart(ByVal part As MimeKit.MimeEntity)
            Dim mixed = TryCast(Mime.Body, MimeKit.Multipart)
            If mixed Is Nothing OrElse mixed.ContentType.MediaSubtype.ToLowerInvariant() <> "mixed" Then
                mixed = New MimeKit.Multipart("mixed")
                If Mime.Body IsNot Nothing Then mixed.Add(Mime.Body)
                Mime.Body = mixed
            End If
            mixed.Add(part)
        End Sub

        Public Overrides Function ToString() As String
            Return Subject
        End Function
    End Class

    ''' <summary>A list of messages; loads and saves MBOX files (and a single EML/MSG file).</summary>
    Public Class MailMessageCollection
        Inherits System.Collections.ObjectModel.Collection(Of MailMessage)

        Public Shared Function Load(ByVal path As String) As MailMessageCollection
            Return Load(path, MailMessageFormat.Mbox)
        End Function
        Public Shared Function Load(ByVal path As String, ByVal format As MailMessageFormat) As MailMessageCollection
            Using fs As FileStream = File.OpenRead(path)
                If format = MailMessageFormat.Mbox Then Return Load(fs)
                Dim col As New MailMessageCollection()
                col.Add(MailMessage.Load(fs, format))
                Return col
            End Using
        End Function
        Public Shared Function Load(ByVal stream As Stream) As MailMessageCollection
            Dim col As New MailMessageCollection()
            For Each m In MboxFile.ReadMessages(stream)
                col.Add(New MailMessage(m))
            Next
            Return col
        End Function

        ''' <summary>The messages of an MBOX file; each is parsed when the file is read.</summary>
        Public Shared Function LazyLoad(ByVal path As String) As MailMessageCollection
            Return Load(path, MailMessageFormat.Mbox)
        End Function

        ''' <summary>The headers of every message of an MBOX file, in file order.</summary>
        Public Shared Function LoadHeaders(ByVal path As String) As List(Of Mime.HeaderCollection)
            Using fs As FileStream = File.OpenRead(path)
                Return MboxFile.ReadMessages(fs).Select(Function(m) New Mime.HeaderCollection(m.Headers)).ToList()
            End Using
        End Function

        Public Sub Save(ByVal path As String)
            Save(path, MailMessageFormat.Mbox)
        End Sub
        Public Sub Save(ByVal path As String, ByVal format As MailMessageFormat)
            Using fs As FileStream = File.Create(path)
                Save(fs, format)
            End Using
        End Sub
        Public Sub Save(ByVal stream As Stream, ByVal format As MailMessageFormat)
            If format <> MailMessageFormat.Mbox Then
                If Count <> 1 Then Throw New InvalidOperationException("Only MBOX holds more than one message.")
                Me(0).Save(stream, format)
                Return
            End If
            For Each m In Me
                MboxFile.WriteMessage(m.Mime, stream)
            Next
        End Sub
    End Class

    ''' <summary>MBOX reading (MimeKit's parser in MBOX mode) and writing ("From " lines, mboxrd quoting).</summary>
    Friend Module MboxFile
        Friend Function ReadMessages(ByVal stream As Stream) As List(Of MimeKit.MimeMessage)
            Dim list As New List(Of MimeKit.MimeMessage)
            Dim parser As New MimeKit.MimeParser(stream, MimeKit.MimeFormat.Mbox)
            While Not parser.IsEndOfStream
                list.Add(parser.ParseMessage())
            End While
            Return list
        End Function

        Friend Sub WriteMessage(ByVal msg As MimeKit.MimeMessage, ByVal stream As Stream)
            Dim sender As String = "MAILER-DAEMON"
            Dim mb = If(msg.Sender, msg.From.Mailboxes.FirstOrDefault())
            If mb IsNot Nothing AndAlso Not String.IsNullOrEmpty(mb.Address) Then sender = mb.Address
            Dim d As DateTimeOffset = If(msg.Headers.Contains(MimeKit.HeaderId.Date), msg.Date, DateTimeOffset.Now)
            Dim fromLine As String = "From " & sender & " " &
                d.UtcDateTime.ToString("ddd MMM ", Globalization.CultureInfo.InvariantCulture) &
                d.UtcDateTime.Day.ToString().PadLeft(2) &
                d.UtcDateTime.ToString(" HH:mm:ss yyyy", Globalization.CultureInfo.InvariantCulture) & vbLf
            Dim head As Byte() = Encoding.ASCII.GetBytes(fromLine)
            stream.Write(head, 0, head.Length)

            Dim body As Byte()
            Using ms As New MemoryStream()
                Dim opts = MimeKit.FormatOptions.Default.Clone()
                opts.NewLineFormat = MimeKit.NewLineFormat.Unix
                msg.WriteTo(opts, ms)
                body = ms.ToArray()
            End Using
            ' mboxrd: a body line that starts with ">*From " gets one more ">".
            Dim lineStart As Boolean = True
            Dim i As Integer = 0
            Using outBuf As New MemoryStream(body.Length + 64)
                While i < body.Length
                    If lineStart Then
                        Dim j As Integer = i
                        While j < body.Length AndAlso body(j) = AscW(">"c)
                            j += 1
                        End While
                        If j + 5 <= body.Length AndAlso Encoding.ASCII.GetString(body, j, 5) = "From " Then outBuf.WriteByte(AscW(">"c))
                    End If
                    outBuf.WriteByte(body(i))
                    lineStart = (body(i) = 10)
                    i += 1
                End While
                If body.Length = 0 OrElse body(body.Length - 1) <> 10 Then outBuf.WriteByte(10)
                outBuf.WriteByte(10)
                outBuf.Position = 0
                outBuf.CopyTo(stream)
            End Using
        End Sub
    End Module

    ''' <summary>Outlook .msg: read with MsgReader into a MimeKit message; written with MsgKit from EML.</summary>
    Friend Module MsgFile
        Friend Function Read(ByVal stream As Stream) As MimeKit.MimeMessage
            Using msg As New MsgReader.Outlook.Storage.Message(stream, FileAccess.Read, False)
                Dim m As New MimeKit.MimeMessage()
                m.Subject = If(msg.Subject, "")
                If msg.Sender IsNot Nothing AndAlso Not String.IsNullOrEmpty(msg.Sender.Email) Then
                    m.From.Add(New MimeKit.MailboxAddress(msg.Sender.DisplayName, msg.Sender.Email))
                End If
                For Each r In msg.Recipients
                    If String.IsNullOrEmpty(r.Email) Then Continue For
                    Dim a As New MimeKit.MailboxAddress(r.DisplayName, r.Email)
                    Select Case r.Type
                        Case MsgReader.Outlook.RecipientType.Cc : m.Cc.Add(a)
                        Case MsgReader.Outlook.RecipientType.Bcc : m.Bcc.Add(a)
                        Case Else : m.To.Add(a)
                    End Select
                Next
                If msg.SentOn.HasValue Then
                    m.Date = msg.SentOn.Value
                ElseIf msg.ReceivedOn.HasValue Then
                    m.Date = msg.ReceivedOn.Value
                End If
                Dim b As New MimeKit.BodyBuilder()
                b.TextBody = msg.BodyText
                b.HtmlBody = msg.BodyHtml
                For Each att As Object In msg.Attachments
                    If TypeOf att Is MsgReader.Outlook.Storage.Attachment Then
                        Dim a = DirectCast(att, MsgReader.Outlook.Storage.Attachment)
                        If a.Data Is Nothing Then Continue For
                        Dim ent = b.Attachments.Add(If(a.FileName, "attachment"), a.Data)
                        If a.IsInline AndAlso Not String.IsNullOrEmpty(a.ContentId) Then ent.ContentId = a.ContentId
                    ElseIf TypeOf att Is MsgReader.Outlook.Storage.Message Then
                        Dim inner = DirectCast(att, MsgReader.Outlook.Storage.Message)
                        Dim t As New MimeKit.MimePart("text", "plain")
                        t.FileName = If(inner.FileName, "message") & ".txt"
                        t.Content = New MimeKit.MimeContent(New MemoryStream(Encoding.UTF8.GetBytes(If(inner.BodyText, ""))))
                        b.Attachments.Add(t)
                    End If
                Next
                m.Body = b.ToMessageBody()
                Return m
            End Using
        End Function

        Friend Sub Write(ByVal msg As MimeKit.MimeMessage, ByVal stream As Stream)
            Using eml As New MemoryStream()
                msg.WriteTo(eml)
                eml.Position = 0
                MsgKit.Converter.ConvertEmlToMsg(eml, stream)
            End Using
        End Sub
    End Module
End Namespace
