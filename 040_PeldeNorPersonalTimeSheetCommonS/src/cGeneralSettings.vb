''' <summary>
''' Holds named settings as string key/value pairs and turns them into one line of text and back.
''' FromString splits the text on ":" into records and each record on ";" into a key and an encoded
''' value; ToText writes the same layout, encoding key and value. SetValue inserts or overwrites a
''' value, and GetValue converts the stored string to the requested type, or returns a typed default
''' when the key is absent.
''' </summary>
Public Class cGeneralSettings
    Public dicList As Dictionary(Of String, String)
    Sub New()
        dicList = New Dictionary(Of String, String)
    End Sub
    ''' <summary>
    ''' Replaces the whole dictionary first, so blank input leaves it empty; a repeated key keeps
    ''' its first value. Example: "a;1:b;2" gives a and b with their values decoded.
    ''' </summary>
    Public Sub FromString(ByVal strData As String)
10: Dim s As Object
20: Dim x As Object
30: Dim y As Long
50: On Error GoTo L0

60:     dicList = New Dictionary(Of String, String)

70:     If Trim(strData) = "" Then Exit Sub

80:     s = Split(strData, ":")

90:     y = 0

100:    For Each x In s
110:        y = y + 1
120:        x = Split(x, ";")
130:        If dicList.ContainsKey(x(0)) = False Then
140:            dicList.Add(x(0), DecodeValue(x(1)))
150:        End If
160:    Next

170:    Exit Sub
' A record without ";" makes x(1) fail and lands here, keeping the entries parsed before it.
L0:
180:    Call subGlobalErrorHandler(Err, Erl, "GeneralSettings.FromString", "")
End Sub
''' <summary>
''' Puts ":" only between records, so one entry gives "key;value" and an empty dictionary gives "".
''' </summary>
Public Function ToText()
10: Dim s As Object
20: Dim x As String = ""
30: Dim y As String = ""
40: Dim z As String = ""
50: On Error GoTo L0

60:     If dicList.Count > 0 Then
70:         For Each s In dicList.Keys
80:             x = EncodeValue(s) & ";"

90:             z = dicList(s)
100:            x = x & EncodeValue(z)

110:            If y <> "" Then
120:                y = y & ":" & x
130:            Else
140:                y = x
150:            End If
160:        Next
170:    End If


180:    ToText = y

190:    Exit Function
L0:
200:    Call subGlobalErrorHandler(Err, Erl, "GeneralSettings.ToText", "")
End Function
''' <summary>
''' Stores the value as given; encoding happens only when ToText writes it out.
''' </summary>
Public Sub SetValue(ByVal PropName As String, ByVal Value As String)

    If dicList.ContainsKey(PropName) Then
        dicList(PropName) = Value
    Else
        dicList.Add(PropName, Value)
    End If

End Sub
''' <summary>
''' A Boolean that fails to convert is ignored under Resume Next, leaving the result Nothing, and
''' non-numeric text asked for as Integer, Long, Double or Currency gives 0.
''' </summary>
Public Function GetValue(ByVal PropName As String, Optional ByVal intDataType As VariantType = VariantType.String) As Object
10: Dim x As Object
20: Dim dtmDate As Date
30: On Error GoTo L1

40:     If dicList.ContainsKey(PropName) Then

50:         Select Case intDataType
                ' Both types return the stored string unchanged.
                Case VariantType.String, VariantType.Char
60:                 GetValue = dicList(PropName)
70:             Case VariantType.Boolean
80:                 x = dicList(PropName)
                    'On Error Handling
90:                 On Error Resume Next
100:                GetValue = CBool(x)
110:                Err.Clear()
120:            Case VariantType.Integer
130:                x = dicList(PropName)
140:                If IsNumeric(x) Then
150:                    GetValue = CInt(x)
160:                Else
170:                    GetValue = 0
180:                End If
190:            Case VariantType.Date
200:                x = dicList(PropName)
210:                GetValue = mFileHandling.GetCuluturedDate(x)
220:            Case VariantType.Long
230:                x = dicList(PropName)
240:                If IsNumeric(x) Then
250:                    GetValue = CLng(x)
260:                Else
270:                    GetValue = 0
280:                End If

290:            Case VariantType.Double, VariantType.Currency
300:                x = dicList(PropName)
310:                If IsNumeric(x) Then
320:                    GetValue = CDbl(x)
330:                Else
340:                    GetValue = 0
350:                End If
360:        End Select

        Else
370:        Select Case intDataType
                ' Unassigned dtmDate supplies the default Date, all numeric types get a boxed
                ' Integer 0, and Char falls through to Nothing.
                Case VariantType.Date
380:                GetValue = dtmDate
390:            Case VariantType.String
400:                GetValue = ""
410:            Case VariantType.Boolean
420:                GetValue = False
430:            Case VariantType.Integer, VariantType.Double, VariantType.Currency, VariantType.Long
440:                GetValue = CInt(0)
450:        End Select

        End If

460:    Exit Function
L1:

470:    Call subGlobalErrorHandler(Err, Erl, "cGeneralSettings.GetValue", "")

End Function
End Class
