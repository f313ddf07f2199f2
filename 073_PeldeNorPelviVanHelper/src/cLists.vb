''' <summary>
''' The list objects the team settings keep in the database and cache in the registry: KB folders,
''' problem categories and types, custom fields and lists, general settings, notification and
''' reply templates. Each table row is written back through mListRows.SyncTableRows.
''' </summary>
Public Class cConfiguredList
    Public ID As Long
    Public FolderName As String = ""
    Public FolderPath As String = ""

    Public Sub FromRecordset(ByRef adrRS As DataRow)
        On Error GoTo L0
        ID = adrRS.Item("ID")
        FolderName = fnz(adrRS.Item("FolderName"), VariantType.Char)
        FolderPath = fnz(adrRS.Item("FolderPath"), VariantType.Char)
        Exit Sub
L0:     subGlobalErrorHandler(Err(), Erl(), "cConfiguredList.FromRecordset", "")
    End Sub
End Class

''' <summary>
''' A named list of plain values, e.g. the problem types of one category ("VPN:Wi-Fi").
''' </summary>
Public Class cPlainList
    Public ListName As String = ""
    Public dicList As New List(Of String)

    Public Sub FromString(ByVal JoinedList As String)
        On Error GoTo L0
        dicList = New List(Of String)
        If Trim(fnz(JoinedList, VariantType.Char)) = "" Then Exit Sub
        For Each strItem As String In Split(JoinedList, ROW_SEPARATOR)
            strItem = DecodeValue(Trim(strItem))
            If strItem <> "" And Not dicList.Contains(strItem) Then dicList.Add(strItem)
        Next
        Exit Sub
L0:     subGlobalErrorHandler(Err(), Erl(), "cPlainList.FromString", "")
    End Sub

    Public Function ToText() As String
        Dim lst As New List(Of String)
        For Each strItem As String In dicList
            lst.Add(EncodeValue(strItem))
        Next
        Return String.Join(ROW_SEPARATOR, lst)
    End Function
End Class

''' <summary>
''' Problem categories: one row per category (tProblemCategories.ProblemCategory).
''' </summary>
Public Class cSingleList
    Public ListName As String = ""
    Public dicList As New Dictionary(Of String, cPair)

    Public Sub FromString(ByVal JoinedList As String)
        On Error GoTo L0
        dicList = New Dictionary(Of String, cPair)
        If Trim(fnz(JoinedList, VariantType.Char)) = "" Then Exit Sub
        For Each strItem As String In Split(JoinedList, ROW_SEPARATOR)
            strItem = DecodeValue(Trim(strItem))
            If strItem <> "" And Not dicList.ContainsKey(LCase(strItem)) Then dicList.Add(LCase(strItem), New cPair With {.Value = strItem})
        Next
        Exit Sub
L0:     subGlobalErrorHandler(Err(), Erl(), "cSingleList.FromString", "")
    End Sub

    Public Function ToText() As String
        Dim lst As New List(Of String)
        For Each objPair As cPair In dicList.Values
            lst.Add(EncodeValue(objPair.Value))
        Next
        Return String.Join(ROW_SEPARATOR, lst)
    End Function

    Public Function ToString2(Optional ByVal strSeparator As String = vbCrLf) As String
        Dim lst As New List(Of String)
        For Each objPair As cPair In dicList.Values
            lst.Add(objPair.Value)
        Next
        Return String.Join(strSeparator, lst)
    End Function

    Public Sub FromRecordset(ByRef adrRS As DataTable)
        On Error GoTo L0
        dicList = New Dictionary(Of String, cPair)
        For Each adr As DataRow In adrRS.Rows
            Dim objPair As New cPair
            objPair.ID = adr("ID")
            objPair.Value = fnz(adr("ProblemCategory"), VariantType.Char)
            If objPair.Value <> "" And Not dicList.ContainsKey(LCase(objPair.Value)) Then dicList.Add(LCase(objPair.Value), objPair)
        Next
        Exit Sub
L0:     subGlobalErrorHandler(Err(), Erl(), "cSingleList.FromRecordset", "")
    End Sub

    Public Sub ToRecordSet(ByRef adrRS As DataTable, ByRef da As Object)
        On Error GoTo L0
        Dim lstRows As New List(Of Object())
        For Each objPair As cPair In dicList.Values
            lstRows.Add(New Object() {objPair.Value})
        Next
        SyncTableRows(adrRS, da, "tProblemCategories", New String() {"ProblemCategory"}, 1, lstRows)
        Exit Sub
L0:     subGlobalErrorHandler(Err(), Erl(), "cSingleList.ToRecordSet", "")
    End Sub
End Class

Public Class cProblemType
    Public ID As Long
    Public ProblemCategory As String = ""
    Public ProblemType As String = ""
End Class

''' <summary>
''' Problem types, each under a category (tProblemTypes.ProblemCategory, ProblemType); keyed by
''' "category|type" without case.
''' </summary>
Public Class cProblemTypes
    Public dicList As New Dictionary(Of String, cProblemType)

    Public Sub Add(ByVal strCategory As String, ByVal strType As String, Optional ByVal lngID As Long = 0)
        Dim strKey As String = LCase(strCategory & CONFIGURED_LIST_SEPARATOR & strType)
        If Trim(strType) = "" Or dicList.ContainsKey(strKey) Then Exit Sub
        dicList.Add(strKey, New cProblemType With {.ID = lngID, .ProblemCategory = strCategory, .ProblemType = strType})
    End Sub

    Public Sub FromString(ByVal JoinedList As String)
        On Error GoTo L0
        dicList = New Dictionary(Of String, cProblemType)
        If Trim(fnz(JoinedList, VariantType.Char)) = "" Then Exit Sub
        For Each strItem As String In Split(JoinedList, ROW_SEPARATOR)
            Dim arr() As String = Split(strItem, COLUMN_SEPARATOR)
            If UBound(arr) >= 1 Then Add(DecodeValue(arr(0)), DecodeValue(arr(1)))
        Next
        Exit Sub
L0:     subGlobalErrorHandler(Err(), Erl(), "cProblemTypes.FromString", "")
    End Sub

    Public Function ToText() As String
        Dim lst As New List(Of String)
        For Each objType As cProblemType In dicList.Values
            lst.Add(EncodeValue(objType.ProblemCategory) & COLUMN_SEPARATOR & EncodeValue(objType.ProblemType))
        Next
        Return String.Join(ROW_SEPARATOR, lst)
    End Function

    Public Sub FromRecordset(ByRef adrRS As DataTable)
        On Error GoTo L0
        dicList = New Dictionary(Of String, cProblemType)
        For Each adr As DataRow In adrRS.Rows
            Add(fnz(adr("ProblemCategory"), VariantType.Char), fnz(adr("ProblemType"), VariantType.Char), adr("ID"))
        Next
        Exit Sub
L0:     subGlobalErrorHandler(Err(), Erl(), "cProblemTypes.FromRecordset", "")
    End Sub

    Public Sub ToRecordSet(ByRef adrRS As DataTable, ByRef da As Object, Optional ByVal blnCached As Boolean = False)
        On Error GoTo L0
        Dim lstRows As New List(Of Object())
        For Each objType As cProblemType In dicList.Values
            lstRows.Add(New Object() {objType.ProblemCategory, objType.ProblemType})
        Next
        SyncTableRows(adrRS, da, "tProblemTypes", New String() {"ProblemCategory", "ProblemType"}, 2, lstRows)
        Exit Sub
L0:     subGlobalErrorHandler(Err(), Erl(), "cProblemTypes.ToRecordSet", "")
    End Sub

    ''' <summary>
    ''' Every type name once, whatever its category.
    ''' </summary>
    Public Function ToAllProblemTypes() As cPlainList
        Dim objList As New cPlainList
        For Each objType As cProblemType In dicList.Values
            If Not objList.dicList.Contains(objType.ProblemType) Then objList.dicList.Add(objType.ProblemType)
        Next
        Return objList
    End Function
End Class

''' <summary>
''' Custom fields (tCustomFields.CustomFieldName, CustomFieldType), keyed by name.
''' </summary>
Public Class cCustomFields
    Public dicList As New Dictionary(Of String, cCustomField)

    Public Sub FromString(ByVal JoinedList As String)
        On Error GoTo L0
        dicList = New Dictionary(Of String, cCustomField)
        If Trim(fnz(JoinedList, VariantType.Char)) = "" Then Exit Sub
        For Each strItem As String In Split(JoinedList, ROW_SEPARATOR)
            Dim arr() As String = Split(strItem, COLUMN_SEPARATOR)
            If UBound(arr) >= 1 AndAlso Not dicList.ContainsKey(DecodeValue(arr(0))) Then
                dicList.Add(DecodeValue(arr(0)), New cCustomField With {.Name = DecodeValue(arr(0)), .Type = DecodeValue(arr(1))})
            End If
        Next
        Exit Sub
L0:     subGlobalErrorHandler(Err(), Erl(), "cCustomFields.FromString", "")
    End Sub

    Public Function ToText() As String
        Dim lst As New List(Of String)
        For Each objField As cCustomField In dicList.Values
            lst.Add(EncodeValue(objField.Name) & COLUMN_SEPARATOR & EncodeValue(objField.Type))
        Next
        Return String.Join(ROW_SEPARATOR, lst)
    End Function

    Public Sub FromRecordset(ByRef adrRS As DataTable)
        On Error GoTo L0
        dicList = New Dictionary(Of String, cCustomField)
        For Each adr As DataRow In adrRS.Rows
            Dim objField As New cCustomField
            objField.FromRecordset(adr)
            If objField.Name <> "" And Not dicList.ContainsKey(objField.Name) Then dicList.Add(objField.Name, objField)
        Next
        Exit Sub
L0:     subGlobalErrorHandler(Err(), Erl(), "cCustomFields.FromRecordset", "")
    End Sub

    Public Sub ToRecordSet(ByRef adrRS As DataTable, ByRef da As Object)
        On Error GoTo L0
        Dim lstRows As New List(Of Object())
        For Each objField As cCustomField In dicList.Values
            lstRows.Add(New Object() {objField.Name, objField.Type})
        Next
        SyncTableRows(adrRS, da, "tCustomFields", New String() {"CustomFieldName", "CustomFieldType"}, 1, lstRows)
        Exit Sub
L0:     subGlobalErrorHandler(Err(), Erl(), "cCustomFields.ToRecordSet", "")
    End Sub
End Class

Public Class cCustomList
    Public ID As Long
    Public Name As String = ""
    Public Values As String = ""
End Class

''' <summary>
''' Custom drop-down lists (tCustomLists.CustomListName, CustomListValues), keyed by name.
''' </summary>
Public Class cCustomLists
    Public DicList As New Dictionary(Of String, cCustomList)

    Public Sub FromString(ByVal JoinedList As String)
        On Error GoTo L0
        DicList = New Dictionary(Of String, cCustomList)
        If Trim(fnz(JoinedList, VariantType.Char)) = "" Then Exit Sub
        For Each strItem As String In Split(JoinedList, ROW_SEPARATOR)
            Dim arr() As String = Split(strItem, COLUMN_SEPARATOR)
            If UBound(arr) >= 1 AndAlso Not DicList.ContainsKey(DecodeValue(arr(0))) Then
                DicList.Add(DecodeValue(arr(0)), New cCustomList With {.Name = DecodeValue(arr(0)), .Values = DecodeValue(arr(1))})
            End If
        Next
        Exit Sub
L0:     subGlobalErrorHandler(Err(), Erl(), "cCustomLists.FromString", "")
    End Sub

    Public Function ToText() As String
        Dim lst As New List(Of String)
        For Each objList As cCustomList In DicList.Values
            lst.Add(EncodeValue(objList.Name) & COLUMN_SEPARATOR & EncodeValue(objList.Values))
        Next
        Return String.Join(ROW_SEPARATOR, lst)
    End Function

    Public Sub FromRecordset(ByRef adrRS As DataTable)
        On Error GoTo L0
        DicList = New Dictionary(Of String, cCustomList)
        For Each adr As DataRow In adrRS.Rows
            Dim objList As New cCustomList With {.ID = adr("ID"), .Name = fnz(adr("CustomListName"), VariantType.Char), .Values = fnz(adr("CustomListValues"), VariantType.Char)}
            If objList.Name <> "" And Not DicList.ContainsKey(objList.Name) Then DicList.Add(objList.Name, objList)
        Next
        Exit Sub
L0:     subGlobalErrorHandler(Err(), Erl(), "cCustomLists.FromRecordset", "")
    End Sub

    Public Sub ToRecordSet(ByRef adrRS As DataTable, ByRef da As Object)
        On Error GoTo L0
        Dim lstRows As New List(Of Object())
        For Each objList As cCustomList In DicList.Values
            lstRows.Add(New Object() {objList.Name, objList.Values})
        Next
        SyncTableRows(adrRS, da, "tCustomLists", New String() {"CustomListName", "CustomListValues"}, 1, lstRows)
        Exit Sub
L0:     subGlobalErrorHandler(Err(), Erl(), "cCustomLists.ToRecordSet", "")
    End Sub
End Class

''' <summary>
''' tGeneralSettings has the KeyID/KeyVal rows of cOutlookSettings.
''' </summary>
Public Class cGeneralSettings
    Inherits cOutlookSettings
End Class

''' <summary>
''' Notification templates by name (tNotificationTemplates, KeyID/KeyVal rows).
''' </summary>
Public Class cMessageTemplates
    Inherits cOutlookSettings
End Class

''' <summary>
''' Reply templates by name, cached in the registry value ReplyTemplates.
''' </summary>
Public Class cReplyTemplates
    Inherits cOutlookSettings

    Public Function ToStringValues() As String
        Return ToText()
    End Function
End Class

Public Class cNameEmail
    Public Name As String = ""
    Public Email As String = ""
End Class

Public Module mListRows
    ''' <summary>
    ''' Makes the table hold exactly the given rows: rows are matched on their first intKeyCols
    ''' columns (without case), changed values are written, new rows added, rows no longer listed
    ''' deleted; the database is written only when something changed.
    ''' </summary>
    Public Sub SyncTableRows(ByRef adrRS As DataTable, ByRef da As Object, ByVal strTable As String, ByVal strCols() As String, ByVal intKeyCols As Integer, ByVal lstRows As List(Of Object()))
        On Error GoTo L0
        If adrRS Is Nothing Then Exit Sub
        Dim dicExisting As New Dictionary(Of String, DataRow)
        For Each adr As DataRow In adrRS.Rows
            Dim strKey As String = RowKey(adr.ItemArray, adr, strCols, intKeyCols)
            If Not dicExisting.ContainsKey(strKey) Then dicExisting.Add(strKey, adr)
        Next
        Dim blnChanged As Boolean = False
        Dim dicKept As New Dictionary(Of String, Boolean)
        For Each arrValues As Object() In lstRows
            Dim strKey As String = RowKey(arrValues, Nothing, strCols, intKeyCols)
            If dicKept.ContainsKey(strKey) Then Continue For
            dicKept.Add(strKey, True)
            If dicExisting.ContainsKey(strKey) Then
                Dim adr As DataRow = dicExisting(strKey)
                For i As Integer = intKeyCols To strCols.Length - 1
                    If fncCompareFields(adr, strCols(i), arrValues(i)) Then adr(strCols(i)) = arrValues(i) : blnChanged = True
                Next
            Else
                Dim adr As DataRow = adrRS.NewRow()
                For i As Integer = 0 To strCols.Length - 1
                    adr(strCols(i)) = arrValues(i)
                Next
                adrRS.Rows.Add(adr)
                blnChanged = True
            End If
        Next
        For Each strKey As String In dicExisting.Keys
            If Not dicKept.ContainsKey(strKey) Then dicExisting(strKey).Delete() : blnChanged = True
        Next
        If blnChanged Then fncUpdateDataInDBTable(adrRS, da, strTable)
        Exit Sub
L0:     subGlobalErrorHandler(Err(), Erl(), "mListRows.SyncTableRows", strTable)
    End Sub

    Private Function RowKey(ByVal arrValues As Object(), ByVal adr As DataRow, ByVal strCols() As String, ByVal intKeyCols As Integer) As String
        Dim strKey As String = ""
        For i As Integer = 0 To intKeyCols - 1
            Dim objVal As Object = If(adr Is Nothing, arrValues(i), adr(strCols(i)))
            strKey = strKey & LCase(fnz(objVal, VariantType.Char)) & CONFIGURED_LIST_SEPARATOR
        Next
        Return strKey
    End Function
End Module
