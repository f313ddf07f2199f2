Imports PeldeNor.FileToPDFHelper
Imports System.Security

Partial Public Class frmShellOptions
    Inherits System.Windows.Forms.Form

End Class
