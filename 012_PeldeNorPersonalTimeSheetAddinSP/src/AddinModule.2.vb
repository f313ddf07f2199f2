Imports Microsoft.VisualBasic
Imports System.Windows.Forms
Imports Microsoft.Office.Core
Imports AddinExpress.MSO

Imports AddinExpress.OL
Imports System.Xml.Serialization
Imports PeldeNor.PersonalTimeSheetCommonSP
Imports Microsoft.Office.Interop
Imports Microsoft.Office.Interop.Outlook

Partial Public Class AddinModule
    Inherits AddinExpress.MSO.ADXAddinModule
End Class
