Imports RadarSoft.Common
Imports RadarSoft.WinForms.Desktop
Imports RadarSoft.WinForms.GridChart
Imports RadarSoft.WinForms.Grid
Imports RadarSoft.COMMONCHART

Partial Public Class frmMain
    Inherits Form
End Class
