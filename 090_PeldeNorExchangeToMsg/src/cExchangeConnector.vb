' Connects to an Exchange mailbox through GemBox.Email's EWS client and lists its folders and
' messages into WinForms controls. The constructor copies the account settings and, for Exchange
' Online, gets an OAuth token through MSAL before ConnectToAccount builds and authenticates the
' shared `exchange` client. Every listing and search method uses that client. The paging methods
' share TotalEmails with the module-level intTotalPages, intCurrentPage and messageUids, so a
' first-page call (ListMessagesOfFolder or SearchMessagesOfFolder) must run before any page call.
' Pages hold 100 messages each, and message rows are keyed by ExchangeMessageId.
Imports System.ComponentModel
Imports GemBox.Email
Imports GemBox.Email.Exchange
Imports Microsoft.Identity.Client

Public Class cExchangeConnector

#Region "Declarations"

    ''' <summary>
    ''' Passed to MSAL as the tenant in WithAuthority; the constructor fills it from the user's
    ''' email through ExtractDomainFromEmail.
    ''' </summary>
    Private TenantId As String = ""
    ''' <summary>
    ''' Access token that the constructor fills only for Exchange Online accounts; ConnectToAccount
    ''' passes it to OAuth2 authentication.
    ''' </summary>
    Private oToken As String = ""

    Public UserEmail As String
    ''' <summary>
    ''' The single EWS client that every folder and message call goes through; it stays Nothing
    ''' until ConnectToAccount runs.
    ''' </summary>
    Private exchange As GemBox.Email.Exchange.ExchangeClient
    Private ExchangeServer As String
    Private ExchangeType As enExchangeType
    Private Password As String
    ''' <summary>
    ''' Set once by the constructor from ConnectToAccount's result; it stays False when construction
    ''' hits an error.
    ''' </summary>
    Public Connected As Boolean
    ''' <summary>
    ''' Message count of the folder or search currently shown; the page methods use it to size the
    ''' last page and to build the "x-y of N" captions.
    ''' </summary>
    Public TotalEmails As Integer

#End Region

    Private Const ClientId = "YOUR-CLIENT-ID"

    ''' <summary>
    ''' The ".default" scope asks for the permissions already configured for the client application
    ''' on the Exchange Online resource.
    ''' </summary>
    Private Scopes As String() = {"https://outlook.office365.com/.default"}

    Public Sub Disconnect()
        On Error GoTo L0


Exit Sub
L0:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl, "cExchangeConnector.Disconnect")

    End Sub

    ''' <summary>
    ''' Blocks the caller until a token is available, running the async MSAL work on the thread pool
    ''' through Task.Run(...).Wait() so it does not await on the caller's synchronization context. A
    ''' silent attempt comes first, and any exception from it triggers an interactive sign-in. If
    ''' the interactive attempt also throws, the exception surfaces from Wait as an
    ''' AggregateException to the caller.
    ''' </summary>
    Function GetOAuthToken() As String

        Dim strToken As String = ""
        Dim blnError As Boolean = False

        Task.Run(Async Function()
                     Try
                         ' The silent attempt uses the first cached account; with no account,
                         ' FirstOrDefault yields Nothing and MSAL throws, which sends control to
                         ' the interactive path.
                         strToken = Await GetAccessTokenAsync(False)
                         blnError = False
                     Catch ex As Exception
                         blnError = True
                     End Try

                     If blnError Then
                         strToken = Await GetAccessTokenAsync(True)
                     End If
                 End Function).Wait()

        Return strToken

    End Function

    ''' <summary>
    ''' A new public client application is built on each call; its authority is the public Azure
    ''' cloud with TenantId, and authority validation is turned on.
    ''' </summary>
    Public Async Function GetAccessTokenAsync(Optional blnInteractive As Boolean = False) As Task(Of String)

        Dim oApp As IPublicClientApplication = PublicClientApplicationBuilder.Create(ClientId).WithAuthority(AzureCloudInstance.AzurePublic, TenantId, True).WithDefaultRedirectUri().Build()
        Dim oAccounts As IEnumerable(Of IAccount) = Await oApp.GetAccountsAsync()
        Dim oResult As AuthenticationResult = Nothing

        If blnInteractive = False Then
            oResult = Await oApp.AcquireTokenSilent(Scopes, oAccounts.FirstOrDefault()).ExecuteAsync()
        Else
            oResult = Await oApp.AcquireTokenInteractive(Scopes).ExecuteAsync()
        End If

        ' Only the raw access token string is kept; the expiry and account details in the result
        ' are discarded.
        Return oResult.AccessToken

    End Function

    Public Function ConnectTotalItemsFromFolder(FolderId As String) As Integer
        On Error GoTo L0

        ' Returns the server's total item count for the folder. On an error the handler runs and
        ' the function returns 0.
        Return exchange.GetFolderInfoById(FolderId).TotalCount


Exit Function
L0:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl, "cExchangeConnector.ConnectTotalItemsFromFolder")

    End Function

    ''' <summary>
    ''' Order matters here: the account fields, TenantId included, must be set before GetOAuthToken,
    ''' and the token must exist before ConnectToAccount authenticates with it.
    ''' </summary>
    Public Sub New(objAccount As cAccount)
        On Error GoTo L0


        Me.UserEmail = objAccount.Email
        Me.TenantId = ExtractDomainFromEmail(UserEmail)
        Me.ExchangeType = objAccount.ExchangeType
        Me.ExchangeServer = objAccount.ExchangeServerAddress
        Me.Password = objAccount.Password

        If objAccount.ExchangeType = enExchangeType.eOffice365ExchangeOnline Then
            ' Only Exchange Online uses OAuth; on-premise or hosted accounts authenticate with the
            ' stored password instead.
            oToken = GetOAuthToken()

        End If


        ' If anything above raises an error, this line is skipped and Connected keeps its default
        ' False.
        Me.Connected = Me.ConnectToAccount(objAccount.ExchangeType)


Exit Sub
L0:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl, "cExchangeConnector.New")

    End Sub


    ''' <summary>
    ''' Picks the EWS endpoint and authentication method from the account type. It returns True once
    ''' Authenticate completes without error; after an error the handler runs and the function
    ''' returns its default False.
    ''' </summary>
    Private Function ConnectToAccount(ExchangeType As mGlobal.enExchangeType) As Boolean
        On Error GoTo L0

        Dim TaskCompleted As Boolean = True
        Dim strEndPoint As String = ""

        Select Case ExchangeType

            Case enExchangeType.eOnPremiseOrHostedExchange

                strEndPoint = "https://" & TrimServerDisplayName(ExchangeServer) & "/EWS/Exchange.asmx"

            Case enExchangeType.eOffice365ExchangeOnline

                strEndPoint = "https://outlook.office365.com/EWS/Exchange.asmx"

        End Select

        exchange = New GemBox.Email.Exchange.ExchangeClient(strEndPoint)

        Select Case ExchangeType

            Case enExchangeType.eOnPremiseOrHostedExchange

                ' Plain user name and password authentication, used for the on-premise or hosted
                ' case.
                exchange.Authenticate(UserEmail, Password)

            Case enExchangeType.eOffice365ExchangeOnline

                'The EWS URL is a global endpoint that directs the traffic to the mailbox server of the user so their autodiscovery endpoints are turned off
                ' https://learn.microsoft.com/en-us/answers/questions/947647/autodiscover-do-not-get-url

                exchange.Authenticate(UserEmail, oToken, ExchangeAuthentication.OAuth2)


        End Select

        Return TaskCompleted

Exit Function
L0:

        subGlobalErrorHandler(Err.Description, Err.Number, Erl, "cExchangeConnector.ConnectToExchangeAccount")

    End Function

    ''' <summary>
    ''' Lowercasing comes first, so the Replace calls match scheme prefixes in any letter case.
    ''' Replace removes the scheme text wherever it appears, not only at the start.
    ''' </summary>
    Public Function TrimServerDisplayName(strURL As String) As String
        On Error GoTo L0
        Dim tmp As String = LCase(strURL)

        tmp = Replace(tmp, "http://", "")
        tmp = Replace(tmp, "https://", "")

        Return fncClearEndSlash(tmp)

Exit Function
L0:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl, "OutlookCode.TrimServerDisplayName")

    End Function

    ''' <summary>
    ''' Adds the account as a checked root node, keyed by the email address, then adds one node per
    ''' folder from ListFolders. Each folder node is keyed by FolderId so that later folders can
    ''' find their parent by that key. A folder whose parent node is not found (for example, a
    ''' parent not yet added) is placed directly under the account node, so the tree's shape depends
    ''' on the order ListFolders returns.
    ''' </summary>
    Public Sub ListFoldersToTreeview(tvFolders As TreeView)
        On Error GoTo L0
        Dim rootNode As TreeNode = Nothing
        rootNode = tvFolders.Nodes.Add(UserEmail, UserEmail, "account")
        rootNode.Checked = True

        Dim tvNode As TreeNode = Nothing
        Dim parentNode As TreeNode = Nothing
        Dim lngTotal As Integer = 0
        Dim strLabel As String = ""

        For Each entry In exchange.ListFolders
            lngTotal = entry.TotalCount
            If lngTotal > 0 Then
                ' Non-empty folders show their count, e.g. "Inbox (42)"; empty folders show the
                ' bare name.
                strLabel = entry.Name & " (" & lngTotal & ")"
            Else
                strLabel = entry.Name
            End If

            parentNode = FindParentNode(entry.ParentFolderId, rootNode)


            If Not parentNode Is Nothing Then
                tvNode = parentNode.Nodes.Add(entry.FolderId, strLabel, "folder")
                ' The Tag keeps the numeric count so callers can read it without parsing the
                ' label.
                tvNode.Tag = lngTotal
            Else
                tvNode = rootNode.Nodes.Add(entry.FolderId, strLabel, "folder")
                tvNode.Tag = lngTotal
            End If

            ' Only folders with messages start checked; empty folders stay unchecked.
            If lngTotal > 0 Then
                tvNode.Checked = True
            End If


        Next

Exit Sub
L0:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl, "cExchangeConnector.ListFoldersToTreeview")

    End Sub


    ''' <summary>
    ''' Depth-first search of the subtree below tvRootNode for a node whose Name (the FolderId key)
    ''' equals strParentFolderId. It returns the first match, or Nothing when no node matches.
    ''' </summary>
    Private Function FindParentNode(strParentFolderId As String, tvRootNode As TreeNode) As TreeNode
        On Error GoTo L0
        Dim tvFoundNode As TreeNode = Nothing


        If tvRootNode.Nodes.Count > 0 Then
            For Each childNode As TreeNode In tvRootNode.Nodes
                If strParentFolderId = childNode.Name Then
                    tvFoundNode = childNode

                    Exit For
                Else

                    If childNode.Nodes.Count > 0 Then
                        ' Recurses only into nodes that have children, and stops scanning siblings
                        ' as soon as a deeper match is returned.
                        tvFoundNode = FindParentNode(strParentFolderId, childNode)

                        If Not tvFoundNode Is Nothing Then
                            Exit For
                        End If
                    End If
                End If
            Next
        End If
        Return tvFoundNode
Exit Function
L0:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl, "cExchangeConnector.FindParentNode")

    End Function

    ''' <summary>
    ''' Loads the first page of a folder into the ListView and resets the shared paging state for
    ''' that folder. Rows are built in a list and added in one AddRange call; cancellation is polled
    ''' before each row. It returns the caption for the first page, or Nothing when the folder is
    ''' empty or the fetch fails.
    ''' </summary>
    Public Function ListMessagesOfFolder(ByRef BackgroundWorker1 As BackgroundWorker, ByRef e As System.ComponentModel.DoWorkEventArgs,
       ExchangeFoldeId As String, ByRef lvEmails As ListView, ByRef tbPages As TextBox, ByRef lblFound As Label) As String
        On Error GoTo L2


        lvEmails.Items.Clear()

        Dim strPaging As String = ""

        ' Module-level paging state is reset here; later calls to ListMessagesOfFolderPage and
        ' GetNavigationPagesCaption read intTotalPages.
        intCurrentPage = 1
        intTotalPages = 0


        ' A failed count lookup is ignored here and handling returns to L2 right after, so
        ' TotalEmails keeps whatever value it held before.
        On Error Resume Next
        TotalEmails = exchange.GetFolderInfoById(ExchangeFoldeId).TotalCount
        Err.Clear()
        On Error GoTo L2


        If TotalEmails > 0 Then
            lblFound.Text = TotalEmails & " found"
        Else
            lblFound.Text = "Empty folder!"
        End If
        If TotalEmails = 0 Then
            Exit Function
        End If
        Dim iMaxPerPage As Integer = 0
        Dim iTotalPages As Decimal = TotalEmails / 100
        ' Pages hold 100 messages: for 250 messages, 250/100 = 2.5, which rounds up to 3 pages.
        intTotalPages = Math.Ceiling(iTotalPages)

        ' With a single page, the first fetch takes exactly TotalEmails (e.g. 50); with more pages
        ' it takes 100.
        If intTotalPages = 1 Then
            iMaxPerPage = TotalEmails
        Else
            iMaxPerPage = 100
        End If

        Dim iPageStart As Integer = 0
        Dim iPageEnd As Integer = 0

        Const intPage As Integer = 1

        iPageStart = 0 + 1
        iPageEnd = (intPage * iMaxPerPage)
        tbPages.Text = iPageStart & "-" & iPageEnd & " of " & TotalEmails

        Dim Mails As IList(Of ExchangeMessageInfo) = Nothing

        ' From here to the end of the method, errors are resumed past rather than sent to L2,
        ' including those raised inside the row loop.
        On Error Resume Next
        ' Fetches iMaxPerPage messages starting at offset 0 on the server.
        Mails = exchange.ListMessagesById(ExchangeFoldeId, 0, iMaxPerPage)

        If Mails Is Nothing Then

            Exit Function
        End If

        If Mails.Count > 0 Then
            Dim arrItems As New List(Of ListViewItem)
            Dim item As ListViewItem = Nothing
            Dim strItemLabel As String = ""
            Dim intProgress As Integer = 0
            Dim oMessage As ExchangeMessageInfo = Nothing

            For i As Integer = 0 To Mails.Count - 1

                ' Checks cancellation before each message. On cancel, the rows built so far are
                ' still added to the ListView below.
                If BackgroundWorker1.CancellationPending Then
                    e.Cancel = True
                    Exit For
                Else
                    intProgress = intProgress + 1
                    oMessage = Mails.Item(i)
                    strItemLabel = intProgress & " of " & Mails.Count
                    ' The percent argument is the running row number, and the update object
                    ' carries the label and the batch size.
                    BackgroundWorker1.ReportProgress(intProgress, New ProgressDialogUpdate(strItemLabel, Mails.Count))

                    Dim strSubject As String = ""
                    Dim strFrom As String = ""
                    Dim strSize As String = ""
                    Dim blnHasAttachments As Boolean = False

                    strSubject = oMessage.Subject
                    If Not oMessage.From Is Nothing Then strFrom = oMessage.From.DisplayName

                    blnHasAttachments = oMessage.HasAttachments
                    strSize = GetSizeReadable(oMessage.Size)

                    item = New ListViewItem(New String() {strSubject, strFrom, strSize})
                    ' The row's Name holds the Exchange message id and its Tag holds the folder
                    ' id; other code can use these to fetch or export the message.
                    item.Name = oMessage.ExchangeMessageId
                    item.Tag = ExchangeFoldeId

                    If blnHasAttachments = False Then

                        item.ImageKey = "mail"

                    Else
                        item.ImageKey = "mail_attach"

                    End If


                    ' Unread messages are shown in bold.
                    If Not oMessage.IsRead Then
                        item.Font = New Font(lvEmails.Font, FontStyle.Bold)

                    End If

                    ' Every listed message starts checked.
                    item.Checked = True
                    arrItems.Add(item)


                    oMessage = Nothing

                End If
            Next
            If arrItems.Count > 0 Then
                lvEmails.Items.AddRange(arrItems.ToArray)
                ' The ListView's Tag records which mailbox the rows came from.
                lvEmails.Tag = UserEmail

            End If
            arrItems.Clear()

            arrItems = Nothing

        End If

        strPaging = iPageStart & "-" & iPageEnd & " of " & TotalEmails

        Return strPaging

Exit Function

L2:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl, "cExchangeConnector.ListMessagesOfFolder")

    End Function

    ''' <summary>
    ''' Runs the filter from getSearchQuery once on the server and keeps the whole result in
    ''' messageUids. This page and the later SearchMessagesOfFolderPage calls are then sliced from
    ''' that stored list without querying again. It returns the first page caption, or Nothing when
    ''' the search fails or finds nothing.
    ''' </summary>
    Public Function SearchMessagesOfFolder(ByRef BackgroundWorker1 As BackgroundWorker, ByRef e As System.ComponentModel.DoWorkEventArgs,
       localImapFolder As String, ByRef lvEmails As ListView, ByRef tbPages As TextBox, ByRef lblFound As Label) As String
        On Error GoTo L2


        lvEmails.Items.Clear()

        Dim strPaging As String = ""
        Dim strQuery As String = getSearchQuery()

        messageUids = Nothing
        On Error Resume Next
        ' A failed search leaves messageUids as Nothing and the method exits with no rows and no
        ' caption change.
        messageUids = exchange.SearchMessagesById(localImapFolder, strQuery)
        Err.Clear()
        If messageUids Is Nothing Then Exit Function
        On Error GoTo L2
        intCurrentPage = 1
        intTotalPages = 0

        TotalEmails = messageUids.Count

        If TotalEmails > 0 Then
            lblFound.Text = TotalEmails & " found"
        Else
            lblFound.Text = "No match found!"
        End If

        If TotalEmails = 0 Then
            Exit Function
        End If


        Dim strLabelProgressbar As String = ""
        Dim iMaxPerPage As Integer = 0
        ' The same 100-per-page math as ListMessagesOfFolder: 230 matches give 3 pages, and the
        ' first page shows rows 1-100.
        Dim iTotalPages As Decimal = TotalEmails / 100
        intTotalPages = Math.Ceiling(iTotalPages)

        If intTotalPages = 1 Then
            iMaxPerPage = TotalEmails
        Else
            iMaxPerPage = 100
        End If

        Const intPage As Integer = 1

        Dim iPageStart As Integer = 1
        Dim iPageEnd As Integer = iMaxPerPage

        tbPages.Text = iPageStart & "-" & iPageEnd & " of " & TotalEmails

        Dim intProgress As Integer = 0
        Dim arrItems As New List(Of ListViewItem)
        Dim item As ListViewItem = Nothing
        Dim oMessage As ExchangeMessageInfo = Nothing

        ' Indexes the stored search result from 0 up to one page's worth.
        For i As Integer = 0 To iPageEnd - 1

            If BackgroundWorker1.CancellationPending Then
                e.Cancel = True
                Exit For
            Else
                intProgress = intProgress + 1
                oMessage = messageUids.Item(i)
                ' The progress label counts against the page size, e.g. "7 of 100".
                strLabelProgressbar = intProgress & " of " & iMaxPerPage
                BackgroundWorker1.ReportProgress(intProgress, New ProgressDialogUpdate(strLabelProgressbar, iMaxPerPage))

                Dim strSubject As String = ""
                Dim strFrom As String = ""
                Dim strSize As String = ""
                Dim blnHasAttachments As Boolean = False

                strSubject = oMessage.Subject
                If Not oMessage.From Is Nothing Then strFrom = oMessage.From.DisplayName

                blnHasAttachments = oMessage.HasAttachments
                strSize = GetSizeReadable(oMessage.Size)

                item = New ListViewItem(New String() {strSubject, strFrom, strSize})
                item.Name = oMessage.ExchangeMessageId
                item.Tag = localImapFolder

                If blnHasAttachments = False Then

                    item.ImageKey = "mail"

                Else
                    item.ImageKey = "mail_attach"

                End If


                If Not oMessage.IsRead Then
                    item.Font = New Font(lvEmails.Font, FontStyle.Bold)

                End If

                item.Checked = True
                arrItems.Add(item)


                oMessage = Nothing
            End If
        Next
        If arrItems.Count > 0 Then
            lvEmails.Items.AddRange(arrItems.ToArray)
            lvEmails.Tag = UserEmail
        End If

        strPaging = iPageStart & "-" & iPageEnd & " of " & TotalEmails

        Return strPaging

Exit Function

L2:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl, "cExchangeConnector.SearchMessagesOfFolder")

    End Function

    ''' <summary>
    ''' Shows page intPage of the stored search result. It needs messageUids, TotalEmails and
    ''' intTotalPages from a prior SearchMessagesOfFolder call; otherwise it exits after clearing
    ''' the ListView.
    ''' </summary>
    Public Function SearchMessagesOfFolderPage(ByRef BackgroundWorker2 As BackgroundWorker, ByRef e As System.ComponentModel.DoWorkEventArgs,
                                              localImapFolder As String, intPage As Integer, ByRef lvEmails As ListView) As String
        On Error GoTo L0

        lvEmails.Items.Clear()

        If messageUids Is Nothing Then Exit Function
        If messageUids.Count = 0 Then Exit Function

        Dim strPaging As String
        Dim iMaxPerPage As Integer = 0

        ' Only the last page can be short: with 250 matches on page 3, iMaxPerPage is 250 - 100*2
        ' = 50.
        If intTotalPages = 1 Then
            iMaxPerPage = TotalEmails
        Else
            If intPage = intTotalPages Then
                iMaxPerPage = TotalEmails - (100 * (intPage - 1))
            Else
                iMaxPerPage = 100
            End If
        End If

        ' iMaxIndex is the count of rows on earlier pages (200 for page 3), and iPageEndIndex is
        ' the last row number on this page (250).
        Dim iMaxIndex As Integer = (intPage - 1) * 100
        Dim iPageEndIndex As Integer = iMaxIndex + iMaxPerPage


        ' 1-based row range for the caption: page 3 of 250 gives 201-250.
        Dim indexPageStart As Integer = ((intPage - 1) * 100) + 1
        Dim indexPageEnd As Integer = indexPageStart + iMaxPerPage - 1

        Dim iPageStart As Integer = TotalEmails - iMaxIndex
        Dim iPageEnd As Integer = TotalEmails - iPageEndIndex + 1


        Dim oMessage As ExchangeMessageInfo = Nothing
        Dim arrItems As New List(Of ListViewItem)
        Dim item As ListViewItem = Nothing
        Dim intProgress As Integer = 0
        Dim strLabelProgressbar As String = ""


        ' Converts the 1-based range to 0-based indexes into messageUids, so page 3 reads items
        ' 200 through 249.
        For i As Integer = indexPageStart - 1 To indexPageEnd - 1
            If BackgroundWorker2.CancellationPending Then
                e.Cancel = True
                Exit For
            End If

            intProgress = intProgress + 1

            oMessage = messageUids.Item(i)

            ' The progress label shows absolute row numbers, e.g. "201 of 250" up to "250 of 250".
            strLabelProgressbar = (iMaxIndex + intProgress) & " of " & iPageEndIndex
            BackgroundWorker2.ReportProgress(intProgress, New ProgressDialogUpdate(strLabelProgressbar, iMaxPerPage))

            Dim strSubject As String = ""
            Dim strFrom As String = ""
            Dim strSize As String = ""
            Dim blnHasAttachments As Boolean = False

            strSubject = oMessage.Subject

            If Not oMessage.From Is Nothing Then strFrom = oMessage.From.DisplayName

            blnHasAttachments = oMessage.HasAttachments
            strSize = GetSizeReadable(oMessage.Size)

            item = New ListViewItem(New String() {strSubject, strFrom, strSize})
            item.Name = oMessage.ExchangeMessageId
            item.Tag = localImapFolder

            If blnHasAttachments = False Then

                item.ImageKey = "mail"

            Else
                item.ImageKey = "mail_attach"

            End If


            If Not oMessage.IsRead Then
                item.Font = New Font(lvEmails.Font, FontStyle.Bold)

            End If

            item.Checked = True
            arrItems.Add(item)


            oMessage = Nothing

        Next
        If arrItems.Count > 0 Then
            lvEmails.Items.AddRange(arrItems.ToArray)
            lvEmails.Tag = UserEmail
        End If

        strPaging = indexPageStart & "-" & indexPageEnd & " of " & TotalEmails
        Return strPaging

Exit Function
L0:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl, "cExchangeConnector.SearchMessagesOfFolderPage")

    End Function

    ''' <summary>
    ''' Builds a search string from the shared enFilterData settings, joining each non-empty
    ''' criterion with " AND ". For example, keyword "invoice" with fIn = 0 and OnlyAttachments
    ''' gives subject:"invoice" AND hasattachment:true. With no criteria set, it returns an empty
    ''' string.
    ''' </summary>
    Public Function getSearchQuery() As String
        On Error GoTo L0

        Dim strQuery As String = ""
        Dim strDate As String = ""

        With enFilterData
            If .fKeyword <> "" Then
                ' fIn selects where the keyword is matched: 0 searches the subject, 1 the body,
                ' and any other value requires a match in both.
                If .fIn = 0 Then
                    strQuery = "subject:" & Chr(34) & mMain.enFilterData.fKeyword & Chr(34)
                ElseIf .fIn = 1 Then
                    strQuery = "body:" & Chr(34) & mMain.enFilterData.fKeyword & Chr(34)
                Else
                    strQuery = "subject:" & Chr(34) & mMain.enFilterData.fKeyword & Chr(34) & " AND " & "body:" & Chr(34) & mMain.enFilterData.fKeyword & Chr(34)

                End If

            End If

            If .fFrom <> "" Then
                If strQuery <> "" Then
                    strQuery = strQuery & " AND from:" & Chr(34) & mMain.enFilterData.fFrom & Chr(34)
                Else
                    strQuery = "from:" & Chr(34) & mMain.enFilterData.fFrom & Chr(34)
                End If
            End If

            If .fTo <> "" Then
                If strQuery <> "" Then
                    strQuery = strQuery & " AND to:" & Chr(34) & mMain.enFilterData.fTo & Chr(34)
                Else
                    strQuery = "to:" & Chr(34) & mMain.enFilterData.fTo & Chr(34)
                End If
            End If

            If .OnlyAttachments = True Then

                If strQuery <> "" Then
                    strQuery = strQuery & " AND hasattachment:true"
                Else
                    strQuery = "hasAttachment:true"
                End If


            End If

            If .OnlyUnreadEmails = True Then

                If strQuery <> "" Then
                    strQuery = strQuery & " AND isread:false"
                Else
                    strQuery = "isread:false"
                End If

            End If

            ' "None" or an empty value adds no date clause. "On" matches the single start date,
            ' and any other value gives an inclusive start-to-end range.
            If .fTimeValue <> "None" And .fTimeValue <> "" Then
                If .fTimeValue = "On" Then

                    ' Dates use the invariant culture with MM/dd/yyyy, so the query text does not
                    ' depend on the machine's regional settings.
                    strDate = "received:" & mMain.enFilterData.dteStartDate.ToString("MM/dd/yyyy", System.Globalization.CultureInfo.InvariantCulture)

                Else
                    strDate = "received:>=" & mMain.enFilterData.dteStartDate.ToString("MM/dd/yyyy", System.Globalization.CultureInfo.InvariantCulture) & " AND received:<=" & mMain.enFilterData.dteEndDate.ToString("MM/dd/yyyy", System.Globalization.CultureInfo.InvariantCulture)

                End If

            End If

            If strDate <> "" Then
                If strQuery <> "" Then
                    strQuery = strQuery & " AND " & strDate
                Else
                    strQuery = strDate
                End If


            End If
        End With

        Return strQuery

Exit Function
L0:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl, "cExchangeConnector.getSearchQuery")

    End Function

    ''' <summary>
    ''' Loads page intPage of a folder by asking the server for just that slice (offset and count)
    ''' rather than the whole folder. It relies on TotalEmails and intTotalPages set by
    ''' ListMessagesOfFolder, and returns the page caption even when the fetch yields nothing.
    ''' </summary>
    Public Function ListMessagesOfFolderPage(ByRef BackgroundWorker1 As BackgroundWorker, ByRef e As System.ComponentModel.DoWorkEventArgs,
       ExchangeFoldeId As String, intPage As Integer, ByRef lvEmails As ListView) As String
        On Error GoTo L2


        lvEmails.Items.Clear()

        Dim strPaging As String

        Dim iMaxPerPage As Integer = 0

        ' Same page sizing as the search pager: with 250 messages, pages 1 and 2 take 100 and page
        ' 3 takes 50.
        If intTotalPages = 1 Then
            iMaxPerPage = TotalEmails
        Else
            If intPage = intTotalPages Then
                iMaxPerPage = TotalEmails - (100 * (intPage - 1))
            Else
                iMaxPerPage = 100
            End If
        End If
        Dim iMaxIndex As Integer = (intPage - 1) * 100
        Dim iPageEndIndex As Integer = iMaxIndex + iMaxPerPage

        Dim indexPageStart As Integer = ((intPage - 1) * 100) + 1
        Dim indexPageEnd As Integer = indexPageStart + iMaxPerPage - 1

        Dim iPageStart As Integer = TotalEmails - iMaxIndex

        Dim Mails As IList(Of ExchangeMessageInfo) = Nothing
        Dim intCount As Integer = 0
        Dim strLabelProgressbar As String = ""

        On Error Resume Next
        ' The offset is 0-based, so page 2 requests 100 messages starting at offset 100.
        Mails = exchange.ListMessagesById(ExchangeFoldeId, indexPageStart - 1, iMaxPerPage)

        ' When the fetch fails or returns Nothing, the ListView stays cleared and control falls
        ' through to the caption.
        If Not Mails Is Nothing Then
            On Error GoTo L2
            If Mails.Count > 0 Then

                Dim arrItems As New List(Of ListViewItem)
                Dim item As ListViewItem = Nothing
                Dim oMessage As ExchangeMessageInfo = Nothing
                For i As Integer = 0 To Mails.Count - 1

                    If BackgroundWorker1.CancellationPending Then
                        e.Cancel = True
                        Exit For

                    Else


                        intCount = intCount + 1
                        oMessage = Mails.Item(i)
                        ' The label shows absolute positions, e.g. "101 of 200" to "200 of 200"
                        ' for page 2 of 250.
                        strLabelProgressbar = (iMaxIndex + intCount) & " of " & iPageEndIndex
                        BackgroundWorker1.ReportProgress(intCount, New ProgressDialogUpdate(strLabelProgressbar, Mails.Count))

                        Dim strSubject As String = ""
                        Dim strFrom As String = ""
                        Dim strSize As String = ""
                        Dim blnHasAttachments As Boolean = False

                        strSubject = oMessage.Subject

                        If Not oMessage.From Is Nothing Then strFrom = oMessage.From.DisplayName

                        blnHasAttachments = oMessage.HasAttachments
                        strSize = GetSizeReadable(oMessage.Size)

                        item = New ListViewItem(New String() {strSubject, strFrom, strSize})
                        item.Name = oMessage.ExchangeMessageId
                        item.Tag = ExchangeFoldeId

                        If blnHasAttachments = False Then

                            item.ImageKey = "mail"

                        Else
                            item.ImageKey = "mail_attach"

                        End If


                        If Not oMessage.IsRead Then
                            item.Font = New Font(lvEmails.Font, FontStyle.Bold)

                        End If

                        item.Checked = True
                        arrItems.Add(item)

                    End If
                Next
                If arrItems.Count > 0 Then
                    lvEmails.Items.AddRange(arrItems.ToArray)
                    lvEmails.Tag = UserEmail

                End If

            End If
        End If


        strPaging = indexPageStart & "-" & indexPageEnd & " of " & TotalEmails

        Return strPaging

Exit Function

L2:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl, "cExchangeConnector.ListMessagesOfFolderPage")

    End Function

    ''' <summary>
    ''' Computes the "start-end of total" text for a page without fetching anything, using the same
    ''' math as the page loaders. Page 3 of 250 gives "201-250 of 250", and page 1 gives "1-100 of
    ''' 250".
    ''' </summary>
    Public Function GetNavigationPagesCaption(intPage As Integer) As String
        On Error GoTo L0

        Dim iMaxPerPage As Integer = 0

        If intTotalPages = 1 Then
            iMaxPerPage = TotalEmails
        Else
            If intPage = intTotalPages Then
                iMaxPerPage = TotalEmails - (100 * (intPage - 1))
            Else
                iMaxPerPage = 100
            End If
        End If
        Dim iMaxIndex As Integer = (intPage - 1) * 100
        Dim iPageEndIndex As Integer = iMaxIndex + iMaxPerPage

        Dim indexPageStart As Integer = ((intPage - 1) * 100) + 1
        Dim indexPageEnd As Integer = indexPageStart + iMaxPerPage - 1

        Return indexPageStart & "-" & indexPageEnd & " of " & TotalEmails

Exit Function
L0:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl, "c365Connector.GetNavigationPagesCaption")

    End Function

    ''' <summary>
    ''' Returns the ids of every message in the folder, or of every search match when
    ''' blnFilteredApplied is set, with no paging. Errors are suppressed throughout, so a failed
    ''' call yields an empty list.
    ''' </summary>
    Public Function GetFolderItemHeadersList(FolderId As String) As List(Of String)
        On Error GoTo L1

        ' This overrides the GoTo L1 handler set just above, so errors in this method never reach
        ' L1.
        On Error Resume Next
        Dim arrResults As New List(Of String)
        Dim Mails As IList(Of ExchangeMessageInfo) = Nothing

        If blnFilteredApplied = True Then
            Dim strQuery As String = getSearchQuery()
            Mails = exchange.SearchMessagesById(FolderId, strQuery)
        Else
            Mails = exchange.ListMessagesById(FolderId)

        End If

        If Not Mails Is Nothing Then
            If Mails.Count > 0 Then

                For Each Mail In Mails
                    arrResults.Add(Mail.ExchangeMessageId)
                Next

            End If

        End If

        Err.Clear()
        Return arrResults

Exit Function
L1:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl, "cExchangeConnector.GetFolderItemHeadersList")

    End Function

    ''' <summary>
    ''' Downloads the full message for an id taken from a row's Name. Surrounding spaces are trimmed
    ''' from the id first, and any error is suppressed, so the caller gets Nothing when the fetch
    ''' fails.
    ''' </summary>
    Public Function GetMessage(Uid As String) As MailMessage
        On Error GoTo L1
        Dim message As MailMessage = Nothing

        On Error Resume Next
        message = exchange.GetMessage(Trim(Uid))
        If Err.Number <> 0 Then
        End If

        Return message

Exit Function
L1:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl, "cExchangeConnector.GetExchangeMessage")

    End Function
End Class
