''' <summary>One problem category with its hourly rate (cHourlyRates).</summary>
Public Class cHourlyRate
    Public Name As String = ""
    Public Rate As Double
End Class
