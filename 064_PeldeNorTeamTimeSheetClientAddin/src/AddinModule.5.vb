Imports AddinExpress.MSO

Partial Public Class AddinModule
    Inherits ADXAddinModule

#Region "AddinExpress MSO Ribbon + Toolbar + Ctp controls - auto-generated code"

#End Region
End Class
