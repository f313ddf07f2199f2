''' <summary>
''' Keeps a set of tasks, each a project, activity name and rate, in dicList, keyed by the trimmed
''' concatenation of project and activity, so a repeated key keeps only its first task. Loaders
''' (FromRecordset, FromArray, ToObject, FromString) each replace the dictionary with a new one, and
''' only FromRecordset and FromString sort it by key afterwards. Output methods read the same
''' dictionary in its current order: ToRecordSet syncs it back to a DataTable by comparing against a
''' fresh load of that table, while ToArray, ToStringRegistry, ToStringTab and ToText produce arrays
''' or delimited strings. ToText and FromString use the same colon-separated format, and each
''' delegates per-task parsing and formatting to cTask.
''' </summary>
Public Class cTasks
    ''' <summary>
    ''' Key example: project "P1" and activity "Design" give "P1Design"; because the project comes
    ''' first, sorting the keys groups tasks by project.
    ''' </summary>
    Public dicList As Dictionary(Of String, cTask)

    Public Sub New()
        dicList = New Dictionary(Of String, cTask)
    End Sub

    ''' <summary>
    ''' Rebuilds the list from the table's rows, letting cTask.FromRecordset read each row; a
    ''' Nothing table leaves an empty list, and any error is passed with its line label to
    ''' subGlobalErrorHandler.
    ''' </summary>
    Public Sub FromRecordset(ByRef adrRS As DataTable)
        Dim objTask As cTask
        Dim strKey As String = ""

20:     On Error GoTo L0

50:     dicList = New Dictionary(Of String, cTask)

60:     If Not adrRS Is Nothing Then
70:         With adrRS
80:             For Each adr As DataRow In .Rows
100:                objTask = New cTask
110:                objTask.FromRecordset(adr)
                    ' Trim applies to the joined string, so spaces between project and activity
                    ' survive in the key.
                    strKey = Trim(objTask.Project & objTask.ActivityName)
120:                If Not dicList.ContainsKey(strKey) Then
180:                    dicList.Add(strKey, objTask)
210:                End If
                Next
220:        End With
        End If

230:    If dicList.Count > 1 Then
240:        SortDictionary()
250:    End If
260:    Exit Sub
L0:
270:    Call subGlobalErrorHandler(Err, Erl, "Projects.FromRecordset", "")
    End Sub

    ''' <summary>
    ''' Reloads adrRS into a separate cTasks to learn what the table holds, then maps each in-memory
    ''' task to its row through that snapshot's ID, or adds a new row. Fields are written only when
    ''' fncCompareFields reports a difference. Rows whose key is no longer in memory are deleted,
    ''' but only when the table has more rows than the list, and fncUpdateDataInDBTable pushes the
    ''' table through da when anything changed or was deleted.
    ''' </summary>
    Public Sub ToRecordSet(ByRef adrRS As DataTable, ByRef da As Object)
        Dim adr As DataRow = Nothing
        Dim adrs As DataRow() = Nothing

        ' Set by any task and never cleared inside the loop, so after the loop it means at least
        ' one row was added or edited, which gates the final database update.
        Dim booChange As Boolean
        Dim booDelete As Boolean = False
        Dim booNewRecord As Boolean = False
        Dim strKey As String = ""
        Dim objTask As cTask = Nothing
        Dim objOldTask As cTask = Nothing
        ' Snapshot of the table before editing; its keys decide whether a task updates an existing
        ' row or creates one.
        Dim objTasks As cTasks = Nothing

120:    On Error GoTo L0

130:    If adrRS Is Nothing Then Exit Sub

140:    objTasks = New cTasks

150:    objTasks.FromRecordset(adrRS)

160:    For Each objTask In dicList.Values

170:        booNewRecord = False

180:        adr = Nothing

190:        strKey = Trim(objTask.Project & objTask.ActivityName)
200:        If objTasks.dicList.ContainsKey(strKey) Then
210:            objOldTask = objTasks.dicList(strKey)
220:            adrs = adrRS.Select("ID = " & CStr(objOldTask.ID))
230:            If Not adrs Is Nothing Then
240:                adr = adrs(0)
250:            End If
260:        Else
270:            booNewRecord = True
280:            adr = adrRS.Rows.Add
290:            adr.BeginEdit()
300:            adr("ActivityName") = objTask.ActivityName
                ' A new row always counts as a change, so the final update runs for it.
                booChange = True
350:        End If

360:        If Not adr Is Nothing Then

370:            If fncCompareFields(adr, "Rate", objTask.Rate) Then
380:                booChange = True
390:                adr("Rate") = objTask.Rate
400:            End If

410:            If fncCompareFields(adr, "Project", objTask.Project) Then
420:                booChange = True
430:                adr("Project") = objTask.Project
440:            End If

520:            If booChange Then
530:                If booNewRecord Then
540:                    adr.EndEdit()
560:                End If
570:            End If
580:        End If
        Next

590:    If Not adrRS Is Nothing Then
600:        If adrRS.Rows.Count > dicList.Count Then
610:            For Each objOldTask In objTasks.dicList.Values
620:                strKey = Trim(objOldTask.Project & objOldTask.ActivityName)
630:                If Not dicList.ContainsKey(strKey) Then
640:                    adrs = adrRS.Select("ID = " & CStr(objOldTask.ID))
650:                    If Not adrs Is Nothing Then
660:                        booDelete = True
670:                        For Each adr In adrs
680:                            adr.Delete()
690:                        Next
700:                    End If
710:                End If
720:            Next
730:        End If

740:        If booChange Or booDelete Then
750:            Call fncUpdateDataInDBTable(adrRS, da, "cTasks", 0)
760:        End If
800:    End If

810:    adrs = Nothing
820:    objOldTask = Nothing
830:    objTasks = Nothing
840:    objTask = Nothing

850:    Exit Sub
L0:
860:    Call subGlobalErrorHandler(Err, Erl, "Tasks.ToRecordSet", "")
    End Sub

    ''' <summary>
    ''' Expects a two-dimensional array whose columns are activity (0), project (1) and rate (2);
    ''' fNZ converts each cell, rows whose key is blank are skipped, and the result is left
    ''' unsorted.
    ''' </summary>
    Public Sub FromArray(varArray)
40:     On Error GoTo L0

60:     dicList = New Dictionary(Of String, cTask)

        Dim objTask As cTask
        Dim x As Integer
        Dim strKey As String

70:     For x = 0 To UBound(varArray, 1)
80:         strKey = Trim(varArray(x, 1)) & Trim(varArray(x, 0))
90:         If strKey <> "" Then
100:            If Not dicList.ContainsKey(strKey) Then
110:                objTask = New cTask
120:                With objTask
130:                    .ActivityName = fNZ(Trim(varArray(x, 0)), vbString, False)
140:                    .Project = fNZ(Trim(varArray(x, 1)), vbString, False)
150:                    .Rate = fNZ(varArray(x, 2), vbDouble, False)
200:                End With
                    ' Example: a row ("Design ", " P1", 50) is stored under "P1Design" with both
                    ' names trimmed.
                    dicList.Add(strKey, objTask)
210:            End If
220:        End If
230:    Next

240:    objTask = Nothing

250:    Exit Sub
L0:
260:    Call subGlobalErrorHandler(Err, Erl, "cTasks.FromArray", "")
    End Sub

    ''' <summary>
    ''' Despite its name this fills the list from a grid object, reading text from columns 0 to 2 of
    ''' its ActiveSheet. The loop runs through NonEmptyRowCount inclusive, so it reads one row past
    ''' the count, and that row's key is usually blank and skipped.
    ''' </summary>
    Public Sub ToObject(fps As Object)
40:     On Error GoTo L0

50:     dicList = New Dictionary(Of String, cTask)

        Dim lngRow As Long
        Dim objTask As cTask
        Dim strKey As String

60:     For lngRow = 0 To fps.ActiveSheet.NonEmptyRowCount
70:         objTask = New cTask

80:         With objTask
90:             .ActivityName = Trim(fNZ(fps.ActiveSheet.GetText(lngRow, 0), VariantType.String, False))
100:            .Project = Trim(fNZ(fps.ActiveSheet.GetText(lngRow, 1), VariantType.String, False))
110:            .Rate = fNZ(fps.ActiveSheet.GetText(lngRow, 2), VariantType.Double, False)
140:        End With

            ' Blank keys are skipped below, so empty grid rows add nothing, and a repeated key
            ' keeps its first row.
            strKey = Trim(objTask.Project & objTask.ActivityName)

150:        If Not dicList.ContainsKey(strKey) Then
160:            If Trim(strKey) <> "" Then
170:                dicList.Add(strKey, objTask)
180:            End If
190:        End If
200:    Next

210:    Exit Sub
L0:
220:    Call subGlobalErrorHandler(Err, Erl, "cTasks.ToObject", "")
    End Sub

    ''' <summary>
    ''' Returns a Count-by-3 array in dictionary order holding activity, project and rate; the index
    ''' advances for every entry, so a Nothing task leaves its row empty instead of shifting later
    ''' rows.
    ''' </summary>
    Public Function ToArray()
40:     On Error GoTo L0

        Dim varArray(dicList.Count - 1, 2)
        Dim lngIndex As Integer
        Dim objTask As cTask

60:     For Each objTask In dicList.Values
70:         If Not objTask Is Nothing Then
80:             varArray(lngIndex, 0) = (Trim(objTask.ActivityName))
90:             varArray(lngIndex, 1) = (Trim(objTask.Project))
100:            varArray(lngIndex, 2) = (objTask.Rate)
170:        End If
180:        lngIndex += 1
190:    Next

210:    objTask = Nothing

200:    ToArray = varArray

        Exit Function
L0:
230:    Call subGlobalErrorHandler(Err, Erl, "cTasks.GetArray", "")
    End Function

    ''' <summary>
    ''' Collects the distinct trimmed project names in the order they are first met, each stored as
    ''' a cPair value keyed by that name.
    ''' </summary>
    Private Function GetProjectsList() As cSingleList
40:     On Error GoTo L0

        Dim objList As New cSingleList
        Dim objTask As cTask
        Dim objPair As cPair

60:     For Each objTask In dicList.Values
70:         If Not objList.dicList.ContainsKey(Trim(objTask.Project)) Then
80:             objPair = New cPair
90:             With objPair
100:                .Value = Trim(objTask.Project)
110:            End With
                objList.dicList.Add(Trim(objTask.Project), objPair)
120:        End If
130:    Next

140:    Return objList
L0:
160:    Call subGlobalErrorHandler(Err, Erl, "cTasks.GetProjectsList", "")
    End Function

    ''' <summary>
    ''' Builds one line per project in the form project,colour:activity1;activity2, with names
    ''' passed through EncodeValue and lines joined by CRLF. The colour comes from
    ''' objGlobalSettings.Projects, and when that lookup misses, lngProjectColorCode keeps the value
    ''' left by the previous project, or 0 for the first. Example, leaving encoding aside:
    ''' P1/Design, P1/Build and P2/Test with colours 3 and 5 give "P1,3:Design;Build" then
    ''' "P2,5:Test".
    ''' </summary>
    Public Function ToStringRegistry() As String
120:    On Error GoTo L0

        Dim strResults As String
        Dim strTempResults As String = ""
        Dim objTask As cTask
        Dim objList As cSingleList
        Dim objPair As cPair
        Dim lngProjectColorCode As Integer
        Dim strTempList As String
        Dim objProject As cProject

130:    objList = GetProjectsList()

140:    If objList Is Nothing Then Return ""

150:    If objList.dicList.Count > 0 Then
160:        For Each objPair In objList.dicList.Values
                ' NOW GET THE STRING LIST OF ACTIVITY FOR THIS PROJECT
180:            strTempList = ""
190:            For Each objTask In dicList.Values
200:                If objPair.Value = objTask.Project Then
220:                    If strTempList = "" Then
230:                        strTempList = EncodeValue(objTask.ActivityName)
240:                    Else
250:                        strTempList &= ";" & EncodeValue(objTask.ActivityName)
260:                    End If
280:                End If
290:            Next

300:            If objGlobalSettings.Projects.dicList.ContainsKey(objPair.Value) Then
310:                objProject = objGlobalSettings.Projects.dicList(objPair.Value)
320:                lngProjectColorCode = objProject.ColorCode
350:                objProject = Nothing
360:            End If

370:            strResults = EncodeValue(objPair.Value) & "," & CStr(lngProjectColorCode) & ":" & strTempList
380:            If strTempResults = "" Then
390:                strTempResults = strResults
400:            Else
410:                strTempResults &= vbCrLf & strResults
420:            End If
440:        Next
450:    End If

460:    ToStringRegistry = strTempResults

        Exit Function
L0:
490:    Call subGlobalErrorHandler(Err, Erl, "cTasks.ToStringRegistry", "")
    End Function

    ''' <summary>
    ''' Joins the activity names with tabs and appends a tab and a space; an empty list still yields
    ''' a one-slot array, so the result is just a tab and a space.
    ''' </summary>
    Public Function ToStringTab() As String
50:     On Error GoTo L0

        Dim strReturn As String
        Dim varAry As Object

60:     If dicList.Count > 0 Then
70:         varAry = New Object(dicList.Count - 1) {}
80:     Else
90:         varAry = New Object(0) {}
100:    End If

        Dim objTask As cTask
        Dim lngIndex As Integer
110:    For Each objTask In dicList.Values
120:        If Not objTask Is Nothing Then
130:            varAry(lngIndex) = objTask.ActivityName
140:            lngIndex += 1
150:        End If
160:    Next

170:    Dim strString As String = Join(varAry, vbTab)

180:    strReturn = Trim(strString) & vbTab & " "

190:    objTask = Nothing

200:    Return strReturn
L0:
210:    Call subGlobalErrorHandler(Err, Erl, "cTasks.GetStringTab", "")
    End Function

    ''' <summary>
    ''' Reads the colon-separated format written by ToText, handing each piece to cTask.FromString;
    ''' blank input leaves an empty list, and the result is always sorted.
    ''' </summary>
    Public Sub FromString(strTaskData As String)
50:     On Error GoTo L0

        Dim varAry As Object
        Dim objTask As cTask
        Dim strKey As String
        Dim lngRow As Long = 0

60:     dicList = New Dictionary(Of String, cTask)

70:     If Trim(strTaskData) = "" Then Exit Sub
90:     varAry = Split(strTaskData, ":")

110:    For Each var In varAry
120:        lngRow = lngRow + 1
130:        objTask = New cTask
140:        objTask.FromString(var)

150:        strKey = Trim(objTask.Project & objTask.ActivityName)
160:        If Not dicList.ContainsKey(strKey) Then
170:            dicList.Add(strKey, objTask)
180:        End If
190:    Next

200:    SortDictionary()

210:    objTask = Nothing

220:    Exit Sub
L0:
230:    Call subGlobalErrorHandler(Err, Erl, "cTasks.FromString", "")
    End Sub

    ''' <summary>
    ''' Sorts the keys with the default string comparison and re-adds the entries to a new
    ''' dictionary in that order; with no removals, the new dictionary enumerates in the order the
    ''' entries were added, which the output methods rely on.
    ''' </summary>
    Private Sub SortDictionary()
10:     On Error GoTo L0

        Dim lstTemp As List(Of String)
        Dim dicTemp As Dictionary(Of String, cTask)
        Dim objActivity As cTask = Nothing
        Dim strActivity As String = ""

20:     lstTemp = dicList.Keys.ToList()
30:     dicTemp = New Dictionary(Of String, cTask)

40:     lstTemp.Sort()

50:     For Each strActivity In lstTemp
60:         If dicList.ContainsKey(strActivity) Then
70:             objActivity = dicList.Item(strActivity)
80:             dicTemp.Add(strActivity, objActivity)
90:         End If
100:    Next

110:    dicList.Clear()
120:    dicList = dicTemp

130:    Exit Sub
L0:
140:    Call subGlobalErrorHandler(Err, Erl, "cTasks.SortDictionary", "")
    End Sub

    ''' <summary>
    ''' Joins each task's own ToText with ":", skipping Nothing entries, so an empty list gives an
    ''' empty string and FromString can read the result back.
    ''' </summary>
    Public Function ToText() As String
10:     On Error GoTo L0

        Dim objTask As cTask
        Dim strTask As String
        Dim strResult As String = ""

60:     On Error GoTo L0

70:     If Me.dicList.Count > 0 Then
80:         For Each objTask In Me.dicList.Values
90:             If Not objTask Is Nothing Then
100:                strTask = objTask.ToText()
110:                If strResult <> "" Then
120:                    strResult = strResult & ":" & strTask
130:                Else
140:                    strResult = strTask
150:                End If
160:            End If
170:        Next
180:    End If

190:    ToText = strResult

200:    objTask = Nothing

210:    Exit Function
L0:
220:    Call subGlobalErrorHandler(Err, Erl, "cTasks.ToText", "")
    End Function
End Class
