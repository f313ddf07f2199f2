''' <summary>
''' The field mapping of a configured list: which Outlook field fills each column of the
''' SharePoint list. A new list is first chosen with fChooseSharePointList (SelectSiteList). Saving
''' writes the configured lists back to the team settings item.
''' </summary>
Public Class fMappings
    Inherits System.Windows.Forms.Form

    Public ConfigureListSetting As cConfiguredList
    ''' <summary>
    ''' True for a common list (by item type), False for a list of one folder.
    ''' </summary>
    Protected blnCommon As Boolean = False

    Friend WithEvents grdMappings As New DataGridView
    Friend WithEvents cmdSave As New Button
    Friend WithEvents cmdAddColumn As New Button
    Friend txtNewColumn As New TextBox
    Friend cboNewColumnType As New ComboBox
    Friend WithEvents cmdCancel As New Button
    Friend lblList As New Label

    Public Sub New()
        Me.ClientSize = New Size(560, 380)
        Me.StartPosition = FormStartPosition.CenterScreen
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        lblList.SetBounds(10, 8, 540, 20)
        grdMappings.SetBounds(10, 32, 540, 275)
        txtNewColumn.SetBounds(10, 315, 200, 22)
        cboNewColumnType.SetBounds(220, 315, 130, 22)
        cboNewColumnType.DropDownStyle = ComboBoxStyle.DropDownList
        For Each intType As Microsoft.SharePoint.Client.FieldType In New Microsoft.SharePoint.Client.FieldType() {Microsoft.SharePoint.Client.FieldType.Text, Microsoft.SharePoint.Client.FieldType.Note, Microsoft.SharePoint.Client.FieldType.DateTime, Microsoft.SharePoint.Client.FieldType.Number, Microsoft.SharePoint.Client.FieldType.Boolean}
            cboNewColumnType.Items.Add(intType)
        Next
        cboNewColumnType.SelectedIndex = 0
        cmdAddColumn.SetBounds(360, 313, 120, 25) : cmdAddColumn.Text = LANG_ADD_COLUMN
        grdMappings.AllowUserToAddRows = False
        grdMappings.RowHeadersVisible = False
        grdMappings.Columns.Add(New DataGridViewTextBoxColumn With {.Name = "colName", .Visible = False})
        grdMappings.Columns.Add(New DataGridViewTextBoxColumn With {.Name = "colCaption", .HeaderText = LANG_LIST_COLUMN, .ReadOnly = True, .Width = 250})
        Dim colOutlook As New DataGridViewComboBoxColumn With {.Name = "colOutlook", .HeaderText = LANG_OUTLOOK_FIELD, .Width = 270}
        colOutlook.Items.Add("")
        For Each strField As String In dicSupportedFields.Keys
            colOutlook.Items.Add(strField)
        Next
        grdMappings.Columns.Add(colOutlook)
        cmdSave.SetBounds(370, 345, 85, 25) : cmdSave.Text = LANG_SAVE
        cmdCancel.SetBounds(465, 345, 85, 25) : cmdCancel.Text = LANG_CANCEL
        Me.Controls.AddRange(New Control() {lblList, grdMappings, txtNewColumn, cboNewColumnType, cmdAddColumn, cmdSave, cmdCancel})
        Me.CancelButton = cmdCancel
    End Sub

    ''' <summary>
    ''' Shows the columns of the configured list with their mapped Outlook fields.
    ''' </summary>
    Public Sub LoadForm()
10:     On Error GoTo L0
20:     Me.Text = LANG_FIELD_MAPPINGS
30:     If dicSupportedFields.Count = 0 Then LoadSupportFields()
40:     If ConfigureListSetting Is Nothing Then ConfigureListSetting = New cConfiguredList
50:     lblList.Text = ConfigureListSetting.ListName & " (" & ConfigureListSetting.ListSiteURL & ")"
60:     grdMappings.Rows.Clear()
70:     If ConfigureListSetting.ListName = "" Then Exit Sub
80:     Dim objConnection As New cSharePointConnection
90:     objConnection.ServerPath = ConfigureListSetting.ListSiteURL
100:    objConnection.ListName = ConfigureListSetting.ListName
110:    Dim blnAuthenticated As Boolean
120:    Dim objFields As cSharePointFields = objConnection.GetListFields(blnAuthenticated)
130:    If objFields Is Nothing Then Exit Sub
140:    For Each objField As cSharePointField In objFields.dicList.Values
150:        Dim strOutlook As String = ""
160:        If Not ConfigureListSetting.dicMappings.TryGetValue(objField.Name, strOutlook) Then
170:            If objField.Name = "Title" Then strOutlook = "Subject"
180:        End If
190:        grdMappings.Rows.Add(objField.Name, objField.Caption, strOutlook)
200:    Next
        Exit Sub
L0:
210:    Call subGlobalErrorHandler(Err, Erl(), "Mappings.LoadForm")
    End Sub

    ''' <summary>
    ''' For a new configured list: chooses the site and list, then shows the mapping. False when no
    ''' list was chosen.
    ''' </summary>
    Public Function SelectSiteList() As Boolean
10:     On Error GoTo L0
20:     If fChooseList Is Nothing Then fChooseList = New fChooseSharePointList
30:     fChooseList.SelectedSiteURL = IIf(ConfigureListSetting.ListSiteURL <> "", ConfigureListSetting.ListSiteURL, objMySettings.SharePointSettingsSiteURL)
40:     If fChooseList.ShowDialog() <> DialogResult.OK Then Return False
50:     UseChosenList(fChooseList.SelectedSiteURL, fChooseList.SelectedListName, fChooseList.SelectedListGUID)
60:     Me.ShowDialog()
70:     Return True
L0:
80:     Call subGlobalErrorHandler(Err, Erl(), "Mappings.SelectSiteList")
        Return False
    End Function

    ''' <summary>
    ''' Makes the chosen list the configured list (with the folder the admin program was started
    ''' for, for a folder list) and shows its columns.
    ''' </summary>
    Public Sub UseChosenList(ByVal strSiteURL As String, ByVal strListName As String, ByVal strListGUID As String)
10:     On Error GoTo L0
20:     ConfigureListSetting.ListSiteURL = strSiteURL
30:     ConfigureListSetting.ListName = strListName
40:     ConfigureListSetting.ListGUID = strListGUID
50:     ConfigureListSetting.blnFolderSpecific = Not blnCommon
60:     If blnCommon Then
70:         ConfigureListSetting.ItemType = PreviousSelectedTab
80:     Else
90:         ConfigureListSetting.EntryID = RootFolderEntryID
100:        ConfigureListSetting.StoreID = RootFolderStoreID
110:        ConfigureListSetting.strFolderPath = strRootFolderPath
120:    End If
130:    LoadForm()
        Exit Sub
L0:
140:    Call subGlobalErrorHandler(Err, Erl(), "Mappings.UseChosenList")
    End Sub

    ''' <summary>
    ''' Takes the mapping from the grid and writes the configured lists to the team settings item.
    ''' </summary>
    Public Function SaveMappings() As Boolean
10:     On Error GoTo L0
20:     grdMappings.EndEdit()
30:     ConfigureListSetting.dicMappings.Clear()
40:     For Each objRow As DataGridViewRow In grdMappings.Rows
50:         Dim strOutlook As String = CStr(fNZ(objRow.Cells("colOutlook").Value, VariantType.String))
60:         If strOutlook <> "" Then ConfigureListSetting.dicMappings(CStr(objRow.Cells("colName").Value)) = strOutlook
70:     Next
80:     If blnCommon Then
90:         Dim strFieldName As String = ""
100:        Dim objLists As cConfiguredLists = GetCommonListsOfItemType(ConfigureListSetting.ItemType, strFieldName)
110:        objLists.Add(ConfigureListSetting)
120:        Return objTeamSettings.SaveConfiguredList(strFieldName, objLists.ToStringValues)
130:    Else
140:        objTeamSettings.objConfiguredLists.Add(ConfigureListSetting)
150:        Return objTeamSettings.SaveConfiguredList("strTPS6", objTeamSettings.objConfiguredLists.ToStringValues)
160:    End If
L0:
170:    Call subGlobalErrorHandler(Err, Erl(), "Mappings.SaveMappings")
        Return False
    End Function

    ''' <summary>
    ''' Sets the Outlook field of a list column in the grid.
    ''' </summary>
    Public Sub SetMapping(ByVal strColumn As String, ByVal strOutlookField As String)
        For Each objRow As DataGridViewRow In grdMappings.Rows
            If LCase(CStr(objRow.Cells("colName").Value)) = LCase(strColumn) Then objRow.Cells("colOutlook").Value = strOutlookField
        Next
    End Sub

    ''' <summary>
    ''' Adds a column of the given type to the configured SharePoint list and shows it in the grid.
    ''' </summary>
    Public Function AddColumn(ByVal strColumn As String, ByVal intType As Microsoft.SharePoint.Client.FieldType) As Boolean
10:     On Error GoTo L0
20:     If Trim(strColumn) = "" Or ConfigureListSetting.ListName = "" Then Return False
30:     Dim objConnection As New cSharePointConnection
40:     objConnection.ServerPath = ConfigureListSetting.ListSiteURL
50:     objConnection.ListName = ConfigureListSetting.ListName
60:     Dim colFields As New Collection
70:     colFields.Add(PeldeNor.Core.SP.mSharePoint.NewFieldSP(False, Replace(Trim(strColumn), " ", ""), intType, True, Trim(strColumn)))
80:     If Not objConnection.AddNewFields(colFields) Then Return False
90:     LoadForm()
100:    Return True
L0:
110:    Call subGlobalErrorHandler(Err, Erl(), "Mappings.AddColumn", strColumn)
        Return False
    End Function

    Private Sub cmdAddColumn_Click(sender As Object, e As EventArgs) Handles cmdAddColumn.Click
        If AddColumn(txtNewColumn.Text, CType(cboNewColumnType.SelectedItem, Microsoft.SharePoint.Client.FieldType)) Then txtNewColumn.Text = ""
    End Sub

    Private Sub cmdSave_Click(sender As Object, e As EventArgs) Handles cmdSave.Click
        If SaveMappings() Then
            Me.DialogResult = DialogResult.OK
            Me.Close()
        End If
    End Sub

    Private Sub cmdCancel_Click(sender As Object, e As EventArgs) Handles cmdCancel.Click
        Me.DialogResult = DialogResult.Cancel
        Me.Close()
    End Sub
End Class

''' <summary>
''' The field mapping of a common list (one Outlook item type).
''' </summary>
Public Class fCommonMappings
    Inherits fMappings

    Public Sub New()
        MyBase.New()
        blnCommon = True
    End Sub
End Class
