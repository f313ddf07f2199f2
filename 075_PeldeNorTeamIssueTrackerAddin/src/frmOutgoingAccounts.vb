' Lets the user choose how outgoing emails are sent: with no particular account, through one
' common account, or through the account that originally received the message. On load, captions
' come from mLanguages, and the stored mode in mVariables.objTeamSettings selects a radio button,
' whose CheckedChanged handler then sets the common-account controls. OK writes the mode and
' account text back to that settings object, saves them to the registry and reloads the admin
' section.
Imports PeldeNor.TeamIssueTrackerHelper

Public Class frmOutgoingAccounts

    Private Sub frmSettings_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.TopMost = False
        GetSettings()
    End Sub

    ''' <summary>
    ''' Maps the stored mode to a radio button: 0 for none, 1 for common, 2 for recipient. Because
    ''' of Math.Abs, a stored -1 selects common just as 1 does, and any other value leaves no option
    ''' checked. Checking an option here fires its CheckedChanged handler, so the account controls
    ''' start in the matching enabled state.
    ''' </summary>
    Private Sub GetSettings()
10:     On Error GoTo L0
20:     Me.Text = mLanguages.CONST_OUTGOING_ACCOUNTS
30:     lblOutgoingAccounts.Text = mLanguages.CONST_SPECIFY_ACCOUNT_TYPE_FOR_OUTGOING_EMAILS
40:     optPersonalAccount.Text = mLanguages.CONST_NONE
50:     lblNoneDesc.Text = mLanguages.CONST_OUTGOING_ACCOUNTS_NONE_DESC
60:     optCommon.Text = mLanguages.CONST_USE_THIS_PARTICULAR_ACCOUNT
70:     lblCommonSupportAccount.Text = mLanguages.CONST_SPECIFY_EXCHANGE_ACCOUNT_FOR_OUTGOING
80:     lblCommonSupportAccountDescription.Text = mLanguages.CONST_SEND_BEHALF_PERMISSION
90:     cmdChooseCommonAccount.Text = mLanguages.LANG_CHOOSE
100:    optRecipient.Text = mLanguages.CONST_ORIGINAL_RECIPIENT_ACCOUNT
110:    lblRecipientDesc.Text = mLanguages.CONST_ORIGINAL_RECIPIENT_ACCOUNT_INFO
120:    lblUseRecipientAccountForOutgoingEmails.Text = mLanguages.CONST_USE_RECIPIENT_ACCOUNT_FOR_OUTGOING_EMAILS_NOTE
130:    lblMapToFieldNote.Text = mLanguages.LANG_MAP_TO_OUTLOOK_FIELD_TO_SHAREPOINT_FIELD
        cmdChooseCommonAccount.Text = mLanguages.LANG_CHOOSE

140:    Dim intTmp As Integer = 0
150:    With mVariables.objTeamSettings
160:        intTmp = Math.Abs(.intAccountOutgoingMails)
170:        If intTmp = 0 Then
180:            optPersonalAccount.Checked = True
190:        ElseIf intTmp = 1 Then
200:            optCommon.Checked = True
210:        ElseIf intTmp = 2 Then
220:            optRecipient.Checked = True
230:        End If
240:        txtCommonAccount.Text = .strCommonAccount
250:    End With


260:    Exit Sub
L0:
270:    Call subGlobalErrorHandler(Err, Erl, "Settings.GetSettings", "")
    End Sub

    ''' <summary>
    ''' Writes mode 0, 1 or 2, using 0 when no option is checked, and saves the account text even
    ''' when common is not selected. On error the handler runs and the function returns the Boolean
    ''' default False.
    ''' </summary>
    Private Function SaveSettings() As Boolean

10:     On Error GoTo L0
20:     Dim intTmp As Integer = 0

30:     With mVariables.objTeamSettings
40:         If optPersonalAccount.Checked Then
50:             intTmp = 0
60:         ElseIf optCommon.Checked Then
70:             intTmp = 1
80:         ElseIf optRecipient.Checked Then
90:             intTmp = 2
100:        End If
110:        .intAccountOutgoingMails = intTmp
120:        .strCommonAccount = txtCommonAccount.Text
130:        .SaveTeamSettingsToRegistry()
140:        Call Me.Hide()
150:    End With


160:    Return True

L0:
180:    Call subGlobalErrorHandler(Err, Erl, "Settings.SaveSettings", "")

    End Function

    ''' <summary>
    ''' Only the common option uses an account, so this handler and the recipient handler disable
    ''' the account box and its buttons.
    ''' </summary>
    Private Sub optPersonalAccount_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optPersonalAccount.CheckedChanged
        If optPersonalAccount.Checked Then
            txtCommonAccount.Enabled = False
            cmdClearCommonMailbox.Enabled = False
            cmdChooseCommonAccount.Enabled = False
        End If
    End Sub

    Private Sub optCommon_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optCommon.CheckedChanged
        If optCommon.Checked Then
            txtCommonAccount.Enabled = True
            cmdClearCommonMailbox.Enabled = True
            cmdChooseCommonAccount.Enabled = True
        End If
    End Sub

    Private Sub optRecipient_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optRecipient.CheckedChanged
        If optRecipient.Checked Then
            txtCommonAccount.Enabled = False
            cmdClearCommonMailbox.Enabled = False
            cmdChooseCommonAccount.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Only the text box is saved; the caption label is cleared just for display.
    ''' </summary>
    Private Sub cmdClearCommonMailbox_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdClearCommonMailbox.Click
        Me.txtCommonAccount.Text = ""
        Me.lblMailboxCaption.Text = ""
    End Sub

    ''' <summary>
    ''' Opens the address-list picker. If it returns Nothing, the current text is kept; otherwise
    ''' the contact's FullName replaces it.
    ''' </summary>
    Private Sub cmdChooseCommonAccount_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdChooseCommonAccount.Click
10:     On Error GoTo L0

20:     Dim objContact As cContact
30:     objContact = mPickContactsFromGAL.GetUsersFromGAL_RDO(True)

40:     If Not objContact Is Nothing Then
50:         With objContact
60:             txtCommonAccount.Text = .FullName
70:         End With
        End If
80:     objContact = Nothing

90:     Exit Sub
L0:
100:    Call subGlobalErrorHandler(Err, Erl, "NewIssueForm.cmdChooseCaller_Click", "")

    End Sub

    ''' <summary>
    ''' The section reload and close happen only when SaveSettings returns True, so after a failed
    ''' save the form stays open.
    ''' </summary>
    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
10:     On Error GoTo L0

20:     If SaveSettings() Then
30:         Call subLoadSection(eAdminSections.OutgoingAccount)
40:         Me.Close()
50:     End If

60:     Exit Sub
L0:
70:     Call subGlobalErrorHandler(Err, Erl, "NewIssueForm.cmdOK_Click", "")

    End Sub

    ''' <summary>
    ''' Closes without calling SaveSettings, so changes made on the form are discarded.
    ''' </summary>
    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        Me.Close()
    End Sub

End Class
