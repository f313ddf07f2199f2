''' <summary>
''' Shared state of the M365 Email to MBOX Converter: names, the work mode fProgress runs,
''' export targets and the temporary files of a run. Settings, accounts, paging and filter state are
''' the Microsoft 365 connector's (PeldeNor.M365EmailToMsg mGlobal/mMain).
''' </summary>
Public Module mGlobal

    Public Const TOOLBARNAME As String = "M365 Email to MBOX Converter"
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
    ''' <summary>Folder id of the folder chosen in the tree, e.g. "Inbox/Projects".</summary>
    Public ChosenFolderId As String = ""
    ''' <summary>Display path of the chosen folder, e.g. "Inbox\Projects".</summary>
    Public ChosenFolderPath As String = ""
    ''' <summary>Destination folder of a batch export (one MBOX per folder).</summary>
    Public strPdfDestinationFolder As String = ""

    ''' <summary>Sender or year groups of temporary .msg files while a split export runs.</summary>
    Public objMsgCollectionDic As New Dictionary(Of String, Collection)
    ''' <summary>Temporary files that ClearDeleteCacheFolders deletes.</summary>
    Public dicTempfolders As New List(Of String)

End Module

''' <summary>
''' Signing in to a mailbox from the login dialog, shared by the simple and the advanced window.
''' </summary>
Public Module mMailboxLogin

    ''' <summary>
    ''' Shows frmLogin; on OK signs in to the typed Microsoft 365 mailbox, keeps the connector in
    ''' objMailAccountConnectors and adds its folders to tvFolders. A failed sign-in removes the
    ''' account the dialog just saved. Returns the connector, or Nothing.
    ''' </summary>
    Public Function AddMailboxFromLogin(tvFolders As TreeView) As c365Connector
10:     On Error GoTo L0
20:     Dim frmLoginMailbox As New frmLogin
30:     If frmLoginMailbox.ShowDialog() <> DialogResult.OK Then Return Nothing
40:     Dim strMailbox As String = LCase(Trim(frmLoginMailbox.tbUserEmail.Text))
50:     If objMailAccountConnectors.ContainsKey(strMailbox) Then
60:         MsgBox("Account for " & strMailbox & " is already configured and opened!", MsgBoxStyle.Information, TOOLBARNAME)
70:         Return Nothing
80:     End If
90:     Dim objConnector As c365Connector = ConnectMailbox(strMailbox, tvFolders)
100:    If objConnector Is Nothing Then
110:        If strJustAddedMailAccount <> "" Then
120:            objGlobalSettings.Accounts.Remove(strJustAddedMailAccount)
130:            strJustAddedMailAccount = ""
140:            objGlobalSettings.SaveAccounts("")
150:        End If
160:        MsgBox("Could not sign in to the mailbox " & strMailbox & ".", MsgBoxStyle.Exclamation, TOOLBARNAME)
170:    End If
180:    Return objConnector
L0:
190:    subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "mMailboxLogin.AddMailboxFromLogin")
    End Function

    ''' <summary>
    ''' Signs in to the mailbox (Microsoft 365 sign-in); when connected, keeps the connector under
    ''' its e-mail and lists its folders in tvFolders (when given). Nothing when the sign-in fails.
    ''' </summary>
    Public Function ConnectMailbox(strMailbox As String, tvFolders As TreeView) As c365Connector
10:     On Error GoTo L0
20:     Dim objConnector As New c365Connector(strMailbox)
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
    ''' Shows frmFilters with the current filter; OK puts its choices into enFilterData (dates
    ''' through GetTimePeriod) and applies the filter, Abort removes it. Returns the dialog result.
    ''' </summary>
    Public Function EditFilter(owner As Form) As DialogResult
10:     On Error GoTo L0
20:     Dim frmFilter As New frmFilters
30:     frmFilter.setCaptions()
40:     frmFilter.tbKeywords.Text = enFilterData.fKeyword
50:     frmFilter.tbFrom.Text = enFilterData.fFrom
60:     frmFilter.chkUnread.Checked = enFilterData.OnlyUnreadEmails
70:     frmFilter.chkHasAttachments.Checked = enFilterData.OnlyAttachments
80:     If enFilterData.fTimeValue <> "" Then frmFilter.cmbTimeValue.Text = enFilterData.fTimeValue
90:     If IsValidDate(enFilterData.dteStartDate) Then frmFilter.dtStart.Value = enFilterData.dteStartDate
100:    If IsValidDate(enFilterData.dteEndDate) Then frmFilter.dtEnd.Value = enFilterData.dteEndDate
110:    Dim dResult As DialogResult = frmFilter.ShowDialog(owner)
120:    If dResult = DialogResult.OK Then
130:        blnFilteredApplied = True
140:        enFilterData = New structFilterData
150:        enFilterData.fKeyword = frmFilter.tbKeywords.Text
160:        enFilterData.fFrom = frmFilter.tbFrom.Text
170:        enFilterData.OnlyUnreadEmails = frmFilter.chkUnread.Checked
180:        enFilterData.OnlyAttachments = frmFilter.chkHasAttachments.Checked
190:        enFilterData.fTimeValue = frmFilter.cmbTimeValue.Text
200:        enFilterData.dteStartDate = frmFilter.dtStart.Value
210:        enFilterData.dteEndDate = frmFilter.dtEnd.Value
220:        GetTimePeriod(frmFilter.cmbTimeValue.Text, frmFilter)
230:    ElseIf dResult = DialogResult.Abort Then
240:        blnFilteredApplied = False
250:        enFilterData = New structFilterData
260:    End If
270:    Return dResult
L0:
280:    subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "mMailboxLogin.EditFilter")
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
