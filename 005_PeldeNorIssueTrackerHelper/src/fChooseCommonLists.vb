''' <summary>
''' Picks the configured ticket list whose mappings the admin edits: an existing list (its key goes
''' to SelectedKey), a new one (SelectedKey = "NEW"), or removes one from the team settings.
''' Closing without a choice leaves SelectedKey empty.
''' </summary>
Public Class fChooseCommonLists
    Inherits System.Windows.Forms.Form

    Friend WithEvents lvLists As New ListView
    Friend WithEvents cmdEdit As New Button
    Friend WithEvents cmdNew As New Button
    Friend WithEvents cmdDelete As New Button
    Friend WithEvents cmdCancel As New Button
    Friend lblExistingLists As New Label

    Public Sub New()
        Me.Text = LANG_CONFIGURE_TICKET_LISTS
        Me.ClientSize = New Size(560, 320)
        Me.StartPosition = FormStartPosition.CenterScreen
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        Me.MaximizeBox = False : Me.MinimizeBox = False

        lblExistingLists.SetBounds(10, 8, 420, 18)
        lblExistingLists.Text = "Configured SharePoint ticket lists"
        lvLists.SetBounds(10, 30, 430, 280)
        lvLists.View = View.Details
        lvLists.FullRowSelect = True
        lvLists.MultiSelect = False
        lvLists.HideSelection = False
        lvLists.Columns.Add("List", 140)
        lvLists.Columns.Add("Site", 200)
        lvLists.Columns.Add("Prefix", 70)

        cmdEdit.SetBounds(450, 30, 100, 26) : cmdEdit.Text = "&Edit mappings"
        cmdNew.SetBounds(450, 62, 100, 26) : cmdNew.Text = "&New list..."
        cmdDelete.SetBounds(450, 94, 100, 26) : cmdDelete.Text = "&Remove"
        cmdCancel.SetBounds(450, 284, 100, 26) : cmdCancel.Text = "&Close"
        Me.CancelButton = cmdCancel
        Me.Controls.AddRange(New Control() {lblExistingLists, lvLists, cmdEdit, cmdNew, cmdDelete, cmdCancel})
    End Sub

    Private Sub fChooseCommonLists_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
10:     On Error GoTo err_comp
20:     SelectedKey = ""
30:     objTeamSettings.objConfiguredListsMail.ToListView(lvLists)
40:     cmdDelete.Enabled = False
50:     cmdEdit.Enabled = False
60:     Exit Sub
err_comp:
70:     subGlobalErrorHandler(Err, Erl, "fChooseCommonLists_Load", "")
    End Sub

    Private Sub lvLists_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvLists.SelectedIndexChanged
        cmdDelete.Enabled = (lvLists.SelectedItems.Count > 0)
        cmdEdit.Enabled = cmdDelete.Enabled
    End Sub

    Private Sub cmdEdit_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdEdit.Click, lvLists.DoubleClick
10:     On Error GoTo err_comp
20:     If lvLists.SelectedItems.Count = 0 Then Exit Sub
30:     SelectedKey = CStr(lvLists.SelectedItems(0).Tag)
40:     Me.Hide()
50:     Exit Sub
err_comp:
60:     subGlobalErrorHandler(Err, Erl, "fChooseCommonLists.cmdEdit_Click", "")
    End Sub

    Private Sub cmdNew_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdNew.Click
        SelectedKey = "NEW"
        Me.Hide()
    End Sub

    ''' <summary>
    ''' Removal needs a Yes answer; the list leaves the team settings on SharePoint at once.
    ''' </summary>
    Private Sub cmdDelete_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdDelete.Click
10:     On Error GoTo err_comp
20:     If lvLists.SelectedItems.Count = 0 Then Exit Sub
30:     Dim strTag As String = CStr(lvLists.SelectedItems(0).Tag)
40:     If MsgBox("Remove the list '" & lvLists.SelectedItems(0).Text & "' from the configured ticket lists?", MsgBoxStyle.Question + MsgBoxStyle.YesNo) <> MsgBoxResult.Yes Then Exit Sub
50:     If objTeamSettings.RemoveCommonlyConfiguredListFromSharePoint(strTag) Then
60:         lvLists.SelectedItems(0).Remove()
70:     End If
80:     cmdDelete.Enabled = False
90:     Exit Sub
err_comp:
100:    subGlobalErrorHandler(Err, Erl, "fChooseCommonLists.cmdDelete_Click", "")
    End Sub

    Private Sub cmdCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        SelectedKey = ""
        Me.Hide()
    End Sub

    Private Sub fChooseCommonLists_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs) Handles Me.FormClosing
        subSendMessage(555)
    End Sub
End Class
