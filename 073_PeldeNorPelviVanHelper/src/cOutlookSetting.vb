''' <summary>
''' Keeps name/value settings in a dictionary keyed by name and moves them between three forms: a
''' DataTable with ID, KeyID and KeyVal columns, a delimited string, and typed reads.
''' cOutlookSetting holds one row. cOutlookSettings.FromRecordset builds the dictionary from a
''' table, SetValue and GetValue edit and read it, and ToRecordSet writes it back by reloading the
''' table into a second instance and comparing against it. FromString and ToText use a ':' and ';'
''' format with EncodeValue and DecodeValue. Rebuilding methods replace the dictionary, and a
''' duplicate name keeps its first entry.
''' </summary>
Public Class cOutlookSetting
    ''' <summary>
    ''' This is the table row key, which ToRecordSet uses to find the row again with a Select on ID.
    ''' </summary>
    Public ID As Long
    Public strPropName As String
    Public strPropValue As Object
    Sub FromRecordset(ByRef rowCustomer As DataRow)
        On Error GoTo L0
        ID = rowCustomer("ID")
        strPropName = fnz(rowCustomer("KeyID"), VariantType.Char)
        strPropValue = fnz(rowCustomer("KeyVal"), VariantType.Char)
        Exit Sub
L0:
        subGlobalErrorHandler(Err, Erl, "OutlookSetting.FromRecordset", "")
    End Sub
End Class


Public Class cOutlookSettings
    ''' <summary>
    ''' Keyed by strPropName, which SetValue, GetValue and ToRecordSet all use for lookups.
    ''' </summary>
    Public dicList As Dictionary(Of String, cOutlookSetting)

    Sub New()
        dicList = New Dictionary(Of String, cOutlookSetting)
    End Sub


    ''' <summary>
    ''' Changes an existing setting in place, or adds a new one under PropName whose ID stays 0
    ''' until it is loaded from a table.
    ''' </summary>
    Public Sub SetValue(ByVal PropName As String, ByVal strValue As String)
        On Error GoTo L0
        Dim ObjItem As cOutlookSetting
        If Me.dicList.ContainsKey(PropName) Then
            ObjItem = Me.dicList(PropName)
            ObjItem.strPropValue = fnz(strValue, VariantType.String)
        Else
            ObjItem = New cOutlookSetting
            ObjItem.strPropName = PropName
            ObjItem.strPropValue = fnz(strValue, VariantType.String)
            Me.dicList.Add(PropName, ObjItem)
        End If
        ObjItem = Nothing
        Exit Sub
L0:
        subGlobalErrorHandler(Err, Erl, "OutlookSettings.Set", "")
    End Sub


    ''' <summary>
    ''' Converts the stored value to intDataType. When PropName is missing it returns a typed
    ''' default instead: False for Boolean, 0 for the numeric types, an uninitialised Date for Date,
    ''' and an empty string otherwise.
    ''' </summary>
    Public Function GetValue(ByVal PropName As String, Optional ByVal intDataType As VariantType = VariantType.String) As Object
        On Error GoTo L0
        Dim varTo As Object = Nothing
        Dim DateInit As Date
        Dim ObjItem As cOutlookSetting
        If Me.dicList.ContainsKey(PropName) Then
            ObjItem = Me.dicList(PropName)
            If ObjItem IsNot Nothing Then
                With ObjItem
                    ' A data type not handled below leaves the result as Nothing, and so does a
                    ' key whose item is Nothing.
                    Select Case intDataType
                        Case VariantType.Boolean
                            varTo = fnz(.strPropValue, VariantType.Boolean)
                            GetValue = CBool(varTo)
                        Case VariantType.Integer
                            varTo = fnz(.strPropValue, VariantType.Integer)
                            ' If fnz yields non-numeric text, the result is 0 rather than a
                            ' conversion error.
                            If IsNumeric(varTo) Then
                                GetValue = CInt(varTo)
                            Else
                                GetValue = 0
                            End If
                        Case VariantType.Long
                            varTo = fnz(.strPropValue, VariantType.Long)
                            If IsNumeric(varTo) Then
                                GetValue = CLng(varTo)
                            Else
                                GetValue = 0
                            End If
                        Case VariantType.Double
                            varTo = fnz(.strPropValue, VariantType.Double)
                            If IsNumeric(varTo) Then
                                GetValue = CDbl(varTo)
                            Else
                                GetValue = 0
                            End If
                        ' Currency is returned as a Double, and a DBNull from fnz becomes 0.
                        Case VariantType.Currency
                            varTo = fnz(.strPropValue, VariantType.Currency)
                            If Not IsDBNull(varTo) Then
                                GetValue = CDbl(varTo)
                            Else
                                GetValue = 0
                            End If
                        Case VariantType.Date
                            varTo = fnz(.strPropValue, VariantType.Date)
                            GetValue = GetCuluturedDate(CStr(varTo))
                        ' Stored '[SEP]' markers come back as line breaks, so 'a[SEP]b' returns
                        ' 'a' and 'b' on two lines, and the outer whitespace is trimmed.
                        Case VariantType.String
                            GetValue = Trim(Replace(CStr(fnz(.strPropValue, VariantType.Char)), "[SEP]", vbNewLine))
                    End Select
                End With
            End If
        Else
            Select Case intDataType
                Case VariantType.Boolean
                    GetValue = False
                Case VariantType.Integer, VariantType.Long, VariantType.Double, VariantType.Currency
                    GetValue = 0
                Case VariantType.Date
                    GetValue = DateInit
                Case Else
                    GetValue = ""
            End Select
        End If
        ObjItem = Nothing
        Exit Function
L0:
        ' This one error code is cleared and execution continues at the next statement. Any other
        ' error goes to the global handler.
        If Err.Number = -2147467259 Then
            Err.Clear()
            Resume Next
        Else
            subGlobalErrorHandler(Err, Erl, "OutlookSettings.Get", "")
        End If
    End Function

    ''' <summary>
    ''' Parses the text written by ToText. A blank input returns before the dictionary is touched,
    ''' so the existing settings survive; any other input replaces them.
    ''' </summary>
    Sub FromString(ByVal StringToParse As String)
        On Error GoTo L0
        Dim result As Object = Nothing
        Dim SplitLine As Object = Nothing
        Dim SplitCat As Object = Nothing
        Dim newCat As cOutlookSetting
        If fnz(StringToParse, VariantType.Char) = "" Then Exit Sub
        result = Split(StringToParse, ":")
        Me.dicList = New Dictionary(Of String, cOutlookSetting)
        For Each SplitLine In result
            SplitCat = Split(SplitLine, ";")
            newCat = New cOutlookSetting
            ' From here on, a failing statement is skipped instead of aborting the loop. A segment
            ' with no ';' therefore still adds its name, with no value.
            On Error Resume Next
            With newCat
                .strPropName = DecodeValue(Trim(CStr(fnz(SplitCat(0), VariantType.Char))))
                .strPropValue = DecodeValue(fnz(SplitCat(1), VariantType.Char))
            End With
            ' Blank names are skipped, and the first occurrence of a name wins.
            If newCat.strPropName <> "" Then
                If Not Me.dicList.ContainsKey(newCat.strPropName) Then
                    Me.dicList.Add(newCat.strPropName, newCat)
                End If
            End If
        Next
        newCat = Nothing
        Exit Sub
L0:
        subGlobalErrorHandler(Err, Erl, "Categories.FromString", "")
    End Sub

    ''' <summary>
    ''' Writes each item as EncodeValue(name);EncodeValue(value) and separates items with ':', so
    ''' two items give the shape n1;v1:n2;v2. An empty dictionary gives an empty string.
    ''' </summary>
    Function ToText() As String
        On Error GoTo L0
        Dim ObjItem As cOutlookSetting
        Dim strLine As String = ""
        Dim strText As String = ""
        If Me.dicList.Count > 0 Then
            For Each ObjItem In Me.dicList.Values
                If ObjItem IsNot Nothing Then
                    With ObjItem
                        strLine = EncodeValue(.strPropName) & ";"
                        strLine = strLine & EncodeValue(.strPropValue)
                    End With
                    If strText <> "" Then
                        strText = strText & ":" & strLine
                    Else
                        strText = strLine
                    End If
                End If
            Next
        End If
        ToText = strText
        ObjItem = Nothing
        Exit Function
L0:
        subGlobalErrorHandler(Err, Erl, "OutlookSettings.ToText", "")
    End Function


    ''' <summary>
    ''' Replaces the dictionary with one item per table row. A Nothing table leaves it empty, and
    ''' rows with a repeated KeyID keep only the first.
    ''' </summary>
    Sub FromRecordset(ByRef adrRS As DataTable)
        On Error GoTo L0
        Me.dicList = New Dictionary(Of String, cOutlookSetting)
        If Not adrRS Is Nothing Then
            Dim ObjItem As cOutlookSetting
            Dim adr As DataRow
            For Each adr In adrRS.Rows
                ObjItem = New cOutlookSetting
                ObjItem.FromRecordset(adr)
                If Not Me.dicList.ContainsKey(ObjItem.strPropName) Then
                    Me.dicList.Add(ObjItem.strPropName, ObjItem)
                End If
            Next
        End If
        Exit Sub
L0:
        subGlobalErrorHandler(Err, Erl, "OutlookSettings.FromRecordset", "")
    End Sub


    ''' <summary>
    ''' Writes a single value. An empty table gets a new row with KeyID set to strFieldName;
    ''' otherwise the first row is reused whatever its KeyID. Returns what fncUpdateDataInDBTable
    ''' returns, or False if no row was written.
    ''' </summary>
    Function SaveToTable(ByRef adrRS As DataTable, ByRef da As Object, ByVal strFieldName As String, ByVal strFieldValue As String) As Boolean
        On Error GoTo L0
        Dim newAddToList As Boolean = False
        Dim IsUpdate As Boolean = False
        Dim adr As DataRow
        If adrRS.Rows.Count = 0 Then
            newAddToList = True
            adr = adrRS.Rows.Add
            adr.BeginEdit()
            adr("KeyID") = strFieldName
        Else
            adr = adrRS.Rows(0)
        End If
        If adr IsNot Nothing Then
            adr("KeyVal") = strFieldValue
            ' BeginEdit was called only for the newly added row, so EndEdit is paired with that
            ' case alone.
            If newAddToList Then adr.EndEdit()
            IsUpdate = fncUpdateDataInDBTable(adrRS, da, strFieldName, 0)
        End If
        SaveToTable = IsUpdate
        Exit Function
L0:
        subGlobalErrorHandler(Err, Erl, "OutlookSettings.SaveToTable", "")
    End Function


    ''' <summary>
    ''' Brings the table in line with the dictionary. It adds rows for new names, changes KeyVal
    ''' where fncCompareFields returns True, and deletes rows whose names are gone unless
    ''' blnSKipDelete is set. All changes are saved once at the end through fncUpdateDataInDBTable.
    ''' </summary>
    Sub ToRecordSet(ByRef adrRS As DataTable, ByRef da As Object, Optional ByVal blnSKipDelete As Boolean = False, Optional ByVal blnCached As Boolean = False)
        On Error GoTo L0
        If adrRS Is Nothing Then Exit Sub
        Dim ObjSourceItem As cOutlookSetting
        Dim newAddToList As Boolean = False
        Dim IsUpdate As Boolean = False
        Dim adr As DataRow = Nothing
        Dim arrAdrs() As DataRow = Nothing
        ' A fresh load of the table's current rows, used to map each name to its row ID and to
        ' find rows to delete.
        Dim objTarget As cOutlookSettings = New cOutlookSettings
        objTarget.FromRecordset(adrRS)
        ' With no settings in memory, the method returns before adding, changing or deleting any
        ' row.
        If Me.dicList.Count = 0 Then Exit Sub
        Dim ObjTargetItem As cOutlookSetting
        For Each ObjSourceItem In Me.dicList.Values
            newAddToList = False
            adr = Nothing
            If ObjSourceItem IsNot Nothing Then
                If objTarget.dicList.ContainsKey(ObjSourceItem.strPropName) Then
                    ObjTargetItem = objTarget.dicList(ObjSourceItem.strPropName)
                    ' The row is found again by ID because objTarget keeps copied values, not the
                    ' DataRow itself.
                    arrAdrs = adrRS.Select("ID = " & ObjTargetItem.ID)
                    If Not arrAdrs Is Nothing Then
                        adr = arrAdrs(0)
                    End If
                Else
                    newAddToList = True
                    adr = adrRS.Rows.Add
                    adr.BeginEdit()
                    adr("KeyID") = ObjSourceItem.strPropName
                    ' IsUpdate is never reset inside the loop, so any single added or changed row
                    ' triggers one save after the loop.
                    IsUpdate = True
                End If
                If adr IsNot Nothing Then
                    If fncCompareFields(adr, "KeyVal", ObjSourceItem.strPropValue) Then
                        IsUpdate = True
                        adr("KeyVal") = ObjSourceItem.strPropValue
                    End If
                    If IsUpdate Then
                        If newAddToList Then adr.EndEdit()
                    End If
                End If
            End If
        Next
        On Error GoTo L0
        Dim IsCleared As Boolean = False
        If Not adrRS Is Nothing Then
            If Not blnSKipDelete Then
                ' Deletion runs only when the table has more rows than there are settings. For
                ' example, 5 rows against 4 settings checks each loaded name and deletes the rows
                ' whose name is no longer held.
                If adrRS.Rows.Count > Me.dicList.Count Then
                    For Each ObjTargetItem In objTarget.dicList.Values
                        If Not Me.dicList.ContainsKey(ObjTargetItem.strPropName) Then
                            arrAdrs = adrRS.Select("ID = " & ObjTargetItem.ID)
                            If Not arrAdrs Is Nothing Then
                                IsCleared = True
                                For Each adr In arrAdrs
                                    adr.Delete()
                                Next
                            End If
                        End If
                    Next
                End If
            End If
            ' The save runs only when something was added, changed or deleted.
            If IsUpdate Or IsCleared Then
                fncUpdateDataInDBTable(adrRS, da, "cOutlookSettings", blnCached)
            End If
        End If
        arrAdrs = Nothing
        ObjSourceItem = Nothing
        objTarget = Nothing
        ObjTargetItem = Nothing
        Exit Sub
L0:
        subGlobalErrorHandler(Err, Erl, "GeneralSettings.ToRecordSet", "")
    End Sub

End Class
