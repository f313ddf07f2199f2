' Loads the shared team settings object into this form's controls and writes them back when the
' user saves. On load, GetSettings sets the translated captions and fills each control from
' objTeamSettings, and the checkbox and option handlers then keep dependent controls enabled or
' disabled. Pressing save runs SaveSettings, which checks the network upgrade path, copies the
' control values back into the same objTeamSettings and has it store them in the database. The KB
' ID counter reset and the logo preview take effect at once, outside of saving. Routines that use
' On Error pass failures to subGlobalErrorHandler along with the label that Erl reports.
Imports PeldeNor.PelviVanHelper
Imports PeldeNor.PelviVanHelper.mVariables
Imports PeldeNor.PelviVanHelper.mCommonCodes
Imports PeldeNor.PelviVanHelper.mLanguages
Imports PeldeNor.PelviVanHelper.modErrorHandling

Partial Public Class frmSettings

    ''' <summary>
    ''' Shows the folder dialog and returns the chosen path, or an empty string when the user
    ''' dismisses it, so callers can leave their field unchanged.
    ''' </summary>
    Function BrowseForFolderPath() As String
        Dim btnResponse As DialogResult
        Dim FolderPath As String = ""

        With BrowseFolderDialog
            .ShowNewFolderButton = True

            btnResponse = .ShowDialog()

            ' Both OK and Yes count as acceptance; any other result keeps FolderPath empty.
            If btnResponse = Windows.Forms.DialogResult.OK Or btnResponse = Windows.Forms.DialogResult.Yes Then
                FolderPath = .SelectedPath
            End If
        End With

        Return FolderPath
    End Function

    ''' <summary>
    ''' Copies the browsed folder into the network path box only when a folder was actually chosen.
    ''' </summary>
    Private Sub cmdBrowseUNCPath_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdBrowseUNCPath.Click
10:
20:     On Error GoTo L0
30:     Dim strFolderPath As String = BrowseForFolderPath()
40:     If strFolderPath <> "" Then
50:         txtUNCPath.Text = strFolderPath
60:     End If
70:     Exit Sub
L0:
80:     subGlobalErrorHandler(Err, Erl, "AutomaticUpgrade.cmdBrowseUNCPath.Click", "")
    End Sub

    ''' <summary>
    ''' Choosing no automatic upgrade disables the network path, browse and message controls,
    ''' because only the network-share option uses them.
    ''' </summary>
    Private Sub optNone_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles optNone.CheckedChanged
        If optNone.Checked = True Then EnableAllUpgrade(False)
    End Sub

    ''' <summary>
    ''' Checking against the web site needs no network path, so the same controls are disabled.
    ''' </summary>
    Private Sub optAMTSite_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles optAMTSite.CheckedChanged
        If optAMTSite.Checked = True Then EnableAllUpgrade(False)
    End Sub

    ''' <summary>
    ''' This runs on every change of this option's state and turns the network path controls back
    ''' on.
    ''' </summary>
    Private Sub optNetworkShare_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles optNetworkShare.CheckedChanged
        EnableAllUpgrade(True)
    End Sub

    ''' <summary>
    ''' Fills the form from objTeamSettings. The order matters: upgrade controls are first disabled,
    ''' and only the network-share choice (value 2) enables them again. A stored choice other than
    ''' 0, 1 or 2 leaves every option unchecked and the controls disabled.
    ''' </summary>
    Private Sub GetSettings()
10:     On Error GoTo L0

        'Setting fields names in selected language
20:     Me.Text = LANG_TEAM_SETTINGS
30:     tpGeneral.Text = LANG_TICKETS
120:    tpUpgrade.Text = LANG_UPGRADE
130:    cmdOK.Text = LANG_SAVE
140:    cmdCancel.Text = LANG_CANCEL

150:    lblChooseUpgradeOption.Text = LANG_CHOOSE_UPGRADE_OPTION_ON_WORKSTATIONS
160:    optNone.Text = LANG_NONE
170:    optAMTSite.Text = LANG_AUTO_CHECK_NEW_VERSION_FROM_WWW
180:    optNetworkShare.Text = LANG_CONTROLLED_UPGRADE
190:    lblUNCNetworkPath.Text = LANG_SPECIFY_NETWORK_PATH_UPGRADE
200:    lblNetworkPathUpgradeNote.Text = LANG_NETWORK_PATH_UPGRADE_NOTE
210:    chkDisplayMessageToMemberOnNewVersionAvailiability.Text = LANG_DISPLAY_MESSAGE_ON_NEW_VERSION

220:    lblLogoYourOwn.Text = LANG_lblLogoYourOwn
230:    lblSelectLogoImage.Text = LANG_lblSelectLogoImage
240:    cmdApply.Text = LANG_APPLY
250:    lblLogoCurrentImage.Text = LANG_lblLogoCurrentImage

260:    With objTeamSettings
410:        chkAllowPreFillOnTicketFromMail.Checked = .intAllowPreFillOnTicketFromMail
420:        Dim intTempVariable As Integer = .intUpgradeChoice
430:        EnableAllUpgrade(False)
440:        If intTempVariable = 0 Then
450:            optNone.Checked = True
460:        ElseIf intTempVariable = 1 Then
470:            optAMTSite.Checked = True
480:        ElseIf intTempVariable = 2 Then
490:            optNetworkShare.Checked = True
500:            EnableAllUpgrade(True)

510:        End If
520:        chkDisplayMessageToMemberOnNewVersionAvailiability.Checked = .intUpgradeDisplayMessage
530:        txtUNCPath.Text = .strUpgradeFoderPath

            'Setup Required Section
            Dim intCount As Integer
540:        For intCount = 1 To 10
550:            cmbMultipleTicketsPreFilling.Items.Add(intCount)
560:        Next intCount
570:        cmbMultipleTicketsPreFilling.SelectedIndex = .intMultipleTicketsPreFillingCount - 1

            'Setup Notify Users On New Ticket
580:        chkNotifyStakeHoldersOnNewTicket.Checked = .intNotifyUsersOnNewKB
590:        txtNotifyTheseStakeHoldersOnNewTicket.Text = .strNotifyUsersOnNewKB
600:
610:        chkDontAllowUsersToGenerateKBs.Checked = .intDontAllowUsersToGenerateKBs
620:        chkDontAllowUserToEditKB.Checked = .intDontAllowUserToEditKB
630:        txtCurrentCounter.Text = mTicket.GetCurrentKBCounter(False)

650:        If .intIDPlacement = 0 Then
660:            optPlacementOfIDBeginning.Checked = True
670:        Else
680:            optPlacementOfIDEnd.Checked = True
690:        End If

640:        chkAddIdInSubject.Checked = .intAddIdToKBSubject

700:    End With

710:    txtLogoURL.Text = objTeamSettings.FormLogoPath
720:    If txtLogoURL.Text <> "" Then
730:        picAMT.ImageLocation = txtLogoURL.Text
740:    End If
750:    cmbMultipleTicketsPreFilling.Enabled = chkAllowPreFillOnTicketFromMail.Checked
760:    txtNotifyTheseStakeHoldersOnNewTicket.Enabled = chkNotifyStakeHoldersOnNewTicket.Checked

770:    Exit Sub
' Any error jumps here and skips whatever fields were not yet filled, such as the logo path and
' the enabled state of dependent controls.
L0:
780:    subGlobalErrorHandler(Err, Erl, "Settings.GetSettings", "")

    End Sub

    ''' <summary>
    ''' Enables or disables together the three controls that matter only for a network-share
    ''' upgrade: the path box, its browse button and the new-version message checkbox.
    ''' </summary>
    Sub EnableAllUpgrade(ByVal blnEnable As Boolean)
10:     On Error GoTo L0
20:     txtUNCPath.Enabled = blnEnable
30:     cmdBrowseUNCPath.Enabled = blnEnable
40:     chkDisplayMessageToMemberOnNewVersionAvailiability.Enabled = blnEnable
50:     Exit Sub
L0:
60:     subGlobalErrorHandler(Err, Erl, "Upgrade.EnableAllUpgrade", "")
    End Sub

    ''' <summary>
    ''' Validates the form and copies it into objTeamSettings. It returns True after saving and
    ''' hiding the form. It returns False, with the form left open, when the network-share option is
    ''' chosen and the path is blank. On an error it also returns False, because the function value
    ''' is never set and a Boolean defaults to False. The prefill count is stored as SelectedIndex +
    ''' 1, so index 2 saves 3, and an empty selection (-1) saves 0. Reloading a 0 gives index -1
    ''' again.
    ''' </summary>
    Private Function SaveSettings() As Boolean
10:     On Error GoTo L0


20:     With objTeamSettings
            'Save Upgrade Choice
30:         Dim intUpgradeChoice As Integer
40:         If optNone.Checked = True Then
50:             intUpgradeChoice = 0
60:         ElseIf optAMTSite.Checked = True Then
70:             intUpgradeChoice = 1
80:         ElseIf optNetworkShare.Checked = True Then
90:             intUpgradeChoice = 2

100:        End If
110:        If intUpgradeChoice = 2 Then
120:            If Trim(txtUNCPath.Text) = "" Then
130:                subSendMessage("Please specify a network folder path where the Issue Tracker addin setup is located")
140:                SaveSettings = False
150:                Exit Function
160:            End If
170:        End If
180:        .intUpgradeChoice = intUpgradeChoice
190:        .intUpgradeDisplayMessage = chkDisplayMessageToMemberOnNewVersionAvailiability.Checked
200:        .strUpgradeFoderPath = txtUNCPath.Text

210:        .intAllowPreFillOnTicketFromMail = chkAllowPreFillOnTicketFromMail.Checked
360:        .intMultipleTicketsPreFillingCount = cmbMultipleTicketsPreFilling.SelectedIndex + 1

            'Save Notifications Tab

370:        .intNotifyUsersOnNewKB = chkNotifyStakeHoldersOnNewTicket.Checked
380:        .strNotifyUsersOnNewKB = txtNotifyTheseStakeHoldersOnNewTicket.Text

400:        .intDontAllowUsersToGenerateKBs = chkDontAllowUsersToGenerateKBs.Checked
410:        .intDontAllowUserToEditKB = chkDontAllowUserToEditKB.Checked

            'Save Logo Display Information
420:        .FormLogoPath = txtLogoURL.Text

            'Save Article ID placement
430:        .intAddIdToKBSubject = chkAddIdInSubject.Checked
440:        If optPlacementOfIDBeginning.Checked Then
450:            .intIDPlacement = 0
460:        Else
470:            .intIDPlacement = 1
480:        End If

490:        .SaveSettingsToDB(mVariables.eAdminSections.eSections)

500:        Me.Hide()
510:    End With
520:    Return True
' Reached only on an error. The function value was never assigned, so cmdOK_Click sees False and
' keeps the form open.
L0:
540:    subGlobalErrorHandler(Err, Erl, "Settings.SaveSettings", "")

    End Function


    ''' <summary>
    ''' TopMost is cleared before the controls are filled from the stored settings.
    ''' </summary>
    Private Sub frmSettings_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.TopMost = False
        Call GetSettings()
    End Sub

    ''' <summary>
    ''' Closes without calling SaveSettings, so nothing is written to objTeamSettings. A counter
    ''' reset already confirmed stays in effect.
    ''' </summary>
    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' The stakeholder list can be edited only while notification on a new ticket is checked.
    ''' GetSettings applies the same rule once after loading.
    ''' </summary>
    Private Sub chkNotifyUsersOnNewTicket_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkNotifyStakeHoldersOnNewTicket.CheckedChanged
        txtNotifyTheseStakeHoldersOnNewTicket.Enabled = chkNotifyStakeHoldersOnNewTicket.Checked
    End Sub

    ''' <summary>
    ''' The confirmation message and closing happen only when SaveSettings reports success. A failed
    ''' check leaves the user's entries on screen.
    ''' </summary>
    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        If SaveSettings() Then
            subSendMessage(666)
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' Lets the user pick a logo image, then shows it in the path box and previews it at once. It
    ''' is stored only when the settings are saved.
    ''' </summary>
    Private Sub cmdPickLogo_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdPickLogo.Click
10:     On Error GoTo L0
20:     Dim strPickedFileName As String = ""
30:
40:     OFD.Filter = "GIF Image (*.gif)|*.gif|JPEG Image (*.jpg)|*.jpg|PNG Image (*.png)|*.png|All Image Files|*.gif;*.jpg;*.png"
50:     OFD.FilterIndex = 3
60:     Dim dlgRes As DialogResult = OFD.ShowDialog()
70:     If dlgRes = Windows.Forms.DialogResult.OK Or dlgRes = Windows.Forms.DialogResult.Yes Then
80:         strPickedFileName = OFD.FileName
90:         txtLogoURL.Text = strPickedFileName
100:        picAMT.ImageLocation = strPickedFileName
110:    End If

120:    Exit Sub
' Dialog or image-location errors are passed to the global handler, and the current logo is left
' as it was.
L0:
130:    subGlobalErrorHandler(Err, Erl, "Settings.cmdPickLogo_Click", "")
    End Sub

    ''' <summary>
    ''' Previews whatever path was typed into the logo box. An empty box leaves the current picture
    ''' unchanged.
    ''' </summary>
    Private Sub cmdApply_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdApply.Click
10:     On Error GoTo L0
20:     If txtLogoURL.Text <> "" Then
30:         picAMT.ImageLocation = txtLogoURL.Text
40:     End If
50:     Exit Sub
L0:
60:     subGlobalErrorHandler(Err, Erl, "Settings.cmdApply_Click", "")
    End Sub

    ''' <summary>
    ''' The prefill count combo box is usable only while prefilling from mail is allowed. Its stored
    ''' value is still saved when the combo box is disabled.
    ''' </summary>
    Private Sub chkAllowPreFillOnTicketFromMail_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles chkAllowPreFillOnTicketFromMail.CheckedChanged
        cmbMultipleTicketsPreFilling.Enabled = chkAllowPreFillOnTicketFromMail.Checked
    End Sub

    'function which is called uppon reset of user counter
    Private Sub cmdResetUserCounter_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdResetUserCounter.Click
10:     On Error GoTo L0
20:     Dim TempNewCounter As Integer = 0
30:
40:     If txtNewCounter.Text <> "" Then
50:         TempNewCounter = mCommonCodes.fnz(txtNewCounter.Text, VariantType.Integer)
60:         If TempNewCounter >= 0 Then
70:             Dim resMsg As MsgBoxResult = MsgBox("Are you sure you want to change the KB ID counter to " & TempNewCounter & "?" & vbCrLf & "Note: This action can't be undone once it is confirmed!", MsgBoxStyle.YesNo + MsgBoxStyle.Question)
80:             If resMsg = MsgBoxResult.Yes Then
90:                 If mTicket.ResetKBIDCount(TempNewCounter) Then
100:                    txtCurrentCounter.Text = TempNewCounter
110:                    lblCONST_WARNING_CAN_UNDONE2.Text = "Reset of KB ID to " & TempNewCounter & " was successfull!"
120:                End If
130:            End If
140:        End If
150:    End If
160:    Exit Sub
' Reached on a conversion or reset error. The counter box then keeps its previous value.
L0:
170:    subGlobalErrorHandler(Err, Erl, "ucCaseOptions.cmdResetUserCounter.Click", "")
    End Sub

    ''' <summary>
    ''' The beginning and end placement options apply only when the ID is added to the subject, so
    ''' they follow that checkbox's state.
    ''' </summary>
    Private Sub chkAddIdInSubject_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles chkAddIdInSubject.CheckedChanged
        optPlacementOfIDBeginning.Enabled = chkAddIdInSubject.Checked
        optPlacementOfIDEnd.Enabled = chkAddIdInSubject.Checked
    End Sub

End Class
