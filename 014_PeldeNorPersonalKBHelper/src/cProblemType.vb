''' <summary>
''' Pairs a problem type with its category as two public strings.
''' </summary>
Public Class cProblemType
	Public ProblemType As String
	Public ProblemCategory As String
End Class
