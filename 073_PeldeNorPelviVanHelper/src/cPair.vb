''' <summary>
''' Holds an ID and text value read from a row's ID and second columns.
''' </summary>
Public Class cPair
    Public ID As Long
    Public Value As String
    Sub FromRecordset(ByRef rowCustomer As DataRow)
        On Error GoTo L0
        ID = rowCustomer("ID")
        Value = fnz(rowCustomer(1), VariantType.Char)
        Exit Sub
L0:
        subGlobalErrorHandler(Err, Erl, "Pair.FromRecordset", "")
    End Sub
End Class
