''' <summary>
''' Members of the main form that its other parts call or its controls need but that were absent:
''' start-up, opening and closing PST files in the folder tree (after the PST converters' LoadPST),
''' listing and previewing the chosen folder, checking folders and emails, the three "Save as
''' PDF" buttons (checked folders, checked emails, the selected email) through fProgress, layout,
''' settings and the Help menu. Folder node Tags keep the suite's layout
''' "pst|name|folder path|store ID|entry ID|"; a PST's root node is named by its path.
''' </summary>
Partial Public Class fMain

    Private Sub fMain_Load(sender As Object, e As EventArgs) Handles MyBase.Load
10:     On Error GoTo L0
20:     Me.Text = APP_TITLE
30:     If blnRegistered Then
40:         lblVersion.Text = LANG_REGISTERED_EDITION
50:     Else
60:         lblVersion.Text = LANG_FREE_EDITION & " (" & fncGetTrialDaysRemaining() & " days left)"
70:     End If
80:     lvEmails.Columns.Clear()
90:     lvEmails.Columns.Add("Subject", "Subject", 260)
100:    lvEmails.Columns.Add("From", "From", 150)
110:    lvEmails.Columns.Add("To", "To", 150)
120:    lvEmails.Columns.Add("Received", "Received", 130)
130:    lvEmails.Columns.Add("Size", "Size", 70)
140:    lvEmails.Columns.Add("Attachments", "Attachments", 90)
150:    lvEmails.Columns.Add("Class", "Class", 100)
160:    objUISettings.ReadUICommon()
170:    lblFilter.Text = CONST_NO_FILTER
180:    lblPSTsOpened.Text = "PSTs Opened: 0"
190:    pbLoadingFolder.Visible = False
200:    lblLoadingFolder.Visible = False
210:    cbCancelLoading.Visible = False
220:    blnFinishedLoading = True
230:    subEmailPreview()
240:    Exit Sub
L0:
250:    subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "fMain.fMain_Load")
    End Sub

    ''' <summary>Opens a PST in its own RDO session (objRdoSessionCollection, keyed by its path) and adds its folder tree.</summary>
    Public Sub LoadPST(strPSTFilePath As String)
        Dim objStore As Object = Nothing
10:     On Error GoTo L0
20:     If objRdoSessionCollection.Contains(strPSTFilePath) Then Exit Sub
30:     If Not My.Computer.FileSystem.FileExists(strPSTFilePath) Then Exit Sub
40:     objRdoSession = Nothing
50:     StartRdoSession(True)
60:     On Error Resume Next
70:     objStore = objRdoSession.LogonPstStore(strPSTFilePath)
80:     Err.Clear()
90:     On Error GoTo L0
100:    If objStore Is Nothing Then
110:        MsgBox("The PST file could not be opened: " & strPSTFilePath, vbExclamation, APP_TITLE)
120:        Exit Sub
130:    End If
140:    objRdoSessionCollection.Add(objRdoSession, strPSTFilePath)
150:    Dim objRootNode As TreeNode = tvFolders.Nodes.Add(strPSTFilePath, fncGetFileName(strPSTFilePath) & " (" & fncGetFolderPath(strPSTFilePath) & ")", "pst", "pst")
160:    objRootNode.Tag = fncGetFileName(strPSTFilePath)
170:    objRootNode.Checked = lblFoldersList.Checked
180:    AddFolderNodes(objRootNode, objStore.IPMRootFolder, strPSTFilePath)
190:    objRootNode.Expand()
200:    lblPSTsOpened.Text = "PSTs Opened: " & tvFolders.Nodes.Count
210:    Exit Sub
L0:
220:    subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "fMain.LoadPST")
    End Sub

    Private Sub AddFolderNodes(objParentNode As TreeNode, objParentFolder As Object, strPSTFilePath As String)
        Dim strCaption As String
        Dim objNode As TreeNode
10:     On Error GoTo L0
20:     For Each objFolder As Object In objParentFolder.Folders
30:         If Sql <> "" Then
40:             strCaption = objFolder.Name & " (" & objFolder.Items.Restrict(Sql).Count & "/" & objFolder.Items.Count & ")"
50:         Else
60:             strCaption = objFolder.Name & " (" & objFolder.Items.Count & ")"
70:         End If
80:         objNode = objParentNode.Nodes.Add(objFolder.EntryID, strCaption, "folder", "folder")
90:         objNode.Tag = strPSTFilePath & "|" & objFolder.Name & "|" & objFolder.FolderPath & "|" & objFolder.StoreID & "|" & objFolder.EntryID & "|"
100:        objNode.Checked = lblFoldersList.Checked
110:        AddFolderNodes(objNode, objFolder, strPSTFilePath)
120:    Next
130:    Exit Sub
L0:
140:    subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "fMain.AddFolderNodes")
    End Sub

    Private Sub cmdOpen_Click(sender As Object, e As EventArgs) Handles cmdOpen.Click
10:     On Error GoTo L0
20:     OpenFileDialog1.Filter = "Outlook data files (*.pst)|*.pst|All files (*.*)|*.*"
30:     OpenFileDialog1.Multiselect = True
40:     If My.Computer.FileSystem.DirectoryExists(objUISettings.strLastPstFolder) Then OpenFileDialog1.InitialDirectory = objUISettings.strLastPstFolder
50:     If OpenFileDialog1.ShowDialog(Me) <> DialogResult.OK Then Exit Sub
60:     For Each strFile As String In OpenFileDialog1.FileNames
70:         LoadPST(strFile)
80:     Next
90:     objUISettings.strLastPstFolder = fncGetFolderPath(OpenFileDialog1.FileName)
100:    objUISettings.SaveUICommon()
110:    Exit Sub
L0:
120:    subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "fMain.cmdOpen_Click")
    End Sub

    ''' <summary>Closes the PST of the selected node: its session, its tree and, when it is listed, the email list.</summary>
    Private Sub cmdClosePst_Click(sender As Object, e As EventArgs) Handles cmdClosePst.Click
        Dim objRoot As TreeNode
10:     On Error GoTo L0
20:     If tvFolders.SelectedNode Is Nothing Then
30:         MsgBox("Select a PST or one of its folders to close it.", vbInformation, APP_TITLE)
40:         Exit Sub
50:     End If
60:     objRoot = FindRootNode(tvFolders.SelectedNode)
70:     If objRdoSessionCollection.Contains(objRoot.Name) Then
80:         ReleaseCOM(objRdoSessionCollection.Item(objRoot.Name), True)
90:         objRdoSessionCollection.Remove(objRoot.Name)
100:    End If
110:    If CStr(lvEmails.Tag) = objRoot.Name Then lvEmails.Items.Clear() : resetEmailPreview()
120:    tvFolders.Nodes.Remove(objRoot)
130:    lblPSTsOpened.Text = "PSTs Opened: " & tvFolders.Nodes.Count
140:    Exit Sub
L0:
150:    subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "fMain.cmdClosePst_Click")
    End Sub

    Private Sub tvFolders_AfterSelect(sender As Object, e As TreeViewEventArgs) Handles tvFolders.AfterSelect
10:     On Error GoTo L0
20:     If e.Node Is Nothing OrElse e.Node.Parent Is Nothing Then Exit Sub
30:     lblActiveFolder.Text = "Active Folder: " & GetPstFolderPathFromTag(e.Node.Tag)
40:     ListEmailsInLV(e.Node)
50:     Exit Sub
L0:
60:     subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "fMain.tvFolders_AfterSelect")
    End Sub

    ''' <summary>A checked or unchecked folder passes its state on to its sub folders.</summary>
    Private Sub tvFolders_AfterCheck(sender As Object, e As TreeViewEventArgs) Handles tvFolders.AfterCheck
10:     On Error GoTo L0
20:     If e.Action = TreeViewAction.Unknown Then Exit Sub
30:     SetChildNodesChecked(e.Node, e.Node.Checked)
40:     Exit Sub
L0:
50:     subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "fMain.tvFolders_AfterCheck")
    End Sub

    Private Sub SetChildNodesChecked(objParentNode As TreeNode, blnChecked As Boolean)
        For Each objNode As TreeNode In objParentNode.Nodes
            objNode.Checked = blnChecked
            SetChildNodesChecked(objNode, blnChecked)
        Next
    End Sub

    Private Sub lblFoldersList_CheckedChanged(sender As Object, e As EventArgs) Handles lblFoldersList.CheckedChanged
10:     On Error GoTo L0
20:     For Each objNode As TreeNode In tvFolders.Nodes
30:         objNode.Checked = lblFoldersList.Checked
40:         SetChildNodesChecked(objNode, lblFoldersList.Checked)
50:     Next
60:     Exit Sub
L0:
70:     subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "fMain.lblFoldersList_CheckedChanged")
    End Sub

    Private Sub lblFolderName_CheckedChanged(sender As Object, e As EventArgs) Handles lblFolderName.CheckedChanged
10:     On Error GoTo L0
20:     For Each objItem As ListViewItem In lvEmails.Items
30:         objItem.Checked = lblFolderName.Checked
40:     Next
50:     Exit Sub
L0:
60:     subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "fMain.lblFolderName_CheckedChanged")
    End Sub

    ''' <summary>Sorts the list by the clicked column and keeps the column and order for the next start.</summary>
    Private Sub lvEmails_ColumnClick(sender As Object, e As ColumnClickEventArgs) Handles lvEmails.ColumnClick
10:     On Error GoTo L0
20:     lvwBooks_ColumnClick(lvEmails, m_SortingColumn, e.Column)
30:     objUISettings.SortingColumnName = m_SortingColumn.Name
40:     objUISettings.SortingColumnOrder = Strings.Left(m_SortingColumn.Text, 1)
50:     objUISettings.SaveUICommon()
60:     Exit Sub
L0:
70:     subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "fMain.lvEmails_ColumnClick")
    End Sub

    ''' <summary>Shows the selected email: sender, recipients, subject, attachments and its body in the preview.</summary>
    Private Sub lvEmails_ItemSelectionChanged(sender As Object, e As ListViewItemSelectionChangedEventArgs) Handles lvEmails.ItemSelectionChanged
        Dim strNames As String = ""
10:     On Error GoTo L0
20:     If Not e.IsSelected Then Exit Sub
30:     resetEmailPreview()
40:     objSelectedEmail = objRdoSession.GetMessageFromID(e.Item.Name, e.Item.Tag)
50:     If objSelectedEmail Is Nothing Then Exit Sub
60:     tbFrom.Text = "From: " & objSelectedEmail.SenderName
70:     tbTo.Text = "To: " & objSelectedEmail.To
80:     tbSubject.Text = "Subject: " & objSelectedEmail.Subject
90:     For Each objAttachment As Object In objSelectedEmail.Attachments
100:        strNames = strNames & If(strNames = "", "", "; ") & objAttachment.FileName
110:    Next
120:    tbAttachments.Text = "Attachments: " & strNames
130:    wbPreview.DocumentText = If(objSelectedEmail.HTMLBody <> "", objSelectedEmail.HTMLBody, "<pre>" & System.Net.WebUtility.HtmlEncode(objSelectedEmail.Body) & "</pre>")
140:    Exit Sub
L0:
150:    subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "fMain.lvEmails_ItemSelectionChanged")
    End Sub

    Private Sub resetEmailPreview()
10:     On Error Resume Next
20:     objSelectedEmail = Nothing
30:     tbFrom.Text = "From:"
40:     tbTo.Text = "To:"
50:     tbSubject.Text = "Subject:"
60:     tbAttachments.Text = "Attachments:"
70:     wbPreview.DocumentText = ""
80:     Err.Clear()
    End Sub

    Private Sub cbCancelLoading_ButtonClick(sender As Object, e As EventArgs) Handles cbCancelLoading.ButtonClick
        blnCancelLoading = True
    End Sub

    Private Sub cbVertical_CheckedChanged(sender As Object, e As EventArgs) Handles cbVertical.CheckedChanged
        If cbVertical.Checked Then tblRight.Orientation = Orientation.Vertical
    End Sub

    Private Sub cbHorizontal_CheckedChanged(sender As Object, e As EventArgs) Handles cbHorizontal.CheckedChanged
        If cbHorizontal.Checked Then tblRight.Orientation = Orientation.Horizontal
    End Sub

#Region "Save as PDF"

    ''' <summary>
    ''' The checked folders of all open PSTs to PDF files under a chosen folder (the PST's folder
    ''' tree is kept), one PDF per email, or merged into one PDF per folder or per PST.
    ''' </summary>
    Private Sub cmdSaveAsPdfFolders_Click(sender As Object, e As EventArgs) Handles cmdSaveAsPdfFolders.Click
        Dim colFolders As Dictionary(Of String, String)
        Dim intAnswer As MsgBoxResult
10:     On Error GoTo L0
20:     If Not IsValidCall() Then Exit Sub
30:     colPSTs.Clear()
40:     colFoldersCollection = New Dictionary(Of String, Dictionary(Of String, String))
50:     For Each objNode As TreeNode In tvFolders.Nodes
60:         colFolders = New Dictionary(Of String, String)
70:         ScanCheckedFolders(objNode, colFolders)
80:         If colFolders.Count > 0 Then
90:             colFoldersCollection.Add(objNode.Name, colFolders)
100:            colPSTs.Add(objNode.Name, fncGetFileName(objNode.Name))
110:        End If
120:    Next
130:    If colFoldersCollection.Count = 0 Then
140:        MsgBox("You have not checked any folders in the PST files.", vbInformation, APP_TITLE)
150:        Exit Sub
160:    End If
170:    If Not AskForDestinationFolder() Then Exit Sub
180:    intAnswer = MsgBox("Merge all emails of each PST into one PDF?", vbYesNoCancel + vbQuestion, APP_TITLE)
190:    If intAnswer = MsgBoxResult.Cancel Then Exit Sub
200:    blnMergePstToOnePdf = (intAnswer = MsgBoxResult.Yes)
210:    blnMergeFolderToOnePdf = False
220:    If Not blnMergePstToOnePdf Then
230:        intAnswer = MsgBox("Merge the emails of each folder into one PDF?", vbYesNoCancel + vbQuestion, APP_TITLE)
240:        If intAnswer = MsgBoxResult.Cancel Then Exit Sub
250:        blnMergeFolderToOnePdf = (intAnswer = MsgBoxResult.Yes)
260:    End If
270:    RunInProgress(eBatchMode.eBatchPstToPDF)
280:    Exit Sub
L0:
290:    subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "fMain.cmdSaveAsPdfFolders_Click")
    End Sub

    ''' <summary>colFolders: folder path -> tag of every checked folder under the node.</summary>
    Private Sub ScanCheckedFolders(objParentNode As TreeNode, colFolders As Dictionary(Of String, String))
        For Each objNode As TreeNode In objParentNode.Nodes
            If objNode.Checked AndAlso Not colFolders.ContainsKey(GetPstFolderPathFromTag(objNode.Tag)) Then colFolders.Add(GetPstFolderPathFromTag(objNode.Tag), objNode.Tag)
            ScanCheckedFolders(objNode, colFolders)
        Next
    End Sub

    ''' <summary>The checked emails of the list to PDF files, or merged into one PDF named after the folder.</summary>
    Private Sub cmdSaveAsPdfEmails_Click(sender As Object, e As EventArgs) Handles cmdSaveAsPdfEmails.Click
        Dim intAnswer As MsgBoxResult
10:     On Error GoTo L0
20:     If Not IsValidCall() Then Exit Sub
30:     colItems.Clear()
40:     For Each objItem As ListViewItem In lvEmails.CheckedItems
50:         If Not colItems.ContainsKey(objItem.Name) Then colItems.Add(objItem.Name, objItem.Tag)
60:     Next
70:     If colItems.Count = 0 Then
80:         MsgBox("You have not checked any emails in the list.", vbInformation, APP_TITLE)
90:         Exit Sub
100:    End If
110:    If Not AskForDestinationFolder() Then Exit Sub
120:    intAnswer = MsgBox("Merge the checked emails into one PDF?", vbYesNoCancel + vbQuestion, APP_TITLE)
130:    If intAnswer = MsgBoxResult.Cancel Then Exit Sub
140:    blnMergeEmailsToOnePdf = (intAnswer = MsgBoxResult.Yes)
150:    strOnePdfName = GetValidWindowsFileName(If(tvFolders.SelectedNode IsNot Nothing, GetPstFolderNameFromTag(tvFolders.SelectedNode.Tag), "Emails"))
160:    strCurrentPstPath = CStr(lvEmails.Tag)
170:    RunInProgress(eBatchMode.eBatchEmailsToPDF)
180:    Exit Sub
L0:
190:    subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "fMain.cmdSaveAsPdfEmails_Click")
    End Sub

    ''' <summary>The selected email to one PDF.</summary>
    Private Sub cmdSaveAsPdfEmail_Click(sender As Object, e As EventArgs) Handles cmdSaveAsPdfEmail.Click
10:     On Error GoTo L0
20:     If Not IsValidCall() Then Exit Sub
30:     If lvEmails.SelectedItems.Count = 0 Then
40:         MsgBox("Select an email in the list first.", vbInformation, APP_TITLE)
50:         Exit Sub
60:     End If
70:     colItems.Clear()
80:     colItems.Add(lvEmails.SelectedItems(0).Name, lvEmails.SelectedItems(0).Tag)
90:     If Not AskForDestinationFolder() Then Exit Sub
100:    blnMergeEmailsToOnePdf = False
110:    strCurrentPstPath = CStr(lvEmails.Tag)
120:    RunInProgress(eBatchMode.eBatchEmailsToPDF)
130:    Exit Sub
L0:
140:    subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "fMain.cmdSaveAsPdfEmail_Click")
    End Sub

    Private Function AskForDestinationFolder() As Boolean
10:     On Error GoTo L0
        Using FBD As New FolderBrowserDialog
20:         If My.Computer.FileSystem.DirectoryExists(objUISettings.strDestinationFolder) Then FBD.SelectedPath = objUISettings.strDestinationFolder
30:         FBD.ShowNewFolderButton = True
40:         FBD.Description = "Choose a destination folder from your disk where the PDF files would be saved."
50:         If FBD.ShowDialog(Me) <> DialogResult.OK Then Return False
60:         strPdfDestinationFolder = FBD.SelectedPath
70:     End Using
80:     objUISettings.strDestinationFolder = strPdfDestinationFolder
90:     objUISettings.SaveUICommon()
100:    Return True
L0:
110:    subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "fMain.AskForDestinationFolder")
120:    Return False
    End Function

    Private Sub RunInProgress(enMode As eBatchMode)
10:     On Error GoTo L0
20:     WorkMode = enMode
30:     InitializeWatermarkSecurity()
40:     frmOutlookAlert = New fProgress
50:     frmOutlookAlert.SQL = Sql
60:     If frmOutlookAlert.ShowDialog(Me) = DialogResult.OK Then
70:         If MsgBox("The PDF files are saved in " & strPdfDestinationFolder & ". Open the folder?", vbYesNo + vbInformation, APP_TITLE) = MsgBoxResult.Yes Then ExecuteShell(strPdfDestinationFolder)
80:     End If
90:     frmOutlookAlert = Nothing
100:    WorkMode = eBatchMode.Manual
110:    Exit Sub
L0:
120:    subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "fMain.RunInProgress")
    End Sub

#End Region

#Region "Settings and Help"

    Private Sub cmdSettings_Click(sender As Object, e As EventArgs) Handles cmdSettings.Click
        subShowSettings(0)
    End Sub

    Private Sub HelpManualToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles HelpManualToolStripMenuItem.Click
        OpenHelpPDFFile()
    End Sub

    Private Sub ProductWebsiteToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ProductWebsiteToolStripMenuItem.Click
        ProductUrl()
    End Sub

    Private Sub FAQsToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles FAQsToolStripMenuItem.Click
        KnowledgeBaseUrl()
    End Sub

    Private Sub LicenseInformationToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles LicenseInformationToolStripMenuItem.Click
10:     On Error GoTo L0
20:     fncRegisterNow()
30:     lblVersion.Text = If(blnRegistered, LANG_REGISTERED_EDITION, LANG_FREE_EDITION & " (" & fncGetTrialDaysRemaining() & " days left)")
40:     Exit Sub
L0:
50:     subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "fMain.LicenseInformationToolStripMenuItem_Click")
    End Sub

    Private Sub CheckSupportValidityToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles CheckSupportValidityToolStripMenuItem.Click
        subCheckSupportSubscription()
    End Sub

    Private Sub AboutToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles AboutToolStripMenuItem.Click
        Using frm As New frmAbout
            frm.ShowDialog(Me)
        End Using
    End Sub

#End Region

End Class
