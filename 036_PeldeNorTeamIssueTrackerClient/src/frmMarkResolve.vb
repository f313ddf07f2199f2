''' <summary>
''' Shows a confirm dialog for resolving or rejecting a ticket. Setup derives the ticket code and
''' list path and fills in the captions for the chosen mode. It also presets whether the caller gets
''' notified, based on team settings. Confirm and Cancel set DialogResult and hide the form. The
''' customize-alert option follows the send-alert box both in Setup and on every toggle.
''' </summary>
Public Class frmMarkResolve
    Public Sub Setup(ByVal TicketID As Integer, ByVal objConfiguredList As cConfiguredList, ByVal blnRejectMode As Boolean)
10:
        ' The numbered labels let Erl() tell the global handler which step failed, for example 30
        ' if building the list path throws.
        On Error GoTo L0
20:
        ' The ticket code is PrefixCode, a hyphen, then the ID. "HD" and 42 become "HD-42".
        Dim strTicketCode As String = objConfiguredList.PrefixCode & "-" & TicketID
30:
        Me.lblSite.Text = mCommonCodes.fncClearEndSlash(objConfiguredList.ListSiteURL) & "/Lists/" & objConfiguredList.ListName
40:
        If blnRejectMode = False Then
50:
            Me.Text = mLanguages.LANG_MARK_RESOLVED & " #" & TicketID
60:
            Me.lbl1.Text = mLanguages.LANG_MARK_RESOLVED & " - " & mLanguages.LANG_TICKET & " " & strTicketCode
70:
            ' "[X]" in the localized text becomes "#" plus the ticket code, for example "#HD-42".
            Me.lbl2.Text = Replace(mLanguages.LANG_CONFIRM_TICKET_MARK_COMPLETE, "[X]", "#" & strTicketCode)
80:
            Me.chkSendAlert.Text = mLanguages.LANG_chkNotifyCallerWhenTicketIsResolved
90:
            ' This default comes from team settings, and the rejection branch uses its own
            ' setting.
            Me.chkSendAlert.Checked = mVariables.objTeamSettings.intNotifyCallerWhenTicketIsResolved
100:
        Else
110:
            Me.Text = mLanguages.LANG_REJECT & " #" & TicketID
120:
            Me.lbl1.Text = mLanguages.LANG_MARK_REJECTED & " - " & mLanguages.LANG_TICKET & " " & strTicketCode
130:
            Me.lbl2.Text = Replace(mLanguages.LANG_CONFIRM_TICK_REJECT, "[X]", "#" & strTicketCode)
140:
            Me.chkSendAlert.Text = mLanguages.LANG_chkNotifyCallerOnTicketRejection
150:
            Me.chkSendAlert.Checked = mVariables.objTeamSettings.intNotifyCallerWhenTicketIsRejected
160:
        End If
170:
        ' This is set explicitly because assigning Checked raises CheckedChanged only when the
        ' value differs from what the box already held.
        Me.chkCustomizeAlert.Enabled = Me.chkSendAlert.Checked
180:
        Exit Sub
L0:
190:
        Call modErrorHandling.subGlobalErrorHandler(Err, Erl(), "frmMarkResolve.Setup", "")
    End Sub

    Private Sub cmdGenerateKB_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        ' Hiding instead of closing keeps the instance and its checkbox values readable once the
        ' dialog returns.
        Me.DialogResult = DialogResult.OK
        Me.Hide()
    End Sub

    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        Me.DialogResult = DialogResult.Cancel
        Me.Hide()
    End Sub

    Private Sub frmMarkResolve_Load(sender As Object, e As EventArgs) Handles Me.Load
        Me.cmdOK.Text = mLanguages.LANG_CONFIRM
        Me.cmdCancel.Text = mLanguages.LANG_CANCEL
        Me.chkCustomizeAlert.Text = mLanguages.LANG_LET_ME_MODIFY_ALERT
    End Sub

    Private Sub chkSendAlert_CheckedChanged(sender As Object, e As EventArgs) Handles chkSendAlert.CheckedChanged
        ' When sending is switched off, the user can no longer choose to modify the alert.
        Me.chkCustomizeAlert.Enabled = Me.chkSendAlert.Checked
    End Sub
End Class
