' Sets up tooltips, builds ordinal page labels, and drives the main form's account tree and email
' list. Opening an account shows a login dialog and builds an IMAP connector. A connected
' connector is stored in the shared objImapConnectors dictionary, keyed by user name, and its
' folders are listed into tvAccounts; CopyAccountsFromSimpleMode repeats that listing for
' connectors already stored. Selecting a folder node resets filter and progress state and starts
' BackgroundWorker1: DoWork calls ListEmailsInLV, ProgressChanged updates the label and bar, and
' RunWorkerCompleted brings the list view back. Each routine sends runtime errors to
' mErrorHandling.subGlobalErrorHandler with a label.
Imports System.ComponentModel
Imports GemBox.Email
Imports GemBox.Spreadsheet

Partial Public Class fMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The page size in the five paging tooltips is the literal 100 written into each text, so
    ''' changing it means editing every one of those strings.
    ''' </summary>
    Private Sub subSetupTTForPages()
        On Error GoTo ErrorHandler

        With TT
            .SetToolTip(cbFirst, "Display the 1st " & 100 & " emails")
            .SetToolTip(cbPrevious, "Display the previous " & 100 & " emails")
            .SetToolTip(tbPages, "Currently displaying the " & 100 & " emails)")
            .SetToolTip(cbNext, "Display the next " & 100 & " emails")
            .SetToolTip(cbLast, "Display the last " & 100 & " emails")

            .SetToolTip(cbUp, "Place the selected item one level up in the basket")
            .SetToolTip(cbDown, "Place the selected item one level down in the baseket")
            .SetToolTip(cbAdd, "Add files from your computer to the basket")
            .SetToolTip(cbRemove, "Remove the selected emails/files from the basket")
            .SetToolTip(cbReset, "Clear all items from the basket")
            .SetToolTip(cbFilterPst, "Apply filter to emails listing of the current folder")
            .SetToolTip(cbRemoveFilter, "Remove filter from the emails listing of the current folder")

            .SetToolTip(cmdSaveAsPdfFolders, "Save emails from the checked folders to PDF in bulk")
            .SetToolTip(cmdSaveAsPdfEmails, "Save checked emails from the current folder to PDF in bulk")
            .SetToolTip(cmdSaveAsPdfBasket, "Save the emails/files from the basket to PDF")
        End With

        Exit Sub

ErrorHandler:
        Call mErrorHandling.subGlobalErrorHandler(Err.Description, Err.Number, Erl, "fMain.subSetupTTForPages")
    End Sub

    ''' <summary>
    ''' Appends an ordinal suffix to the page number. Only the values in the two Case lists get "st"
    ''' or "nd"; anything else, such as 11 or 12, falls to Case Else and gets "th".
    ''' </summary>
    Private Function GetPageTH(ByVal intPage As Integer) As String
        On Error GoTo ErrorHandler

        Dim strTH As String = ""

        Select Case intPage
            Case 1, 21, 31, 41, 51, 61, 71, 81, 91, 101
                strTH = "st"
            Case 2, 22, 32, 42, 52, 62, 72, 82, 92, 102
                strTH = "nd"
            Case Else
                strTH = "th"
        End Select

        ' The suffix is joined after the number, so 21 yields "21st" and 102 yields "102nd".
        strTH = intPage & strTH

        Return strTH

ErrorHandler:
        Call mErrorHandling.subGlobalErrorHandler(Err.Description, Err.Number, Erl, "fMain.Function")
    End Function

    Private Sub cmdOpen_Click(sender As Object, e As EventArgs) Handles cmdOpen.Click
        On Error GoTo ErrorHandler

        Dim frmNew As New frmLogin()
        Dim objImapConnector As cImapConnector

        ' Nothing is opened unless the dialog returns OK, but the status labels and tree layout
        ' below are refreshed in either case.
        If frmNew.ShowDialog() = DialogResult.OK Then
            With frmNew
                ' The dictionary is keyed by user name, so opening the same account twice is
                ' refused before any connection is attempted.
                If objImapConnectors.ContainsKey(.tbUserName.Text) = True Then
                    MsgBox("Gmail Account for " & .tbUserName.Text & " is already configured and opened!")
                    Exit Sub
                End If

                enImapLogin.UserName = .tbUserName.Text
                enImapLogin.Password = .PasswordTextBox.Text
                ' The combo's selected index becomes the authentication type: index 0 builds the
                ' connector from the user name alone, and any other index also passes the
                ' password.
                enImapLogin.AuthenticationType = .cbTypes.SelectedIndex
            End With

            If enImapLogin.AuthenticationType = 0 Then
                objImapConnector = New cImapConnector(enImapLogin.UserName)
            Else
                objImapConnector = New cImapConnector(enImapLogin.UserName, enImapLogin.Password)
            End If

            ' Only a connected connector is stored and listed. The ContainsKey check guards Add,
            ' which throws on a duplicate key.
            If objImapConnector.Connected = True Then
                If objImapConnectors.ContainsKey(objImapConnector.UserName) = False Then
                    objImapConnectors.Add(objImapConnector.UserName, objImapConnector)
                End If

                objImapConnector.ListImapFoldersToTreeview(tvAccounts)
            Else
                ' After a failed connection, an account recorded in strJustAddedImapAccount is
                ' removed from the settings, the marker is cleared and the account list is saved
                ' again, so the failed entry does not stay saved.
                If strJustAddedImapAccount <> "" Then
                    objGlobalSettings.Accounts.Remove(strJustAddedImapAccount)
                    strJustAddedImapAccount = ""
                    objGlobalSettings.SaveAccounts("")
                End If
            End If
        End If

        lblImapAccountsStatus.Text = "Gmail Accounts: " & objImapConnectors.Count
        lblAccountsList.Text = "Accounts (" & objImapConnectors.Count & ")"

        ' Once at least one account exists, folder saving is enabled and the tree view takes the
        ' info panel's place at column 0, row 1 of tlpAccounts; with zero accounts the panel
        ' stays.
        If objImapConnectors.Count > 0 Then
            cmdSaveAsPdfFolders.Enabled = True

            tlpAccounts.Controls.Remove(pAccountsInfo)
            tlpAccounts.Controls.Add(tvAccounts, 0, 1)
            tvAccounts.Dock = DockStyle.Fill
            tvAccounts.ExpandAll()

            pAccountsInfo.Visible = False
            tvAccounts.Visible = True
        End If

        Exit Sub

ErrorHandler:
        Call mErrorHandling.subGlobalErrorHandler(Err.Description, Err.Number, Erl, "fMain.cmdOpen_Click")
    End Sub

    Public Sub CopyAccountsFromSimpleMode()
        On Error GoTo ErrorHandler

        ' Attaches il16 and then lists the folders of every connector already in
        ' objImapConnectors, doing for all stored accounts what cmdOpen_Click does for one new
        ' account.
        tvAccounts.ImageList = il16

        If objImapConnectors.Count > 0 Then
            Dim objImapConnector As cImapConnector

            For Each objImapConnector In objImapConnectors.Values
                objImapConnector.ListImapFoldersToTreeview(tvAccounts)
            Next

            lblImapAccountsStatus.Text = "Gmail Accounts: " & objImapConnectors.Count
            lblAccountsList.Text = "Accounts (" & objImapConnectors.Count & ")"

            If objImapConnectors.Count > 0 Then
                cmdSaveAsPdfFolders.Enabled = True

                tlpAccounts.Controls.Remove(pAccountsInfo)
                tlpAccounts.Controls.Add(tvAccounts, 0, 1)
                tvAccounts.Dock = DockStyle.Fill

                pAccountsInfo.Visible = False
                tvAccounts.Visible = True
                tvAccounts.ExpandAll()
            End If

        End If

        Exit Sub

ErrorHandler:
        Call mErrorHandling.subGlobalErrorHandler(Err.Description, Err.Number, Erl, "fMain.CopyAccountsFromSimpleMode")
    End Sub

    Private Sub tvFolders_AfterSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles tvAccounts.AfterSelect
        On Error GoTo ErrorHandler

        If e.Node.Parent Is Nothing Then
            'Clicked node is an account! Skip
            Exit Sub
        End If

        ' A folder selection made while either worker is busy is ignored. This keeps
        ' RunWorkerAsync from being called on a running worker, which would throw.
        If BackgroundWorker2.IsBusy = True Then Exit Sub
        If BackgroundWorker1.IsBusy = True Then Exit Sub

        lblLoading.Text = ""
        lblPercentage.Text = ""

        lblSearchInfo.Text = "Tip: Double-click an email to preview the content"

        ' Switching folders drops any applied filter and its stored criteria, so each new listing
        ' starts unfiltered.
        blnFilteredApplied = False
        enFilterData = New structFilterData()

        lblFilterStatus.Text = CONST_NO_FILTER
        cbFilterPst.Image = il16.Images("filter")

        pb.Value = 0
        pb.Visible = False
        lvEmails.Visible = False
        pFolderInfo.Visible = True
        lvEmails.Items.Clear()

        ' The cancel button sits in column 2, row 0 of the top layout only while the load runs;
        ' RunWorkerCompleted removes it again.
        tlpFolderTop.Controls.Add(cmdCancelLoad, 2, 0)
        cmdCancelLoad.Visible = True
        cmdCancelLoad.Dock = DockStyle.Fill

        'Load emails from folder
        BackgroundWorker1.CancelAsync()
        BackgroundWorker1.RunWorkerAsync()

        Exit Sub

ErrorHandler:
        Call mErrorHandling.subGlobalErrorHandler(Err.Description, Err.Number, Erl, "fMain.tvFolders_AfterSelect")
    End Sub

    Private Sub BackgroundWorker1_DoWork(ByVal sender As System.Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles BackgroundWorker1.DoWork
        On Error GoTo ErrorHandler

        ' Runs on the worker thread and passes the worker and its event arguments on to
        ' ListEmailsInLV, which performs the folder load.
        lblStatusInfo.Text = "Please wait... Displaying emails from selected folder"
        ListEmailsInLV(BackgroundWorker1, e)

        Exit Sub

ErrorHandler:
        Call mErrorHandling.subGlobalErrorHandler(Err.Description, Err.Number, Erl, "fMain.BackgroundWorker1_DoWork")
    End Sub

    Private Sub BackgroundWorker1_ProgressChanged(ByVal sender As Object, ByVal e As System.ComponentModel.ProgressChangedEventArgs) Handles BackgroundWorker1.ProgressChanged
        On Error GoTo ErrorHandler

        ' Only reports whose UserState is a ProgressDialogUpdate are shown. Maximum is set before
        ' Value so that the value stays in range. For example, value 25 of maximum 200 gives 12.5,
        ' and CInt rounds that to 12 %.
        If TypeOf e.UserState Is ProgressDialogUpdate Then
            Dim pdu As ProgressDialogUpdate = CType(e.UserState, ProgressDialogUpdate)

            lblLoading.Text = pdu.Text
            pb.Maximum = pdu.Maximum
            pb.Value = e.ProgressPercentage

            lblPercentage.Text = "Progress Status (" & CInt(pb.Value / pb.Maximum * 100) & " %)"
            pb.Visible = True
        End If

        Exit Sub

ErrorHandler:
        Call mErrorHandling.subGlobalErrorHandler(Err.Description, Err.Number, Erl, "fMain.BackgroundWorker1_ProgressChanged")
    End Sub

    Private Sub BackgroundWorker1_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles BackgroundWorker1.RunWorkerCompleted
        On Error GoTo ErrorHandler

        ' Runs when the load finishes, is cancelled or fails. It shows the list view, hides the
        ' folder info panel and removes the cancel button added in tvFolders_AfterSelect.
        pb.Visible = False
        lvEmails.Visible = True
        pFolderInfo.Visible = False

        tlpFolderTop.Controls.Remove(cmdCancelLoad)
        cmdCancelLoad.Visible = False

        Exit Sub

ErrorHandler:
        Call mErrorHandling.subGlobalErrorHandler(Err.Description, Err.Number, Erl, "fMain.BackgroundWorker1_RunWorkerCompleted")
    End Sub

End Class
