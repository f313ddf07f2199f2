' Shows and edits the shared team settings held in objTeamSettings, with labels taken from the
' LANG_ constants. Loading the form runs GetSettings, which copies every stored value into the
' controls. Save runs SaveSettings, which copies them back, writes them to the registry and hides
' the form. Only after a successful save does OK send a menu-refresh message and close the form.
' The CheckedChanged handlers and the category combo keep dependent controls in step while the
' user edits. The reset button changes the KB ID counter straight away through mTicket, separately
' from the save.
Imports PeldeNor.PersonalKBHelper

Public Class frmSettings

    ''' <summary>
    ''' Fills captions first and then values, because any error jumps to L0 and skips the rest. The
    ''' pre-fill combo holds 1 to 10, and its index is the stored count minus one, so a count of 3
    ''' selects index 2 (item 3). A count outside 1 to 10 makes that assignment raise an error,
    ''' which also lands in L0. The default category and type are set with errors ignored, so a
    ''' saved text that cannot be applied leaves the combo unchanged. The dependent controls are
    ''' enabled explicitly at the end, because CheckedChanged does not fire when a stored value
    ''' matches the box's current state.
    ''' </summary>
    Private Sub GetSettings()
10:     On Error GoTo L0

20:     Me.Text = LANG_TEAM_SETTINGS
30:
40:     cmdOK.Text = LANG_SAVE
50:     cmdCancel.Text = LANG_CANCEL

60:     chkUseReplyTemplate.Text = LANG_chkUseReplyTemplate
70:     gbUIPlacementDesc.Text = LANG_gbUIPlacementDesc
80:     lblExplorerWindow.Text = LANG_lblExplorerWindow
90:     optExplorerRibbonFirst.Text = LANG_FIRST_PLACEMENT
100:    optExplorerRibbonLast.Text = LANG_LAST_PLACEMENT
110:    lblnspectorWindow.Text = LANG_lblnspectorWindow
120:    chkDedicatedRibbonTabInspector.Text = LANG_chkDedicatedRibbonTabInspector
130:    lblRibbonRestartRequired.Text = LANG_lblRibbonRestartRequired
140:    chkDedicatedRibbonTabExplorer.Text = LANG_chkDedicatedRibbonTabExplorer
150:    optInspectorRibbonFirst.Text = LANG_FIRST_PLACEMENT
160:    optInspectorRibbonLast.Text = LANG_LAST_PLACEMENT
170:    chkContextMenuOnTop.Text = LANG_CONTEXT_MENU_ON_TOP

        ' The stored integer converts to Boolean: 0 gives unchecked and any other value gives
        ' checked.
        chkCheckNewVersion.Checked = objTeamSettings.intCheckNewVersion
180:    lblLogoYourOwn.Text = LANG_lblLogoYourOwn
190:    lblSelectLogoImage.Text = LANG_lblSelectLogoImage
200:    cmdApply.Text = LANG_APPLY
210:    lblLogoCurrentImage.Text = LANG_lblLogoCurrentImage
220:    With objTeamSettings
230:        chkAllowPreFillOnTicketFromMail.Checked = .intAllowPreFillOnTicketFromMail

360:        For l = 1 To 10
370:            cmbMultipleTicketsPreFilling.Items.Add(l)
380:        Next
390:        cmbMultipleTicketsPreFilling.SelectedIndex = .intMultipleTicketsPreFillingCount - 1

400:        chkNotifyStakeHoldersOnNewTicket.Checked = .intNotifyUsersOnNewKB
410:        txtNotifyTheseStakeHoldersOnNewTicket.Text = .strNotifyUsersOnNewKB
420:
430:
440:        txtCurrentCounter.Text = mTicket.GetCurrentKBCounter
450:        If .intIDPlacement = 0 Then
460:            optPlacementOfIDBeginning.Checked = True
470:        Else
480:            optPlacementOfIDEnd.Checked = True
490:        End If
500:        chkAddIdInSubject.Checked = .intAddIdToKBSubject
510:        chkHidePopupMessage.Checked = .HidePopupMessage
520:        If .InspectorRibbonPlacement = 0 Then
530:            optInspectorRibbonFirst.Checked = True
540:        Else
550:            optInspectorRibbonLast.Checked = True
560:        End If
570:        If .ExplorerRibbonPlacement = 0 Then
580:            optExplorerRibbonFirst.Checked = True
590:        Else
600:            optExplorerRibbonLast.Checked = True
610:        End If
620:        chkDedicatedRibbonTabExplorer.Checked = .intUseDedicatedRibbonTabExplorer
630:        chkDedicatedRibbonTabInspector.Checked = .intUseDedicatedRibbonTabInspector

640:        subAddToComboOrList(cboProblemCategoryNewCase, .dicProblemCategories.dicList, True)

650:        On Error Resume Next
660:        If cboProblemCategoryNewCase.Text <> "" Then
670:            If .problemCategoryTypes.ContainsKey(cboProblemCategoryNewCase.Text) Then
680:                subAddToComboOrList(cboProblemTypeNewCase, .problemCategoryTypes.Item(cboProblemCategoryNewCase.Text).dicList, True)
690:            End If
700:        End If

710:        Err.Clear()
720:        On Error Resume Next
730:        cboProblemCategoryNewCase.Text = .strDefaultProblemCategory
740:        Err.Clear()
750:        On Error Resume Next
760:        cboProblemTypeNewCase.Text = .strDefaultProblemType
770:        Err.Clear()

780:        chkContextMenuOnTop.Checked = .intContextMenuOnTop

790:        chkUseReplyTemplate.Checked = .intUseReplyTemplate
800:        chkReplyAll.Checked = .intReplyAll

810:    End With

820:    txtLogoURL.Text = objTeamSettings.FormLogoPath
830:    If txtLogoURL.Text <> "" Then
840:        picAMT.ImageLocation = txtLogoURL.Text
850:    End If
860:    cmbMultipleTicketsPreFilling.Enabled = chkAllowPreFillOnTicketFromMail.Checked
870:    txtNotifyTheseStakeHoldersOnNewTicket.Enabled = chkNotifyStakeHoldersOnNewTicket.Checked


880:    Exit Sub

' Every error after On Error GoTo L0 comes here, and Erl carries the numeric label of the
' statement that failed.
L0:
890:    subGlobalErrorHandler(Err, Erl, "Settings.GetSettings", "")

    End Sub


    ''' <summary>
    ''' Writes each control back into objTeamSettings. Radio pairs become 0 for first/beginning and
    ''' 1 otherwise. The combo index plus one becomes the count, so index 4 stores 5. The method
    ''' persists the settings, hides the form and returns True. If an error reaches L0, the function
    ''' falls through and returns False, so cmdOK_Click keeps the form open.
    ''' </summary>
    Private Function SaveSettings() As Boolean
10:     On Error GoTo L0

20:     With objTeamSettings

30:         .intAllowPreFillOnTicketFromMail = chkAllowPreFillOnTicketFromMail.Checked
40:         .intMultipleTicketsPreFillingCount = cmbMultipleTicketsPreFilling.SelectedIndex + 1

50:         .intNotifyUsersOnNewKB = chkNotifyStakeHoldersOnNewTicket.Checked
60:         .strNotifyUsersOnNewKB = txtNotifyTheseStakeHoldersOnNewTicket.Text
70:
80:
90:         .FormLogoPath = txtLogoURL.Text

100:        .intAddIdToKBSubject = chkAddIdInSubject.Checked
110:        If optPlacementOfIDBeginning.Checked = True Then
120:            .intIDPlacement = 0
130:        Else
140:            .intIDPlacement = 1
150:        End If
            ' A checked box converts to -1 as an integer under VB rules, and an unchecked box
            ' converts to 0.
            .intCheckNewVersion = chkCheckNewVersion.Checked

180:        .HidePopupMessage = chkHidePopupMessage.Checked

190:        If optInspectorRibbonFirst.Checked Then
200:            .InspectorRibbonPlacement = 0
210:        Else
220:            .InspectorRibbonPlacement = 1
230:        End If
240:        If optExplorerRibbonFirst.Checked = True Then
250:            .ExplorerRibbonPlacement = 0
260:        Else
270:            .ExplorerRibbonPlacement = 1
280:        End If
290:        .intUseDedicatedRibbonTabExplorer = chkDedicatedRibbonTabExplorer.Checked
300:        .intUseDedicatedRibbonTabInspector = chkDedicatedRibbonTabInspector.Checked
310:        .strDefaultProblemCategory = cboProblemCategoryNewCase.Text
320:        .strDefaultProblemType = cboProblemTypeNewCase.Text

330:        .intContextMenuOnTop = chkContextMenuOnTop.Checked

340:        .intUseReplyTemplate = chkUseReplyTemplate.Checked
350:        .intReplyAll = chkReplyAll.Checked

160:        .SaveSettingsToRegistry(eAdminSections.objAdminSettingsUI)
170:        Me.Hide()

370:    End With

380:    Return True

L0:
400:    subGlobalErrorHandler(Err, Erl, "Settings.SaveSettings", "")
    End Function

    Private Sub frmSettings_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Drops topmost so the open-file dialog and message boxes are not hidden behind the form.
        Me.TopMost = False
        GetSettings()
    End Sub

    ''' <summary>
    ''' Closes the form without writing anything, so objTeamSettings keeps the values it had before
    ''' the form opened.
    ''' </summary>
    Private Sub cmdCancel_Click(sender As Object, e As EventArgs) Handles cmdCancel.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Only lets the user type recipients while notification is turned on.
    ''' </summary>
    Private Sub chkNotifyUsersOnNewTicket_CheckedChanged(sender As Object, e As EventArgs) Handles chkNotifyStakeHoldersOnNewTicket.CheckedChanged
        txtNotifyTheseStakeHoldersOnNewTicket.Enabled = chkNotifyStakeHoldersOnNewTicket.Checked
    End Sub

    ''' <summary>
    ''' Skips the refresh and the close when SaveSettings returns False.
    ''' </summary>
    Private Sub cmdOK_Click(sender As Object, e As EventArgs) Handles cmdOK.Click
        If SaveSettings() Then
            ' Tells other parts of the add-in to rebuild the KB menu so that they pick up the new
            ' placement and tab settings.
            Call subSendMessage(eExternalMessages.objRefreshKBMenu)
            Me.Close()
        End If

    End Sub

    ''' <summary>
    ''' The filter holds four entries and FilterIndex is 1-based, so 3 preselects PNG. The chosen
    ''' path is only shown and previewed here; it is stored when SaveSettings copies txtLogoURL.
    ''' </summary>
    Private Sub cmdPickLogo_Click(sender As Object, e As EventArgs) Handles cmdPickLogo.Click
10:     On Error GoTo L0
20:     Dim strImagePath As String = ""
30:
40:     OFD.Filter = "GIF Image (*.gif)|*.gif|JPEG Image (*.jpg)|*.jpg|PNG Image (*.png)|*.png|All Image Files|*.gif;*.jpg;*.png"
50:     OFD.FilterIndex = 3
60:     Dim i As DialogResult = OFD.ShowDialog()
70:     If i = DialogResult.OK Or i = DialogResult.Yes Then
80:         strImagePath = OFD.FileName
90:         txtLogoURL.Text = strImagePath
100:        picAMT.ImageLocation = strImagePath
110:    End If
120:    Exit Sub
L0:
130:    subGlobalErrorHandler(Err, Erl, "Settings.cmdPickLogo_Click", "")


    End Sub

    ''' <summary>
    ''' Previews a typed or pasted path without saving it. An empty box leaves the current image in
    ''' place.
    ''' </summary>
    Private Sub cmdApply_Click(sender As Object, e As EventArgs) Handles cmdApply.Click
10:     On Error GoTo L0
20:     If txtLogoURL.Text <> "" Then
30:         picAMT.ImageLocation = txtLogoURL.Text
40:     End If

50:     Exit Sub
L0:
60:     subGlobalErrorHandler(Err, Erl, "Settings.cmdApply_Click", "")


    End Sub

    ''' <summary>
    ''' The count combo only matters while pre-fill is allowed.
    ''' </summary>
    Private Sub chkAllowPreFillOnTicketFromMail_CheckedChanged(sender As Object, e As EventArgs) Handles chkAllowPreFillOnTicketFromMail.CheckedChanged
        cmbMultipleTicketsPreFilling.Enabled = chkAllowPreFillOnTicketFromMail.Checked
    End Sub

    ''' <summary>
    ''' The counter changes immediately through mTicket.ResetKBIDCount rather than through
    ''' SaveSettings, so Cancel does not undo it. Empty or negative input does nothing and shows no
    ''' message. For example, entering 500 and answering Yes, followed by a True result, shows 500
    ''' as the current counter.
    ''' </summary>
    Private Sub cmdResetUserCounter_Click(sender As Object, e As EventArgs) Handles cmdResetUserCounter.Click
10:     On Error GoTo L0

20:     Dim lngNewCounter As Integer = 0
30:     Dim bAns As MsgBoxResult

40:     If txtNewCounter.Text <> "" Then
50:         lngNewCounter = fnz(txtNewCounter.Text, VariantType.Integer)
60:         If lngNewCounter >= 0 Then
70:             bAns = MsgBox("Are you sure you want to change the KB ID counter to " & lngNewCounter & "?" & vbCrLf & "Note: This action can't be undone once it is confirmed!", MsgBoxStyle.Question Or MsgBoxStyle.YesNo)
80:             If bAns = MsgBoxResult.Yes Then
90:                 If mTicket.ResetKBIDCount(lngNewCounter) = True Then
100:                    txtCurrentCounter.Text = lngNewCounter
110:                    lblCONST_WARNING_CAN_UNDONE2.Text = "Reset of KB ID to " & lngNewCounter & " was successfull!"
120:                End If
130:            End If
140:        End If
150:    End If

160:    Exit Sub
L0:
170:    subGlobalErrorHandler(Err, Erl, "ucCaseOptions.cmdResetUserCounter.Click", "")

    End Sub

    ''' <summary>
    ''' The beginning/end choice only applies when the ID is added to the subject.
    ''' </summary>
    Private Sub chkAddIdInSubject_CheckedChanged(sender As Object, e As EventArgs) Handles chkAddIdInSubject.CheckedChanged
        optPlacementOfIDBeginning.Enabled = chkAddIdInSubject.Checked
        optPlacementOfIDEnd.Enabled = chkAddIdInSubject.Checked
    End Sub

    ''' <summary>
    ''' Clears the type list first so that types from the previous category never remain. It fills
    ''' the list only when the category exists in dicProblemCategories and also has an entry in
    ''' problemCategoryTypes.
    ''' </summary>
    Private Sub cboProblemCategoryNewCase_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboProblemCategoryNewCase.SelectedIndexChanged
10:     On Error GoTo L0
20:
30:     cboProblemTypeNewCase.Items.Clear()
40:     If objTeamSettings.dicProblemCategories.dicList.ContainsKey(cboProblemCategoryNewCase.Text) Then

            ' The lookup below runs with errors ignored, so a missing key leaves this variable as
            ' Nothing and the Nothing check skips the fill.
            Dim objPlainList As cPlainList
50:         On Error Resume Next
60:         objPlainList = objTeamSettings.problemCategoryTypes.Item(cboProblemCategoryNewCase.Text)
70:         Err.Clear()
80:         If objPlainList IsNot Nothing Then
90:             subAddToComboOrList(cboProblemTypeNewCase, objPlainList.dicList, True)
100:        End If
110:    End If

120:    Exit Sub

L0:
130:    subGlobalErrorHandler(Err, Erl, "NewIssueForm.cboProblemCategory_Click", "")
    End Sub
End Class
