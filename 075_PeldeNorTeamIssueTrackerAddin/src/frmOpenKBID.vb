' A dialog that takes a knowledge-base entry number and hands it to a separate client program for
' editing. The open handler reads the number, checks the team settings connection and that a
' knowledge-base list site is configured, then builds the command string and runs the client.
' After that it hides the form with an OK result. Cancel hides it with no result, and typing in
' the text box goes through a numeric-key filter.
Imports PeldeNor.TeamIssueTrackerHelper

Public Class frmOpenKBID

    ''' <summary>
    ''' An ID of 0 ends the handler silently; ID 42 yields "EditKB|name|email|42|" with every space
    ''' then turned into "*".
    ''' </summary>
    Private Sub cmdCreate_Click(sender As System.Object, e As System.EventArgs) Handles cmdCreate.Click
10:     On Error GoTo ErrorHandler

20:     Dim issueid As Integer = 0

30:     issueid = mCommonCodes.fncNZ(tbID.Text, VariantType.Integer)

40:     If issueid = 0 Then
            Exit Sub
        End If

50:     If CheckIfConnectedToExistingSettings() = False Then
            Exit Sub
        End If

60:     If mVariables.objTeamSettings.KBListSiteURL = "" Then
70:         If Not AdminMode() Then
80:             PopupMessage(LANG_NO_KB_SHAREPOINT_LIST_CONFIGURED_YET, "Issue Tracker Addin")
90:         Else
100:            PopupMessage(LANG_NO_KB_SHAREPOINT_LIST_CONFIGURED_YET_FOR_ADMIN, "Issue Tracker Addin")
110:        End If
120:        Exit Sub
130:    End If


140:    On Error GoTo ErrorHandler


150:    Dim strArguments As String

160:    strArguments = "EditKB|" & _
                       EncodeValue(mRedemption.OutlookCurrentUserName) & "|" & _
                       EncodeValue(mRedemption.OutlookCurrentUserEmail) & "|" & _
                       issueid & "|"

170:    mFileHandling.subExecute("PeldeNor.TeamIssueTrackerClient", Replace(strArguments, " ", "*"))


180:    Me.DialogResult = System.Windows.Forms.DialogResult.OK
190:    Me.Hide()
200:    Exit Sub
' Erl reports the last numbered label reached before the failure.
ErrorHandler:
210:    subGlobalErrorHandler(Err, Erl, "Client.Main.cmdCreate_Click", "")
    End Sub

    Private Sub cmdCancel_Click(sender As System.Object, e As System.EventArgs) Handles cmdCancel.Click
        ' Cancel returns None, not OK, so the two outcomes stay distinct; both buttons hide rather
        ' than close.
        Me.DialogResult = System.Windows.Forms.DialogResult.None
        Me.Hide()
    End Sub

    Private Sub tbID_KeyPress(sender As Object, e As System.Windows.Forms.KeyPressEventArgs) Handles tbID.KeyPress
        mCommonCodes.AllowOnlyNumericInTextBox(e.KeyChar)
    End Sub

    Private Sub frmOpenKBID_Load(sender As Object, e As System.EventArgs) Handles MyBase.Load
        ' The label and the window title share one localized prompt.
        lblOpenKB.Text = LANG_ENTER_KB_NUMBER_TO_EDIT
        Me.Text = LANG_ENTER_KB_NUMBER_TO_EDIT
        cmdCreate.Text = LANG_OPEN
        cmdCancel.Text = LANG_CANCEL
    End Sub
End Class
