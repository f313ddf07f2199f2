' Stand-in for GemBox.Email (namespace GemBox.Email): messages, addresses, attachments and MBOX
' collections. The MIME work is handed on to MimeKit; .msg files are read with MsgReader and written
' with MsgKit.
Imports System.IO
Imports System.Text

Namespace GemBox.Email

    ''' <summary>Stand-in for GemBox.Email's licence entry point: the key is taken and nothing changes.</summary>
    Public NotInheritable Class ComponentInfo
        Private Shared m_Key As String = ""
        Public Shared Sub SetLicense(ByVal serialKey As String)
            m_Key = serialKey
        End Sub
    End Class

    Public Enum MailMessageFormat
        Eml = 0
        Mbox = 1
        Msg = 2
        Mhtml = 3
    End Enum

    Friend Module FormatHelper
        Friend Function FromPath(ByVal path As String) As MailMessageFormat
            Select Case LCase(System.IO.Path.GetExtension(path))
                Case ".msg" : Return MailMessageFormat.Msg
                Case ".mbox", ".mbx", ".mbs" : Return MailMessageFormat.Mbox
                Case ".mht", ".mhtml" : Return MailMessageFormat.Mhtml
                Case Else : Return MailMessageFormat.Eml
            End Select
        End Function
    End Module

    ''' <summary>One e-mail address; Address is the plain address, DisplayName the name shown.</summary>
    Partial Public Class MailAddress
        Friend ReadOnly Inner As MimeKit.MailboxAddress

        Public Sub New(ByVal address As String)
            Inner = MimeKit.MailboxAddress.Parse(address)
        End Sub
        Public Sub New(ByVal address As String, ByVal displayName As String)
            Inner = New MimeKit.MailboxAddress(displayName, address)
        End Sub
        Friend Sub New(ByVal mailbox As MimeKit.MailboxAddress)
            Inner = mailbox
        End Sub

        Public ReadOnly Property Address As String
            Get
                Return Inner.Address
            End Get
        End Property
        Public ReadOnly Property DisplayName As String
            Get
                Return If(Inner.Name, "")
            End Get
        End Property
        Public Overrides Function ToString() As String
            Return Inner.ToString()
        End Function
    End Class

    ''' <summary>A live view of one address header (From, To, Cc, Bcc, Reply-To) of a message.</summary>
    Public Class MailAddressCollection
        Implements IEnumerable(Of MailAddress)
        Private ReadOnly m_List As MimeKit.InternetAddressList

        Friend Sub New(ByVal list As MimeKit.InternetAddressList)
            m_List = list
        End Sub

        Private Function Mailboxes() As List(Of MailAddress)
            Return m_List.Mailboxes.Select(Function(m) New MailAddress(m)).ToList()
        End Function
        Public ReadOnly Property Count As Integer
            Get
                Return m_List.Mailboxes.Count()
            End Get
        End Property
        Default Public ReadOnly Property Item(ByVal index As Integer) As MailAddress
            Get
                Return Mailboxes()(index)
            End Get
        End Property
        Public Sub Add(ByVal address As String)
            m_List.AddRange(MimeKit.InternetAddressList.Parse(address))
        End Sub
        Public Sub Add(ByVal address As MailAddress)
            m_List.Add(address.Inner)
        End Sub
        Public Sub Clear()
            m_List.Clear()
        End Sub
        Public Overrides Function ToString() As String
            Return m_List.ToString()
        End Function
        Public Function GetEnumerator() As IEnumerator(Of MailAddress) Implements IEnumerable(Of MailAddress).GetEnumerator
            Return Mailboxes().GetEnumerator()
        End Function
        Private Function GetEnumerator1() As IEnumerator Implements IEnumerable.GetEnumerator
            Return GetEnumerator()
        End Function
    End Class

    ''' <summary>An attachment (or inline part) of a message, backed by a MimeKit part.</summary>
    Public Class Attachment
        Friend ReadOnly Part As MimeKit.MimeEntity

        Friend Sub New(ByVal entity As MimeKit.MimeEntity)
            Part = entity
        End Sub
        Public Sub New(ByVal fileName As String)
            Dim p As New MimeKit.MimePart(MimeKit.MimeTypes.GetMimeType(fileName))
            p.Content = New MimeKit.MimeContent(New MemoryStream(File.ReadAllBytes(fileName)))
            p.ContentDisposition = New MimeKit.ContentDisposition(MimeKit.ContentDisposition.Attachment)
            p.ContentTransferEncoding = MimeKit.ContentEncoding.Base64
            p.FileName = Path.GetFileName(fileName)
            Part = p
        End Sub

        Public ReadOnly Property FileName As String
            Get
                Dim n As String = Part.ContentDisposition?.FileName
                If String.IsNullOrEmpty(n) Then n = Part.ContentType.Name
                If String.IsNullOrEmpty(n) AndAlso TypeOf Part Is MimeKit.MessagePart Then n = "message.eml"
                Return If(n, "")
            End Get
        End Property
        Public ReadOnly Property ContentId As String
            Get
                Return If(Part.ContentId, "")
            End Get
        End Property
        Public ReadOnly Property DispositionType As Mime.ContentDispositionType
            Get
                If Part.ContentDisposition IsNot Nothing AndAlso Part.ContentDisposition.Disposition = MimeKit.ContentDisposition.Inline Then
                    Return Mime.ContentDispositionType.Inline
                End If
                Return Mime.ContentDispositionType.Attachment
            End Get
        End Property
        Public ReadOnly Property MediaType As String
            Get
                Return Part.ContentType.MimeType
            End Get
        End Property
        ''' <summary>The decoded content.</summary>
        Public Function GetData() As Byte()
            Using ms As New MemoryStream()
                WriteTo(ms)
                Return ms.ToArray()
            End Using
        End Function
        Public ReadOnly Property Size As Long
            Get
                Return GetData().LongLength
            End Get
        End Property
        Public Sub Save(ByVal path As String)
            Using fs As FileStream = File.Create(path)
                WriteTo(fs)
            End Using
        End Sub
        Public Sub Save(ByVal stream As Stream)
            WriteTo(stream)
        End Sub
        Private Sub WriteTo(ByVal s As Stream)
            If TypeOf Part Is MimeKit.MessagePart Then
                DirectCast(Part, MimeKit.MessagePart).Message.WriteTo(s)
            ElseIf TypeOf Part Is MimeKit.MimePart Then
                DirectCast(Part, MimeKit.MimePart).Content.DecodeTo(s)
            Else
                Part.WriteTo(s)
            End If
        End Sub
    End Class

    Public Class AttachmentCollection
        Inherits System.Collections.ObjectModel.Collection(Of Attachment)
        Private ReadOnly m_Owner As MailMessage
        Private m_Loading As Boolean
        Friend Sub New(ByVal owner As MailMessage, ByVal items As IEnumerable(Of Attachment))
            m_Owner = owner
        End Sub
        Friend Sub SetItems(ByVal items As IEnumerable(Of Attachment))
            m_Loading = True
            For Each a In items
                Add(a)
            Next
            m_Loading = False
        End Sub
        ' An attachment added by the caller goes into the message itself.
        Protected Overrides Sub InsertItem(ByVal index As Integer, ByVal item As Attachment)
            MyBase.InsertItem(index, item)
            If Not m_Loading Then m_Owner.AttachPart(item.Part)
        End Sub
        Public Overloads Sub Add(ByVal fileName As String)
            Add(New Attachment(fileName))
        End Sub
    End Class
End Namespace
