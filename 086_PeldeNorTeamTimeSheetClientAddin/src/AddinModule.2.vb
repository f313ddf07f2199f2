Imports AddinExpress.MSO

Partial Public Class AddinModule
    Inherits ADXAddinModule

#Region " Ribbon Components "

    'Ribbon Menu Split Buttons

    'Ribbon Menu Split Button

    'Ribbon Button
#End Region

End Class
