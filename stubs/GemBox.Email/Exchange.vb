' Stand-in for GemBox.Email.Exchange: an Exchange (EWS) client whose server cannot be had here.
' It works on a local mailbox store instead: under a root folder, one folder per mailbox (named by
' the user's e-mail address), its sub-folders as mail folders, .eml files as items. The root is
' given by the appSetting "ExchangeStoreRoot" of the running program's .config file, or else by
' the environment variable EXCHANGE_STORE_ROOT. A mailbox folder may hold a file ".password"; then
' password sign-in must match it. An item whose file name ends in "-unread.eml" is unread.
Imports System.IO

Namespace GemBox.Email.Exchange

    Public Enum ExchangeAuthentication
        Basic = 0
        Ntlm = 1
        OAuth2 = 2
    End Enum

    ''' <summary>A mail folder: FolderId is its path in the mailbox ("Inbox/Projects").</summary>
    Public Class ExchangeFolderInfo
        Public ReadOnly Property FolderId As String
        Public ReadOnly Property ParentFolderId As String
        Public ReadOnly Property Name As String
        Public ReadOnly Property TotalCount As Integer
        Public ReadOnly Property UnreadCount As Integer
        Friend Sub New(ByVal id As String, ByVal dir As String)
            FolderId = id
            Dim i As Integer = id.LastIndexOf("/"c)
            ParentFolderId = If(i < 0, "", id.Substring(0, i))
            Name = Path.GetFileName(dir)
            Dim files = Directory.GetFiles(dir, "*.eml")
            TotalCount = files.Length
            UnreadCount = files.Count(Function(f) f.EndsWith("-unread.eml", StringComparison.OrdinalIgnoreCase))
        End Sub
    End Class

    ''' <summary>One item: ExchangeMessageId is its path in the mailbox ("Inbox/123.eml").</summary>
    Public Class ExchangeMessageInfo
        Public ReadOnly Property ExchangeMessageId As String
        Public ReadOnly Property Subject As String
        Public ReadOnly Property From As MailAddress
        Public ReadOnly Property [Date] As DateTime
        Public ReadOnly Property Size As Long
        Public ReadOnly Property HasAttachments As Boolean
        Public ReadOnly Property IsRead As Boolean
        Friend ReadOnly Message As MailMessage
        Friend Sub New(ByVal id As String, ByVal file As String)
            ExchangeMessageId = id
            Message = MailMessage.Load(file, MailMessageFormat.Eml)
            Subject = Message.Subject
            From = If(Message.From.Count > 0, Message.From(0), Nothing)
            [Date] = Message.Date
            Size = New FileInfo(file).Length
            HasAttachments = Message.Attachments.Any(Function(a) a.DispositionType = Mime.ContentDispositionType.Attachment)
            IsRead = Not file.EndsWith("-unread.eml", StringComparison.OrdinalIgnoreCase)
        End Sub
    End Class

    Public Class ExchangeClient
        Private ReadOnly m_EndPoint As String
        Private m_Mailbox As String

        Public Sub New(ByVal endPoint As String)
            m_EndPoint = endPoint
        End Sub

        Private Function StoreRoot() As String
            Dim root As String = System.Configuration.ConfigurationManager.AppSettings("ExchangeStoreRoot")
            If String.IsNullOrEmpty(root) Then root = Environment.GetEnvironmentVariable("EXCHANGE_STORE_ROOT")
            If String.IsNullOrEmpty(root) OrElse Not Directory.Exists(root) Then
                Throw New IOException("The Exchange server " & m_EndPoint & " cannot be reached (no local mailbox store is set: ExchangeStoreRoot).")
            End If
            Return root
        End Function

        Public Sub Authenticate(ByVal userName As String, ByVal password As String)
            Authenticate(userName, password, ExchangeAuthentication.Basic)
        End Sub
        ''' <summary>Opens the user's mailbox; a wrong password (where one is kept) is refused.</summary>
        Public Sub Authenticate(ByVal userName As String, ByVal password As String, ByVal mechanism As ExchangeAuthentication)
            Dim box As String = Path.Combine(StoreRoot(), userName)
            If Not Directory.Exists(box) Then Throw New UnauthorizedAccessException("No mailbox for " & userName & ".")
            Dim pwFile As String = Path.Combine(box, ".password")
            If mechanism <> ExchangeAuthentication.OAuth2 AndAlso File.Exists(pwFile) AndAlso File.ReadAllText(pwFile).Trim() <> password Then
                Throw New UnauthorizedAccessException("The user name or password is incorrect.")
            End If
            If mechanism = ExchangeAuthentication.OAuth2 AndAlso String.IsNullOrEmpty(password) Then
                Throw New UnauthorizedAccessException("No access token.")
            End If
            m_Mailbox = box
        End Sub

        Private Function Mailbox() As String
            If m_Mailbox Is Nothing Then Throw New InvalidOperationException("Not authenticated.")
            Return m_Mailbox
        End Function
        Private Function FolderPath(ByVal folderId As String) As String
            Dim p As String = Path.Combine(Mailbox(), folderId.Replace("/"c, Path.DirectorySeparatorChar))
            If Not Directory.Exists(p) Then Throw New DirectoryNotFoundException("No folder " & folderId & ".")
            Return p
        End Function

        ''' <summary>Every mail folder of the mailbox, parents before their children.</summary>
        Public Function ListFolders() As IList(Of ExchangeFolderInfo)
            Dim root As String = Mailbox()
            Return Directory.GetDirectories(root, "*", SearchOption.AllDirectories).
                Select(Function(d) d.Substring(root.Length).TrimStart(Path.DirectorySeparatorChar).Replace(Path.DirectorySeparatorChar, "/"c)).
                OrderBy(Function(id) id, StringComparer.OrdinalIgnoreCase).
                Select(Function(id) New ExchangeFolderInfo(id, Path.Combine(root, id.Replace("/"c, Path.DirectorySeparatorChar)))).ToList()
        End Function

        Public Function GetFolderInfoById(ByVal folderId As String) As ExchangeFolderInfo
            Return New ExchangeFolderInfo(folderId, FolderPath(folderId))
        End Function

        ''' <summary>Items of the folder, newest first; startIndex and count pick a page.</summary>
        Public Function ListMessagesById(ByVal folderId As String, Optional ByVal startIndex As Integer = 0, Optional ByVal count As Integer = Integer.MaxValue) As IList(Of ExchangeMessageInfo)
            Return AllMessages(folderId).Skip(Math.Max(0, startIndex)).Take(count).ToList()
        End Function

        Private Function AllMessages(ByVal folderId As String) As List(Of ExchangeMessageInfo)
            Dim dir As String = FolderPath(folderId)
            Return Directory.GetFiles(dir, "*.eml").
                Select(Function(f) New ExchangeMessageInfo(folderId & "/" & Path.GetFileName(f), f)).
                OrderByDescending(Function(m) m.Date).ToList()
        End Function

        Public Function GetMessage(ByVal exchangeMessageId As String) As MailMessage
            Dim f As String = Path.Combine(Mailbox(), exchangeMessageId.Replace("/"c, Path.DirectorySeparatorChar))
            Return MailMessage.Load(f, MailMessageFormat.Eml)
        End Function

        ''' <summary>
        ''' Items matching a query of terms joined by " AND ": subject:"x", body:"x", from:"x",
        ''' to:"x", hasattachment:true, isread:false, received:MM/dd/yyyy, received:&gt;=date,
        ''' received:&lt;=date (text terms match case-insensitively anywhere in the field).
        ''' </summary>
        Public Function SearchMessagesById(ByVal folderId As String, ByVal query As String) As IList(Of ExchangeMessageInfo)
            Dim terms = System.Text.RegularExpressions.Regex.Split(If(query, ""), "\s+AND\s+", System.Text.RegularExpressions.RegexOptions.IgnoreCase).
                Where(Function(t) t.Trim() <> "").ToList()
            Return AllMessages(folderId).Where(Function(m) terms.All(Function(t) Matches(m, t.Trim()))).ToList()
        End Function

        Private Shared Function Matches(ByVal m As ExchangeMessageInfo, ByVal term As String) As Boolean
            Dim i As Integer = term.IndexOf(":"c)
            If i < 0 Then Return Contains(m.Message.Subject & " " & m.Message.BodyText, term)
            Dim key As String = term.Substring(0, i).ToLowerInvariant()
            Dim value As String = term.Substring(i + 1).Trim(""""c)
            Dim ci = Globalization.CultureInfo.InvariantCulture
            Select Case key
                Case "subject" : Return Contains(m.Message.Subject, value)
                Case "body" : Return Contains(m.Message.BodyText, value)
                Case "from" : Return Contains(m.Message.From.ToString(), value)
                Case "to" : Return Contains(m.Message.To.ToString() & " " & m.Message.Cc.ToString(), value)
                Case "hasattachment" : Return m.HasAttachments = (value.ToLowerInvariant() = "true")
                Case "isread" : Return m.IsRead = (value.ToLowerInvariant() = "true")
                Case "received"
                    Dim op As String = ""
                    If value.StartsWith(">=") OrElse value.StartsWith("<=") Then op = value.Substring(0, 2) : value = value.Substring(2)
                    Dim d As DateTime = DateTime.ParseExact(value, "MM/dd/yyyy", ci).Date
                    Select Case op
                        Case ">=" : Return m.Date.Date >= d
                        Case "<=" : Return m.Date.Date <= d
                        Case Else : Return m.Date.Date = d
                    End Select
                Case Else
                    Return False
            End Select
        End Function

        Private Shared Function Contains(ByVal text As String, ByVal value As String) As Boolean
            Return If(text, "").IndexOf(value, StringComparison.OrdinalIgnoreCase) >= 0
        End Function
    End Class
End Namespace
