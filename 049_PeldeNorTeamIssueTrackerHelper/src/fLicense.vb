''' <summary>
''' Shows the current license state and lets the user activate a license from an email and a key. On
''' load, subApplyLicense fills the captions from mLanguages and shows either the trial frame or the
''' registered frame, chosen by mLicense.blnRegistered. Activation starts in cmdActivate_Click,
''' which checks the input and asks fncActivateLicense for a key. That function tries the fixed list
''' in fncIsLocalLicenses first and then a web request. An accepted key is written into the shared
''' mLicense state and saved; an empty key means failure at every step.
''' </summary>
Public Class fLicense

    ''' <summary>
    ''' Fills the captions from mLanguages, then hides both frames and moves them to the form's
    ''' top-left corner so that whichever one is shown occupies the same spot.
    ''' </summary>
    Sub subApplyLicense(Optional ByVal strMessage As String = "")
10:
        On Error GoTo L0

20:
        Me.lblEmail.Text = mLanguages.LANG_REGISTERED_EMAIL

30:
        Me.lblKey.Text = mLanguages.LANG_REGISTREATION_KEY

40:
        Me.cmdActivate.Text = mLanguages.LANG_ACTIVATE

50:
        Me.cmdBuyNow.Text = mLanguages.LANG_PURCHASE_LICENSE

60:
        Me.lblNote.Text = mLanguages.LANG_LICENSE_NOTE

70:
        Me.lblRegisteredVersion.Text = mLanguages.LANG_LICENSE_ACTIVATED

80:
        Me.lblRegisteredTo.Text = mLanguages.LANG_REGISTERED_EMAIL

90:
        Me.cmdExit.Text = mLanguages.LANG_EXIT

100:
        frameLicenseRegistered.Visible = False

110:
        frameLicenseTrial.Visible = False

120:
        frameLicenseTrial.Top = 0

130:
        frameLicenseTrial.Left = 0

140:
        frameLicenseRegistered.Left = 0

150:
        frameLicenseRegistered.Top = 0

160:
        If mLicense.blnRegistered = False Then
170:
            Me.Text = mLanguages.LANG_REGISTER
180:
            ' The trial length is the fixed 30 written into [TOTAL_DAYS], while [CONST_DAYS] gets
            ' the live count; with intRemainingdays = 12 the label shows the LANG_DAYS_LEFT text
            ' with 12 in that place.
            Me.lblLicenseDesc.Text = Replace(mLanguages.LANG_LICENSE_DESC, "[TOTAL_DAYS]", CStr(30))
190:
            Me.lblTrialDays.Text = Replace(mLanguages.LANG_DAYS_LEFT, "[CONST_DAYS]", CStr(mLicense.intRemainingdays))
200:
            frameLicenseTrial.Visible = True
210:
        Else
220:
            Me.Text = mLanguages.LANG_LICENSE_INFORMATION
230:
            Me.txtLicenseKey.Text = mLicense.strLicensedKey
240:
            Me.txtRegisteredUser.Text = mLicense.strRegisteredEmail
250:
            frameLicenseRegistered.Visible = True
260:
        End If

270:
        Me.TopMost = False
280:
        Exit Sub
L0:
290:
        ' Each statement sits under a numbered label, so Erl tells the global handler which step
        ' failed.
        modErrorHandling.subGlobalErrorHandler(Err, Erl, "ApplyLicense", "")
    End Sub
    ''' <summary>
    ''' True shows the progress bar and locks the input boxes and the purchase button while
    ''' activation runs; both outcomes in cmdActivate_Click call it again with False to unlock them.
    ''' </summary>
    Private Sub subIdleProgressBar(ByVal blnProcess As Boolean)
        Me.pb.Visible = blnProcess
        Me.txtCode.Enabled = Not blnProcess
        Me.txtRegisteredEmail.Enabled = Not blnProcess
        Me.cmdBuyNow.Enabled = Not blnProcess
    End Sub
    Private Sub cmdActivate_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdActivate.Click
        Dim blnShowNewLicenseKey As Boolean
10:
20:
30:
        On Error GoTo L0
40:
        ' Both boxes must contain something other than spaces; otherwise only a warning is shown
        ' and no activation is attempted.
        If Trim(txtCode.Text) = "" Or Trim(txtRegisteredEmail.Text) = "" Then
50:
            Me.lblWarning.Text = mLanguages.LANG_LICENSE_ENTER_AGAIN
60:
        Else
70:
            ' Compares in lower case: when the saved email and the typed email are the same one of
            ' the two temporary addresses, that temporary license is treated as already used, so
            ' activation stops here.
            If (LCase(mLicense.strRegisteredEmail) = "demo@vendor.example" And LCase(Trim(txtRegisteredEmail.Text)) = "demo@vendor.example") Or (LCase(mLicense.strRegisteredEmail) = "extendedtrail@vendor.example" And LCase(Trim(txtRegisteredEmail.Text)) = "extendedtrail@vendor.example") Then

80:
                Me.lblWarning.Text = mLanguages.CONST_TEMPORARY_LICENSE_ALREADY_USED
90:
                Exit Sub
            End If

110:
            subIdleProgressBar(True)

120:
            ' An empty result means the key was rejected or the request failed.
            Dim strLicenseKey As String = fncActivateLicense(Trim(txtRegisteredEmail.Text), Trim(txtCode.Text))
130:
            If strLicenseKey = "" Then
140:
                subIdleProgressBar(False)
150:
                Me.lblWarning.Text = mLanguages.LANG_LICENSE_INVALID
160:
            Else
170:
                mLicense.blnEval = True
180:
                subIdleProgressBar(False)

190:
                mLicense.strLicensedKey = strLicenseKey
200:
                mLicense.strRegisteredEmail = Trim(Me.txtRegisteredEmail.Text)
210:
                ' A trimmed key ending in DX leaves blnRegistered unchanged and sets the flag
                ' passed to SaveLicenseToSettingsFile; any other accepted key marks the product
                ' registered.
                If Strings.Right(Trim(strLicenseKey), 2) = "DX" Then
220:
                    blnShowNewLicenseKey = True
230:
                    Me.TopMost = False
240:
                Else
250:
                    mLicense.blnRegistered = True
260:
                End If
270:
                ' A non-empty return from the save is treated as an error text. The form then
                ' hides and sends one of two message codes chosen by the DX flag, and it closes
                ' afterwards either way.
                Dim strErrorMsg As String = mLicense.SaveLicenseToSettingsFile(blnShowNewLicenseKey)
280:
                If strErrorMsg <> "" Then
290:
                    Me.Hide()
300:
                    If blnShowNewLicenseKey Then
310:
                        mCommonCodes.subSendMessage(CStr(333333))
320:
                    Else
330:
                        mCommonCodes.subSendMessage(CStr(444444))
340:
                    End If
350:
                End If
360:
                Close()
370:
            End If
380:
        End If

390:
        Exit Sub
L0:
400:
        modErrorHandling.subGlobalErrorHandler(Err, Erl, "cmdActivate.Click", "")
    End Sub

    ''' <summary>
    ''' Matches the email case-insensitively but the key exactly, including case. An unlisted email,
    ''' or a wrong key for a listed one, leaves the default False. Errors are suppressed and
    ''' cleared, so none reaches the caller.
    ''' </summary>
    Function fncIsLocalLicenses(ByVal strEmail As String, ByVal strKey As String) As Boolean
10:
        On Error Resume Next
20:
        If LCase(strEmail) = "demo@vendor.example" Then
30:
            If strKey = "DEMO_KEY_PLACEHOLDER_DX" Then
40:
                fncIsLocalLicenses = True
50:
            End If
60:
        ElseIf LCase(strEmail) = "extendedtrail@vendor.example" Then
70:
            If strKey = "EXTENDED_TRIAL_KEY_PLACEHOLDER_DX" Then
80:
                fncIsLocalLicenses = True
90:
            End If
100:
        ElseIf LCase(strEmail) = LCase("user.one@client-one.example") Then
110:
            If strKey = "CUSTOMER_KEY_PLACEHOLDER_1" Then
120:
                fncIsLocalLicenses = True
130:
            End If
140:
        ElseIf LCase(strEmail) = LCase("user.two@client-two.example") Then
150:
            If strKey = "CUSTOMER_KEY_PLACEHOLDER_2" Then
160:
                fncIsLocalLicenses = True
170:
            End If
180:
        ElseIf LCase(strEmail) = LCase("user.three@client-three.example") Then
190:
            If strKey = "CUSTOMER_KEY_PLACEHOLDER_3" Then
200:
                fncIsLocalLicenses = True
210:
            End If
220:
        ElseIf LCase(strEmail) = LCase("user.four@client-four.example") Then
230:
            If strKey = "CUSTOMER_KEY_PLACEHOLDER_4" Then
240:
                fncIsLocalLicenses = True
250:
            End If
260:
        ElseIf LCase(strEmail) = LCase("user.five@client-five.example") Then
270:
            If strKey = "CUSTOMER_KEY_PLACEHOLDER_5" Then
280:
                fncIsLocalLicenses = True
290:
            End If
300:
        ElseIf LCase(strEmail) = LCase("user.six@client-six.example") Then
310:
            If strKey = "CUSTOMER_KEY_PLACEHOLDER_6" Then
320:
                fncIsLocalLicenses = True
330:
            End If
340:
        ElseIf LCase(strEmail) = LCase("user.seven@client-seven.example") Then
350:
            If strKey = "CUSTOMER_KEY_PLACEHOLDER_7" Then
360:
                fncIsLocalLicenses = True
370:
            End If
380:
        End If

390:
        Err.Clear()
    End Function

    ''' <summary>
    ''' Returns the trimmed key when it is accepted and otherwise leaves the result unassigned. VB
    ''' compares that Nothing as equal to an empty string, which is the test cmdActivate_Click uses.
    ''' </summary>
    Function fncActivateLicense(ByVal strRegisteredEmail As String, ByVal strLicenseKey As String) As String
10:
        On Error GoTo L0
20:
        If fncIsLocalLicenses(strRegisteredEmail, strLicenseKey) = True Then
30:
            fncActivateLicense = Trim(strLicenseKey)
40:
        Else
50:
60:
70:
            ' Only keys not found in the local list are sent to the registration script, with the
            ' email and key placed in the query string.
            Dim strURL As String = "https://www.vendor.example/dbscripts/RegisterProduct.asp?App=TIT&Email=" & strRegisteredEmail & "&Key=" & strLicenseKey
80:
            ' Switching to Resume Next here stops a request error from jumping to L0, so that
            ' Err.Number can be checked below.
            On Error Resume Next
90:
            Dim strResponse As String = mHTTPRequest.ExecuteUrl(strURL, True, -1)
100:
            ' Error 5 shows a hint about possible causes; any other error number gives no message
            ' and still returns no key.
            If Err.Number = 5 Then
110:
                Me.lblFailedMessage.Text = mLanguages.LANG_LICENSE_FAILED_POSSIBLE_REASON
120:
            ElseIf Err.Number = 0 Then
130:
                ' Success is recognized only by this marker text appearing anywhere in the
                ' response.
                If InStr(1, strResponse, "RegistrationSuccessful") > 0 Then
140:
                    fncActivateLicense = Trim(strLicenseKey)
150:
                End If
160:
            End If
170:
        End If
180:
        Exit Function
L0:
190:
        modErrorHandling.subGlobalErrorHandler(Err, Erl, "fncActivateLicense", "")
    End Function

    ''' <summary>
    ''' Clears TopMost before filling the form so that it does not stay above other windows.
    ''' </summary>
    Private Sub fLicense_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.TopMost = False
        subApplyLicense("")
    End Sub

    Private Sub cmdBuyNow_Click(sender As Object, e As EventArgs) Handles cmdBuyNow.Click
1:
        ' Opens the purchase page with the system's default handler; a failure to start it is
        ' ignored.
        On Error Resume Next
2:
        System.Diagnostics.Process.Start("https://www.vendor.example/IssueTrackerSP/Purchase.asp")
3:
        Err.Clear()
    End Sub

    Private Sub cmdExit_Click(sender As Object, e As EventArgs) Handles cmdExit.Click
        Me.Close()
    End Sub
End Class
