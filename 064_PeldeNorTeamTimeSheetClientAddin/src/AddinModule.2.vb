Imports Microsoft.Office.Core
Imports AddinExpress.MSO

Imports Microsoft.Office.Interop
Imports Microsoft.Office.Interop.Outlook
Imports PeldeNor.TeamTimeSheetCommonSP.Controls.ConfigForm

Partial Public Class AddinModule
    Inherits AddinExpress.MSO.ADXAddinModule

End Class
