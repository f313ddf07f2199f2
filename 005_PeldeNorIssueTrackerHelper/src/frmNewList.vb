''' <summary>
''' Asks for the title, description and kind of a new SharePoint list under the site chosen in
''' the list picker (fChooseSharePointList creates it).
''' </summary>
Public Class frmNewList
    Inherits System.Windows.Forms.Form

    Friend WithEvents tbTitle As New TextBox
    Friend WithEvents tbDescription As New TextBox
    Friend WithEvents cmbListType As New ComboBox
    Friend WithEvents cmdCreate As New Button
    Friend WithEvents cmdCancel As New Button
    Friend lblParentSite As New Label
    Friend lblWarning As New Label

    Private ReadOnly arrTypes As mSharePoint.enCreateListType() = {mSharePoint.enCreateListType.TicketList, mSharePoint.enCreateListType.KnowledgeBase, mSharePoint.enCreateListType.Contacts, mSharePoint.enCreateListType.SharePointDueDateCalendar}
    Private ReadOnly arrTypeNames As String() = {"Ticket list", "Knowledge base list", "Contacts list", "Calendar (due dates)"}

    Public Sub New()
        Me.Text = "New SharePoint list"
        Me.ClientSize = New Size(440, 210)
        Me.StartPosition = FormStartPosition.CenterParent
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        Me.MaximizeBox = False : Me.MinimizeBox = False
        Dim lblTitle As New Label With {.Text = "Title:", .Bounds = New Rectangle(10, 40, 90, 20)}
        Dim lblDescription As New Label With {.Text = "Description:", .Bounds = New Rectangle(10, 70, 90, 20)}
        Dim lblType As New Label With {.Text = "Kind of list:", .Bounds = New Rectangle(10, 130, 90, 20)}
        lblParentSite.SetBounds(10, 10, 420, 20)
        tbTitle.SetBounds(110, 38, 320, 22)
        tbDescription.SetBounds(110, 68, 320, 50) : tbDescription.Multiline = True
        cmbListType.SetBounds(110, 128, 320, 22) : cmbListType.DropDownStyle = ComboBoxStyle.DropDownList
        cmbListType.Items.AddRange(arrTypeNames)
        lblWarning.SetBounds(10, 180, 220, 20) : lblWarning.ForeColor = Color.Red
        cmdCreate.SetBounds(250, 175, 85, 26) : cmdCreate.Text = "&Create"
        cmdCancel.SetBounds(345, 175, 85, 26) : cmdCancel.Text = "Cancel"
        cmdCancel.DialogResult = DialogResult.Cancel
        Me.AcceptButton = cmdCreate : Me.CancelButton = cmdCancel
        Me.Controls.AddRange(New Control() {lblParentSite, lblTitle, tbTitle, lblDescription, tbDescription, lblType, cmbListType, lblWarning, cmdCreate, cmdCancel})
    End Sub

    ''' <summary>The kind of list chosen.</summary>
    Public ReadOnly Property ChosenListType As mSharePoint.enCreateListType
        Get
            If cmbListType.SelectedIndex < 0 Then Return arrTypes(0)
            Return arrTypes(cmbListType.SelectedIndex)
        End Get
    End Property

    ''' <summary>Call before showing: the parent site and the kind of list the picker is for.</summary>
    Public Sub LoadListInfo(ByVal strChosenSiteParentURL As String, ByVal intListType As mSharePoint.enCreateListType)
        lblParentSite.Text = fncClearEndSlash(strChosenSiteParentURL) & "/"
        Dim intIndex As Integer = Array.IndexOf(arrTypes, intListType)
        cmbListType.SelectedIndex = IIf(intIndex < 0, 0, intIndex)
    End Sub

    Private Sub cmdCreate_Click(sender As Object, e As EventArgs) Handles cmdCreate.Click
        If Trim(tbTitle.Text) = "" Then
            lblWarning.Text = "A title for the list is required!"
            Exit Sub
        End If
        Me.DialogResult = DialogResult.OK
    End Sub
End Class
