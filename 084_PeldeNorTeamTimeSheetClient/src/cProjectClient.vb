' Holds one project's name, colour code, date range and rate, and joins them into one
' comma-separated line.
Imports PeldeNor.TeamTimeSheetCommon


Public Class cProjectClient
    Public ListName As String
    Public intColorCode As Integer
    Public StartDate As Date
    Public FinishDate As Date
    Public Rate As Decimal
    Public Function ToText() As String
        ' The name and dates are encoded, while the colour code and rate are appended unencoded.
        Return mDBFunctions.EncodeValue(ListName) & "," & intColorCode & "," & _
        mDBFunctions.EncodeValue(mCommonCodes.SafeDateStringValue(StartDate)) & "," & _
        mDBFunctions.EncodeValue(mCommonCodes.SafeDateStringValue(FinishDate)) & "," & Rate
    End Function
End Class
