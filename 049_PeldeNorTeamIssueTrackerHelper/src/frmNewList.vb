''' <summary>
''' Asks for the title, description and kind of a new list under the chosen site (list picker).
''' </summary>
Public Class frmNewList
    Inherits Form

    Friend WithEvents tbTitle As TextBox
    Friend WithEvents tbDescription As TextBox
    Friend WithEvents cboListType As ComboBox
    Friend WithEvents lblSite As Label
    Friend WithEvents cmdOK As Button
    Friend WithEvents cmdCancel As Button

    ''' <summary>The kind of list chosen (a SharePoint list template).</summary>
    Public ChosenListType As mSharePoint.enCreateListType = mSharePoint.enCreateListType.eTicketList

    Private ReadOnly arrTypes() As mSharePoint.enCreateListType = {mSharePoint.enCreateListType.eTicketList, mSharePoint.enCreateListType.eContactsList, mSharePoint.enCreateListType.eDueDateCalendar}

    Public Sub New()
        tbTitle = New TextBox With {.Location = New Point(110, 40), .Size = New Size(260, 20), .Name = "tbTitle"}
        tbDescription = New TextBox With {.Location = New Point(110, 68), .Size = New Size(260, 60), .Multiline = True, .Name = "tbDescription"}
        cboListType = New ComboBox With {.Location = New Point(110, 136), .Size = New Size(260, 21), .DropDownStyle = ComboBoxStyle.DropDownList, .Name = "cboListType"}
        lblSite = New Label With {.Location = New Point(12, 12), .AutoSize = True, .Name = "lblSite"}
        cmdOK = New Button With {.Text = "OK", .Location = New Point(214, 170), .Name = "cmdOK"}
        cmdCancel = New Button With {.Text = "Cancel", .Location = New Point(295, 170), .Name = "cmdCancel", .DialogResult = DialogResult.Cancel}
        cboListType.Items.AddRange(New Object() {"Ticket list", "Contacts list", "Due date calendar"})
        Me.Controls.AddRange(New Control() {New Label With {.Text = "Title", .Location = New Point(12, 43), .AutoSize = True}, New Label With {.Text = "Description", .Location = New Point(12, 71), .AutoSize = True}, New Label With {.Text = "Type", .Location = New Point(12, 139), .AutoSize = True}, tbTitle, tbDescription, cboListType, lblSite, cmdOK, cmdCancel})
        Me.ClientSize = New Size(384, 205)
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        Me.Text = "New List"
        Me.AcceptButton = cmdOK
        Me.CancelButton = cmdCancel
        Me.StartPosition = FormStartPosition.CenterParent
    End Sub

    ''' <summary>Shows the parent site and preselects the kind of list the picker was opened for.</summary>
    Public Sub LoadListInfo(ByVal strParentSiteURL As String, ByVal intListType As mSharePoint.enCreateListType)
        lblSite.Text = strParentSiteURL
        Dim intIndex As Integer = Array.IndexOf(arrTypes, intListType)
        cboListType.SelectedIndex = IIf(intIndex < 0, 0, intIndex)
    End Sub

    Private Sub cmdOK_Click(sender As Object, e As EventArgs) Handles cmdOK.Click
        If Trim(tbTitle.Text) = "" Then
            tbTitle.Focus()
            Exit Sub
        End If
        ChosenListType = arrTypes(Math.Max(cboListType.SelectedIndex, 0))
        Me.DialogResult = DialogResult.OK
        Me.Close()
    End Sub
End Class
