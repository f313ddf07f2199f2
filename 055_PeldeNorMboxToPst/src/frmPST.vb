Public Class frmPST

    ''' <summary>
    ''' Must be set before the form loads because the timer reads it. New folders also use it as the
    ''' first tag field, so it must match the loaded path.
    ''' </summary>
    Public PstFile As String = ""


    ''' <summary>
    ''' LoadPST declares a local with the same name, which hides this field there.
    ''' </summary>
    Private objRdoFolder As Object = Nothing
    ''' <summary>
    ''' Set on every selection, not only on OK, so after Cancel it holds the last node clicked. It
    ''' is Nothing when the PST node was selected.
    ''' </summary>
    Public RdoFolderPath As String = ""
    Dim objLocalSelectedNode As TreeNode = Nothing

    ''' <summary>
    ''' Disabling the timer first makes this run only once. Loading here rather than in Load lets
    ''' the dialog appear before the PST is scanned.
    ''' </summary>
    Private Sub TimerPst_Tick(sender As Object, e As EventArgs) Handles TimerPst.Tick
        TimerPst.Enabled = False
        LoadPST(PstFile)

    End Sub

    ''' <summary>
    ''' Adds one top node per call and never clears the tree, so a second call would list the PST
    ''' twice. A missing file or a failed logon returns with an empty tree and no message. A top
    ''' folder whose FolderPath is still empty after three reads is skipped along with its
    ''' subfolders.
    ''' </summary>
    Private Sub LoadPST(strPSTFilePath As String)

10:     On Error GoTo ErrorHandler

30:     tvPST.ImageList = il16

40:     objRdoSession = Nothing
50:     If My.Computer.FileSystem.FileExists(strPSTFilePath) = False Then
            Return
        End If

60:     Dim objRdoSessionLocal As Object = Nothing
70:     StartRdoSession(True)

80:     On Error Resume Next
90:     objRdoSessionLocal = objRdoSession.LogonPstStore(strPSTFilePath)
100:    If objRdoSessionLocal Is Nothing Then
            ' Resume Next is still active here, so a failed LogonPstStore leaves the local as
            ' Nothing instead of raising.
            Return
        End If

110:    Err.Clear()
120:    On Error GoTo ErrorHandler

140:    Dim objRdoPSTRoot As Object = Nothing
150:    objRdoPSTRoot = objRdoSessionLocal.IPMRootFolder

160:    Dim objFolderNode As TreeNode = Nothing
170:    Dim objFolderSubNode As TreeNode = Nothing
180:    Dim intMessageCount As Integer = 0
190:    Dim strFolderName As String = ""
200:    Dim intPSTFolderCount As Integer = 0
210:    Dim objRdoFolder As Object = Nothing

220:    objFolderNode = tvPST.Nodes.Add(strPSTFilePath, fncGetFileName(strPSTFilePath), "pst")
230:    objFolderNode.Tag = fncGetFileName(strPSTFilePath)

240:    Dim strFolderPath As String = ""
250:    Dim strFolderIcon As String = ""

260:    Dim intFolderCount As Integer = 0

270:    Dim intMoveToFolderCount As Integer = 0

280:    intMoveToFolderCount = objRdoPSTRoot.Folders.Count

290:    For Each objFolder As Object In objRdoPSTRoot.Folders

300:        intFolderCount = intFolderCount + 1

310:        strFolderIcon = getIconForMapiItemType(objFolder.DefaultItemType)

320:        strFolderPath = ""

330:        On Error Resume Next
340:        strFolderPath = objFolder.FolderPath
350:        If Err.Number <> 0 Then
360:            Err.Clear()
370:            On Error Resume Next
380:            strFolderPath = objFolder.FolderPath
390:            If Err.Number <> 0 Then
400:                Err.Clear()
410:                On Error Resume Next
420:                strFolderPath = objFolder.FolderPath
430:                Err.Clear()
440:            End If
450:        End If

460:        On Error GoTo ErrorHandler
470:        If strFolderPath <> "" Then

480:            intMessageCount = objFolder.Items.Count
490:            strFolderName = objFolder.Name & " (" & intMessageCount & ")"
500:            objFolderSubNode = objFolderNode.Nodes.Add(objFolder.EntryID, strFolderName, strFolderIcon)
510:            objFolderSubNode.Tag = strPSTFilePath & "|" & objFolder.Name & "|" & strFolderPath & "|" & objFolder.StoreID & "|" & objFolder.EntryID & "|"

520:            If objFolder.Folders.Count > 0 Then
530:                ScanFolders(objFolderSubNode, objFolder, strPSTFilePath)
540:            End If

550:        End If

560:        ReleaseCOM(objRdoFolder, True)
570:        objRdoFolder = Nothing

580:    Next

590:    objFolderNode.ExpandAll()
600:    objFolderNode = Nothing

610:    Dim intFolderCounter As Integer = 0
620:    For Each objFolderNode In tvPST.Nodes
630:        intFolderCounter = intFolderCounter + 1

640:    Next

650:    Return

' An error stops the remaining top folders, but the nodes already added stay in the tree.
ErrorHandler:
660:    subGlobalErrorHandler(Err.Description, Err.Number, Erl, "FileOI.LoadPST")
    End Sub

    ''' <summary>
    ''' Recursive and depth first. Each call has its own handler, so an error stops only the loop of
    ''' the level where it happens, and the caller goes on with its next folder. Unlike LoadPST,
    ''' FolderPath is read once and folders are never skipped.
    ''' </summary>
    Private Sub ScanFolders(ByRef objFolderNode As TreeNode, oufFolder As Object, strPSTFilePath As String)
10:     On Error GoTo ErrorHandler

20:     Dim strFolderIcon As String = ""

30:     Dim objFolderSubNode As TreeNode
40:     Dim intMessageCount As Integer = 0
50:     Dim intFolderCount As Integer = 0
60:     Dim strFolderName As String = ""
70:     Dim objOutlookFolder As Object = Nothing

80:     For Each objSubFolder As Object In oufFolder.Folders
90:         intMessageCount = objSubFolder.Items.Count
150:        strFolderName = objSubFolder.Name & " (" & intMessageCount & ")"
170:        strFolderIcon = getIconForMapiItemType(objSubFolder.DefaultItemType)
180:        objFolderSubNode = objFolderNode.Nodes.Add(objSubFolder.EntryID, strFolderName, strFolderIcon)
190:        objFolderSubNode.Tag = strPSTFilePath & "|" & objSubFolder.Name & "|" & objSubFolder.FolderPath & "|" & objSubFolder.StoreID & "|" & objSubFolder.EntryID & "|"
210:        If objSubFolder.Folders.Count > 0 Then
220:            ScanFolders(objFolderSubNode, objSubFolder, strPSTFilePath)
230:        End If
240:        objOutlookFolder = Nothing
250:    Next

260:    Return

ErrorHandler:
270:    subGlobalErrorHandler(Err.Description, Err.Number, Erl, "FileOI.ScanFolders")
    End Sub

    Private Sub frmPST_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        TimerPst.Enabled = True
    End Sub

    ''' <summary>
    ''' Returns an image key from il16, and unknown types fall back to "folder". Any new key must
    ''' also be added to il16.
    ''' </summary>
    Private Function getIconForMapiItemType(intType As Integer) As String

10:     On Error GoTo ErrorHandler

20:     Dim strIcon As String = ""

30:     Select Case intType
            Case OlItemType.olMailItem
40:             strIcon = "folder"
50:             Exit Select
            Case OlItemType.olAppointmentItem
60:             strIcon = "appointment"
70:             Exit Select
            Case OlItemType.olContactItem
80:             strIcon = "contact"
90:             Exit Select
            Case OlItemType.olTaskItem
100:            strIcon = "task"
110:            Exit Select
            Case OlItemType.olJournalItem
120:            strIcon = "journal"
130:            Exit Select
            Case Else
140:            strIcon = "folder"
150:            Exit Select
        End Select

160:    Return strIcon

ErrorHandler:
180:    subGlobalErrorHandler(Err.Description, Err.Number, Erl, "FileOI.getIconForMapiItemType")
    End Function

    ''' <summary>
    ''' Returns the node itself when it has no parent. A Nothing argument raises inside the loop and
    ''' goes to the handler.
    ''' </summary>
    ''' <summary>
    ''' Shows the chosen folder with the "selectedfolder" image; the folder chosen before gets its
    ''' own image back.
    ''' </summary>
    Private Sub setSelectedNodeImagePst(objNode As TreeNode)
10:     On Error GoTo ErrorHandler
20:     If objLocalSelectedNode IsNot Nothing AndAlso objLocalSelectedNode IsNot objNode Then
30:         objLocalSelectedNode.SelectedImageKey = objLocalSelectedNode.ImageKey
40:     End If
50:     If FindRootNode(objNode) IsNot objNode Then objNode.SelectedImageKey = "selectedfolder"
60:     Return
ErrorHandler:
70:     subGlobalErrorHandler(Err.Description, Err.Number, Erl, "FileOI.setSelectedNodeImagePst")
    End Sub

    Private Function FindRootNode(treeNode As TreeNode) As TreeNode
10:     On Error GoTo ErrorHandler
20:     While treeNode.Parent IsNot Nothing
30:         treeNode = treeNode.Parent
40:     End While
50:     Return treeNode

ErrorHandler:
70:     subGlobalErrorHandler(Err.Description, Err.Number, Erl, "fMain.FindRootNode")
    End Function

    Private Sub cmdCancel_Click(sender As Object, e As EventArgs) Handles cmdCancel.Click
        Me.DialogResult = DialogResult.Cancel
    End Sub

    ''' <summary>
    ''' An empty name, which includes Cancel in the InputBox, creates nothing. The count shows (0)
    ''' because the folder is new. The tag uses the same six-part form as scanned folders.
    ''' </summary>
    Private Sub cmdNewFolder_Click(sender As Object, e As EventArgs) Handles cmdNewFolder.Click
10:     On Error GoTo ErrorHandler
20:     Dim objNode As TreeNode = Nothing
30:     objNode = tvPST.SelectedNode
40:     If objNode IsNot Nothing Then
50:         objRdoFolder = objRdoSession.GetFolderFromPath(GetPstFolderPathFromTag(objNode.Tag))
60:         If objRdoFolder IsNot Nothing Then
70:             Dim strNewFolderName As String = InputBox("Enter the name of the new folder to be created under '" & objRdoFolder.Name & "'.", "New Folder")
80:             If strNewFolderName <> "" Then
90:                 Dim objNewRdoFolder As Object = Nothing
100:                objNewRdoFolder = objRdoFolder.Folders.Add(strNewFolderName)
110:                If objNewRdoFolder IsNot Nothing Then
120:                    Dim objTvNode As TreeNode = Nothing
130:                    Dim strFolderName As String = ""
140:                    Dim strFolderIcon As String = ""
150:                    strFolderName = objNewRdoFolder.Name & " (0)"
160:                    strFolderIcon = getIconForMapiItemType(objNewRdoFolder.DefaultItemType)
170:                    objTvNode = objNode.Nodes.Add(objNewRdoFolder.EntryID, strFolderName, strFolderIcon)
180:                    objTvNode.Tag = PstFile & "|" & objNewRdoFolder.Name & "|" & objNewRdoFolder.FolderPath & "|" & objNewRdoFolder.StoreID & "|" & objNewRdoFolder.EntryID & "|"
190:                End If
200:            End If
210:        End If
220:    End If

230:    Return

ErrorHandler:
240:    subGlobalErrorHandler(Err.Description, Err.Number, Erl, "FileOI.cmdNewFolder_Click")
    End Sub


    ''' <summary>
    ''' The PST node is keyed by its file path and folder nodes by EntryID, so only the PST node
    ''' matches its own root and is refused. objLocalSelectedNode must already be set by
    ''' AfterSelect.
    ''' </summary>
    Private Sub cmdOK_Click(sender As Object, e As EventArgs) Handles cmdOK.Click
10:     On Error GoTo ErrorHandler
20:     Dim objTreeNode As TreeNode = Nothing
30:     objTreeNode = FindRootNode(objLocalSelectedNode)
40:     If objTreeNode.Name = objLocalSelectedNode.Name Then
            lblwarning.Text = "Please select a valid PST folder or create new one"
            ' The dialog stays open because DialogResult is left unset.
            Return
        End If
50:     Me.DialogResult = DialogResult.OK
60:     Return

ErrorHandler:
70:     subGlobalErrorHandler(Err.Description, Err.Number, Erl, "FileOI.cmdOK_Click")
    End Sub

    Private Sub tvPST_AfterSelect(sender As Object, e As TreeViewEventArgs) Handles tvPST.AfterSelect
10:     On Error GoTo ErrorHandler
        setSelectedNodeImagePst(e.Node)

20:     objLocalSelectedNode = e.Node

40:     RdoFolderPath = GetPstFolderPathFromTag(e.Node.Tag)
50:     Return
ErrorHandler:
60:     subGlobalErrorHandler(Err.Description, Err.Number, Erl, "FileOI.tvPST_AfterSelect")
    End Sub

    ''' <summary>
    ''' Tags built in this form have six parts: PST path, folder name, folder path, StoreID,
    ''' EntryID, and an empty part after the trailing bar. The PST node's tag has no bar, so it
    ''' splits into one part and each of these getters returns Nothing. A '|' inside a field moves
    ''' every later index.
    ''' </summary>
    Public Function GetPstFolderEntryIDFromTag(strTag As String) As String
10:     On Error GoTo ErrorHandler
        Dim strParts() As String

20:     strParts = Split(strTag, "|")
30:     If strParts.Count > 1 Then

40:         Return strParts(4)

        End If
60:     Exit Function

ErrorHandler:
70:     subGlobalErrorHandler(Err.Description, Err.Number, Erl, "FileToPDFMain.GetPstFolderEntryIDFromTag")
    End Function

    Public Function GetPstFolderStoreIDFromTag(strTag As String) As String
10:     On Error GoTo ErrorHandler
        Dim strParts() As String

20:     strParts = Split(strTag, "|")
30:     If strParts.Count > 1 Then

40:         Return strParts(3)

        End If
60:     Exit Function

ErrorHandler:
70:     subGlobalErrorHandler(Err.Description, Err.Number, Erl, "FileToPDFMain.GetPstFolderStoreIDFromTag")
    End Function

    Public Function GetPstFolderPathFromTag(strTag As String) As String
10:     On Error GoTo ErrorHandler
        Dim strParts() As String

20:     strParts = Split(strTag, "|")
30:     If strParts.Count > 1 Then

40:         Return strParts(2)

        End If
60:     Exit Function

ErrorHandler:
70:     subGlobalErrorHandler(Err.Description, Err.Number, Erl, "FileToPDFMain.GetFolderPathFromTag")
    End Function

    Public Function GetPstFolderNameFromTag(strTag As String) As String
10:     On Error GoTo ErrorHandler
        Dim strParts() As String

20:     strParts = Split(strTag, "|")
30:     If strParts.Count > 1 Then

40:         Return strParts(1)

        End If
60:     Exit Function

ErrorHandler:
70:     subGlobalErrorHandler(Err.Description, Err.Number, Erl, "FileToPDFMain.GetPstFolderNameFromTag")
    End Function

    Public Function GetPstFilePathFromTag(strTag As String) As String
10:     On Error GoTo ErrorHandler
        Dim strParts() As String

20:     strParts = Split(strTag, "|")
30:     If strParts.Count > 1 Then

40:         Return strParts(0)

        End If
60:     Exit Function

ErrorHandler:
70:     subGlobalErrorHandler(Err.Description, Err.Number, Erl, "FileToPDFMain.GetPstFilePathFromTag")
    End Function

End Class
