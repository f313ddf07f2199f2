Partial Class frmSettings
    Inherits System.Windows.Forms.Form

    Private WithEvents Panel9 As System.Windows.Forms.Panel
End Class
