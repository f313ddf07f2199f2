#Region " Imports "
Imports System.ComponentModel
Imports VB = Microsoft.VisualBasic

Imports AddinExpress.MSO

Imports Microsoft.Office.Interop.Outlook
Imports PeldeNor.TeamIssueTrackerHelper
Imports System.Windows.Forms
Imports AddinExpress.Ribbon.Attributes

#End Region

Partial Public Class AddinModule
    Inherits AddinExpress.MSO.ADXAddinModule

#Region " Designer Generated Code "

    ' dnAdminSettings
    ' End dnAdminSettings

    ' dnPersonalOptions
    ' End dnPersonalOptions

#End Region

End Class
