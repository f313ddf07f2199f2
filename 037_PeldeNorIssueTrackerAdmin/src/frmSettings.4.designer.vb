Partial Class frmSettings
    Inherits System.Windows.Forms.Form

    Private WithEvents Panel9 As System.Windows.Forms.Panel
    Friend WithEvents optAMTSite As System.Windows.Forms.RadioButton
End Class
