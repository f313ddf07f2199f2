''' <summary>
''' Two keyed collections that convert between an in-memory dictionary and several outside forms.
''' cProblemTypes holds type/category pairs keyed by the two strings joined together. It loads them
''' from colon-separated "type;category" text, from two-column arrays or from the first two columns
''' of a grid, and exports them as text, arrays, lists or a distinct-type list. cReplyTemplates
''' holds message templates keyed by a column name, translating display names to that name and
''' delegating each record's text format to cMessageTemplate. Every method sends runtime errors to
''' subGlobalErrorHandler instead of throwing.
''' </summary>
Public Class cProblemTypes

    ''' <summary>
    ''' The key is ProblemType &amp; ProblemCategory with no separator, e.g. "Network" and "Wifi"
    ''' give "NetworkWifi". FromString, ToObject and SortDictionary replace this field with a new
    ''' dictionary.
    ''' </summary>
    Public dicList As Dictionary(Of String, cProblemType)

    Public Sub New()
        dicList = New Dictionary(Of String, cProblemType)
    End Sub

    ''' <summary>
    ''' Copies the entries into a fresh dictionary in ascending key order and swaps it in. The
    ''' export methods read Values in enumeration order, so their output follows this insertion
    ''' order.
    ''' </summary>
    Private Sub SortDictionary()
        Dim strKeys As List(Of String)
        Dim dicTempList As Dictionary(Of String, cProblemType)
        Dim CurProblemType As cProblemType
        Dim strItem As String
        On Error GoTo Err_Handler

        strKeys = dicList.Keys.ToList
        dicTempList = New Dictionary(Of String, cProblemType)
        CurProblemType = Nothing

        ' Uses the default culture-aware string comparison, so "apple" sorts before "Banana" even
        ' though ordinal order would put it after.
        strKeys.Sort()
        strItem = ""

        For Each strItem In strKeys

            If dicList.ContainsKey(strItem) Then

                CurProblemType = dicList(strItem)
                dicTempList.Add(strItem, CurProblemType)

            End If
        Next

        ' Clearing empties the old dictionary object itself, so any outside reference to the
        ' previous dicList sees no entries afterwards.
        dicList.Clear()
        dicList = dicTempList

        Exit Sub
Err_Handler:
        subGlobalErrorHandler(Err, Erl, "SortDictionary", "")
    End Sub

    ''' <summary>
    ''' Builds a cPlainList whose dicList maps each distinct ProblemType to itself. For example,
    ''' (Net,Wifi) and (Net,LAN) give the single entry "Net".
    ''' </summary>
    Public Function ToAllProblemTypes() As cPlainList
        On Error GoTo Err_Handler

        Dim CurProblemType As cProblemType
        Dim objNewList As New cPlainList

        If Me.dicList.Count > 0 Then
            For Each CurProblemType In Me.dicList.Values

                'if not already added, add
                If Not objNewList.dicList.ContainsKey(CurProblemType.ProblemType) Then
                    objNewList.dicList.Add(CurProblemType.ProblemType, CurProblemType.ProblemType)
                End If

            Next

        End If

        Return objNewList

        Exit Function
Err_Handler:
        subGlobalErrorHandler(Err, Erl, "Problems.ToAllProblemTypes", "")
    End Function

    ''' <summary>
    ''' Always starts from an empty dictionary, so blank input leaves the list empty rather than
    ''' unchanged. Each colon-separated record needs at least two ';' fields: "A;x:B" keeps only
    ''' A/x, and fields after the second are ignored.
    ''' </summary>
    Public Sub FromString(StringToParse As String)
        Dim dotrpArray, arrStr
        Dim objProblemType As cProblemType
        Dim arrVal As Object

        On Error GoTo Err_Handler

        dicList = New Dictionary(Of String, cProblemType)

        If Trim(StringToParse) = "" Then
            Exit Sub
        End If

        ' Splitting happens before DecodeValue, so only encoded text can carry separator
        ' characters inside a field.
        dotrpArray = Split(StringToParse, ":")
        For Each arrStr In dotrpArray

            arrVal = Split(arrStr, ";")

            If UBound(arrVal) > 0 Then

                objProblemType = New cProblemType()

                With objProblemType
                    .ProblemType = DecodeValue(fnz(Trim(arrVal(0)), VariantType.Char))
                    .ProblemCategory = DecodeValue(fnz(Trim(arrVal(1)), VariantType.Char))
                End With

                ' The key uses the decoded values, and a later record with the same joined key is
                ' dropped.
                If Not dicList.ContainsKey(objProblemType.ProblemType & objProblemType.ProblemCategory) Then
                    dicList.Add(objProblemType.ProblemType & objProblemType.ProblemCategory, objProblemType)
                End If

            End If

        Next

        ' Sorting runs after loading so that ToText and the array exports come out in key order.
        Call SortDictionary()

        Exit Sub
Err_Handler:
        subGlobalErrorHandler(Err, Erl, "Problems.FromString", "")
    End Sub

    ''' <summary>
    ''' Writes the same format FromString reads: each entry as encoded type ";" encoded category,
    ''' joined by ":". It starts the join only once a first item exists, so there is no leading
    ''' separator. An empty list returns "", and values are trimmed before encoding.
    ''' </summary>
    Public Function ToText() As String
        Dim CurProblemType As cProblemType
        Dim strItemValue As String
        Dim strString As String = ""

        On Error GoTo Err_Handler

        If Me.dicList.Count > 0 Then

            For Each CurProblemType In Me.dicList.Values

                If CurProblemType IsNot Nothing Then

                    With CurProblemType

                        strItemValue = EncodeValue(Trim(.ProblemType)) & ";"
                        strItemValue = strItemValue & EncodeValue(Trim(.ProblemCategory))

                    End With

                    If strString <> "" Then
                        strString = strString & ":" & strItemValue
                    Else
                        strString = strItemValue
                    End If

                End If

            Next

        End If

        Return strString

        Exit Function

Err_Handler:
        subGlobalErrorHandler(Err, Erl, "Problems.ToString", "")
    End Function

    ''' <summary>
    ''' Produces exactly the same string as ToText, returned through the function name.
    ''' </summary>
    Public Function ToStringTextRegistry() As String
        Dim CurProblemType As cProblemType
        Dim strItemValue As String
        Dim strString As String = ""

        On Error GoTo Err_Handler

        If Me.dicList.Count > 0 Then

            For Each CurProblemType In Me.dicList.Values
                If CurProblemType IsNot Nothing Then

                    With CurProblemType

                        strItemValue = EncodeValue(Trim(.ProblemType)) & ";"
                        strItemValue = strItemValue & EncodeValue(Trim(.ProblemCategory))

                    End With

                    If strString <> "" Then
                        strString = strString & ":" & strItemValue
                    Else
                        strString = strItemValue
                    End If

                End If

            Next

        End If

        ToStringTextRegistry = strString

        CurProblemType = Nothing

        Exit Function

Err_Handler:
        subGlobalErrorHandler(Err, Erl, "Problems.ToString", "")
    End Function


    ''' <summary>
    ''' Returns a two-dimensional array with one column and one row per entry, filled from row 0
    ''' with each distinct trimmed ProblemType.
    ''' </summary>
    Public Function ToSingleArray()
        Dim CurProblemType As cProblemType
        Dim intCount As Integer
        Dim varArray
        Dim strTempItem As String
        Dim dicUniqueTypes As New Dictionary(Of String, String)

        'ini array

        On Error GoTo Err_Handler

        ' Sized for every entry, so repeated types leave trailing rows unset. For example,
        ' (Net,Wifi),(Net,LAN),(HW,Disk) gives "Net","HW",Nothing.
        ReDim varArray(dicList.Count - 1, 0)


        For Each CurProblemType In Me.dicList.Values
            If CurProblemType IsNot Nothing Then

                strTempItem = Trim(CurProblemType.ProblemType)
                If Not dicUniqueTypes.ContainsKey(strTempItem) Then

                    dicUniqueTypes.Add(strTempItem, strTempItem)
                    varArray(intCount, 0) = strTempItem
                    intCount = intCount + 1

                End If

            End If
        Next


        ToSingleArray = varArray

        CurProblemType = Nothing

        Exit Function

Err_Handler:
        Call subGlobalErrorHandler(Err, Erl, "Problems.ToSingleArray", "")
    End Function

    ''' <summary>
    ''' Unlike ToSingleArray, this keeps duplicates: one trimmed ProblemType per entry, in
    ''' dictionary order.
    ''' </summary>
    Public Function ToListOfString() As List(Of String)
        Dim listReturn As New List(Of String)
        Dim CurProblemType As cProblemType
        Dim strTempItem As String

        On Error GoTo Err_Handler

        For Each CurProblemType In Me.dicList.Values
            If CurProblemType IsNot Nothing Then

                strTempItem = Trim(CurProblemType.ProblemType)

                listReturn.Add(strTempItem)

            End If
        Next


        Return listReturn

        Exit Function

Err_Handler:
        Call subGlobalErrorHandler(Err, Erl, "Problems.ToListOfString", "")
    End Function

    ''' <summary>
    ''' Returns a count-by-2 array with the trimmed type in column 0 and the trimmed category in
    ''' column 1, one row per entry.
    ''' </summary>
    Public Function ToArray()
        Dim CurProblemType As cProblemType
        Dim varArray
        Dim intCount As Integer

        On Error GoTo Err_Handler

        ReDim varArray(dicList.Count - 1, 1)

            For Each CurProblemType In Me.dicList.Values
                If CurProblemType IsNot Nothing Then
                    varArray(intCount, 0) = Trim(CurProblemType.ProblemType)
                    varArray(intCount, 1) = Trim(CurProblemType.ProblemCategory)

                    intCount = intCount + 1

                End If
            Next


        Return varArray

        Exit Function

Err_Handler:
        subGlobalErrorHandler(Err, Erl, "Problems.GetArray", "")
    End Function


    ''' <summary>
    ''' Merges into the existing dictionary without clearing or sorting. UBound gives the first
    ''' dimension, so the array is read row by row as type and category. A row needs a non-empty
    ''' type, but its category may be empty.
    ''' </summary>
    Public Sub FromArray(varArray As Object)
        Dim objNewProblemType As cProblemType
        Dim intCounter As Integer
        Dim strProblemType, strProblemCategory As String

        On Error GoTo Err_Handler

        For intCounter = 0 To UBound(varArray)
            strProblemType = fnz(Trim(varArray(intCounter, 0)), VariantType.Char)
            strProblemCategory = fnz(Trim(varArray(intCounter, 1)), VariantType.Char)


            If strProblemType <> "" Then

                ' Existing keys win, so a repeated pair keeps the earlier object.
                If Not dicList.ContainsKey(strProblemType & strProblemCategory) Then
                    objNewProblemType = New cProblemType()

                    With objNewProblemType
                        .ProblemType = strProblemType
                        .ProblemCategory = strProblemCategory
                    End With

                    dicList.Add(strProblemType & strProblemCategory, objNewProblemType)
                End If
            End If
        Next

        objNewProblemType = Nothing

        Exit Sub
Err_Handler:
        subGlobalErrorHandler(Err, Erl, "Problems.SetArray", "")
    End Sub

    ''' <summary>
    ''' Reads a grid object through late binding, taking rows 0 through NonEmptyRowCount and columns
    ''' 0 and 1. It replaces dicList and stores the text untrimmed and unsorted.
    ''' </summary>
    Public Sub ToObject(ByRef fps)
        Dim objNewProblemType As cProblemType
        Dim l As Long
        Dim strProblemType As String = ""
        Dim strProblemCategory As String = ""

        On Error GoTo Err_Handler

        dicList = New Dictionary(Of String, cProblemType)

        For l = 0 To fps.ActiveSheet.NonEmptyRowCount
            objNewProblemType = New cProblemType()

            strProblemType = fps.ActiveSheet.GetText(l, 0)

            With objNewProblemType
                .ProblemType = strProblemType

                strProblemCategory = fps.ActiveSheet.GetText(l, 1)

                .ProblemCategory = strProblemCategory

                ' Both cells must be non-empty here, a stricter rule than FromArray, which accepts
                ' an empty category.
                If .ProblemCategory <> "" And .ProblemType <> "" Then

                    Dim strKey As String

                    strKey = objNewProblemType.ProblemType & objNewProblemType.ProblemCategory
                    If Not dicList.ContainsKey(strKey) Then
                        dicList.Add(strKey, objNewProblemType)
                    End If

                End If

            End With

        Next

        Exit Sub

Err_Handler:
            subGlobalErrorHandler(Err, Erl, "ProblemTypes.ToObject", "")
    End Sub

End Class

Public Class cReplyTemplates
    Public dicList As Dictionary(Of String, cMessageTemplate)

    Public Sub New()
        dicList = New Dictionary(Of String, cMessageTemplate)()
    End Sub

    ''' <summary>
    ''' Returns NotificationValue for the converted name. A missing name returns a single space " ",
    ''' not an empty string, while a stored Nothing template returns Nothing.
    ''' </summary>
    Public Function GetValue(TemplateDisplayName As String)
        'convert display value into the template column name
        'but better to use the column name directly
        'Kept for backward compatibility
        Dim TemplateDBName As String
        Dim objTemplate As cMessageTemplate
        Dim strReturn

        TemplateDBName = ConvertDisplayNameToDBName(TemplateDisplayName)

        On Error GoTo Err_Handler

        If dicList.ContainsKey(TemplateDBName) Then
            ' The lookup is guarded so a failed read leaves objTemplate as Nothing instead of
            ' jumping to the handler.
            On Error Resume Next
            objTemplate = dicList.Item(TemplateDBName)
            Err.Clear()
            On Error GoTo Err_Handler
            If objTemplate IsNot Nothing Then
                strReturn = objTemplate.NotificationValue
            End If
        Else
            strReturn = " "
        End If

        objTemplate = Nothing

        Return strReturn

        Exit Function
Err_Handler:
        subGlobalErrorHandler(Err, Erl, "MessageTemplates.GetValue", "")
    End Function

    ''' <summary>
    ''' Looks up by the converted name. An existing template is updated in place, so other holders
    ''' of that object see the new value. Otherwise the freshly built template is added.
    ''' </summary>
    Public Sub SetValue(TemplateDisplayName As String, Value As String)
        Dim TemplateDBName As String
        Dim objNewTemplate As cMessageTemplate

        On Error GoTo Err_Handler

        TemplateDBName = ConvertDisplayNameToDBName(TemplateDisplayName)

        objNewTemplate = New cMessageTemplate()
        With objNewTemplate
            .NotificationName = TemplateDBName
            .NotificationValue = Value
        End With

        If dicList.ContainsKey(TemplateDBName) Then
            dicList.Item(TemplateDBName).NotificationValue = Value
        Else
            dicList.Add(TemplateDBName, objNewTemplate)
        End If

        objNewTemplate = Nothing
        Exit Sub

Err_Handler:
        subGlobalErrorHandler(Err, Erl, "MessageTemplates.SetValue", "")
    End Sub

    ''' <summary>
    ''' Only the first two entries of REPLY_MESSAGETEMPLATE_DISPLAY are translated, to
    ''' "TemplateFile" and "TemplateInline". Any other text, including a column name itself, passes
    ''' through unchanged.
    ''' </summary>
    Private Function ConvertDisplayNameToDBName(TemplateDisplayName As String) As String
        Dim TemplateDBName As String

        On Error GoTo Err_Handler

        Select Case TemplateDisplayName
            Case REPLY_MESSAGETEMPLATE_DISPLAY(0)
                TemplateDBName = "TemplateFile"
            Case REPLY_MESSAGETEMPLATE_DISPLAY(1)
                TemplateDBName = "TemplateInline"
            Case Else
                TemplateDBName = TemplateDisplayName
        End Select

        Return TemplateDBName
        Exit Function

Err_Handler:
        subGlobalErrorHandler(Err, Erl, "MessageTemplates.ConvertDisplayNameToDBName", "")
    End Function


    ''' <summary>
    ''' Replaces the dictionary, then hands each colon-separated piece to
    ''' cMessageTemplate.FromString. The first template with a given NotificationName wins, and
    ''' blank input leaves the dictionary empty.
    ''' </summary>
    Public Sub FromString(strData As String)
        Dim arrIndividualMessageTemplate
        Dim strMessageTemplate As Object
        Dim lIndex As Long
        Dim objNewMessageTemplate As cMessageTemplate

        On Error GoTo Err_Handler

        dicList = New Dictionary(Of String, cMessageTemplate)

        If Trim(strData) = "" Then Exit Sub

        'Split by individual definition
        arrIndividualMessageTemplate = Split(strData, ":")

        lIndex = 0

        For Each strMessageTemplate In arrIndividualMessageTemplate
            lIndex += 1
            objNewMessageTemplate = New cMessageTemplate
            objNewMessageTemplate.FromString(strMessageTemplate)
            If Not dicList.ContainsKey(objNewMessageTemplate.NotificationName) Then
                dicList.Add(objNewMessageTemplate.NotificationName, objNewMessageTemplate)
            End If
        Next

        objNewMessageTemplate = Nothing

        Exit Sub
Err_Handler:
        subGlobalErrorHandler(Err, Erl, "MessageTemplates.FromString", "")
    End Sub

    ''' <summary>
    ''' Mirrors FromString by joining each template's own ToStringValues with ":" in dictionary
    ''' order. Nothing entries are skipped, and an empty dictionary gives "".
    ''' </summary>
    Public Function ToStringValues() As String
        On Error GoTo Err_Handler

        Dim CurMessageTemplate As cMessageTemplate
        Dim strTemplateValue As String
        Dim strString As String = ""

        On Error GoTo Err_Handler

        If dicList.Count > 0 Then

            For Each CurMessageTemplate In dicList.Values
                If CurMessageTemplate IsNot Nothing Then

                    strTemplateValue = CurMessageTemplate.ToStringValues

                    If strString <> "" Then
                        strString = strString & ":" & strTemplateValue
                    Else
                        strString = strTemplateValue
                    End If

                End If

            Next

        End If

        Return strString

        Exit Function

Err_Handler:
        subGlobalErrorHandler(Err, Erl, "MessageTemplates.ToStringValues", "")
    End Function

End Class
