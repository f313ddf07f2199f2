''' <summary>
''' The attachments of one PDF (strPdfFile): asks for its password when it has one (kept in
''' strPassword for the caller) and removes the attachments chosen.
''' </summary>
Public Class fAttachments
    Inherits Form

    Public strPdfFile As String = ""
    Public strPassword As String = ""

    Friend WithEvents lblPassword As New Label With {.Text = "This PDF is password-protected. Password:", .Location = New Point(12, 15), .AutoSize = True, .Visible = False}
    Friend WithEvents tbPassword As New TextBox With {.Location = New Point(250, 12), .Width = 120, .UseSystemPasswordChar = True, .Visible = False}
    Friend WithEvents cmdUnlock As New Button With {.Text = "Open", .Location = New Point(378, 10), .Size = New Size(60, 24), .Visible = False}
    Friend WithEvents lvAttachments As New ListView With {.Location = New Point(12, 42), .Size = New Size(426, 200), .View = View.Details, .CheckBoxes = True, .FullRowSelect = True}
    Friend WithEvents cmdRemove As New Button With {.Text = "Remove Checked", .Location = New Point(12, 252), .Size = New Size(120, 26)}
    Friend WithEvents cmdClose As New Button With {.Text = "Close", .Location = New Point(363, 252), .Size = New Size(75, 26), .DialogResult = DialogResult.Cancel}

    Public Sub New()
        Me.Text = "Attachments"
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        Me.StartPosition = FormStartPosition.CenterParent
        Me.ClientSize = New Size(450, 290)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        lvAttachments.Columns.Add("Attachment", 400)
        Me.Controls.AddRange(New Control() {lblPassword, tbPassword, cmdUnlock, lvAttachments, cmdRemove, cmdClose})
        Me.CancelButton = cmdClose
    End Sub

    Private Sub fAttachments_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.Text = "Attachments of " & mFileHandling.fncGetFileName(strPdfFile)
        ListAttachments()
    End Sub

    ''' <summary>Lists the attachments, or shows the password entry when the password is missing or wrong.</summary>
    Public Sub ListAttachments()
10:     On Error GoTo L0
20:     Dim lstNames As List(Of String) = GetAttachmentNames(strPdfFile, strPassword)
30:     lvAttachments.Items.Clear()
40:     lblPassword.Visible = lstNames Is Nothing
50:     tbPassword.Visible = lstNames Is Nothing
60:     cmdUnlock.Visible = lstNames Is Nothing
70:     cmdRemove.Enabled = lstNames IsNot Nothing AndAlso lstNames.Count > 0
80:     If lstNames Is Nothing Then Exit Sub
90:     For Each strName As String In lstNames
100:        lvAttachments.Items.Add(strName, strName, 0)
110:    Next
120:    Exit Sub
L0:
130:    subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "fAttachments.ListAttachments")
    End Sub

    Private Sub cmdUnlock_Click(sender As Object, e As EventArgs) Handles cmdUnlock.Click
        strPassword = tbPassword.Text
        ListAttachments()
        If lblPassword.Visible Then MsgBox("The password is incorrect, please try again", MsgBoxStyle.Critical, APP_TITLE)
    End Sub

    Private Sub cmdRemove_Click(sender As Object, e As EventArgs) Handles cmdRemove.Click
10:     On Error GoTo L0
20:     Dim lstChosen As List(Of String) = lvAttachments.CheckedItems.Cast(Of ListViewItem)().Select(Function(i) i.Name).ToList()
30:     If lstChosen.Count = 0 Then Exit Sub
40:     RemoveAttachmentsFromPdfFile(strPdfFile, strPassword, lstChosen)
50:     ListAttachments()
60:     Exit Sub
L0:
70:     subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "fAttachments.cmdRemove_Click")
    End Sub
End Class
