' Wraps a GemBox ImapClient so a WinForms front end can browse an IMAP account. It fills a
' TreeView with the folder hierarchy, fills a ListView with message headers one page of 100 at a
' time, runs filtered searches and fetches full messages. Each public operation first calls
' ConnectToImapAccount to restore the session. On error number 57, it rebuilds the client through
' ConnectToImapAccountNew, reselects ImapFolder and retries once. Header rows are cached per UID:
' getDBRecordsForUIDs supplies known entries, and only unknown UIDs are fetched from the server
' and handed to ToTable.
Imports GemBox.Email
Imports GemBox.Email.Imap
Imports GemBox.Email.Mime
Imports System.ComponentModel
Imports System.Net
Imports System.Windows.Forms
''' <summary>
''' Holds one account's connection settings and one ImapClient for the life of the object.
''' ImapFolder and TotalEmails carry the current folder and its size between calls, and the page
''' methods rely on them together with the shared intTotalPages.
''' </summary>
Public Class cImapConnector
    ''' <summary>
    ''' The server and port are fixed into the client when it is built, so changing them matters
    ''' only once ConnectToImapAccountNew creates a new client. The credentials are read at each
    ''' authentication.
    ''' </summary>
    Public ImapServer As String
    Public UserName As String
    Public Password As String
    ''' <summary>
    ''' Name of the folder selected last. It is reused to reselect after a reconnect, and it is
    ''' passed with UserName to identify cached header records.
    ''' </summary>
    Public ImapFolder As String
    ''' <summary>
    ''' 993 is the usual implicit-TLS IMAP port. A port of 0 passed in is also mapped back to it.
    ''' </summary>
    Public PortNumber As Integer = 993
    ''' <summary>
    ''' Single client shared by all methods. ConnectToImapAccountNew replaces it with a new
    ''' instance.
    ''' </summary>
    Private imap As ImapClient
    ''' <summary>
    ''' Message count of the selected folder, or the number of search hits after
    ''' SearchMessagesOfImapFolder. The paging arithmetic splits it into pages of 100, with the last
    ''' page taking the remainder.
    ''' </summary>
    Public TotalEmails As Integer
    ''' <summary>
    ''' Set only from the constructor's first connection attempt. Later reconnects do not update it,
    ''' while IsConnected reads the live client state.
    ''' </summary>
    Public Connected As Boolean

    ''' <summary>
    ''' Stores the settings, builds the client and connects straight away. A failed connection does
    ''' not throw to the caller: ConnectToImapAccount shows a message box and Connected ends up
    ''' False.
    ''' </summary>
    Public Sub New(pImapServer As String, pUserName As String, pPassword As String, Optional pPort As Integer = 993)
10:     On Error GoTo L0

20:     ImapServer = pImapServer
30:     UserName = pUserName
40:     Password = pPassword
50:     PortNumber = pPort
60:     If PortNumber = 0 Then
            ' Keeps the client from being built with port 0.
            PortNumber = 993
        End If
70:     imap = New ImapClient(ImapServer, PortNumber)
80:     Connected = ConnectToImapAccount()
90:     Exit Sub
' Errors from building the client land here. The object is still created, with Connected left
' False.
L0:
100:    subGlobalErrorHandler(Err.Description, Err.Number, Erl, "cImapConnector.New")
    End Sub

    ''' <summary>
    ''' Connects only when the socket is down and authenticates only when the session is not yet
    ''' authenticated, so calling it before every operation is cheap while the session is alive. The
    ''' six-second timeout bounds the wait on an unreachable server, and KeepAlive follows a fresh
    ''' login. The result is the client's own IsAuthenticated flag.
    ''' </summary>
    Private Function ConnectToImapAccount() As Boolean
10:     On Error GoTo L0

20:     Dim Result As Boolean = True
40:     If Not imap.IsConnected Then
50:         imap.ConnectTimeout = TimeSpan.FromSeconds(6.0)
60:         imap.Connect()
70:     End If
80:     If Not imap.IsAuthenticated Then
90:         imap.Authenticate(UserName, Password)
100:        imap.KeepAlive()
110:    End If
120:    Return imap.IsAuthenticated
130:    Exit Function
' On any failure the client is disconnected and the user is shown a message box. The function then
' returns its default False, which makes every caller exit early.
L0:
140:    imap.Disconnect()
150:    MsgBox("There was a problem connecting to IMAP account '" & UserName & "'." & vbCrLf & vbCrLf &
           "Reported Error: (" & Err.Number & ") " & Err.Description & vbCrLf & "at line: " & Erl() & vbCrLf & vbCrLf &
           "Please try reconnecting again.", MsgBoxStyle.Critical, "IMAP to MBOX Converter")
160:    Err.Clear()
170:    Exit Function
    End Function

    ''' <summary>
    ''' Recovery path used after error 57. It sets the process-wide TLS setting to allow 1.0, 1.1
    ''' and 1.2, builds a new ImapClient in place of the old one, and then connects and
    ''' authenticates unconditionally. The new client has no folder selected, so callers reselect
    ''' ImapFolder before retrying. It returns True on success; on failure the global handler runs
    ''' and the function yields False.
    ''' </summary>
    Private Function ConnectToImapAccountNew() As Boolean
10:     On Error GoTo L0

20:     Dim Result As Boolean = True
30:     ServicePointManager.SecurityProtocol = SecurityProtocolType.Tls Or SecurityProtocolType.Tls11 Or SecurityProtocolType.Tls12
        ' Same 0-to-993 fallback as the constructor, needed because the client is rebuilt from
        ' PortNumber here.
        If PortNumber = 0 Then
            PortNumber = 993
        End If
40:     imap = New ImapClient(ImapServer, PortNumber)
50:     imap.ConnectTimeout = TimeSpan.FromSeconds(6.0)
60:     imap.Connect()
70:     imap.Authenticate(UserName, Password)
80:     Result = True
90:     imap.KeepAlive()
100:    Return Result
110:    Exit Function
' Passes the account and server with the error so a failed rebuild can be traced to its mailbox.
L0:
120:    subGlobalErrorHandler(Err.Description, Err.Number, Erl, "cImapConnector.ConnectToImapAccountNew" & vbCrLf & UserName & vbCrLf & ImapServer)
    End Function

    ''' <summary>
    ''' Closes the session before disposing the client, so the connection is ended before its
    ''' resources are freed.
    ''' </summary>
    Public Sub Disconnect()
10:     On Error GoTo L0

20:     imap.Disconnect()
30:     imap.Dispose()
40:     Exit Sub
' Errors while closing are reported, not rethrown.
L0:
50:     subGlobalErrorHandler(Err.Description, Err.Number, Erl, "cImapConnector.Disconnect")
    End Sub
    ''' <summary>
    ''' Adds a root node keyed by the account name and one node per server folder. Each folder node
    ''' uses its full path as its key, so FindParentNode can match children to parents by name. A
    ''' folder is attached to its parent only if the parent is already in the tree; a folder listed
    ''' before its parent goes directly under the root. Every node is checked. The tree is not
    ''' cleared here, so each call adds another account root.
    ''' </summary>
    Public Sub ListImapFoldersToTreeview(tvFolders As TreeView)
10:     On Error GoTo L0

        Dim RootNode As TreeNode
        Dim ParentNode As TreeNode
        Dim Node As TreeNode
        ' Filled by ListFolders while errors are suppressed; any error other than 57 leaves it
        ' Nothing.
        Dim allFolders As IList(Of ImapFolderInfo)

20:     If Not ConnectToImapAccount() Then
            ' Without an authenticated session nothing is listed, not even the account root.
            Exit Sub
        End If

30:     RootNode = Nothing
40:     RootNode = tvFolders.Nodes.Add(UserName, UserName, "account")
50:     RootNode.Checked = True
60:     ParentNode = Nothing
70:     Node = Nothing

80:     allFolders = Nothing
        ' Errors are suppressed just around the listing so that error 57 can be detected and
        ' recovered from instead of jumping to the handler.
        On Error Resume Next
        allFolders = imap.ListFolders()
        ' On error 57, the client is rebuilt, the current folder is reselected if one was chosen,
        ' and the listing is repeated with normal error handling restored.
        If Err.Number = 57 Then
280:        Err.Clear()

290:        On Error GoTo L0
300:        If Not ConnectToImapAccountNew() Then
                ' A failed rebuild leaves the tree with only the account root added above.
                Exit Sub
            End If

310:        If ImapFolder <> "" Then
320:            imap.SelectFolder(ImapFolder, False)
330:        End If
340:        allFolders = imap.ListFolders()
        End If

        ' Normal error handling is restored before the tree is built.
        On Error GoTo L0
90:     For Each folderInfo As ImapFolderInfo In allFolders
100:        ParentNode = FindParentNode(folderInfo.Name, RootNode)
110:        If ParentNode IsNot Nothing Then
120:            ParentNode.Checked = True
130:            Node = ParentNode.Nodes.Add(folderInfo.Name, GetImapDisplayFolderNameOnly(folderInfo.Name), "folder")
140:            Node.Checked = True
150:        Else
160:            Node = RootNode.Nodes.Add(folderInfo.Name, GetImapDisplayFolderNameOnly(folderInfo.Name), "folder")
170:            Node.Checked = True
180:        End If
190:    Next
200:    Exit Sub
L0:
210:    subGlobalErrorHandler(Err.Description, Err.Number, Erl, "cImapConnector.ListImapFoldersToTreeview")
    End Sub
    ''' <summary>
    ''' Depth-first search under tvRootNode for the node whose Name equals the parent path of
    ''' strImapfolderPath, as returned by getImapParentFolderPath. Each child is compared, and its
    ''' whole subtree is searched before moving on to the next sibling. The first match ends the
    ''' search. It returns Nothing when no node matches or the root has no children, and the caller
    ''' then places the folder under the account root.
    ''' </summary>
    Private Function FindParentNode(strImapfolderPath As String, tvRootNode As TreeNode) As TreeNode
10:     On Error GoTo L0

        Dim Child As TreeNode
        Dim ParentPath As String
        ' Stays Nothing until a match is found and is returned as is otherwise.
        Dim FoundNode As TreeNode

20:     FoundNode = Nothing
30:     ParentPath = ""
40:     If tvRootNode.Nodes.Count > 0 Then
50:         For Each Child In tvRootNode.Nodes
60:             ParentPath = getImapParentFolderPath(strImapfolderPath)
70:             If ParentPath = Child.Name Then
80:                 FoundNode = Child
90:                 Exit For ' we found it!
100:            Else
                    ' keep looking down
110:                If Child.Nodes.Count > 0 Then
                        ' parent node
120:                    FoundNode = FindParentNode(strImapfolderPath, Child)
130:                    If FoundNode IsNot Nothing Then
                            ' Stop at the first match found in a subtree. Otherwise the next
                            ' sibling's search could overwrite FoundNode with Nothing.
                            Exit For ' we found it!
                        End If
140:                End If
                    ' it's not this node so bye bye
150:            End If
160:        Next Child
170:    End If
180:    Return FoundNode
190:    Exit Function
' Errors are reported and the function returns Nothing.
L0:
200:    subGlobalErrorHandler(Err.Description, Err.Number, Erl, "FileOI.FindParentNode")
    End Function
    ''' <summary>
    ''' Builds the "first-last of total" caption for page intPage from the shared intTotalPages and
    ''' TotalEmails, using 100 messages per page. Example: 250 messages give 3 pages. Page 2 yields
    ''' "101-200 of 250". Page 3 holds 250 - 200 = 50 messages and yields "201-250 of 250".
    ''' </summary>
    Public Function GetNavigationPagesCaption(intPage As Integer) As String
10:     On Error GoTo L0

        ' Number of messages on the requested page.
        Dim intEmailsString As Integer = 0
        Dim intBeginFrom As Integer
        Dim intCurrentFrom As Integer
        Dim intCurrentTo As Integer

20:     If intTotalPages = 1 Then
30:         intEmailsString = TotalEmails
40:     Else
            ' The last page holds whatever is left after the full pages; every other page holds
            ' 100.
            If intPage = intTotalPages Then
50:             intEmailsString = TotalEmails - (100 * (intPage - 1))
60:         Else
70:             intEmailsString = 100
80:         End If
        End If

120:    intBeginFrom = ((intPage - 1) * 100)
130:    intCurrentFrom = intBeginFrom + intEmailsString

140:    intBeginFrom = ((intPage - 1) * 100) + 1
150:    intCurrentTo = intBeginFrom + intEmailsString - 1

180:    Return intBeginFrom & "-" & intCurrentTo & " of " & TotalEmails

190:    Exit Function
L0:
200:    subGlobalErrorHandler(Err.Description, Err.Number, Erl, "FileOI.GetNavigationPagesCaption")
    End Function
    ''' <summary>
    ''' Shows page intPage of the folder listed by ListMessagesOfImapFolder, newest first. Pages
    ''' count back from the newest message, so the fetched sequence range is mirrored. Example with
    ''' 250 messages: page 2 has offset 100, intCurrentFrom 200, intendTo 250 - 100 = 150 and
    ''' intListFrom 250 - 200 + 1 = 51, so messages 51 to 150 are fetched. Page 3 fetches 1 to 50.
    ''' The list is walked backwards so the highest number comes first, and page 2 returns "101-200
    ''' of 250".
    ''' </summary>
    Public Function ListMessagesOfImapFolderPage(ByRef BackgroundWorker1 As System.ComponentModel.BackgroundWorker, ByRef e As DoWorkEventArgs, intPage As Integer, ByRef lvEmails As ListView) As String
10:     On Error GoTo L2

        Dim intEmailsString As Integer = 0
        ' intOffset counts the messages on earlier pages. intCurrentFrom is that count plus this
        ' page and serves as the progress total. intBeginFrom and intCurrentTo are the 1-based
        ' positions used in the caption.
        Dim intOffset As Integer
        Dim intBeginFrom As Integer
        ' intListFrom and intendTo are the server sequence numbers fetched, counted back from the
        ' newest message.
        Dim intendTo As Integer
        Dim intListFrom As Integer
        Dim intCurrentFrom As Integer
        Dim intCurrentTo As Integer

20:     If Not ConnectToImapAccount() Then
            ' Without a session the list view is left untouched.
            Exit Function
30:     End If
40:     lvEmails.Items.Clear()

60:     If intTotalPages = 1 Then
70:         intEmailsString = TotalEmails
80:     Else
            ' Same split as GetNavigationPagesCaption, so the caption and the fetched range agree.
            If intPage = intTotalPages Then
90:             intEmailsString = TotalEmails - (100 * (intPage - 1))
100:        Else
110:            intEmailsString = 100
120:        End If
        End If

160:    intOffset = ((intPage - 1) * 100)
170:    intCurrentFrom = intOffset + intEmailsString

180:    intBeginFrom = ((intPage - 1) * 100) + 1
190:    intCurrentTo = intBeginFrom + intEmailsString - 1

200:    intendTo = TotalEmails - intOffset
210:    intListFrom = TotalEmails - intCurrentFrom + 1
220:    Dim StatusText As String = ""

240:    Dim allMessages As IList(Of ImapMessageInfo) = Nothing
250:    On Error Resume Next
260:    allMessages = imap.ListMessages(intListFrom, intendTo)
270:    If Err.Number = 57 Then
280:        Err.Clear()

290:        On Error GoTo L2
300:        If Not ConnectToImapAccountNew() Then
                ' A failed rebuild leaves the list view already cleared and returns Nothing.
                Exit Function
            End If

310:        If ImapFolder <> "" Then
320:            imap.SelectFolder(ImapFolder, False)
330:        End If
340:        allMessages = imap.ListMessages(intListFrom, intendTo)
350:    End If

        ' Nothing, or an empty range, leaves the list view empty and returns Nothing instead of a
        ' caption.
        If allMessages Is Nothing Then Exit Function
        If allMessages.Count = 0 Then Exit Function

360:    Dim myItems As New List(Of ListViewItem)
370:    Dim lvItem As ListViewItem = Nothing
380:    Dim msgInfo As ImapMessageInfo = Nothing
        ' Column values for the current row. They are reset for each message so a missing header
        ' never carries over from the previous row.
        Dim MessageEmailSubject As String = ""
        Dim MessageEmailId As String = ""
        Dim MessageEmailFrom As String = ""
        Dim MessageEmailDate As String = ""
        Dim MessageEmailSize As String = ""
        ' Position within this page, 1 for the newest message. Progress is reported as intOffset
        ' plus this, for example "137 of 200" on page 2.
        Dim emailCount As Integer

        ' Records newly fetched in this call. Only these go to ToTable; rows already known are
        ' read from UIDEmailItemsFromDBNew without asking the server.
        Dim UIDEmailItem As cEmailItem
400:    Dim UIDEmailItems As New cEmailItems
410:    Dim UIDEmailItemsFromDBNew As cEmailItems = Nothing
420:    UIDEmailItemsFromDBNew = getDBRecordsForUIDs(UserName, ImapFolder, allMessages)

430:    For countIndex = allMessages.Count - 1 To 0 Step -1
440:        If BackgroundWorker1.CancellationPending Then
450:            e.Cancel = True
460:            Exit For
470:        Else
480:            emailCount = emailCount + 1
490:            msgInfo = allMessages.Item(countIndex)

500:            StatusText = intOffset + emailCount & " of " & intCurrentFrom
510:            BackgroundWorker1.ReportProgress(emailCount, New ProgressDialogUpdate(StatusText, allMessages.Count))
520:            MessageEmailSubject = ""
530:            MessageEmailId = ""
540:            MessageEmailFrom = ""
550:            MessageEmailDate = ""
560:            MessageEmailSize = ""
570:            Dim MessageEmailHasAttachments As Boolean = False

580:            If Not UIDEmailItemsFromDBNew.dicList.ContainsKey(msgInfo.Uid) Then

590:                Dim headers As HeaderCollection = imap.GetHeaders(msgInfo.Uid)

600:                If headers IsNot Nothing Then
610:                    If headers.Contains(HeaderId.Subject) Then
                            MessageEmailSubject = headers(HeaderId.Subject).Body
                        End If
620:                    If headers.Contains(HeaderId.MessageId) Then
                            ' The Message-ID, with quote characters removed, is stored in the
                            ' EmailTo field and shown in the third column.
                            MessageEmailId = headers(HeaderId.MessageId).Body.Replace("'", "").Replace("""", "")
                        End If
630:                    If headers.Contains(HeaderId.From) Then
                            MessageEmailFrom = headers(HeaderId.From).Body.Replace("""", "")
                        End If
640:                    If headers.Contains(HeaderId.[Date]) Then
                            MessageEmailDate = headers(HeaderId.[Date]).Body
                        End If
650:                    If headers.Contains(HeaderId.ContentType) Then
                            ' A multipart/mixed content type is taken as the sign of attachments
                            ' and selects the mail_attach icon.
                            MessageEmailHasAttachments = headers(HeaderId.ContentType).Body.Contains("multipart/mixed")
                        End If
660:                Else
670:                    MessageEmailSubject = msgInfo.Uid
680:                    MessageEmailFrom = ""
690:                    MessageEmailId = ""
700:                    MessageEmailDate = ""
710:                    MessageEmailHasAttachments = False
720:                End If
730:                MessageEmailSize = GetSizeReadable(msgInfo.Size)

740:                UIDEmailItem = New cEmailItem
750:                With UIDEmailItem
760:                    .Uid = msgInfo.Uid
770:                    .EmailSubject = MessageEmailSubject
780:                    .EmailFrom = MessageEmailFrom
790:                    .EmailTo = MessageEmailId
800:                    .EmailReceived = MessageEmailDate
810:                    .EmailSize = MessageEmailSize
820:                    .EmailHasAttachments = MessageEmailHasAttachments
830:                End With
840:                UIDEmailItems.dicList.Add(msgInfo.Uid, UIDEmailItem)
850:            Else
860:                UIDEmailItem = UIDEmailItemsFromDBNew.dicList.Item(msgInfo.Uid)
870:                MessageEmailSubject = UIDEmailItem.EmailSubject
880:                MessageEmailId = UIDEmailItem.EmailTo
890:                MessageEmailFrom = UIDEmailItem.EmailFrom
900:                MessageEmailDate = UIDEmailItem.EmailReceived
910:                MessageEmailSize = UIDEmailItem.EmailSize
920:                MessageEmailHasAttachments = UIDEmailItem.EmailHasAttachments
930:            End If

940:            lvItem = New ListViewItem(New String() {MessageEmailSubject, MessageEmailFrom, MessageEmailId, MessageEmailDate, MessageEmailSize})
950:            lvItem.Name = msgInfo.Uid

960:            If Not MessageEmailHasAttachments Then
970:                lvItem.ImageKey = "mail"
980:            Else
990:                lvItem.ImageKey = "mail_attach"
1000:           End If
1010:           lvItem.Checked = True
1020:           myItems.Add(lvItem)
1030:       End If
1040:   Next

1050:   If myItems.Count > 0 Then
1060:       lvEmails.Items.AddRange(myItems.ToArray())
1070:       lvEmails.Tag = UserName
1080:       If UIDEmailItems.dicList.Count > 0 Then
1090:           UIDEmailItems.ToTable(UserName, ImapFolder)
1100:       End If
1110:   End If

1120:   UIDEmailItems.dicList.Clear()
1130:   UIDEmailItems = Nothing
1140:   UIDEmailItemsFromDBNew.dicList.Clear()
1150:   UIDEmailItemsFromDBNew = Nothing
1160:   StatusText = intBeginFrom & "-" & intCurrentTo & " of " & TotalEmails

1170:   Return StatusText
1180:   Exit Function
' Errors are reported and the function returns Nothing.
L2:
1190:   subGlobalErrorHandler(Err.Description, Err.Number, Erl, "cImapConnector.ListMessagesOfImapFolderPage")
    End Function
    ''' <summary>
    ''' Selects localImapFolder, records its size in TotalEmails, resets paging to page 1 with
    ''' intTotalPages = ceiling(TotalEmails / 100), and lists the newest page. Example: 250 messages
    ''' give 3 pages, and the first page fetches sequence numbers 250 - 100 + 1 = 151 to 250, shown
    ''' from 250 down. The caption "1-100 of 250" goes to tbPages and is returned. With 40 messages
    ''' there is one page, covering 1 to 40. An empty folder shows "Empty folder!" and lists
    ''' nothing.
    ''' </summary>
    Public Function ListMessagesOfImapFolder(ByRef BackgroundWorker1 As System.ComponentModel.BackgroundWorker, ByRef e As DoWorkEventArgs, localImapFolder As String, ByRef lvEmails As ListView, ByRef tbPages As TextBox, ByRef lblFound As Label) As String
10:     On Error GoTo L2

20:     If Not ConnectToImapAccount() Then
            ' Stops before the list view or ImapFolder is changed when no session can be made.
            Exit Function
        End If

30:     lvEmails.Items.Clear()
40:     ImapFolder = localImapFolder

50:     Dim StatusText As String = ""
60:     On Error Resume Next
70:     imap.SelectFolder(ImapFolder, False)
80:     If Err.Number = 57 Then
90:         If Not ConnectToImapAccountNew() Then
                ' If rebuilding the client fails, no folder is selected and the function returns
                ' Nothing.
                Exit Function
            End If
100:        Err.Clear()

110:        On Error GoTo L2
120:        imap.SelectFolder(ImapFolder, False)
130:    End If

140:    On Error GoTo L2
150:    intCurrentPage = 1
160:    intTotalPages = 0
170:    If imap Is Nothing Then Exit Function
180:    TotalEmails = imap.SelectedFolder.Count

190:    If TotalEmails > 0 Then
200:        lblFound.Text = TotalEmails & " found"
210:    Else
220:        lblFound.Text = "Empty folder!"
230:    End If
240:    If TotalEmails = 0 Then Exit Function

250:    Dim intFirstPage As Integer = 0
270:    Dim dEmails As Decimal = CDec((TotalEmails / 100))

280:    intTotalPages = Decimal.Ceiling(dEmails)
290:    If intTotalPages = 1 Then
300:        intFirstPage = TotalEmails
310:    Else
320:        intFirstPage = 100
330:    End If
360:    Dim intBeginFromToset As Integer = 1
370:    Dim intEndToToset As Integer = intFirstPage

380:    Dim intBeginFrom As Integer = intBeginFromToset
390:    Dim intEndTo As Integer = intEndToToset

400:    intBeginFromToset = TotalEmails - intFirstPage + 1
410:    intEndToToset = TotalEmails

420:    tbPages.Text = intBeginFrom & "-" & intEndTo & " of " & TotalEmails

        ' Holds the newest page, fetched by sequence-number range.
        Dim allMessages As IList(Of ImapMessageInfo)
430:    allMessages = imap.ListMessages(intBeginFromToset, intEndToToset)
440:    If allMessages Is Nothing Then Exit Function
450:    If allMessages.Count = 0 Then Exit Function

460:    Dim myItems As New List(Of ListViewItem)
470:    Dim lvItem As ListViewItem = Nothing
500:    Dim msgInfo As ImapMessageInfo = Nothing
490:    Dim emailCount As Integer = 0
        ' Per-row column values, cleared at the top of each pass.
        Dim MessageEmailSubject As String = ""
        Dim MessageEmailId As String = ""
        Dim MessageEmailFrom As String = ""
        Dim MessageEmailDate As String = ""
        Dim MessageEmailSize As String = ""

        ' New records to cache. Rows found in UIDEmailItemsFromDB are built without a server round
        ' trip.
        Dim UIDEmailItem As cEmailItem
520:    Dim UIDEmailItems As New cEmailItems
530:    Dim UIDEmailItemsFromDB As cEmailItems = Nothing
540:    UIDEmailItemsFromDB = getDBRecordsForUIDs(UserName, ImapFolder, allMessages)

550:    For countIndex = allMessages.Count - 1 To 0 Step -1
560:        If BackgroundWorker1.CancellationPending Then
570:            e.Cancel = True
580:            Exit For
590:        Else
600:            emailCount = emailCount + 1
610:            msgInfo = allMessages.Item(countIndex)
620:            StatusText = emailCount & " of " & allMessages.Count
630:            BackgroundWorker1.ReportProgress(emailCount, New ProgressDialogUpdate(StatusText, allMessages.Count))

640:            MessageEmailSubject = ""
650:            MessageEmailId = ""
660:            MessageEmailFrom = ""
670:            MessageEmailDate = ""
680:            MessageEmailSize = ""
690:            Dim MessageEmailHasAttachments As Boolean = False

700:            If Not UIDEmailItemsFromDB.dicList.ContainsKey(msgInfo.Uid) Then

710:                Dim headers As HeaderCollection = imap.GetHeaders(msgInfo.Uid)

720:                If headers IsNot Nothing Then
730:                    If headers.Contains(HeaderId.Subject) Then
                            MessageEmailSubject = headers(HeaderId.Subject).Body
                        End If
740:                    If headers.Contains(HeaderId.MessageId) Then
                            ' Quotes are stripped from the Message-ID and From values before they
                            ' are displayed and cached.
                            MessageEmailId = headers(HeaderId.MessageId).Body.Replace("'", "").Replace("""", "")
                        End If
750:                    If headers.Contains(HeaderId.From) Then
                            MessageEmailFrom = headers(HeaderId.From).Body.Replace("""", "")
                        End If
760:                    If headers.Contains(HeaderId.[Date]) Then
                            ' The Date header is kept as its raw text, not parsed.
                            MessageEmailDate = headers(HeaderId.[Date]).Body
                        End If
770:                    If headers.Contains(HeaderId.ContentType) Then
                            MessageEmailHasAttachments = headers(HeaderId.ContentType).Body.Contains("multipart/mixed")
                        End If
780:                    headers.Clear()
790:                    headers = Nothing
800:                Else
810:                    MessageEmailSubject = msgInfo.Uid
820:                    MessageEmailFrom = ""
830:                    MessageEmailId = ""
840:                    MessageEmailDate = ""
850:                    MessageEmailHasAttachments = False
860:                End If
870:                MessageEmailSize = GetSizeReadable(msgInfo.Size)

880:                UIDEmailItem = New cEmailItem
890:                With UIDEmailItem
900:                    .Uid = msgInfo.Uid
910:                    .EmailSubject = MessageEmailSubject
920:                    .EmailFrom = MessageEmailFrom
930:                    .EmailTo = MessageEmailId
940:                    .EmailReceived = MessageEmailDate
950:                    .EmailSize = MessageEmailSize
960:                    .EmailHasAttachments = MessageEmailHasAttachments
970:                End With
980:                UIDEmailItems.dicList.Add(msgInfo.Uid, UIDEmailItem)
990:            Else
1000:               UIDEmailItem = UIDEmailItemsFromDB.dicList.Item(msgInfo.Uid)
1010:               MessageEmailSubject = UIDEmailItem.EmailSubject
1020:               MessageEmailId = UIDEmailItem.EmailTo
1030:               MessageEmailFrom = UIDEmailItem.EmailFrom
1040:               MessageEmailDate = UIDEmailItem.EmailReceived
1050:               MessageEmailSize = UIDEmailItem.EmailSize
1060:               MessageEmailHasAttachments = UIDEmailItem.EmailHasAttachments
1070:           End If

1080:           lvItem = New ListViewItem(New String() {MessageEmailSubject, MessageEmailFrom, MessageEmailId, MessageEmailDate, MessageEmailSize})
1090:           lvItem.Name = msgInfo.Uid
1100:           lvItem.Tag = ImapFolder
1110:           If Not MessageEmailHasAttachments Then
1120:               lvItem.ImageKey = "mail"
1130:           Else
1140:               lvItem.ImageKey = "mail_attach"
1150:           End If

1160:           lvItem.Checked = True
1170:           myItems.Add(lvItem)

1180:           msgInfo = Nothing
1190:       End If
1200:   Next

1210:   If myItems.Count > 0 Then
1220:       lvEmails.Items.AddRange(myItems.ToArray())
1230:       lvEmails.Tag = UserName
1240:       If UIDEmailItems.dicList.Count > 0 Then
1250:           UIDEmailItems.ToTable(UserName, ImapFolder)
1260:       End If
1270:   End If

1280:   myItems.Clear()
1290:   myItems = Nothing
1300:   UIDEmailItems.dicList.Clear()
1310:   UIDEmailItems = Nothing
1320:   UIDEmailItemsFromDB.dicList.Clear()
1330:   UIDEmailItemsFromDB = Nothing

1340:   StatusText = intBeginFrom & "-" & intEndTo & " of " & TotalEmails

1350:   Return StatusText
1360:   Exit Function
' Errors are reported and the function returns Nothing.
L2:
1370:   subGlobalErrorHandler(Err.Description, Err.Number, Erl, "cImapConnector.ListMessagesOfImapFolder")
    End Function
    ''' <summary>
    ''' Turns the shared enFilterData into IMAP SEARCH criteria. The keyword goes to SUBJECT when
    ''' fIn is 0, to BODY when it is 1, and to OR SUBJECT/BODY for any other value. FROM, TO and a
    ''' date criterion are appended with spaces, which IMAP treats as AND. "On" gives ON the start
    ''' date; other values except "None" or empty give (SINCE start BEFORE end), where BEFORE
    ''' excludes the end day. Example: keyword report with fIn 2 and fFrom sales gives OR SUBJECT
    ''' "report" BODY "report" FROM "sales".
    ''' </summary>
    Public Function getSearchQuery() As String
10:     On Error GoTo L0

20:     Dim IMAPSearchQuery As String = ""
30:     Dim DateSearchQuery As String = ""
40:     With enFilterData
50:         If .fKeyword <> "" Then
60:             If .fIn = 0 Then
70:                 IMAPSearchQuery = "SUBJECT """ & EscapeImapString(.fKeyword) & """"
80:             ElseIf .fIn = 1 Then
90:                 IMAPSearchQuery = "BODY """ & EscapeImapString(.fKeyword) & """"
100:            Else
110:                IMAPSearchQuery = "OR SUBJECT """ & EscapeImapString(.fKeyword) & """ BODY """ & EscapeImapString(.fKeyword) & """"
120:            End If
130:        End If
140:        If .fFrom <> "" Then
150:            If IMAPSearchQuery <> "" Then
160:                IMAPSearchQuery = IMAPSearchQuery & " FROM """ & EscapeImapString(.fFrom) & """"
170:            Else
180:                IMAPSearchQuery = "FROM """ & EscapeImapString(.fFrom) & """"
190:            End If
200:        End If
210:        If .fTo <> "" Then
220:            If IMAPSearchQuery <> "" Then
230:                IMAPSearchQuery = IMAPSearchQuery & " TO """ & EscapeImapString(.fTo) & """"
240:            Else
250:                IMAPSearchQuery = "TO """ & EscapeImapString(.fTo) & """"
260:            End If
270:        End If
280:        If .fTimeValue <> "None" And .fTimeValue <> "" Then
290:            If .fTimeValue = "On" Then
300:                DateSearchQuery = String.Format(Globalization.CultureInfo.InvariantCulture, "ON {0:d-MMM-yyyy}", enFilterData.dteStartDate)
310:            Else
320:                DateSearchQuery = String.Format(Globalization.CultureInfo.InvariantCulture, "(SINCE {0:d-MMM-yyyy} BEFORE {1:d-MMM-yyyy})", enFilterData.dteStartDate, enFilterData.dteEndDate)
330:            End If
340:        End If
350:        If DateSearchQuery <> "" Then
360:            If IMAPSearchQuery <> "" Then
370:                IMAPSearchQuery = IMAPSearchQuery & " " & DateSearchQuery
380:            Else
390:                IMAPSearchQuery = DateSearchQuery
400:            End If
410:        End If
420:    End With

430:    Return IMAPSearchQuery
440:    Exit Function
' On error the function returns Nothing rather than a partial query.
L0:
450:    subGlobalErrorHandler(Err.Description, Err.Number, Erl, "cImapConnector.getSearchQuery")
    End Function
    ''' <summary>
    ''' Escapes a value for an IMAP quoted string. Backslashes are doubled before quotes are
    ''' escaped; in the other order, the backslash added before a quote would itself be doubled.
    ''' Example: a"b\c becomes a\"b\\c.
    ''' </summary>
    Private Function EscapeImapString(value As String) As String
        Return value.Replace("\", "\\").Replace("""", "\""")
    End Function
    ''' <summary>
    ''' Runs getSearchQuery against the currently selected folder and returns the matching UIDs.
    ''' Resume Next replaces the earlier GoTo, so any error yields Nothing instead of reaching the
    ''' handler, and no reconnect is tried here.
    ''' </summary>
    Public Function GetEmailsAfterSearchFilter() As System.Collections.Generic.IList(Of String)
10:     On Error GoTo L1

20:     On Error Resume Next

30:     Dim messageUids As System.Collections.Generic.IList(Of String) = Nothing
50:     Dim IMAPSearchQuery As String = getSearchQuery()

80:     messageUids = imap.SearchMessageUids(IMAPSearchQuery)
100:    Return messageUids
110:    Exit Function
L1:
120:    subGlobalErrorHandler(Err.Description, Err.Number, Erl, "c365Connector.GetEmailsAfterSearchFilter")
    End Function
    ''' <summary>
    ''' Selects localImapFolder, runs the filter search and stores the hit UIDs in the shared
    ''' messageUids, which SearchMessagesOfImapFolderPage pages through later. TotalEmails becomes
    ''' the hit count and intTotalPages is ceiling(hits / 100). The first page takes messageUids
    ''' indices intFirstPage - 1 down to 0 and fetches headers only for UIDs missing from the cache.
    ''' It returns "1-100 of N", or "1-N of N" for a single page. An empty result shows "No match
    ''' found!".
    ''' </summary>
    Public Function SearchMessagesOfImapFolder(ByRef BackgroundWorker1 As System.ComponentModel.BackgroundWorker, ByRef e As DoWorkEventArgs, localImapFolder As String, ByRef lvEmails As ListView, ByRef tbPages As TextBox, ByRef lblFound As Label) As String
10:     On Error GoTo L2

20:     If Not ConnectToImapAccount() Then
            Exit Function
        End If

30:     lvEmails.Items.Clear()
40:     ImapFolder = localImapFolder

50:     Dim StatusText As String = ""
60:     On Error Resume Next
70:     imap.SelectFolder(ImapFolder, False)
80:     If Err.Number = 57 Then
90:         If Not ConnectToImapAccountNew() Then
                Exit Function
            End If
100:        Err.Clear()

110:        On Error GoTo L2
120:        imap.SelectFolder(ImapFolder, False)
130:    End If

140:    Dim IMAPSearchQuery As String = getSearchQuery()
150:    messageUids = Nothing
160:    messageUids = imap.SearchMessageUids(IMAPSearchQuery)
170:    intCurrentPage = 1
180:    intTotalPages = 0
190:    If messageUids Is Nothing Then Exit Function
200:    TotalEmails = messageUids.Count

210:    If TotalEmails > 0 Then
220:        lblFound.Text = TotalEmails & " found"
230:    Else
240:        lblFound.Text = "No match found!"
250:    End If
260:    If TotalEmails = 0 Then Exit Function

270:    Dim StringValue As String = ""
280:    Dim intFirstPage As Integer = 0
300:    Dim dEmails As Decimal = CDec((TotalEmails / 100))

310:    intTotalPages = Decimal.Ceiling(dEmails)
320:    If intTotalPages = 1 Then
330:        intFirstPage = TotalEmails
340:    Else
350:        intFirstPage = 100
360:    End If

390:    Dim intBeginFromToset As Integer = 1
400:    Dim intEndToToset As Integer = intFirstPage

410:    Dim intBeginFrom As Integer = intBeginFromToset
420:    Dim intEndTo As Integer = intEndToToset

430:    intBeginFromToset = TotalEmails - intFirstPage + 1
440:    intEndToToset = TotalEmails

450:    tbPages.Text = intBeginFrom & "-" & intEndTo & " of " & TotalEmails

460:    Dim emailCount As Integer = 0
470:    Dim myItems As New List(Of ListViewItem)
480:    Dim lvItem As ListViewItem = Nothing
        ' UID of the search hit being shown. It becomes the item name and the cache key.
        Dim msgUid As String = ""
        Dim MessageEmailSubject As String = ""
        Dim MessageEmailId As String = ""
        Dim MessageEmailFrom As String = ""
        Dim MessageEmailDate As String = ""
        ' Search hits carry no size, so this stays empty for rows fetched from the server and is
        ' filled only from a cached record.
        Dim MessageEmailSize As String = ""

        ' New records for ToTable. Known ones come from UIDEmailItemsFromDb, looked up once for
        ' the whole page through allMessageUids1.
        Dim UIDEmailItem As cEmailItem
510:    Dim UIDEmailItems As New cEmailItems
520:    Dim UIDEmailItemsFromDb As cEmailItems = Nothing

530:    Dim allMessageUids1 As New List(Of String)
540:    For countIndex = intEndTo - 1 To intBeginFrom - 1 Step -1
550:        allMessageUids1.Add(messageUids(countIndex))
560:    Next
570:    UIDEmailItemsFromDb = getDBRecordsForUIDs(UserName, ImapFolder, allMessageUids1)

580:    For countIndex = intEndTo - 1 To intBeginFrom - 1 Step -1
            ' Declared inside the loop with an initial value, so each row starts without the
            ' attachment flag.
            Dim MessageEmailHasAttachments As Boolean = False
590:        If BackgroundWorker1.CancellationPending Then
600:            e.Cancel = True
610:            Exit For
620:        Else
630:            emailCount = emailCount + 1
640:            msgUid = messageUids(countIndex)
650:            StringValue = emailCount & " of " & intFirstPage
660:            BackgroundWorker1.ReportProgress(emailCount, New ProgressDialogUpdate(StringValue, intFirstPage))

670:            MessageEmailSubject = ""
680:            MessageEmailId = ""
690:            MessageEmailFrom = ""
700:            MessageEmailDate = ""
710:            MessageEmailSize = ""

730:            If Not UIDEmailItemsFromDb.dicList.ContainsKey(msgUid) Then

740:                Dim headers As HeaderCollection = imap.GetHeaders(msgUid)

750:                If headers IsNot Nothing Then
760:                    If headers.Contains(HeaderId.Subject) Then
                            MessageEmailSubject = headers(HeaderId.Subject).Body
                        End If
770:                    If headers.Contains(HeaderId.MessageId) Then
                            MessageEmailId = headers(HeaderId.MessageId).Body.Replace("'", "").Replace("""", "")
                        End If
780:                    If headers.Contains(HeaderId.From) Then
                            MessageEmailFrom = headers(HeaderId.From).Body.Replace("""", "")
                        End If
790:                    If headers.Contains(HeaderId.[Date]) Then
                            MessageEmailDate = headers(HeaderId.[Date]).Body
                        End If
800:                    If headers.Contains(HeaderId.ContentType) Then
                            ' Same multipart/mixed test as the folder listing, so the icons match
                            ' between the folder and search views.
                            MessageEmailHasAttachments = headers(HeaderId.ContentType).Body.Contains("multipart/mixed")
                        End If
810:                    headers.Clear()
820:                    headers = Nothing
830:                Else
840:                    MessageEmailSubject = msgUid
850:                    MessageEmailFrom = ""
860:                    MessageEmailId = ""
870:                    MessageEmailDate = ""
880:                    MessageEmailSize = ""
890:                    MessageEmailHasAttachments = False
900:                End If

910:                UIDEmailItem = New cEmailItem
920:                With UIDEmailItem
930:                    .Uid = msgUid
940:                    .EmailSubject = MessageEmailSubject
950:                    .EmailFrom = MessageEmailFrom
960:                    .EmailTo = MessageEmailId
970:                    .EmailReceived = MessageEmailDate
980:                    .EmailSize = MessageEmailSize
990:                    .EmailHasAttachments = MessageEmailHasAttachments

1000:               End With
1010:               UIDEmailItems.dicList.Add(msgUid, UIDEmailItem)
1020:           Else
1030:               UIDEmailItem = UIDEmailItemsFromDb.dicList.Item(msgUid)
1040:               MessageEmailSubject = UIDEmailItem.EmailSubject
1050:               MessageEmailId = UIDEmailItem.EmailTo
1060:               MessageEmailFrom = UIDEmailItem.EmailFrom
1070:               MessageEmailDate = UIDEmailItem.EmailReceived
1080:               MessageEmailSize = UIDEmailItem.EmailSize
1090:               MessageEmailHasAttachments = UIDEmailItem.EmailHasAttachments
1100:           End If

1110:           lvItem = New ListViewItem(New String() {MessageEmailSubject, MessageEmailFrom, MessageEmailId, MessageEmailDate, MessageEmailSize})
1120:           lvItem.Name = msgUid
1130:           lvItem.Tag = ImapFolder

1140:           If Not MessageEmailHasAttachments Then
1150:               lvItem.ImageKey = "mail"
1160:           Else
1170:               lvItem.ImageKey = "mail_attach"
1180:           End If
1190:           lvItem.Checked = True
1200:           myItems.Add(lvItem)
1210:       End If
1220:   Next

1230:   If myItems.Count > 0 Then
1240:       lvEmails.Items.AddRange(myItems.ToArray())
1250:       lvEmails.Tag = UserName
1260:       If UIDEmailItems.dicList.Count > 0 Then
1270:           UIDEmailItems.ToTable(UserName, ImapFolder)
1280:       End If
1290:   End If

1300:   myItems.Clear()
1310:   myItems = Nothing
1320:   UIDEmailItems.dicList.Clear()
1330:   UIDEmailItems = Nothing
1340:   UIDEmailItemsFromDb.dicList.Clear()
1350:   UIDEmailItemsFromDb = Nothing

1360:   StatusText = intBeginFrom & "-" & intEndTo & " of " & TotalEmails
1370:   Return StatusText
1380:   Exit Function
' Errors are reported and the function returns Nothing.
L2:
1390:   subGlobalErrorHandler(Err.Description, Err.Number, Erl, "cImapConnector.SearchMessagesOfImapFolder")
    End Function
    ''' <summary>
    ''' Shows page intPage of the hits stored by SearchMessagesOfImapFolder. It uses the same
    ''' mirrored range as ListMessagesOfImapFolderPage, but as 0-based indices into messageUids
    ''' rather than sequence numbers. Example with 250 hits: page 2 gives intendTo 150 and
    ''' intListFrom 51, so indices 149 down to 50 are shown. Page 3 shows indices 49 down to 0.
    ''' </summary>
    Public Function SearchMessagesOfImapFolderPage(ByRef BackgroundWorker2 As System.ComponentModel.BackgroundWorker, ByRef e As DoWorkEventArgs, intPage As Integer, ByRef lvEmails As ListView) As String
10:     On Error GoTo L0

20:     If Not ConnectToImapAccount() Then
            Exit Function
30:     End If
40:     lvEmails.Items.Clear()

50:     Dim intEmailsString As Integer = 0
        ' intOffset, intBeginFrom and intCurrentTo feed the progress text and the returned
        ' caption. intListFrom and intendTo bound the 1-based positions read from messageUids.
        Dim intOffset As Integer
        Dim intBeginFrom As Integer
        Dim intendTo As Integer
        Dim intListFrom As Integer
        Dim intCurrentFrom As Integer
        Dim intCurrentTo As Integer

60:     If intTotalPages = 1 Then
70:         intEmailsString = TotalEmails
80:     Else
            ' The final page holds the remainder, for example 50 of 250 hits on page 3.
            If intPage = intTotalPages Then
90:             intEmailsString = TotalEmails - (100 * (intPage - 1))
100:        Else
110:            intEmailsString = 100
120:        End If
        End If


160:    intOffset = ((intPage - 1) * 100)
170:    intCurrentFrom = intOffset + intEmailsString

180:    intBeginFrom = ((intPage - 1) * 100) + 1
190:    intCurrentTo = intBeginFrom + intEmailsString - 1

200:    intendTo = TotalEmails - intOffset
210:    intListFrom = TotalEmails - intCurrentFrom + 1

220:    Dim myItems As New List(Of ListViewItem)
230:    Dim lvItem As ListViewItem = Nothing
        ' UID of the current hit, used as the item name and the cache key.
        Dim MessageUid As String = ""
250:    Dim emailCount As Integer = 0
260:    Dim StatusText As String = ""
        Dim MessageEmailSubject As String = ""
        Dim MessageEmailId As String = ""
        Dim MessageEmailFrom As String = ""
        Dim MessageEmailDate As String = ""
        ' Stays empty for rows fetched from the server; only cached records supply a size.
        Dim MessageEmailSize As String = ""

        ' Only newly fetched records are collected here and written by ToTable.
        Dim UIDEmailItem As cEmailItem
280:    Dim UIDEmailItems As New cEmailItems
290:    Dim UIDEmailItemsFromDB As cEmailItems = Nothing
        ' UIDs of the whole page are gathered first, so the cache is queried once instead of once
        ' per row.
        Dim allMessageUids As New List(Of String)
        ' Same descending index range as the display loop below, so both see the same UIDs in the
        ' same order.
        For countIndex = intendTo - 1 To intListFrom - 1 Step -1
            allMessageUids.Add(messageUids(countIndex))
        Next

300:    UIDEmailItemsFromDB = getDBRecordsForUIDs(UserName, ImapFolder, allMessageUids)

310:    For countIndex = intendTo - 1 To intListFrom - 1 Step -1
320:        If BackgroundWorker2.CancellationPending Then
330:            e.Cancel = True
340:            Exit For
350:        Else
360:            emailCount = emailCount + 1
370:            MessageUid = messageUids(countIndex)
380:            StatusText = intOffset + emailCount & " of " & intCurrentFrom
390:            BackgroundWorker2.ReportProgress(emailCount, New ProgressDialogUpdate(StatusText, intEmailsString))
400:            MessageEmailSubject = ""
410:            MessageEmailId = ""
420:            MessageEmailFrom = ""
430:            MessageEmailDate = ""
440:            MessageEmailSize = ""
450:            Dim MessageEmailHasAttachments As Boolean = False

460:            If Not UIDEmailItemsFromDB.dicList.ContainsKey(MessageUid) Then

470:                Dim headers As HeaderCollection = imap.GetHeaders(MessageUid)

480:                If headers IsNot Nothing Then
490:                    If headers.Contains(HeaderId.Subject) Then
                            MessageEmailSubject = headers(HeaderId.Subject).Body
                        End If
500:                    If headers.Contains(HeaderId.MessageId) Then
                            MessageEmailId = headers(HeaderId.MessageId).Body.Replace("'", "").Replace("""", "")
                        End If
510:                    If headers.Contains(HeaderId.From) Then
                            MessageEmailFrom = headers(HeaderId.From).Body.Replace("""", "")
                        End If
520:                    If headers.Contains(HeaderId.[Date]) Then
                            MessageEmailDate = headers(HeaderId.[Date]).Body
                        End If
530:                    If headers.Contains(HeaderId.ContentType) Then
                            MessageEmailHasAttachments = headers(HeaderId.ContentType).Body.Contains("multipart/mixed")
                        End If
540:                    headers.Clear()
550:                    headers = Nothing
560:                Else
570:                    MessageEmailSubject = MessageUid
580:                    MessageEmailFrom = ""
590:                    MessageEmailId = ""
600:                    MessageEmailDate = ""
610:                    MessageEmailHasAttachments = False
620:                End If

630:                MessageEmailSize = ""

640:                UIDEmailItem = New cEmailItem
650:                With UIDEmailItem
660:                    .Uid = MessageUid
670:                    .EmailSubject = MessageEmailSubject
680:                    .EmailFrom = MessageEmailFrom
690:                    .EmailTo = MessageEmailId
700:                    .EmailReceived = MessageEmailDate
710:                    .EmailSize = MessageEmailSize
720:                    .EmailHasAttachments = MessageEmailHasAttachments

730:                End With

740:                UIDEmailItems.dicList.Add(MessageUid, UIDEmailItem)
750:            Else
760:                UIDEmailItem = UIDEmailItemsFromDB.dicList.Item(MessageUid)
770:                MessageEmailSubject = UIDEmailItem.EmailSubject
780:                MessageEmailId = UIDEmailItem.EmailTo
790:                MessageEmailFrom = UIDEmailItem.EmailFrom
800:                MessageEmailDate = UIDEmailItem.EmailReceived
810:                MessageEmailSize = UIDEmailItem.EmailSize
820:                MessageEmailHasAttachments = UIDEmailItem.EmailHasAttachments
830:            End If

840:            lvItem = New ListViewItem(New String() {MessageEmailSubject, MessageEmailFrom, MessageEmailId, MessageEmailDate, MessageEmailSize})
850:            lvItem.Name = MessageUid

860:            If Not MessageEmailHasAttachments Then
870:                lvItem.ImageKey = "mail"
880:            Else
890:                lvItem.ImageKey = "mail_attach"
900:            End If
910:            lvItem.Checked = True
920:            myItems.Add(lvItem)
930:        End If
940:    Next

950:    If myItems.Count > 0 Then
960:        lvEmails.Items.AddRange(myItems.ToArray())
970:        lvEmails.Tag = UserName
980:        If UIDEmailItems.dicList.Count > 0 Then
990:            UIDEmailItems.ToTable(UserName, ImapFolder)
1000:       End If
1010:   End If
1020:   myItems.Clear()
1030:   myItems = Nothing
1040:   UIDEmailItems.dicList.Clear()
1050:   UIDEmailItems = Nothing
1060:   UIDEmailItemsFromDB.dicList.Clear()
1070:   UIDEmailItemsFromDB = Nothing

1080:   StatusText = intBeginFrom & "-" & intCurrentTo & " of " & TotalEmails


1090:   Return StatusText
1100:   Exit Function
' Errors are reported and the function returns Nothing.
L0:
1110:   subGlobalErrorHandler(Err.Description, Err.Number, Erl, "cImapConnector.SearchMessagesOfImapFolderPage")
    End Function
    ''' <summary>
    ''' Reports only the client's connection flag; it neither reconnects nor checks authentication.
    ''' </summary>
    Public Function IsConnected() As Boolean
        Return imap.IsConnected
    End Function
    ''' <summary>
    ''' Fetches a full message by UID from the selected folder and retries once after rebuilding the
    ''' client on error 57. The folder is reselected first because the new client has none selected.
    ''' Returns Nothing when no session can be made.
    ''' </summary>
    Public Function GetImapMailMessage(Uid As String) As MailMessage
10:     On Error GoTo L1

20:     If Not ConnectToImapAccount() Then
            Exit Function
        End If

30:     Dim message As MailMessage = Nothing
40:     On Error Resume Next
50:     message = imap.GetMessage(Uid, True)
60:     If Err.Number = 57 Then
70:         Err.Clear()

80:         On Error GoTo L1
90:         If Not ConnectToImapAccountNew() Then
                Exit Function
            End If

100:        If ImapFolder <> "" Then
110:            imap.SelectFolder(ImapFolder, False)
120:        End If
130:        message = imap.GetMessage(Uid, True)
140:    End If

150:    Return message
160:    Exit Function
' The report includes the client's connected and authenticated flags to show the session state at
' the time of failure.
L1:
170:    subGlobalErrorHandler(Err.Description, Err.Number, Erl, "cImapConnector.GetImapMailMessage" & vbCrLf & imap.IsConnected & vbCrLf & imap.IsAuthenticated)
    End Function

    ''' <summary>
    ''' Fetches by the client's integer message number in the selected folder rather than by UID,
    ''' with the same error-57 retry.
    ''' </summary>
    Public Function GetImapMailMessage(intNumber As Integer) As MailMessage
10:     On Error GoTo L1

20:     If Not ConnectToImapAccount() Then
            Exit Function
        End If

30:     Dim message As MailMessage = Nothing
40:     On Error Resume Next
50:     message = imap.GetMessage(intNumber)
60:     If Err.Number = 57 Then
70:         Err.Clear()

80:         On Error GoTo L1
90:         If Not ConnectToImapAccountNew() Then
                Exit Function
            End If

100:        If ImapFolder <> "" Then
110:            imap.SelectFolder(ImapFolder, False)
120:        End If
130:        message = imap.GetMessage(intNumber)
140:    End If

150:    Return message
160:    Exit Function
L1:
170:    subGlobalErrorHandler(Err.Description, Err.Number, Erl, "cImapConnector.GetImapMailMessageInt")
    End Function
    ''' <summary>
    ''' Selects localImapFolder before fetching by UID and makes it the current ImapFolder, so a
    ''' later reconnect reselects this folder. The selection runs under the GoTo handler, so an
    ''' error there goes to the global handler rather than the retry path.
    ''' </summary>
    Public Function GetImapMailMessage(localImapFolder As String, Uid As String) As MailMessage
10:     On Error GoTo L1

20:     If Not ConnectToImapAccount() Then
            Exit Function
        End If
30:     ImapFolder = localImapFolder
40:     imap.SelectFolder(ImapFolder, False)

50:     Dim message As MailMessage = Nothing
60:     On Error Resume Next
70:     message = imap.GetMessage(Uid)
80:     If Err.Number = 57 Then
90:         Err.Clear()

100:        On Error GoTo L1
110:        If Not ConnectToImapAccountNew() Then
                Exit Function
            End If

120:        If ImapFolder <> "" Then
130:            imap.SelectFolder(ImapFolder, False)
140:        End If
150:        message = imap.GetMessage(Uid)
160:    End If
170:    Return message
180:    Exit Function
L1:
190:    subGlobalErrorHandler(Err.Description, Err.Number, Erl, "cImapConnector.GetImapMailMessage2")

    End Function
    ''' <summary>
    ''' Selects localImapFolder and returns its message count, or 0 when no session can be made or
    ''' an error is reported. ImapFolder is updated before connecting, so it changes even when the
    ''' connection fails.
    ''' </summary>
    Public Function ConnectImapFolder(localImapFolder As String) As Integer
10:     On Error GoTo L0

20:     ImapFolder = localImapFolder

40:     If Not ConnectToImapAccount() Then
            Exit Function
        End If
50:     imap.SelectFolder(ImapFolder, False)
60:     ConnectImapFolder = imap.SelectedFolder.Count
70:     Exit Function
L0:
90:     subGlobalErrorHandler(Err.Description, Err.Number, Erl, "cImapConnector.ConnectImapFolder")
    End Function
End Class
