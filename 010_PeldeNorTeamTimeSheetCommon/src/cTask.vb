''' <summary>
''' Holds one task record and converts it between a database row and a semicolon-separated text
''' line. ToText and FromString use the same field order: activity name, rate, project, coordinator,
''' due date. Text fields go through EncodeValue on output and DecodeValue on input. ID is set only
''' from a row, so it is lost in a text round trip.
''' </summary>
Public Class cTask
    Public ID As Long
    Public ActivityName As String
    Public Project As String
    Public Rate As Double
    Public Coordinator As String
    Public DueDate As Date

    Public Sub FromRecordset(ByRef rowData As DataRow)
10:     On Error GoTo L0

20:     ID = rowData("ID")
30:     ActivityName = Trim(fNZ(rowData("ActivityName"), vbChar, False))
40:     Rate = fNZ(rowData("Rate"), vbCurrency, False)
50:     Project = Trim(fNZ(rowData("Project"), vbChar, False))
60:     Coordinator = fNZ(rowData("Coordinator"), vbChar, False)
90:     DueDate = fNZ(rowData("DueDate"), vbDate, False)


110:    Exit Sub
L0:
120:    subGlobalErrorHandler(Err, Erl, "cTasks.FromRecordset", "")
    End Sub


    ''' <summary>
    ''' If the line has fewer than four fields, the index error goes to the handler and any fields
    ''' already read stay set; a missing or unreadable due date is ignored and keeps the previous
    ''' DueDate.
    ''' </summary>
    Public Sub FromString(strRecord As String)
10:
        ' Assumes that the values are encoded.
20:     On Error GoTo L0
30:     Dim arr As Object = Split(strRecord, ";")

40:     ActivityName = DecodeValue(Trim(fNZ(arr(0), vbString, False)))
50:     Rate = fNZ(arr(1), vbDouble, False)
60:     Project = DecodeValue(Trim(fNZ(arr(2), vbString, False)))
70:     Coordinator = DecodeValue(fNZ(arr(3), vbString, False))

80:     On Error Resume Next

90:     DueDate = GetDateFromString(arr(4))
100:    Err.Clear()
110:    Exit Sub
L0:
120:    subGlobalErrorHandler(Err, Erl, "cTask.FromString", "")
    End Sub

    ''' <summary>
    ''' Writes the fields in the order FromString reads them, with no trailing separator.
    ''' </summary>
    Public Function ToText() As String


10:
20:     On Error GoTo L0
        Const cProcName = "cTask.ToText"

        Dim strText As String


30:     strText = EncodeValue(Trim(ActivityName)) & ";"
40:     strText = strText & Rate & ";"
50:     strText = strText & EncodeValue(Trim(Project)) & ";"
60:     strText = strText & EncodeValue(Coordinator) & ";"
70:     strText = strText & EncodeValue(SafeDateStringValue(DueDate))


80:     ToText = strText

90:     Exit Function
' An error here skips the assignment, so the function returns Nothing.
L0:
100:    subGlobalErrorHandler(Err, Erl, cProcName, "")

    End Function

End Class
