' Carries the project summary sent to clients and writes it as one comma-separated line.
Option Explicit On

Public Class cProjectClient
    Public ListName As String
    Public intColorCode As Integer
    Public StartDate As Date
    Public FinishDate As Date
    Public Rate As Double
    ''' <summary>
    ''' Rate and color code are written unencoded. Only the name and the dates go through
    ''' EncodeValue.
    ''' </summary>
    Function ToText() As String
        'format= projectname,colorcode,startdate,finishdate,rate
        ToText = EncodeValue(ListName) & "," & intColorCode & "," & EncodeValue(SafeDateStringValue(StartDate)) & "," & EncodeValue(SafeDateStringValue(FinishDate)) & "," & Rate
    End Function
End Class
