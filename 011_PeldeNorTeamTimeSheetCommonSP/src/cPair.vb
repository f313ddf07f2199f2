''' <summary>
''' Holds a numeric ID and a text Value; FromRecordset fills them from a data row's "ID" column and
''' its second column (passed through fNZ), and sends any error to subGlobalErrorHandler.
''' </summary>
Public Class cPair

    Public ID As Long
    Public Value As String

    Public Sub FromRecordset(ByRef rowCustomer As System.Data.DataRow)
        '10 
10:
        On Error GoTo L0

        '20 
20:
        ID = rowCustomer.Item("ID")

        '30 
30:
        Value = fNZ(rowCustomer.Item(1), Microsoft.VisualBasic.VariantType.Char, False)

        '40 
40:
        Exit Sub
L0:
        '50 
50:
        Call subGlobalErrorHandler(Err, Erl, "Pair.FromRecordset", "")

    End Sub

End Class
