' Reads a numeric knowledge-base ID and checks that team settings are connected and a KB list URL
' is configured. It then builds a pipe-delimited command and passes it to the client executable,
' returning OK to the caller only when it was sent.
Imports PeldeNor.IssueTrackerHelper

Public Class frmOpenKBID

  Private Sub cmdCreate_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdCreate.Click

10: On Error GoTo ErrorHandler

' The command is 22, the encoded user name, the encoded email and the ID, each followed by a pipe.
' Every space is then replaced with an asterisk.
Dim strSendString As String

20: Dim lngID As Integer

30: lngID = fncNZ(tbID.Text, vbInteger)

40: If lngID = 0 Then Exit Sub

'check setup values
50: If CheckIfConnectedToExistingSettings() = False Then Exit Sub

60: If objTeamSettings.KBListSiteURL = "" Then
70:     If AdminMode() = False Then
80:         PopupMessage(LANG_NO_KB_SHAREPOINT_LIST_CONFIGURED_YET, "PeldeNor Issue Tracker")
90:     Else
100:        PopupMessage(LANG_NO_KB_SHAREPOINT_LIST_CONFIGURED_YET_FOR_ADMIN, "PeldeNor Issue Tracker")
110:    End If
120:    Exit Sub
130: End If

140: On Error GoTo ErrorHandler
150:
160: strSendString = 22 & "|" & EncodeValue(OutlookCurrentUserName) & "|" & EncodeValue(OutlookCurrentUserEmail) & "|" & lngID & "|"

170: subExecute("PeldeNor.IssueTrackerClient", Replace(strSendString, Chr(32), Chr(42)))

180: Me.DialogResult = Windows.Forms.DialogResult.OK
190: Me.Hide()

200: Exit Sub


' Erl reports the numeric line label where the failure happened.
ErrorHandler:
210: Call subGlobalErrorHandler(Err, Erl, "Client.Main.cmdCreate_Click", "")
End Sub

  Private Sub cmdCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
    ' Only OK tells the caller a request was sent.
    Me.DialogResult = Windows.Forms.DialogResult.None
    Me.Hide()
  End Sub

  Private Sub tbID_KeyPress(sender As Object, e As KeyPressEventArgs) Handles tbID.KeyPress
    AllowOnlyNumericInTextBox(e.KeyChar)
  End Sub

  Private Sub frmOpenKBID_Load(sender As Object, e As EventArgs) Handles MyBase.Load
    lblOpenKB.Text = LANG_ENTER_KB_NUMBER_TO_EDIT
    Me.Text = LANG_ENTER_KB_NUMBER_TO_EDIT
    cmdCreate.Text = LANG_OPEN
    cmdCancel.Text = LANG_CANCEL
  End Sub
End Class
