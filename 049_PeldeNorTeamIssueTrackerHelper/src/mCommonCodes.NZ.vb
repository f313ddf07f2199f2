Partial Public Module mCommonCodes

    ''' <summary>
    ''' A value of the given type for Nothing, DBNull or text that does not convert: "" for text,
    ''' 0 for numbers, False for Yes/No, the earliest date for a date.
    ''' </summary>
    Public Function fncNZ(ByVal varValue As Object, Optional ByVal intDataType As VariantType = VariantType.String) As Object
        On Error GoTo L0
        Select Case intDataType
            Case VariantType.Integer, VariantType.Long, VariantType.Short, VariantType.Byte, VariantType.Double, VariantType.Single, VariantType.Decimal, VariantType.Currency
                If varValue Is Nothing OrElse IsDBNull(varValue) OrElse Not IsNumeric(varValue) Then Return 0
                If intDataType = VariantType.Double Or intDataType = VariantType.Single Or intDataType = VariantType.Decimal Or intDataType = VariantType.Currency Then Return CDbl(varValue)
                Return CLng(varValue)
            Case VariantType.Boolean
                If varValue Is Nothing OrElse IsDBNull(varValue) Then Return False
                If IsNumeric(varValue) Then Return CDbl(varValue) <> 0
                Return LCase(CStr(varValue)) = "true"
            Case VariantType.Date
                If varValue Is Nothing OrElse IsDBNull(varValue) OrElse Not IsDate(varValue) Then Return Date.MinValue
                Return CDate(varValue)
            Case Else
                If varValue Is Nothing OrElse IsDBNull(varValue) Then Return ""
                Return CStr(varValue)
        End Select
L0:
        Return IIf(intDataType = VariantType.Boolean, False, IIf(intDataType = VariantType.String Or intDataType = VariantType.Char, "", 0))
    End Function

End Module
