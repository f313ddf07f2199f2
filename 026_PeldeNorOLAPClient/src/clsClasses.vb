' Holds the field descriptions for an OLAP view and turns a stored selection string into a query.
' cSelectedFields.FromString splits the string into rows and then columns, builds a cSelectedField
' for each row, and stores it in dicList keyed by field name. It then walks that collection in
' insertion order to assemble the column list of a SELECT over tblOLAP. cViewField writes its four
' values to a semicolon-joined string, and FromText reads them back in the same order.
Imports PeldeNor.OLAP.Helper

Public Class cSelectedField
    Public FieldName As String
    Public FieldType As Integer 'Visual Basic vaiant type (you can later use this informatin and convert value taken from database)
    Public UserDefined As Boolean
    Public FunctionName As String
    Public Settings As String
End Class

Public Class cSelectedFields
    Public dicList As New Collection

    Private Const COLUMN_SEPARATOR As String = ";"
    Private Const ROW_SEPARATOR As String = ":"

    ''' <summary>
    ''' Adds to whatever dicList already holds, since the collection is never cleared. For example,
    ''' Settings "CALCULATED((x+y))|more" keeps only "x+y" as a column expression.
    ''' </summary>
    Function FromString(ByVal StringToParse As String) As String
        On Error GoTo L0

        Dim a, b, c
        Dim result As String = ""
        Dim ReturnStr As String = ""

        'string contains all rows
        'every row is delimited by colon
        a = Split(StringToParse, ROW_SEPARATOR)

        Dim strGrouping As cSelectedField

        For Each b In a
            'string contains data about one grouping
            'every property is delimited by semicolon

            c = Split(b, COLUMN_SEPARATOR)

            strGrouping = New cSelectedField

            With strGrouping
                .FieldName = modGlobal.FilterDotFromFieldName(c(0))
                ' A row with fewer than five semicolon parts, such as an empty trailing row,
                ' raises an index error and jumps to L0.
                .FieldType = CInt(c(1))
                ' Any nonzero number becomes True.
                .UserDefined = CInt(c(2))
                .FunctionName = c(3)
                .Settings = c(4)
            End With

            ' When names repeat, the first row wins; Collection keys are compared
            ' case-insensitively.
            If Not dicList.Contains(strGrouping.FieldName) Then
                dicList.Add(strGrouping, strGrouping.FieldName)
            End If

        Next

        If dicList.Count > 0 Then
            Dim tmp
            Dim v As String = ""
            Dim domainName As String = ""

            For i As Integer = 1 To dicList.Count
                strGrouping = dicList(i)
                If InStr(strGrouping.Settings, "CALCULATED") > 0 Then
                    tmp = Split(strGrouping.Settings, "|")
                    v = Replace(tmp(0), "CALCULATED", "")
                    v = Replace(v, "((", "")
                    v = Replace(v, "))", "")
                    If result = "" Then
                        result = v
                    Else
                        result = result & "," & v
                    End If
                Else
                    ' COMPOSITE fields add no column to the query.
                    If InStr(strGrouping.Settings, "COMPOSITE") > 0 Then
                    Else
                        If result = "" Then
                            result = "[" & strGrouping.FieldName & "]"
                        Else
                            result = result & ",[" & strGrouping.FieldName & "]"
                        End If

                    End If
                End If

            Next
            ' Selecting the sender address also pulls the derived DomainName column.
            If dicList.Contains("SenderEmailAddress") Then
                If result = "" Then
                    result = "[DomainName]"
                Else
                    result = result & ",[DomainName]"
                End If
            End If
        End If

        ReturnStr = "SELECT [MailID], " & result & " FROM tblOLAP"

        FromString = ReturnStr
        strGrouping = Nothing

        Exit Function
' Any error lands here and the function returns Nothing, because FromString was not yet assigned.
L0:
        modErrorHandling.subGlobalErrorHandler(Err, Erl, "cSelectedFields.SetString", "")
        Exit Function
    End Function

End Class

Public Class cViewField
    Public DisplayName As String
    Public IsColumnField As Boolean
    Public IndexNumber As Integer
    Public MeasurePosition As Integer

    Private Const SEPARATOR As String = ";"


    Function ToText() As String
        On Error GoTo L0

        Dim result As String
        ' The Boolean is written as True or False, which FromText converts back.
        result = DisplayName & SEPARATOR & IsColumnField & SEPARATOR & IndexNumber & SEPARATOR & MeasurePosition

        ToText = result

        Exit Function
L0:
        modErrorHandling.subGlobalErrorHandler(Err, Erl, "ViewField.ToText", "")
    End Function

    Sub FromText(ByVal strField As String)
        On Error GoTo L0

        Dim c
        ' Expects exactly the order written by ToText.
        c = Split(strField, SEPARATOR)
        DisplayName = c(0)
        IsColumnField = c(1)
        IndexNumber = c(2)
        MeasurePosition = c(3)

        Exit Sub
L0:
        modErrorHandling.subGlobalErrorHandler(Err, Erl, "ViewField.FromText", "")
    End Sub

End Class

Public Class cViewFields

    Public dicList As New Collection


End Class
