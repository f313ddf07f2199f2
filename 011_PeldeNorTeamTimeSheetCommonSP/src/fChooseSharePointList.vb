''' <summary>
''' Picks a list on a SharePoint site: the site address is typed, Browse lists the site's lists,
''' OK returns the chosen list's name and ID.
''' </summary>
Public Class fChooseSharePointList
    Inherits System.Windows.Forms.Form

    Public SelectedSiteURL As String = ""
    Public SelectedListName As String = ""
    Public SelectedListGUID As String = ""
    ' choosing the settings list: only lists named SelectedListName are offered
    Public blnSelectSettingsList As Boolean
    ' the manager's picker: a settings list missing on the chosen site is created on OK
    Public blnManagerMode As Boolean
    ' False: the picker starts empty instead of at the saved site
    Public blnLoadSavedListSettings As Boolean = True

    Friend WithEvents txtSite As New TextBox
    Friend WithEvents cmdBrowse As New Button
    Friend WithEvents lstLists As New ListBox
    Friend WithEvents cmdOK As New Button
    Friend WithEvents cmdCancel As New Button
    Private dicLists As New Dictionary(Of String, cField)

    Public Sub New()
        Text = "Choose SharePoint List"
        ClientSize = New Size(420, 300)
        FormBorderStyle = FormBorderStyle.FixedDialog
        StartPosition = FormStartPosition.CenterParent
        txtSite.SetBounds(10, 10, 310, 23)
        cmdBrowse.SetBounds(330, 9, 80, 25) : cmdBrowse.Text = "Browse"
        lstLists.SetBounds(10, 45, 400, 205)
        cmdOK.SetBounds(250, 262, 75, 27) : cmdOK.Text = "OK"
        cmdCancel.SetBounds(335, 262, 75, 27) : cmdCancel.Text = "Cancel"
        Controls.AddRange(New Control() {txtSite, cmdBrowse, lstLists, cmdOK, cmdCancel})
        AcceptButton = cmdOK
        CancelButton = cmdCancel
    End Sub

    Private Sub fChooseSharePointList_Load(sender As Object, e As EventArgs) Handles Me.Load
        If blnLoadSavedListSettings Then txtSite.Text = SelectedSiteURL
        If Trim(txtSite.Text) <> "" Then LoadLists()
    End Sub

    Private Sub cmdBrowse_Click(sender As Object, e As EventArgs) Handles cmdBrowse.Click
        LoadLists()
    End Sub

    Private Sub LoadLists()
10:     On Error GoTo L0
20:     Dim objConnection As New cSharePointConnection
30:     lstLists.Items.Clear()
40:     dicLists = objConnection.GetAllLists(Trim(txtSite.Text))
50:     If dicLists Is Nothing Then dicLists = New Dictionary(Of String, cField)
60:     For Each objField As cField In dicLists.Values
65:         If blnSelectSettingsList AndAlso String.Compare(objField.sName, SelectedListName, True) <> 0 Then Continue For
70:         lstLists.Items.Add(objField.sName)
80:         If String.Compare(objField.sName, SelectedListName, True) = 0 Then lstLists.SelectedIndex = lstLists.Items.Count - 1
90:     Next
        Exit Sub
L0:
100:    subGlobalErrorHandler(Err, Erl(), "fChooseSharePointList.LoadLists", txtSite.Text)
    End Sub

    Private Sub cmdOK_Click(sender As Object, e As EventArgs) Handles cmdOK.Click
        If lstLists.SelectedItem Is Nothing And blnManagerMode And blnSelectSettingsList And Trim(txtSite.Text) <> "" Then
            ' the manager creates the settings list with its item
            Dim dtCreated As Date
            Dim objConnection As New cSharePointConnection With {.ServerPath = Trim(txtSite.Text), .ListName = SelectedListName, .SettingsFieldNames = cDBSettings.SettingsListFieldNames}
            If objConnection.GetSettingsFromSP(True, dtCreated) IsNot Nothing Then LoadLists()
        End If
        If lstLists.SelectedItem Is Nothing Then Exit Sub
        For Each objField As cField In dicLists.Values
            If objField.sName = lstLists.SelectedItem.ToString Then
                SelectedSiteURL = Trim(txtSite.Text)
                SelectedListName = objField.sName
                SelectedListGUID = objField.GUID
            End If
        Next
        DialogResult = DialogResult.OK
    End Sub

End Class
