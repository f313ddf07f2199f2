Imports System.ComponentModel
Imports GemBox.Email
Imports GemBox.Email.Exchange
Imports Microsoft.Identity.Client

''' <summary>
''' One Microsoft 365 mailbox. The constructor signs in at once through the Microsoft identity
''' platform (MSAL: silent from the application's token cache, else interactive with the address as
''' login hint), opens the mailbox through Exchange Online with the OAuth token and sets Connected.
''' The list and search methods fill WinForms controls in pages of 100 and keep TotalEmails and the
''' page count for the page methods.
''' </summary>
Public Class c365Connector

    Public UserEmail As String
    Public Connected As Boolean
    Public TotalEmails As Integer

    Private exchange As ExchangeClient
    Private oToken As String = ""
    Private Const ClientId = "YOUR-CLIENT-ID"
    Private Const PAGE_SIZE As Integer = 100
    Private Scopes As String() = {"https://outlook.office365.com/.default"}

    Public Sub New(strUserEmail As String)
10:     On Error GoTo L0
20:     Me.UserEmail = LCase(Trim(strUserEmail))
30:     oToken = GetOAuthToken()
40:     If oToken = "" Then Exit Sub
50:     exchange = New ExchangeClient("https://outlook.office365.com/EWS/Exchange.asmx")
60:     exchange.Authenticate(UserEmail, oToken, ExchangeAuthentication.OAuth2)
70:     Me.Connected = True
80:     Exit Sub
L0:
90:     subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "c365Connector.New")
    End Sub

    ''' <summary>
    ''' The token calls run on a thread-pool task and are waited on here; a failed silent attempt
    ''' leads to the interactive sign-in, whose failure leaves the token empty.
    ''' </summary>
    Private Function GetOAuthToken() As String
        Dim strToken As String = ""
        Try
            strToken = Task.Run(Function() GetAccessTokenAsync()).Result
        Catch ex As Exception
            subGlobalErrorHandler(ex.Message, 0, 0, "c365Connector.GetOAuthToken")
        End Try
        Return strToken
    End Function

    ''' <summary>
    ''' A new client application is built on every call, so the silent attempt only finds accounts in
    ''' this instance's cache; the tenant is the domain of the address.
    ''' </summary>
    Public Async Function GetAccessTokenAsync() As Task(Of String)
        Dim oApp As IPublicClientApplication = PublicClientApplicationBuilder.Create(ClientId).WithAuthority(AzureCloudInstance.AzurePublic, ExtractDomainFromEmail(UserEmail), True).WithDefaultRedirectUri().Build()
        Dim oAccounts As IEnumerable(Of IAccount) = Await oApp.GetAccountsAsync()
        Dim oResult As AuthenticationResult = Nothing
        Try
            oResult = Await oApp.AcquireTokenSilent(Scopes, oAccounts.FirstOrDefault()).ExecuteAsync()
        Catch ex As MsalUiRequiredException
            oResult = Nothing
        End Try
        If oResult Is Nothing Then oResult = Await oApp.AcquireTokenInteractive(Scopes).WithLoginHint(UserEmail).ExecuteAsync()
        Return oResult.AccessToken
    End Function

    Public Sub Disconnect()
        exchange = Nothing
        Connected = False
    End Sub

    ''' <summary>0 when the folder lookup fails.</summary>
    Public Function ConnectTotalItemsFromFolder(FolderId As String) As Integer
10:     On Error GoTo L0
20:     Return exchange.GetFolderInfoById(FolderId).TotalCount
L0:
30:     subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "c365Connector.ConnectTotalItemsFromFolder")
    End Function

    ''' <summary>
    ''' The mailbox node (checked) with its folders below, keyed by folder id; non-empty folders
    ''' show their count and start checked.
    ''' </summary>
    Public Sub ListFoldersToTreeview(tvFolders As TreeView)
10:     On Error GoTo L0
20:     Dim rootNode As TreeNode = tvFolders.Nodes.Add(UserEmail, UserEmail, "account")
30:     rootNode.Checked = True
40:     For Each entry In exchange.ListFolders
50:         Dim parentNode As TreeNode = rootNode
60:         If entry.ParentFolderId <> "" Then
70:             Dim arrFound() As TreeNode = rootNode.Nodes.Find(entry.ParentFolderId, True)
80:             If arrFound.Length > 0 Then parentNode = arrFound(0)
90:         End If
100:        Dim tvNode As TreeNode = parentNode.Nodes.Add(entry.FolderId, IIf(entry.TotalCount > 0, entry.Name & " (" & entry.TotalCount & ")", entry.Name), "folder")
110:        tvNode.Tag = entry.TotalCount
120:        tvNode.Checked = (entry.TotalCount > 0)
130:    Next
140:    Exit Sub
L0:
150:    subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "c365Connector.ListFoldersToTreeview")
    End Sub

    ''' <summary>Sets TotalEmails and the page count, and the found label and first-page caption.</summary>
    Private Sub StartPaging(intTotal As Integer, tbPages As TextBox, lblFound As Label, strNone As String)
        TotalEmails = intTotal
        intCurrentPage = 1
        intTotalPages = Math.Ceiling(TotalEmails / PAGE_SIZE)
        lblFound.Text = IIf(TotalEmails > 0, TotalEmails & " found", strNone)
        tbPages.Text = IIf(TotalEmails > 0, GetNavigationPagesCaption(1), "")
    End Sub

    ''' <summary>The first page of the folder's messages, newest first.</summary>
    Public Function ListMessagesOfFolder(ByRef BackgroundWorker1 As BackgroundWorker, ByRef e As DoWorkEventArgs,
                                         FolderId As String, ByRef lvEmails As ListView, ByRef tbPages As TextBox, ByRef lblFound As Label) As String
10:     On Error GoTo L0
20:     lvEmails.Items.Clear()
30:     StartPaging(exchange.GetFolderInfoById(FolderId).TotalCount, tbPages, lblFound, "Empty folder!")
40:     If TotalEmails = 0 Then Return ""
50:     Return ListMessagesOfFolderPage(BackgroundWorker1, e, FolderId, 1, lvEmails)
L0:
60:     subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "c365Connector.ListMessagesOfFolder")
    End Function

    ''' <summary>One page of the folder, fetched from the server by offset.</summary>
    Public Function ListMessagesOfFolderPage(ByRef BackgroundWorker1 As BackgroundWorker, ByRef e As DoWorkEventArgs,
                                             FolderId As String, intPage As Integer, ByRef lvEmails As ListView) As String
10:     On Error GoTo L0
20:     FillList(BackgroundWorker1, e, exchange.ListMessagesById(FolderId, (intPage - 1) * PAGE_SIZE, PAGE_SIZE), FolderId, lvEmails, (intPage - 1) * PAGE_SIZE)
30:     Return GetNavigationPagesCaption(intPage)
L0:
40:     subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "c365Connector.ListMessagesOfFolderPage")
    End Function

    ''' <summary>Searches the folder with the current filter and shows the first page of matches.</summary>
    Public Function SearchMessagesOfFolder(ByRef BackgroundWorker1 As BackgroundWorker, ByRef e As DoWorkEventArgs,
                                           FolderId As String, ByRef lvEmails As ListView, ByRef tbPages As TextBox, ByRef lblFound As Label) As String
10:     On Error GoTo L0
20:     lvEmails.Items.Clear()
30:     messageUids = Nothing
40:     messageUids = exchange.SearchMessagesById(FolderId, getSearchQuery())
50:     StartPaging(messageUids.Count, tbPages, lblFound, "No match found!")
60:     If TotalEmails = 0 Then Return ""
70:     Return SearchMessagesOfFolderPage(BackgroundWorker1, e, FolderId, 1, lvEmails)
L0:
80:     subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "c365Connector.SearchMessagesOfFolder")
    End Function

    ''' <summary>One page of the last search, sliced from messageUids without searching again.</summary>
    Public Function SearchMessagesOfFolderPage(ByRef BackgroundWorker2 As BackgroundWorker, ByRef e As DoWorkEventArgs,
                                               FolderId As String, intPage As Integer, ByRef lvEmails As ListView) As String
10:     On Error GoTo L0
20:     If messageUids Is Nothing Then Return ""
30:     FillList(BackgroundWorker2, e, messageUids.Skip((intPage - 1) * PAGE_SIZE).Take(PAGE_SIZE).ToList(), FolderId, lvEmails, (intPage - 1) * PAGE_SIZE)
40:     Return GetNavigationPagesCaption(intPage)
L0:
50:     subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "c365Connector.SearchMessagesOfFolderPage")
    End Function

    ''' <summary>
    ''' Rows of subject, sender and size; Name is the message id for GetMessage, Tag the folder.
    ''' Unread rows are bold; every row starts checked. A cancel keeps the rows built so far.
    ''' </summary>
    Private Sub FillList(BackgroundWorker1 As BackgroundWorker, e As DoWorkEventArgs, Mails As IList(Of ExchangeMessageInfo),
                         FolderId As String, lvEmails As ListView, intOffset As Integer)
10:     On Error GoTo L0
20:     lvEmails.Items.Clear()
30:     Dim arrItems As New List(Of ListViewItem)
40:     For i As Integer = 0 To Mails.Count - 1
50:         If BackgroundWorker1.CancellationPending Then e.Cancel = True : Exit For
60:         Dim oMessage As ExchangeMessageInfo = Mails(i)
70:         BackgroundWorker1.ReportProgress(i + 1, New ProgressDialogUpdate((intOffset + i + 1) & " of " & TotalEmails, Mails.Count))
80:         Dim strFrom As String = IIf(oMessage.From Is Nothing, "", oMessage.From?.DisplayName)
90:         Dim item As New ListViewItem(New String() {oMessage.Subject, strFrom, GetSizeReadable(oMessage.Size)})
100:        item.Name = oMessage.ExchangeMessageId
110:        item.Tag = FolderId
120:        item.ImageKey = IIf(oMessage.HasAttachments, "mail_attach", "mail")
130:        If Not oMessage.IsRead Then item.Font = New Font(lvEmails.Font, FontStyle.Bold)
140:        item.Checked = True
150:        arrItems.Add(item)
160:    Next
170:    lvEmails.Items.AddRange(arrItems.ToArray)
180:    lvEmails.Tag = UserEmail
190:    Exit Sub
L0:
200:    subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "c365Connector.FillList")
    End Sub

    ''' <summary>"101-200 of 250" for page 2 of 250 messages.</summary>
    Public Function GetNavigationPagesCaption(intPage As Integer) As String
10:     On Error GoTo L0
20:     Dim intStart As Integer = (intPage - 1) * PAGE_SIZE + 1
30:     Dim intEnd As Integer = Math.Min(intPage * PAGE_SIZE, TotalEmails)
40:     Return intStart & "-" & intEnd & " of " & TotalEmails
L0:
50:     subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "c365Connector.GetNavigationPagesCaption")
    End Function

    ''' <summary>
    ''' One search string from the filter: the keyword in subject or body, the sender, attachments,
    ''' unread, and the received dates, joined with AND. Empty when no filter is set.
    ''' </summary>
    Public Function getSearchQuery() As String
10:     On Error GoTo L0
20:     Dim arrTerms As New List(Of String)
30:     Dim ci As System.Globalization.CultureInfo = System.Globalization.CultureInfo.InvariantCulture
40:     With enFilterData
            ' A bare keyword is looked for in the subject and the body.
50:         If .fKeyword <> "" Then arrTerms.Add(.fKeyword)
60:         If .fFrom <> "" Then arrTerms.Add("from:" & Chr(34) & .fFrom & Chr(34))
70:         If .OnlyAttachments Then arrTerms.Add("hasattachment:true")
80:         If .OnlyUnreadEmails Then arrTerms.Add("isread:false")
90:         If .fTimeValue = "On" Then
100:            arrTerms.Add("received:" & .dteStartDate.ToString("MM/dd/yyyy", ci))
110:        ElseIf .fTimeValue <> "None" And .fTimeValue <> "" Then
120:            arrTerms.Add("received:>=" & .dteStartDate.ToString("MM/dd/yyyy", ci))
130:            arrTerms.Add("received:<=" & .dteEndDate.ToString("MM/dd/yyyy", ci))
140:        End If
150:    End With
160:    Return String.Join(" AND ", arrTerms)
L0:
170:    subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "c365Connector.getSearchQuery")
    End Function

    ''' <summary>
    ''' The ids of every message of the folder, or of every match when a filter is applied; an empty
    ''' list when the fetch fails.
    ''' </summary>
    Public Function GetFolderItemHeadersList(FolderId As String) As List(Of String)
10:     On Error GoTo L0
20:     Dim Mails As IList(Of ExchangeMessageInfo)
30:     If blnFilteredApplied Then
40:         Mails = exchange.SearchMessagesById(FolderId, getSearchQuery())
50:     Else
60:         Mails = exchange.ListMessagesById(FolderId)
70:     End If
80:     Return Mails.Select(Function(m) m.ExchangeMessageId).ToList()
L0:
90:     subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "c365Connector.GetFolderItemHeadersList")
100:    Return New List(Of String)
    End Function

    ''' <summary>The message of the id; Nothing when the fetch fails.</summary>
    Public Function GetMessage(Uid As String) As MailMessage
10:     On Error GoTo L0
20:     Return exchange.GetMessage(Trim(Uid))
L0:
30:     subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "c365Connector.GetMessage")
    End Function
End Class
