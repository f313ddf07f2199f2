' Uses the GemBox.Email IMAP client to fill a TreeView with an account's folders and a ListView
' with one checked row per message, fetch one message by UID and save a message to a file. Each
' server routine builds its own ImapClient, connects, authenticates and disposes it. No connection
' is shared, so every call needs the server, user name and password again. Each ListView row is
' keyed by the message UID, which is the same string PreviewImapEmail takes. The other functions
' turn a loaded message's sender and recipient lists into display text.
Imports System.IO
Imports Microsoft.Win32
Imports GemBox.Email
Imports System.ComponentModel
Imports GemBox.Email.Imap
Imports GemBox.Email.Smtp
Imports GemBox.Email.Mime
Imports GemBox.Email.Pop3

Public Module mGemBoxEmail


    ''' <summary>
    ''' A Nothing message is skipped silently. A save failure goes to the global handler with the
    ''' output path added to the error text.
    ''' </summary>
    Public Sub SaveToMsgFromMessage(Message As GemBox.Email.MailMessage, PdfFile As String)
        '===============================================================================
        'SaveToMsgFromMessage
        'Purpose: Save the message to the given output file
        '===============================================================================
10:     On Error GoTo L0

20:     If Not Message Is Nothing Then
30:         Message.Save(PdfFile)

40:     End If

50:     Exit Sub

L0:
60:     subGlobalErrorHandler(Err.Description & vbNewLine & vbNewLine & "output file = " & PdfFile, Err.Number, Erl, "mMain.SaveToMsgFromMessage")
    End Sub

    ''' <summary>
    ''' The account node is added and checked before ListFolders runs, so a failure there leaves an
    ''' account node with no children. Existing nodes are not cleared, so a second call adds another
    ''' node for the same user name. Each folder from ListFolders becomes a direct child, keyed and
    ''' labelled by its name.
    ''' </summary>
    Public Sub connectToImapAccount(ImapServer As String, UserName As String, Password As String, tvFolders As TreeView)
        '=============================
10:     On Error GoTo L0

20:     Using imap As New ImapClient(ImapServer)

            'Connect and login to IMAP server.
30:         imap.ConnectTimeout = TimeSpan.FromSeconds(20)
40:         imap.Connect()
50:         imap.Authenticate(UserName, Password)

            'List information about the user's folders.
60:         Dim nodeMessage As TreeNode = Nothing
70:         Dim nodeFolder As TreeNode = Nothing
80:         nodeFolder = tvFolders.Nodes.Add(UserName, UserName, "account")
90:         nodeFolder.Checked = True
100:        Dim folders As IList(Of ImapFolderInfo) = imap.ListFolders()
110:        For Each folder As ImapFolderInfo In folders
120:            nodeMessage = nodeFolder.Nodes.Add(folder.Name, folder.Name, "folder")
130:        Next folder
150:    End Using
160:    Exit Sub

L0:
170:    subGlobalErrorHandler(Err.Description, Err.Number, Erl, "mGemBoxEmail.connectToImapAccount")
    End Sub

    ''' <summary>
    ''' Each message costs one GetHeaders call after ListMessages. Subject, To, From, Date and Cc
    ''' are matched by exact case, and a repeated header keeps its last value. The attachment flag
    ''' turns True on a Content-Type containing multipart/mixed or a Content-Disposition containing
    ''' attachment. Header names are compared ignoring case, but bodies are not. After the subject
    ''' text, the columns are the flag as True or False text, From, To, Date and readable size. Rows
    ''' are appended without clearing the list first.
    ''' </summary>
    Public Sub ListMessagesOfImapFolder(ImapServer As String, UserName As String, Password As String, ImapFolder As String, lvEmails As ListView)
10:     On Error GoTo L0

20:     Using imap As New ImapClient(ImapServer)

            'Connect and login to IMAP server.
30:         imap.ConnectTimeout = TimeSpan.FromSeconds(4)
40:         imap.Connect()
50:         imap.Authenticate(UserName, Password)

60:         imap.SelectFolder(ImapFolder, False)

            'List message information.
70:         Dim messages As IList(Of ImapMessageInfo) = imap.ListMessages()
80:         Dim lvItem As ListViewItem = Nothing
90:         For Each message As ImapMessageInfo In messages


                'List message headers.
100:            Dim headers As HeaderCollection = imap.GetHeaders(message.Uid)

110:            Dim strSubject As String = ""
120:            Dim strTo As String = ""
130:            Dim strFrom As String = ""
140:            Dim strDate As String = ""
150:            Dim strCC As String = ""
160:            Dim hasAtt As Boolean = False

170:            For Each hdr As Header In headers
180:                If hdr.Name = "Subject" Then
190:                    strSubject = hdr.Body
200:                ElseIf hdr.Name = "To" Then
210:                    strTo = hdr.Body
220:                ElseIf hdr.Name = "From" Then
230:                    strFrom = hdr.Body
240:                ElseIf hdr.Name = "Date" Then
250:                    strDate = hdr.Body
260:                ElseIf hdr.Name = "Cc" Then
270:                    strCC = hdr.Body
280:                ElseIf hdr.Name.Equals("Content-Type", StringComparison.OrdinalIgnoreCase) And hdr.Body.Contains("multipart/mixed") Then
290:                    hasAtt = True
300:                ElseIf hdr.Name.Equals("Content-Disposition", StringComparison.OrdinalIgnoreCase) And hdr.Body.Contains("attachment") Then
310:                    hasAtt = True
320:                End If
330:            Next hdr

340:            lvItem = lvEmails.Items.Add(message.Uid, strSubject, "mail")
350:            lvItem.Checked = True
360:            lvItem.SubItems.Add(hasAtt)
370:            lvItem.SubItems.Add(strFrom)
380:            lvItem.SubItems.Add(strTo)
390:            lvItem.SubItems.Add(strDate)
400:            lvItem.SubItems.Add(GetSizeReadable(message.Size))

420:        Next message
430:    End Using

440:    Exit Sub

' Any failure ends the whole listing here, whether it comes from connecting, logging in, selecting
' the folder or fetching one message's headers. Rows already added stay in the list.
L0:
450:    subGlobalErrorHandler(Err.Description, Err.Number, Erl, "mGemBoxEmail.ListMessagesOfImapFolder")
    End Sub

    Public Function PreviewImapEmail(ImapServer As String, UserName As String, Password As String, ImapFolder As String, Uid As String) As GemBox.Email.MailMessage
        '===================================================================================================================
10:     On Error GoTo L0

20:     Using imap As New Imap.ImapClient(ImapServer)

30:         imap.ConnectTimeout = TimeSpan.FromSeconds(10)
40:         imap.Connect()
50:         imap.Authenticate(UserName, Password)

60:
70:         imap.SelectFolder(ImapFolder, False)

80:         Dim objMsg As MailMessage = Nothing

90:         objMsg = imap.GetMessage(Uid)

100:        Return objMsg
        End Using

' On any failure the handler logs it and the function returns Nothing, so callers need a Nothing
' check before using the preview.
L0:
130:    subGlobalErrorHandler(Err.Description, Err.Number, Erl, "mGemBoxEmail.PreviewImapEmail")
        Exit Function
    End Function

    ''' <summary>
    ''' Only the first From address is used. Three fixed placeholder addresses in angle brackets are
    ''' stripped, which leaves just the display name. With blnHtml, '&lt;' becomes ' &amp;lt;' with
    ''' a leading space and '&gt;' becomes '&amp;gt;', so 'Name &lt;box&gt;' turns into 'Name
    ''' &amp;lt;box&amp;gt;'.
    ''' </summary>
    Public Function GetFromOfMessage(message As MailMessage, Optional blnHtml As Boolean = False) As String
        '===============================================================================
        'GetFromOfMessage
        'Purpose: Get Email From from message

        'Inputs: message = new message
        'Outputs: msgFrom string
        '===============================================================================
10:     On Error GoTo L0

20:     Dim msgFrom As String = ""

30:     If message.From Is Nothing Then Exit Function
40:     If message.From.Count = 0 Then Exit Function

50:     If message.From.Count > 0 Then
60:         msgFrom = CStr(message.From.Item(0).ToString)

70:         msgFrom = msgFrom.Replace("<nobody@nowhere.invalid>", "")
80:         msgFrom = msgFrom.Replace("<nobody1@nowhere.invalid>", "")
90:         msgFrom = msgFrom.Replace("<nobody2@nowhere.invalid>", "")

100:        If blnHtml Then
110:            msgFrom = msgFrom.Replace("<", " &lt;").Replace(">", "&gt;")
120:        End If
130:    End If

140:    Return msgFrom

' Errors are cleared here without reaching the global handler. In this case, and when the From
' list is Nothing or empty, the function returns Nothing rather than an empty string.
L0:
        Err.Clear()
        Exit Function
    End Function

    ''' <summary>
    ''' Declared without a return type, so callers receive Object.
    ''' </summary>
    Private Function GetDateSent(myDate As Date)
        '===============================================================================
        'GetDateSent
        'Purpose: Get Date Sent as local time text

        'Inputs: myDate = date sent
        'Outputs: mDate as string
        '===============================================================================
        Dim mDate As String

        ' ToLocalTime leaves Local values unchanged and treats Unspecified ones as UTC. The format
        ' gives the full weekday, the day without a leading zero, the short month, a four-digit
        ' year and 12-hour time with AM/PM, all in the current culture.
        mDate = myDate.ToLocalTime().ToString("dddd, d MMM yyyy hh:mm tt")
        Return mDate
    End Function

    ''' <summary>
    ''' Recipients are joined with '; ', the first without a prefix, so two addresses give 'A; B'
    ''' and an empty list gives an empty string. A failure is logged through the handler and Nothing
    ''' is returned.
    ''' </summary>
    Public Function GetCCOfMessage(message As MailMessage) As String
        '===============================================================================
        'GetCCOfMessage
        'Purpose: Get Email CC from message

        'Inputs: message = new message
        'Outputs: mReturn = cc string
        '===============================================================================
10:     On Error GoTo L0

20:     Dim mReturn As String = ""

30:     If message.Cc.Count > 0 Then
40:         For Each recipient As MailAddress In message.Cc
50:             If mReturn = "" Then
60:                 mReturn = recipient.ToString
70:             Else
80:                 mReturn = mReturn & "; " & recipient.ToString
90:             End If
100:        Next
110:    End If

150:    Return mReturn

L0:
170:    subGlobalErrorHandler(Err.Description, Err.Number, Erl, "mBox.GetCCOfMessage")
    End Function

    ''' <summary>
    ''' Joins the same way as GetCCOfMessage, but each address text first loses every
    ''' double-quote-apostrophe pair and then any remaining double quotes, so '"Name" &lt;box&gt;'
    ''' becomes 'Name &lt;box&gt;'.
    ''' </summary>
    Public Function GetCCOfMessagePlain(message As MailMessage) As String
        '===============================================================================
        'GetCCOfMessagePlain
        'Purpose: Get Email CC from message without quotes

        'Inputs: message = new message
        'Outputs: mReturn = cc string
        '===============================================================================
10:     On Error GoTo L0

20:     Dim mReturn As String = ""

30:     If message.Cc.Count > 0 Then
40:         For Each recipient As MailAddress In message.Cc
50:             If mReturn = "" Then
60:                 mReturn = recipient.ToString.Replace("""'", "").Replace("""", "")
70:             Else
80:                 mReturn = mReturn & "; " & recipient.ToString.Replace("""'", "").Replace("""", "")
90:             End If
100:        Next
110:    End If

150:    Return mReturn

L0:
170:    subGlobalErrorHandler(Err.Description, Err.Number, Erl, "mBox.GetCCOfMessagePlain")
    End Function

    ''' <summary>
    ''' Joins Bcc entries with '; ' like the Cc helper; no entries give an empty string.
    ''' </summary>
    Public Function GetBCCOfMessage(message As MailMessage) As String
        '===============================================================================
        'GetBCCOfMessage
        'Purpose: Get Email BCC from message

        'Inputs: message = new message
        'Outputs: mReturn = bcc string
        '===============================================================================
10:     On Error GoTo L0

20:     Dim mReturn As String = ""

30:     If message.Bcc.Count > 0 Then
40:         For Each recipient As MailAddress In message.Bcc
50:             If mReturn = "" Then
60:                 mReturn = recipient.ToString
70:             Else
80:                 mReturn = mReturn & "; " & recipient.ToString
90:             End If
100:        Next
110:    End If

150:    Return mReturn

L0:
170:    subGlobalErrorHandler(Err.Description, Err.Number, Erl, "mBox.GetBCCOfMessage")
    End Function


    ''' <summary>
    ''' Joins To recipients with '; ' in list order. It returns an empty string when there are none,
    ''' and Nothing after a logged failure.
    ''' </summary>
    Public Function GetToOfMessage(message As MailMessage) As String
        '===============================================================================
        'GetToOfMessage
        'Purpose: Get Email To from message

        'Inputs: message = new message
        'Outputs: mReturn = to string
        '===============================================================================
10:     On Error GoTo L0

20:     Dim mReturn As String = ""

30:     If message.To.Count > 0 Then
40:         For Each recipient As MailAddress In message.To
50:             If mReturn = "" Then
60:                 mReturn = recipient.ToString
70:             Else
80:                 mReturn = mReturn & "; " & recipient.ToString
90:             End If
100:        Next
110:    End If

120:    Return mReturn

L0:
140:    subGlobalErrorHandler(Err.Description, Err.Number, Erl, "mBox.GetToOfMessage")
    End Function

    ''' <summary>
    ''' Treats a file as EML if GemBox can load and parse it. Any exception, such as a missing file
    ''' or unparseable content, returns False. The whole message is parsed just for this test.
    ''' </summary>
    Public Function IsEmlFileUsingGemboxLib(filePath As String) As Boolean
        Try
            Dim message = GemBox.Email.MailMessage.Load(filePath)
            message = Nothing
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

End Module
