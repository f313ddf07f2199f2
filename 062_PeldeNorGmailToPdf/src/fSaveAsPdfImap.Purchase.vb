''' <summary>
''' The purchase link of the folder conversion dialog: shown under the warning line while the
''' program runs as an unregistered trial, and joined to lblPurchase_LinkClicked (the vendor's
''' purchase page).
''' </summary>
Partial Class fSaveAsPdfImap

    Friend WithEvents lblPurchase As LinkLabel

    Private Sub fSaveAsPdfImap_AddPurchaseLink(sender As Object, e As EventArgs) Handles MyBase.Load
        lblPurchase = New LinkLabel With {.Text = "Trial edition - Purchase a license", .AutoSize = True, .Location = New Point(lblWarning.Left, lblWarning.Bottom + 4)}
        lblPurchase.Visible = (blnEval And Not blnRegistered)
        AddHandler lblPurchase.LinkClicked, AddressOf lblPurchase_LinkClicked
        Me.Controls.Add(lblPurchase)
    End Sub

End Class
