''' <summary>
''' Keeps a set of tasks in a dictionary and moves it between a data table, a two-column-per-field
''' array, a spreadsheet-style object and colon-delimited text. Each task's key is the trimmed join
''' of its Project and ActivityName. When a loader meets a key a second time, it keeps the first
''' task and drops the later ones. FromRecordset and FromString sort the dictionary by key after
''' loading, and FromArray and ToObject do not. ToRecordSet compares dicList with the table's
''' current rows, then inserts, updates and deletes rows, saves once, and sends notification emails.
''' ToStringRegistry, ToStringTab, ToArray and ToText only read dicList.
''' </summary>
Public Class cTasks
    ''' <summary>
    ''' Tasks keyed by Trim(Project &amp; ActivityName), for example Project "Alpha" with activity
    ''' "Design" gives "AlphaDesign". Every loader and SortDictionary assigns a new dictionary here
    ''' rather than refilling the old one, so a reference taken earlier does not see later loads.
    ''' </summary>
    Public dicList As Dictionary(Of String, cTask)

    ''' <summary>
    ''' Starts with an empty dictionary, so the To... methods can run before any loader has been
    ''' called.
    ''' </summary>
    Public Sub New()
        dicList = New Dictionary(Of String, cTask)
    End Sub
#Region "DB Methods"
    ''' <summary>
    ''' Rebuilds dicList from the rows of adrRS, and each row fills one cTask through
    ''' cTask.FromRecordset. A Nothing table leaves dicList empty, and ToRecordSet uses this method
    ''' to index the table's existing rows by key.
    ''' </summary>
    Public Sub FromRecordset(ByRef adrRS As DataTable)
10:     Dim curTask As cTask
        Dim strID As String = ""
20:     On Error GoTo PROC_ERR

50:     dicList = New Dictionary(Of String, cTask)

60:     If Not adrRS Is Nothing Then
80:         For Each adrCur As DataRow In adrRS.Rows()
100:            curTask = New cTask
110:            curTask.FromRecordset(adrCur)
                ' A row whose key is already present is ignored, so the first row for a Project
                ' and activity pair wins.
                strID = Trim(curTask.Project & curTask.ActivityName)
120:            If dicList.ContainsKey(strID) = False Then
180:                dicList.Add(strID, curTask)
190:            End If
210:        Next
220:    End If

230:    If dicList.Count > 1 Then
240:        SortDictionary()
250:    End If

260:    Exit Sub

' A runtime error ends loading here, and dicList keeps whatever rows were added before it; Erl
' reports the numeric label of the failing line.
PROC_ERR:
270:    subGlobalErrorHandler(Err, Erl, "Projects.FromRecordset", "")
    End Sub

    ''' <summary>
    ''' Writes dicList back into adrRS. The table's current rows are first loaded into a temporary
    ''' cTasks so that each task can be matched by key. A matched row is then found by its ID, and a
    ''' task with no match gets a new row. Changed fields are written, rows whose key is no longer
    ''' in dicList are deleted, and the table is saved through fncUpdateDataInDBTable only if
    ''' something changed. blUpdate is never reset inside the loop, so a single change on any task
    ''' triggers the save.
    ''' </summary>
    Public Sub ToRecordSet(ByRef adrRS As DataTable, ByRef da As Object)
10:     Dim curTask As cTask = Nothing
20:     Dim objTask As cTask = Nothing
30:     Dim listTask As cTasks = Nothing
40:     Dim adrCur As DataRow = Nothing
50:     Dim arrAdrCur() As DataRow = Nothing
60:     Dim blUpdate As Boolean
80:     Dim blHasDelete As Boolean = False
90:     Dim blNew As Boolean = False
100:    Dim strID As String = ""
110:    Dim strTasks As String = ""
120:    On Error GoTo PROC_ERR

130:    If adrRS Is Nothing Then Exit Sub
140:    listTask = New cTasks
150:    listTask.FromRecordset(adrRS)

160:    For Each objTask In dicList.Values
170:        blNew = False
180:        adrCur = Nothing
190:        strID = Trim(objTask.Project & objTask.ActivityName)
200:        If listTask.dicList.ContainsKey(strID) Then
210:            curTask = listTask.dicList(strID)
220:            arrAdrCur = adrRS.Select("ID = " & curTask.ID)
230:            If Not arrAdrCur Is Nothing Then
240:                adrCur = arrAdrCur(0)
250:            End If
260:        Else
270:            blNew = True
280:            adrCur = adrRS.Rows.Add()
290:            adrCur.BeginEdit()
300:            adrCur.Item("ActivityName") = objTask.ActivityName
                ' Each new task is put in front of the list, so the members' email shows new tasks
                ' in reverse loop order, for example new A then B gives "B ..." on the first line
                ' and "A ..." on the second.
                If strTasks = "" Then
310:                strTasks = (objTask.ActivityName & " (Coordinator: " & objTask.Coordinator & ", Project: " & objTask.Project & ")")
320:            Else
330:                strTasks = (objTask.ActivityName & " (Coordinator: " & objTask.Coordinator & ", Project: " & objTask.Project & ")" & vbNewLine & strTasks)
340:            End If
                ' A newly added row counts as a change on its own, so the table is saved even when
                ' the field comparisons below find nothing to write.
                blUpdate = True
350:        End If
360:        If Not adrCur Is Nothing Then
370:            If fncCompareFields(adrCur, "Rate", objTask.Rate) Then
380:                blUpdate = True
390:                adrCur.Item("Rate") = objTask.Rate
400:            End If
410:            If fncCompareFields(adrCur, "Project", objTask.Project) Then
420:                blUpdate = True
430:                adrCur.Item("Project") = objTask.Project
440:            End If
450:            If fncCompareFields(adrCur, "Coordinator", objTask.Coordinator) Then
460:                blUpdate = True
470:                adrCur.Item("Coordinator") = objTask.Coordinator
                    ' The coordinator email goes out inside the loop, once per task whose
                    ' Coordinator column is changed, and before the table is saved at the end of
                    ' the method.
                    Call SendEmailNotificationToCoordinatorWhenAssignedTask(objTask)
                End If
480:            If fncCompareFields(adrCur, "DueDate", objTask.DueDate) Then
490:                blUpdate = True
500:                adrCur.Item("DueDate") = fNZ(objTask.DueDate, VariantType.Date, True)
510:            End If

520:            If blUpdate Then
530:                If blNew = True Then
540:                    adrCur.EndEdit()
550:                End If
560:            End If

570:        End If
580:    Next

590:    If Not adrRS Is Nothing Then
600:        If adrRS.Rows.Count > dicList.Count Then
610:            For Each objTask In listTask.dicList.Values
620:                strID = Trim(objTask.Project & objTask.ActivityName)
630:                If dicList.ContainsKey(strID) = False Then
640:                    arrAdrCur = adrRS.Select("ID = " & objTask.ID)
650:                    If Not arrAdrCur Is Nothing Then
660:                        blHasDelete = True
670:                        For Each adrCur In arrAdrCur
680:                            adrCur.Delete()
690:                        Next
700:                    End If
710:                End If
720:            Next
730:        End If

740:        If blUpdate Or blHasDelete Then
750:            Call fncUpdateDataInDBTable(adrRS, da, "cTasks", 0)
760:        End If

770:        If strTasks <> "" Then
780:            Call SendEmailNotificationToMembersWhenNewTasksAdded(strTasks)
790:        End If
800:    End If

810:    arrAdrCur = Nothing
820:    objTask = Nothing
830:    listTask = Nothing
840:    curTask = Nothing

850:    Exit Sub

' Errors from the lookup, the edits, the save or the emails all end here, and none of the work
' after the failing line runs.
PROC_ERR:
860:    subGlobalErrorHandler(Err, Erl, "Tasks.ToRecordSet", "")
    End Sub
#End Region

#Region "Form Methods"

    ''' <summary>
    ''' Fills dicList from a 2-D array whose columns are 0 activity, 1 project, 2 rate, 3
    ''' coordinator and 4 due date, the same layout ToArray produces. The key trims each part
    ''' separately, so project " P " with activity " A " gives "PA". Rows with both parts blank are
    ''' skipped, and the result is not sorted.
    ''' </summary>
    Public Sub FromArray(varArray As Object)
        ' *********************************************************************************
        ' Procedure:        cTasks.FromArray
        ' Arguments:        varArray - array to get data from
        ' Returns:          None
        ' Updates:          dicList - dictionary of tasks in the class
        ' Purpose:          Takes the values from an array and puts back into the dictionary
        ' *********************************************************************************
10:     Dim curTask As cTask
20:     Dim lngRow As Integer
30:     Dim strID As String
40:     On Error GoTo PROC_ERR

60:     dicList = New Dictionary(Of String, cTask)

70:     For lngRow = 0 To UBound(varArray)
80:         strID = Trim(varArray(lngRow, 1)) & Trim(varArray(lngRow, 0))
90:         If strID <> "" Then
100:            If Not dicList.ContainsKey(strID) Then
                    'Create a new time task entry
110:                curTask = New cTask
120:                With curTask
130:                    .ActivityName = fNZ(Trim(varArray(lngRow, 0)), VariantType.String, False)
140:                    .Project = fNZ(Trim(varArray(lngRow, 1)), VariantType.String, False)
150:                    .Rate = fNZ(varArray(lngRow, 2), VariantType.Double, False)
160:                    .Coordinator = fNZ(Trim(varArray(lngRow, 3)), VariantType.String, False)
170:                    On Error Resume Next
180:                    .DueDate = fNZ(varArray(lngRow, 4), VariantType.Date, False)
190:                    Err.Clear()
200:                End With
                    ' Only the first row for a key is added, and later duplicates are skipped by
                    ' the ContainsKey test above.
                    dicList.Add(strID, curTask)
210:            End If       'End if record exists
220:        End If          'End if ID is blank
230:    Next             'End loop

240:    curTask = Nothing

250:    Exit Sub

' A failure here leaves dicList holding the tasks added before the failing row.
PROC_ERR:
260:    subGlobalErrorHandler(Err, Erl, "cTasks.FromArray", "")
    End Sub

    ''' <summary>
    ''' Fills dicList from fps.ActiveSheet, which is called late-bound, reading row 0 through
    ''' NonEmptyRowCount inclusive and columns 0 to 4 in the same order as FromArray. A trailing
    ''' empty row gives an empty key and is dropped.
    ''' </summary>
    Public Sub ToObject(fps As Object)
        ' *********************************************************************************
        ' Procedure:        cTasks.ToObject
        ' Arguments:        fps - object to get data from
        ' Returns:          None
        ' Updates:          dicList - dictionary of tasks in the class
        ' Purpose:          Takes the values from an object and puts back into the dictionary
        ' *********************************************************************************
10:     Dim curTask As cTask
20:     Dim strID As String
30:     Dim lngRow As Long
40:     On Error GoTo PROC_ERR

50:     dicList = New Dictionary(Of String, cTask)

60:     For lngRow = 0 To fps.ActiveSheet.NonEmptyRowCount
70:         curTask = New cTask
80:         With curTask
90:             .ActivityName = Trim(fNZ(fps.ActiveSheet.GetText(lngRow, 0), VariantType.String, False))
100:            .Project = Trim(fNZ(fps.ActiveSheet.GetText(lngRow, 1), VariantType.String, False))
110:            .Rate = fNZ(fps.ActiveSheet.GetText(lngRow, 2), VariantType.Double, False)
120:            .Coordinator = fNZ(fps.ActiveSheet.GetText(lngRow, 3), VariantType.String, False)
130:            .DueDate = fNZ(fps.ActiveSheet.GetText(lngRow, 4), VariantType.Date, False)
140:        End With
            ' A blank key is checked only after the ContainsKey test, so an empty row is never
            ' stored, while a repeated non-blank key keeps its first task.
            strID = Trim(curTask.Project & curTask.ActivityName)
150:        If dicList.ContainsKey(strID) = False Then
160:            If Trim(strID) <> "" Then
170:                dicList.Add(strID, curTask)
180:            End If
190:        End If
200:    Next

210:    Exit Sub

' On error, dicList holds the rows read before the failure.
PROC_ERR:
220:    subGlobalErrorHandler(Err, Erl, "cTasks.ToObject", "")
    End Sub

    ' *********************************************************************************
    ' Procedure:        cTasks.ToArray
    ' Arguments:        None
    ' Returns:          Array of the tasks
    ' Updates:          None
    ' Purpose:          Returns dictionary of tasks in the class as an array
    ' *********************************************************************************
    Public Function ToArray()
10:     Dim lngRow As Integer
20:     Dim curTask As cTask
30:     On Error GoTo PROC_ERR
50:     Dim varArray(dicList.Count - 1, 4)

60:     For Each curTask In dicList.Values
70:         If Not curTask Is Nothing Then
80:             varArray(lngRow, 0) = Trim(curTask.ActivityName)
90:             varArray(lngRow, 1) = Trim(curTask.Project)
100:            varArray(lngRow, 2) = curTask.Rate
110:            varArray(lngRow, 3) = curTask.Coordinator
120:            If Year(curTask.DueDate) < 1900 Then
130:                varArray(lngRow, 4) = ""
140:            Else
150:                varArray(lngRow, 4) = curTask.DueDate
160:            End If
170:        End If
180:        lngRow = lngRow + 1
190:    Next
200:    ToArray = varArray

210:    curTask = Nothing
220:    Exit Function

' Any error ends ToArray here after it is reported, and the function then returns Nothing instead
' of a partial array. In the array itself, a due date whose year is before 1900, such as an unset
' Date in year 1, is returned as an empty string. A Nothing task still uses up a row, so that row
' stays blank.
PROC_ERR:
230:    Call subGlobalErrorHandler(Err, Erl, "cTasks.GetArray", "")
    End Function

    ' *********************************************************************************
    ' Procedure:        cTasks.GetProjectsList
    ' Arguments:        None
    ' Returns:          Single list of the projects
    ' Updates:          None
    ' Purpose:          Creates a single list of projects from the dicList dictionary
    ' *********************************************************************************
    Private Function GetProjectsList() As cSingleList
10:     Dim objPair As cPair
20:     Dim objTask As cTask
40:     On Error GoTo PROC_ERR

50:     Dim listOfPairs As New cSingleList

60:     For Each objTask In dicList.Values
70:         If listOfPairs.dicList.ContainsKey(Trim(objTask.Project)) = False Then
80:             objPair = New cPair
90:             With objPair
100:                .Value = Trim(objTask.Project)
110:            End With
                ' Each distinct trimmed project name is added once, serving both as the key and as
                ' the pair's Value.
                listOfPairs.dicList.Add(Trim(objTask.Project), objPair)
120:        End If
130:    Next

140:    GetProjectsList = listOfPairs

150:    listOfPairs = Nothing
160:    Exit Function

' On error the function returns Nothing, and ToStringRegistry checks for that case.
PROC_ERR:
170:    subGlobalErrorHandler(Err, Erl, "cTasks.GetProjectsList", "")
    End Function

    ' The registry string holds each project's ColorCode and dates with its tasks
    Public Function ToStringRegistry() As String
30:     Dim strRegistry As String = ""
40:     Dim objProjects As cSingleList
50:     Dim objPair As cPair
60:     Dim strTasks As String
70:     Dim strProjectWithTasks As String
80:     Dim objTask As cTask
90:     Dim objProject As cProject
100:    Dim lngColorCode As Integer
110:    Dim dtmStartDate As Date
        ' Color and dates come from objGlobalSettings.Projects. Each output line is the encoded
        ' project, color code, encoded start and encoded finish, then a colon, then task and
        ' due-date pairs joined by semicolons, as in "P,5,s,f:A,d1;B,d2". Lines are joined with
        ' vbNewLine, and projects or tasks that HideExpiredProject or HideExpiredTask report as
        ' hidden are left out.
        Dim dtmFinishDate As Date
120:    On Error GoTo PROC_ERR

130:    objProjects = Me.GetProjectsList
140:    If objProjects Is Nothing Then
            ' When the project list could not be built, the result is an empty string rather than
            ' an error.
            ToStringRegistry = ""
            Exit Function
        End If

150:    If objProjects.dicList.Count > 0 Then
160:        For Each objPair In objProjects.dicList.Values
170:            If HideExpiredProject(objPair.Value) = False Then
180:                strTasks = ""
190:                For Each objTask In dicList.Values
200:                    If objPair.Value = objTask.Project Then
210:                        If HideExpiredTask(objPair.Value, objTask.ActivityName) = False Then
220:                            If strTasks = "" Then
230:                                strTasks = EncodeValue(objTask.ActivityName) & "," & EncodeValue(objTask.DueDate)
240:                            Else
250:                                strTasks = strTasks & ";" & EncodeValue(objTask.ActivityName) & "," & EncodeValue(objTask.DueDate)
260:                            End If
270:                        End If
280:                    End If
290:                Next
300:                If objGlobalSettings.Projects.dicList.ContainsKey(objPair.Value) Then
310:                    objProject = objGlobalSettings.Projects.dicList(objPair.Value)
320:                    lngColorCode = objProject.ColorCode
330:                    dtmStartDate = objProject.StartDate
340:                    dtmFinishDate = objProject.FinishDate
350:                    objProject = Nothing
360:                End If
370:                strProjectWithTasks = EncodeValue(objPair.Value) & "," & lngColorCode & "," & EncodeValue(dtmStartDate) & "," & EncodeValue(dtmFinishDate) & ":" & strTasks
380:                If strRegistry = "" Then
390:                    strRegistry = strProjectWithTasks
400:                Else
410:                    strRegistry = strRegistry & vbNewLine & strProjectWithTasks
420:                End If
430:            End If
440:        Next
450:    End If

460:    ToStringRegistry = strRegistry

480:    Exit Function

' On error the function returns Nothing rather than the lines built so far.
PROC_ERR:
490:    Call subGlobalErrorHandler(Err, Erl, "cTasks.ToStringRegistry", "")
    End Function

    ''' <summary>
    ''' Joins the activity names with tabs and appends a tab and a space. For example, "Design" and
    ''' "Test" give "Design", tab, "Test", tab, space. An empty dictionary produces a one-slot array
    ''' of Nothing, so the result is just a tab and a space.
    ''' </summary>
    Public Function ToStringTab() As String
10:     Dim strDefault As String
20:     Dim varArr As Object
30:     Dim lngRow As Integer
40:     Dim curTask As cTask
50:     On Error GoTo PROC_ERR

60:     If dicList.Count > 0 Then
70:         varArr = New Object(dicList.Count - 1) {}
80:     Else
90:         varArr = New Object(0) {}
100:    End If
110:    For Each curTask In dicList.Values
120:        If Not curTask Is Nothing Then
130:            varArr(lngRow) = curTask.ActivityName
140:            lngRow = lngRow + 1
150:        End If
160:    Next
170:    strDefault = Join(varArr, vbTab)

180:    ToStringTab = Trim(strDefault) & vbTab & " "

190:    curTask = Nothing
200:    Exit Function

' A failure leaves the function returning Nothing.
PROC_ERR:
210:    Call subGlobalErrorHandler(Err, Erl, "cTasks.GetStringTab", "")
    End Function

    ''' <summary>
    ''' Rebuilds dicList from text split on ":", the separator ToText uses, and hands each piece to
    ''' cTask.FromString. Blank or whitespace-only input leaves an empty dictionary, and the loaded
    ''' tasks are sorted by key.
    ''' </summary>
    Public Sub FromString(strTaskData As String)
10:     Dim varTask As Object
20:     Dim varListArr As Object
30:     Dim curTask As cTask
40:     Dim lngTask As Long
        ' The key is built the same way as in FromRecordset, so the first piece for a key wins.
        Dim strID As String
50:     On Error GoTo PROC_ERR

60:     dicList = New Dictionary(Of String, cTask)

70:     If Trim(strTaskData) = "" Then Exit Sub

90:     varListArr = Split(strTaskData, ":")

100:    lngTask = 0
110:    For Each varTask In varListArr
120:        lngTask = lngTask + 1
130:        curTask = New cTask
140:        curTask.FromString(varTask)
150:        strID = Trim(curTask.Project & curTask.ActivityName)
160:        If dicList.ContainsKey(strID) = False Then
170:            dicList.Add(strID, curTask)
180:        End If
190:    Next

200:    Call SortDictionary()

210:    curTask = Nothing

220:    Exit Sub

' On error, dicList keeps the pieces parsed before the failure and is left unsorted.
PROC_ERR:
230:    Call subGlobalErrorHandler(Err, Erl, "cTasks.FromString", "")
    End Sub

    ''' <summary>
    ''' Orders dicList by key by copying the keys, sorting them and adding each entry to a new
    ''' dictionary in that order. Enumeration then follows insertion order, for example "BetaTest"
    ''' and "AlphaDesign" become "AlphaDesign", "BetaTest".
    ''' </summary>
    Private Sub SortDictionary()
10:     On Error GoTo PROC_ERR

20:     Dim lstDummy As List(Of String) = dicList.Keys.ToList
30:     Dim newdicDummy As New Dictionary(Of String, cTask)
40:     Dim curDepartment As cTask = Nothing
        Dim x As String = ""

        ' List.Sort on strings uses the default comparer, which is culture-aware, so the order
        ' follows the current culture's string comparison.
        lstDummy.Sort()

50:     For Each x In lstDummy
60:         If dicList.ContainsKey(x) Then
70:             curDepartment = dicList(x)
80:             newdicDummy.Add(x, curDepartment)
90:         End If
100:    Next

110:    dicList.Clear()
120:    dicList = newdicDummy

130:    Exit Sub

' If the failure happens before the old dictionary is cleared, dicList keeps its original order.
' Clearing empties the old object, so any other holder of that reference sees it empty.
PROC_ERR:
140:    Call subGlobalErrorHandler(Err, Erl, "cTasks.SortDictionary", "")
    End Sub

    ''' <summary>
    ''' Joins each task's own ToText with ":" so that FromString can split the result back into
    ''' tasks. An empty dictionary gives "", and Nothing entries are skipped.
    ''' </summary>
    Public Function ToText() As String
10:     On Error GoTo PROC_ERR
20:     Dim neName As String
40:     Dim vCurName As String
        Dim curTask As cTask

50:     neName = ""

60:     On Error GoTo PROC_ERR

70:     If dicList.Count > 0 Then
80:         For Each curTask In dicList.Values
90:             If Not curTask Is Nothing Then
100:                vCurName = curTask.ToText
110:                If neName <> "" Then
120:                    neName = neName & ":" & vCurName
130:                Else
140:                    neName = vCurName
150:                End If
160:            End If
170:        Next
180:    End If

190:    ToText = neName
200:    curTask = Nothing
210:    Exit Function

' On error the function returns Nothing instead of the partial text.
PROC_ERR:
220:    Call subGlobalErrorHandler(Err, Erl, "cTasks.ToText", "")
    End Function

#End Region

End Class
