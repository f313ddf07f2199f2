' Stand-in for GemBox.Email.Mime: message headers over MimeKit's HeaderList.
Namespace GemBox.Email.Mime

    Public Enum ContentDispositionType
        Attachment = 0
        Inline = 1
    End Enum

    ''' <summary>Header names; each maps by name to MimeKit.HeaderId.</summary>
    Public Enum HeaderId
        Unknown = 0
        Bcc
        Cc
        ContentDisposition
        ContentId
        ContentTransferEncoding
        ContentType
        [Date]
        From
        Importance
        InReplyTo
        MessageId
        MimeVersion
        Priority
        Received
        References
        ReplyTo
        ReturnPath
        Sender
        Subject
        [To]
        XMailer
        XPriority
    End Enum

    Public Class Header
        Friend Sub New(ByVal name As String, ByVal body As String)
            Me.Name = name
            Me.Body = body
        End Sub
        Public ReadOnly Property Name As String
        ''' <summary>The header's value, unfolded and decoded.</summary>
        Public ReadOnly Property Body As String
        Public Overrides Function ToString() As String
            Return Name & ": " & Body
        End Function
    End Class

    Public Class HeaderCollection
        Implements IEnumerable(Of Header)
        Private ReadOnly m_List As MimeKit.HeaderList

        Friend Sub New(ByVal list As MimeKit.HeaderList)
            m_List = list
        End Sub

        Private Shared Function ToMime(ByVal id As HeaderId) As MimeKit.HeaderId
            Return DirectCast([Enum].Parse(GetType(MimeKit.HeaderId), id.ToString()), MimeKit.HeaderId)
        End Function
        Public ReadOnly Property Count As Integer
            Get
                Return m_List.Count
            End Get
        End Property
        Public Function Contains(ByVal id As HeaderId) As Boolean
            Return m_List.Contains(ToMime(id))
        End Function
        Public Function Contains(ByVal name As String) As Boolean
            Return m_List.Contains(name)
        End Function
        Default Public ReadOnly Property Item(ByVal id As HeaderId) As Header
            Get
                Dim h = m_List.FirstOrDefault(Function(x) x.Id = ToMime(id))
                Return If(h Is Nothing, Nothing, New Header(h.Field, h.Value))
            End Get
        End Property
        Default Public ReadOnly Property Item(ByVal name As String) As Header
            Get
                Dim h = m_List.FirstOrDefault(Function(x) String.Equals(x.Field, name, StringComparison.OrdinalIgnoreCase))
                Return If(h Is Nothing, Nothing, New Header(h.Field, h.Value))
            End Get
        End Property
        Public Sub Clear()
            m_List.Clear()
        End Sub
        Public Function GetEnumerator() As IEnumerator(Of Header) Implements IEnumerable(Of Header).GetEnumerator
            Return m_List.Select(Function(h) New Header(h.Field, h.Value)).ToList().GetEnumerator()
        End Function
        Private Function GetEnumerator1() As IEnumerator Implements IEnumerable.GetEnumerator
            Return GetEnumerator()
        End Function
    End Class
End Namespace
