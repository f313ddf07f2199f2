' Represents one project record and moves it between three forms: a database row, a
' semicolon-separated text record, and a comma-separated summary for clients. ToText and
' FromString mirror each other field for field, encoding the free-text and date fields on write
' and decoding the text fields on read, while the numeric fields are written raw. ID appears only
' in the database form. ToStringTasks reads the shared global task list to list the tasks that
' apply to this project. Each method sends its failures to the shared error handler instead of
' raising them.
Option Explicit On

Public Class cProject
    Public ID As Long
    Public Project As String
    Public ProjectCode As String
    Public Rate As Double
    Public Manager As String
    Public ColorCode As Integer
    Public StartDate As Date
    Public FinishDate As Date
    Public Description As String
    ''' <summary>
    ''' Fills the fields from a data row by column name. ID is assigned without fNZ, so an error
    ''' there goes straight to the handler and leaves every later field unchanged.
    ''' </summary>
    Public Sub FromRecordset(ByRef rowData As DataRow)
        '10:
        On Error GoTo ErrorHandler
        '20:
        ID = rowData("ID")
        '30:
        Project = fNZ(rowData("ProjectName"), VariantType.Char, False)
        '40:
        ProjectCode = fNZ(rowData("ProjectCode"), VariantType.Char, False)
        '50:
        Rate = fNZ(rowData("Rate"), vbCurrency, False)
        '60:
        Manager = fNZ(rowData("ProjectManager"), VariantType.Char, False)
        '70:
        ColorCode = fNZ(rowData("ColorCode"), vbInteger, False)
        '80:
        StartDate = fNZ(rowData("StartDate"), vbDate, False)
        '90:
        FinishDate = fNZ(rowData("FinishDate"), vbDate, False)
        '100:
        Description = RemoveHypenFromCode(fNZ(rowData("Description"), VariantType.Char, False))
        '110:
        Exit Sub
ErrorHandler:
        '120:
        Call subGlobalErrorHandler(Err, Erl, "Project.FromRecordset", "")
    End Sub
    ''' <summary>
    ''' Parses one record written by ToText. ID is not part of the record and keeps its current
    ''' value.
    ''' </summary>
    Public Sub FromString(strRecord As String)
        '10:
        'format= projectname;rate;manager;colorcode;startdate;finishdate;description;projectcode
        '20:
        On Error GoTo ErrorHandler
        '30:
        Dim arrFields
        ' Fields must sit in the order ToText writes them. With fewer than four fields, the index
        ' error reaches the handler. Once Resume Next is set below, missing later fields and bad
        ' dates are skipped silently, and the affected fields keep their old values.
        arrFields = Split(strRecord, ";")
        '40:
        Project = DecodeValue(fNZ(arrFields(0), vbString, False))
        '50:
        Rate = fNZ(arrFields(1), vbDouble, False)
        '60:
        Manager = DecodeValue(fNZ(arrFields(2), vbString, False))
        '70:
        ColorCode = fNZ(arrFields(3), vbInteger, False)
        '80:
        On Error Resume Next
        '90:
        StartDate = GetDateFromString(arrFields(4))
        '100:
        FinishDate = GetDateFromString(arrFields(5))
        '110:
        Err.Clear()
        '120:
        Description = DecodeValue(fNZ(arrFields(6), vbString, False))
        '130:
        ProjectCode = DecodeValue(fNZ(arrFields(7), vbString, False))
        '140:
        Exit Sub
ErrorHandler:
        '150:
        Call subGlobalErrorHandler(Err, Erl, "cProject.FromString", "")
    End Sub
    ''' <summary>
    ''' Rate and ColorCode are written with the default string conversion and no encoding. No
    ''' separator follows the last field.
    ''' </summary>
    Public Function ToText() As String
        '10:
        Dim strResult As String
        '20:
        'format= projectname;rate;manager;colorcode;startdate;finishdate;description;projectcode
        On Error GoTo ErrorHandler
        '30:
        strResult = EncodeValue(Project) & ";"
        '40:
        strResult = strResult & Rate & ";"
        '50:
        strResult = strResult & EncodeValue(Manager) & ";"
        '60:
        strResult = strResult & ColorCode & ";"
        '70:
        strResult = strResult & EncodeValue(SafeDateStringValue(StartDate)) & ";"
        '80:
        strResult = strResult & EncodeValue(SafeDateStringValue(FinishDate)) & ";"
        '90:
        strResult = strResult & EncodeValue(Description) & ";"
        '100:
        strResult = strResult & EncodeValue(ProjectCode)
        '110:
        ToText = strResult
        '120:
        Exit Function
ErrorHandler:
        '130:
        Call subGlobalErrorHandler(Err, Erl, "cProject.ToText", "")
    End Function
    ''' <summary>
    ''' Uses the same comma-separated layout as cProjectClient.ToText, with Project in place of the
    ''' list name. The field order differs from ToText.
    ''' </summary>
    Public Function ToTextClient() As String
        '10:
        Dim strResult As String
        '20:
        'format= projectname,color,startdate,finishdate,rate
        On Error GoTo ErrorHandler
        '30:
        strResult = EncodeValue(Project) & "," & ColorCode & "," & EncodeValue(SafeDateStringValue(StartDate)) & "," & EncodeValue(SafeDateStringValue(FinishDate)) & "," & Rate
        ToTextClient = strResult
        '40:
        Exit Function
ErrorHandler:
        '50:
        Call subGlobalErrorHandler(Err, Erl, "cProject.ToTextClient", "")
    End Function
    ''' <summary>
    ''' Joins every global task whose project matches this one or is blank, each written as name,due
    ''' date,rate. Each new entry is prepended, so tasks A then B give "B;A", and no match gives an
    ''' empty string.
    ''' </summary>
    Public Function ToStringTasks(Optional strSeparator As String = ";") As String
        '10:
        Dim objTask As cTask
        '20:
        Dim strResult As String
        '30:
        Dim strTaskResult As String
        strResult = ""
        '40:
        On Error GoTo ErrorHandler
        '50:
        For Each objTask In objGlobalSettings.Tasks.dicList.Values
            '60:
            If objTask.Project = Project Or Trim$(objTask.Project) = "" Then
                '70:
                strTaskResult = EncodeValue(objTask.ActivityName) & "," & _
                EncodeValue(SafeDateStringValue(objTask.DueDate)) & "," & _
                objTask.Rate

                '80:
                If strResult = "" Then
                    '90:
                    strResult = strTaskResult
                    '100:
                Else
                    '110:
                    strResult = strTaskResult & strSeparator & strResult
                    '120:
                End If
                '130:
            End If
            '140:
        Next

        '150:
        ToStringTasks = Trim$(strResult)
        '160:
        Exit Function
ErrorHandler:
        '170:
        Call subGlobalErrorHandler(Err, Erl, "cProject.ToStringTasks", "")
    End Function
End Class
