''' <summary>
''' Keeps a list of unique string values in a dictionary of cPair objects, keyed by each item's own
''' Value text, and copies that list to and from list boxes, combo boxes, a spreadsheet grid, arrays
''' and joined strings. Every loader builds a fresh dictionary and keeps only the first copy of a
''' repeated value, and FromString and FromArray also sort it through SortDictionary. Every output
''' walks dicList.Values in the dictionary's enumeration order, so sorting affects what they
''' produce. ToText with ":" and FromString form a pair, running each value through EncodeValue and
''' DecodeValue. Errors go to subGlobalErrorHandler with a procedure label.
''' </summary>
Public Class cSingleList

    ''' <summary>
    ''' No method in this class reads or writes this field.
    ''' </summary>
    Public ListName As String   'maybe so in future we can pick collections of these
    ''' <summary>
    ''' Public, so callers can replace it; each loader assigns a new instance rather than clearing
    ''' the one it holds.
    ''' </summary>
    Public dicList As Dictionary(Of String, cPair)

    Public Sub New()
        dicList = New Dictionary(Of String, cPair)
    End Sub

    Public Sub PopulateListBox(ByRef cmbCombo As ListBox, Optional AddEmptyItem As Boolean = False)
        On Error GoTo PROC_ERR

        Dim stritem
        Dim blnText As Boolean
        ' The current selection is captured before the items are cleared so that it can be put
        ' back afterwards.
        Dim strSelValue As String = cmbCombo.SelectedValue

        If Err.Number <> 0 Then
            strSelValue = cmbCombo.Text
            ' blnText records that the text, rather than SelectedValue, is the thing to restore.
            blnText = True
        End If

        cmbCombo.Items.Clear()
        For Each stritem In Me.dicList.Keys
            ' Keys are added, so each unique value appears once, in dictionary order.
            cmbCombo.Items.Add(CStr(stritem))
        Next

        ' The blank choice is a single space, placed after all real items.
        If AddEmptyItem = True Then cmbCombo.Items.Add(" ")

        If strSelValue <> "" Then
            If blnText Then
                cmbCombo.Text = strSelValue
            Else
                cmbCombo.SelectedValue = strSelValue
            End If
        End If

        Exit Sub

PROC_ERR:
        subGlobalErrorHandler(Err, Erl, "Pair.PopulateListBox", "")
    End Sub

    ''' <summary>
    ''' Shows the Value of each pair, skipping values that are empty or only spaces, and keeps
    ''' whatever the user had already typed.
    ''' </summary>
    Public Sub PopulateComboList(cmbCombo As ComboBox, Optional strDefaultValue As String = "", Optional blnEmptyWhiteSpace As Boolean = False)
        Dim strItem As String = ""
        Dim strExisting As String
        Dim intCount As Integer

        ' Resume Next lets every failing statement fall through to the next one, including the
        ' Text assignments below.
        On Error Resume Next
        strExisting = cmbCombo.Text
        cmbCombo.Items.Clear()

        For Each strPairValue As cPair In dicList.Values
            strItem = strPairValue.Value

            If Trim(strItem) <> "" Then
                cmbCombo.Items.Add(strItem)
            End If
        Next

        If blnEmptyWhiteSpace Then
            cmbCombo.Items.Add("")
        End If

        ' Existing text beats the passed default: with text "Red" and default "Blue", "Red" is the
        ' value restored.
        If strExisting <> "" Then
            strDefaultValue = strExisting
        End If

        If strDefaultValue <> "" Then
            On Error Resume Next
            cmbCombo.Text = strDefaultValue

            If strExisting <> "" Then cmbCombo.Text = strExisting

            ' If setting Text raised an error, the error is cleared and the items are scanned for
            ' an exact match, which is then selected by index.
            If Err.Number <> 0 Then
                Err.Clear()
                For intCount = 0 To cmbCombo.Items.Count - 1
                    If cmbCombo.Items(intCount) = strDefaultValue Then
                        cmbCombo.SelectedIndex = intCount
                        Exit For
                    End If
                Next
            End If
        End If

        Exit Sub

PROC_ERR:
        subGlobalErrorHandler(Err, Erl, "SingleList.PopulateComboList", "")
    End Sub

    ''' <summary>
    ''' Reads column 0 of the active sheet, from row 0 to NonEmptyRowCount+1; with 3 non-empty rows,
    ''' rows 0 to 4 are read. Empty cells are skipped, the first copy of a repeated value wins, and
    ''' nothing is sorted.
    ''' </summary>
    Public Sub ToObject(fps As FarPoint.Win.Spread.FpSpread)
        Dim lngCount As Long
        Dim objPair As cPair

        On Error GoTo PROC_ERR
        dicList = New Dictionary(Of String, cPair)

        If fps.ActiveSheet.NonEmptyRowCount > 0 Then
            For lngCount = 0 To fps.ActiveSheet.NonEmptyRowCount + 1
                objPair = New cPair
                objPair.Value = fps.ActiveSheet.GetText(lngCount, 0)
                If objPair.Value <> "" Then
                    If Not dicList.ContainsKey(objPair.Value) Then
                        dicList.Add(objPair.Value, objPair)
                    End If
                End If
            Next
        End If

        Exit Sub

PROC_ERR:
        subGlobalErrorHandler(Err, Erl, "SingleList.ToObject", "")
    End Sub

    ''' <summary>
    ''' Sorts the keys with the default string comparison, then rebuilds the dictionary by adding
    ''' entries in that order, which is the order later loops over Values see.
    ''' </summary>
    Private Sub SortDictionary()
        On Error GoTo PROC_ERR

        Dim keylist As List(Of String) = dicList.Keys.ToList
        Dim SortedDic As New Dictionary(Of String, cPair)
        Dim objPair As cPair = Nothing
        keylist.Sort()
        Dim strThisKey As String = ""
        For Each strKey As String In keylist
            strThisKey = strKey
            If dicList.ContainsKey(strThisKey) Then
                objPair = dicList.Item(strThisKey)
                SortedDic.Add(strThisKey, objPair)
            End If

        Next

        ' The old dictionary is emptied before the reference moves, so any caller still holding it
        ' sees an empty list.
        dicList.Clear()
        dicList = SortedDic

        Exit Sub

PROC_ERR:
        subGlobalErrorHandler(Err, Erl, "cSingleList.SortDictionary", "")
    End Sub

    ''' <summary>
    ''' Appends to LB without clearing it, so repeated calls add the items again. Blank values are
    ''' skipped, and one " " item follows the values whenever the list has any.
    ''' </summary>
    Public Function ToListBox(ByRef LB As System.Windows.Forms.ListBox) As String
        Dim intCount As Integer
        Dim lngCount As Long
        Dim objPair As cPair

        lngCount = 0
        On Error GoTo PROC_ERR
        If dicList.Count > 0 Then
            For Each objPair In dicList.Values
                lngCount += 1
                If Trim(objPair.Value) <> "" Then
                    LB.Items.Add(objPair.Value)
                    intCount = intCount + 1
                End If
            Next
            LB.Items.Add(" ")
        End If
        Exit Function
PROC_ERR:
        subGlobalErrorHandler(Err, Erl, "cSingleList.ToListBox", "")
    End Function

    ''' <summary>
    ''' index is 1-based: index 2 returns the second value, trimmed. An index outside 1 to Count
    ''' leaves the result as Nothing.
    ''' </summary>
    Public Function GetItem(index As Integer) As String
        Dim intCount As Integer

        On Error GoTo PROC_ERR

        For Each objPair As cPair In dicList.Values
            intCount = intCount + 1
            If index = intCount Then
                GetItem = Trim(objPair.Value)
                Exit Function
            End If
        Next

        Exit Function
PROC_ERR:
        subGlobalErrorHandler(Err, Erl, "SingleList.GetItem", "")
    End Function

    ''' <summary>
    ''' Returns "" for an empty list, otherwise the first value trimmed.
    ''' </summary>
    Public Function FirstItem() As String
        Dim intCount As Integer

        On Error GoTo PROC_ERR

        FirstItem = ""
        For Each objPair As cPair In dicList.Values
            intCount = intCount + 1
            If intCount = 1 Then
                FirstItem = Trim(objPair.Value)
                Exit Function
            End If
        Next

        Exit Function
PROC_ERR:
        subGlobalErrorHandler(Err, Erl, "SingleList.FirstItem", "")
    End Function

    ''' <summary>
    ''' Produces the colon-joined form that FromString reads. Values "a" and "b" give
    ''' EncodeValue("a") &amp; ":" &amp; EncodeValue("b"). An empty list joins a one-slot array and
    ''' gives "".
    ''' </summary>
    Public Function ToText() As String
        Dim objPair As cPair
        Dim arrValues
        Dim intCount As Integer
        Dim strReturn, strFinal As String

        strReturn = ""
        On Error GoTo PROC_ERR
        If dicList.Count > 0 Then
            ReDim arrValues(dicList.Count - 1)
        Else
            ReDim arrValues(0)
        End If
        For Each objPair In dicList.Values
            strReturn = EncodeValue(objPair.Value)
            arrValues(intCount) = strReturn
            intCount += 1
        Next
        strFinal = Join(arrValues, ":")
        ToText = Trim(strFinal)
        Exit Function
PROC_ERR:
        subGlobalErrorHandler(Err, Erl, "SingleList.GetString", "")
    End Function

    Public Function ToText(strSeparator As String, Optional blnSorted As Boolean = False) As String
        Dim objPair As cPair
        Dim arrValues
        Dim intCount As Integer
        Dim strReturn, strFinal As String

        strReturn = ""
        On Error GoTo PROC_ERR

        If dicList.Count > 0 Then
            ReDim arrValues(dicList.Count - 1)
        Else
            ReDim arrValues(0)
        End If

        ' Sorting changes dicList itself, not only this output, so later calls also see the sorted
        ' order.
        If blnSorted Then
            If dicList.Count > 1 Then
                SortDictionary()
            End If
        End If

        For Each objPair In dicList.Values
            strReturn = EncodeValue(objPair.Value)
            arrValues(intCount) = strReturn
            intCount += 1
        Next

        ' A vbCrLf separator is swapped for the literal marker "[SEP]". Any other separator is
        ' used as given.
        If strSeparator = vbCrLf Then   'cant pass as parameter
            strFinal = Join(arrValues, "[SEP]")
        Else
            strFinal = Join(arrValues, strSeparator)
        End If

        ToText = Trim(strFinal)
        Exit Function
PROC_ERR:
        subGlobalErrorHandler(Err, Erl, "SingleList.GetString", "")
    End Function

    ''' <summary>
    ''' Splits on ":", so "a::b" yields the pieces "a" and "b" and the empty middle piece is
    ''' dropped. Each piece is decoded and stored under its decoded text. The result is sorted when
    ''' it holds more than one item.
    ''' </summary>
    Public Sub FromString(JoinedList As String)
        Dim arrValues
        Dim strValue
        Dim objPair As cPair

        On Error GoTo PROC_ERR

        dicList = New Dictionary(Of String, cPair)

        If JoinedList <> "" Then
            arrValues = Split(JoinedList, ":")
            For Each strValue In arrValues
                If strValue <> "" Then
                    If Not dicList.ContainsKey(strValue) Then
                        objPair = New cPair
                        objPair.Value = DecodeValue(strValue)
                        dicList.Add(objPair.Value, objPair)
                    End If
                End If
            Next
        End If
        If dicList.Count > 1 Then
            SortDictionary()
        End If

        Exit Sub

PROC_ERR:
        subGlobalErrorHandler(Err, Erl, "SingleList.FromString2", "")
    End Sub


    ''' <summary>
    ''' Each item is read as a String. Repeated items keep their first copy, blank items are kept,
    ''' and no sort is done.
    ''' </summary>
    Public Sub FromListBox(ByRef ListBox As ListBox)
        'this procedure will get items from a listbox

        On Error GoTo PROC_ERR

        Dim objPair As cPair
        Dim strItem As String
        dicList = New Dictionary(Of String, cPair)

        For Each strItem In ListBox.Items
            If Not dicList.ContainsKey(strItem) Then
                objPair = New cPair
                objPair.Value = strItem
                dicList.Add(objPair.Value, objPair)
            End If
        Next

        Exit Sub

PROC_ERR:
        subGlobalErrorHandler(Err, Erl, "SingleList.FromListBox", "")
    End Sub

    Public Function RandomItem() As String
        'return a random item
        Dim objPair As cPair

        On Error GoTo PROC_ERR

        ' Rnd is in [0,1) and CInt rounds to the nearest whole number. With 5 items, 0.6 becomes
        ' 2.4 and picks index 2, so indices 0 and 4 each cover a range half as wide as the middle
        ' ones.
        Dim index As Integer = CInt(Rnd() * (dicList.Count - 1))

        objPair = dicList.ElementAt(index).Value

        RandomItem = objPair.Value

        Exit Function

PROC_ERR:
        subGlobalErrorHandler(Err, Erl, "SingleList.RandomItem", "")
    End Function

    ''' <summary>
    ''' Accepts anything For Each can walk. Items whose CStr text trims to empty are skipped, but
    ''' the stored value is the untrimmed item. The list is sorted when it holds more than one item.
    ''' </summary>
    Public Sub FromArray(ArrayToSplit As Object)
        Dim objPair As cPair

        On Error GoTo PROC_ERR

        dicList = New Dictionary(Of String, cPair)

        For Each item As Object In ArrayToSplit
            If Trim(CStr(item)) <> "" Then
                objPair = New cPair
                objPair.Value = item
                If Not dicList.ContainsKey(objPair.Value) Then
                    dicList.Add(objPair.Value, objPair)
                End If
            End If
        Next
        If dicList.Count > 1 Then
            SortDictionary()
        End If

        Exit Sub

PROC_ERR:
        subGlobalErrorHandler(Err, Erl, "SingleList.SetArray", "")
    End Sub

    ''' <summary>
    ''' Late-bound: expects an object with ListCount and a zero-based List(index), which is why the
    ''' 1-based counter reads List(intCount - 1).
    ''' </summary>
    Public Sub FromComboOrList(cmbCombo As Object)
        Dim intCount As Integer
        Dim objPair As cPair

        On Error GoTo PROC_ERR

        dicList = New Dictionary(Of String, cPair)

        For intCount = 1 To cmbCombo.ListCount
            objPair = New cPair
            objPair.Value = cmbCombo.List(intCount - 1)

            If Not dicList.ContainsKey(objPair.Value) Then
                dicList.Add(objPair.Value, objPair)
            End If
        Next

        Exit Sub

PROC_ERR:
        subGlobalErrorHandler(Err, Erl, "SingleList.GetControl", "")
    End Sub


    ''' <summary>
    ''' Returns a Count-by-1 two-dimensional array. Empty values are skipped, so their slots stay
    ''' unfilled at the end: with three values, one of them empty, rows 0 and 1 are filled and row 2
    ''' is Nothing.
    ''' </summary>
    Public Function ToArray() As Object

        Dim intCount As Integer
        Dim objPair As cPair
        Dim arrValues
        On Error GoTo PROC_ERR
        ReDim arrValues(dicList.Count - 1, 0)

        For Each objPair In dicList.Values
            If objPair.Value <> "" Then
                arrValues(intCount, 0) = objPair.Value
                intCount = intCount + 1
            End If
        Next

        ToArray = arrValues

        Exit Function

PROC_ERR:
        subGlobalErrorHandler(Err, Erl, "SingleList.GetArray", "")
    End Function


    ''' <summary>
    ''' Values are joined raw, without EncodeValue. Trim removes spaces only, and a tab plus a space
    ''' is always appended, so "a" and "b" give "a", tab, "b", tab, space.
    ''' </summary>
    Public Function ToStringTab() As String
        Dim objPair As cPair
        Dim arrValues
        Dim intCount As Integer
        Dim strReturn As String

        On Error GoTo PROC_ERR
        If dicList.Count > 0 Then
            ReDim arrValues(dicList.Count - 1)
        Else
            ReDim arrValues(0)
        End If
        For Each objPair In dicList.Values
            If objPair.Value <> "" Then
                arrValues(intCount) = objPair.Value
                intCount = intCount + 1
            End If
        Next
        strReturn = Join(arrValues, vbTab)
        ToStringTab = Trim(strReturn) & vbTab & " "
        Exit Function
PROC_ERR:
        subGlobalErrorHandler(Err, Erl, "SingleList.GetString", "")
    End Function

    ''' <summary>
    ''' Same encoding as ToText, but the separator defaults to vbCrLf and is always used as given.
    ''' </summary>
    Public Function ToString2(Optional strSeparator As String = vbCrLf) As String

        Dim objPair As cPair
        Dim arrValues
        Dim intCount As Integer
        Dim strReturn, strFinal As String
        strReturn = ""

        On Error GoTo PROC_ERR
        If dicList.Count > 0 Then
            ReDim arrValues(dicList.Count - 1)
        Else
            ReDim arrValues(0)
        End If
        For Each objPair In dicList.Values
            strReturn = EncodeValue(objPair.Value)
            arrValues(intCount) = strReturn
            intCount += 1
        Next

        strFinal = Join(arrValues, strSeparator)
        ToString2 = Trim(strFinal)
        Exit Function
PROC_ERR:
        subGlobalErrorHandler(Err, Erl, "SingleList.ToString2", "")
    End Function

End Class
