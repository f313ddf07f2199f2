Imports GemBox.Email
Imports GemBox.Email.Mime
Imports System.Windows
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq
Imports GemBox.Email.Imap
Imports GemBox.Email.Pop3
Imports System.ComponentModel
Imports System.Globalization
Imports System.IO

''' <summary>
''' Wraps one GemBox ImapClient for a single Gmail account. Connected holds the result of the last
''' sign-in attempt. ImapFolder is the folder that every reconnect re-selects.
''' </summary>
Public Class cImapConnector
    ''' <summary>
    ''' Server and port come from the account settings (registry section "Account": ImapServer,
    ''' ImapPort); Gmail's are the defaults.
    ''' </summary>
    Private ImapServer As String = ReadSettingFromRegistry("Account", "ImapServer", "imap.gmail.com")
    Public UserName As String
    Public ImapFolder As String
    Private PortNumber As Integer = CInt(ReadSettingFromRegistry("Account", "ImapPort", "993"))
    Private AccessToken As String = ""
    Private imap As ImapClient
    Public TotalEmails As Integer
    Public Password As String
    Public Connected As Boolean

    ''' <summary>
    ''' Signs in with an OAuth token. Password stays unset, which makes later reconnects use OAuth
    ''' again. Connected holds the result of the attempt.
    ''' </summary>
    Public Sub New(ByVal pUserName As String)
10:     On Error GoTo Err_Handler

30:     UserName = pUserName
70:     imap = New ImapClient(ImapServer, PortNumber)
80:     Connected = ConnectToGMailUsingOAuth()


90:     Exit Sub
Err_Handler:
100:    subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "cImapConnector.New")
    End Sub


    ''' <summary>
    ''' Signs in with an app password, kept in Password so a reconnect can sign in again.
    ''' </summary>
    Public Sub New(ByVal pUserName As String, ByVal pPassword As String)
10:     On Error GoTo Err_Handler

30:     UserName = pUserName
40:     Password = pPassword
70:     imap = New ImapClient(ImapServer, PortNumber)
80:     Connected = ConnectToGMailUsingAppPassword()

90:     Exit Sub
Err_Handler:
100:    subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "cImapConnector.New")
    End Sub

    ''' <summary>
    ''' Connects only when not yet connected and authenticates only when not yet authenticated, so a
    ''' live session is left as it is. Connecting gives up after 6 seconds. On failure the client is
    ''' disconnected and the user is told in a message box.
    ''' </summary>
    Private Function ConnectToGMailUsingAppPassword() As Boolean
10:     On Error GoTo Err_Handler

20:     ConnectToGMailUsingAppPassword = True

40:     If Not imap.IsConnected Then
50:         imap.ConnectTimeout = TimeSpan.FromSeconds(6)
60:         imap.Connect()
70:     End If

80:     If Not imap.IsAuthenticated Then
90:         imap.Authenticate(UserName, Password)
100:        imap.KeepAlive()
110:    End If


120:    Return imap.IsAuthenticated
Err_Handler:
130:    ConnectToGMailUsingAppPassword = False
140:    imap.Disconnect()
150:    MsgBox("There was a problem connecting to Gmail account '" & UserName & "'." & vbCrLf & vbCrLf & "Reported Error: (" & Err.Number & ") " & Err.Description & vbCrLf & "at line: " & Erl() & vbCrLf & vbCrLf & "Please try reconnecting again.", vbCritical, "Gmail to EML Converter")
160:    Err.Clear()

170:    Exit Function
    End Function

    ''' <summary>
    ''' Connects and fetches a new token every time, so it is only called right after a new
    ''' ImapClient is created. On failure the client is disconnected, the user sees the error and
    ''' the function value stays at its default False.
    ''' </summary>
    Private Function ConnectToGMailUsingOAuth() As Boolean
10:     On Error GoTo Err_Handler

60:     imap.Connect()

90:     AccessToken = GetOAuthToken() ' from OAuth Process
100:    imap.Authenticate(UserName, AccessToken, ImapAuthentication.XOAuth2) ' login using oAuth Token
110:    imap.KeepAlive()

130:    Return imap.IsAuthenticated ' resulting system state

Err_Handler:
150:    imap.Disconnect()
160:    MsgBox("There was a problem connecting to Gmail account '" & UserName & "'." & vbCrLf & vbCrLf & "Reported Error: (" & Err.Number & ") " & Err.Description & vbCrLf & "at line: " & Erl() & vbCrLf & vbCrLf & "Please try reconnecting again.", vbCritical, "Gmail to EML Converter")
170:    Err.Clear()

180:    Exit Function
    End Function


    ''' <summary>
    ''' Replaces the client with a new one and signs in again. A Password that is Nothing, empty or
    ''' only spaces means OAuth. Anything else means app password. No folder is selected, so callers
    ''' re-select ImapFolder themselves.
    ''' </summary>
    Private Function ConnectToImapAccountNew() As Boolean
10:     On Error GoTo Err_Handler

20:     ConnectToImapAccountNew = True

30:     If imap Is Nothing Then
40:         imap.Disconnect()
50:     End If

60:     imap = New ImapClient(ImapServer, PortNumber)



70:     If Trim(Password) = "" Then
80:         Connected = ConnectToGMailUsingOAuth()
90:     Else
100:        Connected = ConnectToGMailUsingAppPassword()
110:    End If

120:    Return Connected

Err_Handler:
140:    subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "cImapConnector.ConnectToImapAccountNew" & vbCrLf & UserName & vbCrLf & ImapServer)
    End Function

    ''' <summary>
    ''' Closes the session and disposes the client. Only the reconnect path creates a new one.
    ''' </summary>
    Public Sub Disconnect()
10:     On Error GoTo Err_Handler

20:     imap.Disconnect()
30:     imap.Dispose()

40:     Exit Sub
Err_Handler:
50:     subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "cImapConnector.Disconnect")
    End Sub

    ''' <summary>
    ''' Adds the account as a root node keyed by UserName, with each folder under it keyed by
    ''' imapFol.Name. No node named "[Gmail]" is ever added, so a folder whose parent path is
    ''' "[Gmail]" can only attach to the account node. A parent is found only if it was added
    ''' earlier in this loop. All Mail starts unchecked because in Gmail it holds every message, so
    ''' exporting it with the other folders would repeat them.
    ''' </summary>
    Public Sub ListImapFoldersToTreeview(ByVal tvFolders As Windows.Forms.TreeView)
10:     On Error GoTo Err_Handler

20:     Dim tvAccountNode As System.Windows.Forms.TreeNode = Nothing
30:     tvAccountNode = tvFolders.Nodes.Add(UserName, UserName, "account")
40:     tvAccountNode.Checked = True
50:     Dim tvParentNode As System.Windows.Forms.TreeNode = Nothing
60:     Dim tvChildNode As System.Windows.Forms.TreeNode = Nothing
70:     Dim tvImapFolders As IList(Of ImapFolderInfo) = Nothing
        Dim intResult As Integer

80:     On Error Resume Next
90:     tvImapFolders = imap.ListFolders
        ' Err is copied here because the On Error statements below clear it. Only error 57 is
        ' treated as a dropped connection. In that case the client is rebuilt, the remembered
        ' folder is re-selected and the call is tried once more. Any other error leaves
        ' tvImapFolders as Nothing, so the method returns at the check below.
        intResult = Err.Number
100:    If intResult = 57 Then
110:        Err.Clear()
120:        On Error GoTo Err_Handler
130:        If ConnectToImapAccountNew() = False Then Exit Sub
140:        If ImapFolder <> "" Then
150:            imap.SelectFolder(ImapFolder, False)
160:        End If
170:        tvImapFolders = imap.ListFolders
180:    End If
190:    On Error GoTo Err_Handler

200:    If tvImapFolders Is Nothing Then
            ' A missing or empty folder list leaves just the account node in the tree.
            Exit Sub
        End If

210:    If tvImapFolders.Count = 0 Then
            Exit Sub
        End If

220:    For Each imapFol As ImapFolderInfo In tvImapFolders
230:        If imapFol.Name <> "[Gmail]" Then
240:            tvParentNode = FindParentNode(imapFol.Name, tvAccountNode)
250:            If Not tvParentNode Is Nothing Then
260:                tvParentNode.Checked = True
270:                tvChildNode = tvParentNode.Nodes.Add(imapFol.Name, GetImapDisplayFolderNameOnly(imapFol.Name), "folder")
280:                tvChildNode.Checked = True
290:            Else
300:                tvChildNode = tvAccountNode.Nodes.Add(imapFol.Name, GetImapDisplayFolderNameOnly(imapFol.Name), "folder")
310:                tvChildNode.Checked = True
320:            End If
330:            If imapFol.Name = "[Gmail]/All Mail" Then
340:                tvChildNode.Checked = False
350:            End If

360:        End If
370:    Next

400:    Exit Sub
Err_Handler:
410:    subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "cImapConnector.ListImapFoldersToTreeview")
    End Sub
    ''' <summary>
    ''' Depth-first search below tvRootNode for the node whose key equals the parent path of
    ''' strImapfolderPath. It returns Nothing when no node matches, including when tvRootNode has no
    ''' children.
    ''' </summary>
    Private Function FindParentNode(ByVal strImapfolderPath As String, ByVal tvRootNode As System.Windows.Forms.TreeNode) As System.Windows.Forms.TreeNode
10:     On Error GoTo Err_Handler

20:     Dim tvTempNode As System.Windows.Forms.TreeNode = Nothing
30:     Dim strFolderPath As String = ""

40:     If tvRootNode.Nodes.Count > 0 Then
50:         For Each cNode As System.Windows.Forms.TreeNode In tvRootNode.Nodes
60:             strFolderPath = getImapParentFolderPath(strImapfolderPath)
70:             If strFolderPath = cNode.Name Then
                    'we found the parent !
80:                 tvTempNode = cNode
90:                 Exit For
100:            Else
110:                If cNode.Nodes.Count > 0 Then
120:                    tvTempNode = FindParentNode(strImapfolderPath, cNode)
130:                    If Not tvTempNode Is Nothing Then Exit For
140:                End If
150:            End If
160:        Next
170:    End If


180:    Return tvTempNode
Err_Handler:
200:    subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "FileOI.FindParentNode")
    End Function
    ''' <summary>
    ''' Builds the "first-last of total" caption for a page without fetching anything. Only the last
    ''' page can be shorter than 100. Example: TotalEmails 250 over 3 pages gives "101-200 of 250"
    ''' for page 2 and "201-250 of 250" for page 3.
    ''' </summary>
    Public Function GetNavigationPagesCaption(ByVal intPage As Integer) As String
10:     On Error GoTo Err_Handler

        Dim intPageCount As Integer = 0
        Dim intStart As Integer
        Dim intEndEmails As Integer
        Dim intEndRecNum As Integer
        Dim intStartRecNum As Integer

20:     If intTotalPages = 1 Then
30:         intPageCount = TotalEmails
40:     ElseIf intPage = intTotalPages Then
50:         intPageCount = TotalEmails - (100 * (intPage - 1))
60:     Else
70:         intPageCount = 100
80:     End If

120:    intStart = (intPage - 1) * 100
130:    intEndRecNum = intStart + intPageCount
140:    intStartRecNum = ((intPage - 1) * 100) + 1
150:    intEndEmails = intStartRecNum + intPageCount - 1

180:    Return intStartRecNum & "-" & intEndEmails & " of " & TotalEmails

Err_Handler:
200:    subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "FileOI.GetNavigationPagesCaption")
    End Function
    ''' <summary>
    ''' Shows one page of the selected folder, 100 messages per page, counted back from the highest
    ''' sequence number. TotalEmails and intTotalPages come from the last list or search call.
    ''' Example with 250 messages: page 2 asks the server for sequence numbers 51 to 150 and returns
    ''' "101-200 of 250". The last page, page 3, gets 1 to 50.
    ''' </summary>
    Public Function ListMessagesOfImapFolderPage(ByRef BackgroundWorker1 As BackgroundWorker, ByRef e As DoWorkEventArgs, ByVal intPage As Integer, ByRef lvEmails As Windows.Forms.ListView) As String
10:     On Error GoTo Err_Handler

        Dim Result As String
        Dim intPageCount As Integer = 0
        Dim intStart As Integer
        Dim intEndRecNum As Integer
        Dim intStartRecNum As Integer
        Dim intStartEmails As Integer
        Dim intEndEmails As Integer


30:     lvEmails.Items.Clear()
50:     If intTotalPages = 1 Then
60:         intPageCount = TotalEmails
70:     ElseIf intPage = intTotalPages Then
80:         intPageCount = TotalEmails - (100 * (intPage - 1))
90:     Else
100:        intPageCount = 100
110:    End If

150:    intStart = (intPage - 1) * 100
160:    intEndRecNum = intStart + intPageCount
170:    intStartRecNum = ((intPage - 1) * 100) + 1
180:    intEndEmails = intStartRecNum + intPageCount - 1

190:    intStartEmails = TotalEmails - intStart
200:    intEndEmails = TotalEmails - intEndRecNum + 1

210:    Dim strProgressText As String = ""

        'Load messages
230:    Dim imapMessages As IList(Of ImapMessageInfo) = Nothing
        Dim intResult As Integer

240:    On Error Resume Next
250:    imapMessages = imap.ListMessages(intEndEmails, intStartEmails) 'default is headers only
        ' Same single retry after error 57 as for the folder list. Any other error leaves
        ' imapMessages as Nothing, and the method returns below.
        intResult = Err.Number
260:    If intResult = 57 Then
270:        Err.Clear()
280:        On Error GoTo Err_Handler
290:        If ConnectToImapAccountNew() = False Then Exit Function
300:        If ImapFolder <> "" Then
310:            imap.SelectFolder(ImapFolder, False)
320:        End If
330:        imapMessages = imap.ListMessages(intEndEmails, intStartEmails) 'default is headers only
340:    End If

        ' The list view is already cleared, so an empty page leaves it empty and the caller gets
        ' Nothing instead of a caption.
        If imapMessages Is Nothing Then Exit Function
        If imapMessages.Count = 0 Then Exit Function

350:    Dim lvEmailItems As New List(Of ListViewItem)
360:    Dim lvItem As ListViewItem = Nothing
        Dim intCount As Integer = 0
370:    Dim imapMsg As ImapMessageInfo = Nothing

        ' When no headers come back, the row shows the UID as its subject so it is not blank.
        Dim strSubject As String
        Dim strTo As String
        Dim strFrom As String
        Dim strReceived As String
        Dim strSize As String
        Dim blnHasAttachments As Boolean


        ' Messages found in the local cache are shown from it. The rest are read from the server
        ' and collected in emailItems. After the loop they are written with ToTable, but only if
        ' at least one is new. A cancelled run still shows and stores the rows gathered before the
        ' cancel.
        Dim emailItem As cEmailItem


390:    Dim emailItems As New cEmailItems()
400:    Dim dbemailItems As cEmailItems = Nothing
430:    dbemailItems = getDBRecordsForUIDs(UserName, ImapFolder, imapMessages)

440:    For i As Integer = imapMessages.Count - 1 To 0 Step -1
450:        If BackgroundWorker1.CancellationPending() Then
460:            e.Cancel = True
470:            Exit For
480:        Else
490:            intCount += 1
500:            imapMsg = imapMessages(i)
510:            strProgressText = (intStart + intCount) & " of " & intEndRecNum
520:            BackgroundWorker1.ReportProgress(intCount, New ProgressDialogUpdate(strProgressText, imapMessages.Count))

530:            strSubject = ""
540:            strTo = ""
550:            strFrom = ""
560:            strReceived = ""
570:            strSize = ""
580:            blnHasAttachments = False

590:            If Not dbemailItems.dicList.ContainsKey(imapMsg.UID) Then

                    'this email is not in the sqlite db, so get the email details from the mailbox
600:                Dim msgHeaderCollection As Mime.HeaderCollection = imap.GetHeaders(imapMsg.Uid)
610:                If Not msgHeaderCollection Is Nothing Then
620:                    If msgHeaderCollection.Contains(HeaderId.Subject) Then
                            strSubject = msgHeaderCollection.Item(HeaderId.Subject).Body
                        End If
630:                    If msgHeaderCollection.Contains(HeaderId.To) Then
                            ' Single quotes are stripped from To as well as double quotes, so
                            ' neither reaches the cache or the list column by this path.
                            strTo = msgHeaderCollection.Item(HeaderId.To).Body.Replace("'", "").Replace("""", "")
                        End If

                        'this is for imap
                        '  and doing replace on the "From" field, is so that the file name is not screwed up when gmail sends emails to himself
640:                    If msgHeaderCollection.Contains(HeaderId.From) Then
                            strFrom = msgHeaderCollection.Item(HeaderId.From).Body.Replace("""", "")
                        End If
650:                    If msgHeaderCollection.Contains(HeaderId.Date) Then
                            strReceived = msgHeaderCollection.Item(HeaderId.Date).Body
                        End If
660:                    If msgHeaderCollection.Contains(HeaderId.ContentType) Then
                            ' Only a top-level multipart/mixed type counts as having attachments.
                            ' Contains is case-sensitive, so other multipart types or a
                            ' differently cased value get the plain mail icon.
                            blnHasAttachments = msgHeaderCollection.Item(HeaderId.ContentType).Body.Contains("multipart/mixed")
                        End If

670:                Else
680:                    strSubject = imapMsg.Uid
690:                    strFrom = ""
700:                    strTo = ""
710:                    strReceived = ""
720:                    blnHasAttachments = False
730:                End If
740:                strSize = GetSizeReadable(imapMsg.Size)

750:                emailItem = New cEmailItem()

760:                With emailItem
770:                    .Uid = imapMsg.Uid
780:                    .EmailSubject = strSubject
790:                    .EmailFrom = strFrom
800:                    .EmailTo = strTo
810:                    .EmailReceived = strReceived
820:                    .EmailSize = strSize
830:                    .EmailHasAttachments = blnHasAttachments
840:                End With

850:                emailItems.dicList.Add(imapMsg.UID, emailItem)
860:            Else
                    'the email is in the sqlite db, so get the email details from the db
870:                emailItem = dbemailItems.dicList(imapMsg.UID)
880:                strSubject = emailItem.EmailSubject
890:                strTo = emailItem.EmailTo
900:                strFrom = emailItem.EmailFrom
910:                strReceived = emailItem.EmailReceived
920:                strSize = emailItem.EmailSize
930:                blnHasAttachments = emailItem.EmailHasAttachments
940:            End If
950:            lvItem = New ListViewItem(New String() {strSubject, strFrom, strTo, strReceived, strSize})
960:            lvItem.Name = imapMsg.Uid

970:            If blnHasAttachments = False Then
980:                lvItem.ImageKey = "mail"
990:            Else
1000:               lvItem.ImageKey = "mail_attach"
1010:           End If
1020:           lvItem.Checked = True
1030:           lvEmailItems.Add(lvItem)
1040:       End If
1050:   Next

1060:   If lvEmailItems.Count > 0 Then
1070:       lvEmails.Items.AddRange(lvEmailItems.ToArray())
1080:       lvEmails.Tag = UserName
1090:       If emailItems.dicList.Count > 0 Then
1100:           emailItems.ToTable(UserName, ImapFolder)
1110:       End If
1120:   End If

1130:   emailItems.dicList.Clear()
1140:   emailItems = Nothing

1220:   dbemailItems.dicList.Clear()
1230:   dbemailItems = Nothing

1240:   Result = (intStartRecNum & "-" & intEndRecNum & " of " & TotalEmails)
1250:   Return Result

Err_Handler:
1270:   subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "cImapConnector.ListMessagesOfImapFolderPage")
    End Function


    ''' <summary>
    ''' Selects the folder and remembers it in ImapFolder so every reconnect re-selects it. It then
    ''' resets paging and shows page 1, which holds the highest 100 sequence numbers. The division
    ''' is floating, so 250 messages give 2.5, rounded up to 3 pages. Exactly 100 messages make 1
    ''' page, and 101 make 2. With 250 messages, page 1 fetches sequence numbers 151 to 250 and is
    ''' captioned "1-100 of 250".
    ''' </summary>
    Public Function ListMessagesOfImapFolder(ByRef BackgroundWorker1 As BackgroundWorker, ByRef e As DoWorkEventArgs, ByVal localImapFolder As String, ByRef lvEmails As Windows.Forms.ListView, ByRef tbPages As Windows.Forms.TextBox, ByRef lblFound As Windows.Forms.Label) As String
10:     On Error GoTo Err_Handler

        Dim Result As String
        Dim intPageCount As Integer = 0
        Dim intEndRecNum As Integer
        Dim intStartRecNum As Integer
        Dim intStartEmails As Integer
        Dim intEndEmails As Integer


30:     lvEmails.Items.Clear()
40:     ImapFolder = localImapFolder
        Dim intResult As Integer

60:     On Error Resume Next
70:     imap.SelectFolder(ImapFolder, False)
        ' The reconnect selects no folder by itself, so the select is repeated after it.
        intResult = Err.Number
80:     If intResult = 57 Then
90:         If ConnectToImapAccountNew() = False Then Exit Function
100:        Err.Clear()
110:        On Error GoTo Err_Handler
120:        imap.SelectFolder(ImapFolder, False)
130:    End If

140:    On Error GoTo Err_Handler
150:    intCurrentPage = 1
160:    intTotalPages = 0
170:    If imap Is Nothing Then Exit Function
180:    TotalEmails = imap.SelectedFolder.Count

190:    If TotalEmails > 0 Then
200:        lblFound.Text = (TotalEmails & " found")
210:    Else
220:        lblFound.Text = "Empty folder!"
230:    End If

240:    If TotalEmails = 0 Then
            ' An empty folder stops here with the label set. tbPages keeps its old text and the
            ' caller gets Nothing.
            Exit Function
        End If

        Dim strProgressText As String = ""
250:    intPageCount = 0
270:    Dim dblTotalPages As Decimal = CDec(TotalEmails / 100)
280:    intTotalPages = CInt(Math.Ceiling(dblTotalPages))
290:    If intTotalPages = 1 Then
300:        intPageCount = TotalEmails
310:    Else
320:        intPageCount = 100
330:    End If

360:    intStartEmails = 1
370:    intEndEmails = intPageCount

380:    intStartRecNum = intStartEmails
390:    intEndRecNum = intEndEmails

400:    intStartEmails = TotalEmails - intPageCount + 1
410:    intEndEmails = TotalEmails
420:    tbPages.Text = intStartRecNum & "-" & intEndRecNum & " of " & TotalEmails

        'Load messages
430:    Dim imapMessages As IList(Of ImapMessageInfo) = imap.ListMessages(intStartEmails, intEndEmails)
440:    If imapMessages Is Nothing Then Exit Function
450:    If imapMessages.Count = 0 Then Exit Function
460:    Dim lvEmailItems As New List(Of ListViewItem)
470:    Dim lvItem As ListViewItem = Nothing
490:    Dim intCount As Integer = 0
500:    Dim imapMsg As ImapMessageInfo = Nothing

        Dim strSubject As String
        Dim strTo As String
        Dim strFrom As String
        Dim strReceived As String
        Dim strSize As String
        Dim blnHasAttachments As Boolean

        ' Cache lookup, new-row storage and cancel handling work as in
        ' ListMessagesOfImapFolderPage.
        Dim emailItem As cEmailItem

520:    Dim emailItems As New cEmailItems()
530:    Dim dbemailItems As cEmailItems = Nothing
540:    dbemailItems = getDBRecordsForUIDs(UserName, ImapFolder, imapMessages)

550:    For i As Integer = imapMessages.Count - 1 To 0 Step -1
560:        If BackgroundWorker1.CancellationPending() Then
570:            e.Cancel = True
580:            Exit For
590:        Else
600:            intCount += 1
610:            imapMsg = imapMessages(i)
620:            strProgressText = intCount & " of " & imapMessages.Count
630:            BackgroundWorker1.ReportProgress(intCount, New ProgressDialogUpdate(strProgressText, imapMessages.Count))

640:            strSubject = ""
650:            strTo = ""
660:            strFrom = ""
670:            strReceived = ""
680:            strSize = ""
690:            blnHasAttachments = False

700:            If Not dbemailItems.dicList.ContainsKey(imapMsg.UID) Then
                    'this email is not in the sqlite db, so get the email details from the mailbox

710:                Dim msgHeaderCollection As Mime.HeaderCollection = imap.GetHeaders(imapMsg.Uid)
720:                If Not msgHeaderCollection Is Nothing Then
730:                    If msgHeaderCollection.Contains(HeaderId.Subject) Then
                            strSubject = msgHeaderCollection.Item(HeaderId.Subject).Body
                        End If
740:                    If msgHeaderCollection.Contains(HeaderId.To) Then
                            strTo = msgHeaderCollection.Item(HeaderId.To).Body.Replace("'", "").Replace("""", "")
                        End If

                        'this is for imap
                        '  and doing replace on the "From" field, is so that the file name is not screwed up when gmail sends emails to himself
750:                    If msgHeaderCollection.Contains(HeaderId.From) Then
                            strFrom = msgHeaderCollection.Item(HeaderId.From).Body.Replace("""", "")
                        End If
760:                    If msgHeaderCollection.Contains(HeaderId.Date) Then
                            strReceived = msgHeaderCollection.Item(HeaderId.Date).Body
                        End If
770:                    If msgHeaderCollection.Contains(HeaderId.ContentType) Then
                            ' Same attachment test as in ListMessagesOfImapFolderPage.
                            blnHasAttachments = msgHeaderCollection.Item(HeaderId.ContentType).Body.Contains("multipart/mixed")
                        End If


780:                    msgHeaderCollection.Clear()
790:                    msgHeaderCollection = Nothing
800:                Else
810:                    strSubject = imapMsg.Uid
820:                    strFrom = ""
830:                    strTo = ""
840:                    strReceived = ""
850:                    blnHasAttachments = False
860:                End If

870:                strSize = GetSizeReadable(imapMsg.Size)

880:                emailItem = New cEmailItem()

890:                With emailItem
900:                    .Uid = imapMsg.Uid
910:                    .EmailSubject = strSubject
920:                    .EmailFrom = strFrom
930:                    .EmailTo = strTo
940:                    .EmailReceived = strReceived
950:                    .EmailSize = strSize
960:                    .EmailHasAttachments = blnHasAttachments
970:                End With

980:                emailItems.dicList.Add(imapMsg.UID, emailItem)
990:            Else
                    'the email is in the sqlite db, so get the email details from the db
1000:               emailItem = dbemailItems.dicList(imapMsg.UID)
1010:               strSubject = emailItem.EmailSubject
1020:               strTo = emailItem.EmailTo
1030:               strFrom = emailItem.EmailFrom
1040:               strReceived = emailItem.EmailReceived
1050:               strSize = emailItem.EmailSize
1060:               blnHasAttachments = emailItem.EmailHasAttachments
1070:           End If


1080:           lvItem = New ListViewItem(New String() {strSubject, strFrom, strTo, strReceived, strSize})
1090:           lvItem.Name = imapMsg.Uid
1100:           lvItem.Tag = ImapFolder
1110:           If blnHasAttachments = False Then
1120:               lvItem.ImageKey = "mail"
1130:           Else
1140:               lvItem.ImageKey = "mail_attach"
1150:           End If
1160:           lvItem.Checked = True
1170:           lvEmailItems.Add(lvItem)

1180:           imapMsg = Nothing
1190:       End If
1200:   Next

1210:   If lvEmailItems.Count > 0 Then
1220:       lvEmails.Items.AddRange(lvEmailItems.ToArray())
1230:       lvEmails.Tag = UserName
1240:       If emailItems.dicList.Count > 0 Then
1250:           emailItems.ToTable(UserName, ImapFolder)
1260:       End If
1270:   End If

1280:   lvEmailItems.Clear()
1290:   lvEmailItems = Nothing
1300:   emailItems.dicList.Clear()
1310:   emailItems = Nothing
1320:   dbemailItems.dicList.Clear()
1330:   dbemailItems = Nothing


1340:   Result = (intStartRecNum & "-" & intEndRecNum & " of " & TotalEmails)
1350:   Return Result

Err_Handler:
1370:   subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "cImapConnector.ListMessagesOfImapFolder")
    End Function
    ''' <summary>
    ''' Builds an IMAP SEARCH criteria string from enFilterData. IMAP combines keys written side by
    ''' side with AND, so keyword, sender, recipient and date must all match. fIn 0 searches the
    ''' subject, 1 the body, and any other value either of them through the OR prefix. Dates are
    ''' formatted with the invariant culture so the month stays the English abbreviation IMAP
    ''' expects, whatever the user's locale. SINCE includes the start date and BEFORE excludes the
    ''' end date. With no filter set, the result is an empty string.
    ''' </summary>
    Public Function getSearchQuery() As String
10:     On Error GoTo Err_Handler

20:     Dim strWhere As String = ""
30:     Dim strWhereDate As String = ""

40:     With enFilterData
50:         If .fKeyword <> "" Then
60:             If .fIn = 0 Then
70:                 strWhere = "SUBJECT """ & EscapeImapSearchValue(.fKeyword) & """"
80:             ElseIf .fIn = 1 Then
90:                 strWhere = "BODY """ & EscapeImapSearchValue(.fKeyword) & """"
100:            Else
110:                strWhere = "OR SUBJECT """ & EscapeImapSearchValue(.fKeyword) & """ BODY """ & EscapeImapSearchValue(.fKeyword) & """"
120:            End If
130:        End If

140:        If .fFrom <> "" Then
150:            If strWhere <> "" Then
160:                strWhere = strWhere & " FROM """ & EscapeImapSearchValue(.fFrom) & """"
170:            Else
180:                strWhere = "FROM """ & EscapeImapSearchValue(.fFrom) & """"
190:            End If
200:        End If

210:        If .fTo <> "" Then
220:            If strWhere <> "" Then
230:                strWhere = strWhere & " TO """ & EscapeImapSearchValue(.fTo) & """"
240:            Else
250:                strWhere = "TO """ & EscapeImapSearchValue(.fTo) & """"
260:            End If
270:        End If

280:        If Not .fTimeValue = "None" And Not .fTimeValue = "" Then
290:            If .fTimeValue = "On" Then
300:                strWhereDate = String.Format(CultureInfo.InvariantCulture, "ON {0:d-MMM-yyyy}", enFilterData.dteStartDate)
310:            Else
320:                strWhereDate = String.Format(CultureInfo.InvariantCulture, "(SINCE {0:d-MMM-yyyy} BEFORE {1:d-MMM-yyyy})", enFilterData.dteStartDate, enFilterData.dteEndDate)
330:            End If
340:        End If

350:        If strWhereDate <> "" Then
360:            If strWhere <> "" Then
370:                strWhere = strWhere & " " & strWhereDate
380:            Else
390:                strWhere = strWhereDate
400:            End If
410:        End If

420:    End With

430:    Return strWhere

Err_Handler:
450:    subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "cImapConnector.getSearchQuery")
    End Function

    ''' <summary>
    ''' Makes a value fit inside a double-quoted IMAP search string. CR and LF are dropped because a
    ''' line break would end the command. Backslashes are doubled before quotes are escaped. In the
    ''' other order, the backslash added before each quote would be doubled as well. Example: a"b\c
    ''' becomes a\"b\\c. Nothing gives an empty string.
    ''' </summary>
    Private Function EscapeImapSearchValue(ByVal strValue As String) As String
        If strValue Is Nothing Then Return ""
        Return strValue.Replace(vbCr, "").Replace(vbLf, "").Replace("\", "\\").Replace("""", "\""")
    End Function

    ''' <summary>
    ''' Searches the selected folder with the same criteria as the page view and returns the
    ''' matching UIDs.
    ''' </summary>
    Public Function GetEmailsAfterSearchFilter() As IList(Of String)
10:     On Error GoTo Err_Handler
20:     On Error Resume Next

30:     Dim filteredMessageUids As IList(Of String) = Nothing

50:     Dim strQuery As String = getSearchQuery()
80:     filteredMessageUids = imap.SearchMessageUids(strQuery)

100:    Return filteredMessageUids

Err_Handler:
120:    subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "c365Connector.GetEmailsAfterSearchFilter")
    End Function
    ''' <summary>
    ''' Runs the filter search in the folder and keeps the matching UIDs in messageUids for the
    ''' later pages. It then shows page 1 from the end of that list. Example: 250 matches fill page
    ''' 1 from indices 249 down to 150. Only UIDs are known here, so rows not already cached get an
    ''' empty size.
    ''' </summary>
    Public Function SearchMessagesOfImapFolder(ByRef BackgroundWorker1 As BackgroundWorker, ByRef e As DoWorkEventArgs, ByVal localImapFolder As String, ByRef lvEmails As Windows.Forms.ListView, ByRef tbPages As Windows.Forms.TextBox, ByRef lblFound As Windows.Forms.Label) As String
10:     On Error GoTo Err_Handler

        Dim Result As String
        Dim intPageCount As Integer = 0
        Dim intEndRecNum As Integer
        Dim intStartRecNum As Integer
        Dim intStartEmails As Integer
        Dim intEndEmails As Integer

20:     lvEmails.Items.Clear()

30:     ImapFolder = localImapFolder
        Dim intResult As Integer


50:     On Error Resume Next
60:     imap.SelectFolder(ImapFolder, False)
        ' Same reconnect and re-select after error 57 as in ListMessagesOfImapFolder.
        intResult = Err.Number
70:     If intResult = 57 Then
80:         If ConnectToImapAccountNew() = False Then Exit Function
90:         Err.Clear()
100:        On Error GoTo Err_Handler
110:        imap.SelectFolder(ImapFolder, False)
120:    End If

        'do filtering
130:    Dim strQuery As String = getSearchQuery()
140:    messageUids = Nothing
150:    messageUids = imap.SearchMessageUids(strQuery)

160:    intCurrentPage = 1
170:    intTotalPages = 0
180:    TotalEmails = messageUids.Count

190:    If TotalEmails > 0 Then
200:        lblFound.Text = (TotalEmails & " found")
210:    Else
220:        lblFound.Text = "No match found!"
230:    End If

240:    If TotalEmails = 0 Then
            ' With no matches the list stays cleared, the label says so and Nothing is returned.
            Exit Function
        End If

250:    Dim strProgressText As String = ""
260:    intPageCount = 0
280:    Dim dblTotalPages As Decimal = CDec(TotalEmails / 100)
290:    intTotalPages = CInt(Math.Ceiling(dblTotalPages))
300:    If intTotalPages = 1 Then
310:        intPageCount = TotalEmails
320:    Else
330:        intPageCount = 100
340:    End If
370:    intStartEmails = 1
380:    intEndEmails = intPageCount

390:    intStartRecNum = intStartEmails
400:    intEndRecNum = intEndEmails

410:    intStartEmails = TotalEmails - intPageCount + 1
420:    intEndEmails = TotalEmails
430:    tbPages.Text = intStartRecNum & "-" & intEndRecNum & " of " & TotalEmails

440:    Dim intCount As Integer = 0
450:    Dim lvEmailItems As New List(Of ListViewItem)
460:    Dim lvItem As ListViewItem = Nothing
        Dim strMsgUID As String = ""
        Dim strSubject As String
        Dim strTo As String
        Dim strFrom As String
        Dim strReceived As String
        Dim strSize As String
        Dim blnHasAttachments As Boolean

        ' The page's UIDs are gathered first so the cache is queried once for the whole page. New
        ' rows are cached the same way as in the listing methods.
        Dim emailItem As cEmailItem

490:    Dim emailItems As New cEmailItems()
500:    Dim dbemailItems As cEmailItems = Nothing


510:    Dim lstFilteredUids As New List(Of String)
520:    For i As Integer = intEndEmails - 1 To intStartEmails - 1 Step -1
530:        lstFilteredUids.Add(messageUids(i))
540:    Next
550:    dbemailItems = getDBRecordsForUIDs(UserName, ImapFolder, lstFilteredUids)

560:    For i As Integer = intEndEmails - 1 To intStartEmails - 1 Step -1
570:        If BackgroundWorker1.CancellationPending() Then
580:            e.Cancel = True
590:            Exit For
600:        Else
610:            intCount += 1
620:            strMsgUID = messageUids(i)
630:            strProgressText = intCount & " of " & intPageCount
640:            BackgroundWorker1.ReportProgress(intCount, New ProgressDialogUpdate(strProgressText, intPageCount))

650:            Dim msgHeaderCollection As Mime.HeaderCollection = imap.GetHeaders(strMsgUID)
660:            strSubject = ""
670:            strTo = ""
680:            strFrom = ""
690:            strReceived = ""
700:            strSize = ""
710:            blnHasAttachments = False


720:            If Not dbemailItems.dicList.ContainsKey(strMsgUID) Then
                    'this email is not in the sqlite db, so get the email details from the mailbox
730:                If Not msgHeaderCollection Is Nothing Then
740:                    If msgHeaderCollection.Contains(HeaderId.Subject) Then
                            strSubject = msgHeaderCollection.Item(HeaderId.Subject).Body
                        End If
750:                    If msgHeaderCollection.Contains(HeaderId.To) Then
                            strTo = msgHeaderCollection.Item(HeaderId.To).Body.Replace("'", "").Replace("""", "")
                        End If

                        'this is for imap
                        '  and doing replace on the "From" field, is so that the file name is not screwed up when gmail sends emails to himself
760:                    If msgHeaderCollection.Contains(HeaderId.From) Then
                            strFrom = msgHeaderCollection.Item(HeaderId.From).Body.Replace("""", "")
                        End If
770:                    If msgHeaderCollection.Contains(HeaderId.Date) Then
                            strReceived = msgHeaderCollection.Item(HeaderId.Date).Body
                        End If
780:                    If msgHeaderCollection.Contains(HeaderId.ContentType) Then
                            ' Same attachment test as in ListMessagesOfImapFolderPage.
                            blnHasAttachments = msgHeaderCollection.Item(HeaderId.ContentType).Body.Contains("multipart/mixed")
                        End If


790:                    msgHeaderCollection.Clear()
800:                    msgHeaderCollection = Nothing
810:                Else
820:                    strSubject = strMsgUID

830:                    strFrom = ""
840:                    strTo = ""
850:                    strReceived = ""
860:                    strSize = ""
870:                    blnHasAttachments = False
880:                End If


890:                emailItem = New cEmailItem()

900:                With emailItem
910:                    .Uid = strMsgUID
920:                    .EmailSubject = strSubject
930:                    .EmailFrom = strFrom
940:                    .EmailTo = strTo
950:                    .EmailReceived = strReceived
960:                    .EmailSize = strSize
970:                    .EmailHasAttachments = blnHasAttachments
980:                End With

990:                emailItems.dicList.Add(strMsgUID, emailItem)
1000:           Else
                    'the email is in the sqlite db, so get the email details from the db
1010:               emailItem = dbemailItems.dicList(strMsgUID)
1020:               strSubject = emailItem.EmailSubject
1030:               strTo = emailItem.EmailTo
1040:               strFrom = emailItem.EmailFrom
1050:               strReceived = emailItem.EmailReceived
1060:               strSize = emailItem.EmailSize
1070:               blnHasAttachments = emailItem.EmailHasAttachments
1080:           End If
1090:           lvItem = New ListViewItem(New String() {strSubject, strFrom, strTo, strReceived, strSize})
1100:           lvItem.Name = strMsgUID
1110:           lvItem.Tag = ImapFolder
1120:           If blnHasAttachments = False Then
1130:               lvItem.ImageKey = "mail"
1140:           Else
1150:               lvItem.ImageKey = "mail_attach"
1160:           End If
1170:           lvItem.Checked = True
1180:           lvEmailItems.Add(lvItem)

1190:       End If
1200:   Next

1210:   If lvEmailItems.Count > 0 Then
1220:       lvEmails.Items.AddRange(lvEmailItems.ToArray())
1230:       lvEmails.Tag = UserName
1240:       If emailItems.dicList.Count > 0 Then
1250:           emailItems.ToTable(UserName, ImapFolder)
1260:       End If
1270:   End If

1280:   lvEmailItems.Clear()
1290:   lvEmailItems = Nothing
1300:   emailItems.dicList.Clear()
1310:   emailItems = Nothing
1320:   dbemailItems.dicList.Clear()
1330:   dbemailItems = Nothing

1340:   Result = (intStartRecNum & "-" & intEndRecNum & " of " & TotalEmails)
1350:   Return Result

Err_Handler:
1370:   subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "cImapConnector.SearchMessagesOfImapFolder")
    End Function
    ''' <summary>
    ''' Shows one later page of the last search from the UIDs left in messageUids, without searching
    ''' again. Pages count back from the end of that list, so page 1 is its last 100 entries.
    ''' Example with 250 results: page 2 reads indices 149 down to 50, reports progress as "101 of
    ''' 200" and so on, and returns "101-200 of 250". Page 3 reads indices 49 down to 0 and returns
    ''' "201-250 of 250".
    ''' </summary>
    Public Function SearchMessagesOfImapFolderPage(ByRef BackgroundWorker2 As BackgroundWorker, ByRef e As DoWorkEventArgs, ByVal intPage As Integer, ByRef lvEmails As Windows.Forms.ListView) As String
10:     On Error GoTo Err_Handler

        Dim Result As String
        Dim intPageCount As Integer = 0
        Dim intEndRecNum As Integer
        Dim intStartRecNum As Integer
        Dim intStartEmails As Integer
        Dim intEndEmails As Integer


30:     lvEmails.Items.Clear()

50:     If intTotalPages = 1 Then
60:         intPageCount = TotalEmails
70:     ElseIf intPage = intTotalPages Then
80:         intPageCount = TotalEmails - (100 * (intPage - 1))
90:     Else
100:        intPageCount = 100
110:    End If

150:    Dim intStart As Integer = (intPage - 1) * 100
160:    Dim intEnd As Integer = intStart + intPageCount
170:    intStartRecNum = ((intPage - 1) * 100) + 1
180:    intEndRecNum = intStartRecNum + intPageCount - 1

190:    intStartEmails = TotalEmails - intStart
200:    intEndEmails = TotalEmails - intEnd + 1


210:    Dim lvEmailItems As New List(Of ListViewItem)
220:    Dim lvItem As ListViewItem = Nothing
240:    Dim intCount As Integer = 0
        Dim strMsgUID As String
250:    Dim strProgressText As String = ""
260:    Dim lstFilteredUids As New List(Of String)

270:    For i As Integer = intStartEmails - 1 To intEndEmails - 1 Step -1
280:        lstFilteredUids.Add(messageUids(i))
290:    Next

310:    Dim emailItems As New cEmailItems()
320:    Dim dbemailItems As cEmailItems = Nothing
330:    dbemailItems = getDBRecordsForUIDs(UserName, ImapFolder, lstFilteredUids)

        Dim strSubject As String
        Dim strTo As String
        Dim strFrom As String
        Dim strReceived As String
        Dim strSize As String
        Dim blnHasAttachments As Boolean

        ' Cache lookup, new-row storage and cancel handling work as in the listing methods. Rows
        ' not in the cache get an empty size, since only UIDs are known.
        Dim emailItem As cEmailItem

340:    For i As Integer = intStartEmails - 1 To intEndEmails - 1 Step -1
350:        If BackgroundWorker2.CancellationPending() Then
360:            e.Cancel = True
370:            Exit For
380:        Else
390:            intCount += 1
400:            strMsgUID = messageUids(i)
410:            strProgressText = (intStart + intCount) & " of " & intEnd
420:            BackgroundWorker2.ReportProgress(intCount, New ProgressDialogUpdate(strProgressText, intPageCount))

440:            strSubject = ""
450:            strTo = ""
460:            strFrom = ""
470:            strReceived = ""
480:            strSize = ""
490:            blnHasAttachments = False

500:            If Not dbemailItems.dicList.ContainsKey(strMsgUID) Then
                    'this email is not in the sqlite db, so get the email details from the mailbox
510:                Dim msgHeaderCollection As Mime.HeaderCollection = imap.GetHeaders(strMsgUID)
520:                If Not msgHeaderCollection Is Nothing Then


530:                    If msgHeaderCollection.Contains(HeaderId.Subject) Then
                            strSubject = msgHeaderCollection.Item(HeaderId.Subject).Body
                        End If
540:                    If msgHeaderCollection.Contains(HeaderId.To) Then
                            strTo = msgHeaderCollection.Item(HeaderId.To).Body.Replace("'", "").Replace("""", "")
                        End If

                        'this is for imap
                        '  and doing replace on the "From" field, is so that the file name is not screwed up when gmail sends emails to himself
550:                    If msgHeaderCollection.Contains(HeaderId.From) Then
                            strFrom = msgHeaderCollection.Item(HeaderId.From).Body.Replace("""", "")
                        End If
560:                    If msgHeaderCollection.Contains(HeaderId.Date) Then
                            strReceived = msgHeaderCollection.Item(HeaderId.Date).Body
                        End If
570:                    If msgHeaderCollection.Contains(HeaderId.ContentType) Then
                            ' Same attachment test as in ListMessagesOfImapFolderPage.
                            blnHasAttachments = msgHeaderCollection.Item(HeaderId.ContentType).Body.Contains("multipart/mixed")
                        End If


580:                    msgHeaderCollection.Clear()
590:                    msgHeaderCollection = Nothing
600:                Else
610:                    strSubject = strMsgUID
620:                    strFrom = ""
630:                    strTo = ""
640:                    strReceived = ""
650:                    blnHasAttachments = False
660:                End If

670:                strSize = ""
680:                emailItem = New cEmailItem()

690:                With emailItem
700:                    .Uid = strMsgUID
710:                    .EmailSubject = strSubject
720:                    .EmailFrom = strFrom
730:                    .EmailTo = strTo
740:                    .EmailReceived = strReceived
750:                    .EmailSize = strSize
760:                    .EmailHasAttachments = blnHasAttachments
770:                End With
780:                emailItems.dicList.Add(strMsgUID, emailItem)
790:            Else
                    'the email is in the sqlite db, so get the email details from the db
800:                emailItem = dbemailItems.dicList(strMsgUID)
810:                strSubject = emailItem.EmailSubject
820:                strTo = emailItem.EmailTo
830:                strFrom = emailItem.EmailFrom
840:                strReceived = emailItem.EmailReceived
850:                strSize = emailItem.EmailSize
860:                blnHasAttachments = emailItem.EmailHasAttachments
870:            End If

880:            lvItem = New ListViewItem(New String() {strSubject, strFrom, strTo, strReceived, strSize})
890:            lvItem.Name = strMsgUID
900:            If blnHasAttachments = False Then
910:                lvItem.ImageKey = "mail"
920:            Else
930:                lvItem.ImageKey = "mail_attach"
940:            End If
950:            lvItem.Checked = True
960:            lvEmailItems.Add(lvItem)

970:        End If
980:    Next

990:    If lvEmailItems.Count > 0 Then
1000:       lvEmails.Items.AddRange(lvEmailItems.ToArray())
1010:       lvEmails.Tag = UserName
1020:       If emailItems.dicList.Count > 0 Then
1030:           emailItems.ToTable(UserName, ImapFolder)
1040:       End If
1050:   End If

1060:   lvEmailItems.Clear()
1070:   lvEmailItems = Nothing

1080:   emailItems.dicList.Clear()
1090:   emailItems = Nothing

1100:   dbemailItems.dicList.Clear()
1110:   dbemailItems = Nothing

1120:   Result = (intStartRecNum & "-" & intEndRecNum & " of " & TotalEmails)
1130:   Return Result

Err_Handler:
1150:   subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "cImapConnector.SearchMessagesOfImapFolderPage")
    End Function


    Public Function IsConnected() As Boolean
        Return imap.IsConnected
    End Function

    ''' <summary>
    ''' Fetches by UID from the selected folder, which a reconnect re-selects from ImapFolder before
    ''' the single retry. If reconnecting fails, Nothing is returned.
    ''' </summary>
    Public Function GetImapMailMessage(ByVal Uid As String) As MailMessage
10:     On Error GoTo Err_Handler

30:     Dim imapMessage As MailMessage = Nothing
        Dim intResult As Integer

40:     On Error Resume Next
50:     imapMessage = imap.GetMessage(Uid, True) 'fill message stream
        intResult = Err.Number

60:     If intResult = 57 Then
70:         Err.Clear()
80:         On Error GoTo Err_Handler
90:         If ConnectToImapAccountNew() = False Then Return Nothing
100:        If ImapFolder <> "" Then
110:            imap.SelectFolder(ImapFolder, False)
120:        End If
130:        imapMessage = imap.GetMessage(Uid, True) 'fill message stream
140:    End If

150:    Return imapMessage

Err_Handler:
170:    subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "cImapConnector.GetImapMailMessage" & vbCrLf & imap.IsConnected & vbCrLf & imap.IsAuthenticated)
    End Function

    ''' <summary>
    ''' Fetches by sequence number in the selected folder, not by UID. Sequence numbers shift when
    ''' messages are removed from the folder.
    ''' </summary>
    Public Function GetImapMailMessage(ByVal intNumber As Integer) As MailMessage
10:     On Error GoTo Err_Handler

30:     Dim imapMessage As MailMessage = Nothing
        Dim intResult As Integer

40:     On Error Resume Next
50:     imapMessage = imap.GetMessage(intNumber) 'fill message stream
        intResult = Err.Number
60:     If intResult = 57 Then
70:         Err.Clear()
80:         On Error GoTo Err_Handler
90:         If ConnectToImapAccountNew() = False Then Return Nothing
100:        If ImapFolder <> "" Then
110:            imap.SelectFolder(ImapFolder, False)
120:        End If
130:        imapMessage = imap.GetMessage(intNumber) 'fill message stream
140:    End If

150:    Return imapMessage

Err_Handler:
170:    subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "cImapConnector.GetImapMailMessageInt")
    End Function

    ''' <summary>
    ''' Selects localImapFolder and remembers it before fetching by UID. Only the fetch is covered
    ''' by the error-57 retry. A dropped connection during this select goes straight to the handler.
    ''' </summary>
    Public Function GetImapMailMessage(ByVal localImapFolder As String, ByVal Uid As String) As MailMessage
10:     On Error GoTo Err_Handler

30:     ImapFolder = localImapFolder
40:     imap.SelectFolder(ImapFolder, False)


50:     Dim imapMessage As MailMessage = Nothing
        Dim intResult As Integer

60:     On Error Resume Next
70:     imapMessage = imap.GetMessage(Uid) 'fill message stream
        intResult = Err.Number
80:     If intResult = 57 Then
90:         Err.Clear()
100:        On Error GoTo Err_Handler
110:        If ConnectToImapAccountNew() = False Then Return Nothing
120:        If ImapFolder <> "" Then
130:            imap.SelectFolder(ImapFolder, False)
140:        End If
150:        imapMessage = imap.GetMessage(Uid) 'fill message stream
160:    End If


170:    Return imapMessage

Err_Handler:
190:    subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "cImapConnector.GetImapMailMessage2")
    End Function
    ''' <summary>
    ''' Selects the folder, remembers it for reconnects and returns its message count. If the
    ''' handler is reached, the function value is still 0.
    ''' </summary>
    Public Function ConnectImapFolder(ByVal localImapFolder As String) As Integer
10:     On Error GoTo Err_Handler

20:     ImapFolder = localImapFolder
50:     imap.SelectFolder(ImapFolder, False)


60:     ConnectImapFolder = imap.SelectedFolder.Count

70:     Exit Function
Err_Handler:
90:     subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "cImapConnector.ConnectImapFolder")
    End Function
End Class
