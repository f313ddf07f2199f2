Imports PeldeNor.PelviVanHelper
Imports PeldeNor.PelviVanHelper.mVariables

''' <summary>
''' Custom fields of the KB articles: name and type (Text, Note, Currency, Date/Time, Numeric,
''' Yes/No). A name of one of Outlook's own fields is refused. Save writes the list to the team
''' database (tCustomFields).
''' </summary>
Public Class frmCustomFields
    Inherits Form

    Public lvFields As New ListView With {.Dock = DockStyle.Fill, .View = View.Details, .FullRowSelect = True}
    Public txtName As New TextBox With {.Width = 200}
    Public cmbType As New ComboBox With {.Width = 120, .DropDownStyle = ComboBoxStyle.DropDownList}
    Friend WithEvents cmdAdd As New Button With {.Name = "cmdAdd", .Text = "Add"}
    Friend WithEvents cmdRemove As New Button With {.Name = "cmdRemove", .Text = "Remove"}
    Friend WithEvents cmdOK As New Button With {.Name = "cmdOK", .Text = "Save"}
    Private objFields As New cCustomFields

    Public Sub New()
        Me.Text = "Administration Panel : Custom Fields"
        Me.StartPosition = FormStartPosition.CenterScreen
        Me.Size = New Size(560, 400)
        lvFields.Columns.Add("Field", 260)
        lvFields.Columns.Add("Type", 160)
        cmbType.Items.AddRange(New Object() {"Text", "Note", "Currency", "Date/Time", "Numeric", "Yes/No"})
        cmbType.SelectedIndex = 0
        Dim pnl As New FlowLayoutPanel With {.Dock = DockStyle.Bottom, .Height = 36}
        pnl.Controls.AddRange(New Control() {txtName, cmbType, cmdAdd, cmdRemove, cmdOK})
        Me.Controls.Add(lvFields)
        Me.Controls.Add(pnl)
    End Sub

    Private Sub frmCustomFields_Load(sender As Object, e As EventArgs) Handles MyBase.Load
10:     On Error GoTo L0
20:     objFields.FromString(objTeamSettings.objCustomFields.ToText())
30:     FillList()
40:     Exit Sub
L0:
50:     subGlobalErrorHandler(Err, Erl, "frmCustomFields.Load", "")
    End Sub

    Private Sub FillList()
        lvFields.Items.Clear()
        For Each objField As cCustomField In objFields.dicList.Values
            lvFields.Items.Add(objField.Name).SubItems.Add(objField.Type)
        Next
    End Sub

    ''' <summary>
    ''' False (and a message) for an empty name, a name already used, or one of Outlook's fields.
    ''' </summary>
    Public Function AddField(ByVal strName As String, ByVal strType As String) As Boolean
        strName = Trim(strName)
        If strName = "" Then Return False
        If objFields.dicList.ContainsKey(strName) Or OutlookPredefinedFieldsDic.ContainsKey(LCase(strName)) Then
            MsgBox("'" & strName & "' is already a field name. Choose another name.", vbExclamation, Me.Text)
            Return False
        End If
        objFields.dicList.Add(strName, New cCustomField With {.Name = strName, .Type = strType})
        FillList()
        Return True
    End Function

    Private Sub cmdAdd_Click(sender As Object, e As EventArgs) Handles cmdAdd.Click
        If AddField(txtName.Text, cmbType.SelectedItem) Then txtName.Text = ""
    End Sub

    Private Sub cmdRemove_Click(sender As Object, e As EventArgs) Handles cmdRemove.Click
        For Each objItem As ListViewItem In lvFields.SelectedItems
            objFields.dicList.Remove(objItem.Text)
        Next
        FillList()
    End Sub

    Private Sub cmdOK_Click(sender As Object, e As EventArgs) Handles cmdOK.Click
10:     On Error GoTo L0
20:     objTeamSettings.objCustomFields = objFields
30:     If objTeamSettings.SaveSettingsToDB(eAdminSections.CustomFields) Then
40:         Me.DialogResult = DialogResult.OK
50:         Me.Close()
60:     End If
70:     Exit Sub
L0:
80:     subGlobalErrorHandler(Err, Erl, "frmCustomFields.cmdOK_Click", "")
    End Sub
End Class
