' Event handlers for the settings form. Key filters limit numeric and decimal fields to allowed
' characters, and check boxes and radio pairs switch their dependent controls on or off. Buttons
' open pickers for an Outlook folder, a SharePoint contact list and history-entry colours, and the
' picked values are kept in control Text, Tag and BackColor properties. OK hands off to
' SaveSettings and closes the form only when that returns True. Most handlers send errors to
' modErrorHandling.subGlobalErrorHandler with Erl and a context string, while the simple toggles
' and key filters use On Error Resume Next.
Imports PeldeNor.IssueTrackerHelper
Imports Outlook = Microsoft.Office.Interop.Outlook
Partial Public Class frmSettings
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' This box uses the decimal filter, while the other key filters here use the digits-only
    ''' helper; the typed character is passed to the shared helper.
    ''' </summary>
    Private Sub txtRateFixed_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txtRateFixed.KeyPress
10:     On Error Resume Next
20:     mCommonCodes.AllowOnlyDoubleInTextBox(e.KeyChar)
    End Sub

    'Code for allow only Numeric in the Take Rate As Custom Textbox
    Private Sub txtTakeRateAsCustom_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txtTakeRateAsCustom.KeyPress
10:     On Error Resume Next
20:     mCommonCodes.AllowOnlyNumericInTextBox(e.KeyChar)
    End Sub

    ''' <summary>
    ''' Both calendar options follow the check box together, so neither can be chosen while the
    ''' due-date appointment for the technician's mailbox is switched off.
    ''' </summary>
    Private Sub chkAddDueDateAppointmentToTechMailbox_CheckedChanged(sender As Object, e As EventArgs) Handles chkAddDueDateAppointmentToTechMailbox.CheckedChanged
10:     On Error Resume Next
20:     optTechnicianCalendarPoint.Enabled = chkAddDueDateAppointmentToTechMailbox.Checked
30:     optTechnicianCalendarActual.Enabled = chkAddDueDateAppointmentToTechMailbox.Checked
    End Sub

    ''' <summary>
    ''' The combo box reuses the text-box digit filter, so typed hour values get the same check as
    ''' the other numeric fields.
    ''' </summary>
    Private Sub cboDueDateHours_KeyPress(sender As Object, e As KeyPressEventArgs) Handles cboDueDateHours.KeyPress
10:     On Error Resume Next
20:     mCommonCodes.AllowOnlyNumericInTextBox(e.KeyChar)
    End Sub


    ''' <summary>
    ''' CheckedChanged fires on the radio being cleared as well as the one being set; the Checked
    ''' test makes only the newly set option act, and re-enabling is left to the custom-hours
    ''' handler.
    ''' </summary>
    Private Sub optDueDateLapsedCurrent_CheckedChanged(sender As Object, e As EventArgs) Handles optDueDateLapsedCurrent.CheckedChanged
10:     On Error Resume Next
20:     If optDueDateLapsedCurrent.Checked = True Then
30:         cboDueDateHours.Enabled = False
40:     End If
    End Sub

    ''' <summary>
    ''' Together with the handler above, this keeps the hours box enabled only while custom hours is
    ''' selected, once either option has been clicked.
    ''' </summary>
    Private Sub optDueDateLapsedCustomHours_CheckedChanged(sender As Object, e As EventArgs) Handles optDueDateLapsedCustomHours.CheckedChanged
10:     On Error Resume Next
20:     If optDueDateLapsedCustomHours.Checked = True Then
30:         cboDueDateHours.Enabled = True
40:     End If
    End Sub

    ''' <summary>
    ''' The label is cleared before SaveSettings runs, so any text in it afterwards was written
    ''' during the save. On failure the form stays open and the failure note is appended after a
    ''' blank line. For example, a save that wrote one warning shows that warning, then a blank
    ''' line, then the note.
    ''' </summary>
    Private Sub cmdOK_Click(sender As Object, e As EventArgs) Handles cmdOK.Click
10:     On Error GoTo HandleErr

20:     lblWarning.Text = ""

30:     If SaveSettings() = True Then
40:         Me.Close()
50:     Else
60:         lblWarning.Text &= vbCrLf & vbCrLf & "Couldn't save the Settings."
70:     End If

80:     Exit Sub
' Erl passes the numeric label of the statement that failed, so the global handler can point to
' it.
HandleErr:
90:     modErrorHandling.subGlobalErrorHandler(Err, Erl, "fSettings.cmdOK_Click", "")

    End Sub

    ''' <summary>
    ''' Disabling the panel also disables every control inside it; this handler has no error trap.
    ''' </summary>
    Private Sub chkGlobalSettingProcessedMailitem_CheckedChanged(sender As Object, e As EventArgs) Handles chkGlobalSettingProcessedMailitem.CheckedChanged
        panelProcessedEmailsWorkflow.Enabled = chkGlobalSettingProcessedMailitem.Checked
    End Sub

    ''' <summary>
    ''' The picker call runs under Resume Next followed by Err.Clear. A failure there leaves
    ''' olFolder as it was (Nothing on the first pass) instead of jumping to the handler. A mail or
    ''' post folder is accepted: its path goes in the text box, its StoreID in the text box Tag and
    ''' its EntryID in the Browse button Tag. Any other folder type asks the user whether to pick
    ''' again. olFolder is late-bound, so these properties are resolved at run time.
    ''' </summary>
    Private Sub cmdBrowse_Click(sender As Object, e As EventArgs) Handles cmdBrowse.Click
10:     On Error GoTo HandleError

20:     Dim olFolder As Object = Nothing
30:     While True
40:         On Error Resume Next
50:         olFolder = mRedemption.funcPickOutlookFolderRDO(Me)
60:         Err.Clear()

70:         On Error GoTo HandleError
80:         If Not olFolder Is Nothing Then
90:             If olFolder.DefaultItemType = Outlook.OlItemType.olMailItem Or olFolder.DefaultItemType = Outlook.OlItemType.olPostItem Then
100:                txtOwnFolder.Text = olFolder.FolderPath
110:                txtOwnFolder.Tag = olFolder.StoreID
120:                cmdBrowse.Tag = olFolder.EntryID

130:                Exit While

                Else
140:                Dim lngResponse As MsgBoxResult = MsgBox("'" & olFolder.Name & "' is not a mail folder! Do you want to pick another folder?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question, "PeldeNor Issue Tracker Admin Process")
150:                If lngResponse = MsgBoxResult.Yes Then
160:                    'loop back
                    Else
                        ' No leaves the loop and keeps whatever folder was stored before.
                        Exit While
                    End If
                End If
            Else
                ' No folder came back, so the loop ends without touching the stored values.
                Exit While
            End If
        End While

' Reached once the loop ends; drops the reference to the folder object.
Cleanup:
200:    olFolder = Nothing
210:    Exit Sub
' Errors outside the picker call, such as reading a folder property, are reported here.
HandleError:
220:    modErrorHandling.subGlobalErrorHandler(Err, Erl, "Settings.cmdBrowse_Click", "")
    End Sub

    ''' <summary>
    ''' The URL now in the text box is split into a site URL and a list name to seed the chooser;
    ''' strListName is passed in so the helper can fill it.
    ''' </summary>
    Private Sub cmdChooseCallersSharePointContactList_Click(sender As Object, e As EventArgs) Handles cmdChooseCallersSharePointContactList.Click
10:     On Error GoTo HandleErr
20:     Dim strSiteURL As String = ""
760:    Dim strListName As String = ""

30:     strSiteURL = mSharePoint.GetSiteURLAndListName(Me.txtCallersSharePointListContactURL.Text, strListName)

40:     Dim tform As New fChooseSharePointList
50:     tform.blnLoadSavedListSettings = False
60:     tform.SelectedSiteURL = strSiteURL
        ' After OK, SelectedSiteURL and SelectedListName are read back from the chooser as the
        ' user's choice.
        tform.SelectedListName = strListName

70:     tform.intListType = mSharePoint.enCreateListType.Contacts

80:     If tform.ShowDialog = DialogResult.OK Then
90:         Dim strListURL As String = ""
100:        Dim strChosenListName As String = ""
110:        Dim strChosenSiteURL As String = ""
120:        strChosenListName = tform.SelectedListName
            ' The list URL is rebuilt from the two parts: a site S and a list Callers give
            ' S/Lists/Callers once fncClearEndSlash has been applied to S. The list GUID goes in
            ' the text box Tag.
            strChosenSiteURL = tform.SelectedSiteURL
130:        If strChosenListName = "" Or strChosenSiteURL = "" Then
                ' An empty site or list name leaves the text box and Tag unchanged, and this exit
                ' also skips the Close call below.
                Exit Sub
            Else
140:            strListURL = fncClearEndSlash(strChosenSiteURL) & "/Lists/" & strChosenListName
            End If
150:        If strListURL <> "" Then
160:            Me.txtCallersSharePointListContactURL.Text = strListURL
170:            Me.txtCallersSharePointListContactURL.Tag = tform.SelectedListGUID
180:        End If
190:        On Error Resume Next
200:        tform.Close()
220:        tform = Nothing
230:        Err.Clear()
240:    End If
' Cancelling the chooser falls through to here without changing the text box.
Cleanup:

250:    Exit Sub
' A failure while parsing, in the chooser or while building the URL is reported with Erl; anything
' set before the failure stays.
HandleErr:
260:    modErrorHandling.subGlobalErrorHandler(Err, Erl, "cmdBrowse.cmdChooseCallersSharePointContactList_Click", "")
    End Sub

    ''' <summary>
    ''' Errors while toggling go to the global handler instead of being ignored as in the simpler
    ''' toggles.
    ''' </summary>
    Private Sub chkEnableCallersSharePointContactList_CheckedChanged(sender As Object, e As EventArgs) Handles chkEnableCallersSharePointContactList.CheckedChanged
10:     On Error GoTo HandleErr

20:     Me.txtCallersSharePointListContactURL.Enabled = chkEnableCallersSharePointContactList.Checked
30:     Me.cmdChooseCallersSharePointContactList.Enabled = chkEnableCallersSharePointContactList.Checked
        ' Auto-saving callers is offered only while the contact list is enabled.
        Me.chkAutoSaveCallersInSharePointContactsList.Enabled = chkEnableCallersSharePointContactList.Checked


60:     Exit Sub
' The context string passed here identifies the handler in the global error report.
HandleErr:
70:     modErrorHandling.subGlobalErrorHandler(Err, Erl, "NewIssueForm.chkEnableCallersSharePointContactList_CheckedChanged", "")

    End Sub

    ''' <summary>
    ''' Respond-date hours use the same digit filter as the due-date hours box.
    ''' </summary>
    Private Sub cboRespondDateHours_KeyPress(sender As Object, e As KeyPressEventArgs) Handles cboRespondDateHours.KeyPress
10:     On Error Resume Next
20:     mCommonCodes.AllowOnlyNumericInTextBox(e.KeyChar)
    End Sub

    ''' <summary>
    ''' Mirrors the due-date radio pair: only the option being set acts, here disabling the respond
    ''' hours box.
    ''' </summary>
    Private Sub optRespondDateLapsedCurrent_CheckedChanged(sender As Object, e As EventArgs) Handles optRespondDateLapsedCurrent.CheckedChanged
10:     On Error Resume Next
20:     If optRespondDateLapsedCurrent.Checked = True Then
30:         cboRespondDateHours.Enabled = False
40:     End If
    End Sub

    ''' <summary>
    ''' Choosing custom hours turns the respond hours box back on.
    ''' </summary>
    Private Sub optRespondDateLapsedCustomHours_CheckedChanged(sender As Object, e As EventArgs) Handles optRespondDateLapsedCustomHours.CheckedChanged
10:     On Error Resume Next
20:     If optRespondDateLapsedCustomHours.Checked = True Then
30:         cboRespondDateHours.Enabled = True
40:     End If
    End Sub

#Region "Tab-HistoryEntryColours"

    ''' <summary>
    ''' Each colour button keeps its colour in its own BackColor. CD gets that colour as its start
    ''' value, and only an OK result copies CD's Color back, so cancelling leaves the colour
    ''' unchanged.
    ''' </summary>
    Private Sub cbColorOriginalMessage_Click(sender As Object, e As EventArgs) Handles cbColorOriginalMessage.Click
10:     On Error GoTo HandleErr
20:     With CD
30:         .Color = cbColorOriginalMessage.BackColor
40:         If .ShowDialog() = DialogResult.OK Then
50:             cbColorOriginalMessage.BackColor = .Color
60:         End If
70:     End With
        ' Keeps the normal path out of the error handler below.
        Exit Sub
HandleErr:
90:     subGlobalErrorHandler(Err, Erl, "uscDorreviaSettings.cbColorOriginalMessage_Click", "")
    End Sub

    ''' <summary>
    ''' Colour for replies sent by agents, with the same start-value and OK-only pattern.
    ''' </summary>
    Private Sub cbColorReplySendByAgents_Click(sender As Object, e As EventArgs) Handles cbColorReplySendByAgents.Click
10:     On Error GoTo HandleErr
20:     With CD
30:         .Color = cbColorReplySendByAgents.BackColor
40:         If .ShowDialog() = DialogResult.OK Then
50:             cbColorReplySendByAgents.BackColor = .Color
60:         End If
70:     End With
        Exit Sub
HandleErr:
90:     subGlobalErrorHandler(Err, Erl, "uscDorreviaSettings.cbColorReplySendByAgents_Click", "")
    End Sub

    ''' <summary>
    ''' Colour for replies received from the caller.
    ''' </summary>
    Private Sub cbColorReplyReceivedFromCaller_Click(sender As Object, e As EventArgs) Handles cbColorReplyReceivedFromCaller.Click
10:     On Error GoTo HandleErr
20:     With CD
30:         .Color = cbColorReplyReceivedFromCaller.BackColor
40:         If .ShowDialog() = DialogResult.OK Then
50:             cbColorReplyReceivedFromCaller.BackColor = .Color
60:         End If
70:     End With
        Exit Sub
HandleErr:
90:     subGlobalErrorHandler(Err, Erl, "uscDorreviaSettings.cbColorReplyReceivedFromCaller_Click", "")
    End Sub

    ''' <summary>
    ''' Colour for automated messages.
    ''' </summary>
    Private Sub cbColorAutomatedMessages_Click(sender As Object, e As EventArgs) Handles cbColorAutomatedMessages.Click
10:     On Error GoTo HandleErr
20:     With CD
30:         .Color = cbColorAutomatedMessages.BackColor
40:         If .ShowDialog() = DialogResult.OK Then
50:             cbColorAutomatedMessages.BackColor = .Color
60:         End If
70:     End With
        Exit Sub
HandleErr:
90:     subGlobalErrorHandler(Err, Erl, "uscDorreviaSettings.cbColorAutomatedMessages_Click", "")
    End Sub

    ''' <summary>
    ''' Colour for added comments.
    ''' </summary>
    Private Sub cbColorCommentAdded_Click(sender As Object, e As EventArgs) Handles cbColorCommentAdded.Click
10:     On Error GoTo HandleErr
20:     With CD
30:         .Color = cbColorCommentAdded.BackColor
40:         If .ShowDialog() = DialogResult.OK Then
50:             cbColorCommentAdded.BackColor = .Color
60:         End If
70:     End With

        Exit Sub
HandleErr:
90:     subGlobalErrorHandler(Err, Erl, "uscDorreviaSettings.cbColorCommentAdded_Click", "")
    End Sub

    ''' <summary>
    ''' Colour for entries that mark an issue resolved.
    ''' </summary>
    Private Sub cbColorMarkResolved_Click(sender As Object, e As EventArgs) Handles cbColorMarkResolved.Click
10:     On Error GoTo HandleErr
20:     With CD
30:         .Color = cbColorMarkResolved.BackColor
40:         If .ShowDialog() = DialogResult.OK Then
50:             cbColorMarkResolved.BackColor = .Color
60:         End If
70:     End With
        Exit Sub
HandleErr:
90:     subGlobalErrorHandler(Err, Erl, "uscDorreviaSettings.cbColorMarkResolved_Click", "")
    End Sub

    ''' <summary>
    ''' Colour for reopened entries.
    ''' </summary>
    Private Sub cbColorReopened_Click(sender As Object, e As EventArgs) Handles cbColorReopened.Click
10:     On Error GoTo HandleErr
20:     With CD
30:         .Color = cbColorReopened.BackColor
40:         If .ShowDialog() = DialogResult.OK Then
50:             cbColorReopened.BackColor = .Color
60:         End If
70:     End With
        Exit Sub
HandleErr:
90:     subGlobalErrorHandler(Err, Erl, "uscDorreviaSettings.cbColorReopened_Click", "")
    End Sub

    ''' <summary>
    ''' Colour for rejected entries; like the others, it is written only to the button's BackColor
    ''' here.
    ''' </summary>
    Private Sub cbColorRejected_Click(sender As Object, e As EventArgs) Handles cbColorRejected.Click
10:     On Error GoTo HandleErr
20:     With CD
30:         .Color = cbColorRejected.BackColor
40:         If .ShowDialog() = DialogResult.OK Then
50:             cbColorRejected.BackColor = .Color
60:         End If
70:     End With
        Exit Sub
' Colour-dialog errors are reported without Erl context beyond the handler's own labels.
HandleErr:
90:     subGlobalErrorHandler(Err, Erl, "uscDorreviaSettings.cbColorRejected_Click", "")
    End Sub
#End Region


End Class
