''' <summary>
''' Holds a company's rate, technicians, SLA and domain as plain fields.
''' </summary>
Public Class cCompany
    Public Company As String
    Public Rate As Double
    Public Technicians As String
    Public SLA As String
    Public Domain As String
End Class
