' Converts a view field to and from one semicolon-separated string with four positional parts:
' name, column flag, index and measure position.
Imports PeldeNor.TeamTimeSheetCommon.modErrorHandling
Public Class cViewField
    Public DisplayName As String
    Public IsColumnField As Boolean
    Public IndexNumber As Integer
    Public MeasurePosition As Integer

    ''' <summary>
    ''' CInt(True) is -1, so a column field named Hours with index 2 and position 0 gives
    ''' "Hours;-1;2;0".
    ''' </summary>
    Public Function ToText() As String
10:     On Error GoTo errHandler
20:     ToText = DisplayName & ";" & CInt(IsColumnField) & ";" & IndexNumber & ";" & MeasurePosition

30:     Exit Function
errHandler:
40:     Call subGlobalErrorHandler(Err, Erl, "ViewField.ToText", "")

    End Function
    ''' <summary>
    ''' Parts are read by position, so the name must not contain a semicolon. The text "-1" converts
    ''' back to True.
    ''' </summary>
    Public Sub FromText(strField As String)
10:     On Error GoTo errHandler
20:
30:     Dim result() As String = Split(strField, ";")
40:     DisplayName = result(0)
50:     IsColumnField = result(1)
60:     IndexNumber = result(2)
70:     MeasurePosition = result(3)

80:     Exit Sub
errHandler:
90:     Call subGlobalErrorHandler(Err, Erl, "ViewField.FromText", "")
    End Sub
End Class
