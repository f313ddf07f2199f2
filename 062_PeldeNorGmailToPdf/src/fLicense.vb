''' <summary>
''' Registration dialog: shows the trial state, takes the registered e-mail and licence key and asks
''' the vendor's registration service to activate them. That service cannot be had here; its
''' stand-in (fncActivateLicense) refuses every key, so the program stays in trial.
''' </summary>
Public Class fLicense
    Public blnStartupMode As Boolean = False

    Private Sub fLicense_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
10:     On Error GoTo Err_Handler
20:     Me.Text = "License Information - " & TOOLBARNAME
30:     If blnRegistered Then
40:         lblInfo.Text = "REGISTERED EDITION" & vbNewLine & strRegisteredEmail
50:     ElseIf intRemainingdays > 0 Then
60:         lblInfo.Text = "TRIAL EDITION" & vbNewLine & "You have " & intRemainingdays & " days left to evaluate the product."
70:     Else
80:         lblInfo.Text = "The trial period is over! You need to register to use this application further!"
90:     End If
100:    cmdContinue.Enabled = blnEval Or blnRegistered
110:    Exit Sub
Err_Handler:
120:    subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "fLicense.fLicense_Load")
    End Sub

    ''' <summary>
    ''' Both fields are required. Only a key the registration service accepts is stored; a refused
    ''' key leaves the licence state as it is.
    ''' </summary>
    Private Sub cmdActivate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdActivate.Click
10:     On Error GoTo Err_Handler
20:     If Trim(tbEmail.Text) = "" Or Trim(tbKey.Text) = "" Then
30:         lblWarning.Text = "Registered Email and license key are required fields!"
40:         Exit Sub
50:     End If
60:     If fncActivateLicense(Trim(tbEmail.Text), Trim(tbKey.Text)) = "OK" Then
70:         strRegisteredEmail = Trim(tbEmail.Text)
80:         strLicensedKey = Trim(tbKey.Text)
90:         SaveLicenseToSettingsFile()
100:        subGetLicense()
110:        Me.Close()
120:    Else
130:        lblWarning.Text = "Invalid License Information!"
140:    End If
150:    Exit Sub
Err_Handler:
160:    subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "fLicense.cmdActivate_Click")
    End Sub

    ''' <summary>
    ''' Stand-in for the vendor's registration service, which cannot be reached from here: it
    ''' refuses every e-mail and key.
    ''' </summary>
    Public Function fncActivateLicense(ByVal strEmail As String, ByVal strKey As String) As String
        Return "INVALID"
    End Function

    Private Sub cmdBuyNow_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdBuyNow.Click
        PurchaseUrl()
    End Sub

    Private Sub cmdContinue_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdContinue.Click
        Me.Close()
    End Sub
End Class
