''' <summary>
''' The SharePoint lists configured for each Outlook item type (common lists), one tab a type.
''' The choice is left in SelectedKey ("NEW" for a new list) and the type in PreviousSelectedTab.
''' </summary>
Public Class fChooseCommonLists
    Inherits System.Windows.Forms.Form

    Public oufFolder As Object
    Public OutlookTypeTag As Integer = 0

    Friend WithEvents cboType As New ComboBox
    Friend WithEvents lstLists As New ListBox
    Friend WithEvents cmdNew As New Button
    Friend WithEvents cmdEdit As New Button
    Friend WithEvents cmdRemove As New Button
    Friend WithEvents cmdClose As New Button
    Private colKeys As New List(Of String)
    Private ReadOnly intTypes() As Integer = {Microsoft.Office.Interop.Outlook.OlItemType.olMailItem, Microsoft.Office.Interop.Outlook.OlItemType.olAppointmentItem,
        Microsoft.Office.Interop.Outlook.OlItemType.olTaskItem, Microsoft.Office.Interop.Outlook.OlItemType.olJournalItem, Microsoft.Office.Interop.Outlook.OlItemType.olContactItem}

    Public Sub New()
        Me.Text = LANG_COMMON_LISTS
        Me.ClientSize = New Size(520, 320)
        Me.StartPosition = FormStartPosition.CenterScreen
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        cboType.SetBounds(10, 10, 390, 24)
        cboType.DropDownStyle = ComboBoxStyle.DropDownList
        cboType.Items.AddRange(New Object() {LANG_MAIL, LANG_APPOINTMENT, LANG_TASK, LANG_JOURNAL, LANG_CONTACT})
        lstLists.SetBounds(10, 40, 390, 270)
        cmdNew.SetBounds(410, 40, 100, 25) : cmdNew.Text = LANG_NEW
        cmdEdit.SetBounds(410, 75, 100, 25) : cmdEdit.Text = LANG_EDIT
        cmdRemove.SetBounds(410, 110, 100, 25) : cmdRemove.Text = LANG_REMOVE
        cmdClose.SetBounds(410, 285, 100, 25) : cmdClose.Text = LANG_EXIT
        Me.Controls.AddRange(New Control() {cboType, lstLists, cmdNew, cmdEdit, cmdRemove, cmdClose})
        Me.CancelButton = cmdClose
    End Sub

    ''' <summary>
    ''' Shows the common lists of the chosen item type and makes them the current collection.
    ''' </summary>
    Public Sub LoadLists()
10:     On Error GoTo L0
20:     Dim strFieldName As String = ""
30:     PreviousSelectedTab = intTypes(Math.Max(cboType.SelectedIndex, 0))
40:     CommonConfiguredLists = GetCommonListsOfItemType(PreviousSelectedTab, strFieldName)
50:     lstLists.Items.Clear()
60:     colKeys.Clear()
70:     For Each kv As KeyValuePair(Of String, cConfiguredList) In CommonConfiguredLists.DicList
80:         colKeys.Add(kv.Key)
90:         lstLists.Items.Add(CONST_COMMON_LIST & kv.Value.ListName & " (" & kv.Value.ListSiteURL & ")")
100:    Next
        Exit Sub
L0:
110:    Call subGlobalErrorHandler(Err, Erl(), "ChooseCommonLists.LoadLists")
    End Sub

    Private Sub fChooseCommonLists_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        SelectedKey = ""
        cboType.SelectedIndex = Math.Max(Array.IndexOf(intTypes, OutlookTypeTag), 0)
        LoadLists()
    End Sub

    Private Sub cboType_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboType.SelectedIndexChanged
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
30:     Dim strFieldName As String = ""
40:     CommonConfiguredLists = GetCommonListsOfItemType(PreviousSelectedTab, strFieldName)
50:     CommonConfiguredLists.DicList.Remove(colKeys(lstLists.SelectedIndex))
60:     objTeamSettings.SaveConfiguredList(strFieldName, CommonConfiguredLists.ToStringValues)
70:     LoadLists()
        Exit Sub
L0:
80:     Call subGlobalErrorHandler(Err, Erl(), "ChooseCommonLists.cmdRemove_Click")
    End Sub

    Private Sub cmdClose_Click(sender As Object, e As EventArgs) Handles cmdClose.Click
        SelectedKey = ""
        Me.Close()
    End Sub
End Class
