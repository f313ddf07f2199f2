' Keeps a set of custom field definitions in a public dictionary keyed by field name, and converts
' that set to and from several forms. FromString parses colon-separated 'name;type' entries, drops
' repeated names and then calls SortDictionary so the entries come out in key order; ToStringText
' writes the same layout back. ToObject fills the set from the first two columns of a sheet, and
' FromArray merges in the rows of a two-column array. The other To* methods export the names, and
' for ToArray the types as well, as tab-joined text, separator-joined text or arrays. Errors go to
' subGlobalErrorHandler, except in FromString, which carries on past them.
Option Strict Off
Option Explicit On

Public Class cCustomFields

    ''' <summary>
    ''' Keyed by the name as stored, using the default case-sensitive comparer, so "Owner" and
    ''' "owner" would be separate entries.
    ''' </summary>
    Public dicList As New Dictionary(Of String, cCustomField)

    ''' <summary>
    ''' Rebuilds the dictionary by adding keys in List.Sort order, so the To* methods see Values in
    ''' that order when they enumerate them. The old dictionary is cleared before the field points
    ''' to the new one, so any outside reference to the old one is left empty.
    ''' </summary>
    Private Sub SortDictionary()
        On Error GoTo DidNotWork

        Dim lstKeys As List(Of String) = dicList.Keys.ToList
        Dim dicNew As New Dictionary(Of String, cCustomField)
        Dim ahvNew As cCustomField = Nothing

        lstKeys.Sort()
        Dim strKey As String = ""

        For Each strKey In lstKeys
            If dicList.ContainsKey(strKey) Then
                ahvNew = dicList.Item(strKey)
                dicNew.Add(strKey, ahvNew)
            End If
        Next

        'remove all items from the list
        dicList.Clear()

        'Add in sorted items
        dicList = dicNew

        Exit Sub

DidNotWork:
        subGlobalErrorHandler(Err, Erl(), "SortDictionary", "")
    End Sub

    Public Sub FromString(ByVal StringToParse As String)
        On Error Resume Next
        'Build the       dictionary items based on the passed string.... 

        Dim varSlaveLines, varSingleLine As Object
        Dim varData As Object
        Dim ahvCustomField As cCustomField

        ' Replaces the contents rather than merging, so the old entries are gone even when the
        ' input is blank.
        dicList = New Dictionary(Of String, cCustomField)

        If Trim(StringToParse) = "" Then Exit Sub

        ' Entries are separated by ':' and each has the form 'name;type'. An entry with no ';' has
        ' UBound 0 and is skipped. For example, "Priority;List:Due;Date" yields two fields.
        varSlaveLines = Split(StringToParse, ":")
        For Each varSingleLine In varSlaveLines
            varData = Split(varSingleLine, ";")
            If UBound(varData) > 0 Then
                ahvCustomField = New cCustomField
                With ahvCustomField
                    .Name = DecodeValue(Trim(varData(0)))
                    On Error Resume Next
                    .Type = Trim(varData(1))
                    Err.Clear()
                End With

                ' When a name repeats, the first entry wins.
                If Not dicList.ContainsKey(ahvCustomField.Name) Then dicList.Add(ahvCustomField.Name, ahvCustomField)
            End If
        Next
        SortDictionary()

        Err.Clear()
    End Sub

    Public Function ToStringTab() As String
        On Error GoTo DidNotWork
        Dim intCount As Integer
        Dim ahvCustomField As cCustomField
        Dim varFields As Object
        Dim strFields As String
        Dim strReturn As String

        ' One slot per entry lets Join see every name. With no entries, a single empty slot makes
        ' Join return an empty string.
        If dicList.Count > 0 Then
            ReDim varFields(dicList.Count - 1)
        Else
            ReDim varFields(0)
        End If

        For Each ahvCustomField In dicList.Values
            If Trim(ahvCustomField.Name) <> "" Then
                varFields(intCount) = Trim(ahvCustomField.Name)
                intCount = intCount + 1
            End If
        Next

        strFields = Join(varFields, vbTab)
        ' For example, names A and B give "A", tab, "B", tab, space. An empty set gives just a tab
        ' followed by a space.
        strReturn = Trim(strFields) & vbTab & " "

        Return strReturn

DidNotWork:
        subGlobalErrorHandler(Err, Erl(), "CustomFields.GetString", "")
        Return strReturn
    End Function

    Public Function ToStringText() As String
        Dim ahvCustomField As cCustomField
        Dim strCustomField As String
        Dim strReturn As String = ""
        On Error GoTo DidNotWork

        ' Writes 'name;type' pairs joined by ':', with both parts trimmed and passed through
        ' EncodeValue; this is the layout FromString splits.
        If dicList.Count > 0 Then
            For Each ahvCustomField In dicList.Values
                If Not (ahvCustomField Is Nothing) Then
                    With ahvCustomField
                        strCustomField = EncodeValue(Trim(.Name)) & ";"
                        strCustomField = strCustomField & EncodeValue(Trim(.Type))
                    End With

                    If strReturn <> "" Then
                        strReturn = strReturn & ":" & strCustomField
                    Else
                        strReturn = strCustomField
                    End If

                End If
            Next
        End If

        ToStringText = strReturn

        ahvCustomField = Nothing

        Exit Function

DidNotWork:
        subGlobalErrorHandler(Err, Erl(), "CustomFields.ToString", "")
        ToStringText = strReturn
    End Function

    Public Function ToSingleArray()
        Dim intLoop As Integer
        Dim ahvCustomField As cCustomField
        Dim dicItems As New Dictionary(Of String, String)
        Dim varReturnVal As Object
        Dim strLoadName As String
        On Error GoTo DidNotWork

        ' Returns a two-dimensional array with one row per entry and a single column of trimmed
        ' names. Rows for Nothing entries stay empty at the end.
        ReDim varReturnVal(dicList.Count - 1, 0)
        For Each ahvCustomField In dicList.Values
            If Not (ahvCustomField Is Nothing) Then
                strLoadName = Trim(ahvCustomField.Name)
                If Not dicItems.ContainsKey(strLoadName) Then
                    varReturnVal(intLoop, 0) = strLoadName
                    intLoop = intLoop + 1
                End If
            End If
        Next

        ToSingleArray = varReturnVal
        ahvCustomField = Nothing
        Exit Function

DidNotWork:
        subGlobalErrorHandler(Err, Erl(), "CustomFields.ToSingleArray", "")
        ToSingleArray = varReturnVal
        Exit Function
    End Function

    Public Function ToArray()
        On Error GoTo DidNotWork
        Dim intLoop As Integer
        Dim ahvCustomField As cCustomField
        Dim varReturnVal As Object
        ' There is one row per entry: column 0 holds the trimmed name and column 1 holds the type
        ' untrimmed.
        ReDim varReturnVal(dicList.Count - 1, 1)
        For Each ahvCustomField In dicList.Values
            If Not (ahvCustomField Is Nothing) Then
                varReturnVal(intLoop, 0) = Trim(ahvCustomField.Name)
                varReturnVal(intLoop, 1) = ahvCustomField.Type
                intLoop = intLoop + 1
            End If
        Next

        ToArray = varReturnVal
        ahvCustomField = Nothing
        Exit Function

DidNotWork:
        subGlobalErrorHandler(Err, Erl(), "CustomFields.GetArray", "")
        ToArray = varReturnVal
        Exit Function

    End Function

    ''' <summary>
    ''' Merges into the existing entries without clearing or sorting them. UBound reads the first
    ''' dimension, so each row supplies the name in column 0 and the type in column 1. Blank names
    ''' and names already present are skipped, so existing entries keep their type.
    ''' </summary>
    Public Sub FromArray(varArray As Object)
        On Error GoTo DidNotWork
        Dim intLoop As Integer
        Dim strName As String
        Dim ahvCustomField As cCustomField

        For intLoop = 0 To UBound(varArray)
            strName = Trim(varArray(intLoop, 0))
            If strName <> "" Then
                If Not dicList.ContainsKey(strName) Then
                    ahvCustomField = New cCustomField
                    With ahvCustomField
                        .Name = strName
                        .Type = varArray(intLoop, 1)
                    End With
                    dicList.Add(strName, ahvCustomField)
                End If
            End If
        Next
        ahvCustomField = Nothing
        Exit Sub

DidNotWork:
        subGlobalErrorHandler(Err, Erl(), "CustomFields.SetArray", "")
        Exit Sub
    End Sub

    ''' <summary>
    ''' Reads from the late-bound fps object into this set, replacing the current contents.
    ''' </summary>
    Public Sub ToObject(fps As Object)
        On Error GoTo DidNotWork

        Dim intRow As Long
        Dim strName As String = ""
        Dim strType As String = ""

        dicList = New Dictionary(Of String, cCustomField)

        ' Walks rows 0 to NonEmptyRowCount-1 of the active sheet, taking column 0 as the name and
        ' column 1 as the type. A row is kept only when both are non-empty, the first row for a
        ' name wins, and the result is not sorted.
        For intRow = 0 To fps.ActiveSheet.NonEmptyRowCount - 1
            Dim ahvCustomField As New cCustomField
            strName = fps.ActiveSheet.GetText(intRow, 0)
            With ahvCustomField
                .Name = strName
                strType = fps.ActiveSheet.GetText(intRow, 1)
                .Type = strType

                If .Name <> "" And .Type <> "" Then
                    If Not dicList.ContainsKey(.Name) Then dicList.Add(.Name, ahvCustomField)
                End If
            End With
        Next intRow
        Exit Sub

DidNotWork:
        subGlobalErrorHandler(Err, Erl(), "CustomFields.ToObject", "")
    End Sub

    ''' <summary>
    ''' Joins the encoded names with strSeparator, which defaults to a CR/LF pair. A cSingleList's
    ''' dictionary records the names already written so each encoded name appears once. If the
    ''' encoded names are A and B and the separator is ", ", the result is "A, B".
    ''' </summary>
    Public Function ToString2(Optional ByVal strSeparator As String = vbCrLf) As String
        Dim ahvCustomField As cCustomField
        Dim strCustomField As String = ""
        Dim strReturn As String = ""
        Dim varFields As Object
        Dim strFields As String
        Dim ahvList As New cSingleList

        On Error GoTo DidNotWork


        If dicList.Count > 0 Then
            ReDim varFields(dicList.Count - 1)
        Else
            ReDim varFields(0)
        End If

        For Each ahvCustomField In dicList.Values
            If Not (ahvCustomField Is Nothing) Then
                With ahvCustomField
                    strCustomField = EncodeValue(.Name)
                End With
                If Not ahvList.dicList.ContainsKey(strCustomField) Then
                    ahvList.dicList.Add(strCustomField, strCustomField)
                    If strReturn <> "" Then
                        strReturn = strReturn & strSeparator & strCustomField
                    Else
                        strReturn = strCustomField
                    End If
                End If
            End If
        Next

        ToString2 = strReturn

        ahvCustomField = Nothing
        ahvList = Nothing
        Exit Function

DidNotWork:
        subGlobalErrorHandler(Err, Erl(), "CustomFields.ToString2", "")
        ToString2 = strReturn
    End Function

End Class
