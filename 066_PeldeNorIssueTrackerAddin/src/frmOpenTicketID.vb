' A dialog for choosing a configured list and entering a ticket number, then handing a
' pipe-delimited command to the external PeldeNor.IssueTrackerClient through subExecute. Load
' fills the list box from objTeamSettings and restores the last used list from objUISettings, and
' FormClosing writes the current choice back. The caller sets TicketOpenAdd before showing the
' form. AddToTicket shows the browser checkbox and sends command 24, and any other value sends
' command 23. The buttons hide the form instead of closing it, and only Open sets DialogResult to
' OK.
Imports PeldeNor.IssueTrackerHelper

Public Class frmOpenTicketID
    ''' <summary>
    ''' Read during Load and Open, so it must be set before the form is first shown.
    ''' </summary>
    Public TicketOpenAdd As mMain.enTicketOpenAdd
    ''' <summary>
    ''' Placed without encoding as the second field of command 24. Its spaces still become "*" with
    ''' the rest of the command.
    ''' </summary>
    Public strCommandParameters As String = ""
    ''' <summary>
    ''' Encoded and sent as the last field of command 24 only.
    ''' </summary>
    Public strMsgs As String = ""


    Private Sub frmOpenTicketID_Load(sender As Object, e As EventArgs) Handles MyBase.Load
10:     On Error GoTo L0
20:     lblEnterTicketID.Text = LANG_ENTER_TICKET_NUMBER_TO_EDIT
30:     lblSharePointList.Text = LANG_SHAREPOINT_LIST
40:     lblTicketID.Text = LANG_TICKET_ID
50:     chkShowTicketInBrowser.Text = LANG_SHOW_TICKET_IN_WEB_BROWSER
60:     cmdOpen.Text = LANG_OPEN
70:     cmdCancel.Text = LANG_CANCEL
80:     Me.Text = LANG_ENTER_TICKET_NUMBER_TO_EDIT
90:     objUISettings = New cUISettings
100:    objUISettings.ReadLastSPSiteInEditTicketIDDialogUI()
110:
120:
130:    On Error GoTo L0
140:    Dim intCount As Integer = objTeamSettings.objConfiguredListsMail.DicList.Count
150:    Dim objConfiguredList As cConfiguredList
        ' Only runs when lists exist. Errors from restoring the saved list name are swallowed.
        ' With no saved name, the first list is selected.
        With cmbLists
160:        If intCount > 0 Then
170:
180:            For Each objConfiguredList In objTeamSettings.objConfiguredListsMail.DicList.Values
190:                .Items.Add(GetKeyFromConfiguredListObject(objConfiguredList))
200:            Next
210:            If objUISettings.EditTicketID_Site <> "" Then
220:                On Error Resume Next
230:                .Text = objUISettings.EditTicketID_Site
240:                Err.Clear()
250:            Else
260:                .SelectedIndex = 0
270:            End If
280:        End If
290:    End With
300:    If TicketOpenAdd = mMain.enTicketOpenAdd.AddToTicket Then
310:        chkShowTicketInBrowser.Visible = True
320:    Else
330:        chkShowTicketInBrowser.Visible = False
340:    End If
350:    objConfiguredList = Nothing
360:    Exit Sub
' Erl reports the numbered label of the failing statement.
L0:
370:    Call subGlobalErrorHandler(Err, Erl, "frmOpenTicketID.frmOpenTicketID_Load", "")
    End Sub

    ''' <summary>
    ''' Checks the inputs, then builds the command. For AddToTicket with key "Support", ID 42 and
    ''' the box checked, CInt(True) is -1 and Abs makes it 1, giving "24|params|&lt;encoded
    ''' Support&gt;|42|1|&lt;encoded msgs&gt;||". Spaces are then replaced by "*".
    ''' </summary>
    Private Sub cmdOpen_Click(sender As Object, e As EventArgs) Handles cmdOpen.Click
10:     On Error GoTo L0
20:     Dim lngTicketID As Integer = 0
30:     Dim selectedListKey As String = ""
40:
50:     lngTicketID = fncNZ(tbID.Text, VariantType.Integer)
        ' The combo text is the key used by GetCommonConfigureListFromKey. A typed name that
        ' matches no list reaches the 406 popup, yet the dialog still returns OK.
        selectedListKey = cmbLists.Text
60:     If selectedListKey = "" Then
            lblWarning.Text = "Select a valid SharePoint Ticket list"
            Exit Sub
        End If
70:     If lngTicketID = 0 Then
            ' A ticket ID of 0 is rejected. The warning stays on the open form.
            lblWarning.Text = "Enter a valid existing Ticket ID"
            Exit Sub
        End If
80:     If CheckIfConnectedToExistingSettings() = False Then Exit Sub
90:     If objTeamSettings.objConfiguredListsMail.DicList.Count = 0 Then
100:        If AdminMode() = False Then
110:            Call PopupMessage(LANG_NO_SHAREPOINT_LISTS_CONFIGURED_YET_IN_ADMIN, "PeldeNor Issue Tracker")
120:        Else
130:            Call PopupMessage(LANG_NO_SHAREPOINT_LISTS_CONFIGURED_YET_FOR_ADMIN, "PeldeNor Issue Tracker")
140:        End If
150:        Exit Sub
        End If
170:    On Error GoTo L0
180:    Dim strAddToTicketCommand As String = ""
190:    Dim objSelectedConfigureList As cConfiguredList = objTeamSettings.GetCommonConfigureListFromKey(selectedListKey)
200:    If Not (objSelectedConfigureList Is Nothing) Then
210:        If TicketOpenAdd = mMain.enTicketOpenAdd.AddToTicket Then
220:            strAddToTicketCommand = CStr(24) & "|" &
                strCommandParameters & "|" &
                EncodeValue(selectedListKey) & "|" &
                lngTicketID & "|" &
                Math.Abs(CInt(chkShowTicketInBrowser.Checked)) & "|" & EncodeValue(strMsgs) & "||"
230:        Else
240:            strAddToTicketCommand = CStr(23) & "|" &
                EncodeValue(OutlookCurrentUserName) & "|" &
                EncodeValue(OutlookCurrentUserEmail) & "|" &
                lngTicketID & "|" & EncodeValue(selectedListKey) & "|" & EncodeValue(objSelectedConfigureList.ListName) & "|" & EncodeValue(objSelectedConfigureList.ListSiteURL) & "|"
250:        End If
260:        Call subExecute("PeldeNor.IssueTrackerClient", Replace(strAddToTicketCommand, " ", "*"))
270:    Else
280:        Call PopupMessage("Addin Error Code: 406 objSelectedConfigureList is nothing" & vbCrLf & "selectedListKey=" & selectedListKey, "PeldeNor Issue Tracker")
290:    End If
300:    DialogResult = System.Windows.Forms.DialogResult.OK
310:    Me.Hide()
320:    Exit Sub
L0:
330:    Call subGlobalErrorHandler(Err, Erl, "frmOpenTicketID.cmdOpen_Click", "")
    End Sub

    Private Sub cmdCancel_Click(sender As Object, e As EventArgs) Handles cmdCancel.Click
        ' None lets the caller tell a cancel from Open, which sets OK.
        DialogResult = System.Windows.Forms.DialogResult.None
        Me.Hide()
    End Sub

    Private Sub tbID_KeyPress(sender As Object, e As KeyPressEventArgs) Handles tbID.KeyPress
        ' Filters keystrokes so tbID should only receive digits.
        Call AllowOnlyNumericInTextBox(e.KeyChar)
    End Sub

    Private Sub frmOpenTicketID_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' Hide does not raise FormClosing, so the last list is saved only when the form is
        ' actually closed. That includes after a cancel.
        On Error Resume Next
        objUISettings.EditTicketID_Site = cmbLists.Text
        objUISettings.SaveLastSPSiteInEditTicketIDDialogUI()
        Err.Clear()

    End Sub

End Class
