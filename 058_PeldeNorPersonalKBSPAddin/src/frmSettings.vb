' Loads the shared objTeamSettings values into this form's controls, lets the user edit them, and
' writes them back when OK is pressed. The Load handler calls GetSettings, which sets the captions
' from language constants and fills the prefill-count, problem category, problem type and
' default-list combos. It then selects the stored values and syncs which controls are enabled.
' cmdOK_Click calls SaveSettings, which copies every control back into objTeamSettings and calls
' SaveSettingsToRegistry. Only on success does the click handler send a message and close the
' form. The problem type choices always follow the selected category through problemCategoryTypes.
Imports PeldeNor.PersonalKBSPHelper

Public Class frmSettings
#Region " Form Routines "
    Private Sub GetSettings()
        On Error GoTo L0
        Me.Text = LANG_TEAM_SETTINGS
        cmdOK.Text = LANG_SAVE
        cmdCancel.Text = LANG_CANCEL
        chkUseReplyTemplate.Text = LANG_chkUseReplyTemplate
        gbUIPlacementDesc.Text = LANG_gbUIPlacementDesc
        lblExplorerWindow.Text = LANG_lblExplorerWindow
        optExplorerRibbonFirst.Text = LANG_FIRST_PLACEMENT
        optExplorerRibbonLast.Text = LANG_LAST_PLACEMENT
        lblnspectorWindow.Text = LANG_lblnspectorWindow
        chkDedicatedRibbonTabInspector.Text = LANG_chkDedicatedRibbonTabInspector
        lblRibbonRestartRequired.Text = LANG_lblRibbonRestartRequired
        chkDedicatedRibbonTabExplorer.Text = LANG_chkDedicatedRibbonTabExplorer
        optInspectorRibbonFirst.Text = LANG_FIRST_PLACEMENT
        optInspectorRibbonLast.Text = LANG_LAST_PLACEMENT
        chkContextMenuOnTop.Text = LANG_CONTEXT_MENU_ON_TOP

        lblLogoYourOwn.Text = LANG_lblLogoYourOwn
        lblSelectLogoImage.Text = LANG_lblSelectLogoImage
        cmdApply.Text = LANG_APPLY

        lblLogoCurrentImage.Text = LANG_lblLogoCurrentImage

        With objTeamSettings
            ' The integer fields convert to Boolean, so zero leaves the box unchecked and any
            ' nonzero value checks it.
            chkCheckNewVersion.Checked = objTeamSettings.intCheckNewVersion
            chkAllowPreFillOnTicketFromMail.Checked = objTeamSettings.intAllowPreFillOnTicketFromMail

            Dim i As Integer
            ' Items 1 to 10 sit at indexes 0 to 9, so a stored count of 3 selects index 2. A count
            ' outside 1 to 10 gives an invalid index, which raises an error and jumps to L0. Items
            ' are added on every call, and only the Load handler calls this.
            For i = 1 To 10
                cmbMultipleTicketsPreFilling.Items.Add(i)
            Next
            cmbMultipleTicketsPreFilling.SelectedIndex = objTeamSettings.intMultipleTicketsPreFillingCount - 1

            chkNotifyStakeHoldersOnNewTicket.Checked = objTeamSettings.intNotifyUsersOnNewKB
            txtNotifyTheseStakeHoldersOnNewTicket.Text = objTeamSettings.strNotifyUsersOnNewKB

            ' Zero means beginning and any other value means end. SaveSettings writes back only 0
            ' or 1, and the ribbon placements below follow the same rule.
            If objTeamSettings.intIDPlacement = 0 Then
                optPlacementOfIDBeginning.Checked = True
            Else
                optPlacementOfIDEnd.Checked = True
            End If
            chkAddIdInSubject.Checked = objTeamSettings.intAddIdToKBSubject
            chkHidePopupMessage.Checked = objTeamSettings.HidePopupMessage
            If objTeamSettings.InspectorRibbonPlacement = 0 Then
                optInspectorRibbonFirst.Checked = True
            Else
                optInspectorRibbonLast.Checked = True
            End If
            If objTeamSettings.ExplorerRibbonPlacement = 0 Then
                optExplorerRibbonFirst.Checked = True
            Else
                optExplorerRibbonLast.Checked = True
            End If

            chkOpenItemAfterSuccessfulPublish.Checked = .OpenPublishedItemInWebBrowser
            chkDedicatedRibbonTabExplorer.Checked = .intUseDedicatedRibbonTabExplorer
            chkDedicatedRibbonTabInspector.Checked = .intUseDedicatedRibbonTabInspector

            ' Categories are filled before types, so that the type list can be built for whatever
            ' category text the combo shows once it is filled.
            Call subAddToComboOrList(Me.cboProblemCategoryNewCase, .dicProblemCategories.dicList, True)
            ' Resume Next stays in force for the rest of this method, so later failures are
            ' skipped silently instead of reaching L0.
            On Error Resume Next
            If cboProblemCategoryNewCase.Text <> "" Then
                If .problemCategoryTypes.ContainsKey(Me.cboProblemCategoryNewCase.Text) Then
                    Call subAddToComboOrList(Me.cboProblemTypeNewCase, .problemCategoryTypes(Me.cboProblemCategoryNewCase.Text).dicList, True)
                End If
            End If
            Err.Clear()

            On Error Resume Next
            ' The category text is set before the type text, because a matching category raises
            ' SelectedIndexChanged, which clears and refills cboProblemTypeNewCase. Setting the
            ' type first would lose it.
            Me.cboProblemCategoryNewCase.Text = objTeamSettings.strDefaultProblemCategory
            Err.Clear()
            On Error Resume Next
            Me.cboProblemTypeNewCase.Text = objTeamSettings.strDefaultProblemType
            Err.Clear()

            chkContextMenuOnTop.Checked = objTeamSettings.intContextMenuOnTop
            chkUseReplyTemplate.Checked = objTeamSettings.intUseReplyTemplate
            chkReplyAll.Checked = objTeamSettings.intReplyAll

            ' Each configured mail list adds the key built by GetKeyFromConfiguredListObject. The
            ' stored default is then matched against these entries by text.
            If .objConfiguredListsMail.DicList.Count > 0 Then
                For Each objConfiguredList As cConfiguredList In .objConfiguredListsMail.DicList.Values
                    cboDefaultList.Items.Add(GetKeyFromConfiguredListObject(objConfiguredList))
                Next
            End If
            On Error Resume Next
            cboDefaultList.Text = .strDefaultSPList
            Err.Clear()
        End With
        txtLogoURL.Text = objTeamSettings.FormLogoPath
        If txtLogoURL.Text <> "" Then
            picAMT.ImageLocation = txtLogoURL.Text
        End If

        ' Setting Checked only raises CheckedChanged when the value changes, so boxes left
        ' unchecked would not disable their controls without these explicit lines.
        cmbMultipleTicketsPreFilling.Enabled = chkAllowPreFillOnTicketFromMail.Checked
        txtNotifyTheseStakeHoldersOnNewTicket.Enabled = chkNotifyStakeHoldersOnNewTicket.Checked

        Exit Sub
L0:
        Call subGlobalErrorHandler(Err, Erl, "Settings.GetSettings", "")
    End Sub

    ''' <summary>
    ''' Returns True after saving and hiding the form. On an error the handler runs and the function
    ''' ends without a Return, so the Boolean default False reaches cmdOK_Click and the form stays
    ''' open.
    ''' </summary>
    Private Function SaveSettings() As Boolean
        On Error GoTo L0
        With objTeamSettings
            .intAllowPreFillOnTicketFromMail = chkAllowPreFillOnTicketFromMail.Checked
            ' This is the reverse of the load mapping: index 4 stores 5, and no selection (index
            ' -1) stores 0.
            .intMultipleTicketsPreFillingCount = cmbMultipleTicketsPreFilling.SelectedIndex + 1

            .intNotifyUsersOnNewKB = chkNotifyStakeHoldersOnNewTicket.Checked
            .strNotifyUsersOnNewKB = txtNotifyTheseStakeHoldersOnNewTicket.Text
            .OpenPublishedItemInWebBrowser = chkOpenItemAfterSuccessfulPublish.Checked
            .FormLogoPath = txtLogoURL.Text
            .intCheckNewVersion = chkCheckNewVersion.Checked
            .intAddIdToKBSubject = chkAddIdInSubject.Checked
            If optPlacementOfIDBeginning.Checked Then
                .intIDPlacement = 0
            Else
                .intIDPlacement = 1
            End If
            .strDefaultSPList = Me.cboDefaultList.Text
            .HidePopupMessage = chkHidePopupMessage.Checked

            If optInspectorRibbonFirst.Checked Then
                .InspectorRibbonPlacement = 0
            Else
                .InspectorRibbonPlacement = 1
            End If
            If optExplorerRibbonFirst.Checked Then
                .ExplorerRibbonPlacement = 0
            Else
                .ExplorerRibbonPlacement = 1
            End If

            .intUseDedicatedRibbonTabExplorer = chkDedicatedRibbonTabExplorer.Checked
            .intUseDedicatedRibbonTabInspector = chkDedicatedRibbonTabInspector.Checked

            .strDefaultProblemCategory = Me.cboProblemCategoryNewCase.Text
            .strDefaultProblemType = Me.cboProblemTypeNewCase.Text
            .intContextMenuOnTop = chkContextMenuOnTop.Checked
            .intUseReplyTemplate = chkUseReplyTemplate.Checked
            .intReplyAll = chkReplyAll.Checked

            ' The three section flags are combined with Or into one argument, so a single call
            ' covers General, Form and Notifications.
            .SaveSettingsToRegistry(eAdminSections.General Or eAdminSections.Form Or eAdminSections.Notifications)
            Me.Hide()
        End With
terminate:
        Return True
L0:
        Call subGlobalErrorHandler(Err, Erl, "Settings.SaveSettings", "")
    End Function
#End Region
    Private Sub frmSettings_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' GetSettings must finish before the form is shown, so the controls display the stored
        ' values rather than designer defaults.
        Me.TopMost = False
        Call GetSettings()
    End Sub

    Private Sub cmdCancel_Click(sender As Object, e As EventArgs) Handles cmdCancel.Click
        Me.Close()
    End Sub

    Private Sub chkNotifyUsersOnNewTicket_CheckedChanged(sender As Object, e As EventArgs) Handles chkNotifyStakeHoldersOnNewTicket.CheckedChanged
        txtNotifyTheseStakeHoldersOnNewTicket.Enabled = chkNotifyStakeHoldersOnNewTicket.Checked
    End Sub

    Private Sub cmdOK_Click(sender As Object, e As EventArgs) Handles cmdOK.Click
        ' The message is sent and the form closed only when SaveSettings returns True.
        If SaveSettings() Then
            Call subSendMessage(CStr(666))
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' The chosen path is only shown and previewed here. It reaches FormLogoPath only when OK runs
    ''' SaveSettings.
    ''' </summary>
    Private Sub cmdPickLogo_Click(sender As Object, e As EventArgs) Handles cmdPickLogo.Click
        On Error GoTo L0
        Dim strImagePath As String = ""
        OFD.Filter = "GIF Image (*.gif)|*.gif|JPEG Image (*.jpg)|*.jpg|PNG Image (*.png)|*.png|All Image Files|*.gif;*.jpg;*.png"
        ' FilterIndex is 1-based, so 3 preselects the PNG entry.
        OFD.FilterIndex = 3
        Dim DialogResult As DialogResult = OFD.ShowDialog
        ' Both OK and Yes are accepted as a confirmed choice. Any other result leaves the text box
        ' and preview unchanged.
        If DialogResult = Windows.Forms.DialogResult.OK Or DialogResult = Windows.Forms.DialogResult.Yes Then
            strImagePath = OFD.FileName
            txtLogoURL.Text = strImagePath
            picAMT.ImageLocation = strImagePath
        End If

        Exit Sub
L0:
        Call subGlobalErrorHandler(Err, Erl, "Settings.cmdPickLogo_Click", "")
    End Sub

    ''' <summary>
    ''' Previews whatever path is typed into txtLogoURL without saving it. An empty box keeps the
    ''' current image.
    ''' </summary>
    Private Sub cmdApply_Click(sender As Object, e As EventArgs) Handles cmdApply.Click
        On Error GoTo L0
        If txtLogoURL.Text <> "" Then
            picAMT.ImageLocation = txtLogoURL.Text
        End If
        Exit Sub
L0:
        Call subGlobalErrorHandler(Err, Erl, "Settings.cmdApply_Click", "")
    End Sub


    Private Sub chkAllowPreFillOnTicketFromMail_CheckedChanged(sender As Object, e As EventArgs) Handles chkAllowPreFillOnTicketFromMail.CheckedChanged
        cmbMultipleTicketsPreFilling.Enabled = chkAllowPreFillOnTicketFromMail.Checked
    End Sub

    Private Sub chkAddIdInSubject_CheckedChanged(sender As Object, e As EventArgs) Handles chkAddIdInSubject.CheckedChanged
        ' The placement options can only be changed while the ID is being added to the subject.
        optPlacementOfIDBeginning.Enabled = chkAddIdInSubject.Checked
        optPlacementOfIDEnd.Enabled = chkAddIdInSubject.Checked
    End Sub

    Private Sub cboProblemCategoryNewCase_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboProblemCategoryNewCase.SelectedIndexChanged
        On Error GoTo L0
        ' The list is cleared first so types from the previous category never remain. An unknown
        ' category leaves the list empty.
        Call cboProblemTypeNewCase.Items.Clear()
        If objTeamSettings.dicProblemCategories.dicList.ContainsKey(cboProblemCategoryNewCase.Text) Then
            ' If the category has no entry in problemCategoryTypes, the lookup error is
            ' suppressed. objsinglelist then stays Nothing, and the check below skips filling.
            On Error Resume Next
            Dim objsinglelist As cSingleList = objTeamSettings.problemCategoryTypes.Item(cboProblemCategoryNewCase.Text)
            Err.Clear()
            If objsinglelist IsNot Nothing Then
                Call subAddToComboOrList(Me.cboProblemTypeNewCase, objsinglelist.dicList, True)
            End If
        End If

        Exit Sub
L0:
        Call subGlobalErrorHandler(Err, Erl, "NewIssueForm.cboProblemCategory_Click", "")
    End Sub

End Class
