' Holds one settings row as an ID plus a name/value pair; FromRecordset copies the ID, KeyID and
' KeyVal columns of a DataRow, passing KeyID and KeyVal through fNZ.
Imports System.Data

Public Class cGeneralSetting
    Public ID As Long
    Public strPropName As String
    Public strPropValue As Object

    Public Sub FromRecordset(ByRef rowCustomer As DataRow)
10:     Const cstrFunctionGeneralSettings As String = "OutlookSetting.FromRecordset"

        On Error GoTo Proc_Err

20:     Me.ID = rowCustomer("ID")
30:     Me.strPropName = fNZ(rowCustomer("KeyID"), VariantType.Char, False)
40:     Me.strPropValue = fNZ(rowCustomer("KeyVal"), VariantType.Char, False)

50:     Exit Sub
Proc_Err:
60:     subGlobalErrorHandler(Err, Erl, cstrFunctionGeneralSettings, "")
    End Sub
End Class
