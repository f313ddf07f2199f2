''' <summary>
''' Keeps a dictionary of cProject objects keyed by project name. It is filled from a DataTable, a
''' sheet object or a colon-separated string, and written back out to a DataTable, array, list box
''' or text. FromRecordset and FromString replace the dictionary and put it in key order, while
''' ToObject replaces it without sorting. ToRecordSet compares the list with a fresh load of the
''' same table, then adds, updates and deletes rows before saving them. The index lookups count from
''' 1 in the dictionary's enumeration order.
''' </summary>
Public Class cProjects

    ''' <summary>
    ''' Keyed by each project's Project value; loaders assign a new instance instead of clearing
    ''' this one.
    ''' </summary>
    Public dicList As New Dictionary(Of String, cProject)

    ''' <summary>
    ''' Rebuilds the list from every row; when two rows give the same project name the first one is
    ''' kept.
    ''' </summary>
    Public Sub FromRecordset(ByRef adrRS As System.Data.DataTable)

10:
20:
        On Error GoTo ErrorHandler

        Dim PH As cProject
        Dim rowSource As System.Data.DataRow

50:
        ' Reset before the null check so a Nothing table leaves an empty list rather than old
        ' entries.
        dicList = New Dictionary(Of String, cProject)

60:
        If adrRS IsNot Nothing Then

70:
80:
            For Each rowSource In adrRS.Rows

100:
                PH = New cProject

110:
                PH.FromRecordset(rowSource)

120:
                If Not dicList.ContainsKey(PH.Project) Then

180:
                    dicList.Add(PH.Project, PH)
190:
                End If

210:
            Next

220:
        End If

230:
        ' Sorting is skipped for zero or one entries, where order cannot change.
        If dicList.Count > 1 Then

240:
            Call SortDictionary()
250:
        End If

260:
        Exit Sub
ErrorHandler:
270:
        subGlobalErrorHandler(Err, Erl(), "Projects.FromRecordset", "")
    End Sub

    ''' <summary>
    ''' Reloads adrRS into a second cProjects to see what the table already holds, then matches each
    ''' listed project by name. A match is updated in place, found through its ID, and an unmatched
    ''' name gets a new row. Rows whose names are no longer listed are deleted. The table is saved
    ''' only if something changed.
    ''' </summary>
    Public Sub ToRecordSet(ByRef adrRS As System.Data.DataTable, ByRef da As Object)
10:
        Dim PH As cProject = Nothing
20:
        Dim PHDB As cProject = Nothing
30:
        Dim PHs As cProjects = Nothing

40:
        Dim rowDB As System.Data.DataRow = Nothing
50:
        Dim rowDBMatches() As System.Data.DataRow = Nothing

60:
        Dim booModified As Boolean
70:
        Dim booDeleted As Boolean
        Dim booIsAdd As Boolean

80:
        booDeleted = False

90:
        booIsAdd = False

100:
        On Error GoTo ErrorHandler

110:
        If adrRS Is Nothing Then Exit Sub

120:
        ' Snapshot taken before any rows are added below, so rows created in this call never
        ' appear in PHs.
        PHs = New cProjects
130:
        PHs.FromRecordset(adrRS)

140:
        For Each PH In dicList.Values

150:
            booIsAdd = False

160:
            rowDB = Nothing

170:
            ' booModified is not cleared per project, so once set it stays set and only decides
            ' whether the final save runs.
            If PHs.dicList.ContainsKey(PH.Project) Then
180:
                PHDB = PHs.dicList(PH.Project)

                Dim strRestrictString As String

190:
                strRestrictString = "ID = " & PHDB.ID
                ' The project's first row with the stored ID is the one that gets updated.
                rowDBMatches = adrRS.Select(strRestrictString)

200:
                If Not rowDBMatches Is Nothing Then

210:
                    rowDB = rowDBMatches(0)
220:
                End If
230:
            Else

240:
                booIsAdd = True

250:
                ' A new empty row is opened for editing so its fields are committed together by
                ' EndEdit once the values are filled in.
                rowDB = adrRS.Rows.Add()
260:
                rowDB.BeginEdit()
270:
                rowDB.Item("ProjectName") = PH.Project

280:
                booModified = True
290:
            End If

300:
            If Not rowDB Is Nothing Then

310:
                ' Each field is written only when fncCompareFields returns True for the stored
                ' value against the object's value.
                If fncCompareFields(rowDB, "Rate", PH.Rate) Then

320:
                    booModified = True
330:
                    rowDB.Item("Rate") = PH.Rate
340:
                End If

350:
                If fncCompareFields(rowDB, "ProjectManager", PH.Manager) Then

360:
                    booModified = True

370:
                    rowDB.Item("ProjectManager") = PH.Manager
                End If

380:
                If fncCompareFields(rowDB, "ColorCode", PH.ColorCode) Then

390:
                    booModified = True

400:
                    rowDB.Item("ColorCode") = PH.ColorCode
410:
                End If

580:
                ' EndEdit is needed only for added rows, since they alone had BeginEdit called.
                If booModified Then

590:
                    If booIsAdd Then
600:
                        rowDB.EndEdit()
610:
                    End If

620:
                End If
630:
            End If

640:
        Next

650:
        If Not adrRS Is Nothing Then

660:
            ' The count includes rows just added. Example: a table of 3 rows, with one project
            ' dropped and one new project added, has 4 rows against 3 listed, so the dropped one
            ' is found and removed.
            If adrRS.Rows.Count > dicList.Count Then

670:
                For Each PHDB In PHs.dicList.Values

680:
                    If dicList.ContainsKey(PHDB.Project) Then
                    Else

690:
                        ' Every row carrying the dropped project's ID is deleted, not just the
                        ' first.
                        rowDBMatches = adrRS.Select("ID = " & PHDB.ID)

700:
                        If Not rowDBMatches Is Nothing Then
710:
                            booDeleted = True

720:
                            For Each rowDB In rowDBMatches

730:
                                rowDB.Delete()
740:
                            Next
750:
                        End If
760:
                    End If

770:
                Next

780:
            End If

790:
            If booModified Or booDeleted Then

800:
                Call fncUpdateDataInDBTable(adrRS, da, "cProjects", 0)
810:
            End If

820:
        End If

830:
        rowDBMatches = Nothing

840:
        PHDB = Nothing

850:
        PHs = Nothing

860:
        PH = Nothing

870:
        Exit Sub

ErrorHandler:
880:
        subGlobalErrorHandler(Err, Erl(), "Projects.ToRecordSet", "")
    End Sub

    ''' <summary>
    ''' Walks the values counting from 1 and returns the trimmed name at that position. An Index of
    ''' 0 or above Count returns Nothing.
    ''' </summary>
    Public Function GetProject(ByVal Index As Integer) As String
10:
20:
        Dim i As Integer
30:
        Dim PH As cProject

40:
        On Error GoTo ErrorHandler

50:
        For Each PH In dicList.Values

60:
            i = i + 1

70:
            If Index = i Then
80:
                GetProject = Trim(PH.Project)

90:
                Exit Function
            End If

110:
        Next

120:
        PH = Nothing

130:
        Exit Function
ErrorHandler:
140:
        subGlobalErrorHandler(Err, Erl(), "cProjects.GetProject", "")
        Exit Function
    End Function

    ''' <summary>
    ''' Behaves the same as GetProject: a 1-based position gives a trimmed name.
    ''' </summary>
    Public Function GetItem(ByVal Index As Integer) As String
10:
20:
        Dim i As Integer
30:
        Dim PH As cProject

40:
        On Error GoTo ErrorHandler

50:
        For Each PH In dicList.Values

60:
            i = i + 1

70:
            If Index = i Then
80:
                GetItem = Trim(PH.Project)

90:
                Exit Function
            End If

110:
        Next

120:
        PH = Nothing

130:
        Exit Function
ErrorHandler:
140:
        subGlobalErrorHandler(Err, Erl(), "cProjects.GetItem", "")
        Exit Function
    End Function

    ''' <summary>
    ''' Returns the project object at a 1-based position, or Nothing when the position is out of
    ''' range.
    ''' </summary>
    Public Function GetObjectByIndex(ByVal Index As Integer) As cProject
10:
20:
        Dim i As Integer
30:
        Dim PH As cProject

40:
        On Error GoTo ErrorHandler

50:
        For Each PH In dicList.Values

60:
            i = i + 1

70:
            If Index = i Then
80:
                GetObjectByIndex = PH

90:
                Exit Function
            End If

110:
        Next

120:
        PH = Nothing

130:
        Exit Function
ErrorHandler:
140:
        subGlobalErrorHandler(Err, Erl(), "cProjects.GetObjectByIndex", "")
        Exit Function
    End Function

    ''' <summary>
    ''' Rebuilds the list from the active sheet, reading columns 0 to 3 as name, manager, rate and
    ''' colour code. The result is left in sheet order and not sorted.
    ''' </summary>
    Public Sub ToObject(ByVal fps As Object)
10:
20:
30:
        Dim i As Long
        Dim PH As cProject
        Dim lngRows As Long = 0

40:
        On Error GoTo ErrorHandler

50:
        dicList = New Dictionary(Of String, cProject)

60:
        ' Rows run from 0 through NonEmptyRowCount inclusive.
        For i = 0 To fps.ActiveSheet.NonEmptyRowCount

70:
            PH = New cProject

80:
            With PH
90:
                .Project = fNZ(fps.ActiveSheet.GetText(i, 0), vbString, False)
100:
                .Manager = fNZ(fps.ActiveSheet.GetText(i, 1), vbString, False)

110:
                .Rate = fNZ(fps.ActiveSheet.GetText(i, 2), vbDouble, False)
160:
                .ColorCode = fNZ(fps.ActiveSheet.GetText(i, 3), vbInteger, False)

170:
            End With

230:
            If Not dicList.ContainsKey(PH.Project) Then

240:
                ' Rows with a blank name add nothing, and a repeated name keeps its first row.
                If Trim(PH.Project) <> "" Then

250:
                    dicList.Add(PH.Project, PH)
260:
                End If
270:
            End If

280:
        Next

290:
        Exit Sub
ErrorHandler:
300:
        subGlobalErrorHandler(Err, Erl(), "Projects.ToObject", "")
    End Sub

    ''' <summary>
    ''' Returns a two-dimensional array with one row per entry and four columns: name, manager, rate
    ''' and colour code.
    ''' </summary>
    Public Function ToArray()
10:
20:
30:
        On Error GoTo ErrorHandler

        Dim intX As Integer
        Dim PH As cProject

40:
50:
        ' With an empty list the first dimension has length zero.
        Dim vaArray(dicList.Count - 1, 3)

60:
        For Each PH In dicList.Values

70:
            If Not PH Is Nothing Then
80:
                vaArray(intX, 0) = PH.Project
90:
                vaArray(intX, 1) = PH.Manager

100:
                vaArray(intX, 2) = PH.Rate

230:
                vaArray(intX, 3) = PH.ColorCode
240:
            End If

250:
            ' The row counter advances even for a Nothing entry, which leaves that array row
            ' empty.
            intX = intX + 1

260:
        Next

280:
        PH = Nothing

270:
        Return vaArray
ErrorHandler:
300:
        subGlobalErrorHandler(Err, Erl(), "cProjects.GetArray", "")
    End Function

    ''' <summary>
    ''' Picks an entry at random, or returns Nothing when the list is empty.
    ''' </summary>
    Public Function RandomCategory() As cProject
10:
20:
        On Error GoTo ErrorHandler

30:
        If dicList.Count > 0 Then
40:
            Randomize()
50:
            ' Example with 4 entries: Rnd 0.9 gives CInt(3.6) = 4, minus 1 is 3, so position 4.
            ' Rnd 0.1 gives 0, minus 1 is -1, which is clamped to 0, so position 1.
            Dim intRand As Integer = CInt(Rnd() * dicList.Count) - 1

60:
            If intRand < 0 Then
70:
                intRand = 0
80:
            End If

90:
            RandomCategory = GetObjectByIndex(intRand + 1)
100:
        End If

110:
        Exit Function
ErrorHandler:
120:
        subGlobalErrorHandler(Err, Erl(), "cProjects.GetRandomCategory", "")
130:
    End Function

    ''' <summary>
    ''' Like GetProject but returns the name untrimmed, skipping a Nothing entry at the requested
    ''' position.
    ''' </summary>
    Public Function GetCategory(ByVal Index As Integer) As String
10:
20:
        Dim i As Integer
30:
        Dim PH As cProject

40:
        On Error GoTo ErrorHandler

50:
        For Each PH In dicList.Values

60:
            i = i + 1

70:
            If Index = i Then
80:
                If Not PH Is Nothing Then

90:
                    GetCategory = PH.Project

100:
                    Exit Function

                End If
120:
            End If

130:
        Next

140:
        PH = Nothing

150:
        Exit Function
ErrorHandler:
160:
        subGlobalErrorHandler(Err, Erl(), "cProjects.GetCategory", "")
    End Function

    ''' <summary>
    ''' Appends each non-blank name without clearing the box first. The String result is never
    ''' assigned, so it returns Nothing.
    ''' </summary>
    Public Function ToListBox(ByRef LB As System.Windows.Forms.ListBox) As String
10:
20:
30:
        On Error GoTo ErrorHandler

        Dim PH As cProject

40:
        If dicList.Count > 0 Then

50:
            For Each PH In dicList.Values

60:
                If Not PH Is Nothing Then

70:
                    If Trim(PH.Project) <> "" Then
80:
                        LB.Items.Add(PH.Project)
90:
                    End If

100:
                End If
110:
            Next

120:
            ' A single blank item is added after the names, but only when the list is not empty.
            LB.Items.Add(" ")

130:
        End If

140:
        PH = Nothing

150:
        Exit Function
ErrorHandler:
160:
        subGlobalErrorHandler(Err, Erl(), "Projects.ToListBox", "")
    End Function


    ''' <summary>
    ''' Example: projects A and B give "A", tab, "B", tab, space. An empty list gives just a tab
    ''' followed by a space.
    ''' </summary>
    Public Function ToStringTab() As String
10:
20:
30:
40:
50:
        On Error GoTo ErrorHandler

        Dim strVal As String
        Dim vaProjects As Object
        Dim i As Integer
        Dim PH As cProject

60:
        If dicList.Count > 0 Then

70:
            ReDim vaProjects(dicList.Count - 1)

80:
        Else

90:
            ReDim vaProjects(0)
100:
        End If

110:
        For Each PH In dicList.Values

120:
            If Not PH Is Nothing Then

130:
                vaProjects(i) = PH.Project
140:
                i = i + 1
150:
            End If

160:
        Next

170:
        ' Join treats the Nothing slot of an empty list as an empty string.
        strVal = Join(vaProjects, vbTab)

180:
        ' Trim removes only spaces, so tabs between names are kept.
        ToStringTab = Trim(strVal) & vbTab & " "

190:
        PH = Nothing

200:
        Exit Function
ErrorHandler:
210:
        subGlobalErrorHandler(Err, Erl(), "cProjects.GetStringTab", "")
    End Function

    ''' <summary>
    ''' Rebuilds the list from text built as ToText writes it, with one project per colon-separated
    ''' piece parsed by cProject.FromString. A repeated name keeps its first piece, and blank input
    ''' leaves an empty list.
    ''' </summary>
    Public Sub FromString(ByVal strProjectData As String)
10:
20:
30:
40:
        On Error GoTo ErrorHandler
        Dim PH As cProject
        Dim vaProjects As Object
        Dim vaProject As Object
        Dim lngIndex As Long = 0

50:
        dicList = New Dictionary(Of String, cProject)

60:
        If Trim(strProjectData) = "" Then Exit Sub

70:
80:
        ' A project's own text must contain no colon, or it would be split into separate pieces.
        vaProjects = Split(strProjectData, ":")

90:
100:
        For Each vaProject In vaProjects

110:
            lngIndex = lngIndex + 1

120:
            PH = New cProject

130:
            PH.FromString(vaProject)

140:
            If Not dicList.ContainsKey(PH.Project) Then
150:
                dicList.Add(PH.Project, PH)

160:
            End If

170:
        Next

180:
        SortDictionary()

190:
        PH = Nothing

200:
        Exit Sub
ErrorHandler:
210:
        subGlobalErrorHandler(Err, Erl(), "cProjects.FromString", "")
    End Sub


    ''' <summary>
    ''' Inserts the entries into a new dictionary in key order so that enumeration, and therefore
    ''' the 1-based lookups, follow that order.
    ''' </summary>
    Private Sub SortDictionary()

10:
        On Error GoTo ErrorHandler

20:
        Dim sortedKeys = dicList.Keys.ToList()
30:
        Dim dicSortedData As New Dictionary(Of String, cProject)
40:
        Dim PH As cProject = Nothing

        ' Uses the default string comparer for String.
        sortedKeys.Sort()

        Dim key As String = ""

50:
        For Each key In sortedKeys

60:
            If dicList.ContainsKey(key) Then

70:
                PH = dicList(key)

80:
                dicSortedData.Add(key, PH)

90:
            End If
100:
        Next

110:
        ' Clearing the old instance empties it for any caller still holding a reference to it.
        dicList.Clear()
120:
        dicList = dicSortedData

130:
        Exit Sub
ErrorHandler:
140:
        subGlobalErrorHandler(Err, Erl(), "cProjects.SortDictionary", "")

    End Sub


    ''' <summary>
    ''' Joins each non-Nothing project's ToText with colons, the separator FromString splits on. An
    ''' empty list gives an empty string.
    ''' </summary>
    Public Function ToText() As String
10:
        On Error GoTo ErrorHandler

20:
30:
        Dim PH As cProject
        Dim strProject As String = ""
40:
        Dim strCustomers As String = ""

50:
        On Error GoTo ErrorHandler

60:
        If dicList.Count > 0 Then

70:
            For Each PH In dicList.Values

80:
                If Not PH Is Nothing Then
90:
                    strProject = PH.ToText()

100:
                    If strCustomers <> "" Then

110:
                        strCustomers = strCustomers & ":" & strProject
120:
                    Else
130:
                        strCustomers = strProject
140:
                    End If
150:
                End If

160:
            Next
170:
        End If

180:
        ToText = strCustomers

190:
        PH = Nothing

200:
        Exit Function
ErrorHandler:
210:
        subGlobalErrorHandler(Err, Erl(), "cProjects.ToText", "")
    End Function

    ''' <summary>
    ''' Produces one line per project, joined by CRLF, as the project's client text, a colon, then
    ''' its tasks separated by semicolons.
    ''' </summary>
    Public Function ToTextClient() As String
10:
        Dim PH As cProject
20:
        Dim strProjectLine As String
        Dim strProjects As String = ""

30:
40:
        On Error GoTo ErrorHandler

50:
        For Each PH In dicList.Values

60:
            ' Each entry is swapped for the same-named project held in objGlobalSettings.Projects.
            ' A name missing there raises an error, and the function then returns Nothing.
            PH = objGlobalSettings.Projects.dicList(PH.Project)

70:
            strProjectLine = PH.ToTextClient & ":" & PH.ToStringTasks(";")

80:
            If strProjects = "" Then
90:
                strProjects = strProjectLine
100:
            Else
110:
                strProjects = strProjects & vbCrLf & strProjectLine
120:
            End If
130:
        Next

140:
        Return strProjects

ErrorHandler:
160:
        subGlobalErrorHandler(Err, Erl(), "cTasksPerProjectList.ToTextClient", "")
    End Function

End Class
