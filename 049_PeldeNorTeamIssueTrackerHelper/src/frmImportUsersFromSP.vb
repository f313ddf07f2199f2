' Shows the users of a SharePoint site in a checkable list so the operator can pick which to
' import as technicians. Load shows a progress bar and starts a timer. The timer's tick fills the
' list from the SharePoint connection and greys and pre-checks users whose email is already in
' objExistingTechniciansList. Confirm turns every checked row into a cTechnician in
' objTechniciansList, then hides the form with an OK result so the caller can still read that
' list. Search only changes row colours.
Imports System.Collections.Generic
Imports Microsoft.SharePoint.Client
Imports FarPoint.Win.Spread.CellType
Public Class frmImportUsersFromSP

    ''' <summary>
    ''' Filled on Confirm with one technician per checked row, keyed by lower-cased name, for the
    ''' caller to read after the dialog hides.
    ''' </summary>
    Public objTechniciansList As New cTechnicians
    ''' <summary>
    ''' Set by the caller before showing the form; while Nothing or empty, no rows are pre-checked
    ''' or greyed.
    ''' </summary>
    Public objExistingTechniciansList As cTechnicians = Nothing

    Private Sub setupCaptions()
        lblKeywords.Text = LANG_ENTER_KEYWORDS
        cbSearch.Text = LANG_SEARCH

        colTitle.Text = LANG_NAME
        colEMail.Text = LANG_EMAIL
        colName.Text = LANG_LOGIN
        colMobilePhone.Text = LANG_MOBILE
        colDepartment.Text = LANG_DEPARTMENT
        colIsSiteAdmin.Text = LANG_SITE_ADMIN
        Me.Text = LANG_IMPORT_FROM_SHAREPOINT
        lblChooseUsersFromSharePointToImport.Text = LANG_CHOOSE_USERS_FROM_SHAREPOINT_TO_IMPORT
        chkSelectAll.Text = LANG_SELECT_ALL
        cmdConfirm.Text = LANG_CONFIRM
        cmdCancel.Text = LANG_CANCEL
    End Sub

    ''' <summary>
    ''' The SharePoint query is left to the timer so the form and progress bar can be shown first;
    ''' DoEvents lets the bar paint before the load continues.
    ''' </summary>
    Private Sub frmImportUsersFromSP_Load(sender As Object, e As EventArgs) Handles Me.Load

10:     On Error GoTo ErrorHandler

20:     pb.Visible = True
30:     Application.DoEvents()

40:     Call setupCaptions()

50:     timerLoadSP.Enabled = True
60:     Exit Sub

ErrorHandler:
70:     Call subGlobalErrorHandler(Err, Erl, "frmImportUsersFromSP.frmImportUsersFromSP_Load", "")

    End Sub

    Private Sub cmdInsert_Click(sender As Object, e As EventArgs) Handles cmdConfirm.Click

10:     On Error GoTo ErrorHandler

        ' Rows are collected before the result is set; Hide rather than Close keeps the form and
        ' objTechniciansList readable by the caller.
        Call GetTechniciansFromSPCollection()

70:     Me.DialogResult = Windows.Forms.DialogResult.OK
80:     Me.Hide()

90:     Exit Sub

ErrorHandler:
100:    Call subGlobalErrorHandler(Err, Erl, "frmImportUsersFromSP.cmdInsert_Click", "")

    End Sub

    Private Sub timerLoadSP_Tick(sender As Object, e As EventArgs) Handles timerLoadSP.Tick

        ' Disabled first so the SharePoint list is loaded once per showing.
        timerLoadSP.Enabled = False

        Call LoadUsersInfoFromSharePoint()

        pb.Visible = False

    End Sub

    ''' <summary>
    ''' Does nothing when no settings site URL is configured. Each item's key and text is its
    ''' SharePoint ID, and sub-items follow in the order Title, Name, MobilePhone, EMail,
    ''' Department, IsSiteAdmin, so they sit at indexes 1 to 6. GetTechniciansFromSPCollection reads
    ''' them by those positions.
    ''' </summary>
    Private Sub LoadUsersInfoFromSharePoint()

10:     On Error GoTo ErrorHandler
20:     Dim objLocalSPList As IEnumerable(Of ListItem)

30:     Dim strLocalSPSettingsSiteURL As String = ""

40:     Dim lvi As ListViewItem

50:     strLocalSPSettingsSiteURL = objMySettings.SharePointSettingsSiteURL


60:     If strLocalSPSettingsSiteURL <> "" Then

80:         objSharePoint = New cSharePointConnection
100:        objSharePoint.ServerPath = strLocalSPSettingsSiteURL

110:        objLocalSPList = objSharePoint.ImportUsersFromSharePoint

120:        Dim imageKey As String = ""
130:        imageKey = "technician"

140:        If Not objLocalSPList Is Nothing Then

150:            If objLocalSPList.Count > 0 Then

160:                Dim item As ListItem

170:                For Each item In objLocalSPList

180:                    lvi = lv.Items.Add(item("ID"), item("ID"), imageKey)
190:                    With lvi
200:                        .SubItems.Add(GetValidValueFromObject(item("Title")))
210:                        .SubItems.Add(GetValidValueFromObject(item("Name")))
220:                        .SubItems.Add(GetValidValueFromObject(item("MobilePhone")))
230:                        .SubItems.Add(GetValidValueFromObject(item("EMail")))
240:                        .SubItems.Add(GetValidValueFromObject(item("Department")))
250:                        .SubItems.Add(GetValidValueFromObject(item("IsSiteAdmin")))
260:                    End With

                        ' A matching email greys the row and checks it, so existing technicians
                        ' stay in the confirmed set unless the operator unchecks them.
                        If objExistingTechniciansList IsNot Nothing Then
270:                        If objExistingTechniciansList.dicList.Count > 0 Then
280:                            If objExistingTechniciansList.EmailExists(GetValidValueFromObject(item("EMail"))) Then
290:                                lvi.ForeColor = Color.DarkGray
300:                                lvi.Checked = True
310:                            End If
320:                        End If
330:                    End If

340:                Next

350:            End If

360:        End If

370:    End If

380:    objLocalSPList = Nothing
390:    Exit Sub

ErrorHandler:
400:    Call subGlobalErrorHandler(Err, Erl, "frmImportUsersFromSP.LoadUsersInfoFromSharePoint", "")

    End Sub


    ''' <summary>
    ''' Maps sub-item 1 (Title) to Name, 4 (EMail) to Email, 3 (MobilePhone) to Mobile, 0 (ID) to
    ''' SPId and 2 (Name) to SPLoginName. Department and IsSiteAdmin are not copied.
    ''' </summary>
    Private Sub GetTechniciansFromSPCollection()

10:     On Error GoTo ErrorHandler

30:     Dim objLocalTechnician As cTechnician

40:     For Each lvi As ListViewItem In lv.CheckedItems

50:         objLocalTechnician = New cTechnician

60:         With objLocalTechnician
70:             .Name = lvi.SubItems.Item(1).Text
80:             .Email = lvi.SubItems.Item(4).Text
90:             .Mobile = lvi.SubItems.Item(3).Text
100:            .SPId = lvi.SubItems.Item(0).Text
110:            .SPLoginName = lvi.SubItems.Item(2).Text
120:        End With

            ' The key is the lower-cased display name, so "Ann Lee" and "ann lee" give the same
            ' key.
            objTechniciansList.dicList.Add(LCase(objLocalTechnician.Name), objLocalTechnician)

130:    Next

140:    Exit Sub

ErrorHandler:
150:    Call subGlobalErrorHandler(Err, Erl, "frmImportUsersFromSP.GetTechniciansFromSPCollection", "")

    End Sub


    ''' <summary>
    ''' Turns a SharePoint field value into text through fncNZ. An empty result becomes a single
    ''' space, so every sub-item has text; a user with no mobile number shows " ".
    ''' </summary>
    Private Function GetValidValueFromObject(obj As Object) As String

10:     On Error GoTo ErrorHandler

20:     Dim str As String = ""

30:     str = fncNZ(obj, VariantType.Char)

40:     If str = "" Then
            str = " "
        End If

50:     Return str

ErrorHandler:
70:     Call subGlobalErrorHandler(Err, Erl, "frmImportUsersFromSP.GetValidValueFromObject", "")

    End Function


    Private Sub cmdCancel_Click(sender As Object, e As EventArgs) Handles cmdCancel.Click

        ' Hiding with None means the caller sees None here, not Cancel.
        Me.DialogResult = Windows.Forms.DialogResult.None
        Me.Hide()

    End Sub

    ''' <summary>
    ''' Sets every row, including pre-checked existing users, to the box's state, so unchecking also
    ''' clears those.
    ''' </summary>
    Private Sub chkSelectAll_CheckedChanged(sender As Object, e As EventArgs) Handles chkSelectAll.CheckedChanged

10:     On Error GoTo ErrorHandler

20:     If lv.Items.Count > 0 Then

            Dim lvi As ListViewItem

30:         For Each lvi In lv.Items
40:             lvi.Checked = chkSelectAll.Checked
50:         Next
60:     End If

70:     Exit Sub

ErrorHandler:
80:     Call subGlobalErrorHandler(Err, Erl, "frmImportUsersFromSP.chkSelectAll_CheckedChanged", "")

    End Sub

    ''' <summary>
    ''' Needs at least three characters after trimming; "ab" only shows the warning. Every row is
    ''' reset to white first, so highlights from an earlier search do not remain.
    ''' </summary>
    Private Sub cbSearch_Click(sender As Object, e As EventArgs) Handles cbSearch.Click

10:     On Error GoTo ErrorHandler

20:     If lv.Items.Count = 0 Then Exit Sub
30:     If Trim(tbKeywords.Text) = "" Then Exit Sub

40:     If Len(Trim(tbKeywords.Text)) <= 2 Then
            lblWarning.Text = "(Enter at least 3 characters or more to search)"
            lblWarning.ForeColor = Color.Red
            Exit Sub
        End If

50:     Dim lvi As ListViewItem

60:     For Each lvi In lv.Items
70:         lvi.BackColor = Color.White
80:     Next

90:     Dim lviFound As List(Of ListViewItem)

100:    lviFound = SearchListViewItems(lv, Trim(tbKeywords.Text))
110:    If lviFound.Count > 0 Then
120:        For Each lvi In lviFound
130:            lvi.BackColor = Color.MistyRose
140:        Next
150:    End If
        ' The count is shown even when nothing matched, for example "0".
        lblWarning.Text = LANG_SEARCH_RESULTS & " : " & lviFound.Count & " " & LANG_FOUND & " - Highlighted in red"
        lblWarning.ForeColor = Color.Green

160:    Exit Sub

ErrorHandler:
170:    Call subGlobalErrorHandler(Err, Erl, "frmImportUsersFromSP.cbSearch_Click", "")

    End Sub

End Class
