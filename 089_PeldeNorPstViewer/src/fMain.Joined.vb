''' <summary>
''' Members of the PST Viewer's main form that its other parts call but that were absent: opening a
''' PST into the tree (after the PST converters' LoadPST), listing the chosen folder, the DOCX and
''' MBOX exports of checked folders and emails, and the export menus of the PST and folder buttons.
''' Folder node Tags keep the suite's layout "pst|name|folder path|store ID|entry ID|".
''' </summary>
Partial Public Class fMain

    ''' <summary>Opens a PST in its own RDO session (objRdoSessionCollection, keyed by its path) and adds its folder tree.</summary>
    Public Sub LoadPST(strPSTFilePath As String)
10:     On Error GoTo L0
20:     If objRdoSessionCollection.Contains(strPSTFilePath) Then Exit Sub
30:     If Not My.Computer.FileSystem.FileExists(strPSTFilePath) Then Exit Sub
40:     objRdoSession = Nothing
50:     StartRdoSession(True)
        Dim objStore As Object = Nothing
60:     On Error Resume Next
70:     objStore = objRdoSession.LogonPstStore(strPSTFilePath)
80:     Err.Clear()
90:     On Error GoTo L0
100:    If objStore Is Nothing Then
110:        MsgBox("The PST file could not be opened: " & strPSTFilePath, vbExclamation, APP_TITLE)
120:        Exit Sub
130:    End If
140:    objRdoSessionCollection.Add(objRdoSession, strPSTFilePath)
150:    Dim objRootNode As TreeNode = tvAccounts.Nodes.Add(strPSTFilePath, fncGetFileName(strPSTFilePath) & " (" & fncGetFolderPath(strPSTFilePath) & ")", "pst")
160:    objRootNode.Tag = fncGetFileName(strPSTFilePath)
170:    objRootNode.Checked = lblAccountsList.Checked
180:    AddFolderNodes(objRootNode, objStore.IPMRootFolder, strPSTFilePath)
190:    objRootNode.Expand()
200:    Exit Sub
L0:
210:    subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "fMain.LoadPST")
    End Sub

    Private Sub AddFolderNodes(objParentNode As TreeNode, objParentFolder As Object, strPSTFilePath As String)
10:     On Error GoTo L0
20:     For Each objFolder As Object In objParentFolder.Folders
            Dim strCaption As String
30:         If SQL <> "" Then
40:             strCaption = objFolder.Name & " (" & objFolder.Items.Restrict(SQL).Count & "/" & objFolder.Items.Count & ")"
50:         Else
60:             strCaption = objFolder.Name & " (" & objFolder.Items.Count & ")"
70:         End If
80:         Dim objNode As TreeNode = objParentNode.Nodes.Add(objFolder.EntryID, strCaption, GetFolderIcon(objFolder.DefaultItemType))
90:         objNode.Tag = strPSTFilePath & "|" & objFolder.Name & "|" & objFolder.FolderPath & "|" & objFolder.StoreID & "|" & objFolder.EntryID & "|"
100:        objNode.Checked = lblAccountsList.Checked
110:        AddFolderNodes(objNode, objFolder, strPSTFilePath)
120:    Next
130:    Exit Sub
L0:
140:    subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "fMain.AddFolderNodes")
    End Sub

    Private Function GetFolderIcon(intType As Integer) As String
        Select Case intType
            Case 1 : Return "appointment"
            Case 2 : Return "contact"
            Case 3 : Return "task"
            Case 4 : Return "journal"
            Case Else : Return "folder"
        End Select
    End Function

    ''' <summary>The node's open-folder image when it is selected (keys of il16; unknown keys keep their image).</summary>
    Private Sub setSelectedNodeImage(objNode As TreeNode)
        On Error Resume Next
        Select Case objNode.ImageKey
            Case "folder", "appointment", "task", "journal", "contact", "pst"
                objNode.SelectedImageKey = objNode.ImageKey & "-open"
            Case Else
                objNode.SelectedImageKey = objNode.ImageKey
        End Select
        Err.Clear()
    End Sub

    ''' <summary>Lists the messages of a folder node (ListEmailsFromFolder pages them); the list's Tag is the PST.</summary>
    Private Sub ListEmailsInLV(objSelectedNode As TreeNode)
10:     On Error GoTo L0
20:     lvEmails.Items.Clear()
30:     If objSelectedNode Is Nothing OrElse objSelectedNode.Parent Is Nothing Then Exit Sub
40:     Dim strPstPath As String = GetPstFilePathFromTag(objSelectedNode.Tag)
50:     If Not objRdoSessionCollection.Contains(strPstPath) Then Exit Sub
60:     objRdoSession = objRdoSessionCollection.Item(strPstPath)
70:     lvEmails.Tag = strPstPath
80:     strCurrentPstPath = strPstPath
        Dim objFolder As Object = Nothing
90:     On Error Resume Next
100:    objFolder = objRdoSession.GetFolderFromID(GetPstFolderEntryIDFromTag(objSelectedNode.Tag), GetPstFolderStoreIDFromTag(objSelectedNode.Tag))
110:    Err.Clear()
120:    On Error GoTo L0
130:    If objFolder Is Nothing Then Exit Sub
140:    ListEmailsFromFolder(objFolder)
150:    Exit Sub
L0:
160:    subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "fMain.ListEmailsInLV")
    End Sub

    ''' <summary>A sender or recipient list without the address parts: "Ann <a@x.org>; 'Bob'" gives "Ann; Bob".</summary>
    Private Function trimSenderFrom(ByVal strValue As Object) As String
10:     On Error GoTo L0
20:     Dim strText As String = CStr(fNZ(strValue, VariantType.String))
30:     strText = System.Text.RegularExpressions.Regex.Replace(strText, "\s*<[^>]*>", "")
40:     strText = Replace(Replace(strText, """", ""), "'", "")
50:     Return Trim(strText)
L0:
60:     subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "fMain.trimSenderFrom")
    End Function

    ''' <summary>Emails per page of the folder list (cSettings.intEmailsPerPage).</summary>
    Private Function GetEmailsPerPage() As Integer
        Select Case objGlobalSettings.intEmailsPerPage
            Case 1 : Return 250
            Case 2 : Return 500
            Case 3 : Return 1000
            Case Else : Return 100
        End Select
    End Function

    ''' <summary>The checked folders of every open PST to files of one format, one folder tree on disk per PST, through fProgress.</summary>
    Private Sub SaveCheckedPstFolders(enMode As eBatchMode, strFormat As String)
10:     On Error GoTo L0
20:     If CheckLicenseRequirement() Then Exit Sub
30:     If tvAccounts.Nodes.Count = 0 Then Exit Sub
40:     colPSTs.Clear()
50:     colFoldersCollection = New Dictionary(Of String, Dictionary(Of String, String))
60:     For Each node As TreeNode In tvAccounts.Nodes
70:         colPSTs.Add(node.Name, node.Tag)
80:         Dim colFolders As New Dictionary(Of String, String)
90:         ScanPSTNodes(node, colFolders)
100:        If colFolders.Count > 0 Then colFoldersCollection.Add(node.Name, colFolders)
110:    Next
120:    If colFoldersCollection.Count = 0 Then
130:        MsgBox("You have not checked any folders in the PST stores", vbInformation, APP_TITLE)
140:        Exit Sub
150:    End If
160:    If Not AskForDestinationFolder(strFormat) Then Exit Sub
170:    RunInProgress(enMode, "Export to " & strFormat & " files successfully completed on ")
180:    Exit Sub
L0:
190:    subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "fMain.SaveCheckedPstFolders")
    End Sub

    ''' <summary>All emails of the folder selected in the tree to files of one format, through fProgress.</summary>
    Private Sub SaveSelectedFolder(enMode As eBatchMode, strFormat As String)
10:     On Error GoTo L0
20:     If CheckLicenseRequirement() Then Exit Sub
30:     Dim objNode As TreeNode = tvAccounts.SelectedNode
40:     If objNode Is Nothing OrElse objNode.Parent Is Nothing Then Exit Sub
50:     ChosenPstFilePath = GetPstFilePathFromTag(objNode.Tag)
60:     ChosenPstFolderPath = GetPstFolderPathFromTag(objNode.Tag)
70:     ChosenPstFolderStoreID = GetPstFolderStoreIDFromTag(objNode.Tag)
80:     ChosenPstFolderEntryID = GetPstFolderEntryIDFromTag(objNode.Tag)
90:     ChosenPstFolderName = GetPstFolderNameFromTag(objNode.Tag)
100:    If Not AskForDestinationFolder(strFormat) Then Exit Sub
110:    RunInProgress(enMode, "Export of the folder to " & strFormat & " files successfully completed on ")
120:    Exit Sub
L0:
130:    subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "fMain.SaveSelectedFolder")
    End Sub

    Private Function AskForDestinationFolder(strFormat As String) As Boolean
10:     On Error GoTo L0
20:     If My.Computer.FileSystem.DirectoryExists(objUISettings.strDestinationFolder) Then FBD.SelectedPath = objUISettings.strDestinationFolder
30:     FBD.ShowNewFolderButton = True
40:     FBD.Description = "Choose a destination folder from your disk where the " & strFormat & " files would be saved."
50:     If FBD.ShowDialog() <> Windows.Forms.DialogResult.OK Then Return False
60:     strPdfDestinationFolder = FBD.SelectedPath
70:     objUISettings.strDestinationFolder = FBD.SelectedPath
80:     objUISettings.SaveUICommon()
90:     Return True
L0:
100:    subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "fMain.AskForDestinationFolder")
    End Function

    Private Sub RunInProgress(enMode As eBatchMode, strDoneText As String)
10:     On Error GoTo L0
20:     WorkMode = enMode
30:     Me.Hide()
40:     frmOutlookAlert = New fProgress
50:     frmOutlookAlert.SQL = SQL
60:     If frmOutlookAlert.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then lblSearchInfo.Text = strDoneText & Now()
70:     MyBase.Show()
80:     Exit Sub
L0:
90:     subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "fMain.RunInProgress")
    End Sub

    Private Sub subSavePstToDocxs()
        SaveCheckedPstFolders(eBatchMode.eBatchPstToDocx, "DOCX")
    End Sub

    ''' <summary>The checked emails (or else the selected ones) to one MBOX file each, through fProgress.</summary>
    Private Sub subSaveEmailsToMboxs()
10:     On Error GoTo L0
20:     If CheckLicenseRequirement() Then Exit Sub
30:     colItems.Clear()
40:     For Each lvItem As ListViewItem In If(lvEmails.CheckedItems.Count > 0, CType(lvEmails.CheckedItems, IEnumerable), lvEmails.SelectedItems)
50:         If Not colItems.ContainsKey(lvItem.Name) Then colItems.Add(lvItem.Name, CStr(lvItem.Tag))
60:     Next
70:     If colItems.Count = 0 Then Exit Sub
80:     If Not AskForDestinationFolder("MBOX") Then Exit Sub
90:     strCurrentPstPath = CStr(lvEmails.Tag)
100:    RunInProgress(eBatchMode.eBatchEmailsToMbox, "Export of Emails to MBOX files successfully completed on ")
110:    Exit Sub
L0:
120:    subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "fMain.subSaveEmailsToMboxs")
    End Sub

    ' The PST button's menu (cmsPST): the checked folders of all PSTs.
    Private Sub ExportAsMSGToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ExportAsMSGToolStripMenuItem.Click
        SaveCheckedPstFolders(eBatchMode.eBatchPstToMsg, "MSG")
    End Sub
    Private Sub ExportAsMHTMLToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ExportAsMHTMLToolStripMenuItem.Click
        SaveCheckedPstFolders(eBatchMode.eBatchPstToMhtml, "MHTML")
    End Sub
    Private Sub ExportAsHTMLToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ExportAsHTMLToolStripMenuItem.Click
        SaveCheckedPstFolders(eBatchMode.eBatchPstToHtml, "HTML")
    End Sub
    Private Sub ExportAsRTFToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ExportAsRTFToolStripMenuItem.Click
        SaveCheckedPstFolders(eBatchMode.eBatchPstToRtf, "RTF")
    End Sub
    Private Sub ExportAsTXTToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ExportAsTXTToolStripMenuItem.Click
        SaveCheckedPstFolders(eBatchMode.eBatchPstToTxt, "TXT")
    End Sub
    Private Sub ExportAsMBOXToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ExportAsMBOXToolStripMenuItem.Click
        SaveCheckedPstFolders(eBatchMode.eBatchPstToMbox, "MBOX")
    End Sub

    ' The emails' menu (cmsEmails): PDF of the selected emails.
    Private Sub ExportAsPDFToolStripMenuItem1_Click(sender As Object, e As EventArgs) Handles ExportAsPDFToolStripMenuItem1.Click
        subSaveEmailsToPdfs()
    End Sub

    ' The folder button's menu (cmsFolder): all emails of the selected folder.
    Private Sub ToolStripMenuItem1_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItem1.Click
        SaveSelectedFolder(eBatchMode.eFolderToPdf, "PDF")
    End Sub
    Private Sub ToolStripMenuItem2_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItem2.Click
        SaveSelectedFolder(eBatchMode.eFolderToDocx, "DOCX")
    End Sub
    Private Sub ToolStripMenuItem13_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItem13.Click
        SaveSelectedFolder(eBatchMode.eFolderToMsg, "MSG")
    End Sub
    Private Sub ToolStripMenuItem14_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItem14.Click
        SaveSelectedFolder(eBatchMode.eFolderToEml, "EML")
    End Sub
    Private Sub ToolStripMenuItem15_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItem15.Click
        SaveSelectedFolder(eBatchMode.eFolderToMhtml, "MHTML")
    End Sub
    Private Sub ToolStripMenuItem16_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItem16.Click
        SaveSelectedFolder(eBatchMode.eFolderToHtml, "HTML")
    End Sub
    Private Sub ToolStripMenuItem17_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItem17.Click
        SaveSelectedFolder(eBatchMode.eFolderToRtf, "RTF")
    End Sub
    Private Sub ToolStripMenuItem18_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItem18.Click
        SaveSelectedFolder(eBatchMode.eFolderToTxt, "TXT")
    End Sub
    Private Sub ToolStripMenuItem19_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItem19.Click
        subSaveFolderToMbox()
    End Sub
End Class
