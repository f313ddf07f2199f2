Imports System.Net

''' <summary>
''' Licence information and activation of PST to PDF Converter: shows the trial days left, takes
''' the registered email and key and asks the licence server to activate them. The server address
''' is the setting HKCU\Software\PeldeNor\PTPDFC\Settings\LicenseServer (default 127.0.0.1).
''' </summary>
Public Class fLicense
    Public blnStartupMode As Boolean = False

    Private Sub fLicense_Load(sender As Object, e As EventArgs) Handles MyBase.Load
10:     On Error GoTo L0
20:     Me.Text = LANG_LICENSE_INFORMATION
30:     lblDescription.Text = Replace(LANG_LICENSE_DESC, "[X]", CStr(intTotalTrialDays))
40:     If blnRegistered Then
50:         lblStatus.Text = "Registered to " & strRegisteredEmail
60:     ElseIf blnEval Then
70:         lblStatus.Text = Replace(LANG_DAYS_LEFT, "[X]", CStr(intRemainingdays))
80:     Else
90:         lblStatus.Text = "The trial period is over! You need to register to use this application further!"
100:    End If
110:    txtEmail.Text = strRegisteredEmail
120:    Exit Sub
L0:
130:    Call subGlobalErrorHandler(Err.Description, Err.Number, Erl, "fLicense.Load")
    End Sub

    ''' <summary>The server's answer for the email and key: "OK" activates, anything else refuses.</summary>
    Public Function fncActivateLicense(ByVal strEmail As String, ByVal strKey As String) As String
10:     On Error GoTo L0
20:     Dim strServer As String = ReadSettingFromRegistry("Settings", "LicenseServer", "http://127.0.0.1:9")
30:     Dim strURL As String = strServer & "/dbscripts/RegisterProduct.php?App=" & APP_CODE & "&Email=" & Uri.EscapeDataString(strEmail) & "&Key=" & Uri.EscapeDataString(strKey)
40:     Using wc As New WebClient()
50:         fncActivateLicense = Trim(wc.DownloadString(strURL))
60:     End Using
70:     Exit Function
L0:
80:     fncActivateLicense = ""
90:     Err.Clear()
    End Function

    Private Sub cmdActivate_Click(sender As Object, e As EventArgs) Handles cmdActivate.Click
10:     On Error GoTo L0
20:     If Trim(txtEmail.Text) = "" Or Trim(txtKey.Text) = "" Then
30:         MsgBox(LANG_LICENSE_ENTER_AGAIN, vbExclamation, LANG_LICENSE_INFORMATION)
40:         Exit Sub
50:     End If
60:     If fncActivateLicense(Trim(txtEmail.Text), Trim(txtKey.Text)) = "OK" Then
70:         strRegisteredEmail = Trim(txtEmail.Text)
80:         strLicensedKey = Trim(txtKey.Text)
90:         SaveLicenseToSettingsFile()
100:        subGetLicense()
110:        Me.Close()
120:    Else
130:        MsgBox(LANG_LICENSE_INVALID & vbNewLine & LANG_LICENSE_FAILED_POSSIBLE_REASON, vbCritical, LANG_LICENSE_INFORMATION)
140:    End If
150:    Exit Sub
L0:
160:    Call subGlobalErrorHandler(Err.Description, Err.Number, Erl, "fLicense.cmdActivate_Click")
    End Sub

    Private Sub cmdBuyNow_Click(sender As Object, e As EventArgs) Handles cmdBuyNow.Click
        Call PurchaseUrl()
    End Sub

    Private Sub cmdExit_Click(sender As Object, e As EventArgs) Handles cmdExit.Click
        Me.Close()
    End Sub
End Class
