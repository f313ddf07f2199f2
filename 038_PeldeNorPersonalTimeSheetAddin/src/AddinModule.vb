Imports AddinExpress.MSO

Imports System.Windows.Forms
Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.Model
Imports PeldeNor.PersonalTimeSheetCommon
Partial Public Class AddinModule
    Inherits ADXAddinModule

#Region " AddinExpress generated code "


#Region " Ribbon controls "

#End Region


#End Region

End Class
