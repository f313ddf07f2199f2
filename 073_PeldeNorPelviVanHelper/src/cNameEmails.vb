''' <summary>
''' Holds name/email entries keyed by name and converts them to and from one delimited string.
''' ToStringText passes each entry's Name and Email through EncodeValue, joins the pair with ';' and
''' joins entries with ':'. FromStringText reverses this: it splits on ':' and then on ';' and
''' passes the parts through DecodeValue, so the two methods round-trip through the same format.
''' Because entries are keyed by name, each name appears only once.
''' </summary>
Public Class cNameEmails
    Public DicList As Dictionary(Of String, cNameEmail)

    Sub New()
        DicList = New Dictionary(Of String, cNameEmail)
    End Sub

    Public Function ToStringText() As String
        On Error GoTo L0
        Dim ObjItem As cNameEmail
        Dim strLine As String = ""
        Dim strText As String = ""
        ' An empty dictionary yields an empty string, and entries that are Nothing are skipped.
        If Me.DicList.Count > 0 Then
            For Each ObjItem In Me.DicList.Values
                If ObjItem IsNot Nothing Then
                    With ObjItem
                        strLine = EncodeValue(.Name) & ";"
                        strLine = strLine & EncodeValue(.Email)
                    End With
                    If strText <> "" Then
                        strText = strText & ":" & strLine
                    Else
                        strText = strLine
                    End If
                End If
            Next
        End If
        ObjItem = Nothing
        Return strText
        Exit Function
L0:
        subGlobalErrorHandler(Err, Erl, "cNameEmails.ToStringText", "")
    End Function

    Public Sub FromStringText(ByVal StringToParse As String)
        On Error GoTo L0
        Dim result As Object = Nothing
        Dim SplitLine As Object = Nothing
        Dim SplitCat As Object = Nothing
        Dim newCat As cNameEmail
        ' The dictionary is replaced before parsing starts, so a blank input leaves it empty
        ' rather than keeping the old entries.
        Me.DicList = New Dictionary(Of String, cNameEmail)
        If Trim(CStr(fnz(StringToParse, VariantType.Char))) = "" Then Exit Sub
        result = Split(StringToParse, ":")
        For Each SplitLine In result
            SplitCat = Split(SplitLine, ";")
            newCat = New cNameEmail
            With newCat
                .Name = DecodeValue(Trim(CStr(fnz(SplitCat(0), VariantType.Char))))
                .Email = DecodeValue(fnz(SplitCat(1), VariantType.Char))
            End With
            ' Blank names are dropped, and for a repeated name only the first entry is kept.
            If newCat.Name <> "" Then
                If Not Me.DicList.ContainsKey(newCat.Name) Then
                    Me.DicList.Add(newCat.Name, newCat)
                End If
            End If
        Next
        newCat = Nothing
        Exit Sub
L0:
        subGlobalErrorHandler(Err, Erl, "cNameEmails.FromStringText", "")
    End Sub

End Class
