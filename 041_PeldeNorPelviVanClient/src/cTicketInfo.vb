''' <summary>
''' Plain data holder for a case's identifier, its subject and a resolved flag.
''' </summary>
Public Class cTicketInfo


    Public CaseID As String
    Public CaseSubject As String
    Public blnResolved As Boolean


End Class
