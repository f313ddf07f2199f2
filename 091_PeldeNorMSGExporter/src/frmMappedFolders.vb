' Lists every Outlook store except the one holding All Public Folders, with each store's mapped
' folders below it, in a ListView. From that listing it can build a tab-separated text report,
' which is saved to a file or copied to the clipboard. A selected folder row can be resolved back
' to its Outlook folder through the shared namespace ounCurrNameSpace so its separate attachment
' path can be edited. Store header rows are added with text only and carry no second column.
Imports Outlook = Microsoft.Office.Interop.Outlook

Public Class frmMappedFolders

    Private Sub cmdGenerate_Click(sender As Object, e As System.EventArgs) Handles cmdGenerate.Click

10:     On Error GoTo HandleErr

20:     Dim lv As ListViewItem

30:     Dim strFolder As String = ""

40:     Dim fTitle As New Font("Tahoma", 11, System.Drawing.FontStyle.Bold)

        ' Resets the shared stop flag at the start of each generate run, so a value left by an
        ' earlier run is not carried over.
        blnStopProcessing = False

50:     Dim strRootFolder As String = ""

60:     Dim outFolder As Outlook.MAPIFolder = Nothing

70:     On Error Resume Next

80:     outFolder = CType(ounCurrNameSpace.GetDefaultFolder(Outlook.OlDefaultFolders.olPublicFoldersAllPublicFolders), Outlook.MAPIFolder).Parent

90:     Err.Clear()

100:    On Error GoTo HandleErr

        'This is needed to filter out the Public Folder - we should not list them here!!!
110:    If Not outFolder Is Nothing Then
120:        strRootFolder = outFolder.Name
130:    End If

140:    Me.lv.Items.Clear()
150:    pb.Visible = True

160:    'GET all root folders.
170:    For Each fld As Outlook.MAPIFolder In ounCurrNameSpace.Folders
            'maybe we should support indexing mail in Public Folders?
180:        On Error Resume Next

190:        strFolder = fld.Name

200:        Err.Clear()

210:        On Error GoTo HandleErr

220:        If strFolder <> "" Then
230:            If LCase(strRootFolder) <> LCase(strFolder) Then
240:                lv = Me.lv.Items.Add(strFolder, "store")
250:                lv.BackColor = Color.AliceBlue
260:                lv.Font = fTitle
290:                PrintAllMappedFoldersPath(fld, Me.lv)
270:            End If
280:        End If
300:    Next

310:    pb.Visible = False

320:    Exit Sub

' Routes errors to subGlobalErrorHandler, and the line labels let Erl report where the failure
' happened.
HandleErr:
330:    subGlobalErrorHandler(Err.Description, Err.Number, Erl, "fSettings.cmdGenerate_Click")

    End Sub


    ''' <summary>
    ''' Builds the report one row at a time, joined with CRLF. A row whose text contains a double
    ''' backslash becomes its text, a tab and its second-column text. Any other row becomes a "For
    ''' Folder:" header. The result is always shown in txt. It is copied to the clipboard when
    ''' blnCopy is True, otherwise saved to a file, and only if it is not empty.
    ''' </summary>
    Private Sub ExportContent(ByVal blnCopy As Boolean)

10:     On Error GoTo HandleErr

20:     Dim str As String = ""
30:     Dim strContent As String = ""

40:     Dim li As ListViewItem
50:     Dim subItem As ListViewItem.ListViewSubItem

        'generate index file
60:     If Me.lv.Items.Count > 0 Then
70:         For Each li In Me.lv.Items

80:             If InStr(li.Text, "\\", CompareMethod.Binary) > 0 Then
90:                 On Error Resume Next
100:                subItem = li.SubItems(1)
110:                If Not subItem Is Nothing Then
120:                    str = li.Text & vbTab & subItem.Text
130:                End If
140:            Else
150:                str = "For Folder: " & li.Text
160:            End If

170:            If strContent = "" Then
180:                strContent = str
190:            Else
200:                strContent = strContent & vbCrLf & str
210:            End If

220:        Next
230:    End If

240:    Me.txt.Text = strContent

250:    If strContent <> "" Then

260:        If Not blnCopy Then

270:            With Me.sfd
280:                .Filter = "TEXT Files (*.txt)|*.txt"
290:            End With

                ' The file is written only when the user confirms the dialog, and passing append
                ' False overwrites an existing file.
                If Me.sfd.ShowDialog = Windows.Forms.DialogResult.OK Then

300:                Dim strFile As String = sfd.FileName

310:                My.Computer.FileSystem.WriteAllText(strFile, txt.Text, False)

320:            End If

330:        Else

                'copy string to clipboard
340:            My.Computer.Clipboard.SetText(strContent)

350:        End If

360:    End If

370:    Exit Sub

HandleErr:
380:    subGlobalErrorHandler(Err.Description, Err.Number, Erl, "fSettings.ExportContent")

    End Sub

    Private Sub lv_DoubleClick(sender As Object, e As System.EventArgs) Handles lv.DoubleClick
        ' Double-clicking a row opens the path editor for the selected folder.
        EditMappedPathForFolder()
    End Sub


    ''' <summary>
    ''' Resolves the first selected row to an Outlook folder. The row's Tag is used as the folder ID
    ''' and its second column's Tag as the store ID. Both must be non-empty, and the folder must
    ''' resolve, before SetSeparateFolderPathForAttachment is called.
    ''' </summary>
    Private Sub EditMappedPathForFolder()

10:     On Error GoTo HandleErr

20:     Dim ofold As Outlook.MAPIFolder = Nothing

30:     Dim lvi As ListViewItem
40:     Dim lvSubItem As ListViewItem.ListViewSubItem

50:     Dim strFolderID As String = ""
60:     Dim strStoreID As String = ""

80:     If Me.lv.SelectedItems.Count > 0 Then

90:         On Error Resume Next

100:        lvi = Me.lv.SelectedItems(0)

110:        Err.Clear()

120:        On Error GoTo HandleErr

130:        If Not lvi Is Nothing Then

                ' Store header rows have no second column, so reading SubItems(1) fails there and
                ' the method exits quietly instead of reporting an error.
                On Error Resume Next

140:            lvSubItem = lvi.SubItems(1)

                If Err.Number <> 0 Then
                    Exit Sub
                End If

                On Error GoTo HandleErr

150:            strFolderID = lvi.Tag
160:            strStoreID = lvSubItem.Tag

170:            If strFolderID <> "" And strStoreID <> "" Then

180:                On Error Resume Next

190:                ofold = ounCurrNameSpace.GetFolderFromID(strFolderID, strStoreID)

200:                Err.Clear()

210:                On Error GoTo HandleErr

220:                If Not ofold Is Nothing Then

230:                    SetSeparateFolderPathForAttachment(ofold)

240:                End If
250:            End If

260:        End If
270:    End If

        ' Drops the list item and Outlook folder references before leaving.
        lvSubItem = Nothing
        lvi = Nothing
        ofold = Nothing

280:    Exit Sub

HandleErr:
290:    subGlobalErrorHandler(Err.Description, Err.Number, Erl, "fMappedFolders.EditMappedPathForFolder")

    End Sub

    Private Sub Button1_Click(sender As System.Object, e As System.EventArgs) Handles Button1.Click
        ' Does the same edit as double-clicking a row.
        EditMappedPathForFolder()
    End Sub

    Private Sub cmdCopy_Click(sender As System.Object, e As System.EventArgs) Handles cmdCopy.Click
        ' Copies the report to the clipboard.
        ExportContent(True)
    End Sub

    Private Sub Button3_Click(sender As System.Object, e As System.EventArgs) Handles Button3.Click
        ' Saves the report to a text file chosen by the user.
        ExportContent(False)
    End Sub
End Class
