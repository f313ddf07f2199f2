Option Strict Off
Option Explicit On

Imports Microsoft.VisualBasic
Imports AddinExpress.MSO
Imports AddinExpress.OL

Partial Public Class AddinModule
    Inherits AddinExpress.MSO.ADXAddinModule

End Class
