''' <summary>
''' Licence information: registered or trial, the days left of the trial, and the way to buy a
''' licence. The licence itself is read by mLicense; this form changes nothing of it.
''' </summary>
Public Class fLicense
    Inherits System.Windows.Forms.Form

    Private lblTitle As New Label With {.Location = New Point(12, 12), .Size = New Size(400, 24), .Font = New Font("Microsoft Sans Serif", 12, FontStyle.Bold)}
    Private lblState As New Label With {.Location = New Point(12, 45), .Size = New Size(400, 60)}
    Private WithEvents cmdBuy As New Button With {.Text = "Buy Now", .Location = New Point(232, 115), .Size = New Size(90, 28)}
    Private WithEvents cmdClose As New Button With {.Text = "Close", .Location = New Point(332, 115), .Size = New Size(80, 28), .DialogResult = DialogResult.Cancel}

    Public Sub New()
        Me.Text = "License Information"
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.StartPosition = FormStartPosition.CenterScreen
        Me.ClientSize = New Size(425, 155)
        Me.CancelButton = cmdClose
        Me.Controls.AddRange(New Control() {lblTitle, lblState, cmdBuy, cmdClose})
    End Sub

    Private Sub fLicense_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        On Error GoTo L0
        lblTitle.Text = APP_TITLE
        If mLicense.blnRegistered Then
            lblState.Text = LANG_REGISTERED_EDITION & vbCrLf & "Registered to: " & mLicense.strRegisteredEmail
        ElseIf mLicense.blnEval Then
            lblState.Text = LANG_FREE_EDITION & vbCrLf & mLicense.intRemainingdays & " day(s) of the trial left."
        Else
            lblState.Text = LANG_FREE_EDITION & vbCrLf & "The trial period has ended. Buy a licence to go on saving documents."
        End If
        Exit Sub
L0:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl, "fLicense.fLicense_Load")
    End Sub

    Private Sub cmdBuy_Click(sender As Object, e As EventArgs) Handles cmdBuy.Click
        PurchaseUrl()
    End Sub
End Class
