Public Class cMember

    Public ID As Long
    Public Name As String
    Public Email As String
    Public Department As String
    Public Rate As Double
    ' member's admin access flag (tMembers.AdminAccess): 0 none, else AssistAdmin
    Public AdminAccess As Integer
    ' the member's SharePoint user (Id and login name), set when members are imported from the site
    Public SPId As String
    Public SPLoginName As String

    Public Sub FromRecordset(ByRef adrRS As DataRow)
        '-----------------------------------------------------------------------------------------
        'function Member.FromRecordset(adrRS)
        'database  --->  object
        '-----------------------------------------------------------------------------------------
        On Error GoTo L0

        ' ID is read without fNZ, so a null ID goes to the handler and the fields after it keep
        ' their old values.
        ID = adrRS.Item("ID")
        Name = fNZ(adrRS.Item("Name"), VariantType.Char, False)
        Rate = fNZ(adrRS.Item("Rate"), vbCurrency, False)
        Email = fNZ(adrRS.Item("Email"), VariantType.Char, False)
        Department = fNZ(adrRS.Item("Department"), VariantType.Char, False)
        AdminAccess = fNZ(adrRS.Item("AdminAccess"), VariantType.Integer, False)

        Exit Sub
L0:
        subGlobalErrorHandler(Err, Erl, "cMember.FromRecordset", "")
    End Sub
    ''' <summary>
    ''' Expects Name;Rate;Email;Department as written by ToText. ID is not part of the text and
    ''' stays unchanged. Fewer than four parts goes to the handler after the earlier fields are
    ''' already set.
    ''' </summary>
    Public Sub FromString(ByVal strRecord As String)
        '----------------------------------------------------------
        'Function Member.FromString
        'Transfer a string to the object
        '----------------------------------------------------------
        Dim parts As Object

        On Error GoTo L0

        parts = Split(strRecord, ";")
        'And put it back together.
        Name = DecodeValue(fNZ(parts(0), vbString, False))
        ' Rate is not passed through DecodeValue, matching ToText, which writes it unencoded.
        Rate = fNZ(parts(1), vbDouble, False)
        Email = DecodeValue(fNZ(parts(2), vbString, False))
        Department = DecodeValue(fNZ(parts(3), vbString, False))
        If UBound(parts) >= 4 Then AdminAccess = fNZ(parts(4), VariantType.Integer, False)
        If UBound(parts) >= 6 Then
            SPId = DecodeValue(fNZ(parts(5), vbString, False))
            SPLoginName = DecodeValue(fNZ(parts(6), vbString, False))
        End If

        Exit Sub
L0:
        subGlobalErrorHandler(Err, Erl, "cMember.FromString", "")
    End Sub

    Public Function ToText() As String
        '------------------------------------------------------------------
        'function Member.ToText(strRecord As String)
        'converts the object to string
        '------------------------------------------------------------------


        On Error GoTo L0
        Dim strRecord As String = ""

        With Me
            strRecord = EncodeValue(.Name) & ";"
            ' CStr uses the current culture, so 12.5 is written as "12,5" where the decimal
            ' separator is a comma.
            strRecord = strRecord & CStr(.Rate) & ";"
            strRecord = strRecord & EncodeValue(.Email) & ";"
            strRecord = strRecord & EncodeValue(.Department) & ";"
            strRecord = strRecord & CStr(.AdminAccess) & ";"
            strRecord = strRecord & EncodeValue(.SPId & "") & ";"
            strRecord = strRecord & EncodeValue(.SPLoginName & "")
        End With

        ToText = strRecord

        Exit Function
L0:
        subGlobalErrorHandler(Err, Erl, "cMember.ToText", "")
    End Function

End Class
