Imports PeldeNor.TeamIssueTrackerHelper

''' <summary>
''' The advanced settings' handlers that were not joined: OK and Apply (save through
''' SaveSettings), the pickers (logo, Outlook folder, contacts list, stakeholders) and the check
''' and option boxes that switch their related controls on and off.
''' </summary>
Partial Public Class frmSettings

    Private Sub cmdOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdOK.Click
10:     On Error GoTo ErrHandler
20:     If SaveSettings() Then Me.Close()
        Exit Sub
ErrHandler:
30:     subGlobalErrorHandler(Err, Erl, "frmSettings.cmdOK_Click", "")
    End Sub

    Private Sub cmdApply_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdApply.Click
10:     On Error GoTo ErrHandler
20:     SaveSettings()
        Exit Sub
ErrHandler:
30:     subGlobalErrorHandler(Err, Erl, "frmSettings.cmdApply_Click", "")
    End Sub

    ''' <summary>Picks the Outlook folder processed mails move to (name, store ID in the text box's Tag, entry ID in the button's Tag).</summary>
    Private Sub cmdBrowse_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdBrowse.Click
10:     On Error GoTo ErrHandler
20:     Dim oufFolder As Outlook.MAPIFolder = funcPickOutlookFolder(Me)
30:     If oufFolder Is Nothing Then Exit Sub
40:     txtOwnFolder.Text = oufFolder.FolderPath
50:     txtOwnFolder.Tag = oufFolder.StoreID
60:     cmdBrowse.Tag = oufFolder.EntryID
70:     optMoveMailsToThisFolder.Checked = True
        Exit Sub
ErrHandler:
80:     subGlobalErrorHandler(Err, Erl, "frmSettings.cmdBrowse_Click", "")
    End Sub

    ''' <summary>Picks the logo picture shown on the ticket forms.</summary>
    Private Sub cmdPickLogo_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdPickLogo.Click
10:     On Error GoTo ErrHandler
20:     Using dlg As New OpenFileDialog
30:         dlg.Filter = "Images|*.png;*.jpg;*.jpeg;*.gif;*.bmp"
40:         If dlg.ShowDialog(Me) <> DialogResult.OK Then Exit Sub
50:         txtLogoURL.Text = dlg.FileName
60:         picAMT.ImageLocation = dlg.FileName
70:     End Using
        Exit Sub
ErrHandler:
80:     subGlobalErrorHandler(Err, Erl, "frmSettings.cmdPickLogo_Click", "")
    End Sub

    ''' <summary>Picks the SharePoint contacts list the callers are kept in.</summary>
    Private Sub cmdChooseCallersSharePointContactList_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdChooseCallersSharePointContactList.Click
10:     On Error GoTo ErrHandler
        Dim strListName As String = ""
20:     Dim objSharePointList As New fChooseSharePointList
30:     objSharePointList.blnSelectSettingsList = False
40:     objSharePointList.blnLoadSavedListSettings = False
50:     objSharePointList.SelectedSiteURL = GetSiteURLAndListName(txtCallersSharePointListContactURL.Text, strListName)
60:     objSharePointList.SelectedListName = strListName
70:     objSharePointList.intListType = enCreateListType.eContactsList
80:     If objSharePointList.ShowDialog = DialogResult.OK Then
90:         If Trim(objSharePointList.SelectedSiteURL & "") = "" Or Trim(objSharePointList.SelectedListName & "") = "" Then Exit Sub
95:         txtCallersSharePointListContactURL.Text = fncClearEndSlash(objSharePointList.SelectedSiteURL) & "/Lists/" & objSharePointList.SelectedListName
100:        txtCallersSharePointListContactURL.Tag = objSharePointList.SelectedListGUID
110:    End If
        Exit Sub
ErrHandler:
120:    subGlobalErrorHandler(Err, Erl, "frmSettings.cmdChooseCallersSharePointContactList_Click", "")
    End Sub

    Private Sub AppendPickedAddresses(ByVal txtBox As TextBox)
        Dim objDetails As cContacts = GetUsersFromGAL_RDO(False)
        If objDetails Is Nothing Then Exit Sub
        If txtBox.Text = "" Then txtBox.Text = objDetails.Emails Else txtBox.Text = txtBox.Text & ";" & objDetails.Emails
    End Sub

    Private Sub cmdChooseStakeHoldersToNotifyOnRespondDateLapse_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdChooseStakeHoldersToNotifyOnRespondDateLapse.Click
10:     On Error GoTo ErrHandler
20:     AppendPickedAddresses(txtNotifyTheseStakeHoldersOnRespondDateLapse)
        Exit Sub
ErrHandler:
30:     subGlobalErrorHandler(Err, Erl, "frmSettings.cmdChooseStakeHoldersToNotifyOnRespondDateLapse_Click", "")
    End Sub

    Private Sub cmdChooseStakeHoldersToNotifyOnTicketCompletion_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdChooseStakeHoldersToNotifyOnTicketCompletion.Click
10:     On Error GoTo ErrHandler
20:     AppendPickedAddresses(txtNotifyTheseStakeHoldersOnTicketCompletion)
        Exit Sub
ErrHandler:
30:     subGlobalErrorHandler(Err, Erl, "frmSettings.cmdChooseStakeHoldersToNotifyOnTicketCompletion_Click", "")
    End Sub

    Private Sub chkNotifyStakeHoldersOnRespondDateLapse_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkNotifyStakeHoldersOnRespondDateLapse.CheckedChanged
        On Error Resume Next
        cmdChooseStakeHoldersToNotifyOnRespondDateLapse.Enabled = chkNotifyStakeHoldersOnRespondDateLapse.Checked
        txtNotifyTheseStakeHoldersOnRespondDateLapse.Enabled = chkNotifyStakeHoldersOnRespondDateLapse.Checked
    End Sub

    Private Sub chkNotifyStakeHoldersOnTicketCompletion_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkNotifyStakeHoldersOnTicketCompletion.CheckedChanged
        On Error Resume Next
        cmdChooseStakeHoldersToNotifyOnTicketCompletion.Enabled = chkNotifyStakeHoldersOnTicketCompletion.Checked
        txtNotifyTheseStakeHoldersOnTicketCompletion.Enabled = chkNotifyStakeHoldersOnTicketCompletion.Checked
    End Sub

    ''' <summary>The technician calendar entry mode only matters when appointments go to the technicians' mailboxes.</summary>
    Private Sub chkAddDueDateAppointmentToTechMailbox_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkAddDueDateAppointmentToTechMailbox.CheckedChanged
        On Error Resume Next
        optTechnicianCalendarPoint.Enabled = chkAddDueDateAppointmentToTechMailbox.Checked
        optTechnicianCalendarActual.Enabled = chkAddDueDateAppointmentToTechMailbox.Checked
    End Sub

    Private Sub chkEnableCallersSharePointContactList_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkEnableCallersSharePointContactList.CheckedChanged
        On Error Resume Next
        cmdChooseCallersSharePointContactList.Enabled = chkEnableCallersSharePointContactList.Checked
        txtCallersSharePointListContactURL.Enabled = chkEnableCallersSharePointContactList.Checked
    End Sub

    ''' <summary>Processed mails can be moved to a folder only when processing is switched on.</summary>
    Private Sub chkGlobalSettingProcessedMailitem_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkGlobalSettingProcessedMailitem.CheckedChanged
        On Error Resume Next
        optMoveMailsToThisFolder.Enabled = chkGlobalSettingProcessedMailitem.Checked
        optMoveMailsToSubfolder.Enabled = chkGlobalSettingProcessedMailitem.Checked
        txtOwnFolder.Enabled = chkGlobalSettingProcessedMailitem.Checked
        cmdBrowse.Enabled = chkGlobalSettingProcessedMailitem.Checked
    End Sub

    ''' <summary>The hours box counts only for "about to lapse in".</summary>
    Private Sub optDueDateLapsedCustomHours_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles optDueDateLapsedCustomHours.CheckedChanged
        On Error Resume Next
        cboDueDateHours.Enabled = optDueDateLapsedCustomHours.Checked
    End Sub

    Private Sub optDueDateLapsedCurrent_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles optDueDateLapsedCurrent.CheckedChanged
        On Error Resume Next
        cboDueDateHours.Enabled = Not optDueDateLapsedCurrent.Checked
    End Sub

    Private Sub optRespondDateLapsedCustomHours_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles optRespondDateLapsedCustomHours.CheckedChanged
        On Error Resume Next
        cboRespondDateHours.Enabled = optRespondDateLapsedCustomHours.Checked
    End Sub

    Private Sub optRespondDateLapsedCurrent_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles optRespondDateLapsedCurrent.CheckedChanged
        On Error Resume Next
        cboRespondDateHours.Enabled = Not optRespondDateLapsedCurrent.Checked
    End Sub

    Private Sub optTakeRateAsHour_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles optTakeRateAsHour.CheckedChanged
        On Error Resume Next
        txtTakeRateAsCustom.Enabled = False
    End Sub

End Class
