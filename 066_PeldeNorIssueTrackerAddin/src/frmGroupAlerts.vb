' Edits the team's group alert settings for four events: new ticket, respond date lapse, ticket
' completion and due date lapse. Each event has an on/off checkbox and a semicolon-separated
' address list. On load the form copies the shared objTeamSettings values into the controls, then
' syncs which address boxes are editable. The choose buttons append addresses picked through
' GetUsersFromGAL_RDO. OK writes the controls back to objTeamSettings, persists them to the
' registry and reloads the GroupAlerts admin section before closing, while Cancel closes without
' touching objTeamSettings.
Imports PeldeNor.IssueTrackerHelper

Public Class frmGroupAlerts

    Private Sub frmGroupAlerts_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Clears TopMost so the form does not stay in front of other windows while it is open.
        Me.TopMost = False
        GetSettings()
    End Sub

    ''' <summary>
    ''' Captions come from the LANG_ constants before the values are loaded. Each flag is stored as
    ''' an integer and any non-zero value ticks its box, so both 1 and the -1 that SaveSettings
    ''' writes read back as checked. The four CheckedChanged handlers are then called directly
    ''' because assigning Checked raises CheckedChanged only when the value changes. Without those
    ''' calls, a box that stays unchecked would leave its text box and button in their designer
    ''' enabled state.
    ''' </summary>
    Private Sub GetSettings()

10:     On Error GoTo ErrorHandler

20:     Me.Text = LANG_GROUP_ALERTS
30:     chkNotifyStakeHoldersOnDueDateLapse.Text = LANG_chkNotifyManagersOnDueDateLapsed
40:     chkNotifyStakeHoldersOnNewTicket.Text = LANG_chkNotifyUsersOnNewTicket
50:     chkNotifyStakeHoldersOnRespondDateLapse.Text = LANG_chkNotifyStakeHoldersOnRespondDateLapse
60:     cmdChooseStakeHoldersToNotifyOnRespondDateLapse.Text = LANG_CHOOSE
70:     chkNotifyStakeHoldersOnTicketCompletion.Text = LANG_chkNotifyStakeHoldersOnTicketCompletion
80:     cmdChooseStakeHoldersToNotifyOnTicketCompletion.Text = LANG_CHOOSE
90:     cmdChooseStakeHoldersToNotifyOnDueDateLapse.Text = LANG_CHOOSE
100:    cmdChooseStakeHoldersToNotifyOnNewTicket.Text = LANG_CHOOSE
        ' The OK button carries the save caption because it is the only path that runs
        ' SaveSettings.
        cmdOK.Text = LANG_SAVE
        cmdCancel.Text = LANG_CANCEL

110:    With objTeamSettings

120:        chkNotifyStakeHoldersOnNewTicket.Checked = (.intNotifyStakeHoldersOnNewTicket <> 0)
130:        txtNotifyTheseStakeHoldersOnNewTicket.Text = .strNotifyStakeHoldersOnNewTicket

140:        chkNotifyStakeHoldersOnRespondDateLapse.Checked = (.intNotifyStakeHoldersOnRespondDateLapse <> 0)
150:        txtNotifyTheseStakeHoldersOnRespondDateLapse.Text = .strNotifyStakeHoldersOnRespondDateLapse

160:        chkNotifyStakeHoldersOnTicketCompletion.Checked = (.intNotifyStakeHoldersOnTicketCompletion <> 0)
170:        txtNotifyTheseStakeHoldersOnTicketCompletion.Text = .strNotifyStakeHoldersOnTicketCompletion

180:        chkNotifyStakeHoldersOnDueDateLapse.Checked = (.intNotifyStakeHoldersOnDueDateLapsed <> 0)
190:        txtNotifyTheseStakeHoldersOnDueDateLapse.Text = .strNotifyStakeHoldersOnDueDateLapsed

200:    End With

        'enable userchoosing depending on checkbox status
210:    chkNotifyUsersOnNewTicket_CheckedChanged(Nothing, Nothing)
220:    chkNotifyStakeHoldersOnRespondDateLapse_CheckedChanged(Nothing, Nothing)
230:    chkNotifyStakeHoldersOnTicketCompletion_CheckedChanged(Nothing, Nothing)
240:    chkNotifyManagersOnDueDateLapsed_CheckedChanged(Nothing, Nothing)

250:    Exit Sub
' A failure is reported and the remaining steps are skipped, so controls after the failing line
' keep their designer values.
ErrorHandler:
260:    subGlobalErrorHandler(Err, Erl, "fGroupAlerts.GetSettings", "")

    End Sub

    ''' <summary>
    ''' Copies every control back into objTeamSettings and saves it to the registry. CInt on a
    ''' Boolean gives -1 for True and 0 for False, which GetSettings reads back through its non-zero
    ''' test. Address text is stored as typed, even when its checkbox is cleared and the box is
    ''' disabled.
    ''' </summary>
    Private Function SaveSettings() As Boolean
10:     On Error GoTo ErrorHandler

20:     With objTeamSettings
30:         .intNotifyStakeHoldersOnNewTicket = CInt(chkNotifyStakeHoldersOnNewTicket.Checked)
40:         .strNotifyStakeHoldersOnNewTicket = txtNotifyTheseStakeHoldersOnNewTicket.Text

50:         .intNotifyStakeHoldersOnDueDateLapsed = CInt(chkNotifyStakeHoldersOnDueDateLapse.Checked)
60:         .strNotifyStakeHoldersOnDueDateLapsed = txtNotifyTheseStakeHoldersOnDueDateLapse.Text

70:         .intNotifyStakeHoldersOnRespondDateLapse = CInt(chkNotifyStakeHoldersOnRespondDateLapse.Checked)
80:         .strNotifyStakeHoldersOnRespondDateLapse = txtNotifyTheseStakeHoldersOnRespondDateLapse.Text

90:         .intNotifyStakeHoldersOnTicketCompletion = CInt(chkNotifyStakeHoldersOnTicketCompletion.Checked)
100:        .strNotifyStakeHoldersOnTicketCompletion = txtNotifyTheseStakeHoldersOnTicketCompletion.Text

110:        .SaveTeamSettingsToRegistry()

120:        Me.Hide()

130:    End With
        ' Reached only when every step succeeded, including hiding the form.
        Return True
' On error the function ends without setting a result, so it returns False and cmdOK_Click neither
' reloads the section nor closes the form.
ErrorHandler:
150:    subGlobalErrorHandler(Err, Erl, "fGroupAlerts.SaveSettings", "")
    End Function

    ''' <summary>
    ''' Enables the new-ticket address box and its choose button only while that alert is on.
    ''' GetSettings also calls this handler with Nothing arguments, which it never reads.
    ''' </summary>
    Private Sub chkNotifyUsersOnNewTicket_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkNotifyStakeHoldersOnNewTicket.CheckedChanged
        txtNotifyTheseStakeHoldersOnNewTicket.Enabled = chkNotifyStakeHoldersOnNewTicket.Checked
        cmdChooseStakeHoldersToNotifyOnNewTicket.Enabled = chkNotifyStakeHoldersOnNewTicket.Checked
    End Sub

    ''' <summary>
    ''' Appends the picked addresses to the new-ticket list, inserting a semicolon only when the box
    ''' already has text, so existing "a@x" plus picked "b@y" gives "a@x;b@y". When
    ''' GetUsersFromGAL_RDO returns Nothing the text is left as it was, and addresses already
    ''' present are not filtered out.
    ''' </summary>
    Private Sub cmdChooseUsersToNotifyOnNewTicket_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdChooseStakeHoldersToNotifyOnNewTicket.Click
10:     On Error GoTo ErrorHandler

20:     Dim objContacts As cContacts

30:     objContacts = GetUsersFromGAL_RDO(False)

40:     If Not objContacts Is Nothing Then
50:         If txtNotifyTheseStakeHoldersOnNewTicket.Text = "" Then
60:             txtNotifyTheseStakeHoldersOnNewTicket.Text = objContacts.Emails
70:         Else
80:             txtNotifyTheseStakeHoldersOnNewTicket.Text = txtNotifyTheseStakeHoldersOnNewTicket.Text & ";" & objContacts.Emails
90:         End If
100:    End If

110:    objContacts = Nothing
120:    Exit Sub
ErrorHandler:
130:    subGlobalErrorHandler(Err, Erl, "fGroupAlerts.cmdChooseTechnicians_Click", "")
    End Sub

    ''' <summary>
    ''' Applies the same append rule as the new-ticket picker to the respond-date-lapse list.
    ''' </summary>
    Private Sub cmdChooseStakeHoldersToNotifyOnRespondDateLapse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdChooseStakeHoldersToNotifyOnRespondDateLapse.Click
10:     On Error GoTo ErrorHandler

20:     Dim objContacts As cContacts
30:     objContacts = GetUsersFromGAL_RDO(False)
40:     If Not objContacts Is Nothing Then
50:         If txtNotifyTheseStakeHoldersOnRespondDateLapse.Text = "" Then
60:             txtNotifyTheseStakeHoldersOnRespondDateLapse.Text = objContacts.Emails
70:         Else
80:             txtNotifyTheseStakeHoldersOnRespondDateLapse.Text = txtNotifyTheseStakeHoldersOnRespondDateLapse.Text & ";" & objContacts.Emails
90:         End If
100:    End If
110:    objContacts = Nothing
120:    Exit Sub
ErrorHandler:
130:    subGlobalErrorHandler(Err, Erl, "fGroupAlerts.cmdChooseStakeHoldersToNotifyOnRespondDateLapse.Click", "")
    End Sub

    ''' <summary>
    ''' Applies the same append rule to the ticket-completion list.
    ''' </summary>
    Private Sub cmdChooseStakeHoldersToNotifyOnTicketCompletion_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdChooseStakeHoldersToNotifyOnTicketCompletion.Click
10:     On Error GoTo ErrorHandler

20:     Dim objContacts As cContacts
30:     objContacts = GetUsersFromGAL_RDO(False)
40:     If Not objContacts Is Nothing Then
50:         If txtNotifyTheseStakeHoldersOnTicketCompletion.Text = "" Then
60:             txtNotifyTheseStakeHoldersOnTicketCompletion.Text = objContacts.Emails
70:         Else
80:             txtNotifyTheseStakeHoldersOnTicketCompletion.Text = txtNotifyTheseStakeHoldersOnTicketCompletion.Text & ";" & objContacts.Emails
90:         End If
100:    End If
110:    objContacts = Nothing
120:    Exit Sub
ErrorHandler:
130:    subGlobalErrorHandler(Err, Erl, "fGroupAlerts.cmdChooseStakeHoldersToNotifyOnTicketCompletion.Click", "")
    End Sub

    ''' <summary>
    ''' Keeps the respond-date-lapse address box and button editable only while its checkbox is
    ''' ticked.
    ''' </summary>
    Private Sub chkNotifyStakeHoldersOnRespondDateLapse_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkNotifyStakeHoldersOnRespondDateLapse.CheckedChanged
        txtNotifyTheseStakeHoldersOnRespondDateLapse.Enabled = chkNotifyStakeHoldersOnRespondDateLapse.Checked
        cmdChooseStakeHoldersToNotifyOnRespondDateLapse.Enabled = chkNotifyStakeHoldersOnRespondDateLapse.Checked
    End Sub

    ''' <summary>
    ''' Keeps the ticket-completion address box and button editable only while its checkbox is
    ''' ticked.
    ''' </summary>
    Private Sub chkNotifyStakeHoldersOnTicketCompletion_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkNotifyStakeHoldersOnTicketCompletion.CheckedChanged
        txtNotifyTheseStakeHoldersOnTicketCompletion.Enabled = chkNotifyStakeHoldersOnTicketCompletion.Checked
        cmdChooseStakeHoldersToNotifyOnTicketCompletion.Enabled = chkNotifyStakeHoldersOnTicketCompletion.Checked
    End Sub

    ''' <summary>
    ''' Applies the same enabling rule to the due-date-lapse controls, but any error here is ignored
    ''' instead of reported.
    ''' </summary>
    Private Sub chkNotifyManagersOnDueDateLapsed_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkNotifyStakeHoldersOnDueDateLapse.CheckedChanged
10:     On Error Resume Next
20:     cmdChooseStakeHoldersToNotifyOnDueDateLapse.Enabled = chkNotifyStakeHoldersOnDueDateLapse.Checked
30:     txtNotifyTheseStakeHoldersOnDueDateLapse.Enabled = chkNotifyStakeHoldersOnDueDateLapse.Checked
    End Sub

    ''' <summary>
    ''' Appends picked addresses to the due-date-lapse list with the same semicolon rule as the
    ''' other choose buttons.
    ''' </summary>
    Private Sub cmdChooseManagers_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdChooseStakeHoldersToNotifyOnDueDateLapse.Click
10:     On Error GoTo ErrorHandler

20:     Dim objContacts As cContacts
30:     objContacts = GetUsersFromGAL_RDO(False)
40:     If Not objContacts Is Nothing Then
50:         If txtNotifyTheseStakeHoldersOnDueDateLapse.Text = "" Then
60:             txtNotifyTheseStakeHoldersOnDueDateLapse.Text = objContacts.Emails
70:         Else
80:             txtNotifyTheseStakeHoldersOnDueDateLapse.Text = txtNotifyTheseStakeHoldersOnDueDateLapse.Text & ";" & objContacts.Emails
90:         End If
100:    End If
110:    objContacts = Nothing
120:    Exit Sub
ErrorHandler:
130:    subGlobalErrorHandler(Err, Erl, "fGroupAlerts.cmdChooseManagers_Click", "")
    End Sub

    ''' <summary>
    ''' Reloads the GroupAlerts admin section only after a successful save, so the section reflects
    ''' the values just written; if the save fails, the form stays open.
    ''' </summary>
    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click

10:     On Error GoTo ErrorHandler

20:     If SaveSettings() = True Then
30:         subLoadSection(eAdminSections.GroupAlerts)
40:         Me.Close()
50:     End If
60:     Exit Sub
ErrorHandler:
70:     subGlobalErrorHandler(Err, Erl, "fGroupAlerts.cmdOK_Click", "")

    End Sub

    ''' <summary>
    ''' Closes without calling SaveSettings, so edits in the controls are discarded and
    ''' objTeamSettings keeps its earlier values.
    ''' </summary>
    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        Me.Close()
    End Sub

End Class
