Imports System.Windows.Forms
Imports Microsoft.Office.Core
Imports AddinExpress.MSO
Imports System.Threading.Thread
Imports PeldeNor.TeamTimeSheetCommonSP


Partial Public Class AddinModule
    Inherits AddinExpress.MSO.ADXAddinModule
#Region "Outlook Ribbon Property and Method"
#End Region

End Class
