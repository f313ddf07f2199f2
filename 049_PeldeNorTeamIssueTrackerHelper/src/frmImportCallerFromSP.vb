' Lets the user pick one contact from a SharePoint contacts list and hands it back as a cCaller
' through the public objCaller field. Loading shows a progress bar and starts a timer, and that
' timer's single tick fetches the list items and fills the list view, so the fetch runs after the
' form has appeared. Each row keeps the ID as its key and text, the work address in Tag, and five
' subitems in a fixed order that the confirm handler reads back by index. The search button only
' highlights matching rows and does not filter them.
Imports Microsoft.SharePoint.Client

Public Class frmImportCallerFromSP

    ''' <summary>
    ''' Filled only when confirm runs with a row selected; otherwise it keeps whatever value it held
    ''' before.
    ''' </summary>
    Public objCaller As cCaller

    Private Sub setupCaptions()
        lblKeywords.Text = LANG_ENTER_KEYWORDS
        lblChooseUsersFromSharePointToImport.Text = LANG_CHOOSE_CALLER_FROM_SHAREPOINT_CONTACTS_LIST
        Me.Text = LANG_CHOOSE_CALLER_FROM_SHAREPOINT_CONTACTS_LIST
        cbSearch.Text = LANG_SEARCH

        colName.Text = LANG_NAME
        colEmail.Text = LANG_EMAIL
        colCompany.Text = LANG_COMPANY
        colMobile.Text = LANG_MOBILE
        colPhone.Text = LANG_PHONE

        cmdConfirm.Text = LANG_CONFIRM
        cmdCancel.Text = LANG_CANCEL

    End Sub

    Private Sub frmImportCallerFromSP_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Any runtime error jumps to L0, which reports it through the shared handler together with
        ' the routine name.
        On Error GoTo L0

        pb.Visible = True
        ' Lets the progress bar paint before the captions are set and the timer starts the slower
        ' SharePoint fetch.
        Application.DoEvents()
        setupCaptions()
        ' Deferring the fetch to the timer lets Load finish, so the form is already on screen
        ' while the list items are read.
        timerLoadSP.Enabled = True
90:     Exit Sub

L0:
100:    subGlobalErrorHandler(Err, Erl, "frmImportCallerFromSP.frmImportUsersFromSP_Load", "")
    End Sub

    ''' <summary>
    ''' Maps subitems back by position: 1 FullName, 2 Email, 3 Company, 4 CellPhone, 5 WorkPhone.
    ''' This matches the order in which LoadUsersInfoFromSharePoint builds rows, so reordering
    ''' either side swaps caller fields. Only the first selected row is used.
    ''' </summary>
    Private Sub cmdInsert_Click(ByVal sender As System.Object, _
                                    ByVal e As System.EventArgs) _
                            Handles cmdConfirm.Click
10:     On Error GoTo L0

30:     If lv.SelectedItems Is Nothing Then Exit Sub
40:     If lv.SelectedItems.Count > 0 Then
50:         Dim objItem As ListViewItem = Nothing
70:         objItem = lv.SelectedItems(0)

80:         If objItem IsNot Nothing Then
90:             objCaller = New cCaller
100:            With objCaller
110:                .FullName = objItem.SubItems(1).Text
120:                .Email = objItem.SubItems(2).Text
130:                .Mobile = objItem.SubItems(4).Text
140:                .BusinessPhone = objItem.SubItems(5).Text
150:                .Company = objItem.SubItems(3).Text
160:                .Address = objItem.Tag
170:            End With
180:        End If
        End If
190:    Me.DialogResult = Windows.Forms.DialogResult.OK
200:    Me.Hide()
210:    Exit Sub

L0:
220:    subGlobalErrorHandler(Err, Erl, "frmImportUsersFromSP.cmdInsert_Click", "")
    End Sub

    Private Sub timerLoadSP_Tick(ByVal sender As System.Object, _
                                 ByVal e As System.EventArgs) _
                         Handles timerLoadSP.Tick
        ' Disabled first so the tick runs once and the list is not filled twice.
        timerLoadSP.Enabled = False
        LoadUsersInfoFromSharePoint()

        pb.Visible = False
    End Sub
    ''' <summary>
    ''' Connects in import-contact mode and requests seven columns. It adds one list view row per
    ''' item only when ServerPath is not empty, the call reports success, and at least one item came
    ''' back.
    ''' </summary>
    Public Function LoadUsersInfoFromSharePoint() As Boolean
10:     On Error GoTo L0

20:     Dim strCamlWhere As String
30:     Dim objListItems As IEnumerable(Of ListItem) = Nothing
40:     Dim boolOK As Boolean
50:     Dim aryColumns As New List(Of String)
60:     Dim boolReturn As Boolean = False

70:     ConnectToSharePointListCommonCode(OperationMode.ImportContactMode)

80:     aryColumns.Add("ID")
90:     aryColumns.Add("FullName")
100:    aryColumns.Add("Email")
110:    aryColumns.Add("WorkPhone")
120:    aryColumns.Add("CellPhone")
130:    aryColumns.Add("WorkAddress")
140:    aryColumns.Add("Company")

150:    strCamlWhere = ""

160:    If objSharePoint.ServerPath <> "" Then
170:        objListItems = objSharePoint.GetListItems(aryColumns, strCamlWhere, boolOK)

180:        If boolOK = True Then
190:            If objListItems IsNot Nothing Then
200:                If objListItems.Count > 0 Then
210:                    Dim strImageKey As String = ""

220:                    strImageKey = "caller"

230:                    Dim iItem As ListViewItem

240:                    For Each objitem As ListItem In objListItems

250:                        iItem = lv.Items.Add(objitem.Item("ID"), objitem.Item("ID"), strImageKey)

260:                        With iItem
                                ' The work address is kept in Tag rather than shown in a column,
                                ' and confirm copies it to Address.
                                .Tag = objitem.FieldValues.Item("WorkAddress")
270:                            .SubItems.Add(GetValidValueFromObject(objitem.FieldValues.Item("FullName")))
280:                            .SubItems.Add(GetValidValueFromObject(objitem.FieldValues.Item("Email")))
320:                            .SubItems.Add(GetValidValueFromObject(objitem.FieldValues.Item("Company")))
300:                            .SubItems.Add(GetValidValueFromObject(objitem.FieldValues.Item("CellPhone")))
290:                            .SubItems.Add(GetValidValueFromObject(objitem.FieldValues.Item("WorkPhone")))
330:                        End With
                        Next
340:                End If
350:            End If
360:        End If
370:    End If

380:    Return boolReturn

L0:
400:    subGlobalErrorHandler(Err, Erl, "frmImportCallerFromSP.FromDueDateSharePointCalendar", "")
    End Function
    ''' <summary>
    ''' Converts a field value through fncNZ and turns an empty result into a single space. For
    ''' example, a contact with no mobile shows " ", and confirm then copies " " into Mobile.
    ''' </summary>
    Private Function GetValidValueFromObject(ByVal obj As Object) As String
10:     On Error GoTo L0

20:     Dim strTemp As String = ""

30:     strTemp = fncNZ(obj, VariantType.Char)
40:     If strTemp = "" Then strTemp = " "

50:     Return strTemp

L0:
70:     subGlobalErrorHandler(Err, Erl, "frmImportCallerFromSP.GetValidValueFromObject", "")
    End Function


    Private Sub cmdCancel_Click(ByVal sender As System.Object, _
                                    ByVal e As System.EventArgs) _
     Handles cmdCancel.Click
        Me.DialogResult = Windows.Forms.DialogResult.None
        Me.Hide()
    End Sub

    ''' <summary>
    ''' Requires a filled list and a trimmed keyword of at least three characters, so "ab" is
    ''' rejected with a red warning. Every row is reset to white before the matches from
    ''' SearchListViewItems are tinted, so earlier highlights do not linger.
    ''' </summary>
    Private Sub cbSearch_Click(ByVal sender As System.Object, _
                               ByVal e As System.EventArgs) _
                Handles cbSearch.Click
10:     On Error GoTo L0

20:     If lv.Items.Count = 0 Then Exit Sub
30:     If Trim(tbKeywords.Text) = "" Then Exit Sub
40:     If Len(Trim(tbKeywords.Text)) <= 2 Then
            lblWarning.Text = "(Enter at least 3 characters or more to search)"
            lblWarning.ForeColor = Color.Red
            Exit Sub
        End If

50:     Dim iItem As ListViewItem
60:     For Each iItem In lv.Items
70:         iItem.BackColor = Color.White
80:     Next

90:     Dim iList As List(Of ListViewItem)
100:    iList = SearchListViewItems(lv, Trim(tbKeywords.Text))

110:    If iList.Count > 0 Then
120:        For Each iItem In iList
130:            iItem.BackColor = Color.MistyRose
140:        Next
150:    End If

        ' Reports the match count in green, including when it is zero.
        lblWarning.Text = LANG_SEARCH_RESULTS & " : " & iList.Count & " " & LANG_FOUND & " - Highlighted in red"
        lblWarning.ForeColor = Color.Green

160:    Exit Sub

L0:
170:    subGlobalErrorHandler(Err, Erl, "frmImportCallerFromSP.cbSearch_Click", "")
    End Sub
End Class
