Option Strict Off
Option Explicit On
Imports AddinExpress.MSO

Partial Public Class AddinModule
    Inherits ADXAddinModule

#Region "Ribbon"

#Region "Ribbon Buttons"
#Region "Open and Untag Buttons"
#End Region
#Region "Email Sent Buttons"
#Region "Email Sent Today"
#End Region
#End Region
#Region "Email Received Buttons"
#Region "Email Received Today"
#End Region

#End Region

#End Region
#End Region
End Class
