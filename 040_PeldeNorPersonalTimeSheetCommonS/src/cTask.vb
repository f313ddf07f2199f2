#Region "Classes"

''' <summary>
''' Packs a task to one line of text, "name;rate;project", and reads it back.
''' </summary>
Public Class cTask
    Public TaskName As String
    Public Project As String
    Public Rate As Double


    Public Sub FromString(strRecord As String)
        'Build a task information from a concatenated string
        'Parameters   strRecord
        '               - a string with the task fields separated by ";"
        '******************************************************************************
        ' Code follows

20:         On Error GoTo ErrorHandler

        ' With fewer than three fields the missing index raises an error, so earlier fields
        ' take new values and later ones keep their old ones.
        Dim varFields
        'varFields
        '0 = Name of task
        '1 = Rate
        '2 = Project
30:         varFields = Split(strRecord, ";")

40:         Me.TaskName = DecodeValue(Trim(fNZ(varFields(0), VariantType.String, False)))
50:         Me.Rate = fNZ(varFields(1), VariantType.Double, False)
60:         Me.Project = DecodeValue(Trim(fNZ(varFields(2), VariantType.String, False)))


110:        Exit Sub
ErrorHandler:
120:        Call subGlobalErrorHandler(Err, Erl(), "cTask.FromString", "")
        Exit Sub

    End Sub

    ''' <summary>
    ''' Keep the field order in step with FromString; the rate is not passed through
    ''' EncodeValue.
    ''' </summary>
    Public Function ToText() As String
        'Return a task information as a concatenated string
        'Returns - string.
        '******************************************************************************
        ' Code follows

20:         On Error GoTo ErrorHandler

        Dim strRecord As String

        'pack to string the information for future queries

30:         strRecord = EncodeValue(Trim(Me.TaskName)) & ";"
40:         strRecord = strRecord & Me.Rate & ";"
50:         strRecord = strRecord & EncodeValue(Trim(Me.Project))

60:         ToText = strRecord

80:         Exit Function
ErrorHandler:
100:        Call subGlobalErrorHandler(Err, Erl(), "cTask.ToText", "")
        Exit Function
    End Function
End Class

#End Region
