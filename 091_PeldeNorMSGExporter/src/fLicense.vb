''' <summary>
''' Licence information: the trial days left or the registration, and the registration of a
''' licence key, which the licence server must confirm (NOTE: Registration requires a live
''' connection to our server).
''' </summary>
Public Class fLicense
    Inherits System.Windows.Forms.Form
    ''' <summary>Shown at start-up because the trial is over: the add-in works only if registration succeeds.</summary>
    Public blnStartupMode As Boolean
    Public Const ACTIVATION_URL As String = "https://www.peldenor.example/activate.php"
    Friend WithEvents lblDesc As New Label
    Friend WithEvents lblStatus As New Label
    Friend WithEvents lblEmail As New Label
    Friend WithEvents txtEmail As New TextBox
    Friend WithEvents lblKey As New Label
    Friend WithEvents txtKey As New TextBox
    Friend WithEvents lblWarning As New Label
    Friend WithEvents cmdRegister As New Button
    Friend WithEvents cmdPurchase As New Button
    Friend WithEvents cmdClose As New Button

    Sub New()
        Me.Text = LANG_LICENSE_INFORMATION & " - " & APP_TITLE
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        Me.StartPosition = FormStartPosition.CenterScreen
        Me.ClientSize = New Size(460, 250)
        lblDesc.SetBounds(10, 8, 440, 34)
        lblDesc.Text = LANG_LICENSE_DESC
        lblStatus.SetBounds(10, 46, 440, 20)
        lblEmail.SetBounds(10, 74, 110, 20) : lblEmail.Text = "Registered Email:"
        txtEmail.SetBounds(125, 72, 325, 22)
        lblKey.SetBounds(10, 104, 110, 20) : lblKey.Text = "License Key:"
        txtKey.SetBounds(125, 102, 325, 22)
        lblWarning.SetBounds(10, 134, 440, 60)
        lblWarning.Text = LANG_LICENSE_NOTE
        cmdRegister.SetBounds(130, 210, 100, 28) : cmdRegister.Text = LANG_REGISTER
        cmdPurchase.SetBounds(240, 210, 100, 28) : cmdPurchase.Text = "Purchase Now"
        cmdClose.SetBounds(350, 210, 100, 28) : cmdClose.Text = LNGCLOSE
        cmdClose.DialogResult = DialogResult.Cancel
        Me.CancelButton = cmdClose
        Me.Controls.AddRange(New Control() {lblDesc, lblStatus, lblEmail, txtEmail, lblKey, txtKey, lblWarning, cmdRegister, cmdPurchase, cmdClose})
    End Sub

    Private Sub fLicense_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        If blnRegistered Then
            lblStatus.Text = "Registered to: " & strRegisteredEmail
            txtEmail.Text = strRegisteredEmail
        ElseIf blnEval Then
            lblStatus.Text = Replace(LANG_DAYS_LEFT, "[X]", intRemainingdays)
        Else
            lblStatus.Text = "The trial period has ended. You need to register to use this add-in further!"
        End If
    End Sub

    ''' <summary>
    ''' Sends e-mail and key to the licence server; only its confirmation "VALID" registers the key.
    ''' </summary>
    Private Sub cmdRegister_Click(sender As Object, e As EventArgs) Handles cmdRegister.Click
10:     On Error GoTo L0
20:     Dim strReply As String = ""
30:     If Trim(txtEmail.Text) = "" Or Trim(txtKey.Text) = "" Then
40:         lblWarning.Text = LANG_LICENSE_ENTER_AGAIN
50:         Exit Sub
60:     End If
70:     On Error Resume Next
80:     Using objClient As New System.Net.WebClient
90:         Dim colValues As New Specialized.NameValueCollection
100:        colValues.Add("app", APP_CODE)
110:        colValues.Add("email", Trim(txtEmail.Text))
120:        colValues.Add("key", Trim(txtKey.Text))
130:        strReply = System.Text.Encoding.UTF8.GetString(objClient.UploadValues(ACTIVATION_URL, colValues))
140:    End Using
150:    Err.Clear()
160:    On Error GoTo L0
170:    If Trim(strReply) <> "VALID" Then
180:        lblWarning.Text = LANG_LICENSE_INVALID & vbCrLf & LANG_LICENSE_FAILED_POSSIBLE_REASON
190:        Exit Sub
200:    End If
210:    strRegisteredEmail = Trim(txtEmail.Text)
220:    strLicensedKey = Trim(txtKey.Text)
230:    SaveLicenseToSettingsFile()
240:    subGetLicense()
250:    lblWarning.Text = LANG_LICENSE_APPLIED_SUCCESSFULLY
260:    Exit Sub
L0:
270:    subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "fLicense.cmdRegister_Click")
    End Sub

    Private Sub cmdPurchase_Click(sender As Object, e As EventArgs) Handles cmdPurchase.Click
        ShowPurchaseNow()
    End Sub
End Class
