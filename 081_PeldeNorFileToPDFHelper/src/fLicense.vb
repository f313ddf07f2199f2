''' <summary>
''' The licence dialog: shows whether the program is registered or how many trial days are left,
''' takes an e-mail and key for activation, and opens the purchase page. Activation asks the
''' vendor's licence server, which cannot be reached here: the stand-in below always refuses, so
''' no key is ever accepted.
''' </summary>
Public Class fLicense

    Private Sub fLicense_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
10:     On Error GoTo L0
20:     subGetLicense(False)
30:     If blnRegistered Then
40:         lblStatus.Text = "Registered to " & strRegisteredEmail
50:     ElseIf blnEval Then
60:         lblStatus.Text = "Trial version: " & intRemainingdays & " day(s) remaining"
70:     Else
80:         lblStatus.Text = "The trial period has ended. Please purchase a licence."
90:     End If
100:    txtEmail.Text = strRegisteredEmail
110:    txtKey.Text = strLicensedKey
120:    Exit Sub
L0:
130:    subGlobalErrorHandler(Err.Description, Err.Number, Erl, "fLicense.Load")
    End Sub

    Private Sub cmdActivate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdActivate.Click
10:     On Error GoTo L0
20:     If Trim(txtEmail.Text) = "" Or Trim(txtKey.Text) = "" Then
30:         MsgBox("Please enter the e-mail address and the licence key of your purchase.", MsgBoxStyle.Information, TOOLBARNAME)
40:         Exit Sub
50:     End If
60:     If ActivateOnLicenseServer(Trim(txtEmail.Text), Trim(txtKey.Text)) Then
70:         Me.DialogResult = DialogResult.OK
80:     Else
90:         MsgBox("The licence key could not be activated.", MsgBoxStyle.Exclamation, TOOLBARNAME)
100:    End If
110:    Exit Sub
L0:
120:    subGlobalErrorHandler(Err.Description, Err.Number, Erl, "fLicense.cmdActivate_Click")
    End Sub

    ''' <summary>Stand-in for the vendor's activation service: it always refuses.</summary>
    Private Function ActivateOnLicenseServer(ByVal strEmail As String, ByVal strKey As String) As Boolean
        Return False
    End Function

    Private Sub cmdPurchase_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdPurchase.Click
        PurchaseUrl()
    End Sub

    Private Sub cmdClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdClose.Click
        Me.Close()
    End Sub

End Class
