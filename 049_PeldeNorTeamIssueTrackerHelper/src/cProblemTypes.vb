''' <summary>
''' Holds problem-type records keyed by problem type concatenated with problem category, and
''' converts them to and from a colon/semicolon text format, 2-D arrays, a late-bound grid, and
''' lists of distinct problem types. FromString and ToObject replace the public dicList, while
''' FromArray adds into the existing one. Only FromString sorts afterwards, through SortDictionary,
''' which swaps in a new dictionary object. Every method routes errors to subGlobalErrorHandler with
''' Erl, which is why each statement carries a numeric label. After the handler runs, the method
''' ends and returns whatever had already been assigned.
''' </summary>
Public Class cProblemTypes
    ''' <summary>
    ''' Keys are ProblemType &amp; ProblemCategory with no separator, so "Net" + "Printer" gives
    ''' "NetPrinter". The first record for a key wins, because every loader skips keys that already
    ''' exist.
    ''' </summary>
    Public dicList As New Dictionary(Of String, cProblemType)

    ''' <summary>
    ''' Rebuilds dicList in ascending key order using List.Sort's default string comparison. The
    ''' order depends on the new Dictionary enumerating entries in the order they were added.
    ''' </summary>
    Private Sub SortDictionary()
        'function created 2/18/14 to sort the link box fields
10:         On Error GoTo ErrorHandler
        'create arrays to sort.
20:         Dim listKeys = dicList.Keys.ToList()
30:         Dim DictionaryCopy As New Dictionary(Of String, cProblemType)
40:         Dim linkEffort As cProblemType = Nothing
50:         listKeys.Sort()
60:         Dim x As String = ""
70:         For Each x In listKeys
80:             If dicList.ContainsKey(x) Then
90:                 linkEffort = dicList(x)
100:                DictionaryCopy.Add(x, linkEffort)
110:            End If
120:        Next x
130:        dicList.Clear()
140:        dicList = DictionaryCopy
150:        Exit Sub
' Any error goes to the global handler, and dicList is left as it was before the swap.
ErrorHandler:
160:        Call subGlobalErrorHandler(Err, Erl, "SortDictionary", "")
    End Sub

    ''' <summary>
    ''' Builds a cSingleList whose dicList maps each distinct ProblemType to itself, so types that
    ''' are shared by several categories appear once.
    ''' </summary>
    Public Function ToAllProblemTypes() As cSingleList
        'added 3/21/17
10:         On Error GoTo ErrorHandler

20:         Dim linkEffort As cProblemType
30:         Dim singleList As New cSingleList

40:         If dicList.Count > 0 Then
50:             For Each linkEffort In dicList.Values
60:                 If singleList.dicList.ContainsKey(linkEffort.ProblemType) = False Then
70:                     singleList.dicList.Add(linkEffort.ProblemType, linkEffort.ProblemType)
80:                 End If
90:             Next
100:        End If
110:        ToAllProblemTypes = singleList
120:        Exit Function
' If an error occurs, the result is Nothing unless it was already assigned.
ErrorHandler:
130:        Call subGlobalErrorHandler(Err, Erl, "Problems.ToAllProblemTypes", "")
    End Function

    ''' <summary>
    ''' Expects records separated by ":" and fields separated by ";" in the order
    ''' Type;Category;Rate;SLA;Technicians, which is the order ToStringText writes. The collection
    ''' is replaced even when the input is blank.
    ''' </summary>
    Public Sub FromString(ByVal StringToParse As String)
        'parse the string

10:         On Error GoTo ErrorHandler
20:         'define variables

        ' This holds the array returned by Split. A string with no ":" yields a single element.
        Dim objectElement As Object
        ' A record with fewer than two fields, such as "Net", has UBound 0 and is skipped. Rate,
        ' SLA and Technicians are read only when there is a third field.
        Dim arrAttributes As Object
30:         Dim linkEffort As cProblemType
        'clear collection
40:         dicList = New Dictionary(Of String, cProblemType)
50:         If Trim(StringToParse) = "" Then Exit Sub
        'use Split function to parse the string passed in
60:         objectElement = Split(StringToParse, ":")

        '10/26/16 use For Each
70:         For Each element In objectElement
80:             arrAttributes = Split(element, ";")
90:             If UBound(arrAttributes) > 0 Then
100:                linkEffort = New cProblemType
110:                With linkEffort
120:                    .ProblemType = DecodeValue(fncNZ(Trim(arrAttributes(0)), VariantType.Char))
130:                    .ProblemCategory = DecodeValue(fncNZ(Trim(arrAttributes(1)), VariantType.Char))
140:                    If UBound(arrAttributes) >= 2 Then
150:                        .Rate = fncNZ(arrAttributes(2), vbDouble)
160:                        .SLA = DecodeValue(fncNZ(Trim(arrAttributes(3)), VariantType.Char))
170:                        .Technicians = DecodeValue(fncNZ(Trim(arrAttributes(4)), VariantType.Char))
180:                    End If
190:                End With
                ' Duplicate type+category records in the text are dropped, keeping the first one.
                If dicList.ContainsKey(linkEffort.ProblemType & linkEffort.ProblemCategory) = False Then
200:                    dicList.Add(linkEffort.ProblemType & linkEffort.ProblemCategory, linkEffort)
210:                End If
220:            End If
230:        Next
240:        Call SortDictionary()
250:        Exit Sub
' After an error, records parsed before it stay in dicList, but SortDictionary is not reached.
ErrorHandler:
260:        Call subGlobalErrorHandler(Err, Erl, "Problems.FromString", "")

    End Sub

    'The ToString Function encode certain text fields and translates the collection of link efforts into text to save in the list
    Public Function ToStringText() As String
10:         'Link Efforts 8/19/13

20:         ' Using For Each statement to cycle through the collection in place of For Next statement to avoid the need for an index variable

30:         Dim strReturn As String = ""
        ' Fields are reassembled as Type;Category;Rate;SLA;Technicians so that FromString reads
        ' them back by position. Text fields pass through EncodeValue and Rate is written raw. For
        ' example, two records produce "Net;Printer;25;4h;Ann:Mail;Outlook;10;1d;Bob".
        Dim linkEffort As cProblemType
        ' Records are joined with ":" only between entries, so an empty collection yields "".
        Dim strLink As String
40:         On Error GoTo ErrorHandler
50:         If dicList.Count > 0 Then
            'Use 'with' statement to save having to type "linkEfforts.Item(intIndex)." in front of each property name - In this way, it is easy to change the collection object name without changing many lines of code
60:             For Each linkEffort In dicList.Values
70:                 If Not linkEffort Is Nothing Then
80:                     With linkEffort
90:                         strLink = EncodeValue(Trim(.ProblemType)) & ";"
100:                        strLink = strLink & EncodeValue(Trim(.ProblemCategory)) & ";"

130:                        strLink = strLink & .Rate & ";"
120:                        strLink = strLink & EncodeValue(Trim(.SLA)) & ";"
110:                        strLink = strLink & EncodeValue(Trim(.Technicians))

140:                    End With

                    'Add the new field between each attribute pair
                    If strReturn <> "" Then
150:                        strReturn = strReturn & ":" & strLink

160:                    Else
170:                        strReturn = strLink
180:                    End If
190:                End If
200:            Next
210:        End If
220:        ToStringText = strReturn

240:        Exit Function
' The result is assigned only after the loop, so an error makes the function return Nothing rather
' than a partial string.
ErrorHandler:
250:        Call subGlobalErrorHandler(Err, Erl, "Problems.ToString", "")

    End Function

    ''' <summary>
    ''' Produces the same encoded Type;Category;Rate;SLA;Technicians format as ToStringText, walking
    ''' dicList in its current order.
    ''' </summary>
    Public Function ToStringTextRegistry() As String
10:         'Link Efforts 8/19/13

20:         'Using For Each statement to cycle through the collection in place of For Next statement to avoid the need for an index variable

30:         Dim strReturn As String = ""
        Dim lgkProblem As cProblemType
        Dim strProblem As String
40:         On Error GoTo ErrorHandler
50:         If dicList.Count > 0 Then
            'Use 'with' statement to save having to type "linkEfforts.Item(intIndex)." in front of each property name - In this way, it is easy to change the collection object name without changing many lines of code
60:             For Each lgkProblem In dicList.Values
70:                 If Not lgkProblem Is Nothing Then
80:                     With lgkProblem
90:                         strProblem = EncodeValue(Trim(.ProblemType)) & ";"
100:                        strProblem = strProblem & EncodeValue(Trim(.ProblemCategory)) & ";"

130:                        strProblem = strProblem & .Rate & ";"
120:                        strProblem = strProblem & EncodeValue(Trim(.SLA)) & ";"
110:                        strProblem = strProblem & EncodeValue(Trim(.Technicians))

140:                    End With

                    'Add the new field between each attribute pair
                    If strReturn <> "" Then
150:                        strReturn = strReturn & ":" & strProblem

160:                    Else
170:                        strReturn = strProblem
180:                    End If

190:                End If
200:            Next
210:        End If
220:        ToStringTextRegistry = strReturn
230:        lgkProblem = Nothing
240:        Exit Function
' The handler reports under the same "Problems.ToString" name as ToStringText.
ErrorHandler:
250:        Call subGlobalErrorHandler(Err, Erl, "Problems.ToString", "")

    End Function

    ''' <summary>
    ''' Returns a (Count, 1) 2-D array in which the first rows hold distinct problem types in
    ''' dictionary order. For example, A/X, A/Y and B/Z give the rows "A", "B" and an Empty third
    ''' row.
    ''' </summary>
    Public Function ToSingleArray()
10:         'used in the Registries form
20:         Dim varArray
        ' This is the next free row. It only advances when a new type is written, which keeps the
        ' distinct types packed at the top.
        Dim intTemp As Integer
        Dim strTemp As String
30:         Dim aryProblemType As New Dictionary(Of String, String)
40:         Dim problemType As cProblemType

60:         On Error GoTo ErrorHandler
70:         ReDim varArray(dicList.Count - 1, 0)  'increased 4/1/17
80:         For Each problemType In dicList.Values
90:             If Not problemType Is Nothing Then
100:                strTemp = Trim(problemType.ProblemType)
110:                If aryProblemType.ContainsKey(strTemp) = False Then
120:                    varArray(intTemp, 0) = strTemp
                    ' A Dictionary is used as a seen-set so that a repeated type is not written to
                    ' a second row.
                    aryProblemType.Add(strTemp, strTemp)
130:                    intTemp = intTemp + 1
140:                End If
150:            End If
160:        Next

170:        ToSingleArray = varArray
180:        problemType = Nothing
190:        Exit Function
' If an error occurs, the function returns Nothing.
ErrorHandler:
200:        Call subGlobalErrorHandler(Err, Erl, "Problems.ToSingleArray", "")
    End Function

    'added 4/15/19 single arrary for registries
    Public Function ToListOfString() As List(Of String)
10:         Dim varArray As New List(Of String)
20:         Dim strTemp As String
30:         Dim problemType As cProblemType

40:         On Error GoTo ErrorHandler

50:         For Each problemType In dicList.Values
60:             If Not problemType Is Nothing Then
70:                 strTemp = Trim(problemType.ProblemType)
80:                 varArray.Add(strTemp)
90:             End If
100:        Next

110:        ToListOfString = varArray
130:        Exit Function
' Unlike ToSingleArray, this does not deduplicate. A/X and A/Y yield ["A", "A"].
ErrorHandler:
140:        Call subGlobalErrorHandler(Err, Erl, "Problems.ToListOfString", "")
    End Function

    ''' <summary>
    ''' Returns one row per record with columns 0 Type, 1 Category, 2 Rate, 3 SLA and 4–5
    ''' Technicians. This is the column layout that FromArray reads in columns 0 to 4.
    ''' </summary>
    Public Function ToArray()
10:         Dim varArray
20:         Dim intTemp As Integer
30:         Dim strTemp As String
40:         Dim linkEffort As cProblemType
50:         On Error GoTo ErrorHandler
60:         ReDim varArray(dicList.Count - 1, 5)
70:         For Each linkEffort In dicList.Values
80:             If Not linkEffort Is Nothing Then
90:                 varArray(intTemp, 0) = Trim(linkEffort.ProblemType)
100:                varArray(intTemp, 1) = Trim(linkEffort.ProblemCategory)
130:                varArray(intTemp, 2) = linkEffort.Rate

120:                varArray(intTemp, 3) = Trim(linkEffort.SLA)
110:                varArray(intTemp, 4) = Trim(linkEffort.Technicians)
                ' Column 5 receives the same Technicians value as column 4, which gives the array
                ' six columns.
                varArray(intTemp, 5) = Trim(linkEffort.Technicians)
140:                intTemp = intTemp + 1
150:            End If
160:        Next
170:        ToArray = varArray
190:        Exit Function
' The handler reports under the name "Problems.GetArray".
ErrorHandler:
200:        Call subGlobalErrorHandler(Err, Erl, "Problems.GetArray", "")
    End Function

    ''' <summary>
    ''' Merges rows from a 2-D array into the existing dicList without clearing it, and
    ''' UBound(varArray) gives the row count. Rows with a blank problem type are ignored, while a
    ''' blank category is accepted, so "Net" + "" is stored under the key "Net".
    ''' </summary>
    Public Sub FromArray(ByVal varArray)

10:         '4/10/18 added SLA for problem
20:         '5/1/17 problem technician
        ''4/4/18 added RATE
30:         Dim prob As cProblemType
40:         Dim i As Integer
50:         Dim strProblem As String
60:         Dim strTechnicians As String
70:         Dim strCategory As String
        ' fncNZ converts a null or empty Rate cell into a Double.
        Dim dblRate As Double
80:         Dim strSLA As String
90:         On Error GoTo ErrorHandler
100:        For i = 0 To UBound(varArray)
110:            strProblem = fncNZ(Trim(varArray(i, 0)), VariantType.Char)
120:            strCategory = fncNZ(Trim(varArray(i, 1)), VariantType.Char)
150:            dblRate = fncNZ(Trim(varArray(i, 2)), vbDouble)
140:            strSLA = fncNZ(Trim(varArray(i, 3)), VariantType.Char)
130:            strTechnicians = fncNZ(Trim(varArray(i, 4)), VariantType.Char)
160:            If strProblem <> "" Then
                'the problem type and category are unique

170:                If dicList.ContainsKey(strProblem & strCategory) = False Then
180:                    prob = New cProblemType
190:                    With prob
200:                        .ProblemType = strProblem
210:                        .ProblemCategory = strCategory
220:                        .Technicians = strTechnicians
230:                        .SLA = strSLA
240:                        .Rate = dblRate
250:                    End With
                    ' Existing keys are left untouched, so re-importing a row does not overwrite
                    ' its Rate, SLA or Technicians.
                    dicList.Add(strProblem & strCategory, prob)
260:                End If
270:            End If
280:        Next
290:        prob = Nothing
300:        Exit Sub
' Rows added before an error remain in dicList.
ErrorHandler:
310:        Call subGlobalErrorHandler(Err, Erl, "Problems.SetArray", "")
    End Sub

    ''' <summary>
    ''' Replaces dicList with rows read from a late-bound grid through ActiveSheet.GetText(row,
    ''' column). The loop runs from 0 through NonEmptyRowCount inclusive. Column 4 is not read, and
    ''' Technicians comes from column 5, matching the extra column written by ToArray.
    ''' </summary>
    Public Sub ToObject(ByRef fps As Object)
        '5/1/17 added problem technicians
        'clear collection
        '4/10/18 added SLA
        '4/4/18 added rate
10:         Dim lngIndex As Long
20:         Dim strProblemType As String = ""
30:         Dim strProblemCategory As String = ""
40:         Dim strTechnicians As String = ""
50:         Dim strSLA As String = ""
60:         Dim dblRate As Double = 0
70:         Dim objEffort As cProblemType
80:         Dim newKey As String
90:         On Error GoTo ErrorHandler
100:        dicList = New Dictionary(Of String, cProblemType)

110:        For lngIndex = 0 To fps.ActiveSheet.NonEmptyRowCount
120:            objEffort = New cProblemType
130:            strProblemType = fps.ActiveSheet.GetText(lngIndex, 0)
140:            With objEffort
150:                .ProblemType = strProblemType      'ComboBox
160:                strProblemCategory = fps.ActiveSheet.GetText(lngIndex, 1)
190:                dblRate = fncNZ(fps.ActiveSheet.GetText(lngIndex, 2), vbDouble)
180:                strSLA = fps.ActiveSheet.GetText(lngIndex, 3)
170:                strTechnicians = fps.ActiveSheet.GetText(lngIndex, 5)
200:                .ProblemCategory = strProblemCategory
210:                .Technicians = strTechnicians
220:                .SLA = strSLA
230:                .Rate = dblRate

240:                If .ProblemCategory <> "" And .ProblemType <> "" Then
250:                    newKey = objEffort.ProblemType & objEffort.ProblemCategory
260:                    If dicList.ContainsKey(newKey) = False Then
270:                        dicList.Add(newKey, objEffort)
280:                    End If
290:                End If
300:            End With
        Next
310:        Exit Sub
' After an error, the rows read so far remain in the new dicList.
ErrorHandler:
320:        Call subGlobalErrorHandler(Err, Erl, "ProblemTypes.ToObject", "")
    End Sub

    ''' <summary>
    ''' Joins the distinct problem types with strSeparator, which defaults to a new line, in dicList
    ''' order. For example, A/X, A/Y and B/Z with ", " give "A, B", and an empty collection gives
    ''' "".
    ''' </summary>
    Public Function ToString2(Optional strSeparator As String = vbNewLine) As String
        'This function is used to create a string that contains ALL of the issue TYPES defined for a specific SHAREPOINT List and Category

1:          Dim strReturn As String = ""
2:          Dim strRule As String = ""
3:          Dim linkRule As cProblemType
6:          On Error GoTo ErrorHandler
7:          Dim lgkCounted As New cSingleList
        Dim varArray()
8:          If dicList.Count > 0 Then
9:              ReDim varArray(dicList.Count - 1)
10:         Else
11:             ReDim varArray(0)
12:         End If
13:         For Each linkRule In dicList.Values
14:             If Not linkRule Is Nothing Then
15:                 With linkRule
16:                     strRule = .ProblemType

17:                 End With
                ' lgkCounted serves as a seen-set, so each type is appended only on its first
                ' occurrence.
                If lgkCounted.dicList.ContainsKey(strRule) = False Then
18:                     lgkCounted.dicList.Add(strRule, strRule)
19:                     If strReturn <> "" Then
20:                         strReturn = strReturn & strSeparator & strRule
21:                     Else
22:                         strReturn = strRule
23:                     End If
24:                 End If

25:             End If
26:         Next


28:         linkRule = Nothing
29:         lgkCounted = Nothing
27:         ToString2 = strReturn
30:         Exit Function
' The result is assigned after the loop, so an error returns Nothing.
ErrorHandler:
31:         Call subGlobalErrorHandler(Err, Erl, "ProblemTypes.ToString2", "")
    End Function

End Class
