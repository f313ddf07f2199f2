' Dialog that takes a ticket number and one of the configured lists, then starts the tracker
' client with a pipe-delimited command that either edits that ticket or adds to it. Before showing
' the form, the caller sets TicketOpenAdd and, for the add case, strCommandParameters. Load fills
' the combo from the team settings and restores the last chosen list; closing saves the current
' choice back. Open and Cancel hide the form instead of closing it, and report the outcome through
' DialogResult.
Imports PeldeNor.TeamIssueTrackerHelper
Public Class frmOpenTicketID
  ''' <summary>
  ''' AddToTicket shows the browser checkbox and builds an AddToTicketID command; any other value
  ''' builds an EditTicket command.
  ''' </summary>
  Public TicketOpenAdd As enTicketOpenAdd
  ''' <summary>
  ''' Inserted as the second field of AddToTicketID without EncodeValue; edits ignore it.
  ''' </summary>
  Public strCommandParameters As String = ""

  Private Sub frmOpenTicketID_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
10: On Error GoTo L0
20: lblEnterTicketID.Text = mLanguages.LANG_ENTER_TICKET_NUMBER_TO_EDIT
30: lblSharePointList.Text = mLanguages.LANG_SHAREPOINT_LIST
40: lblTicketID.Text = mLanguages.LANG_TICKET_ID
50: chkShowTicketInBrowser.Text = mLanguages.LANG_SHOW_TICKET_IN_WEB_BROWSER
60: cmdOpen.Text = mLanguages.LANG_OPEN
70: cmdCancel.Text = mLanguages.LANG_CANCEL
80: Me.Text = mLanguages.LANG_ENTER_TICKET_NUMBER_TO_EDIT
90: objUISettings = New cUISettings
100: objUISettings.ReadLastSPSiteInEditTicketIDDialogUI()
110:
120:
130: On Error GoTo L0
140:
    Dim count As Integer = objTeamSettings.objConfiguredListsMail.DicList.Count
150:
    Dim itm As cConfiguredList
    ' With no configured lists the combo stays empty and nothing is restored. The saved text is
    ' assigned under Resume Next so a failure skips the error handler; with no saved text the
    ' first list is preselected.
    With cmbLists
160:  If count > 0 Then
170:
180:    For Each itm In objTeamSettings.objConfiguredListsMail.DicList.Values
190:      .Items.Add(GetKeyFromConfiguredListObject(itm))
200:
        Next
210:    If objUISettings.EditTicketID_Site <> "" Then
220:      On Error Resume Next
230:      .Text = objUISettings.EditTicketID_Site
240:      Err.Clear()
250:
        Else
260:      .SelectedIndex = 0
270:
        End If
280:
      End If
290:
    End With
300: If TicketOpenAdd = enTicketOpenAdd.AddToTicket Then
310:  chkShowTicketInBrowser.Visible = True
320:
    Else
330:  chkShowTicketInBrowser.Visible = False
340:
    End If
350: itm = Nothing
360: Exit Sub
L0:
370: subGlobalErrorHandler(Err, Erl, "frmOpenTicketID.frmOpenTicketID_Load", "")
  End Sub

  Private Sub cmdOpen_Click(sender As Object, e As System.EventArgs) Handles cmdOpen.Click
10: On Error GoTo L0
20:
    Dim lngTmpID As Integer = 0
30:
    Dim strSelectedList As String = ""
40:
50: lngTmpID = fncNZ(tbID.Text, VariantType.Integer)
    ' The combo text is the lookup key, so typed text matching no configured list reaches the 406
    ' popup below.
    strSelectedList = cmbLists.Text
60: If strSelectedList = "" Then
      lblWarning.Text = "Select a valid SharePoint Ticket list"
      Exit Sub
    End If
70: If lngTmpID = 0 Then
      ' A zero ID, also the starting value, counts as missing.
      lblWarning.Text = "Enter a valid existing Ticket ID"
      Exit Sub
    End If
80: If CheckIfConnectedToExistingSettings() = False Then
      ' Returns without a message here.
      Exit Sub
    End If
90: If objTeamSettings.objConfiguredListsMail.DicList.Count = 0 Then
100:  If AdminMode() = False Then
110:    PopupMessage(mLanguages.LANG_NO_SHAREPOINT_LISTS_CONFIGURED_YET_IN_ADMIN, "Issue Tracker Addin")
120:
      Else
130:    PopupMessage(mLanguages.LANG_NO_SHAREPOINT_LISTS_CONFIGURED_YET_FOR_ADMIN, "Issue Tracker Addin")
140:
      End If
150:  Exit Sub
    End If
170: On Error GoTo L0
180:
    Dim objSelectedConfigureList As cConfiguredList
    ' Example: checkbox ticked, parameters "p", ID 12 gives "AddToTicketID|p|<encoded
    ' key>|12|1|||", because CInt(True) is -1 and Math.Abs makes it 1. Every space in the finished
    ' command becomes "*" before subExecute.
    Dim strCommand As String = ""
190: objSelectedConfigureList = objTeamSettings.GetCommonConfigureListFromKey(strSelectedList)
200: If Not objSelectedConfigureList Is Nothing Then
210:  If TicketOpenAdd = enTicketOpenAdd.AddToTicket Then
220:    strCommand = "AddToTicketID|" & strCommandParameters & "|" & EncodeValue(strSelectedList) & "|" & lngTmpID & "|" & Math.Abs(CInt(chkShowTicketInBrowser.Checked)) & "|||"
230:
      Else
240:    strCommand = _
"EditTicket|" & EncodeValue(OutlookCurrentUserName) & "|" & _
EncodeValue(OutlookCurrentUserEmail) & "|" & _
lngTmpID & "|" & _
EncodeValue(strSelectedList) & "|" & _
EncodeValue(objSelectedConfigureList.ListName) & "|" & _
EncodeValue(objSelectedConfigureList.ListSiteURL) & "|"
250:
      End If
260:  subExecute("PeldeNor.TeamIssueTrackerClient", Replace(strCommand, " ", "*"))
270:
    Else
280:  PopupMessage("Addin Error Code: 406 objSelectedConfigureList is nothing" & vbCrLf & "selectedListKey=" & strSelectedList, "Team Issue Tracker")
290:
    End If
300: Me.DialogResult = Windows.Forms.DialogResult.OK
310: Me.Hide()
320: Exit Sub
L0:
330: subGlobalErrorHandler(Err, Erl, "frmOpenTicketID.cmdOpen_Click", "")
  End Sub

  Private Sub cmdCancel_Click(sender As System.Object, e As System.EventArgs) Handles cmdCancel.Click
    ' Callers testing for OK treat None as not opened.
    Me.DialogResult = Windows.Forms.DialogResult.None
    Me.Hide()
  End Sub

  Private Sub tbID_KeyPress(sender As Object, e As System.Windows.Forms.KeyPressEventArgs) Handles tbID.KeyPress
    AllowOnlyNumericInTextBox(e.KeyChar)
  End Sub

  Private Sub frmOpenTicketID_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
    ' Hide does not raise FormClosing, so the list is saved only on a real close, and Resume Next
    ' keeps a failed save from blocking it.
    On Error Resume Next
    objUISettings.EditTicketID_Site = cmbLists.Text
    objUISettings.SaveLastSPSiteInEditTicketIDDialogUI()
    Err.Clear()
  End Sub
End Class
