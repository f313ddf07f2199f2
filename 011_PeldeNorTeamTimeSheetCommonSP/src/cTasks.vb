Public Class cTasks
    Public dicList As New Dictionary(Of String, cTask)
    ''' <summary>
    ''' Only ToObject resets this.
    ''' </summary>
    Dim dicNewOrModifiedTasks As New Dictionary(Of String, cTask)

    ''' <summary>
    ''' Expects a two-dimensional array with one row per task: column 0 is the task name, column 1
    ''' the project and column 2 the rate. UBound reads the row count from the first dimension. The
    ''' key is the trimmed project followed by the trimmed task, so "Alpha" and "Design" give
    ''' "AlphaDesign". Rows where both are blank are skipped, and the first row wins for a repeated
    ''' key.
    ''' </summary>
    Public Sub FromArray(ByVal varArray)
    '***************************************************************************************
    'Purpose:   Fills the Object from a stored array
    '
    'Inputs:    varArray - array
    'Returns:   Nothing
    '
    'Assumes:   Nothing
    'Effects:   Nothing
    '***************************************************************************************

40: On Error GoTo Err_Control
    
        Dim tTask As cTask
        Dim Initializer As String
        Dim i As Integer

        Const cstrPROCEDURE As String = "cTasks.FromArray"
        Const cstrSUB_ARGUMENTS As String = "varArray"

        Debug.Print ("Proc: " & cstrPROCEDURE & "  Args: " & cstrSUB_ARGUMENTS)
        Debug.Print ("+++ " & "Start" & " +++")

    '   Reset the object
60:     dicList = New Dictionary(Of String, cTask)

70:     For i = 0 To UBound(varArray)
80:         Initializer = Trim(varArray(i, 1)) & Trim(varArray(i, 0))
90:         If Not Initializer = "" Then
100:            If Not dicList.ContainsKey(Initializer) Then
110:                tTask = New cTask
120:                With tTask
130:                    .TaskName = fNZ(Trim(varArray(i, 0)), vbString, False)
140:                    .Project = fNZ(Trim(varArray(i, 1)), vbString, False)
150:                    .Rate = fNZ(varArray(i, 2), vbDouble, False)
                    End With
200:                dicList.Add(Initializer, tTask)
                End If
            End If
        Next i
240:    tTask = Nothing
        '   Exit
250:    Exit Sub

' Erl reports the numeric label of the failing statement, so every statement that can fail needs
' its label kept. After the handler the sub exits, and dicList keeps whatever rows were added
' before the error.
Err_Control:
260: Call subGlobalErrorHandler(Err, Erl, cstrPROCEDURE, "")
    Exit Sub

    End Sub
    ''' <summary>
    ''' Reads rows 0 through NonEmptyRowCount of the active sheet. Rows whose task and project are
    ''' both blank are skipped, and the first row wins for a repeated key. This also empties
    ''' dicNewOrModifiedTasks.
    ''' </summary>
    Public Sub ToObject(ByVal fps)
    '***************************************************************************************
    'Purpose:   Fills the Object from a spreadsheet
    '
    'Inputs:    fps - the spreadsheet whose active sheet is read
    'Returns:   Nothing
    '
    'Assumes:   Nothing
    'Effects:   Nothing
    '***************************************************************************************

50:     Dim dicNewList As New Dictionary(Of String, cTask)
60: On Error GoTo Err_Control

        Dim tTask As cTask
        Dim strInitializer As String


        Const cstrPROCEDURE As String = "cTasks.ToObject"
        Const cstrSUB_ARGUMENTS As String = ""

        Debug.Print ("Proc: " & cstrPROCEDURE & "  Args: " & cstrSUB_ARGUMENTS)
        Debug.Print ("+++ " & "Start" & " +++")

        Dim rds As Long
    'Reset the object
70:     dicList = Nothing
80:     dicList = New Dictionary(Of String, cTask)
90:     dicNewOrModifiedTasks = New Dictionary(Of String, cTask)

100:    For rds = 0 To fps.ActiveSheet.NonEmptyRowCount
            '   Create a new record and add it to the Object
110:        tTask = New cTask
120:        With tTask
130:            .TaskName = Trim(fNZ(fps.ActiveSheet.GetText(rds, 0), vbString, False))
140:            .Project = Trim(fNZ(fps.ActiveSheet.GetText(rds, 1), vbString, False))
150:            .Rate = fNZ(fps.ActiveSheet.GetText(rds, 2), vbDouble, False)
            End With
            'Generate a key for the new Task
180:        strInitializer = Trim(tTask.Project & tTask.TaskName)
190:        If Not dicList.ContainsKey(strInitializer) Then
200:            If Not Trim(strInitializer) = "" Then
210:                dicList.Add(strInitializer, tTask)
                End If
            End If
        Next rds

'   Exit
400: Exit Sub
    
Err_Control:
410: Call subGlobalErrorHandler(Err, Erl, cstrPROCEDURE, "")
    Exit Sub

    End Sub
    ''' <summary>
    ''' Returns a Count-by-3 array with the same column layout FromArray reads. rds advances for
    ''' every entry, so a Nothing entry leaves an empty row in its place.
    ''' </summary>
    Public Function ToArray()
    '***************************************************************************************
    'Purpose:   Returns the Object as an array
    '
    'Inputs:    Nothing
    'Returns:   Object as an array
    '
    'Assumes:   Nothing
    'Effects:   Nothing
    '***************************************************************************************

30: On Error GoTo Err_Control

        Dim rds As Integer
        Dim tTask As cTask

        Const cstrPROCEDURE As String = "cTasks.GetArray"
        Const cstrSUB_ARGUMENTS As String = ""

        Debug.Print ("Proc: " & cstrPROCEDURE & "  Args: " & cstrSUB_ARGUMENTS)
        Debug.Print ("+++ " & "Start" & " +++")

50:     Dim varTaskArray(dicList.Count - 1, 2)

60:     For Each tTask In dicList.Values
70:         If Not tTask Is Nothing Then
                With tTask
80:                 varTaskArray(rds, 0) = Trim(.TaskName)
90:                 varTaskArray(rds, 1) = Trim(.Project)
100:                varTaskArray(rds, 2) = .Rate
                End With
            End If
180:        rds = rds + 1
        Next tTask
        
    '   Return the Array
200:    Return varTaskArray
    
Err_Control:
230: Call subGlobalErrorHandler(Err, Erl, cstrPROCEDURE, "")
    Exit Function

    End Function
    ''' <summary>
    ''' Collects the distinct trimmed project names, each keyed by its own value.
    ''' </summary>
    Private Function GetProjectsList() As cSingleList
    '***************************************************************************************
    'Purpose:   Returns a list of the Projects used by the Tasks
    '
    'Inputs:    Nothing
    'Returns:   List of Projects as strings
    '
    'Assumes:   Nothing
    'Effects:   Nothing
    '***************************************************************************************

40: On Error GoTo Err_Control

50:     Dim tProjects As New cSingleList
        Dim tTask As cTask
        Dim tPair As cPair

        Const cstrPROCEDURE As String = "cTasks.GetProjectsList"
        Const cstrSUB_ARGUMENTS As String = ""

        Debug.Print ("Proc: " & cstrPROCEDURE & "  Args: " & cstrSUB_ARGUMENTS)
        Debug.Print ("+++ " & "Start" & " +++")

60:     For Each tTask In dicList.Values
70:         If Not tProjects.dicList.ContainsKey(Trim(tTask.Project)) Then
80:             tPair = New cPair
90:             With tPair
100:                .Value = Trim(tTask.Project)
                End With
110:            tProjects.dicList.Add(Trim(tTask.Project), tPair)
            End If
        Next tTask
        
    '   Return the reference
140:    GetProjectsList = tProjects

    '   CleanOut
150:    tProjects = Nothing
    '   Exit
160:    Exit Function

Err_Control:

170: Call subGlobalErrorHandler(Err, Erl, cstrPROCEDURE, "")
    Exit Function


    End Function
    ''' <summary>
    ''' Joins the task names with tabs, then appends a tab and a space. Tasks "A" and "B" give "A",
    ''' tab, "B", tab, space. With no tasks the result is only a tab and a space. Trim strips spaces
    ''' but not tabs.
    ''' </summary>
    Public Function ToStringTab() As String
    '***************************************************************************************
    'Purpose:   Returns the Tasks Object as a StringTab string

50: On Error GoTo Err_Control

        Const cstrPROCEDURE As String = "cTasks.GetStringTab"
        Const cstrSUB_ARGUMENTS As String = ""

        Debug.Print ("Proc: " & cstrPROCEDURE & "  Args: " & cstrSUB_ARGUMENTS)
        Debug.Print ("+++ " & "Start" & " +++")
        Dim rds As Integer
        Dim varArray
        Dim varList As String
        Dim tTask As cTask

60:     If dicList.Count > 0 Then
70:         ReDim varArray(dicList.Count - 1)
        Else
90:         ReDim varArray(0)
        End If
110:    For Each tTask In dicList.Values
120:        If Not tTask Is Nothing Then
130:            varArray(rds) = tTask.TaskName
140:            rds = rds + 1
            End If
        Next tTask

170:    varList = Join(varArray, vbTab)

180:    ToStringTab = Trim(varList) & vbTab & " "

190:    tTask = Nothing

200:    Exit Function

Err_Control:
210: Call subGlobalErrorHandler(Err, Erl, cstrPROCEDURE, "")
    Exit Function


    End Function
    ''' <summary>
    ''' Splits the text on ":" and lets cTask.FromString parse each piece, which makes it the
    ''' counterpart of ToText. dicList is cleared before the blank check, so blank input leaves it
    ''' empty. The first task wins for a repeated key, and the result is sorted.
    ''' </summary>
    Public Sub FromString(ByVal strTaskData As String)
    '***************************************************************************************
    Const cstrPROCEDURE As String = "cTasks.FromString"

50:     On Error GoTo Err_Control
    
60:     dicList = New Dictionary(Of String, cTask)
        colKnownTasks = New List(Of String)
70:     If Trim(strTaskData) = "" Then
            Exit Sub
        End If
        
        Dim varTasks
        Dim varTask
        Dim lngCount As Long
        Dim tTask As cTask
        Dim strInitializer As String
90:     varTasks = Split(strTaskData, ":")
100:    lngCount = 0

110:    For Each varTask In varTasks
120:        lngCount = lngCount + 1
130:        tTask = New cTask
140:        tTask.FromString(varTask)
150:        strInitializer = Trim(tTask.Project & tTask.TaskName)
160:        If Not dicList.ContainsKey(strInitializer) Then
170:            dicList.Add(strInitializer, tTask)
            colKnownTasks.Add(strInitializer)
            End If
        Next varTask
200:    SortDictionary()
    
210:    tTask = Nothing

220:    Exit Sub

Err_Control:
230: Call subGlobalErrorHandler(Err, Erl, cstrPROCEDURE, "")
    Exit Sub
    End Sub
    ''' <summary>
    ''' Rebuilds dicList by adding entries in sorted key order. Keys are Project followed by
    ''' TaskName, so tasks group by project. List.Sort uses the default culture-aware string
    ''' comparer.
    ''' </summary>
    Private Sub SortDictionary()
10:     On Error GoTo Err_Control
20:     Dim lstInts As List(Of String) = dicList.Keys.ToList

30:     Dim sortedDict As New Dictionary(Of String, cTask)
40:     Dim tTime As cTask = Nothing
        lstInts.Sort()
        Dim strKey As String = ""
50:     For Each strKey In lstInts
60:         If dicList.ContainsKey(strKey) Then
70:             tTime = dicList.Item(strKey)
80:             sortedDict.Add(strKey, tTime)
            End If
        Next

110:    dicList.Clear()
120:    dicList = sortedDict
        
130:    Exit Sub
Err_Control:
140: Call subGlobalErrorHandler(Err, Erl, "cTasks.SortDictionary", "")
    End Sub
    ''' <summary>
    ''' Joins each task's own text with ":" in dicList order, which is the format FromString reads.
    ''' An empty list gives "".
    ''' </summary>
    Public Function ToText() As String
    '***************************************************************************************
10: On Error GoTo Err_Control

        Dim tTask As cTask
        Dim strTaskList As String
        Const cstrPROCEDURE As String = "cTasks.ToText"

        Dim strSingleString As String
50:     strTaskList = ""

60:     On Error GoTo Err_Control
70:     If dicList.Count > 0 Then
80:         For Each tTask In dicList.Values
90:             If Not tTask Is Nothing Then
100:                strSingleString = tTask.ToText()
110:                If Not strTaskList = "" Then
120:                    strTaskList = strTaskList & ":" & strSingleString
                    Else
140:                    strTaskList = strSingleString
                    End If
                End If
            Next tTask
        End If

190:    ToText = strTaskList
        '   Exit
200:    tTask = Nothing
        Exit Function
Err_Control:
220:    Call subGlobalErrorHandler(Err, Erl, cstrPROCEDURE, "")
        Exit Function
    End Function
    ''' <summary>Keys (project and activity) of the activities as last read from the settings list.</summary>
    Private colKnownTasks As New List(Of String)

    ''' <summary>
    ''' After the activities were saved: each activity added since they were last read is announced
    ''' to its coordinator, and the new names to the members (each mail as its template option says).
    ''' </summary>
    Public Sub SendAutoAlertsOnNewTaskAdditionToCoordinators()
        Dim strKey As String
        Dim strNewTasks As String = ""

10:     On Error GoTo ErrorHandler

20:     For Each strKey In dicList.Keys
30:         If Not colKnownTasks.Contains(strKey) Then
40:             SendEmailNotificationToCoordinatorWhenAssignedTask(dicList(strKey))
50:             strNewTasks = strNewTasks & IIf(strNewTasks = "", "", vbNewLine) & dicList(strKey).TaskName
60:             colKnownTasks.Add(strKey)
70:         End If
80:     Next

90:     If strNewTasks <> "" Then SendEmailNotificationToMembersWhenNewTasksAdded(strNewTasks)
        Exit Sub

ErrorHandler:
100:    subGlobalErrorHandler(Err, Erl(), "cTasks.SendAutoAlertsOnNewTaskAdditionToCoordinators", "")
    End Sub

End Class
