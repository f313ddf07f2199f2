''' <summary>
''' Holds one technician's contact details, rate, supervisors and login identifiers as plain public
''' fields.
''' </summary>
Public Class cTechnician

    Public Name As String
    Public Email As String
    Public Rate As Double
    Public Mobile As String
    Public Supervisors As String
    Public SPLoginName As String
    Public SPId As String


End Class
