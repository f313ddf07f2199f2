Partial Class frmSearch
    Inherits System.Windows.Forms.Form

    Public WithEvents pb As AMTWebEditNET.ProgBarPlus
End Class
