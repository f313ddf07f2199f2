''' <summary>
''' Conversions of empty or missing values used throughout the helper.
''' </summary>
Partial Public Module mCommonCodes

    ''' <summary>
    ''' The value as intDataType; Nothing, DBNull or text that does not convert gives the empty
    ''' value of that type ("" for text, 0 for numbers, False, Date.MinValue).
    ''' </summary>
    Public Function fncNZ(ByVal varValue As Object, Optional ByVal intDataType As VariantType = VariantType.String) As Object
        Dim blnEmpty As Boolean = varValue Is Nothing OrElse IsDBNull(varValue) OrElse (TypeOf varValue Is String AndAlso Trim(CStr(varValue)) = "")
        Try
            Select Case intDataType
                Case VariantType.String, VariantType.Char
                    If blnEmpty Then Return ""
                    Return CStr(varValue)
                Case VariantType.Integer, VariantType.Short, VariantType.Long, VariantType.Byte
                    If blnEmpty Then Return 0
                    If intDataType = VariantType.Long Then Return CLng(Val(CStr(varValue)))
                    Return CInt(Val(CStr(varValue)))
                Case VariantType.Double, VariantType.Single, VariantType.Decimal, VariantType.Currency
                    If blnEmpty Then Return 0.0
                    If TypeOf varValue Is String Then Return Val(CStr(varValue))
                    Return CDbl(varValue)
                Case VariantType.Boolean
                    If blnEmpty Then Return False
                    If TypeOf varValue Is String AndAlso IsNumeric(varValue) Then Return CDbl(varValue) <> 0
                    Return CBool(varValue)
                Case VariantType.Date
                    If blnEmpty Then Return Date.MinValue
                    Return CDate(varValue)
                Case Else
                    If blnEmpty Then Return ""
                    Return varValue
            End Select
        Catch
            Return fncNZ(Nothing, intDataType)
        End Try
    End Function

End Module
