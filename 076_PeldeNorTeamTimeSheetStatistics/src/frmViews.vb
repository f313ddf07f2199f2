' Copied from the Issue Tracker statistics (046): the saved report views.
''' <summary>
''' Lists the .olapreport files in the views folder. After the dialog hides, the caller reads
''' ViewFieldPath; an empty value means no view was chosen.
''' </summary>
Public Class frmViews
    ''' <summary>
    ''' Holds the full path of the chosen view file. It is cleared on every reload and on Cancel.
    ''' </summary>
    Public ViewFieldPath As String = ""

    Private Sub LoadUserViewFiles()
        On Error GoTo L0
        Dim strViewName As String = ""

        Dim strFolder As String = ""
        Dim strPath As String = ""

        lv.Items.Clear()
        ' Clearing the list drops the selection, so the buttons and the chosen path are reset to
        ' match.
        cmdLoad.Enabled = False
        cmdRemove.Enabled = False
        ViewFieldPath = ""

        strFolder = GetViewsFolder()

        Dim intCounter As Integer = 0
        For Each strFile As String In My.Computer.FileSystem.GetFiles(strFolder)
            ' Compares the last 10 characters in lower case, so ".OLAPREPORT" and ".OlapReport"
            ' are both listed.
            If LCase(Strings.Right(strFile, 10)) = "olapreport" Then
                intCounter += 1
                Dim item As ListViewItem = lv.Items.Add(strFile, Strings.Left(fncGetFileName(strFile), Len(strFile) - 4), "view")
                ' The full path is kept in Tag so Load and Remove work on the file itself, not on
                ' the display text.
                item.Tag = strFile
            End If
        Next

        Exit Sub
L0:
        subGlobalErrorHandler(Err, Erl, "fViews.LoadUserViewFiles")
    End Sub

    ''' <summary>
    ''' Lower-cases the name and strips the extension wherever it appears, e.g. "Stats.MDB" gives
    ''' "stats".
    ''' </summary>
    Private Function GetDBNameWithoutExtension(ByVal strDBName As String) As String
        Dim strResult As String = Replace(LCase(strDBName), ".mdb", "")
        strResult = Replace(strResult, ".accdb", "")
        Return strResult
    End Function

    Private Sub cmdLoad_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdLoad.Click

        If lv.SelectedItems(0) Is Nothing = False Then
            ' The form is hidden rather than closed, so ShowDialog returns but ViewFieldPath stays
            ' readable by the caller.
            Me.Visible = False
            ViewFieldPath = lv.SelectedItems(0).Tag
            Me.Hide()
        End If
    End Sub

    Private Sub cmdRemove_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdRemove.Click
        On Error GoTo L0

        Dim strName As String

        If lv.SelectedItems(0) Is Nothing = False Then
            strName = lv.SelectedItems(0).Tag
            Dim msg As MsgBoxResult = MsgBox("Are you sure you want to delete the view file '" & lv.SelectedItems(0).Tag & "'?", MsgBoxStyle.YesNo + MsgBoxStyle.Information + MsgBoxStyle.SystemModal)
            If msg = MsgBoxResult.Yes Then
                My.Computer.FileSystem.DeleteFile(strName)
                ' Reloading refreshes the list and disables Load and Remove, because nothing is
                ' selected afterwards.
                LoadUserViewFiles()
            End If
        End If
        Exit Sub
L0:
        subGlobalErrorHandler(Err, Erl, "fViews.cmdRemove_Click")
    End Sub

    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        ' Cleared so the caller can tell a cancel from a load.
        ViewFieldPath = ""
        Me.Hide()
    End Sub

    Private Sub frmViews_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.TopMost = False
        LoadUserViewFiles()
    End Sub

    ''' <summary>
    ''' Moving to another item raises a deselect and then a select, so the buttons end up enabled.
    ''' </summary>
    Private Sub lv_ItemSelectionChanged(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ListViewItemSelectionChangedEventArgs) Handles lv.ItemSelectionChanged
        If e.IsSelected Then
            cmdLoad.Enabled = True
            cmdRemove.Enabled = True
        Else
            cmdRemove.Enabled = False
            cmdLoad.Enabled = False
        End If
    End Sub

    Private Sub lv_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lv.SelectedIndexChanged
    End Sub
End Class
