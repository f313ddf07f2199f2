' Stand-in for GemBox.Email.Imap: an IMAP client handed on to MailKit's ImapClient.
Imports MailKit
Imports MailKit.Net.Imap

Namespace GemBox.Email.Imap

    Public Enum ImapAuthentication
        Login = 0
        Plain = 1
        XOAuth2 = 2
    End Enum

    ''' <summary>A folder of the account; Name is its full path (e.g. "[Gmail]/Sent Mail").</summary>
    Public Class ImapFolderInfo
        Friend Sub New(ByVal f As IMailFolder)
            Name = f.FullName
            Delimiter = f.DirectorySeparator.ToString()
            Flags = f.Attributes.ToString()
        End Sub
        Public ReadOnly Property Name As String
        Public ReadOnly Property Delimiter As String
        Public ReadOnly Property Flags As String
        Public Overrides Function ToString() As String
            Return Name
        End Function
    End Class

    ''' <summary>The selected folder: its name and how many messages it holds.</summary>
    Public Class ImapFolderStatus
        Private ReadOnly m_Folder As IMailFolder
        Friend Sub New(ByVal f As IMailFolder)
            m_Folder = f
        End Sub
        Public ReadOnly Property Name As String
            Get
                Return m_Folder.FullName
            End Get
        End Property
        Public ReadOnly Property Count As Integer
            Get
                Return m_Folder.Count
            End Get
        End Property
        Public ReadOnly Property Unseen As Integer
            Get
                Return m_Folder.Unread
            End Get
        End Property
    End Class

    ''' <summary>One message of the selected folder: sequence Number (1-based), Uid and Size.</summary>
    Public Class ImapMessageInfo
        Friend Sub New(ByVal s As IMessageSummary)
            Number = s.Index + 1
            Uid = s.UniqueId.Id.ToString()
            Size = If(s.Size, 0UI)
        End Sub
        Public ReadOnly Property Number As Integer
        Public ReadOnly Property Uid As String
        Public ReadOnly Property Size As Long
    End Class

    Public Class ImapClient
        Implements IDisposable

        Private ReadOnly m_Client As New MailKit.Net.Imap.ImapClient()
        Private m_Folder As IMailFolder

        Public ReadOnly Property Host As String
        Public ReadOnly Property Port As Integer
        Public Property ConnectTimeout As TimeSpan = TimeSpan.FromSeconds(30)

        Public Sub New(ByVal host As String)
            Me.New(host, 993)
        End Sub
        Public Sub New(ByVal host As String, ByVal port As Integer)
            Me.Host = host
            Me.Port = port
        End Sub

        ''' <summary>Port 993 connects over SSL; any other port uses STARTTLS when the server offers it.</summary>
        Public Sub Connect()
            m_Client.Timeout = CInt(ConnectTimeout.TotalMilliseconds)
            m_Client.Connect(Host, Port, MailKit.Security.SecureSocketOptions.Auto)
        End Sub
        Public Sub Authenticate(ByVal userName As String, ByVal password As String)
            m_Client.Authenticate(userName, password)
        End Sub
        Public Sub Authenticate(ByVal userName As String, ByVal password As String, ByVal mechanism As ImapAuthentication)
            If mechanism = ImapAuthentication.XOAuth2 Then
                m_Client.Authenticate(New MailKit.Security.SaslMechanismOAuth2(userName, password))
            Else
                m_Client.Authenticate(userName, password)
            End If
        End Sub
        Public ReadOnly Property IsConnected As Boolean
            Get
                Return m_Client.IsConnected
            End Get
        End Property
        Public ReadOnly Property IsAuthenticated As Boolean
            Get
                Return m_Client.IsAuthenticated
            End Get
        End Property
        ''' <summary>Sends a NOOP so the server keeps the session.</summary>
        Public Sub KeepAlive()
            m_Client.NoOp()
        End Sub
        Public Sub Disconnect()
            If m_Client.IsConnected Then m_Client.Disconnect(True)
            m_Folder = Nothing
        End Sub
        Public Sub Dispose() Implements IDisposable.Dispose
            Disconnect()
            m_Client.Dispose()
        End Sub

        ''' <summary>Every folder of the personal namespace, subscribed or not.</summary>
        Public Function ListFolders() As IList(Of ImapFolderInfo)
            Dim ns As FolderNamespace = If(m_Client.PersonalNamespaces.Count > 0, m_Client.PersonalNamespaces(0), New FolderNamespace("/"c, ""))
            Dim list As New List(Of ImapFolderInfo)
            For Each f As IMailFolder In m_Client.GetFolders(ns, False)
                If f.Attributes.HasFlag(FolderAttributes.NonExistent) Then Continue For
                list.Add(New ImapFolderInfo(f))
            Next
            If Not list.Any(Function(x) String.Equals(x.Name, "INBOX", StringComparison.OrdinalIgnoreCase)) Then
                list.Insert(0, New ImapFolderInfo(m_Client.Inbox))
            End If
            Return list
        End Function

        Public Sub SelectFolder(ByVal folderName As String, ByVal [readOnly] As Boolean)
            Dim f As IMailFolder = m_Client.GetFolder(folderName)
            f.Open(If([readOnly], FolderAccess.ReadOnly, FolderAccess.ReadWrite))
            m_Folder = f
        End Sub
        Public Sub SelectFolder(ByVal folderName As String)
            SelectFolder(folderName, True)
        End Sub
        Public ReadOnly Property SelectedFolder As ImapFolderStatus
            Get
                If m_Folder Is Nothing Then Return Nothing
                Return New ImapFolderStatus(m_Folder)
            End Get
        End Property

        Private Function Folder() As IMailFolder
            If m_Folder Is Nothing OrElse Not m_Folder.IsOpen Then Throw New InvalidOperationException("No folder is selected.")
            Return m_Folder
        End Function

        ''' <summary>Messages with sequence numbers startNumber to endNumber (1-based, inclusive), lowest first.</summary>
        Public Function ListMessages(ByVal startNumber As Integer, ByVal endNumber As Integer) As IList(Of ImapMessageInfo)
            Dim f = Folder()
            Dim list As New List(Of ImapMessageInfo)
            If f.Count = 0 Then Return list
            Dim a As Integer = Math.Max(1, Math.Min(startNumber, endNumber))
            Dim b As Integer = Math.Min(f.Count, Math.Max(startNumber, endNumber))
            If a > b Then Return list
            For Each s In f.Fetch(a - 1, b - 1, MessageSummaryItems.UniqueId Or MessageSummaryItems.Size)
                list.Add(New ImapMessageInfo(s))
            Next
            Return list.OrderBy(Function(x) x.Number).ToList()
        End Function
        Public Function ListMessages() As IList(Of ImapMessageInfo)
            Return ListMessages(1, Folder().Count)
        End Function

        Public Function GetHeaders(ByVal uid As String) As Mime.HeaderCollection
            Return New Mime.HeaderCollection(Folder().GetHeaders(UniqueId.Parse(uid)))
        End Function
        Public Function GetMessage(ByVal uid As String) As MailMessage
            Return New MailMessage(Folder().GetMessage(UniqueId.Parse(uid)))
        End Function
        ''' <summary>The whole message by UID; the message always comes with its content.</summary>
        Public Function GetMessage(ByVal uid As String, ByVal fill As Boolean) As MailMessage
            Return GetMessage(uid)
        End Function
        Public Function GetMessage(ByVal number As Integer) As MailMessage
            Return New MailMessage(Folder().GetMessage(number - 1))
        End Function

        ''' <summary>Raw IMAP SEARCH criteria (an empty query means ALL); returns the matching UIDs.</summary>
        Public Function SearchMessageUids(ByVal query As String) As IList(Of String)
            If String.IsNullOrWhiteSpace(query) Then query = "ALL"
            Dim f = DirectCast(Folder(), MailKit.Net.Imap.ImapFolder)
            Return f.Search(query).UniqueIds.Select(Function(u) u.Id.ToString()).ToList()
        End Function
    End Class
End Namespace
