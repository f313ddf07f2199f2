Partial Public Class AddinModule
    Inherits AddinExpress.MSO.ADXAddinModule


#Region "Ribbon Controls' Bindings"

#End Region


End Class
