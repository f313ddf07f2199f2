''' <summary>
''' Lets the user pick SharePoint site users to import as technicians. Loading shows a progress bar
''' and starts timerLoadSP, whose tick turns itself off, fills the list view lv from the configured
''' site and hides the bar, so the form can appear before the query runs. Users whose e-mail is in
''' objExistingTechniciansList are shown grey and pre-checked. Confirming copies the checked rows
''' into objTechniciansList and returns OK, while cancelling returns None.
''' </summary>
Public Class frmImportUsersFromSP
    ''' <summary>
    ''' The caller reads this collection after OK. It is created once per form and never cleared
    ''' here, so repeated confirms add to it.
    ''' </summary>
    Public objTechniciansList As cMembers = New cMembers
    ''' <summary>
    ''' The caller sets this before the timer fires. If it stays Nothing, no row is marked as
    ''' already imported.
    ''' </summary>
    Public objExistingTechniciansList As cMembers = Nothing

    Private Sub setupCaptions()

    End Sub

    Private Sub frmImportUsersFromSP_Load(sender As Object, e As EventArgs) Handles MyBase.Load
10:     On Error GoTo L0

20:     pb.Visible = True
30:     Application.DoEvents()
40:     setupCaptions()

50:     timerLoadSP.Enabled = True

        Me.TopMost = False
60:     Exit Sub
L0:
70:     subGlobalErrorHandler(Err, Erl, "frmImportUsersFromSP.frmImportUsersFromSP_Load", "")
    End Sub

    Private Sub cmdInsert_Click(sender As Object, e As EventArgs) Handles cmdConfirm.Click
10:     On Error GoTo L0

        ' Errors inside this call are handled there, so the form still closes with OK.
        GetTechniciansFromSPCollection()

70:     Me.DialogResult = System.Windows.Forms.DialogResult.OK
80:     Me.Hide()
90:     Exit Sub
L0:
100:    subGlobalErrorHandler(Err, Erl, "frmImportUsersFromSP.cmdInsert_Click", "")
    End Sub

    Private Sub timerLoadSP_Tick(sender As Object, e As EventArgs) Handles timerLoadSP.Tick
        ' The timer is disabled first so the load runs only once.
        timerLoadSP.Enabled = False
        LoadUsersInfoFromSharePoint()
        pb.Visible = False
    End Sub
    ''' <summary>
    ''' Nothing loads when the site URL setting is empty. Each row's key and text are the SharePoint
    ''' ID, followed by the Title, Name, EMail, Department and IsSiteAdmin subitems, so subitem
    ''' indexes run from 0 = ID to 5 = IsSiteAdmin.
    ''' </summary>
    Private Sub LoadUsersInfoFromSharePoint()
10:     On Error GoTo L0
20:     Dim objList As System.Collections.Generic.IEnumerable(Of Microsoft.SharePoint.Client.ListItem)

30:     Dim strServer As String = ""
50:     strServer = objMySettings.SharePointSettingsSiteURL
60:     If strServer <> "" Then
80:         objSharePoint = New cSharePointConnection
100:        objSharePoint.ServerPath = strServer

110:        objList = objSharePoint.ImportUsersFromSharePoint()

120:        Dim strImage As String = ""
130:        strImage = "technician"
140:        If Not objList Is Nothing Then
150:            If objList.Count > 0 Then

160:                Dim lvi As ListViewItem
170:                For Each obj As Microsoft.SharePoint.Client.ListItem In objList
180:                    lvi = lv.Items.Add(obj("ID"),
                                                obj("ID"), strImage)
190:                    With lvi
                            ' Title is pre allocated, assign name and department only
200:                        .SubItems.Add(GetValidValueFromObject(obj("Title")))
210:                        .SubItems.Add(GetValidValueFromObject(obj("Name")))

230:                        .SubItems.Add(GetValidValueFromObject(obj("EMail")))
240:                        .SubItems.Add(GetValidValueFromObject(obj("Department")))
250:                        .SubItems.Add(GetValidValueFromObject(obj("IsSiteAdmin")))

260:                    End With

                        ' Matching is by e-mail only. A matched row is checked, so it is also
                        ' collected on confirm unless the user unchecks it.
                        If Not objExistingTechniciansList Is Nothing Then
270:                        If objExistingTechniciansList.dicList.Count > 0 Then
280:                            If objExistingTechniciansList.EmailExists(GetValidValueFromObject(obj("EMail"))) Then
290:                                lvi.ForeColor = Color.DarkGray
300:                                lvi.Checked = True
310:                            End If
320:                        End If
330:                    End If
340:                Next
350:            End If
360:        End If
370:    End If

380:    objList = Nothing
390:    Exit Sub
L0:
400:    subGlobalErrorHandler(Err, Erl, "frmImportUsersFromSP.LoadUsersInfoFromSharePoint", "")
    End Sub
    ''' <summary>
    ''' Subitems are read by position. The Title column becomes Name, the SharePoint Name column
    ''' becomes SPLoginName, and IsSiteAdmin is not read. Blank values arrive as a single space.
    ''' </summary>
    Private Sub GetTechniciansFromSPCollection()
10:     On Error GoTo L0


40:     For Each lvi As ListViewItem In lv.CheckedItems
50:         Dim objTechnicianNotCallerAdd As cMember = New cMember
60:         With objTechnicianNotCallerAdd
70:             .SPId = lvi.SubItems(0).Text
80:             .Name = lvi.SubItems(1).Text
90:             .SPLoginName = lvi.SubItems(2).Text
100:            .Email = lvi.SubItems(3).Text
110:            .Department = lvi.SubItems(4).Text
120:        End With
            ' Rows are keyed by Title. A later checked row with the same title is skipped, so Add
            ' never meets a duplicate key.
            If objTechniciansList.dicList.ContainsKey(objTechnicianNotCallerAdd.Name) = False Then
130:            objTechniciansList.dicList.Add(objTechnicianNotCallerAdd.Name, objTechnicianNotCallerAdd)
140:        End If
150:    Next
160:    Exit Sub
L0:
170:    subGlobalErrorHandler(Err, Erl, "frmImportUsersFromSP.GetTechniciansFromSPCollection", "")
    End Sub

    ''' <summary>
    ''' Empty fNZ results become one space, so a missing Department yields " ". After an error the
    ''' function returns Nothing.
    ''' </summary>
    Private Function GetValidValueFromObject(obj As Object) As String
10:     On Error GoTo L0

20:     Dim str As String = ""
30:     str = fNZ(obj, VariantType.Char, False)
40:     If str = "" Then str = " "
50:     Return str

L0:
70:     subGlobalErrorHandler(Err, Erl, "frmImportUsersFromSP.GetValidValueFromObject", "")
    End Function

    Private Sub cmdCancel_Click(sender As Object, e As EventArgs) Handles cmdCancel.Click
        ' Hide keeps the instance undisposed, so the caller can still read its fields.
        Me.DialogResult = System.Windows.Forms.DialogResult.None
        Me.Hide()
    End Sub

    ''' <summary>
    ''' This covers greyed existing rows too, so unchecking clears their pre-checks.
    ''' </summary>
    Private Sub chkSelectAll_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles chkSelectAll.CheckedChanged
10:     On Error GoTo L0

20:     If lv.Items.Count > 0 Then

30:         For Each lvi As ListViewItem In lv.Items
40:             lvi.Checked = chkSelectAll.Checked
50:         Next
60:     End If
70:     Exit Sub
L0:
80:     subGlobalErrorHandler(Err, Erl, "frmImportUsersFromSP.chkSelectAll_CheckedChanged", "")
    End Sub


    ''' <summary>
    ''' The keywords are trimmed, so "ab" only shows the warning and "abc" searches.
    ''' </summary>
    Private Sub cbSearch_Click(sender As System.Object, e As System.EventArgs) Handles cbSearch.Click
10:     On Error GoTo L0

20:     If lv.Items.Count = 0 Then Exit Sub

30:     If Trim(tbKeywords.Text) = "" Then Exit Sub
40:     If Len(Trim(tbKeywords.Text)) <= 2 Then
            lblWarning.Text = "(Enter at least 3 characters or more to search)"
            lblWarning.ForeColor = Color.Red
            Exit Sub
        End If

50:     Dim lviX As ListViewItem
        ' Earlier highlights are reset to white before the new matches are coloured.
        Dim AfterSearchCollection As List(Of ListViewItem)

60:     For Each lviX In lv.Items
70:         lviX.BackColor = Color.White
80:     Next

100:    AfterSearchCollection = SearchListViewItems(lv, Trim(tbKeywords.Text))
110:    If AfterSearchCollection.Count > 0 Then
120:        For Each lviX In AfterSearchCollection
130:            lviX.BackColor = Color.MistyRose
140:        Next
150:    End If
        lblWarning.Text = "Search Result : " + CStr(AfterSearchCollection.Count) + " Found - Highlighted in red"
        lblWarning.ForeColor = Color.Green

160:    Exit Sub
L0:
170:    subGlobalErrorHandler(Err, Erl, "frmImportUsersFromSP.cbSearch_Click", "")
    End Sub


End Class
