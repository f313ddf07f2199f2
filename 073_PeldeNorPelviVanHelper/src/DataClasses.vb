''' <summary>
''' Keeps a set of configured folders, each a folder name and path, in a dictionary keyed by folder
''' path. It moves that set between a ListView, a ListBox, a delimited string and a database table.
''' Each loader fills DicList, skips later duplicates of a path and then sorts, so later enumeration
''' runs in ascending path order. ToRecordSet loads the table's current rows into a second instance,
''' matches them by path, adds or renames rows, deletes rows whose path is gone and passes the table
''' to fncUpdateDataInDBTable. A small record class at the end reads one custom field definition
''' from a data row.
''' </summary>
Public Class cConfiguredLists
    ''' <summary>
    ''' Every loader keys this by FolderPath, so a path appears at most once; enumeration order is
    ''' whatever SortDictionary last left.
    ''' </summary>
    Public DicList As New Dictionary(Of String, cConfiguredList)

    Public Sub FromListView(ByRef lv As ListView)
        On Error GoTo L0
        Dim TempConfiguredList As cConfiguredList
        Dim lvwitem As ListViewItem
        Dim strKey As String = ""

        ' Starts empty so the list view fully replaces earlier contents; an item's Name becomes
        ' both key and FolderPath and its Text the FolderName, mirroring how ToListView fills
        ' items.
        DicList = New Dictionary(Of String, cConfiguredList)

        For Each lvwitem In lv.Items
            TempConfiguredList = New cConfiguredList
            With TempConfiguredList
                .FolderName = lvwitem.Text
                strKey = lvwitem.Name
                .FolderPath = lvwitem.Name
            End With
            ' When two items share a Name, the first one wins and later ones are dropped silently.
            If Not (DicList.ContainsKey(strKey)) Then
                DicList.Add(strKey, TempConfiguredList)
            End If
        Next

        ' Sorting is skipped for zero or one entry, where order cannot change.
        If DicList.Count > 1 Then
            SortDictionary()
        End If

        Exit Sub
L0:
        subGlobalErrorHandler(Err(), Erl(), "cConfiguredLists.FromListView", "")
    End Sub

    Public Sub FromRecordset(ByRef adrRS As DataTable)
        Dim strKey As String = ""
        On Error GoTo L0

        DicList = New Dictionary(Of String, cConfiguredList)
        ' A Nothing table yields an empty list rather than an error.
        If adrRS IsNot Nothing Then
            Dim RSRow As DataRow, TempConfiguredList As cConfiguredList
            For Each RSRow In adrRS.Rows
                TempConfiguredList = New cConfiguredList
                ' Row fields are read by cConfiguredList.FromRecordset, and the key is the
                ' FolderPath it sets, so rows repeating a path keep only the first in table order.
                TempConfiguredList.FromRecordset(RSRow)
                strKey = TempConfiguredList.FolderPath
                If Not (DicList.ContainsKey(strKey)) Then
                    DicList.Add(strKey, TempConfiguredList)
                End If
            Next
        End If

        If DicList.Count > 1 Then
            SortDictionary()
        End If

        Exit Sub
L0:
        subGlobalErrorHandler(Err(), Erl(), "cConfiguredLists.FromRecordset", "")
    End Sub

    Public Sub ToRecordSet(ByRef adrRS As DataTable, ByRef da As Object, Optional blnCached As Boolean = False)
        On Error GoTo L0

        Dim TempConfiguredList As cConfiguredList, okTemp As cConfiguredList
        Dim tempConfiguredLists As New cConfiguredLists, tempRSRow As DataRow
        Dim strKey As String
        Dim blnNewFound As Boolean = False, blnChanged As Boolean = False, rowFoundToDelete As Boolean = False
        Dim oneRowArray As DataRow() = Nothing

        ' Snapshot of what the table holds now, keyed by path, used to find each existing row's ID
        ' and to spot rows to delete.
        tempConfiguredLists.FromRecordset(adrRS)

        For Each TempConfiguredList In DicList.Values
            If TempConfiguredList IsNot Nothing Then
                blnNewFound = False : tempRSRow = Nothing
                strKey = TempConfiguredList.FolderPath
                If tempConfiguredLists.DicList.ContainsKey(strKey) Then
                    okTemp = tempConfiguredLists.DicList(strKey)
                    ' The match is by path, but the row is fetched by its stored ID through
                    ' DataTable.Select, so the table needs an ID column.
                    oneRowArray = adrRS.Select("ID = " & okTemp.ID)
                    If oneRowArray IsNot Nothing Then
                        tempRSRow = oneRowArray(0)
                    End If
                Else
                    blnNewFound = True
                    ' Rows.Add with no values appends the row at once, and BeginEdit holds the new
                    ' values until the EndEdit below. For example, with C:\a in the table and C:\a
                    ' and C:\b in the list, only C:\b gets a new row.
                    tempRSRow = adrRS.Rows.Add
                    tempRSRow.BeginEdit()
                    tempRSRow("FolderPath") = TempConfiguredList.FolderPath
                    blnChanged = True
                End If

                If tempRSRow IsNot Nothing Then
                    ' The name is written only when fncCompareFields returns True for the row's
                    ' FolderName against the in-memory one.
                    If fncCompareFields(tempRSRow, "FolderName", TempConfiguredList.FolderName) Then
                        blnChanged = True
                        tempRSRow("FolderName") = TempConfiguredList.FolderName
                    End If


                    ' Only newly added rows were put in edit mode, so only they need EndEdit;
                    ' existing rows were edited directly.
                    If blnChanged Then
                        If blnNewFound Then
                            tempRSRow.EndEdit()
                        End If
                    End If

                End If
            End If
        Next

        If adrRS IsNot Nothing Then
            ' Deletions are looked for only when the table has more rows than the list, e.g. 3
            ' rows against 2 entries; each snapshot entry whose path is no longer in DicList has
            ' its rows marked deleted by ID.
            If adrRS.Rows.Count > DicList.Count Then
                For Each okTemp In tempConfiguredLists.DicList.Values
                    strKey = okTemp.FolderPath
                    If Not (DicList.ContainsKey(strKey)) Then
                        oneRowArray = adrRS.Select("ID = " & okTemp.ID)
                        If oneRowArray IsNot Nothing Then
                            rowFoundToDelete = True
                            For Each tempRSRow In oneRowArray
                                tempRSRow.Delete()
                            Next
                        End If
                    End If
                Next
            End If

            ' The database write happens only if a row was added, renamed or deleted; blnCached is
            ' passed through unchanged.
            If blnChanged Or rowFoundToDelete Then
                fncUpdateDataInDBTable(adrRS, da, "tConfiguredLFolders", blnCached)
            End If
        End If

        oneRowArray = Nothing
        okTemp = Nothing : tempConfiguredLists = Nothing : TempConfiguredList = Nothing
        Exit Sub
L0:     subGlobalErrorHandler(Err(), Erl(), "cConfiguredList.ToRecordSet", "")
    End Sub

    Public Function GetFirst() As cConfiguredList
        On Error GoTo L0
        Dim fncReturn As cConfiguredList = Nothing
        ' Returns Nothing on an empty list, otherwise the first entry in enumeration order, which
        ' after sorting is the lowest path.
        If DicList.Count > 0 Then
            fncReturn = DicList.First.Value
        End If
        Return fncReturn
L0:     subGlobalErrorHandler(Err(), Erl(), "cConfiguredLists.GetFirst", "")
    End Function

    Private Sub SortDictionary()
        On Error GoTo L0
        ' Sorts the keys with List.Sort's default string comparison and copies entries into a
        ' fresh dictionary in that order, relying on a dictionary built only by additions
        ' enumerating in insertion order.
        Dim acList As List(Of String) = DicList.Keys.ToList
        Dim sdTemp As New Dictionary(Of String, cConfiguredList)
        Dim oneCL As cConfiguredList = Nothing
        acList.Sort()

        Dim strCurrentKey As String = ""
        For Each strCurrentKey In acList
            If DicList.ContainsKey(strCurrentKey) Then
                oneCL = DicList.Item(strCurrentKey)
                sdTemp.Add(strCurrentKey, oneCL)
            End If
        Next
        DicList.Clear()
        DicList = sdTemp

        Exit Sub
L0:     subGlobalErrorHandler(Err(), Erl(), "SortDictionary", "")

    End Sub

    Public Sub ToListView(ByRef lv As ListView)
        On Error GoTo L0
        Dim oneItem As ListViewItem
        Dim oneCL As cConfiguredList
        Dim strTempHash As String = ""

        ' Cleared first, so the control shows exactly DicList and stays empty when the list is
        ' empty.
        lv.Items.Clear()
        If DicList.Count = 0 Then Exit Sub
        For Each oneCL In DicList.Values
            strTempHash = oneCL.FolderPath
            If Not (lv.Items.ContainsKey(strTempHash)) Then
                ' Shows the FolderName with the "folder" image key; Name carries the path so the
                ' ContainsKey check above and FromListView can find it, and the path also goes
                ' into the first subitem and the Tag.
                oneItem = lv.Items.Add(oneCL.FolderName, "folder")
                oneItem.Name = strTempHash
                oneItem.SubItems.Add(oneCL.FolderPath)
                oneItem.Tag = strTempHash
            End If
        Next

        Exit Sub
L0:     subGlobalErrorHandler(Err(), Erl(), "ConfiguredLists.ToListView", "")
    End Sub

    Public Sub FromString(ByVal StringToParse As String)
        On Error GoTo L0
        ' Blank input leaves DicList untouched, and DicList is not reset, so parsed entries merge
        ' with existing ones, which win on equal paths.
        If Trim(StringToParse) = "" Then Exit Sub
        Dim oValues, oTempValues
        ' Records are split on #SEP#, and each record is name|path with both parts passed through
        ' DecodeValue; for example A|C:\x#SEP#B|C:\y gives entries keyed C:\x and C:\y.
        oValues = Split(StringToParse, "#SEP#")

        Dim TempConfiguredList As cConfiguredList, strKey As String, oFields As Object
        For Each oTempValues In oValues
            oFields = Split(oTempValues, "|")
            ' A record with fewer than two fields ends parsing, so the records after it are
            ' ignored; fields past the second are never read.
            If UBound(oFields) < 1 Then Exit For
            TempConfiguredList = New cConfiguredList
            With TempConfiguredList
                .FolderName = DecodeValue(oFields(0))
                .FolderPath = DecodeValue(oFields(1))
                strKey = .FolderPath
            End With
            If Not (DicList.ContainsKey(strKey)) Then
                DicList.Add(strKey, TempConfiguredList)
            End If
        Next

        ' Unlike the other loaders, sorting runs here even for a single entry.
        SortDictionary()
        TempConfiguredList = Nothing
        Exit Sub
L0:
        subGlobalErrorHandler(Err(), Erl(), "ConfiguredLists.SetString", "")

    End Sub

    Public Function ToStringValues() As String
        Dim strValue As String = "", oneSF As cConfiguredList
        Dim strReturn As String = ""
        On Error GoTo L0

        ' Builds the inverse of FromString: name|path per entry, each part through EncodeValue,
        ' joined with #SEP# in dictionary order; an empty list gives an empty string.
        If DicList.Count > 0 Then
            For Each oneSF In DicList.Values
                If oneSF IsNot Nothing Then
                    With oneSF
                        strValue = EncodeValue(.FolderName) & "|"
                        strValue = strValue & EncodeValue(.FolderPath)
                    End With

                    If strReturn <> "" Then
                        strReturn = strReturn & "#SEP#" & strValue
                    Else
                        strReturn = strValue
                    End If
                End If
            Next
        End If

        Return strReturn
L0:     subGlobalErrorHandler(Err(), Erl(), "ConfiguredLists.ToString", "")

    End Function

    Public Sub ToListbox(ByRef LB As ListBox)
        On Error GoTo L0

        Dim intCount As Integer
        Dim oneCL As cConfiguredList
        ' Adds one line per entry, its text from GetKeyFromConfiguredListObject, without clearing
        ' the ListBox first, then always appends an empty line at the end.
        For Each oneCL In DicList.Values
            On Error GoTo L0
            If oneCL IsNot Nothing Then
                LB.Items.Add(GetKeyFromConfiguredListObject(oneCL))
                intCount += 1
            End If
        Next
        LB.Items.Add("")

        Exit Sub
L0:     subGlobalErrorHandler(Err(), Erl(), "ConfiguredLists.ToListbox", "")
    End Sub
End Class

''' <summary>
''' Holds one custom field definition read from a data row.
''' </summary>
Public Class cCustomField
    Public ID As Long
    Public Name As String
    Public [Type] As String

    Public Sub New()
    End Sub

    Public Sub FromRecordset(ByRef adrRS As DataRow)
        On Error GoTo L0

        ' ID is taken from the row as is, while name and type go through fnz with VariantType.Char
        ' before being stored.
        ID = adrRS.Item("ID")
        Name = fnz(adrRS.Item("CustomFieldName"), VariantType.Char)
        [Type] = fnz(adrRS.Item("CustomFieldType"), VariantType.Char)

        Exit Sub
L0:     subGlobalErrorHandler(Err(), Erl(), "cCustomField.FromRecordset", "")
    End Sub
End Class
