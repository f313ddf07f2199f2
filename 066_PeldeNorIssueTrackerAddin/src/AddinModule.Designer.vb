Imports VB = Microsoft.VisualBasic
Imports Microsoft.Office.Core
Imports AddinExpress.MSO

Partial Public Class AddinModule

    Inherits AddinExpress.MSO.ADXAddinModule

End Class
