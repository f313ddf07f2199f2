''' <summary>
''' The SharePoint KB lists configured for the team: picking one sets SelectedKey to its key,
''' "New" sets it to "NEW", closing leaves it empty (read by the admin's mapping loop).
''' </summary>
Public Class fChooseCommonLists
    Inherits Form

    Friend WithEvents lvLists As ListView
    Friend WithEvents cmdOpen As Button
    Friend WithEvents cmdNew As Button
    Friend WithEvents cmdClose As Button

    Public Sub New()
        lvLists = New ListView With {.Name = "lvLists", .Dock = DockStyle.Fill, .View = View.Details, .FullRowSelect = True, .MultiSelect = False, .HideSelection = False}
        lvLists.Columns.Add("List", 180) : lvLists.Columns.Add("Site", 260) : lvLists.Columns.Add("Prefix", 60)
        cmdOpen = New Button With {.Name = "cmdOpen", .Text = "Mappings..."}
        cmdNew = New Button With {.Name = "cmdNew", .Text = "New..."}
        cmdClose = New Button With {.Name = "cmdClose", .Text = "Close"}
        Dim pnlButtons As New FlowLayoutPanel With {.Dock = DockStyle.Bottom, .FlowDirection = FlowDirection.RightToLeft, .Height = 36}
        pnlButtons.Controls.AddRange(New Control() {cmdClose, cmdNew, cmdOpen})
        Me.Controls.Add(lvLists)
        Me.Controls.Add(pnlButtons)
        Me.Text = "Knowledgebase lists"
        Me.Size = New Size(540, 320)
        Me.StartPosition = FormStartPosition.CenterScreen
    End Sub

    Private Sub fChooseCommonLists_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
10:     On Error GoTo ErrHandler
20:     SelectedKey = ""
30:     objTeamSettings.objConfiguredListsMail.ToListView(lvLists)
        Exit Sub
ErrHandler:
40:     Call subGlobalErrorHandler(Err, Erl(), "fChooseCommonLists.Load", "")
    End Sub

    Private Sub cmdOpen_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdOpen.Click, lvLists.DoubleClick
        If lvLists.SelectedItems.Count = 0 Then Exit Sub
        SelectedKey = CStr(lvLists.SelectedItems(0).Tag)
        Me.Close()
    End Sub

    Private Sub cmdNew_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdNew.Click
        SelectedKey = "NEW"
        Me.Close()
    End Sub

    Private Sub cmdClose_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdClose.Click
        SelectedKey = ""
        Me.Close()
    End Sub
End Class
