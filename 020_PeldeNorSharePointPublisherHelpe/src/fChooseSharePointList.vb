''' <summary>
''' Picks a SharePoint site and one of its lists. In settings mode (blnSelectSettingsList) the
''' team settings list of the site is opened, and made with its settings item when the site has
''' none yet.
''' </summary>
Public Class fChooseSharePointList
    Inherits System.Windows.Forms.Form

    Public blnSelectSettingsList As Boolean = False
    Public blnManagerMode As Boolean = False
    Public SelectedListName As String = ""
    Public SelectedSiteURL As String = ""
    Public SelectedListGUID As String = ""

    Friend WithEvents txtSiteURL As New TextBox
    Friend WithEvents cmdConnect As New Button
    Friend WithEvents lstSites As New ListBox
    Friend WithEvents lstLists As New ListBox
    Friend WithEvents txtNewList As New TextBox
    Friend WithEvents cmdNewList As New Button
    Friend WithEvents cmdOK As New Button
    Friend WithEvents cmdCancel As New Button
    Friend lblWarning As New Label

    Private dicSites As New Dictionary(Of String, cField)
    Private dicLists As New Dictionary(Of String, cField)

    Public Sub New()
        Me.Text = PRODUCTNAME & " - " & LANG_SELECT_SHAREPOINT_LIST
        Me.ClientSize = New Size(560, 380)
        Me.StartPosition = FormStartPosition.CenterScreen
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        Dim lblSite As New Label With {.Text = LANG_SITE_URL, .AutoSize = True}
        lblSite.SetBounds(10, 12, 100, 20)
        txtSiteURL.SetBounds(110, 10, 340, 22)
        cmdConnect.SetBounds(460, 8, 90, 25)
        cmdConnect.Text = LANG_CONNECT
        lstSites.SetBounds(10, 45, 260, 230)
        lstLists.SetBounds(280, 45, 270, 230)
        txtNewList.SetBounds(280, 285, 170, 22)
        cmdNewList.SetBounds(460, 283, 90, 25)
        cmdNewList.Text = LANG_NEW_LIST
        lblWarning.SetBounds(10, 315, 540, 30)
        cmdOK.SetBounds(370, 348, 85, 25)
        cmdOK.Text = LANG_OK
        cmdCancel.SetBounds(465, 348, 85, 25)
        cmdCancel.Text = LANG_CANCEL
        Me.Controls.AddRange(New Control() {lblSite, txtSiteURL, cmdConnect, lstSites, lstLists, txtNewList, cmdNewList, lblWarning, cmdOK, cmdCancel})
        Me.AcceptButton = cmdOK
        Me.CancelButton = cmdCancel
    End Sub

    Private Sub fChooseSharePointList_Load(sender As Object, e As EventArgs) Handles MyBase.Load
10:     On Error GoTo L0
20:     txtSiteURL.Text = SelectedSiteURL
30:     lstLists.Enabled = Not blnSelectSettingsList
40:     txtNewList.Enabled = Not blnSelectSettingsList
50:     cmdNewList.Enabled = Not blnSelectSettingsList
60:     If blnSelectSettingsList Then lblWarning.Text = LANG_ADMIN_NOTE_SETTINGS_LIST_CREATED
70:     If SelectedSiteURL <> "" Then LoadSite(SelectedSiteURL)
        Exit Sub
L0:
80:     Call subGlobalErrorHandler(Err, Erl(), "ChooseSharePointList.Load")
    End Sub

    ''' <summary>
    ''' Signs in to the site and fills the sub-sites and lists. False when the site cannot be read.
    ''' </summary>
    Public Function LoadSite(ByVal strSiteURL As String) As Boolean
10:     On Error GoTo L0
20:     Dim objConnection As New cSharePointConnection
30:     objConnection.ServerPath = fncClearEndSlash(Trim(strSiteURL))
40:     dicSites = New Dictionary(Of String, cField)
50:     dicLists = New Dictionary(Of String, cField)
60:     lstSites.Items.Clear()
70:     lstLists.Items.Clear()
80:     If Not objConnection.GetWebSite(dicSites, dicLists, True) Then
90:         lblWarning.Text = Replace(LANG_DATA_SOURCE_CONNECTION_FAILED, "[SITE_URL]", strSiteURL)
100:        Return False
110:    End If
120:    For Each objSite As cField In dicSites.Values
130:        lstSites.Items.Add(objSite.sURL)
140:    Next
150:    For Each objList As cField In dicLists.Values
160:        lstLists.Items.Add(objList.sName)
170:    Next
180:    SelectedSiteURL = objConnection.ServerPath
185:    txtSiteURL.Text = SelectedSiteURL
190:    Return True
L0:
200:    Call subGlobalErrorHandler(Err, Erl(), "ChooseSharePointList.LoadSite", strSiteURL)
        Return False
    End Function

    ''' <summary>
    ''' Opens the team settings list of the site, making it (with its settings item) when absent,
    ''' and keeps its address and GUID in SelectedSiteURL and SelectedListGUID.
    ''' </summary>
    Public Function SelectSettingsList(ByVal strSiteURL As String) As Boolean
10:     On Error GoTo L0
20:     Dim objConnection As New cSharePointConnection
30:     objConnection.ServerPath = fncClearEndSlash(Trim(strSiteURL))
40:     objConnection.ListName = SETTINGS_LIST_NAME
50:     Dim dtCreated As Date
60:     Dim objItem As Microsoft.SharePoint.Client.ListItem = objConnection.GetSettingsFromSP(blnManagerMode, dtCreated)
70:     If objItem Is Nothing Then
80:         lblWarning.Text = Replace(LANG_DATA_SOURCE_CONNECTION_FAILED, "[SITE_URL]", strSiteURL)
90:         Return False
100:    End If
110:    Dim objList As Microsoft.SharePoint.Client.List = objConnection.GetListInfo("", SETTINGS_LIST_NAME)
120:    SelectedSiteURL = objConnection.ServerPath
130:    SelectedListName = SETTINGS_LIST_NAME
140:    SelectedListGUID = objList.Id.ToString("B")
150:    Return True
L0:
160:    Call subGlobalErrorHandler(Err, Erl(), "ChooseSharePointList.SelectSettingsList", strSiteURL)
        Return False
    End Function

    ''' <summary>
    ''' Chooses the list strListName of the site (for a configured list).
    ''' </summary>
    Public Function SelectList(ByVal strSiteURL As String, ByVal strListName As String) As Boolean
10:     On Error GoTo L0
20:     Dim objConnection As New cSharePointConnection
30:     objConnection.ServerPath = fncClearEndSlash(Trim(strSiteURL))
40:     Dim objList As Microsoft.SharePoint.Client.List = objConnection.GetListInfo("", strListName)
50:     If objList Is Nothing Then Return False
60:     SelectedSiteURL = objConnection.ServerPath
70:     SelectedListName = objList.Title
80:     SelectedListGUID = objList.Id.ToString("B")
90:     Return True
L0:
100:    Call subGlobalErrorHandler(Err, Erl(), "ChooseSharePointList.SelectList", strListName)
        Return False
    End Function

    Private Sub cmdConnect_Click(sender As Object, e As EventArgs) Handles cmdConnect.Click
        LoadSite(txtSiteURL.Text)
    End Sub

    Private Sub lstSites_DoubleClick(sender As Object, e As EventArgs) Handles lstSites.DoubleClick
        If lstSites.SelectedItem IsNot Nothing Then
            txtSiteURL.Text = CStr(lstSites.SelectedItem)
            LoadSite(txtSiteURL.Text)
        End If
    End Sub

    Private Sub cmdNewList_Click(sender As Object, e As EventArgs) Handles cmdNewList.Click
10:     On Error GoTo L0
20:     If Trim(txtNewList.Text) = "" Then Exit Sub
30:     Dim objConnection As New cSharePointConnection
40:     objConnection.ServerPath = fncClearEndSlash(Trim(txtSiteURL.Text))
50:     Dim strGUID As String = "", strViewUrl As String = "", strError As String = ""
60:     If objConnection.CreateNewList(Trim(txtNewList.Text), "", Microsoft.SharePoint.Client.ListTemplateType.GenericList, strGUID, strViewUrl, strError) Then
70:         LoadSite(txtSiteURL.Text)
80:         lstLists.SelectedItem = Trim(txtNewList.Text)
90:     Else
100:        lblWarning.Text = strError
110:    End If
        Exit Sub
L0:
120:    Call subGlobalErrorHandler(Err, Erl(), "ChooseSharePointList.cmdNewList_Click")
    End Sub

    Private Sub cmdOK_Click(sender As Object, e As EventArgs) Handles cmdOK.Click
        Dim blnDone As Boolean
        If blnSelectSettingsList Then
            blnDone = SelectSettingsList(txtSiteURL.Text)
        ElseIf lstLists.SelectedItem IsNot Nothing Then
            blnDone = SelectList(txtSiteURL.Text, CStr(lstLists.SelectedItem))
        End If
        If blnDone Then
            Me.DialogResult = DialogResult.OK
            Me.Close()
        End If
    End Sub

    Private Sub cmdCancel_Click(sender As Object, e As EventArgs) Handles cmdCancel.Click
        Me.DialogResult = DialogResult.Cancel
        Me.Close()
    End Sub
End Class
