Imports PeldeNor.OLAP.Helper

''' <summary>
''' The licence dialog: the trial or registration state, activation of an e-mail and key through
''' the licence server, and the purchase page.
''' </summary>
Public Class fLicense
    Inherits System.Windows.Forms.Form

    Friend WithEvents lblState As New Label With {.Location = New Point(12, 12), .Size = New Size(400, 34)}
    Friend WithEvents lblEmail As New Label With {.Location = New Point(12, 56), .AutoSize = True, .Text = "E-mail:"}
    Friend WithEvents txtEmail As New TextBox With {.Location = New Point(90, 53), .Size = New Size(322, 20)}
    Friend WithEvents lblKey As New Label With {.Location = New Point(12, 84), .AutoSize = True, .Text = "Licence key:"}
    Friend WithEvents txtKey As New TextBox With {.Location = New Point(90, 81), .Size = New Size(322, 20)}
    Friend WithEvents cmdActivate As New Button With {.Location = New Point(90, 112), .Size = New Size(100, 26), .Text = "Activate"}
    Friend WithEvents cmdBuyNow As New Button With {.Location = New Point(196, 112), .Size = New Size(100, 26), .Text = "Buy Now"}
    Friend WithEvents cmdClose As New Button With {.Location = New Point(312, 112), .Size = New Size(100, 26), .Text = "Close", .DialogResult = DialogResult.Cancel}

    Public Sub New()
        Text = "OLAP Statistics for Outlook - Licence"
        ClientSize = New Size(426, 150)
        FormBorderStyle = FormBorderStyle.FixedDialog
        MaximizeBox = False : MinimizeBox = False
        StartPosition = FormStartPosition.CenterScreen
        Controls.AddRange(New Control() {lblState, lblEmail, txtEmail, lblKey, txtKey, cmdActivate, cmdBuyNow, cmdClose})
        CancelButton = cmdClose
    End Sub

    Private Sub fLicense_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
        ShowState()
    End Sub

    Private Sub ShowState()
        If blnRegistered Then
            lblState.Text = "Registered to " & strRegisteredEmail & "."
            txtEmail.Text = strRegisteredEmail
        ElseIf intRemainingdays > 0 Then
            lblState.Text = "Trial version: " & intRemainingdays & " day(s) left of the " & TRIAL_DAYS & "-day trial."
        Else
            lblState.Text = "The trial period has ended. Please enter your licence to continue."
        End If
    End Sub

    Private Sub cmdActivate_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdActivate.Click
        If Trim(txtEmail.Text) = "" Or Trim(txtKey.Text) = "" Then
            MsgBox("Please enter the e-mail address and the licence key.", MsgBoxStyle.Exclamation, Text)
            Exit Sub
        End If
        Dim strAnswer As String = ""
        Cursor = Cursors.WaitCursor
        Dim blnOK As Boolean = fncActivateLicense(Trim(txtEmail.Text), Trim(txtKey.Text), strAnswer)
        Cursor = Cursors.Default
        If blnOK Then
            MsgBox("Thank you, the licence is activated.", MsgBoxStyle.Information, Text)
            ShowState()
        Else
            MsgBox("The licence could not be activated." & vbCrLf & strAnswer, MsgBoxStyle.Exclamation, Text)
        End If
    End Sub

    Private Sub cmdBuyNow_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdBuyNow.Click
        mUrl.PurchaseUrl()
    End Sub
End Class
