Imports PeldeNor.TeamKBSPHelper
Imports PeldeNor.TeamKBSPHelper.mVariables

''' <summary>
''' "Enter KB Number to Edit": the KB number and the configured SharePoint KB list it lives in; OK
''' brings that KB from the list into a KB draft in Outlook (022 cKB), opened for editing.
''' </summary>
Public Class frmOpenTicketID
    Inherits System.Windows.Forms.Form

    Public KBOpenAdd As enKBOpenOrAdd = enKBOpenOrAdd.OpenKBToEdit

    Friend WithEvents lblID As New Label
    Friend WithEvents tbID As New TextBox
    Friend WithEvents lblList As New Label
    Friend WithEvents cboLists As New ComboBox
    Friend WithEvents cmdOpen As New Button
    Friend WithEvents cmdCancel As New Button

    Public Sub New()
        Me.Text = LANG_ENTER_TICKET_NUMBER_TO_EDIT
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.StartPosition = FormStartPosition.CenterScreen
        Me.ClientSize = New Size(380, 110)
        lblID.SetBounds(10, 12, 100, 20) : lblID.Text = "KB Number:"
        tbID.SetBounds(115, 10, 100, 20)
        lblList.SetBounds(10, 42, 100, 20) : lblList.Text = "KB List:"
        cboLists.SetBounds(115, 40, 255, 20) : cboLists.DropDownStyle = ComboBoxStyle.DropDownList
        cmdOpen.SetBounds(214, 76, 75, 24) : cmdOpen.Text = "Open"
        cmdCancel.SetBounds(295, 76, 75, 24) : cmdCancel.Text = "Cancel"
        Me.AcceptButton = cmdOpen
        Me.CancelButton = cmdCancel
        Me.Controls.AddRange(New Control() {lblID, tbID, lblList, cboLists, cmdOpen, cmdCancel})
    End Sub

    Private Sub frmOpenTicketID_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        On Error GoTo L0
10:     For Each strKey As String In objTeamSettings.objConfiguredListsMail.DicList.Keys
20:         cboLists.Items.Add(strKey)
30:     Next
40:     If cboLists.Items.Count > 0 Then cboLists.SelectedIndex = 0
        Exit Sub
L0:
50:     subGlobalErrorHandler(Err, Erl, "frmOpenTicketID.Load", "")
    End Sub

    Private Sub tbID_KeyPress(sender As Object, e As KeyPressEventArgs) Handles tbID.KeyPress
        AllowOnlyNumericInTextBox(e.KeyChar)
    End Sub

    Private Sub cmdOpen_Click(sender As Object, e As EventArgs) Handles cmdOpen.Click
        On Error GoTo L0
        Dim intID As Integer = CInt(Val(tbID.Text))
10:     If intID <= 0 OrElse cboLists.SelectedIndex < 0 Then Exit Sub
20:     objSelectedConfigureList = objTeamSettings.objConfiguredListsMail.DicList(CStr(cboLists.SelectedItem))
30:     Dim objKB As New cKB
40:     objKB.ID = intID
50:     objKB.GetEditedPostItemKBFromSharePoint()
60:     DialogResult = DialogResult.OK
70:     Me.Hide()
        Exit Sub
L0:
80:     subGlobalErrorHandler(Err, Erl, "frmOpenTicketID.cmdOpen_Click", "")
    End Sub

    Private Sub cmdCancel_Click(sender As Object, e As EventArgs) Handles cmdCancel.Click
        DialogResult = DialogResult.Cancel
        Me.Hide()
    End Sub
End Class
