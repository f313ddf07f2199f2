''' <summary>The document's bookmarks as a tree, and the choice to split by first-level bookmarks only.</summary>
Public Class frmBookmarks
    Inherits System.Windows.Forms.Form

    Public WithEvents tvBookmarks As New TreeView With {.Location = New Point(12, 12), .Size = New Size(360, 300), .Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right}
    Public WithEvents chkFirstLevelOnly As New CheckBox With {.Text = "Split by first-level bookmarks only", .Location = New Point(12, 322), .AutoSize = True, .Anchor = AnchorStyles.Bottom Or AnchorStyles.Left}
    Friend WithEvents cmdOK As New Button With {.Text = "OK", .Location = New Point(212, 350), .Size = New Size(75, 26), .DialogResult = DialogResult.OK, .Anchor = AnchorStyles.Bottom Or AnchorStyles.Right}
    Friend WithEvents cmdCancel As New Button With {.Text = "Cancel", .Location = New Point(297, 350), .Size = New Size(75, 26), .DialogResult = DialogResult.Cancel, .Anchor = AnchorStyles.Bottom Or AnchorStyles.Right}

    Public Sub New()
        Me.Text = "Bookmarks"
        Me.StartPosition = FormStartPosition.CenterParent
        Me.ClientSize = New Size(385, 388)
        Me.AcceptButton = cmdOK
        Me.CancelButton = cmdCancel
        Me.Controls.AddRange(New Control() {tvBookmarks, chkFirstLevelOnly, cmdOK, cmdCancel})
    End Sub

    Private Sub frmBookmarks_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        tvBookmarks.ExpandAll()
    End Sub
End Class
