''' <summary>
''' Keeps named settings keyed by name. Keys are case-sensitive, and when loading, the first entry
''' with a given name wins.
''' </summary>
Public Class cGeneralSettings
    Public dicList As New Dictionary(Of String, cGeneralSetting)


    Public Sub FromRecordset(ByRef adrRS As DataTable)
        On Error GoTo L0

        Dim objSetting As cGeneralSetting
        Dim drRecord As DataRow

        ' The list is replaced before the Nothing check, so a missing table leaves it empty rather
        ' than keeping the old settings.
        dicList = New Dictionary(Of String, cGeneralSetting)
        'open recordset
        If Not (adrRS Is Nothing) Then
            'loop thru table
            For Each drRecord In adrRS.Rows
                objSetting = New cGeneralSetting
                objSetting.FromRecordset(drRecord)
                'store settings in collection
                If Not dicList.ContainsKey(objSetting.strPropName) Then
                    dicList.Add(objSetting.strPropName, objSetting)
                End If
            Next
        End If

        Exit Sub
L0:
        subGlobalErrorHandler(Err, Erl, "OutlookSettings.FromRecordset", "")
    End Sub

    ''' <summary>
    ''' Syncs the list into the table. Changed values are written, unknown names get new rows, and
    ''' stored names missing from the list are deleted unless blnSKipDelete is set. The table is
    ''' saved only if something changed.
    ''' </summary>
    Public Sub ToRecordSet(ByRef adrRS As DataTable, ByRef da As Object, Optional blnSKipDelete As Boolean = False)
        Dim objSetting As cGeneralSetting
        Dim objStoredSetting As cGeneralSetting
        Dim objStoredSettings As cGeneralSettings
        Dim blnNew As Boolean = False
        Dim blnDirty As Boolean = False
        Dim drRecord As DataRow = Nothing
        Dim drResult() As DataRow = Nothing

        On Error GoTo L0
        If adrRS Is Nothing Then Exit Sub

        ' This snapshot is taken before any rows are added, so rows added below are never
        ' candidates for deletion.
        objStoredSettings = New cGeneralSettings
        'load all the settings stored 
        objStoredSettings.FromRecordset(adrRS)

        ' An empty list returns here, before the delete step, so clearing every setting never
        ' empties the table.
        If dicList.Count = 0 Then Exit Sub

        For Each objSetting In dicList.Values
            blnNew = False
            drRecord = Nothing
            If Not objSetting Is Nothing Then
                'Does the setting already exist in the collection
                If objStoredSettings.dicList.ContainsKey(objSetting.strPropName) Then
                    'existing setting - get the existing record to update
                    objStoredSetting = objStoredSettings.dicList.Item(objSetting.strPropName)
                    drResult = adrRS.Select("ID = " & objStoredSetting.ID)
                    If Not drResult Is Nothing Then drRecord = drResult(0)
                Else
                    blnNew = True
                    'get a new record to store new setting
                    drRecord = adrRS.Rows.Add
                    drRecord.BeginEdit()
                    drRecord.Item("KeyID") = objSetting.strPropName
                    blnDirty = True
                End If

                If Not drRecord Is Nothing Then
                    ' The value is written only when fncCompareFields returns True, and that also
                    ' marks the table for saving.
                    If fncCompareFields(drRecord, "KeyVal", objSetting.strPropValue) Then
                        blnDirty = True
                        drRecord.Item("KeyVal") = objSetting.strPropValue
                    End If

                    ' blnDirty is not reset per setting, so EndEdit is in practice decided by
                    ' blnNew alone; a new row always has blnDirty set.
                    If blnDirty Then
                        If blnNew Then
                            drRecord.EndEdit()
                        End If
                    End If
                End If
            End If
        Next

        On Error GoTo L0
        'delete any others where there is no record in the list
        If Not adrRS Is Nothing Then
            If Not blnSKipDelete Then
                ' Rows.Count already includes rows added above. With stored A, B, C and list A, B,
                ' D, the table holds 4 rows and 4 > 3, so C is deleted.
                If adrRS.Rows.Count > dicList.Count Then
                    For Each objStoredSetting In objStoredSettings.dicList.Values
                        If Not dicList.ContainsKey(objStoredSetting.strPropName) Then
                            'no longer exists - delete it
                            drResult = adrRS.Select("ID = " & objStoredSetting.ID)
                            If Not drResult Is Nothing Then
                                blnDirty = True
                                For Each drRecord In drResult
                                    drRecord.Delete()
                                Next
                            End If
                        End If
                    Next
                End If
            End If

            ' blnNew reflects only the last setting looked at; any added, changed or deleted row
            ' has already set blnDirty.
            If blnDirty Or blnNew Then
                fncUpdateDataInDBTable(adrRS, da, "cGeneralSettings", 0)
            End If
        End If
        drResult = Nothing
        objStoredSetting = Nothing
        objStoredSettings = Nothing
        objSetting = Nothing

        Exit Sub
L0:
        subGlobalErrorHandler(Err, Erl, "GeneralSettings.ToRecordSet", "")
    End Sub

    ''' <summary>
    ''' Adds the setting or overwrites its value. The name is used as given, with no trimming.
    ''' </summary>
    Public Sub SetValue(ByVal PropName As String, strValue As String)
        Dim objSetting As cGeneralSetting
        On Error GoTo L0
        If dicList.ContainsKey(PropName) Then
            objSetting = dicList.Item(PropName)
            objSetting.strPropValue = fNZ(strValue, vbString, False)
        Else
            objSetting = New cGeneralSetting
            objSetting.strPropName = PropName
            objSetting.strPropValue = fNZ(strValue, vbString, False)

            dicList.Add(PropName, objSetting)
        End If
        objSetting = Nothing

        Exit Sub
L0:
        subGlobalErrorHandler(Err, Erl, "OutlookSettings.Set", "")
    End Sub

    ''' <summary>
    ''' Returns the stored value converted to intDataType. A missing name gives a typed default:
    ''' empty text, False, 0, or an unset Date for vbDate. If the name exists but intDataType is
    ''' none of the cases below, nothing is assigned and Nothing is returned.
    ''' </summary>
    Public Function GetValue(ByVal PropName As String, Optional intDataType As VariantType = vbString) As Object
        Dim strValue As Object
        Dim objSetting As cGeneralSetting
        Dim dtValue As Date
        'looks up a value in the settings dictionary by PropName and returns it
        On Error GoTo L0

        If dicList.ContainsKey(PropName) Then
            objSetting = dicList.Item(PropName)
            If Not objSetting Is Nothing Then
                Select Case intDataType
                    Case vbString
                        ' "[SEP]" in stored text stands for a line break, and the result is
                        ' trimmed.
                        GetValue = Trim(Replace(fNZ(objSetting.strPropValue, VariantType.Char, False), "[SEP]", vbNewLine))
                    Case vbBoolean
                        strValue = fNZ(objSetting.strPropValue, vbBoolean, False)
                        GetValue = CBool(strValue)
                    Case vbInteger
                        strValue = fNZ(objSetting.strPropValue, vbInteger, False)
                        If IsNumeric(strValue) Then
                            GetValue = CInt(strValue)
                        Else
                            ' Non-numeric stored text reads as 0 rather than raising an error.
                            GetValue = 0
                        End If
                    Case vbLong
                        strValue = fNZ(objSetting.strPropValue, vbLong, False)
                        If IsNumeric(strValue) Then
                            GetValue = CLng(strValue)
                        Else
                            GetValue = 0
                        End If
                    Case vbDouble
                        strValue = fNZ(objSetting.strPropValue, vbDouble, False)
                        If IsNumeric(strValue) Then
                            GetValue = CDbl(strValue)
                        Else
                            GetValue = 0
                        End If
                    Case vbCurrency
                        strValue = fNZ(objSetting.strPropValue, vbCurrency, False)
                        If Not IsDBNull(strValue) Then
                            GetValue = CDbl(strValue)
                        Else
                            GetValue = 0
                        End If
                    Case vbDate
                        strValue = objSetting.strPropValue
                        GetValue = GetCuluturedDate(strValue)
                End Select
            End If
        Else
            'dont have this setting return default values
            Select Case intDataType
                Case vbDate
                    GetValue = dtValue
                Case vbString
                    GetValue = ""
                Case vbBoolean
                    GetValue = False
                Case vbInteger, vbDouble, vbCurrency, vbLong
                    GetValue = 0
                Case Else
                    GetValue = ""
            End Select
        End If
        objSetting = Nothing

        Exit Function
L0:
        ' Only this error number is cleared and skipped; any other goes to the global handler.
        If Err.Number = -2147467259 Then
            Err.Clear()
            Resume Next
        Else
            subGlobalErrorHandler(Err, Erl, "OutlookSettings.Get", "")
        End If
    End Function

    ''' <summary>
    ''' Builds "name;value" pairs joined by ":", with each part passed through EncodeValue, in
    ''' dictionary order. An empty list gives "".
    ''' </summary>
    Public Function ToText() As String
        Dim strRecord As String
        Dim all As String
        Dim objSetting As cGeneralSetting

        On Error GoTo L0
        strRecord = ""
        all = ""

        'setting string for storage in db
        If dicList.Count > 0 Then
            For Each objSetting In dicList.Values
                If Not objSetting Is Nothing Then
                    With objSetting
                        'Parse the setting as a string
                        'encode the value pair
                        strRecord = EncodeValue(.strPropName) & ";"
                        strRecord = strRecord & EncodeValue(.strPropValue)
                    End With

                    If all <> "" Then
                        all = all & ":" & strRecord
                    Else
                        all = strRecord
                    End If
                End If
            Next
        End If
        ToText = all
        objSetting = Nothing

        Exit Function
L0:
        subGlobalErrorHandler(Err, Erl, "GeneralSettings.ToText", "")
    End Function

    ''' <summary>
    ''' Reverses ToText. Empty input leaves the current list untouched; anything else replaces it.
    ''' The split relies on encoded parts containing no ":" or ";".
    ''' </summary>
    Public Sub FromString(StringToParse As String)
        Dim all() As String = Nothing
        Dim parts() As String = Nothing
        Dim strPart As Object
        Dim objSetting As cGeneralSetting
        On Error GoTo L0
        If fNZ(StringToParse, VariantType.Char, False) = "" Then Exit Sub
        all = Split(StringToParse, ":")

        dicList = New Dictionary(Of String, cGeneralSetting)

        For Each strPart In all
            parts = Split(strPart, ";")
            objSetting = New cGeneralSetting
            ' From here on errors are skipped, so an entry without ";" keeps its name with an
            ' unset value instead of stopping the parse.
            On Error Resume Next
            'and put it back together.
            With objSetting
                .strPropName = DecodeValue(Trim(fNZ(parts(0), VariantType.Char, False)))
                .strPropValue = DecodeValue(fNZ(parts(1), VariantType.Char, False))
            End With
            ' Entries with an empty name are dropped, and duplicate names keep the first one. Only
            ' the name is trimmed.
            If objSetting.strPropName <> "" Then
                If Not dicList.ContainsKey(objSetting.strPropName) Then
                    dicList.Add(objSetting.strPropName, objSetting)
                End If
            End If
        Next

        objSetting = Nothing
        Exit Sub
L0:
        subGlobalErrorHandler(Err, Erl, "GeneralSettings.FromString", "")
    End Sub

End Class
