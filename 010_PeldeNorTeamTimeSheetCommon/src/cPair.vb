Public Class cPair

    Public ID As Long
    Public Value As String

    Public Sub FromRecordset(ByRef rowCustomer As System.Data.DataRow)

10:
        On Error GoTo ErrorHandler

20:
        ID = rowCustomer.Item("ID")
30:
        ' The value is read from the second column by position, while ID is read by name.
        Value = fNZ(rowCustomer.Item(1), vbChar, False)

40:
        Exit Sub
ErrorHandler:
50:
        subGlobalErrorHandler(Err, Erl(), "Pair.FromRecordset", "")
    End Sub

End Class
