' Edits the shared team settings object mVariables.objTeamSettings. On load, GetSettings sets
' every caption from mLanguages, copies the stored values into the check boxes and radio buttons,
' then sets which dependent controls are enabled. OK calls SaveSettings, which writes the controls
' back into the same object and, if the network folder path is valid, persists it through
' SaveOtherSettingsToSharePointItem; the form closes only when that returns True. Cancel closes
' without writing anything back. The upgrade mode is stored as 0, 1 or 2 for optNone, optAMTSite
' and optNetworkShare, and only mode 2 enables the path, browse and message controls.
Imports PeldeNor.SharePointPublisherHelper

Public Class frmSettings

    ''' <summary>
    ''' Captions are set before values. Setting a radio button's Checked raises its CheckedChanged
    ''' handler, which also calls EnableAllUpgrade. The two _Action calls at the end are needed
    ''' because CheckedChanged does not fire when a stored value already equals the designer's
    ''' state, so the dependent Enabled flags would otherwise stay stale.
    ''' </summary>
    Private Sub GetSettings()
        '10
        On Error GoTo L0

        '20
        lblAutomations.Text = mLanguages.LANG_AUTOMATIONS
        '30
        lblAttachments.Text = mLanguages.LANG_ATTACHMENTS

        '40
        tpGeneral.Text = mLanguages.LANG_GENERAL
        '50
        tpUpgrade.Text = mLanguages.LANG_AUTO_UPGRADE

        '60
        cmdOK.Text = mLanguages.LANG_SAVE
        '70
        cmdCancel.Text = mLanguages.LANG_CANCEL
        '80
        optNone.Text = mLanguages.LANG_NONE

        '90
        Me.Text = String.Concat(mLanguages.LANG_ADMINISTRATIVE_PANEL, " : ", mLanguages.LANG_TEAM_SETTINGS)
        '100
        chkUpdateExistingSharePointItem.Text = mLanguages.LANG_chkUpdateExistingSharePointItem
        '110
        chkEmbedCaseURL.Text = mLanguages.LANG_chkEmbedCaseURL

        '120
        chkEmbedPublishedIDToOutlookItemSubject.Text = mLanguages.LANG_chkEmbedPublishedIDToOutlookItemSubject
        '130
        chkMarkCompleteToPublishedOutlookItem.Text = mLanguages.LANG_chkMarkCompleteToPublishedOutlookItem
        '140
        chkNotAllowRePublish.Text = mLanguages.LANG_chkNotAllowRePublish

        '150
        chkDeleteSharePointCase.Text = mLanguages.LANG_chkDeleteSharePointCase
        '160
        chkDeleteOutlookItem.Text = mLanguages.LANG_chkDeleteOutlookItem

        '170
        chkUploadAttachments.Text = mLanguages.LANG_chkUploadAttachments
        '180
        chkRemoveAttachmentsFromOutlookItem.Text = mLanguages.LANG_chkRemoveAttachmentsFromOutlookItem
        '190
        ckhUploadEmails.Text = mLanguages.LANG_ckhUploadEmails
        '200
        chkRetainEmbeddedImages.Text = mLanguages.LANG_chkRetainEmbeddedImages

        '210
        lblUpgradeOption.Text = mLanguages.LANG_lblUpgradeOption
        '220
        optAMTSite.Text = mLanguages.LANG_optAMTSite
        '230
        optNetworkShare.Text = mLanguages.LANG_optNetworkShare
        '240
        lblUNCPath.Text = mLanguages.LANG_lblUNCPath
        '250
        lblUNCPAthInfo.Text = mLanguages.LANG_lblUNCPAthInfo
        '260
        chkDisplayMessageToMemberOnNewVersionAvailiability.Text = mLanguages.LANG_chkDisplayMessageToMemberOnNewVersionAvailiability


        '270
        With mVariables.objTeamSettings
            '280
            chkUploadAttachments.Checked = (.intRetainAttachmentsInSharePoint)
            '290
            chkUpdateExistingSharePointItem.Checked = .intAllowUpdateToExistingSharePointItem
            '300
            chkRemoveAttachmentsFromOutlookItem.Checked = (.intRemoveAttachmentsFromOutlook)
            '310
            ckhUploadEmails.Checked = (.intUploadOutlookItemAsMSG)
            '320
            chkRetainEmbeddedImages.Checked = (.intRetainImagesInSharePoint)
            '330
            chkEmbedCaseURL.Checked = (.intEmbedSharePointURLToOutlook)
            '340
            chkDeleteSharePointCase.Checked = (.intDeleteSharePointItemWhenOutlookItemIsDeleted)
            '350
            chkDeleteOutlookItem.Checked = (.intDeleteOutlookItem)

            '360
            chkMarkCompleteToPublishedOutlookItem.Checked = (.intMarkComplete)
            '370
            chkNotAllowRePublish.Checked = (.intDontAllowRepublish)
            '380
            chkEmbedPublishedIDToOutlookItemSubject.Checked = (.intEmbedIDToSubject)

            '390
            Dim lngUpgarde As Integer
            ' Integer flags are assigned straight to Checked, so any nonzero value shows as
            ' checked. An upgrade value outside 0 to 2 checks no radio button here and leaves the
            ' upgrade controls disabled.
            lngUpgarde = .intUpgradeChoice

            '400
            EnableAllUpgrade(False)

            '410
            If lngUpgarde = 0 Then
                '420
                optNone.Checked = True

                '430
            ElseIf lngUpgarde = 1 Then
                '440
                optAMTSite.Checked = True

                '450
            ElseIf lngUpgarde = 2 Then
                '460
                optNetworkShare.Checked = True

                '470
                EnableAllUpgrade(True)
                '480
            End If

            '490
            chkDisplayMessageToMemberOnNewVersionAvailiability.Checked = (.intUpgradeDisplayMessage)
            '500
            txtUNCPath.Text = .strUpgradeFoderPath

            '510
        End With
        '520
        chkUploadAttachments_Action()
        '530
        chkDeleteSharePointCase_Action()

        '540
        Exit Sub
' On any error the remaining steps of loading are skipped, and the error is reported under the tag
' "Settings.GetSettings".
L0:
        '550
        subGlobalErrorHandler(Err, Erl(), "Settings.GetSettings", "")
    End Sub

    ''' <summary>
    ''' Toggles the three controls that only apply to network share upgrades. Called from
    ''' GetSettings and from each upgrade radio handler.
    ''' </summary>
    Sub EnableAllUpgrade(ByVal blnEnable As Boolean)
        '10
        On Error GoTo L0

        '20
        txtUNCPath.Enabled = blnEnable
        '30
        cmdBrowseUNCPath.Enabled = blnEnable
        '40
        chkDisplayMessageToMemberOnNewVersionAvailiability.Enabled = blnEnable

        '50
        Exit Sub
L0:
        '60
        subGlobalErrorHandler(Err, Erl(), "Upgrade.EnableAllUpgrade", "")
    End Sub

    ''' <summary>
    ''' Returns False only when network share is selected and the path is blank or whitespace. On
    ''' that path the check box fields above are already written into objTeamSettings, but nothing
    ''' is persisted and the form stays open. A Checked value of True converts to -1 when stored in
    ''' an integer field, as CInt does explicitly for intUpgradeDisplayMessage.
    ''' </summary>
    Private Function SaveSettings() As Boolean

        '10
        On Error GoTo L0

        '20
        Dim Ans As Boolean = True
        ' Stays 0, the same as "none", if somehow no upgrade radio button is checked.
        Dim lngUpgrade As Integer

        '30
        With mVariables.objTeamSettings
            '40
            .intRetainAttachmentsInSharePoint = chkUploadAttachments.Checked
            '50
            .intAllowUpdateToExistingSharePointItem = chkUpdateExistingSharePointItem.Checked
            '60
            .intRemoveAttachmentsFromOutlook = chkRemoveAttachmentsFromOutlookItem.Checked
            '70
            .intUploadOutlookItemAsMSG = ckhUploadEmails.Checked
            '80
            .intRetainImagesInSharePoint = chkRetainEmbeddedImages.Checked
            '90
            .intEmbedSharePointURLToOutlook = chkEmbedCaseURL.Checked
            '100
            .intDeleteSharePointItemWhenOutlookItemIsDeleted = chkDeleteSharePointCase.Checked
            '110
            .intDeleteOutlookItem = chkDeleteOutlookItem.Checked

            '130
            '140
            If optNone.Checked Then
                '150
                lngUpgrade = 0
                '160
            ElseIf optAMTSite.Checked Then
                '170
                lngUpgrade = 1
                '180
            ElseIf optNetworkShare.Checked Then
                '190
                lngUpgrade = 2

                '200
            End If

            '210
            If lngUpgrade = 2 Then
                '220
                If Trim(txtUNCPath.Text) = "" Then
                    '230
                    subSendMessage("Please specify a network folder path where the SharePoint Publisher addin setup is located")
                    '240
                    Ans = False
                    '250
                    Return Ans
                Else
                    '270
                End If
            End If
            '280
            .intUpgradeChoice = lngUpgrade
            '290
            .intUpgradeDisplayMessage = CInt(chkDisplayMessageToMemberOnNewVersionAvailiability.Checked)
            '300
            .strUpgradeFoderPath = txtUNCPath.Text

            '310
            .intMarkComplete = chkMarkCompleteToPublishedOutlookItem.Checked
            '320
            .intDontAllowRepublish = chkNotAllowRePublish.Checked
            '330
            .intEmbedIDToSubject = chkEmbedPublishedIDToOutlookItemSubject.Checked

            '340
            .SaveOtherSettingsToSharePointItem()

            '350
            Me.Hide()
            '360
        End With
        '370
        Return Ans
L0:
        '380
        subGlobalErrorHandler(Err, Erl(), "Settings.SaveSettings", "")
        ' Ans is still True when an error lands here, so cmdOK_Click closes the form just as after
        ' a successful save.
        Return Ans
    End Function

    ''' <summary>
    ''' The form is refilled from objTeamSettings each time it loads, so edits abandoned with Cancel
    ''' do not carry over.
    ''' </summary>
    Private Sub frmSettings_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        GetSettings()
    End Sub
    ''' <summary>
    ''' SaveSettings has already hidden the form on success. When it returns False, the form stays
    ''' visible so the user can enter a folder path.
    ''' </summary>
    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        If SaveSettings() Then
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' Closes without reading any control, so objTeamSettings keeps its prior values.
    ''' </summary>
    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        Me.Close()
    End Sub

    Private Sub chkUploadAttachments_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkUploadAttachments.CheckedChanged
        chkUploadAttachments_Action()
    End Sub

    ''' <summary>
    ''' Removing attachments from Outlook only applies when attachments are uploaded. Disabling the
    ''' box does not clear its Checked value, and SaveSettings still stores it.
    ''' </summary>
    Private Sub chkUploadAttachments_Action()

        If chkUploadAttachments.Checked Then
            chkRemoveAttachmentsFromOutlookItem.Enabled = True
        Else
            chkRemoveAttachmentsFromOutlookItem.Enabled = False
        End If
    End Sub

    Private Sub chkDeleteSharePointCase_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkDeleteSharePointCase.CheckedChanged
        chkDeleteSharePointCase_Action()
    End Sub

    ''' <summary>
    ''' Deleting the Outlook item is offered only alongside deleting the SharePoint case. As with
    ''' attachments, the disabled box's value is still saved.
    ''' </summary>
    Private Sub chkDeleteSharePointCase_Action()

        If chkDeleteSharePointCase.Checked Then
            chkDeleteOutlookItem.Enabled = True
        Else
            chkDeleteOutlookItem.Enabled = False
        End If
    End Sub
    ''' <summary>
    ''' CheckedChanged also fires when this button is being unchecked, so the guard acts only when
    ''' it becomes selected.
    ''' </summary>
    Private Sub optNone_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optNone.CheckedChanged

        If optNone.Checked Then
            EnableAllUpgrade(False)
        End If
    End Sub
    Private Sub optAMTSite_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optAMTSite.CheckedChanged
        If optAMTSite.Checked Then
            EnableAllUpgrade(False)
        End If
    End Sub

    ''' <summary>
    ''' Unlike its siblings this handler has no Checked guard, so it enables the controls whether
    ''' the button is being checked or unchecked.
    ''' </summary>
    Private Sub optNetworkShare_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optNetworkShare.CheckedChanged

        EnableAllUpgrade(True)
    End Sub
    Private Sub cmdBrowseUNCPath_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdBrowseUNCPath.Click

10:
        ' The numeric labels here are real line labels, so Erl reports them to the error handler.
        Dim strNewPath As String
        '20
        On Error GoTo L0

30:
        strNewPath = BrowseForFolderPath()

40:
        ' BrowseForFolderPath returns an empty string on cancel, which leaves the existing path
        ' untouched.
        If strNewPath <> "" Then
            '50
            txtUNCPath.Text = strNewPath

60:
        End If

70:
        Exit Sub
L0:
80:
        subGlobalErrorHandler(Err, Erl(), "AutomaticUpgrade.cmdBrowseUNCPath.Click", "")

    End Sub

    ''' <summary>
    ''' Shows the form's folder dialog and returns the chosen path, or an empty string when the
    ''' dialog is dismissed with any other result.
    ''' </summary>
    Function BrowseForFolderPath() As String
        Dim strFolderPath As String = ""
        Dim Result As DialogResult

        With BrowseFolderDialog
            .ShowNewFolderButton = True
            Result = .ShowDialog()

            ' Yes is accepted alongside OK as a confirming result.
            If Result = Windows.Forms.DialogResult.OK Or _
                Result = Windows.Forms.DialogResult.Yes Then
                strFolderPath = .SelectedPath
            End If

            BrowseForFolderPath = strFolderPath

        End With
    End Function

End Class
