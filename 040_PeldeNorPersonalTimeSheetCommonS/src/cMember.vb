' Holds one member's name, rate, email and department as a ";"-separated record in that order,
' with text fields encoded.
Partial Public Class cMember

    Public Name As String
    Public Email As String
    Public Department As String

    Public Rate As Double

    ''' <summary>
    ''' A record with fewer than four fields fails at the missing index, leaving earlier fields
    ''' already set.
    ''' </summary>
    Public Sub FromString(ByVal strRecord As String)
10: Dim x As Object

20: On Error GoTo L0

30:     x = Split(strRecord, ";")

        'Name
40:     Name = DecodeValue(fNZ(x(0), VariantType.String, False))
50:     Rate = fNZ(x(1), VariantType.Double, False)
60:     Email = DecodeValue(fNZ(x(2), VariantType.String, False))
70:     Department = DecodeValue(fNZ(x(3), VariantType.String, False))

90:     Exit Sub
L0:
100:    Call subGlobalErrorHandler(Err, Erl, "cMember.FromString", "")
End Sub
Public Function ToText() As String
10: Dim s As String

20: On Error GoTo L0

30:     s = EncodeValue(Name) & ";"
40:     s = s & CStr(Rate) & ";"
50:     s = s & EncodeValue(Email) & ";"
60:     s = s & EncodeValue(Department)

80:     ToText = s

90:     Exit Function
L0:
100:    Call subGlobalErrorHandler(Err, Erl, "cMember.ToText", "")
End Function
End Class
