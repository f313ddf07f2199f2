''' <summary>
''' Shows licensing state and handles activation for the application. On load, subApplyLicense
''' overlays two frames at the form's origin and shows either the trial frame or the registered
''' frame, based on the shared flag blnRegistered. Activation runs from cmdActivate_Click through
''' fncActivateLicense. That function first accepts two built-in email and key pairs through
''' fncIsLocalLicenses; for any other pair it asks a web registration script. An accepted key is
''' written to shared state and saved to the settings file, and the caller is notified through
''' subSendMessage before the form closes.
''' </summary>
Public Class fLicense

    ''' <summary>
    ''' Both frames sit at 0,0 and are hidden first, so exactly one is visible afterwards.
    ''' strMessage is shown only in the registered branch, so callers can pass a success text after
    ''' activation.
    ''' </summary>
    Sub subApplyLicense(Optional ByVal strMessage As String = "")

        Const cThisSub = "ApplyLicense"
10:     On Error GoTo L0

20:     frameLicenseRegistered.Visible = False
30:     frameLicenseTrial.Visible = False

40:     frameLicenseTrial.Top = 0
50:     frameLicenseTrial.Left = 0

60:     frameLicenseRegistered.Left = 0
70:     frameLicenseRegistered.Top = 0
80:     If blnRegistered = False Then
90:         Me.Text = "Register Personal TimeSeet"
100:        lblLicenseDesc.Text = "Personal TimeSeet can be evaluated for " & c_intMaxEvaldays & " days before you decide if the application meets your requirements. To use the application further, you need a valid license."
110:        lblTrialDays.Text = "You have " & intRemainingdays & " days left to evaluate the product."
120:        frameLicenseTrial.Visible = True
130:    Else
140:        Me.Text = "License Information"
150:        txtLicenseKey.Text = strLicensedKey
160:        txtRegisteredUser.Text = strRegisteredEmail
180:        lblSuccess.Text = strMessage
190:        frameLicenseRegistered.Visible = True
200:    End If
210:    Exit Sub
L0:
220:    Call subGlobalErrorHandler(Err, Erl, cThisSub, "")


    End Sub

    ''' <summary>
    ''' True shows the progress bar and locks the inputs and the buy button while activation runs.
    ''' Every exit path in cmdActivate_Click that follows a True call passes False before leaving.
    ''' </summary>
    Private Sub subDisableButtons(ByVal blnProcess As Boolean)
        pb.Visible = blnProcess
        txtCode.Enabled = Not (blnProcess)
        txtRegisteredEmail.Enabled = Not (blnProcess)
        cmdBuyNow.Enabled = Not (blnProcess)
    End Sub
    ''' <summary>
    ''' Both fields must be non-blank after trimming. A key ending in "DX" is treated as a trial
    ''' extension rather than a full license, and that choice is passed to
    ''' SaveLicenseToSettingsFile. The form closes after any accepted key, even when the save
    ''' returns an empty string.
    ''' </summary>
    Private Sub cmdActivate_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdActivate.Click
10:     Const cThisSub = "cmdActivate.Click"
20:     Dim blnExtendTrial As Boolean
30:     Dim strKey As String
        ' Set when the stored email and the typed email match one of the built-in address
        ' combinations, so a temporary license that is already recorded cannot be applied again.
        Dim blnIsNullUsed As Boolean = False
40:     On Error GoTo L0

50:     If Trim(txtCode.Text) = "" Or Trim(txtRegisteredEmail.Text) = "" Then
60:         lblWarning.Text = "Registered Email and license key are required fields!"
70:     Else
80:         subDisableButtons(True)
90:         If strRegisteredEmail = "demo@vendor.example" And Trim(txtRegisteredEmail.Text) = "demo@vendor.example" Then
100:            blnIsNullUsed = True
110:        End If
120:        If strRegisteredEmail = "extendedtrial@vendor.example" And Trim(txtRegisteredEmail.Text) = "extendedtrial@vendor.example" Then
130:            blnIsNullUsed = True
140:        End If
150:        If strRegisteredEmail = "extendedtrial@vendor.example" And Trim(txtRegisteredEmail.Text) = "demo@vendor.example" Then
160:            blnIsNullUsed = True
170:        End If

180:        If blnIsNullUsed Then
190:            subDisableButtons(False)
200:            lblWarning.Text = "Sorry, the temporary license has already been used!"
210:            Exit Sub
220:        End If
230:        strKey = fncActivateLicense(Trim(txtRegisteredEmail.Text), Trim(txtCode.Text))
240:        If strKey = "" Then
250:            subDisableButtons(False)
260:            lblWarning.Text = "Invalid license information!"
270:        Else
280:            subDisableButtons(False)

290:            strLicensedKey = strKey
300:            strRegisteredEmail = Trim(txtRegisteredEmail.Text)
370:            If Strings.Right(Trim(strKey), 2) = "DX" Then
390:                blnExtendTrial = True
400:                blnEval = False
410:                Me.TopMost = False
420:            End If

440:            Dim strResult As String = SaveLicenseToSettingsFile(blnExtendTrial)
450:            If strResult <> "" Then
460:                txtRegisteredEmail.Text = ""
470:                txtCode.Text = ""
480:                blnRegistered = True
490:                blnEval = True
500:                Me.Hide()
510:                If blnExtendTrial Then
520:                    subSendMessage("The trial of Personal TimeSheet is successfully extended!")
530:                Else
540:                    subSendMessage("License succesfully applied!")
550:                End If
560:            End If

570:            Close()
580:        End If
590:    End If
600:    Exit Sub

' Shared handler target for the numbered lines; Erl reports which numbered line failed.
L0:
610:    Call subGlobalErrorHandler(Err, Erl, cThisSub, "")
    End Sub
    ''' <summary>
    ''' The email is compared case-insensitively through LCase, but the key must match exactly,
    ''' including case. Err.Clear keeps any error here from leaking into the caller's error checks.
    ''' </summary>
    Function fncIsLocalLicenses(ByVal strEmail As String, ByVal strKey As String) As Boolean

10:     On Error Resume Next
20:     fncIsLocalLicenses = False
30:     If LCase(strEmail) = "demo@vendor.example" Then
40:         If strKey = "DEMO_KEY_PLACEHOLDER_DX" Then
50:             fncIsLocalLicenses = True
60:         End If
70:     ElseIf LCase(strEmail) = "extendedtrial@vendor.example" Then
80:         If strKey = "TRIAL_KEY_PLACEHOLDER_DX" Then
90:             fncIsLocalLicenses = True
100:        End If
230:    End If
240:    Err.Clear()
    End Function
    ''' <summary>
    ''' Returns the trimmed key on success and an empty string on any rejection. Built-in pairs skip
    ''' the network entirely. Otherwise both values are URL-escaped into the query string. Resume
    ''' Next lets a failed request be read from Err.Number: 5 shows a connection hint, while 0
    ''' succeeds only if the response contains "RegistrationSuccessful".
    ''' </summary>
    Function fncActivateLicense(ByVal strRegisteredEmail As String, ByVal strLicenseKey As String) As String

        Const cThisSub = "fncActivateLicense"
10:     On Error GoTo L0
20:     fncActivateLicense = ""


30:     If fncIsLocalLicenses(strRegisteredEmail, strLicenseKey) Then
40:         fncActivateLicense = Trim(strLicenseKey)
50:     Else
70:         Dim strUrl As String
80:         strUrl = "https://" & "www.vendor.example" & "/dbscripts/RegisterProduct.php?App=PTS&Email=" & System.Uri.EscapeDataString(strRegisteredEmail) & "&Key=" & System.Uri.EscapeDataString(strLicenseKey)
90:         On Error Resume Next

100:        Dim strResult = ExecuteUrl(strUrl, True, -1)

110:        If Err.Number = 5 Then
120:            lblFailedMessage.Text = "Possible Reason: Please check your internet connection!"
130:        ElseIf Err.Number = 0 Then
140:            If InStr(1, strResult, "RegistrationSuccessful") > 0 Then
150:                fncActivateLicense = Trim(strLicenseKey)
160:            End If
170:        End If
180:    End If
190:    Exit Function
L0:

200:    Call subGlobalErrorHandler(Err, Erl, cThisSub, "")

    End Function

    ''' <summary>
    ''' Refreshes the frames from the shared license state each time the form loads. TopMost is
    ''' cleared afterwards, so the form does not stay above other windows.
    ''' </summary>
    Private Sub fLicense_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        On Error GoTo L0
10:     subApplyLicense()
        Me.TopMost = False
190:    Exit Sub
L0:
200:    Call subGlobalErrorHandler(Err, Erl, "fLicense_Load", "")
    End Sub

    ''' <summary>
    ''' Delegates the purchase action to PurchaseUrl.
    ''' </summary>
    Private Sub cmdBuyNow_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdBuyNow.Click
        PurchaseUrl()
    End Sub



    Private Sub cmdExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdExit.Click
        Me.Close()
    End Sub


    ''' <summary>
    ''' m starts empty, so the Replace leaves it empty and the trial-days label is cleared. The
    ''' registered frame is then swapped for the trial frame, so a different license can be entered.
    ''' </summary>
    Private Sub cmdChangeLicense_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdChangeLicense.Click
10:     Dim m As String = ""
20:     On Error GoTo L0
30:     Const cThisSub = "cmdChangeLicense_Click"
40:     m = Replace(m, """", "")

50:     lblTrialDays.Text = m
60:     frameLicenseRegistered.Visible = False
70:     frameLicenseTrial.Visible = True

80:     Exit Sub
' Errors go to the shared handler with this routine's name.
L0:
90:     Call subGlobalErrorHandler(Err, Erl, cThisSub, "")
    End Sub
End Class
