Public Class cCustomFields
    Public dicList As New Dictionary(Of String, cCustomField)

    ''' <summary>
    ''' Replaces the whole list with the table rows. A null table gives an empty list. When a
    ''' name appears twice, the first row wins.
    ''' </summary>
    Public Sub FromRecordset(ByRef adrRS As DataTable)
        On Error GoTo Error_Handler

        Dim objCustomField As cCustomField

        '' Create the dictionary
        dicList = New Dictionary(Of String, cCustomField)
        If Not adrRS Is Nothing Then
            '' Cycle through the informat
            For Each drData As DataRow In adrRS.Rows

                '' Create new object
                objCustomField = New cCustomField

                '' Set the values
                objCustomField.FromRecordset(drData)

                '' Add the object
                If Not dicList.ContainsKey(objCustomField.Name) Then
                    '' Add the entry
                    dicList.Add(objCustomField.Name, objCustomField)
                End If
            Next

        End If

        ' Zero or one entries need no sorting.
        If dicList.Count > 1 Then
            SortDictionary()
        End If

        Exit Sub

Error_Handler:
        subGlobalErrorHandler(Err, Erl, "CustomFields.FromRecordset", "")
    End Sub
    ''' <summary>
    ''' Saves the list into the table by name. Rows are found by their stored ID, new names get
    ''' new rows, and rows whose name is no longer in the list are deleted. The table is written
    ''' back at most once, at the end.
    ''' </summary>
    Public Sub ToRecordSet(ByRef adrRS As DataTable, ByRef da As Object)
        On Error GoTo Error_Handler
        Dim bUpdateDB As Boolean
        Dim bNewEntry As Boolean

        Dim objCustomField As cCustomField = Nothing
        Dim objCustomFieldExisting As cCustomField = Nothing
        Dim objCustomFields As cCustomFields = Nothing
        Dim drData As DataRow = Nothing
        Dim drData1() As DataRow = Nothing

        Dim bDelete As Boolean = False
        '' Check if valid RS
        If adrRS Is Nothing Then
            Exit Sub
        End If

        '' Create dictionary with existing data
        objCustomFields = New cCustomFields
        ' The current table contents are read into a second list so each name can be matched
        ' to its existing row ID before the table is changed.
        objCustomFields.FromRecordset(adrRS)

        '' Cycle through the new custom fields
        For Each objCustomField In Me.dicList.Values
            '' New entry???
            bNewEntry = False
            ' Cleared on every pass so a row found for an earlier field is never edited for
            ' this one.
            drData = Nothing

            '' Check if exists....
            If objCustomFields.dicList.ContainsKey(objCustomField.Name) Then
                '' get the existing
                objCustomFieldExisting = objCustomFields.dicList.Item(objCustomField.Name)
                '' Get existing recrod
                drData1 = adrRS.Select("ID = " & objCustomFieldExisting.ID)

                '' Check if record found
                If Not drData1 Is Nothing Then
                    drData = drData1(0)
                End If
            Else
                bNewEntry = True
                '' New Record
                drData = adrRS.Rows.Add
                ' Only new rows are opened with BeginEdit, so only they get EndEdit below.
                ' Existing rows are changed directly.
                drData.BeginEdit()
                '' Set the NAme
                drData("CustomFieldName") = objCustomField.Name
                ' bUpdateDB is never reset inside the loop. Once any field is added or
                ' changed, the final write happens.
                bUpdateDB = True
            End If

            '' Update if no Error
            If Not drData Is Nothing Then

                '' Compare the fields
                If fncCompareFields(drData, "CustomFieldType", objCustomField.Type) Then
                    bUpdateDB = True
                    drData("CustomFieldType") = objCustomField.Type
                End If
                If fncCompareFields(drData, "CustomFieldMandatory", objCustomField.Mandatory) Then
                    bUpdateDB = True
                    drData("CustomFieldMandatory") = objCustomField.Mandatory
                End If

                '' Update the DB?
                If bUpdateDB Then
                    '' New record or not?
                    If bNewEntry Then
                        drData.EndEdit()
                    End If
                End If
            End If
        Next
        '' Delete irrelevant entries
        If Not adrRS Is Nothing Then
            '' Check if deletion required
            If adrRS.Rows.Count > Me.dicList.Count Then
                '' Cycle through existing
                For Each objCustomFieldExisting In objCustomFields.dicList.Values
                    '' Check if exists in new list
                    If Not Me.dicList.ContainsKey(objCustomFieldExisting.Name) Then
                        '' Delete
                        '' get existing recrod
                        drData1 = adrRS.Select("ID = " & objCustomFieldExisting.ID)
                        '' Check if record found
                        If Not drData1 Is Nothing Then
                            '' remove a few...
                            bDelete = True
                            For Each drData In drData1
                                drData.Delete()
                            Next
                        End If
                    End If
                Next

            End If

            '' Update the DB
            If bUpdateDB Or bDelete Then
                ' One write covers every added, changed and deleted row.
                Call fncUpdateDataInDBTable(adrRS, da, "CustomFields", 0)
            End If
        End If
        '' Release memory
        drData1 = Nothing
        objCustomFieldExisting = Nothing
        objCustomFields = Nothing
        objCustomField = Nothing
        Exit Sub

Error_Handler:
        subGlobalErrorHandler(Err, Erl, "CustomFields.ToRecordSet", "")
    End Sub
    ''' <summary>
    ''' Rebuilds dicList by adding entries in sorted key order. Later loops over dicList.Values,
    ''' such as ToText, ToArray and ToStringTab, then run in that same order.
    ''' </summary>
    Private Sub SortDictionary()
        On Error GoTo Error_Handler

        Dim colList As List(Of String) = dicList.Keys.ToList
        Dim dicNew As New Dictionary(Of String, cCustomField)
        Dim objCustomField As cCustomField = Nothing

        '' Sort
        colList.Sort()

        '' Cycle through
        Dim strKey As String = ""
        For Each strKey In colList
            '' Check for existence
            If dicList.ContainsKey(strKey) Then
                objCustomField = dicList.Item(strKey)

                '' Add key
                dicNew.Add(strKey, objCustomField)
            End If
        Next

        '' Cleanup
        dicList.Clear()
        dicList = dicNew
        Exit Sub

Error_Handler:
        subGlobalErrorHandler(Err, Erl, "SortDictionary", "")
    End Sub

    ''' <summary>
    ''' Parses entries of the form name;type;mandatory, joined by ":". For example,
    ''' "Client;Text;True:Hours;Number;False" gives two fields. Entries are added to the current
    ''' list without clearing it, and an existing name keeps its first entry. An empty or null
    ''' string leaves the list unchanged.
    ''' </summary>
    Public Sub FromString(ByVal StringToParse As String)
        On Error GoTo Error_Handler

        '' Decleratie code
        Dim i As Long
        Dim vnt As Object = Nothing
        Dim vnt1 As Object = Nothing
        Dim objCustomField As cCustomField

        '' Handle error in Object creation - Should not be needed, but well who knows.....
        If fNZ(StringToParse, VariantType.Char, False) = "" Then
            Exit Sub
        End If

        '' Create new array
        vnt = Split(StringToParse, ":")

        '' Cycle throuhg all the array entries
        For Each varValue As Object In vnt
            '' Split entris
            vnt1 = Split(varValue, ";")

            '' Create new object
            objCustomField = New cCustomField

            '' Update object fields

            With objCustomField
                '' Dont crash on error
                On Error Resume Next
                '' Set value
                .Name = DecodeValue(Trim(fNZ(vnt1(0), VariantType.Char, False)))

                ' Only the name goes through DecodeValue, matching EncodeValue in ToText. Type
                ' and mandatory are stored raw.
                If .Name <> "" Then
                    ' Under Resume Next, an entry with fewer than three parts, such as
                    ' "Client", keeps the default Type and Mandatory instead of failing. This
                    ' setting stays in force for the rest of this Sub, so later errors no
                    ' longer reach Error_Handler.
                    .Type = Trim(fNZ(vnt1(1), VariantType.Char, False))

                    .Mandatory = Trim(fNZ(vnt1(2), VariantType.Char, False))

                End If
                '' Kill error
                Err.Clear()

            End With
            If objCustomField.Name <> "" Then
                '' Add ojbect to dictionary
                If Not dicList.ContainsKey(objCustomField.Name) Then
                    dicList.Add(objCustomField.Name, objCustomField)
                End If
            End If
        Next

        '' Sort the entries
        SortDictionary()

        Exit Sub

Error_Handler:
        subGlobalErrorHandler(Err, Erl, "CustomFields.FromString", "")
    End Sub

    ''' <summary>
    ''' Returns the field names joined by tabs, plus a trailing tab and space. For names A and B
    ''' the result is "A", tab, "B", tab, space. An empty list gives just tab and space.
    ''' </summary>
    Public Function ToStringTab() As String
        On Error GoTo Error_Handler

        '' Dimension field
        Dim vnt1 As Object
        Dim lPtr As Integer


        If dicList.Count > 0 Then
            ' The array has one slot per entry. Blank names are skipped, so their slots stay
            ' empty at the end and add extra tabs.
            ReDim vnt1(dicList.Count - 1)
        Else
            ReDim vnt1(0)
        End If

        Dim objCustomField As cCustomField

        '' Cycle throuhg all objects
        For Each objCustomField In dicList.Values

            ''Array
            If Trim(objCustomField.Name) <> "" Then
                vnt1(lPtr) = Trim(objCustomField.Name)
                lPtr += 1
            End If

        Next

        Dim strData As String = Join(vnt1, vbTab)

        '' Set function value
        ToStringTab = Trim(strData) & vbTab & " "

        Exit Function

Error_Handler:
        subGlobalErrorHandler(Err, Erl, "CustomFields.GetString", "")

        Exit Function

    End Function

    ''' <summary>
    ''' Output is the same format FromString reads. Names are encoded, and Type and Mandatory
    ''' are written as they are.
    ''' </summary>
    Public Function ToText() As String
        On Error GoTo Error_Handler

        '' Used text strings
        Dim objCustomField As cCustomField
        Dim strTemp As String
        Dim strText As String = ""

        '' Cycle through all objects
        If dicList.Count > 0 Then
            For Each objCustomField In dicList.Values
                '' exists???
                If Not objCustomField Is Nothing Then
                    With objCustomField

                        strTemp = EncodeValue(Trim(.Name)) & ";"
                        strTemp &= Trim(.Type) & ";"
                        strTemp &= Trim(.Mandatory)
                    End With
                    If strText <> "" Then
                        strText &= ":" & strTemp
                    Else
                        strText = strTemp
                    End If
                End If
            Next
        End If

        '' Set function value
        ToText = strText

        '' Release 
        objCustomField = Nothing
        Exit Function

Error_Handler:
        subGlobalErrorHandler(Err, Erl, "CustomFields.ToText", "")

        Exit Function
    End Function


    Public Function ToSingleArray()
        Dim lPtr As Integer
        Dim vntData As Object

        '' Create dictionary to prevent double entries
        Dim dicIndex As New Dictionary(Of String, String)

        On Error GoTo Error_Handler

        '' Create array
        ReDim vntData(dicList.Count - 1, 0)

        Dim strKey As String
        Dim objCustomField As cCustomField
        For Each objCustomField In dicList.Values
            '' exists???
            If Not objCustomField Is Nothing Then
                strKey = Trim(objCustomField.Name)
                If Not dicIndex.ContainsKey(strKey) Then
                    vntData(lPtr, 0) = strKey
                    lPtr += 1
                End If
            End If
        Next

        '' Set function value
        ToSingleArray = vntData

        '' Release 
        objCustomField = Nothing
        Exit Function


Error_Handler:
        subGlobalErrorHandler(Err, Erl, "CustomFields.ToSingleArray", "")

        Exit Function

    End Function
    ''' <summary>
    ''' Returns a table of Count rows and three columns: name, type, and mandatory as an
    ''' Integer. A null entry leaves the last row empty.
    ''' </summary>
    Public Function ToArray()
        On Error GoTo Error_Handler

        Dim lPtr As Integer

        '' Create array
        Dim vntData As Object = New Object(dicList.Count - 1, 2) {}

        Dim objCustomField As cCustomField
        For Each objCustomField In dicList.Values
            '' exists???
            If Not objCustomField Is Nothing Then
                vntData(lPtr, 0) = Trim(objCustomField.Name)
                vntData(lPtr, 1) = objCustomField.Type
                ' CInt gives -1 for True and 0 for False.
                vntData(lPtr, 2) = CInt(objCustomField.Mandatory)
                lPtr += 1
            End If
        Next
        '' Set function value
        ToArray = vntData

        '' Release 
        objCustomField = Nothing
        Exit Function


Error_Handler:
        subGlobalErrorHandler(Err, Erl, "CustomFields.GetArray", "")


        Exit Function
    End Function

    ''' <summary>
    ''' Reads the three-column shape ToArray produces. UBound here is the first dimension, so
    ''' the loop runs over rows. Entries are merged into the current list, an existing name is
    ''' not overwritten, and no sort follows.
    ''' </summary>
    Public Sub FromArray(ByVal varArray As Object)
        On Error GoTo Error_Handler
        Dim i As Integer
        Dim strKey As String
        Dim objCustomField As cCustomField

        For i = 0 To UBound(varArray)
            strKey = Trim(fNZ(varArray(i, 0), VariantType.Char, False))
            '' Check if existing key
            If strKey <> "" Then
                '' Create object if not existing
                If Not dicList.ContainsKey(strKey) Then
                    objCustomField = New cCustomField

                    With objCustomField
                        .Name = strKey
                        .Type = fNZ(varArray(i, 1), VariantType.Char, False)
                        '' Set to Numeric
                        If IsNumeric(fNZ(varArray(i, 2), VariantType.Char, False)) Then
                            .Mandatory = fNZ(varArray(i, 2), VariantType.Char, False)
                        Else
                            .Mandatory = False
                        End If
                    End With

                    '' Add the object
                    dicList.Add(strKey, objCustomField)
                End If
            End If
        Next

        '' Relsease memory
        objCustomField = Nothing
        Exit Sub

Error_Handler:
        subGlobalErrorHandler(Err, Erl, "CustomFields.SetArray", "")
    End Sub

    ''' <summary>
    ''' Replaces the list with the rows of the sheet's active tab. Columns 0, 1 and 2 hold name,
    ''' type and mandatory. A row missing a name or a type is dropped, and for a repeated name
    ''' the first row wins.
    ''' </summary>
    Public Sub ToObject(ByVal fps As Object)
        On Error GoTo Error_Handler

        Dim lngPtr As Long
        Dim strKey As String = ""
        Dim strType As String = ""
        Dim strNumeric As String = ""

        '' Reinitialise
        dicList = New Dictionary(Of String, cCustomField)

        '' Pull the custumfields from the Spread
        If fps.ActiveSheet.NonEmptyRowCount > 0 Then
            Dim objCustomField As cCustomField
            For lngPtr = 0 To fps.ActiveSheet.NonEmptyRowCount - 1
                '' New Object
                objCustomField = New cCustomField

                '' Retrieve fields from the Spread
                strKey = fps.ActiveSheet.GetText(lngPtr, 0)
                With objCustomField
                    .Name = strKey
                    strType = fps.ActiveSheet.GetText(lngPtr, 1)
                    .Type = strType
                    strNumeric = fps.ActiveSheet.GetText(lngPtr, 2)
                    If strNumeric = "" Then
                        .Mandatory = False
                    Else
                        ' CBool accepts "True", "False" or a number. Other text throws and
                        ' jumps to Error_Handler, leaving only the rows read so far.
                        .Mandatory = CBool(strNumeric)
                    End If

                    If .Name <> "" And .Type <> "" Then
                        If Not dicList.ContainsKey(.Name) Then
                            dicList.Add(.Name, objCustomField)
                        End If
                    End If
                End With

            Next
        End If

        Exit Sub

Error_Handler:
        subGlobalErrorHandler(Err, Erl, "CustomFields.ToObject", "")
    End Sub
End Class
Public Class cCustomList
    Public ID As Long
    Public Name As String
    Public Mandatory As Boolean
    Public objValues As New cSingleList

    ''' <summary>
    ''' Reads one row. The ID, CustomListName and CustomListValues columns must exist.
    ''' </summary>
    Public Sub FromRecordset(ByRef adrRS As System.Data.DataRow)
        On Error GoTo Error_Handler

        Dim strData As String = ""
        ID = adrRS("ID")
        Name = fNZ(adrRS("CustomListName"), VariantType.Char, False)
        strData = fNZ(adrRS("CustomListValues"), VariantType.Char, False)

        ' ListName is set before FromString so it is in place while the values are parsed.
        objValues.ListName = Name
        objValues.FromString(strData)

        ' Under Resume Next, a missing CustomListMandatory column or a failed conversion
        ' leaves Mandatory at its current value.
        On Error Resume Next
        Mandatory = fNZ(adrRS("CustomListMandatory"), vbInteger, False)
        '' Kill error
        Err.Clear()
        Exit Sub

Error_Handler:
        subGlobalErrorHandler(Err, Erl, "cCustomList.FromRecordset", "")
    End Sub
End Class
