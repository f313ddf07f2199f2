#Region "Imports"
Imports PeldeNor.IssueTrackerHelper.TicketFields

Imports AddinExpress.OL
#End Region

#Disable Warning BC42105 ' Function doesn't return a value on all code paths
Partial Public Class AddinModule
    Inherits AddinExpress.MSO.ADXAddinModule

End Class
#Enable Warning BC42105 ' Function doesn't return a value on all code paths
