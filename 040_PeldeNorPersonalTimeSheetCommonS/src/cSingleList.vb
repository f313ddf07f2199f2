' Keeps a list of unique strings in dicList, each wrapped in a cPair keyed by its Value, and moves
' that list between list controls, combo boxes, delimited text, arrays, a FarPoint sheet and a
' DataTable. Every loader replaces dicList with a fresh dictionary and skips values already
' present, so each key appears once. FromRecordset and FromArray then call SortDictionary to put
' the keys in order. The readers and writers walk dicList in its enumeration order, so the order
' left by loading or sorting is the order they output. ToText and FromString are a pair: one joins
' encoded values with ":", the other splits them back.
Option Explicit On
Imports System.Windows.Forms
Imports FarPoint.Win.Spread
Public Class cSingleList
    Public ListName As String
    ''' <summary>
    ''' Keyed by each pair's Value, so the key and the stored value are the same text.
    ''' </summary>
    Public dicList As Dictionary(Of String, cPair)
    Public Sub New()
        dicList = New Dictionary(Of String, cPair)
    End Sub

    ''' <summary>
    ''' Refills the list box from the dictionary keys and then tries to put back the selection it
    ''' had before the refill.
    ''' </summary>
    Public Sub PopulateListBox(ByRef cmbCombo As ListBox, Optional AddEmptyItem As Boolean = False)

        '// REQUIREMENTS FOR THIS SUB:
        '// 1. NO REFERENCES
        '// 7. IF ADDEMPTYITEM = TRUE THEN ADD AN ITEM
        '// 8. IF SELECTEDITEM <> "" THEN    RESET TO SELECTEDITEM

        Dim vntKey As Object
        Dim strSelectedItem As String

        Dim blnUseTextPath As Boolean

        ' SelectedValue is tried first. If reading it raises an error, the current Text is used
        ' instead, and blnUseTextPath records which of the two to restore later.
        On Error Resume Next
        strSelectedItem = cmbCombo.SelectedValue
        If Err.Number <> 0 Then
            strSelectedItem = cmbCombo.Text
            Err.Clear()
            blnUseTextPath = True
        End If

        On Error Resume Next
        cmbCombo.Items.Clear()
        ' Resume Next stays in force here, so a failing Add is skipped and does not go to
        ' PROC_ERR.
        For Each vntKey In dicList.Keys
            cmbCombo.Items.Add((CType(vntKey, String)))
        Next

        If AddEmptyItem = True Then
            ' The "empty" entry is a single space, not a zero-length string.
            cmbCombo.Items.Add(" ")
        End If

        ' An empty or Nothing earlier selection compares equal to "", so nothing is restored in
        ' that case.
        If strSelectedItem <> "" Then
            If blnUseTextPath = True Then
                cmbCombo.Text = strSelectedItem
            Else
                cmbCombo.SelectedValue = strSelectedItem
            End If
        End If
        Exit Sub

PROC_ERR:
        subGlobalErrorHandler(Err, Erl, "Pair.PopulateListBox", "")
    End Sub

    ''' <summary>
    ''' Fills the combo from the pair values rather than the keys, then applies strDefaultValue.
    ''' </summary>
    Public Sub PopulateComboList(cmbCombo As System.Windows.Forms.ComboBox, Optional strDefaultValue As String = "", Optional blnEmptyWhiteSpace As Boolean = False)

        'TOP OF PROCESS:

        Dim strValue As String = ""

        Dim vntKey As cPair
        Dim p As Integer

        '*****************************
        '* POPULATE THE COMBO LIST   *
        '* take everything from the  *
        '* list's values             *
        '*****************************


        On Error Resume Next
        'Clear out the control
        cmbCombo.Text = ""
        cmbCombo.Items.Clear()

        'Fill the control with the options from the list
        For Each vntKey In dicList.Values


REFILL_THE_CONTROL:
            strValue = vntKey.Value
            ' Blank or whitespace-only values are left out of the combo.
            If Trim(strValue) = "" Then GoTo CONTINUE_NEXT_FOR
            cmbCombo.Items.Add(strValue)
CONTINUE_NEXT_FOR:
        Next

        ' Unlike PopulateListBox, this extra entry is a true zero-length string and goes after all
        ' the values.
        If blnEmptyWhiteSpace Then
            cmbCombo.Items.Add("")
        End If


        '*****************************
        '* SET DEFAULT VALUE         *
        '*  Assign the default value *
        '*  requested                *
        '*****************************

SET_DEFAULT:
        On Error Resume Next
        cmbCombo.Text = strDefaultValue
        ' If setting Text raises, the items are scanned for an exact match instead. For example,
        ' with items A, B, C and default "B", SelectedIndex becomes 1.
        If Err.Number <> 0 Then
            Err.Clear()

            On Error Resume Next
            For p = 0 To cmbCombo.Items.Count - 1
                If cmbCombo.Items.Item(p) = strDefaultValue Then
                    cmbCombo.SelectedIndex = p
                    Exit For
                End If
            Next p
        End If

        Exit Sub

PROC_ERR:
        subGlobalErrorHandler(Err, Erl, "SingleList.PopulateComboList", "")

    End Sub

    ''' <summary>
    ''' Rebuilds the list from column 0 of the active sheet, skipping empty cells and repeated text.
    ''' Sheet order is kept, with no sort.
    ''' </summary>
    Public Sub ToObject(fps As FpSpread)

        '// 1. INPUT FROM THE ACTIVE SHEET, FIRST COLUMN
        '// INITIALIZE VARIABLES:

        Dim vntRow As Long
        Dim p As cPair

        On Error GoTo PROC_ERR

        dicList = New Dictionary(Of String, cPair)

        If fps.ActiveSheet.NonEmptyRowCount > 0 Then
            ' The loop runs two rows past NonEmptyRowCount. For example, a count of 3 reads rows 0
            ' to 4, and any empty cells among them are dropped by the check below.
            For vntRow = 0 To fps.ActiveSheet.NonEmptyRowCount + 1
                p = New cPair()
                p.Value = fps.ActiveSheet.GetText(vntRow, 0)
                If p.Value <> "" Then
                    If Not dicList.ContainsKey(p.Value) Then
                        dicList.Add(p.Value, p)
                    End If
                End If
            Next
        End If

        'FOOTER:
        Exit Sub

PROC_ERR:
        subGlobalErrorHandler(Err, Erl, "SingleList.ToObject", "")

    End Sub

    ''' <summary>
    ''' Rebuilds dicList by inserting its keys in ascending order. Later loops over Keys or Values
    ''' then follow that order, because the code relies on the dictionary enumerating in insertion
    ''' order.
    ''' </summary>
    Private Sub SortDictionary()

        On Error GoTo PROC_ERR
        Dim keyList = dicList.Keys.ToList()
        Dim dicSorted = New Dictionary(Of String, cPair)
        Dim dp As cPair = Nothing
        ' List(Of String).Sort uses the default string comparer. For example, keys "b", "A", "c"
        ' come out as A, b, c.
        keyList.Sort()
        Dim kk As String = ""
        For Each kk In keyList
            If dicList.ContainsKey(kk) Then
                dp = dicList.Item(kk)
                dicSorted.Add(kk, dp)
            End If
        Next
        dicList.Clear()
        dicList = dicSorted

        Exit Sub
PROC_ERR:
        subGlobalErrorHandler(Err, Erl, "cSingleList.SortDictionary", "")
    End Sub

    ''' <summary>
    ''' Appends the non-blank values to LB without clearing it first, then adds a trailing " "
    ''' entry. An empty list adds nothing at all, not even the space.
    ''' </summary>
    Public Function ToListBox(ByRef LB As ListBox) As String

        '// LOCAL  VARIABLES: ==================================================

        Dim prop As cPair
        Dim lngLoopCount As Long = 0
        Dim p As Integer

        On Error GoTo PROC_ERR

        If dicList.Count > 0 Then
            For Each prop In dicList.Values
                lngLoopCount = lngLoopCount + 1
                If Trim(prop.Value) <> "" Then
                    LB.Items.Add(prop.Value)
                    p = p + 1
                End If
            Next

            LB.Items.Add(" ")
        End If


PROC_EXIT:
        Exit Function

PROC_ERR:
        subGlobalErrorHandler(Err, Erl, "cSingleList.ToListBox", "")
        GoTo PROC_EXIT

    End Function

    ''' <summary>
    ''' Index is 1-based over the values in enumeration order. For example, index 2 of A, B, C gives
    ''' "B". Zero, a negative number or anything above Count matches nothing and leaves the result
    ''' unassigned.
    ''' </summary>
    Public Function GetItem(index As Integer) As String

        '// LOCAL  VARIABLES: ==================================================

        Dim prop As cPair
        Dim p As Integer

        On Error GoTo PROC_ERR

        For Each prop In dicList.Values
            p = p + 1
            If index = p Then
                GetItem = Trim(prop.Value)
                Exit Function
            End If
        Next
PROC_EXIT:

        Exit Function

PROC_ERR:
        subGlobalErrorHandler(Err, Erl, "SingleList.GetItem", "")
        GoTo PROC_EXIT

    End Function

    ''' <summary>
    ''' Returns the first value trimmed, or "" when the list is empty.
    ''' </summary>
    Public Function FirstItem() As String

        '// LOCAL  VARIABLES: ==================================================

        Dim prop As cPair
        Dim p As Integer

        On Error GoTo PROC_ERR
        FirstItem = ""
        For Each prop In dicList.Values
            p = p + 1
            If p = 1 Then
                FirstItem = Trim(prop.Value)
                Exit Function
            End If
        Next
PROC_EXIT:

        Exit Function

PROC_ERR:
        subGlobalErrorHandler(Err, Erl, "SingleList.FirstItem", "")
        GoTo PROC_EXIT

    End Function

    ''' <summary>
    ''' Serialises the values as EncodeValue results joined by ":". FromString reverses this.
    ''' </summary>
    Public Function ToText() As String

        '// LOCAL  VARIABLES: ==================================================

        Dim strJoined As String
        Dim prop As cPair

        Dim vntList As Object
        Dim strItem As String = ""
        Dim i As Integer

        On Error GoTo PROC_ERR

        'test for empty list
        If dicList.Count > 0 Then
            ' An empty list still gets a one-slot array. Its unset slot joins to an empty string,
            ' so the result is "".
            ReDim vntList(0 To dicList.Count - 1)
        Else
            ReDim vntList(0)
        End If

        'fill the array with values
        For Each prop In dicList.Values
            strItem = EncodeValue(prop.Value)
            vntList(i) = strItem
            i += 1
        Next
        ' For example, two values whose encoded forms are X and Y give "X:Y". VB Trim strips
        ' spaces only, at the two ends.
        strJoined = Join(vntList, ":")
        ToText = Trim(strJoined)

PROC_EXIT:

        Exit Function

PROC_ERR:
        subGlobalErrorHandler(Err, Erl, "SingleList.GetString", "")
        GoTo PROC_EXIT
    End Function

    ''' <summary>
    ''' Replaces the list with the decoded pieces of a ":"-joined string. An empty input leaves an
    ''' empty list.
    ''' </summary>
    Public Sub FromString(JoinedList As String)

        '// 1. INPUT FROM A ":" JOINED STRING (BYVAL)

        '// INITIALIZE VARIABLES:
        On Error GoTo PROC_ERR

        '// LOCAL  VARIABLES:

        Dim colElements
        Dim colKey
        Dim p As cPair

        dicList = New Dictionary(Of String, cPair)

        If JoinedList <> "" Then
            ' Empty pieces, such as those from "A::B" or from a trailing ":", are skipped. The
            ' duplicate check compares the raw piece before DecodeValue is applied.
            colElements = Split(JoinedList, ":")

            For Each colKey In colElements
                If colKey <> "" Then
                    If Not dicList.ContainsKey(colKey) Then
                        p = New cPair
                        p.Value = DecodeValue(colKey)
                        dicList.Add(p.Value, p)
                    End If
                End If
            Next
        End If


PROC_EXIT:

        Exit Sub

PROC_ERR:
        subGlobalErrorHandler(Err, Erl, "SingleList.SetString", "")
        GoTo PROC_EXIT

    End Sub

    ''' <summary>
    ''' Each list box item becomes a key as it is. Blank items are kept, and repeats are dropped.
    ''' </summary>
    Public Sub FromListBox(ByRef ListBox As ListBox)

        '// 1. INPUT FROM LISTBOX ITEMS

        '// INITIALIZE VARIABLES:
        On Error GoTo PROC_ERR

        '// LOCAL  VARIABLES:
        Dim colKey
        Dim p As cPair

        dicList = New Dictionary(Of String, cPair)

        For Each colKey In ListBox.Items
            If Not dicList.ContainsKey(colKey) Then
                p = New cPair
                p.Value = colKey
                dicList.Add(p.Value, p)
            End If
        Next




PROC_EXIT:

        Exit Sub

PROC_ERR:
        subGlobalErrorHandler(Err, Erl, "SingleList.FromListBox", "")
        GoTo PROC_EXIT

    End Sub

    ''' <summary>
    ''' Picks a value at a random position in enumeration order.
    ''' </summary>
    Public Function RandomItem() As String

        '// INITIALIZE VARIABLES:
        On Error GoTo PROC_ERR

        '// LOCAL  VARIABLES:
        Dim prop As cPair

        Dim rand As Integer
        ' Rnd() is in [0, 1), so scaling by Count - 1 and converting to Integer gives an index
        ' from 0 to Count - 1. For example, with Count 5 and Rnd 0.9, 3.6 rounds to 4. An empty
        ' list makes ElementAt raise, which sends control to the handler.
        rand = ((Rnd() * (dicList.Count - 1)))
        prop = dicList.ElementAt(rand).Value
        RandomItem = prop.Value

PROC_EXIT:

        Exit Function

PROC_ERR:
        subGlobalErrorHandler(Err, Erl, "SingleList.RandomItem", "")
        GoTo PROC_EXIT

    End Function

    ''' <summary>
    ''' Builds the list from a DataTable, with each row read by cPair.FromRecordset. A Nothing table
    ''' gives an empty list. When more than one entry results, the list is sorted by key.
    ''' </summary>
    Public Sub FromRecordset(ByRef adrRS As DataTable)

        '// REQUIREMENTS FOR THIS SUB:
        '//   1. ADRRS MUST BE POPULATED WITH DESIRED DATA

        '// LOCAL  VARIABLES: ==================================================
        Dim prop As cPair
        Dim drw As DataRow

        On Error GoTo PROC_ERR
        dicList = New Dictionary(Of String, cPair)

        If Not adrRS Is Nothing Then
            'LOOP OVER THE ROWS
            For Each drw In adrRS.Rows
                prop = New cPair
                prop.FromRecordset(drw)
                If Not dicList.ContainsKey(prop.Value) Then dicList.Add(prop.Value, prop)
            Next
        End If


        'FOOTER:
        If dicList.Count > 1 Then SortDictionary()
PROC_EXIT:
        Exit Sub

PROC_ERR:
        subGlobalErrorHandler(Err, Erl, "SingleList.FromRecordset", "")
        GoTo PROC_EXIT

    End Sub

    ''' <summary>
    ''' Takes any enumerable, skips blank or whitespace-only entries and repeats, then sorts by key
    ''' when more than one entry remains.
    ''' </summary>
    Public Sub FromArray(ArrayToSplit As Object)

        '// LOCAL  VARIABLES: ==================================================
        Dim colKey
        Dim prop As cPair

        On Error GoTo PROC_ERR

        dicList = New Dictionary(Of String, cPair)

        'LOOP OVER THE ITEMS IN THE ARRAY
        For Each colKey In ArrayToSplit
            If Trim(colKey) <> "" Then
                prop = New cPair
                prop.Value = colKey
                If Not dicList.ContainsKey(prop.Value) Then dicList.Add(prop.Value, prop)
            End If
        Next

        If dicList.Count > 1 Then SortDictionary()

        'FOOTER:

PROC_EXIT:
        Exit Sub

PROC_ERR:
        subGlobalErrorHandler(Err, Erl, "SingleList.SetArray", "")
        GoTo PROC_EXIT

    End Sub

    ''' <summary>
    ''' Uses late binding on ListCount and List, so any object exposing those members works. The
    ''' order is kept as listed, with no sort.
    ''' </summary>
    Public Sub FromComboOrList(cmbCombo As Object)

        '// CODE STARTS HERE:
        On Error GoTo PROC_ERR

        Dim i As Integer
        Dim prop As cPair

        dicList = New Dictionary(Of String, cPair)

        'loop over each item in the combobox
        For i = 1 To cmbCombo.ListCount
            prop = New cPair
            ' List is read zero-based while i counts from 1. For example, a ListCount of 3 reads
            ' List(0) to List(2).
            prop.Value = cmbCombo.List(i - 1)
            If Not dicList.ContainsKey(prop.Value) Then
                dicList.Add(prop.Value, prop)
            End If
        Next

        'Footer:
PROC_EXIT:
        Exit Sub

PROC_ERR:
        subGlobalErrorHandler(Err, Erl, "SingleList.GetControl", "")
        GoTo PROC_EXIT

    End Sub

    ''' <summary>
    ''' Returns a Count-by-1 two-dimensional array of the non-blank values. Each blank value skipped
    ''' leaves one unset slot at the end of the array.
    ''' </summary>
    Public Function ToArray() As Object

        '// INITIALIZE VARIABLES:
        Dim prop As cPair

        Dim vntItems As Object

        Dim b As Integer
        '// CODE STARTS HERE:
        On Error GoTo PROC_ERR
        ReDim vntItems(0 To dicList.Count - 1, 0)
        For Each prop In dicList.Values
            If prop.Value <> "" Then
                vntItems(b, 0) = prop.Value
                b = b + 1
            End If


        Next

        ToArray = vntItems
PROC_EXIT:
        Exit Function

PROC_ERR:
        subGlobalErrorHandler(Err, Erl, "SingleList.GetArray", "")
        GoTo PROC_EXIT

    End Function

    ''' <summary>
    ''' Joins the non-blank values with tabs. Slots left unset by skipped blanks sit at the end of
    ''' the array and still produce tabs in the join.
    ''' </summary>
    Public Function ToStringTab() As String

        '// INITIALIZE VARIABLES:
        Dim prop As cPair

        Dim strJoined As String
        Dim vntItems As Object

        Dim b As Integer
        '// CODE STARTS HERE:
        On Error GoTo PROC_ERR
        If dicList.Count > 0 Then
            ReDim vntItems(0 To dicList.Count - 1)
        Else
            ReDim vntItems(0)
        End If

        For Each prop In dicList.Values
            If prop.Value <> "" Then
                vntItems(b) = prop.Value
                b += 1
            End If
        Next

        strJoined = Join(vntItems, vbTab)

        ' A tab and a space are always appended. For example, values A and B give "A<tab>B<tab> ",
        ' and an empty list gives "<tab> ".
        ToStringTab = Trim(strJoined) & vbTab & " "

PROC_EXIT:

        Exit Function

PROC_ERR:
        subGlobalErrorHandler(Err, Erl, "SingleList.GetString", "")
        GoTo PROC_EXIT

    End Function

End Class
