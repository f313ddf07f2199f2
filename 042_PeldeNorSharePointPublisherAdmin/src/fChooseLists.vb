''' <summary>
''' The SharePoint lists configured for one Outlook folder: choose one to edit its mapping, add a
''' new one or remove one. The choice is left in SelectedKey ("NEW" for a new list, "" when the
''' dialog is closed).
''' </summary>
Public Class fChooseLists
    Inherits System.Windows.Forms.Form

    Public oufOutlookFolder As Object
    Public strFolder As String = ""

    Friend WithEvents lstLists As New ListBox
    Friend WithEvents cmdNew As New Button
    Friend WithEvents cmdEdit As New Button
    Friend WithEvents cmdRemove As New Button
    Friend WithEvents cmdClose As New Button
    Private colKeys As New List(Of String)

    Public Sub New()
        Me.ClientSize = New Size(520, 300)
        Me.StartPosition = FormStartPosition.CenterScreen
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        lstLists.SetBounds(10, 10, 390, 280)
        cmdNew.SetBounds(410, 10, 100, 25) : cmdNew.Text = LANG_NEW
        cmdEdit.SetBounds(410, 45, 100, 25) : cmdEdit.Text = LANG_EDIT
        cmdRemove.SetBounds(410, 80, 100, 25) : cmdRemove.Text = LANG_REMOVE
        cmdClose.SetBounds(410, 265, 100, 25) : cmdClose.Text = LANG_EXIT
        Me.Controls.AddRange(New Control() {lstLists, cmdNew, cmdEdit, cmdRemove, cmdClose})
        Me.CancelButton = cmdClose
    End Sub

    ''' <summary>
    ''' Fills the list box with the lists configured for the folder.
    ''' </summary>
    Public Sub LoadLists()
10:     On Error GoTo L0
20:     Me.Text = Replace(LANG_FOLDER_LISTS, "[X]", strFolder)
30:     lstLists.Items.Clear()
40:     colKeys.Clear()
50:     Dim objLists As cConfiguredLists = objTeamSettings.GetConfiguredListsForFolder(oufOutlookFolder)
60:     If objLists Is Nothing Then Exit Sub
70:     For Each kv As KeyValuePair(Of String, cConfiguredList) In objLists.DicList
80:         colKeys.Add(kv.Key)
90:         lstLists.Items.Add(kv.Value.ListName & " (" & kv.Value.ListSiteURL & ")")
100:    Next
        Exit Sub
L0:
110:    Call subGlobalErrorHandler(Err, Erl(), "ChooseLists.LoadLists")
    End Sub

    Private Sub fChooseLists_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        SelectedKey = ""
        LoadLists()
    End Sub

    Private Sub cmdNew_Click(sender As Object, e As EventArgs) Handles cmdNew.Click
        SelectedKey = "NEW"
        Me.Close()
    End Sub

    Private Sub cmdEdit_Click(sender As Object, e As EventArgs) Handles cmdEdit.Click, lstLists.DoubleClick
        If lstLists.SelectedIndex < 0 Then Exit Sub
        SelectedKey = colKeys(lstLists.SelectedIndex)
        Me.Close()
    End Sub

    Private Sub cmdRemove_Click(sender As Object, e As EventArgs) Handles cmdRemove.Click
10:     On Error GoTo L0
20:     If lstLists.SelectedIndex < 0 Then Exit Sub
30:     objTeamSettings.RemoveFolderConfiguredListFromSharePoint(colKeys(lstLists.SelectedIndex))
40:     LoadLists()
        Exit Sub
L0:
50:     Call subGlobalErrorHandler(Err, Erl(), "ChooseLists.cmdRemove_Click")
    End Sub

    Private Sub cmdClose_Click(sender As Object, e As EventArgs) Handles cmdClose.Click
        SelectedKey = ""
        Me.Close()
    End Sub
End Class
