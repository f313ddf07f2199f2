Namespace PeldeNor.OLAP.Helper
''' <summary>
''' One field chosen for the OLAP export of a folder: its Outlook name, Outlook type code, whether it
''' is a user-defined property, the measure function and the settings (CALCULATED.../COMPOSITE...).
''' </summary>
Public Class cOutlookField
	Public FieldName As String = ""
	Public FieldType As Integer
	Public UserDefined As Boolean
	Public FunctionName As String = ""
	Public Settings As String = ""
	Public Selected As Boolean
End Class

''' <summary>
''' The fields of a folder, read from the registry value "Fields": rows separated by ROW_SEPARATOR,
''' each "name;type;user-defined;function;settings".
''' </summary>
Public Class cOutlookFields
	Public dicList As New Generic.Dictionary(Of String, cOutlookField)

	Public Const MAPI_STRING_NAMESPACE As String = "http://schemas.microsoft.com/mapi/string/{00020329-0000-0000-C000-000000000046}/"

	''' <summary>
	''' Each row that has a name is added once and marked Selected; a row with fewer than five
	''' values raises an error to the handler, which leaves the rows read so far.
	''' </summary>
	Public Sub FromString(ByVal strFields As String)
10:		On Error GoTo ehandler
		Dim strRow As Object
		Dim arrValues As Object
		Dim objField As cOutlookField

20:		If Trim(strFields) = "" Then Exit Sub

30:		For Each strRow In Split(strFields, ROW_SEPARATOR)
40:			If Trim(strRow) <> "" Then
50:				arrValues = Split(strRow, COLUMN_SEPARATOR)
60:				objField = New cOutlookField
70:				With objField
80:					.FieldName = Replace(Replace(arrValues(0), SEMI_COLON_ENCODE, ";"), COLON_ENCODE, ":")
90:					.FieldType = CInt(arrValues(1))
100:					.UserDefined = CBool(CInt(arrValues(2)))
110:					.FunctionName = arrValues(3)
120:					.Settings = Replace(Replace(arrValues(4), SEMI_COLON_ENCODE, ";"), COLON_ENCODE, ":")
130:					.Selected = True
				End With
140:				If objField.FieldName <> "" And Not dicList.ContainsKey(objField.FieldName) Then
150:					dicList.Add(objField.FieldName, objField)
				End If
			End If
		Next

160:		Exit Sub
ehandler:
170:		subGlobalErrorHandler(Err, Erl, "cOutlookFields.FromString", "")
	End Sub

	''' <summary>
	''' The column list of the MAPI table query: the selected plain fields by name, user-defined
	''' fields by their quoted MAPI string property name (the names cData.FromRS reads back).
	''' </summary>
	Public Function ToSQL() As String
10:		On Error GoTo ehandler
		Dim strSQL As String = ""
		Dim objField As cOutlookField
		Dim strColumn As String

20:		For Each objField In dicList.Values
30:			If objField.Settings = "" And objField.Selected Then
40:				If objField.UserDefined Then
50:					strColumn = """" & MAPI_STRING_NAMESPACE & objField.FieldName & """"
				Else
60:					strColumn = objField.FieldName
				End If
70:				If strSQL = "" Then
80:					strSQL = strColumn
				Else
90:					strSQL = strSQL & ", " & strColumn
				End If
			End If
		Next

100:	Return strSQL
ehandler:
110:	subGlobalErrorHandler(Err, Erl, "cOutlookFields.ToSQL", "")
	End Function
End Class
End Namespace
