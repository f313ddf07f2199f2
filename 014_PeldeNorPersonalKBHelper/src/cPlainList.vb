''' <summary>
''' Holds a list of distinct strings in dicList and converts it to and from colon- or
''' separator-joined text, arrays, lists, list boxes and a spreadsheet-like object. The loaders skip
''' empty items and keys that are already present, and the string loaders then call SortDictionary,
''' so output follows ascending key order. The output methods walk dicList.Values in their current
''' order. Every method except the constructor traps errors and passes the error, line label and
''' method name to subGlobalErrorHandler.
''' </summary>
Public Class cPlainList

	''' <summary>
	''' Every loader here stores the same string as both key and value, so the key only serves to
	''' reject duplicates.
	''' </summary>
	Public dicList As Dictionary(Of String, String)

	Public ListName As String

	Public ChildName As String

	Sub New()

		dicList = New Dictionary(Of String, String)

	End Sub

	''' <summary>
	''' Sorts a copy of the keys with the default string comparer, then re-adds each pair to a new
	''' dictionary in that order and swaps it in. The old dictionary is cleared first, so any
	''' outside reference to it sees it empty.
	''' </summary>
	Private Sub SortDictionary()

10:		On Error GoTo L0

		Dim lstKeys As List(Of String)
		Dim dicList_Sorted As Dictionary(Of String, String)
		Dim strText As String
		Dim strKey As String

20:		lstKeys = dicList.Keys.ToList

30:		dicList_Sorted = New Dictionary(Of String, String)

40:		strText = ""
50:		lstKeys.Sort()
60:		strKey = ""

70:		For Each strKey In lstKeys

80:			If dicList.ContainsKey(strKey) Then

90:				strText = dicList.Item(strKey)

100:				dicList_Sorted.Add(strKey, strText)

110:			End If

120:		Next

130:		dicList.Clear()
140:		dicList = dicList_Sorted

150:		Exit Sub

L0:

160:		subGlobalErrorHandler(Err, Erl, "cPlainList.SortDictionary", "")

	End Sub
	''' <summary>
	''' Splits on colons, then decodes and trims each non-empty piece. dicList is not cleared, so
	''' new items merge with what is already there. For example, ":b::a:b" gives the pieces b, a and
	''' b, keeps two entries, and sorts them to a, b if DecodeValue leaves them unchanged.
	''' </summary>
	Public Sub FromString(strLists As String)

10:		Dim arrLists
		Dim strText As String

20:		strText = ""
30:		On Error GoTo L0

40:		If strLists <> "" Then

50:			arrLists = Split(strLists, ":")

60:			For Each i In arrLists

70:				If i <> "" Then

80:					strText = Trim(DecodeValue(i))

90:					If Not dicList.ContainsKey(strText) Then
100:						dicList.Add(strText, strText)
110:					End If

120:				End If

130:			Next

140:		End If

150:		SortDictionary()

160:		Exit Sub

L0:

170:		subGlobalErrorHandler(Err, Erl, "cPlainList.SetString", "")

	End Sub

	''' <summary>
	''' Replaces dicList and stores decoded pieces without trimming them, so " a" and "a" stay
	''' separate entries. Sorting is skipped when there are fewer than two entries.
	''' </summary>
	Public Sub FromString(JoinedList As String, strSeparator As String)

10:		Dim arrLists
		Dim strText As String

20:		On Error GoTo L0

30:		dicList = New Dictionary(Of String, String)

70:		If JoinedList <> "" Then

80:			arrLists = Split(JoinedList, strSeparator)

90:			For Each i In arrLists

100:				If i <> "" Then

110:					If Not dicList.ContainsKey(DecodeValue(i)) Then
140:						dicList.Add(DecodeValue(i), DecodeValue(i))
150:					End If

160:				End If

170:			Next

180:		End If

190:		If dicList.Count > 1 Then
200:			SortDictionary()
210:		End If

220:		Exit Sub

L0:

230:		subGlobalErrorHandler(Err, Erl, "cPlainList.SetString", "")

	End Sub



	''' <summary>
	''' Joins trimmed values with colons without encoding them. An empty list gives a one-slot array
	''' that joins to an empty string.
	''' </summary>
	Public Function ToStringText() As String

50:		On Error GoTo L0

		Dim arrList
		Dim intIndex As Integer
		Dim strText As String

		intIndex = 0

60:		If dicList.Count > 0 Then
70:			ReDim arrList(dicList.Count - 1)
80:		Else
90:			ReDim arrList(0)
100:		End If

110:		For Each vValue In dicList.Values

120:			arrList(intIndex) = Trim(vValue)

130:			intIndex = intIndex + 1

140:		Next

150:		strText = Join(arrList, ":")

160:		Return Trim(strText)

L0:

180:		subGlobalErrorHandler(Err, Erl, "cPlainList.GetString", "")

	End Function

	''' <summary>
	''' Builds a one-column, two-dimensional array with one row per entry. Blank values are skipped,
	''' so their rows stay unset at the end.
	''' </summary>
	Public Function ToArray()

40:		On Error GoTo L0

		Dim arrList
		Dim intIndex As Integer
		Dim vValue As String

		intIndex = 0

50:		ReDim arrList(dicList.Count - 1, 0)

60:		For Each vValue In dicList.Values

70:			If vValue <> "" Then

80:				arrList(intIndex, 0) = Trim(vValue)

90:				intIndex = intIndex + 1

100:			End If

110:		Next

120:		Return arrList

L0:

140:		subGlobalErrorHandler(Err, Erl, "cPlainList.GetArray", "")

	End Function
	Public Function ToListOfString() As List(Of String)

30:		On Error GoTo L0

10:		Dim lst As New List(Of String)

40:		For Each vValue In dicList.Values

50:			If vValue <> "" Then

60:				lst.Add(Trim(vValue))

70:			End If

80:		Next

90:		Return lst

L0:

110:		subGlobalErrorHandler(Err, Erl, "cPlainList.ToListOfString", "")

	End Function
	''' <summary>
	''' Replaces dicList with the trimmed, non-blank, distinct elements of the input and keeps their
	''' input order, because no sort follows.
	''' </summary>
	Public Sub FromArray(ArrayToSplit)

10:		On Error GoTo L0

20:		dicList = New Dictionary(Of String, String)

30:		For Each i In ArrayToSplit

40:			If Trim(i) <> "" Then

50:				If Not dicList.ContainsKey(Trim(i)) Then
60:					dicList.Add(Trim(i), Trim(i))
70:				End If

80:			End If

90:		Next

100:		Exit Sub


L0:

110:		subGlobalErrorHandler(Err, Erl, "cPlainList.SetArray", "")

	End Sub
	''' <summary>
	''' Loads rather than exports: it replaces dicList with the distinct non-empty texts in column 0
	''' of fps.ActiveSheet, reading rows 0 through NonEmptyRowCount + 1.
	''' </summary>
	Public Sub ToObject(fps As Object)

30:		On Error GoTo L0

		Dim strCodeName As String
		Dim intCounter As Long

40:		dicList = New Dictionary(Of String, String)

50:		For intCounter = 0 To fps.ActiveSheet.NonEmptyRowCount + 1
60:			strCodeName = fps.ActiveSheet.GetText(intCounter, 0)

70:			If strCodeName <> "" Then
80:				If Not dicList.ContainsKey(strCodeName) Then
90:					dicList.Add(strCodeName, strCodeName)
100:				End If
110:			End If

120:		Next

130:		Exit Sub

L0:

140:		subGlobalErrorHandler(Err, Erl, "cPlainList.ToObject", "")

	End Sub

	''' <summary>
	''' Slots left unfilled by skipped blanks join as empty fields. Trim removes only spaces, so for
	''' the values a, blank, b the result is a, tab, b, tab, then the appended tab and space.
	''' </summary>
	Public Function ToStringTab() As String

50:		On Error GoTo L0

		Dim arrList
		Dim intIndex As Integer
		Dim vValue As Object
		Dim strText As String

		intIndex = 0

60:		If dicList.Count > 0 Then
70:			ReDim arrList(dicList.Count - 1)
80:		Else
90:			ReDim arrList(0)
100:		End If

110:		For Each vValue In dicList.Values

120:			If Trim(vValue) <> "" Then
130:				arrList(intIndex) = Trim(vValue)

140:				intIndex = intIndex + 1
150:			End If

160:		Next

170:		strText = Join(arrList, vbTab)

180:		Return Trim(strText) & vbTab & " "

L0:

200:		subGlobalErrorHandler(Err, Erl, "cPlainList.GetString", "")

	End Function

	''' <summary>
	''' Appends to the list box without clearing it, then adds one empty item after the values.
	''' </summary>
	Public Sub ToListbox(ByRef LB As ListBox)

30:		On Error GoTo L0

		Dim vValue As Object
		Dim intIndex As Integer

40:		For Each vValue In dicList.Values

50:			If Trim(vValue) <> "" Then
60:				LB.Items.Add(Trim(vValue))
70:				intIndex = intIndex + 1
80:			End If

90:		Next

100:		LB.Items.Add("")

110:		Exit Sub

L0:

120:		subGlobalErrorHandler(Err, Erl, "cPlainList.ToListbox", "")

	End Sub

	Public Function ToString2(Optional strSeparator As String = vbCrLf) As String

50:		On Error GoTo L0

		Dim arrList
		Dim intIndex As Integer
		Dim strText As String

		intIndex = 0

60:		If dicList.Count > 0 Then
70:			ReDim arrList(dicList.Count - 1)
80:		Else
90:			ReDim arrList(0)
100:		End If

110:		For Each vValue In dicList.Values

120:			arrList(intIndex) = Trim(vValue)

130:			intIndex = intIndex + 1

140:		Next

150:		strText = Join(arrList, strSeparator)

160:		Return Trim(strText)

L0:

180:		subGlobalErrorHandler(Err, Erl, "cPlainList.GetString", "")

	End Function

	''' <summary>
	''' Encodes each value before joining. When the separator is the default carriage return plus
	''' line feed, the literal marker [SEP] is used instead. With blnSorted set, dicList itself is
	''' re-sorted.
	''' </summary>
	Public Function ToText(Optional strSeparator As String = vbCrLf, Optional blnSorted As Boolean = False) As String

		'Rodzaj Listy Prosta 

		Dim arrList
		Dim intIndex As Integer
		Dim vValue As String
		Dim AllValue As String
		Dim strText As String

50:		AllValue = ""

60:		On Error GoTo L0

		'Tablica elementow
70:		If dicList.Count > 0 Then
80:			ReDim arrList(dicList.Count - 1)
90:		Else
100:			ReDim arrList(0)
110:		End If

120:		If blnSorted Then

130:			If dicList.Count > 1 Then
140:				SortDictionary()
150:			End If

160:		End If

170:		For Each vValue In dicList.Values

180:			AllValue = EncodeValue(vValue)

190:			arrList(intIndex) = AllValue

200:			intIndex = intIndex + 1

210:		Next

220:		If strSeparator = vbCrLf Then

230:			strText = Join(arrList, "[SEP]")

240:		Else

250:			strText = Join(arrList, strSeparator)

260:		End If

270:		Return Trim(strText)

L0:

290:		subGlobalErrorHandler(Err, Erl, "cPlainList.GetString", "")

	End Function

	''' <summary>
	''' Sorts dicList in place when it has two or more entries, then joins the encoded values with
	''' the colon that the single-argument FromString splits on.
	''' </summary>
	Public Function ToText() As String

		'Rodzaj Listy Prosta 
		'Sortowana jest standardowo porzadkiem wzrastajacym

		Dim arrList
		Dim intIndex As Integer
		Dim vValue As String
		Dim AllValue As String
		Dim strText As String

50:		AllValue = ""

60:		On Error GoTo L0

		'Tablica elementow
70:		If dicList.Count > 0 Then
80:			ReDim arrList(dicList.Count - 1)
90:		Else
100:			ReDim arrList(0)
110:		End If


130:		If dicList.Count > 1 Then
140:			SortDictionary()
150:		End If


170:		For Each vValue In dicList.Values

180:			AllValue = EncodeValue(vValue)

190:			arrList(intIndex) = AllValue

200:			intIndex = intIndex + 1

210:		Next

250:		strText = Join(arrList, ":")

270:		Return Trim(strText)

L0:

290:		subGlobalErrorHandler(Err, Erl, "cPlainList.ToText", "")

	End Function

	''' <summary>
	''' The index is one-based, so 1 returns the first value. Zero, negative or too-large indices
	''' find no match and return Nothing.
	''' </summary>
	Public Function GetItem(index As Integer) As String

30:		On Error GoTo L0

		Dim vValue As String

		Dim intCounter As Integer

40:		For Each vValue In dicList.Values

50:			intCounter += 1

60:			If index = intCounter Then

70:				GetItem = Trim(vValue)
80:				Exit Function

90:			End If

100:		Next

110:		Exit Function

L0:

120:		subGlobalErrorHandler(Err, Erl, "cPlainList.GetItem", "")

	End Function

End Class
