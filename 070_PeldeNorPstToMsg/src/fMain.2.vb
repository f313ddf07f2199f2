' Loads PST files chosen by the user into a tree of folders, and sets tooltips on the form's
' paging, filter and bulk-save controls. Opening files runs cmdOpen_Click, which calls LoadPST
' once for each path that exists. LoadPST logs on to the store, records the session in
' objRdoSessionCollection keyed by path, adds a top-level node and walks the root's subfolders,
' passing deeper levels to the recursive ScanFolders. Both folder walkers share the Sql filter
' text, the lblAccountsList check state and getIconForMapiItemType, and write the same
' pipe-delimited Tag layout on each folder node. Every routine reports failures through
' subGlobalErrorHandler, passing the numbered line from Erl.
Partial Public Class fMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Sets hover text on the page navigation buttons, the page box, the filter buttons and the two
    ''' bulk-save buttons through the form's TT tooltip component; the page texts hard-code a page
    ''' size of 200 emails.
    ''' </summary>
    Private Sub subSetupTTForPages()

10:     On Error GoTo Error_Handler

60:     With Me.TT

70:         .SetToolTip(Me.cbFirst, "Display the 1st " & 200 & " emails")
80:         .SetToolTip(Me.cbPrevious, "Display the previous " & 200 & " emails")
90:         .SetToolTip(Me.tbPages, "Currently displaying the " & 200 & " emails)")
100:        .SetToolTip(Me.cbNext, "Display the next " & 200 & " emails")
110:        .SetToolTip(Me.cbLast, "Display the last " & 200 & " emails")

170:        .SetToolTip(Me.cbFilterPst, "Apply filter to emails listing of the current PST folder")
180:        .SetToolTip(Me.cbRemoveFilter, "Remove filter from the emails listing of the current PST folder")
190:        .SetToolTip(Me.cmdSaveAsPdfFolders, "Save emails from the checked PST folders to MSG in bulk")
200:        .SetToolTip(Me.cmdSaveAsPdfEmails, "Save checked emails from the current PST folder to MSG in bulk")

220:    End With

' Reached only by falling through after all tooltips are set, so the error handler below is
' skipped.
NormalExit:

230:    Exit Sub

' Reports the error with the label number from Erl, which identifies the tooltip call that failed.
Error_Handler:

240:    subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "fMain.subSetupTTForPages")

    End Sub

    ''' <summary>
    ''' OpenFileFromDisk may return Nothing or an empty array, and both leave the tree untouched.
    ''' Paths that no longer exist are skipped silently. The labels are refreshed afterwards from
    ''' objRdoSessionCollection in every case, so they also reflect files opened earlier.
    ''' </summary>
    Private Sub cmdOpen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOpenPst.Click

10:     On Error GoTo Error_Handler

20:     Dim astrFilePaths() As String
30:     Dim strPSTFilePath As String = ""

40:     astrFilePaths = OpenFileFromDisk("PST File (*.pst)|*.pst")

50:     If Not IsNothing(astrFilePaths) Then

60:         If astrFilePaths.Count = 0 Then GoTo NormalExit

70:         For Each strPSTFilePath In astrFilePaths

80:             If My.Computer.FileSystem.FileExists(strPSTFilePath) Then
90:                 LoadPST(strPSTFilePath)
100:            End If

110:        Next

120:    End If

270:    Me.lblPSTsOpened.Text = "PSTs Opened: " & objRdoSessionCollection.Count
280:    Me.lblAccountsList.Text = "PST Files (" & objRdoSessionCollection.Count & ")"
290:    If objRdoSessionCollection.Count > 0 Then
            ' Runs once at least one session exists. It enables closing and bulk saving, then
            ' swaps the pAccountsInfo panel out of row 1 of tlpAccounts for the filled tree view.
            Me.cmdClosePst.Enabled = True
300:        Me.cmdSaveAsPdfFolders.Enabled = True
310:        Me.tlpAccounts.Controls.Remove(pAccountsInfo)
320:        Me.tlpAccounts.Controls.Add(Me.tvAccounts, 0, 1)
330:        Me.tvAccounts.Dock = DockStyle.Fill
340:        Me.tvAccounts.ExpandAll()
350:        Me.pAccountsInfo.Visible = False
360:        Me.tvAccounts.Visible = True
370:    End If
' Cancelling the dialog or selecting no files jumps here, which skips the label refresh.
NormalExit:

380:    Exit Sub

' Any failure while loading a file is raised inside LoadPST's own handler, so this handler only
' sees errors from the dialog, the loop or the UI updates.
Error_Handler:

390:    subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "fMain.cmdOpen_Click")

    End Sub

    ''' <summary>
    ''' Returns early when the path is already a key in objRdoSessionCollection, when the file is
    ''' missing, or when LogonPstStore yields Nothing; in each of these cases no node is added. On
    ''' success, the top-level node is keyed by the full path, and its text is the file name
    ''' followed by the folder in brackets.
    ''' </summary>
    Private Sub LoadPST(ByVal strPSTFilePath As String)

10:     On Error GoTo Error_Handler

        ' Declared As Object like the other RDO variables, so its members are bound late at run
        ' time; it receives whatever LogonPstStore returns, and its IPMRootFolder becomes the root
        ' of the walk.
        Dim objTmpRdoSession As Object
        Dim rdoFolder As Object
        Dim rdoRootFolder As Object
        Dim objNewTmpTreeNode As TreeNode
        Dim objNewTmpTreeNode2 As TreeNode
        ' intRecCount holds a folder's total item count and intFolderCount the count after the Sql
        ' restriction. A folder named "Inbox" with 50 items, 12 of which match, is shown as "Inbox
        ' (12/50)"; with no filter it is shown as "Inbox (50)".
        Dim intRecCount As Integer
        ' Reused for every folder's node text, and rebuilt on each pass before it is read.
        Dim strFolderInfo As String
        Dim intFolderCount As Integer
        Dim rdoFoldeItems As Object
        Dim strPRIconKey As String
        Dim strFolderPath As String
        Dim intRecNum As Integer
        Dim intRootFolderCount As Integer

20:     If objRdoSessionCollection.Contains(strPSTFilePath) Then GoTo NormalExit

        ' Start a session
30:     objRdoSession = Nothing
40:     If Not My.Computer.FileSystem.FileExists(strPSTFilePath) Then GoTo NormalExit
50:     objTmpRdoSession = Nothing
60:     StartRdoSession()

70:     On Error Resume Next
80:     objTmpRdoSession = objRdoSession.LogonPstStore(strPSTFilePath)

90:     If objTmpRdoSession Is Nothing Then GoTo NormalExit

100:    Call Err.Clear()
110:    On Error GoTo Error_Handler
120:    objRdoSessionCollection.Add(objRdoSession, strPSTFilePath)

130:    rdoRootFolder = Nothing
140:    rdoRootFolder = objTmpRdoSession.IPMRootFolder

150:    objNewTmpTreeNode = Nothing
160:    objNewTmpTreeNode2 = Nothing
170:    intRecCount = 0
180:    strFolderInfo = ""
190:    intFolderCount = 0
200:    rdoFoldeItems = Nothing

210:    objNewTmpTreeNode = Me.tvAccounts.Nodes.Add(strPSTFilePath, fncGetFileName(strPSTFilePath) & " (" & fncGetFolderPath(strPSTFilePath) & ")", "pst")
220:    objNewTmpTreeNode.Tag = fncGetFileName(strPSTFilePath)
230:    objNewTmpTreeNode.Checked = Me.lblAccountsList.Checked

240:    strFolderPath = ""
250:    strPRIconKey = ""
260:    intRecNum = 0
270:    intRootFolderCount = 0

280:    intRootFolderCount = rdoRootFolder.Folders.Count

330:    For Each rdoFolder In rdoRootFolder.Folders

340:        intRecNum = intRecNum + 1

360:        strPRIconKey = Me.getIconForMapiItemType(rdoFolder.DefaultItemType)

370:        strFolderPath = ""

380:        On Error Resume Next
390:        strFolderPath = rdoFolder.FolderPath
400:        If Err.Number Then
410:            Call Err.Clear()
420:            On Error Resume Next
430:            strFolderPath = rdoFolder.FolderPath
440:            If Err.Number Then
450:                Call Err.Clear()
460:                On Error Resume Next
470:                strFolderPath = rdoFolder.FolderPath
480:                Call Err.Clear()
490:            End If
500:        End If
510:        On Error GoTo Error_Handler

520:        If strFolderPath <> "" Then

530:            intRecCount = rdoFolder.Items.Count
540:            If Sql <> "" Then
550:                rdoFoldeItems = rdoFolder.Items.Restrict(Sql)
560:                intFolderCount = rdoFoldeItems.Count
570:                strFolderInfo = rdoFolder.Name & " (" & intFolderCount & "/" & intRecCount & ")"
580:            Else
590:                strFolderInfo = rdoFolder.Name & " (" & intRecCount & ")"
600:            End If

610:            objNewTmpTreeNode2 = objNewTmpTreeNode.Nodes.Add(rdoFolder.EntryID, strFolderInfo, strPRIconKey)
620:            objNewTmpTreeNode2.Tag = strPSTFilePath & "|" & rdoFolder.Name & "|" & strFolderPath & "|" & rdoFolder.StoreID & "|" & rdoFolder.EntryID & "|"

630:            objNewTmpTreeNode2.Checked = Me.lblAccountsList.Checked

640:            If rdoFolder.Folders.Count > 0 Then
650:                Call ScanFolders(objNewTmpTreeNode2, rdoFolder, strPSTFilePath)
660:            End If

670:        End If

            ' Runs for every top-level folder, including those skipped for an empty path. The
            ' variable is then cleared so that an unfiltered folder never carries over the
            ' previous folder's restricted collection.
            ReleaseCOM(rdoFoldeItems, True)
680:        rdoFoldeItems = Nothing

690:    Next

730:    objNewTmpTreeNode.ExpandAll()
740:    objNewTmpTreeNode = Nothing

750:    Dim intCount As Integer = 0
760:    For Each objNewTmpTreeNode In Me.tvAccounts.Nodes

770:        intCount = intCount + 1

780:    Next

790:    Me.lblPSTsOpened.Text = "PSTs Opened: " & intCount

' Early exits land here; the label is then refreshed by the caller from the session collection.
NormalExit:

800:    Exit Sub

' Errors in the root walk stop the remaining top-level folders, but the session stays in the
' collection and the partly built node stays in the tree.
Error_Handler:
810:    subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "FileOI.LoadPST")

    End Sub

    ''' <summary>
    ''' Walks the subfolders depth first, adding a child node for each one and recursing when it has
    ''' children of its own. Unlike LoadPST, it reads FolderPath once without retrying and does not
    ''' skip folders whose path is empty. Each recursion level has its own handler, so an error ends
    ''' only the remaining siblings at that level, and the parent's loop then carries on.
    ''' </summary>
    Private Sub ScanFolders(ByRef objFolderNode As TreeNode, ByVal oufFolder As Object, ByVal strPSTFilePath As String)

10:     On Error GoTo Error_Handler

20:     Dim strPRIconKey As String = ""
30:     Dim objFolderNode2 As TreeNode
40:     Dim intRecCount As Integer = 0
50:     Dim intFolderCount As Integer = 0
60:     Dim strFolderInfo As String = ""
70:     Dim rdoFoldeItems As Object = Nothing

80:     For Each objRdoFolder As Object In oufFolder.Folders

90:         intRecCount = objRdoFolder.Items.Count

100:        If Sql <> "" Then
110:            rdoFoldeItems = objRdoFolder.Items.Restrict(Sql)
120:            intFolderCount = rdoFoldeItems.Count
130:            strFolderInfo = objRdoFolder.Name & " (" & intFolderCount & "/" & intRecCount & ")"
140:        Else
150:            strFolderInfo = objRdoFolder.Name & " (" & intRecCount & ")"
160:        End If

170:        strPRIconKey = Me.getIconForMapiItemType(objRdoFolder.DefaultItemType)

180:        objFolderNode2 = objFolderNode.Nodes.Add(objRdoFolder.EntryID, strFolderInfo, strPRIconKey)
190:        objFolderNode2.Tag = strPSTFilePath & "|" & objRdoFolder.Name & "|" & objRdoFolder.FolderPath & "|" & objRdoFolder.StoreID & "|" & objRdoFolder.EntryID & "|"
200:        objFolderNode2.Checked = Me.lblAccountsList.Checked

210:        If objRdoFolder.Folders.Count > 0 Then
220:            Call ScanFolders(objFolderNode2, objRdoFolder, strPSTFilePath)
230:        End If

240:        rdoFoldeItems = Nothing

250:    Next

' Reached after every subfolder at this level has been added.
NormalExit:

260:    Exit Sub

' The label in Erl points to the step of the subfolder where the failure happened.
Error_Handler:

270:    subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "FileOI.ScanFolders")

    End Sub

    ''' <summary>
    ''' Maps a folder's DefaultItemType to an image key for the tree's node icons. For example, 3
    ''' gives "task", while 0 and any value outside 1 to 4 give "folder".
    ''' </summary>
    Private Function getIconForMapiItemType(ByVal intType As Integer) As String

10:     On Error GoTo Error_Handler

20:     Dim strPRIconKey As String = ""

30:     Select Case intType

            ' Type 0 shares its key with the Case Else branch.
            Case 0
40:             strPRIconKey = "folder"

            Case 1
60:             strPRIconKey = "appointment"

            Case 2
80:             strPRIconKey = "contact"

            Case 3
100:            strPRIconKey = "task"

            Case 4
120:            strPRIconKey = "journal"

            ' Any unlisted type falls back to the generic folder icon.
            Case Else
140:            strPRIconKey = "folder"

        End Select

160:    Return strPRIconKey

' Reached only if the Return is skipped, which never happens on the normal path.
NormalExit:

170:    Exit Function

' If an error is reported here, the function falls off the end and returns Nothing instead of a
' key.
Error_Handler:

180:    subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "FileOI.getIconForMapiItemType")

    End Function

End Class
