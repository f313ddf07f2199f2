''' <summary>
''' The member's row form, read by the members list shared with the database line (087 cMembers):
''' its ID and the row reader.
''' </summary>
Partial Public Class cMember

    Public ID As Integer

    Public Sub FromRecordset(ByRef adrRS As DataRow)
        On Error GoTo L0

        ID = adrRS.Item("ID")
        Name = fNZ(adrRS.Item("Name"), VariantType.Char, False)
        Rate = fNZ(adrRS.Item("Rate"), vbCurrency, False)
        Email = fNZ(adrRS.Item("Email"), VariantType.Char, False)
        Department = fNZ(adrRS.Item("Department"), VariantType.Char, False)

        Exit Sub
L0:
        subGlobalErrorHandler(Err, Erl, "cMember.FromRecordset", "")
    End Sub
End Class
