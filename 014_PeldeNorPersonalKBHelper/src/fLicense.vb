' Shows the license state of the knowledgebase add-in and activates a license from an email and
' key. subApplyLicense moves both panels to the origin. It then shows either the trial panel with
' the remaining days, or the registered panel with the stored key, email and a message. Activation
' first refuses certain pairings of the stored and entered reserved addresses, then asks
' fncActivateLicense, which accepts fixed local pairs or queries the registration service. On
' success the key and email go into shared variables and SaveLicenseToSettingsFile is told whether
' the key ends in DX. A non-empty save result then sets blnRegistered and shows a popup.
Option Strict Off

''' <summary>
''' Keeps no fields of its own: what it shows and changes lives in blnRegistered, blnEval,
''' intRemainingdays, strLicensedKey and strRegisteredEmail, so an activation made here stays
''' visible through them after the form closes.
''' </summary>
Public Class fLicense

    '' ====================================================================================
    '' Purpose:    Apply license to the interface 
    '' Date:       11/27/2006
    '' ====================================================================================
    Public Sub subApplyLicense(Optional ByVal strMessage As String = "")
10:     On Error GoTo err_handler
20:     frameLicenseRegistered.Visible = False
30:     frameLicenseTrial.Visible = False
40:     frameLicenseTrial.Top = 0
50:     frameLicenseTrial.Left = 0
60:     frameLicenseRegistered.Left = 0
70:     frameLicenseRegistered.Top = 0

80:     If blnRegistered = False Then
90:         Me.Text = "Register Personal Knowledgebase"
100:        lblLicenseDesc.Text = "Personal Knowledgebase can be evaluated for " & "30" & " days before " & _
                                "you decide if the application meets your requirements. To use the application " & _
                                "further, you need a valid license."

110:        lblTrialDays.Text = "You have " & intRemainingdays & " days left to evaluate the product."

120:        frameLicenseTrial.Visible = True
        Else
            '' After_successfully registration
140:        Me.Text = "License Information"
150:        txtLicenseKey.Text = strLicensedKey
160:        txtRegisteredUser.Text = strRegisteredEmail

180:        lblSuccess.Text = strMessage
190:        frameLicenseRegistered.Visible = True
        End If

210:    Exit Sub
' Any error in the numbered lines above lands here, and Erl passes the label of the last numbered
' line run, so those labels need to stay distinct.
err_handler:
220:    subGlobalErrorHandler(Err, Erl, "ApplyLicense", "")
    End Sub

    ''' <summary>
    ''' True shows the progress bar and locks the email, key and buy controls while activation runs;
    ''' the activation handler passes False again before it reports a result.
    ''' </summary>
    Private Sub subDisableButtons(ByVal blnProcess As Boolean)
        pb.Visible = blnProcess
        txtCode.Enabled = Not (blnProcess)
        txtRegisteredEmail.Enabled = Not (blnProcess)
        cmdBuyNow.Enabled = Not (blnProcess)
    End Sub


    ' Activate for Basic version
    Private Sub cmdActivate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdActivate.Click
10:     Dim strLicenseKey As String
20:     Dim blnHasDVersion As Boolean, blnTemporaryLicense As Boolean = False
40:     On Error GoTo err_handler

50:     If Trim(txtCode.Text) = "" Or Trim(txtRegisteredEmail.Text) = "" Then
60:         lblWarning.Text = "Registered Email and license key are required fields!"

70:         Exit Sub
        Else
80:         subDisableButtons(True)

            '' ====================================================================================
            '' Add condition check for Demo License
            '' Date:       10/21/2014
            '' ====================================================================================
90:         If strRegisteredEmail = "demo@peldenor.com" And Trim(txtRegisteredEmail.Text) = "demo@peldenor.com" Then
100:            blnTemporaryLicense = True
            End If

120:        If strRegisteredEmail = "extendedtrial@peldenor.com" And Trim(txtRegisteredEmail.Text) = "extendedtrial@peldenor.com" Then
130:            blnTemporaryLicense = True
            End If

150:        If strRegisteredEmail = "extendedtrial@peldenor.com" And Trim(txtRegisteredEmail.Text) = "demo@peldenor.com" Then
160:            blnTemporaryLicense = True
            End If

180:        If blnTemporaryLicense Then
190:            subDisableButtons(False)
200:            lblWarning.Text = CONST_TEMPORARY_LICENSE_ALREADY_USED
210:            Exit Sub
            End If

230:        strLicenseKey = fncActivateLicense(Trim(txtRegisteredEmail.Text), Trim(txtCode.Text))

240:        If strLicenseKey = "" Then
250:            subDisableButtons(False)
260:            lblWarning.Text = "Invalid license information!"

270:            Exit Sub
            Else
280:            subDisableButtons(False)
290:            strLicensedKey = strLicenseKey
300:            strRegisteredEmail = Trim(txtRegisteredEmail.Text)

            End If

            '' Check for the extension of the application
370:        If Strings.Right(Trim(strLicenseKey), 2) = "DX" Then
390:            blnHasDVersion = True
400:            blnEval = False

410:            Me.TopMost = False
            End If

            '' Save the license file
            Dim tmpSaveFile As String
440:        tmpSaveFile = SaveLicenseToSettingsFile(blnHasDVersion)

450:        If tmpSaveFile <> "" Then
460:            txtRegisteredEmail.Text = ""
470:            txtCode.Text = ""

                '' ====================================================================================
                '' Turn the switch on
                '' Date:       09/16/2006
                '' ====================================================================================
480:            blnRegistered = True
490:            blnEval = True

500:            Me.Hide()
510:            If blnHasDVersion Then
520:                PopupMessage("The trial of Personal Knowledgebase is successfully extended!", "Personal Knowledgebase Add-in")
                Else
540:                PopupMessage("License succesfully applied!", "Personal Knowledgebase Add-in")
                End If
            End If

570:        Close()
        End If


600:    Exit Sub
' Failures in activation or saving land here before Close, so the form stays open; on the normal
' path it closes even when SaveLicenseToSettingsFile returns an empty string, which only skips the
' flags and the popup.
err_handler:
610:    subGlobalErrorHandler(Err, Erl, "cmdActivate.Click", "")
    End Sub

    ''' <summary>
    ''' Returns True only for one of two reserved emails, compared after LCase, paired with its own
    ''' fixed key, which is compared exactly and case-sensitively; any other email gives False. On
    ''' Error Resume Next with Err.Clear keeps it from raising to fncActivateLicense.
    ''' </summary>
    Public Function fncIsLocalLicenses(ByVal strEmail As String, ByVal strKey As String) As Boolean
10:     On Error Resume Next
        '' add local licensing here

        '' reset value
20:     fncIsLocalLicenses = False
30:     If LCase(strEmail) = "demo@peldenor.com" Then
40:         If strKey = "YOUR_DEMO_LICENSE_KEY" Then fncIsLocalLicenses = True

        ElseIf LCase(strEmail) = "extendedtrial@peldenor.com" Then
80:         If strKey = "YOUR_EXTENDED_TRIAL_LICENSE_KEY" Then fncIsLocalLicenses = True

        End If

240:    Err.Clear()
    End Function

    '' ====================================================================================
    '' Purpose:    Activate the license
    '' Date:       12/18/2005
    '' ====================================================================================
    Public Function fncActivateLicense(ByVal strRegisteredEmail As String, ByVal strLicenseKey As String) As String
        ' Returns the trimmed key when accepted and an empty string otherwise, which
        ' cmdActivate_Click reads as invalid. Local pairs are tried first, so they work without a
        ' connection. From the request on, On Error Resume Next replaces the handler and the
        ' outcome is read from Err.Number: 5 shows a connection hint in lblFailedMessage, 0
        ' accepts the key only if the response contains RegistrationSuccessful, and any other
        ' number returns empty with no message.
        Dim strURL As String, strResult As String
10:     On Error GoTo err_handler

        '' Default Value
20:     fncActivateLicense = ""

        '' check local license first
30:     If fncIsLocalLicenses(strRegisteredEmail, strLicenseKey) Then
40:         fncActivateLicense = Trim(strLicenseKey)
50:         Exit Function
        End If

80:     strURL = "https://www.peldenor.com/dbscripts/RegisterProduct.php?App=PKB" _
                & "&Email=" & strRegisteredEmail & "&Key=" & strLicenseKey

90:     On Error Resume Next
100:    strResult = mHTTPRequest.ExecuteUrl(strURL, True, -1)

110:    If Err.Number = 5 Then
            '' Can not connect to the local area network
120:        lblFailedMessage.Text = "Possible Reason: Please check your internet connection!"

        ElseIf Err.Number = 0 Then
140:        If InStr(1, strResult, "RegistrationSuccessful") > 0 Then
150:            fncActivateLicense = Trim(strLicenseKey)

            End If
        End If

190:    Exit Function
' Only errors before the request, such as in building the URL, reach this handler, because Resume
' Next is active from the request onward.
err_handler:
200:    subGlobalErrorHandler(Err, Erl, "fncActivateLicense", "")
    End Function

    ''' <summary>
    ''' Fills the panels with no success message when the form opens, then clears TopMost.
    ''' </summary>
    Private Sub fLicense_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        On Error GoTo err_handler

10:     subApplyLicense("")

        '' ====================================================================================
        '' Set its TopMost to False
        '' Date:       08/15/2008
        '' ====================================================================================
        TopMost = False

190:    Exit Sub
' An error on the unnumbered TopMost line reports 10 through Erl, the last numbered line run.
err_handler:
200:    subGlobalErrorHandler(Err, Erl, "fLicense_Load", "")
    End Sub

    Private Sub cmdBuyNow_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdBuyNow.Click
        PurchaseUrl()
    End Sub

    ''' <summary>
    ''' Closing here leaves the shared license variables as they were.
    ''' </summary>
    Private Sub cmdExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdExit.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Switches back to the trial panel so a new key can be entered over a registered one; the
    ''' trial-days label gets strMessage with double quotes stripped, which leaves it blank, and the
    ''' title and description keep whatever subApplyLicense last set.
    ''' </summary>
    Private Sub cmdChangeLicense_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdChangeLicense.Click
10:     Dim strMessage As String = ""
20:     On Error GoTo err_handler

40:     strMessage = Replace(strMessage, """", "")

50:     lblTrialDays.Text = strMessage
60:     frameLicenseRegistered.Visible = False
70:     frameLicenseTrial.Visible = True

80:     Exit Sub
' Reports under the handler name, leaving the panels as the failing line left them.
err_handler:
90:     subGlobalErrorHandler(Err, Erl, "cmdChangeLicense_Click", "")
    End Sub
End Class
