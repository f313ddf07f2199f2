''' <summary>
''' Members of the advanced-mode window that its callers use and that were not among its pieces:
''' taking over the simple mode's tree, saving one message, and the handlers of the buttons and
''' menu items that had none.
''' </summary>
Partial Public Class fMain

    ''' <summary>Shows the PSTs opened in the simple mode (their sessions stay in objRdoSessionCollection).</summary>
    Public Sub CopyAccountsFromSimpleMode(ByVal tvAccountsSimple As TreeView)
10:     On Error GoTo L0
20:     tvAccounts.Nodes.Clear()
30:     tvAccounts.ImageList = il16
40:     If objRdoSessionCollection.Count > 0 Then
50:         CopyTreeNodes(tvAccountsSimple, tvAccounts)
60:         lblPSTsOpened.Text = "PSTs Opened: " & objRdoSessionCollection.Count
70:         lblAccountsList.Text = "PST Files (" & objRdoSessionCollection.Count & ")"
80:         If Sql <> "" Then
90:             Me.cbFilterPst.Image = il16.Images("filter_applied")
100:            Me.lblFilter.Text = CONST_FILTER_APPLIED
110:            Call ApplyFilterToTreeView()
120:        End If
130:        Me.cbFilterPst.Enabled = True
140:        Me.cbRemoveFilter.Enabled = True
150:        Me.cmdClosePst.Enabled = True
160:        pAccountsInfo.Visible = False
170:        tvAccounts.Visible = True
180:    End If
190:    Exit Sub
L0:
200:    subGlobalErrorHandler(Err.Description, Err.Number, Erl, "fMain.CopyAccountsFromSimpleMode")
    End Sub

    ''' <summary>Saves the one selected message as a .msg file the user names.</summary>
    Private Sub SaveEmailToMsg()
10:     On Error GoTo L0
20:     If Not IsValidCall() Then Exit Sub
30:     Dim objItem As ListViewItem = lvEmails.SelectedItems(0)
40:     If objRdoSessionCollection.Contains(CStr(lvEmails.Tag)) Then objRdoSession = objRdoSessionCollection(CStr(lvEmails.Tag))
50:     Dim objMail As Object = objRdoSession.GetMessageFromID(objItem.Name, objItem.Tag)
60:     SaveFileDialog1.Filter = "Outlook message (*.msg)|*.msg"
70:     SaveFileDialog1.FileName = GetValidWindowsFileName(objMail.Subject) & ".msg"
80:     If My.Computer.FileSystem.DirectoryExists(objUISettings.EmailDestinationFolder) Then SaveFileDialog1.InitialDirectory = objUISettings.EmailDestinationFolder
90:     If SaveFileDialog1.ShowDialog(Me) = DialogResult.OK Then
100:        objMail.SaveAs(SaveFileDialog1.FileName, 1035)
110:        objUISettings.EmailDestinationFolder = fncGetFolderPath(SaveFileDialog1.FileName)
120:        objUISettings.SaveUICommon()
130:    End If
140:    Call mRedemption.ReleaseCOM(objMail, True)
150:    Exit Sub
L0:
160:    subGlobalErrorHandler(Err.Description, Err.Number, Erl, "fMain.SaveEmailToMsg")
    End Sub

    Private Sub SaveSelectedItemsToPDFInBulkToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles SaveSelectedItemsToPDFInBulkToolStripMenuItem.Click
        subSaveEmailsToMsgs(eEmailsToMsg.SelectedItems)
    End Sub

    Private Sub SaveCheckedItemsToPDFInBulkToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles SaveCheckedItemsToPDFInBulkToolStripMenuItem.Click
        subSaveEmailsToMsgs(eEmailsToMsg.CheckedItems)
    End Sub

    Private Sub SaveAllItemsOfTheFolderToPDFInBulkToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles SaveAllItemsOfTheFolderToPDFInBulkToolStripMenuItem.Click
        subSaveEmailsToMsgs(eEmailsToMsg.AllItems)
    End Sub

    ''' <summary>Opens the Save menu (selected, checked or all messages) under the button.</summary>
    Private Sub cmdSaveAsPdfEmails_Click(sender As Object, e As EventArgs) Handles cmdSaveAsPdfEmails.Click
        Call ShowPopUpMenuButton(Me.cmsFolderSsave, Me.cmdSaveAsPdfEmails)
    End Sub

    ''' <summary>Saves every checked folder of every open PST as .msg files, through fProgress.</summary>
    Private Sub cmdSaveAsPdfFolders_Click(sender As Object, e As EventArgs) Handles cmdSaveAsPdfFolders.Click
10:     On Error GoTo L0
20:     If Not IsValidCall() Then Exit Sub
30:     If tvAccounts.Nodes.Count = 0 Then Exit Sub
40:     If My.Computer.FileSystem.DirectoryExists(objUISettings.FolderDestinationFolder) Then FBD.SelectedPath = objUISettings.FolderDestinationFolder
50:     FBD.ShowNewFolderButton = True
60:     FBD.Description = "Choose a destination folder from your disk where the MSG files would be saved."
70:     If FBD.ShowDialog() <> DialogResult.OK Then Exit Sub
80:     strPdfDestinationFolder = FBD.SelectedPath
90:     objUISettings.FolderDestinationFolder = FBD.SelectedPath
100:    objUISettings.SaveUICommon()
110:    WorkMode = eBatchMode.eBatchPstToPDF
120:    colPSTs.Clear()
130:    colFoldersCollection = New Dictionary(Of String, Dictionary(Of String, String))
140:    For Each objPstNode As TreeNode In tvAccounts.Nodes
150:        colPSTs.Add(objPstNode.Name, objPstNode.Tag)
160:        Dim colFolders As New Dictionary(Of String, String)
170:        ScanPSTNodes(objPstNode, colFolders)
180:        If colFolders.Count > 0 Then colFoldersCollection.Add(objPstNode.Name, colFolders)
190:    Next
200:    If colFoldersCollection.Count = 0 Then
210:        MsgBox("You have not checked any folders in the PST stores", vbInformation, "PST to MSG Converter")
220:        Exit Sub
230:    End If
240:    frmOutlookAlert = New fProgress
250:    frmOutlookAlert.SQL = Sql
260:    frmOutlookAlert.ShowDialog(Me)
270:    Exit Sub
L0:
280:    subGlobalErrorHandler(Err.Description, Err.Number, Erl, "fMain.cmdSaveAsPdfFolders_Click")
    End Sub

    ''' <summary>Closes the PST of the selected node: its session and its tree go.</summary>
    Private Sub cmdClosePst_Click(sender As Object, e As EventArgs) Handles cmdClosePst.Click
10:     On Error GoTo L0
20:     Dim objNode As TreeNode = tvAccounts.SelectedNode
30:     If objNode Is Nothing Then Exit Sub
40:     While objNode.Parent IsNot Nothing
50:         objNode = objNode.Parent
60:     End While
70:     If objRdoSessionCollection.Contains(objNode.Name) Then
80:         Dim objSession As Object = objRdoSessionCollection(objNode.Name)
90:         objSession.Logoff()
100:        objRdoSessionCollection.Remove(objNode.Name)
110:    End If
120:    tvAccounts.Nodes.Remove(objNode)
130:    lvEmails.Items.Clear()
140:    lblPSTsOpened.Text = "PSTs Opened: " & objRdoSessionCollection.Count
150:    lblAccountsList.Text = "PST Files (" & objRdoSessionCollection.Count & ")"
160:    If objRdoSessionCollection.Count = 0 Then
170:        cmdClosePst.Enabled = False
180:        tvAccounts.Visible = False
190:        pAccountsInfo.Visible = True
200:    End If
210:    Exit Sub
L0:
220:    subGlobalErrorHandler(Err.Description, Err.Number, Erl, "fMain.cmdClosePst_Click")
    End Sub

    ''' <summary>Back to the simple mode, which takes over the open PSTs.</summary>
    Private Sub cmdSimpleMode_Click(sender As Object, e As EventArgs) Handles cmdSimpleMode.Click
10:     On Error GoTo L0
20:     blnCancel = True
30:     Me.DialogResult = DialogResult.Cancel
40:     Me.Hide()
50:     frmbatch = New frmBatchConvert
60:     frmbatch.CopyAccountsFromAdvancedMode(Me.tvAccounts)
70:     frmbatch.ShowDialog()
80:     frmbatch = Nothing
90:     Exit Sub
L0:
100:    subGlobalErrorHandler(Err.Description, Err.Number, Erl, "fMain.cmdSimpleMode_Click")
    End Sub
End Class
