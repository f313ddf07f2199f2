Imports System.Xml.Linq

''' <summary>
''' Named team options, kept as one text in the settings item's field strTPS0.
''' </summary>
Public Class cGeneralSettings
    Public dicList As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)

    Public Sub FromString(ByVal strData As String)
10:     On Error GoTo L0
20:     dicList.Clear()
30:     If Trim(strData & "") = "" Then Exit Sub
40:     For Each x As XElement In XElement.Parse(strData).Elements("S")
50:         dicList(CStr(x.Attribute("n"))) = x.Value
60:     Next
        Exit Sub
L0:
70:     Call subGlobalErrorHandler(Err, Erl(), "GeneralSettings.FromString", "")
    End Sub

    Public Function ToStringText() As String
10:     On Error GoTo L0
20:     Return New XElement("Settings", dicList.Select(Function(kv) New XElement("S", New XAttribute("n", kv.Key), kv.Value))).ToString(SaveOptions.DisableFormatting)
L0:
30:     Call subGlobalErrorHandler(Err, Erl(), "GeneralSettings.ToStringText", "")
        Return ""
    End Function

    Public Sub SetValue(ByVal PropName As String, ByVal Value As Object)
        dicList(PropName) = CStr(fncNZ(Value, VariantType.String))
    End Sub

    ''' <summary>The option converted to intDataType; an absent option gives the empty value of that type.</summary>
    Public Function GetValue(ByVal PropName As String, Optional ByVal intDataType As VariantType = VariantType.String) As Object
        Dim strValue As String = Nothing
        If Not dicList.TryGetValue(PropName, strValue) Then strValue = Nothing
        Return fncNZ(strValue, intDataType)
    End Function
End Class
