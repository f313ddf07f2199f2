' Keeps project records keyed by name and converts them to and from a grid's active sheet, a
' colon-separated text form, a 2D array and list or combo controls. FromString and ToText read and
' write the text form, and FromString then sorts the records by name. ToObject reloads the records
' from the grid and records which projects are new or have a changed manager. Index lookups count
' from 1 through dicList.Values, so they follow its enumeration order. Errors go to
' subGlobalErrorHandler with the labelled line number.
Imports System.Windows.Forms

Public Class cProjects
    ''' <summary>
    ''' Maps each name to its record; the loaders skip a name already present, so the first
    ''' occurrence wins.
    ''' </summary>
    Public dicList As New Dictionary(Of String, cProject)
    ''' <summary>
    ''' Set by ToObject to projects that have a manager and either are absent from the previous list
    ''' or have a changed manager, compared trimmed and case-insensitively.
    ''' </summary>
    Private dicNewOrModifiedProjects As New Dictionary(Of String, cProject)

    ''' <summary>
    ''' Counts entries from 1 and returns the trimmed name at position Index; an Index that is 0,
    ''' negative or too large gives an empty string, so Index 2 of Alpha, Beta returns Beta.
    ''' </summary>
    Public Function GetProject(Index As Integer) As String

10:     Dim lngSI As Integer
20:     Dim clsProject As cProject
30:     Dim strName As String = ""

40:     On Error GoTo L0
50:     For Each clsProject In dicList.Values
60:         lngSI = lngSI + 1
70:         If Index = lngSI Then
80:             strName = Trim(clsProject.Project)
90:             Exit For
100:        End If
110:    Next clsProject
120:    clsProject = Nothing

130:    Return strName

L0:
140:    Call subGlobalErrorHandler(Err, Erl, "cProjects.GetProject", "")
    End Function
    ''' <summary>
    ''' Uses the same 1-based walk as GetProject but returns the record, or Nothing when Index is
    ''' out of range.
    ''' </summary>
    Public Function GetObjectByIndex(Index As Integer) As cProject

10:     Dim lngSI As Integer
20:     Dim clsProject As cProject

40:     On Error GoTo L0

50:     For Each clsProject In dicList.Values
60:         lngSI = lngSI + 1
70:         If Index = lngSI Then
80:             GetObjectByIndex = clsProject
90:             Exit Function
100:        End If
110:    Next clsProject
120:    clsProject = Nothing

130:    Exit Function
L0:
140:    Call subGlobalErrorHandler(Err, Erl, "cProjects.GetObjectByIndex", "")
    End Function

    ''' <summary>
    ''' Replaces dicList with the grid rows, where columns 0 to 3 give Project, Manager, Rate and
    ''' ColorCode through fNZ. Blank or repeated names are kept out of dicList, yet every row is
    ''' still compared with the previous list. Returns -1.
    ''' </summary>
    Public Function ToObject(fps As Object) As Long
20:     Dim lngRowCount As Long
30:     Dim clsProject As cProject
40:     Dim clsSavedProject As cProject = Nothing
50:     Dim dicSaved As New Dictionary(Of String, cProject)

60:     On Error GoTo L0
70:     dicSaved = dicList
80:     ToObject = -1
90:     dicList = New Dictionary(Of String, cProject)
100:    dicNewOrModifiedProjects = New Dictionary(Of String, cProject)
110:    For lngRowCount = 0 To fps.ActiveSheet.NonEmptyRowCount
120:        clsProject = New cProject
130:        With clsProject
140:            .Project = fNZ(fps.ActiveSheet.GetText(lngRowCount, 0), vbString, False)
150:            .Manager = fNZ(fps.ActiveSheet.GetText(lngRowCount, 1), vbString, False)
160:            .Rate = fNZ(fps.ActiveSheet.GetText(lngRowCount, 2), vbDouble, False)
210:            .ColorCode = fNZ(fps.ActiveSheet.GetText(lngRowCount, 3), vbInteger, False)
220:        End With
310:        If dicList.ContainsKey(clsProject.Project) = False Then
320:            If Trim(clsProject.Project) <> "" Then
330:                dicList.Add(clsProject.Project, clsProject)
340:            End If
350:        End If

            ' dicSaved still holds the previous dictionary, because dicList was given a new object
            ' rather than being cleared.
            If dicSaved Is Nothing = False Then
                ' A name missing from dicSaved makes the lookup fail and leaves clsSavedProject as
                ' Nothing, so the row counts as new; a repeated Add fails quietly. This mode lasts
                ' for the remaining rows, so later errors in the loop skip to the next statement
                ' instead of going to L0.
                On Error Resume Next
                ' Reset for each row so that a failed lookup cannot reuse the previous row's
                ' record.
                clsSavedProject = Nothing
360:            clsSavedProject = dicSaved(clsProject.Project)
370:            If clsSavedProject Is Nothing = False Then
380:                If Trim(clsProject.Manager) <> "" Then
390:                    If LCase(Trim(clsSavedProject.Manager)) <> LCase(Trim(clsProject.Manager)) Then
400:                        dicNewOrModifiedProjects.Add(clsProject.Project, clsProject)
410:                    End If
420:                End If
430:            Else
440:                If Trim(clsProject.Manager) <> "" Then
450:                    dicNewOrModifiedProjects.Add(clsProject.Project, clsProject)
460:                End If
470:            End If
            End If

480:    Next lngRowCount
        dicSaved = Nothing

490:    Exit Function
L0:
500:    Call subGlobalErrorHandler(Err, Erl, "Projects.ToObject", "")
    End Function

    ''' <summary>
    ''' Fills a Count by 4 array of name, manager, rate and colour code in enumeration order; a
    ''' Nothing entry still takes a row, which is left empty.
    ''' </summary>
    Public Function ToArray()
10:     Dim lngRowCount As Integer
20:     Dim clsProject As cProject

30:     On Error GoTo L0

50:     Dim objReturn(dicList.Count - 1, 3)

60:     For Each clsProject In dicList.Values
70:         If clsProject Is Nothing = False Then
80:             objReturn(lngRowCount, 0) = clsProject.Project
90:             objReturn(lngRowCount, 1) = clsProject.Manager
100:            objReturn(lngRowCount, 2) = clsProject.Rate
230:            objReturn(lngRowCount, 3) = clsProject.ColorCode
240:        End If
250:        lngRowCount = lngRowCount + 1
260:    Next clsProject

270:    Return objReturn

L0:
300:    Call subGlobalErrorHandler(Err, Erl, "cProjects.GetArray", "")
    End Function

    ''' <summary>
    ''' Returns Nothing for an empty list. CInt rounds Rnd() times Count, 1 is subtracted, negatives
    ''' clamp to 0 and 1 is added back. With 4 entries, Rnd 0.1 gives 0.4, which rounds to 0,
    ''' becomes -1, clamps to 0 and picks index 1; Rnd 0.9 gives 3.6, which rounds to 4 and picks
    ''' index 4.
    ''' </summary>
    Public Function RandomCategory() As cProject

10:     Dim lngRnd As Integer

20:     On Error GoTo L0
30:     If dicList.Count > 0 Then
40:         Randomize()

50:         lngRnd = CInt(Rnd() * dicList.Count) - 1
60:         If lngRnd < 0 Then
70:             lngRnd = 0
80:         End If

90:         RandomCategory = GetObjectByIndex(lngRnd + 1)

100:    End If

110:    Exit Function
L0:
120:    Call subGlobalErrorHandler(Err, Erl, "cProjects.GetRandomCategory", "")

    End Function
    ''' <summary>
    ''' Works like GetProject but returns the name untrimmed, and returns Nothing rather than an
    ''' empty string when Index is out of range.
    ''' </summary>
    Public Function GetCategory(Index As Integer) As String

10:     Dim lngSI As Integer
20:     Dim clsProject As cProject

40:     On Error GoTo L0

50:     For Each clsProject In dicList.Values
60:         lngSI = lngSI + 1

70:         If Index = lngSI Then
80:             If clsProject Is Nothing = False Then
90:                 Return clsProject.Project
110:            End If
120:        End If
130:    Next clsProject
140:    clsProject = Nothing

150:    Exit Function
L0:
160:    Call subGlobalErrorHandler(Err, Erl, "cProjects.GetCategory", "")
    End Function

    ''' <summary>
    ''' Adds non-blank names to LB without clearing it, plus one single-space item when the list has
    ''' entries; the return value is never assigned.
    ''' </summary>
    Public Function ToListBox(ByRef LB As ListBox) As String
10:     Dim clsProject As cProject

30:     On Error GoTo L0
40:     If dicList.Count > 0 Then
50:         For Each clsProject In dicList.Values
60:             If clsProject Is Nothing = False Then
70:                 If Trim(clsProject.Project) <> "" Then
80:                     LB.Items.Add(clsProject.Project)
90:                 End If
100:            End If
110:        Next clsProject
120:        LB.Items.Add(" ")
130:    End If

140:    clsProject = Nothing

150:    Exit Function
L0:
160:    Call subGlobalErrorHandler(Err, Erl, "Projects.ToListBox", "")
    End Function

    ''' <summary>
    ''' Joins the names with tabs, and Trim strips only spaces before a tab and a space are
    ''' appended. Names A and B give A, tab, B, tab, space, and an empty list gives tab, space.
    ''' </summary>
    Public Function ToStringTab() As String
10:     Dim lngIndex As Integer
20:     Dim strProjects As String
30:     Dim clsProject As cProject

50:     On Error GoTo L0

        Dim o() As Object
60:     If dicList.Count > 0 Then
70:         ReDim o(dicList.Count - 1)
80:     Else
90:         ReDim o(0)
100:    End If

110:    For Each clsProject In dicList.Values
120:        If clsProject Is Nothing = False Then
130:            o(lngIndex) = clsProject.Project
140:            lngIndex = lngIndex + 1
150:        End If
160:    Next clsProject
170:    strProjects = Join(o, vbTab)
180:    ToStringTab = Trim(strProjects) & vbTab & " "
190:    clsProject = Nothing

200:    Exit Function
L0:
210:    Call subGlobalErrorHandler(Err, Erl, "cProjects.GetStringTab", "")
    End Function

    ''' <summary>
    ''' Splits on colons, the form ToText writes, and parses each part with cProject.FromString. A
    ''' repeated name keeps its first record, and SortDictionary then orders the records by name.
    ''' </summary>
    Public Sub FromString(strProjectData As String)
10:     Dim i As Long
20:     Dim strProject As Object
30:     Dim clsProject As cProject

40:     On Error GoTo L0

50:     dicList = New Dictionary(Of String, cProject)
60:     If Trim(strProjectData) = "" Then
            ' Blank input leaves dicList empty instead of holding one parsed blank record.
            Exit Sub
70:     End If

80:     Dim strProjectDataArray As Object = Split(strProjectData, ":")
100:    For Each strProject In strProjectDataArray
110:        i = i + 1
120:        clsProject = New cProject
130:        clsProject.FromString(strProject)
140:        If dicList.ContainsKey(clsProject.Project) = False Then
150:            dicList.Add(clsProject.Project, clsProject)
160:        End If
170:    Next
180:    SortDictionary()
190:    clsProject = Nothing

200:    Exit Sub
L0:
210:    Call subGlobalErrorHandler(Err, Erl, "cProjects.FromString", "")
    End Sub
    Private Sub SortDictionary()

        Dim dicSortedList As Dictionary(Of String, cProject)
        Dim clsProject As cProject

10:     On Error GoTo L0
20:     Dim keys As New List(Of String)(dicList.Keys)
30:     dicSortedList = New Dictionary(Of String, cProject)
40:     clsProject = Nothing
        ' Sorts with default string ordering; refilling a new dictionary in this order lets the
        ' 1-based lookups, which count through Values, see the names sorted.
        keys.Sort()

        Dim strProjectKey As String = ""
50:     For Each strProjectKey In keys
60:         If dicList.ContainsKey(strProjectKey) Then
70:             clsProject = dicList(strProjectKey)
80:             dicSortedList.Add(strProjectKey, clsProject)
90:         End If
100:    Next
110:    dicList.Clear()
120:    dicList = dicSortedList

130:    Exit Sub
L0:
140:    Call subGlobalErrorHandler(Err, Erl, "cProjects.SortDictionary", "")
    End Sub
    ''' <summary>
    ''' Joins each record's ToText with colons and skips Nothing entries; an empty list gives an
    ''' empty string.
    ''' </summary>
    Public Function ToText() As String
10:     On Error GoTo L0

20:     Dim strReturn As String = ""
30:     Dim clsProject As cProject
40:     Dim strBaseReturn As String = ""

50:     On Error GoTo L0
60:     If dicList.Count > 0 Then
70:         For Each clsProject In dicList.Values
80:             If clsProject Is Nothing = False Then
90:                 strReturn = clsProject.ToText()
100:                If strBaseReturn <> "" Then
110:                    strBaseReturn = strBaseReturn & ":" & strReturn
120:                Else
130:                    strBaseReturn = strReturn
140:                End If
150:            End If
160:        Next clsProject
170:    End If

180:    ToText = strBaseReturn
190:    clsProject = Nothing

200:    Exit Function
L0:
210:    Call subGlobalErrorHandler(Err, Erl, "cProjects.ToText", "")
    End Function

    ''' <summary>
    ''' Clears and refills a late-bound combo with non-empty names, optionally adds an empty item,
    ''' then reselects. Existing text takes priority over strDefaultValue. Setting Text runs under
    ''' Resume Next, and if it fails the items are scanned for an exact match to set SelectedIndex.
    ''' No selection is attempted when both values are empty.
    ''' </summary>
    Public Sub PopulateComboList(cmbCombo As Object, Optional strDefaultValue As String = "", Optional blnEmptyWhiteSpace As Boolean = False)

10:     Dim lngIndex As Integer
20:     Dim clsProject As cProject
30:     Dim strExistingValue As String

40:     On Error GoTo L1

50:     strExistingValue = cmbCombo.Text
60:     cmbCombo.Items.Clear()


        ' insert projects.
70:     For Each clsProject In dicList.Values
80:         If clsProject.Project <> "" Then
90:             cmbCombo.Items.Add(clsProject.Project)
100:        End If
110:    Next clsProject

120:    If blnEmptyWhiteSpace = True Then
130:        cmbCombo.Items.Add("")
140:    End If
150:    If strExistingValue <> "" Then
160:        strDefaultValue = strExistingValue
170:    End If
180:    If strDefaultValue <> "" Then
190:        On Error Resume Next
200:        cmbCombo.Text = strDefaultValue
210:        If strExistingValue <> "" Then
220:            cmbCombo.Text = strExistingValue
230:        End If
240:        If Err.Number <> 0 Then
250:            Err.Clear()
260:            For lngIndex = 0 To cmbCombo.Items.Count - 1
270:                If cmbCombo.Items(lngIndex) = strDefaultValue Then
280:                    cmbCombo.SelectedIndex = lngIndex
290:                    Exit For
300:                End If
310:            Next lngIndex
320:        End If
330:    End If

340:    Exit Sub
L1:
350:    Call subGlobalErrorHandler(Err, Erl, "cProjects.PopulateComboList", "")
    End Sub

End Class
