Imports PeldeNor.PelviVanHelper
Imports PeldeNor.PelviVanHelper.mVariables

''' <summary>
''' Problems list: the problem categories, and the problem types of the selected category. Save
''' writes both lists to the team database (tProblemCategories, tProblemTypes).
''' </summary>
Public Class frmListManager
    Inherits Form

    Public lstCategories As New ListBox With {.Dock = DockStyle.Fill, .IntegralHeight = False}
    Public lstTypes As New ListBox With {.Dock = DockStyle.Fill, .IntegralHeight = False}
    Public txtCategory As New TextBox With {.Dock = DockStyle.Bottom}
    Public txtType As New TextBox With {.Dock = DockStyle.Bottom}
    Friend WithEvents cmdAddCategory As New Button With {.Name = "cmdAddCategory", .Text = "Add Category", .Dock = DockStyle.Bottom}
    Friend WithEvents cmdRemoveCategory As New Button With {.Name = "cmdRemoveCategory", .Text = "Remove Category", .Dock = DockStyle.Bottom}
    Friend WithEvents cmdAddType As New Button With {.Name = "cmdAddType", .Text = "Add Type", .Dock = DockStyle.Bottom}
    Friend WithEvents cmdRemoveType As New Button With {.Name = "cmdRemoveType", .Text = "Remove Type", .Dock = DockStyle.Bottom}
    Friend WithEvents cmdOK As New Button With {.Name = "cmdOK", .Text = "Save", .Width = 100}
    Friend WithEvents cmdCancel As New Button With {.Name = "cmdCancel", .Text = "Cancel", .Width = 100, .DialogResult = DialogResult.Cancel}
    Private objCategories As New cSingleList
    Private objTypes As New cProblemTypes

    Public Sub New()
        Me.Text = "Administration Panel : Problems List"
        Me.StartPosition = FormStartPosition.CenterScreen
        Me.Size = New Size(560, 420)
        Dim tlp As New TableLayoutPanel With {.Dock = DockStyle.Fill, .ColumnCount = 2, .RowCount = 1}
        tlp.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 50))
        tlp.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 50))
        Dim pnlLeft As New Panel With {.Dock = DockStyle.Fill}
        pnlLeft.Controls.AddRange(New Control() {lstCategories, txtCategory, cmdAddCategory, cmdRemoveCategory})
        Dim pnlRight As New Panel With {.Dock = DockStyle.Fill}
        pnlRight.Controls.AddRange(New Control() {lstTypes, txtType, cmdAddType, cmdRemoveType})
        tlp.Controls.Add(pnlLeft, 0, 0)
        tlp.Controls.Add(pnlRight, 1, 0)
        Dim pnlButtons As New FlowLayoutPanel With {.Dock = DockStyle.Bottom, .Height = 36, .FlowDirection = FlowDirection.RightToLeft}
        pnlButtons.Controls.AddRange(New Control() {cmdCancel, cmdOK})
        Me.Controls.Add(tlp)
        Me.Controls.Add(pnlButtons)
        Me.CancelButton = cmdCancel
        AddHandler lstCategories.SelectedIndexChanged, AddressOf lstCategories_SelectedIndexChanged
    End Sub

    Private Sub frmListManager_Load(sender As Object, e As EventArgs) Handles MyBase.Load
10:     On Error GoTo L0
20:     objCategories.FromString(objTeamSettings.dicProblemCategories.ToText())
30:     objTypes.FromString(objTeamSettings.dicProblemTypes.ToText())
40:     FillCategories()
50:     Exit Sub
L0:
60:     subGlobalErrorHandler(Err, Erl, "frmListManager.Load", "")
    End Sub

    Private Sub FillCategories()
        lstCategories.Items.Clear()
        For Each objPair As cPair In objCategories.dicList.Values
            lstCategories.Items.Add(objPair.Value)
        Next
        If lstCategories.Items.Count > 0 Then lstCategories.SelectedIndex = 0 Else FillTypes()
    End Sub

    Private Sub FillTypes()
        lstTypes.Items.Clear()
        If lstCategories.SelectedItem Is Nothing Then Exit Sub
        For Each objType As cProblemType In objTypes.dicList.Values
            If LCase(objType.ProblemCategory) = LCase(lstCategories.SelectedItem) Then lstTypes.Items.Add(objType.ProblemType)
        Next
    End Sub

    Private Sub lstCategories_SelectedIndexChanged(sender As Object, e As EventArgs)
        FillTypes()
    End Sub

    ''' <summary>
    ''' A category name is kept once, whatever its case.
    ''' </summary>
    Public Sub AddCategory(ByVal strCategory As String)
        strCategory = Trim(strCategory)
        If strCategory = "" Or objCategories.dicList.ContainsKey(LCase(strCategory)) Then Exit Sub
        objCategories.dicList.Add(LCase(strCategory), New cPair With {.Value = strCategory})
        FillCategories()
        lstCategories.SelectedItem = strCategory
    End Sub

    ''' <summary>
    ''' Adds a type under the selected category.
    ''' </summary>
    Public Sub AddType(ByVal strType As String)
        If lstCategories.SelectedItem Is Nothing Or Trim(strType) = "" Then Exit Sub
        objTypes.Add(CStr(lstCategories.SelectedItem), Trim(strType))
        FillTypes()
    End Sub

    Private Sub cmdAddCategory_Click(sender As Object, e As EventArgs) Handles cmdAddCategory.Click
        AddCategory(txtCategory.Text)
        txtCategory.Text = ""
    End Sub

    Private Sub cmdAddType_Click(sender As Object, e As EventArgs) Handles cmdAddType.Click
        AddType(txtType.Text)
        txtType.Text = ""
    End Sub

    ''' <summary>
    ''' Removing a category removes its types too.
    ''' </summary>
    Private Sub cmdRemoveCategory_Click(sender As Object, e As EventArgs) Handles cmdRemoveCategory.Click
        If lstCategories.SelectedItem Is Nothing Then Exit Sub
        Dim strCategory As String = CStr(lstCategories.SelectedItem)
        objCategories.dicList.Remove(LCase(strCategory))
        For Each strKey As String In objTypes.dicList.Keys.ToList()
            If LCase(objTypes.dicList(strKey).ProblemCategory) = LCase(strCategory) Then objTypes.dicList.Remove(strKey)
        Next
        FillCategories()
    End Sub

    Private Sub cmdRemoveType_Click(sender As Object, e As EventArgs) Handles cmdRemoveType.Click
        If lstCategories.SelectedItem Is Nothing Or lstTypes.SelectedItem Is Nothing Then Exit Sub
        objTypes.dicList.Remove(LCase(lstCategories.SelectedItem & CONFIGURED_LIST_SEPARATOR & lstTypes.SelectedItem))
        FillTypes()
    End Sub

    Private Sub cmdOK_Click(sender As Object, e As EventArgs) Handles cmdOK.Click
10:     On Error GoTo L0
20:     objTeamSettings.dicProblemCategories = objCategories
30:     objTeamSettings.dicProblemTypes = objTypes
40:     If objTeamSettings.SaveSettingsToDB(eAdminSections.ProblemsList) Then
50:         objTeamSettings.LoadProblemTypeCollection()
60:         Me.DialogResult = DialogResult.OK
70:         Me.Close()
80:     End If
90:     Exit Sub
L0:
100:    subGlobalErrorHandler(Err, Erl, "frmListManager.cmdOK_Click", "")
    End Sub
End Class
