''' <summary>
''' The reply templates (KB as file, inline or address; reply to caller or technician), keyed by
''' name; kept as name;text records joined with ":" (both encoded).
''' </summary>
Public Class cReplyTemplates
    Public dicList As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)

    Public Function GetValue(ByVal strName As String) As Object
        Dim strValue As String = ""
        If dicList.TryGetValue(ConvertDisplayNameToDBName(strName), strValue) Then Return strValue
        Return ""
    End Function

    Public Sub SetValue(ByVal strName As String, ByVal Value As Object)
        dicList(ConvertDisplayNameToDBName(strName)) = CStr(fncNZ(Value, VariantType.String))
    End Sub

    ''' <summary>A display name (REPLY_MESSAGETEMPLATE_DISPLAY) gives the stored name of the same index; any other name passes through.</summary>
    Private Function ConvertDisplayNameToDBName(ByVal strName As String) As String
        Dim intIndex As Integer = If(REPLY_MESSAGETEMPLATE_DISPLAY Is Nothing OrElse strName = "", -1, Array.IndexOf(REPLY_MESSAGETEMPLATE_DISPLAY, strName))
        If intIndex < 0 Then Return strName
        Return {TEMPLATE_FILE, TEMPLATE_INLINE, TEMPLATE_URL, TEMPLATE_EMAIL_REPLY, TEMPLATE_EMAIL_TECH_REPLY}(intIndex)
    End Function

    Public Sub FromString(ByVal strData As String)
10:     On Error GoTo L0
20:     dicList.Clear()
30:     If Trim(strData & "") = "" Then Exit Sub
40:     For Each strRecord As String In Split(strData, ":")
50:         Dim arrFields() As String = Split(strRecord, ";")
60:         If UBound(arrFields) > 0 Then dicList(DecodeValue(arrFields(0))) = DecodeValue(arrFields(1))
70:     Next
        Exit Sub
L0:
80:     Call subGlobalErrorHandler(Err, Erl, "ReplyTemplates.FromString", "")
    End Sub

    Public Function ToStringValues() As String
        Return Join(dicList.Select(Function(kv) EncodeValue(kv.Key) & ";" & EncodeValue(kv.Value)).ToArray, ":")
    End Function
End Class
