Imports System.Windows.Forms

''' <summary>
''' Holds every custom list keyed by name, kept in name order so combo boxes, list boxes and ToText
''' show and write the lists sorted.
''' </summary>
Public Class cCustomLists

#Region "Table - tblCustomLists"
    'local copy of all items - matching those in the database table "tblCustomLists"
    'this will include items from all custom list collections.
    Public DicList As Dictionary(Of String, cCustomList) = New Dictionary(Of String, cCustomList)
#End Region

    ''' <summary>
    ''' Rebuilds the dictionary by adding entries in sorted key order. Errors are reported and
    ''' swallowed, which leaves the old order in place.
    ''' </summary>
    Private Sub SortDictionary()
10:       On Error GoTo ErrLabel

        'create a sorted list of key values
        Dim listKeys As List(Of String) = New List(Of String)(DicList.Keys)
        Dim listValues As Dictionary(Of String, cCustomList) = New Dictionary(Of String, cCustomList)
        Dim oCustomList As cCustomList = Nothing
        listKeys.Sort()
        Dim TempKey As String = ""

        'loop through the keys - and rebuild the list in sorted order.
        For Each TempKey In listKeys
            If DicList.ContainsKey(TempKey) Then
                oCustomList = DicList.Item(TempKey)
                listValues.Add(TempKey, oCustomList)
            End If
        Next

        ' Clear empties the old dictionary object itself, so anything still holding that reference
        ' sees it empty.
        DicList.Clear()
        DicList = listValues

ExitHere:
        On Error GoTo 0
        Exit Sub

ErrLabel:
        subGlobalErrorHandler(Err, Erl, "SortDictionary", "")
        Resume ExitHere

    End Sub

    Public Sub ToComboBox(ByRef cboList As ComboBox, Optional blnNewCustomOption As Boolean = True)
10:      On Error GoTo ErrLabel

        ' Clearing first stops repeated calls from adding each name twice.
        cboList.Items.Clear()


        If blnNewCustomOption Then
        End If

        If DicList.Count > 0 Then
            Dim oCustomList As cCustomList = Nothing

            For Each oCustomList In DicList.Values

                cboList.Items.Add(oCustomList.Name)


            Next

        End If


ExitHere:
        On Error GoTo 0
        Exit Sub

ErrLabel:
        subGlobalErrorHandler(Err, Erl, "CustomLists.ToComboBox", "")
        Resume ExitHere

    End Sub

    Public Sub ToListBox(ByRef LBList As ListBox, Optional blnNewCustomOption As Boolean = True)
10:      On Error GoTo ErrLabel

        LBList.Items.Clear()


        If blnNewCustomOption Then
        End If


        If DicList.Count > 0 Then
            Dim oCustomList As cCustomList = Nothing

            For Each oCustomList In DicList.Values

                LBList.Items.Add(oCustomList.Name)


            Next

        End If


ExitHere:
        On Error GoTo 0
        Exit Sub

ErrLabel:
        subGlobalErrorHandler(Err, Erl, "CustomLists.ToListBox", "")
        Resume ExitHere


    End Sub

    Public Sub FromRecordset(ByRef adrRS As DataTable)
10:      On Error GoTo ErrLabel
        Dim oCustomList As cCustomList = Nothing
        Dim drCurr As DataRow = Nothing

        ' Starts fresh, so a Nothing table leaves an empty collection. A failure partway keeps
        ' only the rows read so far.
        DicList = New Dictionary(Of String, cCustomList)
        If Not adrRS Is Nothing Then
            For Each drCurr In adrRS.Rows
                oCustomList = New cCustomList
                oCustomList.FromRecordset(drCurr)

                ' When names repeat, the first row wins and later rows with that name are ignored.
                If Not DicList.ContainsKey(oCustomList.Name) Then
                    DicList.Add(oCustomList.Name, oCustomList)
                End If


            Next

        End If

        If DicList.Count > 1 Then
            SortDictionary()
        End If

ExitHere:
        On Error GoTo 0
        Exit Sub

ErrLabel:
        subGlobalErrorHandler(Err, Erl, "CustomLists.FromRecordset", "")
        Resume ExitHere

    End Sub

    Public Sub ToRecordSet(ByRef adrRS As DataTable, ByRef da As Object)

10:      On Error GoTo ErrLabel
        Dim oCustomList As cCustomList = Nothing
        Dim oCustomListFromDB As cCustomList = Nothing
        Dim oCustomLists As cCustomLists = Nothing
        Dim drCurr As DataRow = Nothing
        Dim drArr() As DataRow = Nothing
        Dim blnAddNew As Boolean = False
        ' Not reset for each list, so it records whether any list changed and decides the single
        ' update at the end.
        Dim blnDirty As Boolean = False
        Dim blnDeleted As Boolean = False
        Dim strCustomList As String = ""

        If adrRS Is Nothing Then
            Exit Sub
        End If
        ' A snapshot of the table as it was before this call. It matches lists by name here and
        ' finds deletions later, so rows added below are never deleted.
        oCustomLists = New cCustomLists
        oCustomLists.FromRecordset(adrRS)

        'loop through each custom list item in this collection.
        For Each oCustomList In DicList.Values
            strCustomList = ""
            blnAddNew = False
            drCurr = Nothing
            'check if this already exists in this table.
            If oCustomLists.DicList.ContainsKey(oCustomList.Name) Then
                oCustomListFromDB = oCustomLists.DicList.Item(oCustomList.Name)
                drArr = adrRS.Select("ID = " & oCustomListFromDB.ID)
                If Not drArr Is Nothing Then
                    drCurr = drArr(0)
                End If

            Else
                blnAddNew = True
                drCurr = adrRS.Rows.Add
                drCurr.BeginEdit()
                drCurr.Item("CustomListName") = oCustomList.Name
                blnDirty = True
            End If

            ' now have we got the row - so move all values across
            If Not drCurr Is Nothing Then
                strCustomList = oCustomList.objValues.ToText

                ' The row is written only when fncCompareFields returns True, so unchanged rows
                ' are left as they are.
                If fncCompareFields(drCurr, "CustomListValues", strCustomList) Then
                    blnDirty = True
                    drCurr.Item("CustomListValues") = strCustomList
                End If

                If fncCompareFields(drCurr, "CustomListMandatory", oCustomList.Mandatory) Then
                    blnDirty = True
                    drCurr.Item("CustomListMandatory") = oCustomList.Mandatory
                End If

                If blnDirty Then
                    If blnAddNew Then
                        drCurr.EndEdit()
                    End If
                End If

            End If


        Next

        'now delete any that exist in the Table but not the dictionary
        If Not adrRS Is Nothing Then
            'only do it if there are more in the table than in the dictionary
            If adrRS.Rows.Count > DicList.Count Then
                ' Rows.Count includes rows added above. For example, renaming one of 3 lists adds
                ' a 4th row, 4 > 3, so the old name's row is removed.
                For Each oCustomListFromDB In oCustomLists.DicList.Values
                    If Not DicList.ContainsKey(oCustomListFromDB.Name) Then
                        drArr = adrRS.Select("ID = " & oCustomListFromDB.ID)
                        If Not drArr Is Nothing Then
                            blnDeleted = True
                            For Each drCurr In drArr
                                drCurr.Delete()
                            Next
                        End If


                    End If
                Next
            End If


            ' The database is written at most once, and only when something was added, changed or
            ' deleted.
            If blnDirty Or blnDeleted Then
                Call fncUpdateDataInDBTable(adrRS, da, "cCustomLists", 0)
            End If
        End If


ExitHere:
        drArr = Nothing
        oCustomListFromDB = Nothing
        oCustomLists = Nothing
        oCustomList = Nothing
        On Error GoTo 0
        Exit Sub

ErrLabel:
        subGlobalErrorHandler(Err, Erl, "CustomLists.ToRecordSet", "")
        Resume ExitHere


    End Sub

    Public Sub FromString(StringToParse As String)
10:      On Error GoTo ErrLabel
        Dim vFullList As Object = Nothing
        Dim vCurrOuter As Object = Nothing
        Dim vCurrInner As Object = Nothing
        Dim strListName As String = ""
        Dim strParseString As String = ""
        Dim oCustomList As cCustomList = Nothing

        If fNZ(StringToParse, VariantType.Char, False) = "" Then Exit Sub

        ' Expects entries such as "Name;True;values||Other;False;values": entries are split by
        ' "||" and fields by ";".
        vFullList = Split(CStr(StringToParse), "||")

        For Each vCurrOuter In vFullList
            vCurrInner = Split(CStr(vCurrOuter), ";")
            If UBound((vCurrInner)) > 0 Then
                oCustomList = New cCustomList
                With oCustomList
                    ' The name is decoded here to undo the EncodeValue used by ToText.
                    .Name = DecodeValue(Trim(CStr(fNZ(vCurrInner(0), VariantType.Char, False))))
                    ' Reads the "True"/"False" text that CStr wrote in ToText.
                    .Mandatory = CBool(fNZ(vCurrInner(1), VariantType.Char, False))

                    strListName = .Name
                    strParseString = CStr(fNZ(vCurrInner(2), VariantType.Char, False))
                    .objValues.ListName = strListName
                    .objValues.FromString(strParseString)

                End With

                'now add to the dictionary.
                If strListName <> "" Then
                    ' Adds to what is already held instead of replacing it. A name already present
                    ' keeps its existing list.
                    If Not DicList.ContainsKey(strListName) Then
                        DicList.Add(strListName, oCustomList)
                    End If

                End If
            End If

        Next

        'sort the custom lists here.
        SortDictionary()


ExitHere:
        On Error GoTo 0

        Exit Sub

ErrLabel:
        subGlobalErrorHandler(Err, Erl, "CustomLists.FromString", "")
        Resume ExitHere


    End Sub

    Public Function ToText() As String
        On Error GoTo ErrLabel
        Dim oCustomList As cCustomList = Nothing
        Dim strTemp As String = ""
        Dim strList As String = ""


        If DicList.Count > 0 Then
            For Each oCustomList In DicList.Values
                If Not oCustomList Is Nothing Then
                    With oCustomList
                        ' The name is encoded so that it round-trips through DecodeValue in
                        ' FromString.
                        strTemp = EncodeValue(.Name) & ";"
                        strTemp = strTemp & CStr(.Mandatory) & ";"
                        strTemp = strTemp & .objValues.ToText
                    End With
                    'now add to the string - separating by ||
                    If strList <> "" Then
                        strList = strList & "||" & strTemp
                    Else
                        strList = strTemp
                    End If

                End If


            Next
        End If

        ToText = strList
ExitHere:
        oCustomList = Nothing
        On Error GoTo 0
        Exit Function


ErrLabel:
        subGlobalErrorHandler(Err, Erl, "CustomLists.ToText", "")
        Resume ExitHere

    End Function

End Class
