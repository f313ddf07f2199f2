''' <summary>
''' Holds a case's identifier, subject and whether it is resolved.
''' </summary>
Public Class cTicketInfo

    Public CaseID As String
    Public CaseSubject As String
    Public blnResolved As Boolean


End Class
