Partial Class frmMain
    Inherits System.Windows.Forms.Form

    Public WithEvents splitMain As System.Windows.Forms.SplitContainer
    Public WithEvents lvPagesDoner As ListView
End Class
