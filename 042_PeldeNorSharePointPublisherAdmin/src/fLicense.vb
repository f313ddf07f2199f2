''' <summary>
''' The licence dialog: shows the trial or registration state and takes a licence key, which
''' counts only when the licence server confirms it.
''' </summary>
Public Class fLicense
    Inherits System.Windows.Forms.Form

    Friend lblStatus As New Label
    Friend txtKey As New TextBox
    Friend txtEmail As New TextBox
    Friend WithEvents cmdActivate As New Button
    Friend WithEvents cmdClose As New Button

    Public Sub New()
        Me.Text = PRODUCTNAME & " - " & LANG_LICENSE
        Me.ClientSize = New Size(440, 170)
        Me.StartPosition = FormStartPosition.CenterScreen
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        lblStatus.SetBounds(10, 10, 420, 40)
        Dim lblKey As New Label With {.Text = LANG_LICENSE_KEY}
        lblKey.SetBounds(10, 60, 100, 20)
        txtKey.SetBounds(110, 58, 320, 22)
        Dim lblEmail As New Label With {.Text = LANG_EMAIL}
        lblEmail.SetBounds(10, 90, 100, 20)
        txtEmail.SetBounds(110, 88, 320, 22)
        cmdActivate.SetBounds(250, 135, 85, 25) : cmdActivate.Text = LANG_ACTIVATE
        cmdClose.SetBounds(345, 135, 85, 25) : cmdClose.Text = LANG_EXIT
        Me.Controls.AddRange(New Control() {lblStatus, lblKey, txtKey, lblEmail, txtEmail, cmdActivate, cmdClose})
        Me.CancelButton = cmdClose
    End Sub

    Public Sub ShowStatus()
10:     On Error GoTo L0
20:     subGetLicense(True)
30:     If blnRegistered Then
40:         lblStatus.Text = Replace(LANG_LICENSE_REGISTERED, "[X]", strRegisteredEmail)
50:     ElseIf intRemainingdays > 0 Then
60:         lblStatus.Text = Replace(LANG_LICENSE_TRIAL_DAYS, "[X]", intRemainingdays)
70:     Else
80:         lblStatus.Text = LANG_LICENSE_TRIAL_OVER
90:     End If
        Exit Sub
L0:
100:    Call subGlobalErrorHandler(Err, Erl(), "License.ShowStatus")
    End Sub

    Private Sub fLicense_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ShowStatus()
    End Sub

    ''' <summary>
    ''' Keeps the key only when the licence server confirms it for the e-mail address.
    ''' </summary>
    Public Function ActivateKey(ByVal strKey As String, ByVal strEmail As String) As Boolean
10:     On Error GoTo L0
20:     If Not fncVerifyLicenseKeyWithServer(Trim(strKey), Trim(strEmail)) Then
30:         lblStatus.Text = LANG_LICENSE_NOT_CONFIRMED
40:         Return False
50:     End If
60:     strLicensedKey = Trim(strKey)
70:     strRegisteredEmail = Trim(strEmail)
80:     ShowStatus()
90:     Return True
L0:
100:    Call subGlobalErrorHandler(Err, Erl(), "License.ActivateKey")
        Return False
    End Function

    Private Sub cmdActivate_Click(sender As Object, e As EventArgs) Handles cmdActivate.Click
        ActivateKey(txtKey.Text, txtEmail.Text)
    End Sub

    Private Sub cmdClose_Click(sender As Object, e As EventArgs) Handles cmdClose.Click
        Me.Close()
    End Sub
End Class
