#Region "Namespaces"
Imports PeldeNor.TeamTimeSheetCommonSP

Imports Microsoft.Office.Core
Imports AddinExpress.MSO
Imports Microsoft.Office.Interop
Imports System.Windows.Forms

#End Region

Partial Public Class AddinModule
    Inherits ADXAddinModule


#Region "Outlook Add-in components"
#End Region

    
End Class
