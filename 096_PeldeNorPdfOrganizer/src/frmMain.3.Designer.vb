Partial Class frmMain
    Inherits System.Windows.Forms.Form

    Public WithEvents lvPages As System.Windows.Forms.ListView
    Public WithEvents ilPages As System.Windows.Forms.ImageList
    Public WithEvents ilPagesRotated As System.Windows.Forms.ImageList

End Class
