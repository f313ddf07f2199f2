''' <summary>
''' Shared state of the Exchange Mailbox to MBOX Converter: names, the work mode fProgress runs,
''' export targets and the temporary files of a run. Settings, accounts, paging and filter state are
''' the Exchange connector's (PeldeNor.ExchangeToMsg mGlobal/mMain).
''' </summary>
Public Module mGlobal

    Public Const TOOLBARNAME As String = "Exchange Mailbox to MBOX Converter"
    Public Const APP_TITLE As String = COMPANY_NAME & " " & TOOLBARNAME
    Public Const LANG_REGISTERED_EDITION As String = "REGISTERED EDITION"
    Public Const LANG_FREE_EDITION As String = "TRIAL EDITION"

    ''' <summary>
    ''' What fProgress runs: the checked folders of all mailboxes, the chosen folder, or the selected
    ''' e-mails into an existing MBOX.
    ''' </summary>
    Public Enum eBatchMode
        eBatchMailboxToMbox = 1
        eBatchFolderToMbox = 2
        eBatchEmailsToMbox = 3
    End Enum

    Public WorkMode As eBatchMode

    ''' <summary>Target file of a folder export or of an append to an existing MBOX.</summary>
    Public ChosenMboxFile As String = ""
    ''' <summary>Exchange folder id of the folder chosen in the tree, e.g. "Inbox/Projects".</summary>
    Public ChosenFolderId As String = ""
    ''' <summary>Display path of the chosen folder, e.g. "Inbox\Projects".</summary>
    Public ChosenFolderPath As String = ""
    ''' <summary>Destination folder of a batch export (one MBOX per folder).</summary>
    Public strPdfDestinationFolder As String = ""

    ''' <summary>Temporary files that ClearDeleteCacheFolders deletes.</summary>
    Public dicTempfolders As New List(Of String)

End Module

''' <summary>
''' Signing in to a mailbox from the login dialog, shared by the simple and the advanced window.
''' </summary>
Public Module mMailboxLogin

    ''' <summary>
    ''' Shows frmLogin; on OK connects the typed account (on-premises with its server and password,
    ''' or Office 365 through a sign-in token), keeps the connector in objMailAccountConnectors and
    ''' adds its folders to tvFolders. A failed sign-in removes the account the dialog just saved.
    ''' Returns the connector, or Nothing.
    ''' </summary>
    Public Function AddMailboxFromLogin(tvFolders As TreeView) As cExchangeConnector
10:     On Error GoTo L0
20:     Dim frmLoginMailbox As New frmLogin
30:     If frmLoginMailbox.ShowDialog() <> DialogResult.OK Then Return Nothing
40:     Dim objAccount As New cAccount
50:     With frmLoginMailbox
60:         objAccount.Email = LCase(Trim(.tbUserEmail.Text))
70:         objAccount.Password = .PasswordTextBox.Text
80:         objAccount.ExchangeType = .cbTypes.SelectedIndex
90:         objAccount.ExchangeServerAddress = .tbExchangeServer.Text
100:        objAccount.Remember = .chkRember.Checked
110:    End With
120:    If objMailAccountConnectors.ContainsKey(objAccount.Email) Then
130:        MsgBox("Account for " & objAccount.Email & " is already configured and opened!", MsgBoxStyle.Information, TOOLBARNAME)
140:        Return Nothing
150:    End If
160:    Dim objConnector As cExchangeConnector = ConnectMailbox(objAccount, tvFolders)
170:    If objConnector Is Nothing Then
180:        If strJustAddedMailAccount <> "" Then
190:            objGlobalSettings.Accounts.Remove(strJustAddedMailAccount)
200:            strJustAddedMailAccount = ""
210:            objGlobalSettings.SaveAccounts("")
220:        End If
230:        MsgBox("Could not sign in to the mailbox " & objAccount.Email & ".", MsgBoxStyle.Exclamation, TOOLBARNAME)
240:    End If
250:    Return objConnector
L0:
260:    subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "mMailboxLogin.AddMailboxFromLogin")
    End Function

    ''' <summary>
    ''' Connects the account; when connected, keeps the connector under its e-mail and lists its
    ''' folders in tvFolders (when given). Returns Nothing when the sign-in fails.
    ''' </summary>
    Public Function ConnectMailbox(objAccount As cAccount, tvFolders As TreeView) As cExchangeConnector
10:     On Error GoTo L0
20:     Dim objConnector As New cExchangeConnector(objAccount)
30:     If Not objConnector.Connected Then Return Nothing
40:     objMailAccountConnectors(objConnector.UserEmail) = objConnector
50:     If tvFolders IsNot Nothing Then
60:         objConnector.ListFoldersToTreeview(tvFolders)
70:         tvFolders.Nodes(objConnector.UserEmail).Expand()
80:     End If
90:     Return objConnector
L0:
100:    subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "mMailboxLogin.ConnectMailbox")
    End Function

    ''' <summary>
    ''' Fills colFoldersCollection from the checked folders of every mailbox in the tree: mailbox
    ''' address to (folder id to folder path, "Inbox\Projects"). Mailboxes with no checked folder are
    ''' left out. Returns the number of folders taken.
    ''' </summary>
    Public Function CollectCheckedFolders(tvFolders As TreeView) As Integer
10:     On Error GoTo L0
20:     Dim intCount As Integer = 0
30:     colFoldersCollection = New Dictionary(Of String, Dictionary(Of String, String))
40:     For Each objMailboxNode As TreeNode In tvFolders.Nodes
50:         Dim colFolders As New Dictionary(Of String, String)
60:         ScanFolderNodes(objMailboxNode, colFolders)
70:         If colFolders.Count > 0 Then
80:             colFoldersCollection(objMailboxNode.Name) = colFolders
90:             intCount += colFolders.Count
100:        End If
110:    Next
120:    Return intCount
L0:
130:    subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "mMailboxLogin.CollectCheckedFolders")
    End Function

    Private Sub ScanFolderNodes(objParent As TreeNode, colFolders As Dictionary(Of String, String))
10:     On Error GoTo L0
20:     For Each objNode As TreeNode In objParent.Nodes
30:         If objNode.Checked AndAlso Not colFolders.ContainsKey(objNode.Name) Then colFolders.Add(objNode.Name, Replace(objNode.Name, "/", "\"))
            ' Checked sub-folders of an unchecked folder are still taken.
40:         ScanFolderNodes(objNode, colFolders)
50:     Next
60:     Exit Sub
L0:
70:     subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "mMailboxLogin.ScanFolderNodes")
    End Sub

    ''' <summary>Copies every node (name, text, image, check, tag) of one tree into another.</summary>
    Public Sub CopyTreeNodes(tvSource As TreeView, tvTarget As TreeView)
10:     On Error GoTo L0
20:     tvTarget.Nodes.Clear()
30:     For Each objNode As TreeNode In tvSource.Nodes
40:         tvTarget.Nodes.Add(CType(objNode.Clone(), TreeNode))
50:     Next
60:     tvTarget.ExpandAll()
70:     Exit Sub
L0:
80:     subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "mMailboxLogin.CopyTreeNodes")
    End Sub

End Module
