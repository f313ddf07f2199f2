' Keeps a set of projects keyed by project name and moves them between a database table, a
' spreadsheet-style grid, list boxes, delimited text and arrays. FromRecordset, FromString and
' ToObject each replace dicList with a fresh dictionary, while the other public members only read
' it. The loaders that call SortDictionary leave the entries in name order, and the 1-based index
' lookups and exports follow that order. ToRecordSet reconciles the in-memory list against the
' table by name and writes inserts, updates and deletes through fncUpdateDataInDBTable. Every
' routine except the constructor sends runtime errors to subGlobalErrorHandler and returns
' whatever result it had set before the error.
Imports FarPoint.Win.Spread
Imports System.Windows.Forms

Public Class cProjects
    ''' <summary>
    ''' Maps each project's Project name to its object. The key is the name exactly as stored,
    ''' untrimmed, so names that differ only by surrounding spaces are separate keys.
    ''' </summary>
    Public dicList As Dictionary(Of String, cProject)

    Public Sub New()
        dicList = New Dictionary(Of String, cProject)
    End Sub

    ''' <summary>
    ''' Always starts from an empty list, so a Nothing table yields no projects. Each row is parsed
    ''' by cProject.FromRecordset and keyed by its Project value.
    ''' </summary>
    Public Sub FromRecordset(ByRef adrRS As DataTable)
        ' *********************************************************************************
        ' Description: Initialise All objects from Databas
        '
        ' Parameters: adrRS As Database Recordset
        '
        ' Returns:
        ' *********************************************************************************
        Dim row As DataRow
        Dim I As cProject

        ' On error, control jumps to L0, which reports the error; entries added before the failure
        ' stay in dicList unsorted.
        On Error GoTo L0

        ' ***************************************************
        Me.dicList = New Dictionary(Of String, cProject)

        ' ***************************************************
        If Not adrRS Is Nothing Then

            For Each row In adrRS.Rows
                I = New cProject()
                I.FromRecordset(row)

                ' When several rows share a project name, only the first row met is kept and the
                ' later ones are dropped without notice.
                If Not Me.dicList.ContainsKey(I.Project) Then
                    Me.dicList.Add(I.Project, I)
                End If

            Next
        End If

        ' Sorting is skipped for zero or one entry, where the order cannot change.
        If Me.dicList.Count > 1 Then
            SortDictionary()
        End If

        Exit Sub
L0:
        subGlobalErrorHandler(Err, Erl(), "Projects.FromRecordset", "")
    End Sub

    ''' <summary>
    ''' Matches in-memory projects to table rows by name, using a snapshot of the table
    ''' (objProjects) to find each name's ID. It then updates, inserts or deletes rows and saves
    ''' through da only if something changed.
    ''' </summary>
    Public Sub ToRecordSet(ByRef adrRS As DataTable, ByRef da As Object)
        ' *********************************************************************************
        ' Description: Initialise Databas from All objects
        '
        ' Parameters: adrRS As Database Recordset
        '
        ' Returns:
        ' *********************************************************************************
        Dim objProject As cProject = Nothing
        Dim objProject2 As cProject = Nothing
        Dim objProjects As cProjects = Nothing
        Dim adoRow As DataRow = Nothing
        Dim rowArray() As DataRow = Nothing

        Dim blnChangesMade As Boolean
        Dim blnDelete As Boolean
        Dim blnNewRecord As Boolean

        blnDelete = False
        blnNewRecord = False

        On Error GoTo L0

        ' ***************************************************
        If adrRS Is Nothing Then
            ' A Nothing table ends the call with no database work.
            Exit Sub
        End If

        ' ***************************************************
        objProjects = New cProjects()
        ' The snapshot is taken before any rows are added, so projects inserted during this call
        ' are never in it.
        objProjects.FromRecordset(adrRS)


        ' blnChangesMade is never reset inside the loop. Once any project sets it, it stays True
        ' for the rest of the call and only decides whether the final save runs.
        For Each objProject In Me.dicList.Values
            blnNewRecord = False

            ' ***************************************************
            adoRow = Nothing

            ' ***************************************************
            If objProjects.dicList.ContainsKey(objProject.Project) Then
                ' ***************************************************
                objProject2 = objProjects.dicList(objProject.Project)

                ' ***************************************************
                rowArray = adrRS.Select("ID = " & objProject2.ID)
                ' The row is found again by the numeric ID taken from the snapshot, and the first
                ' match is the one updated.
                If Not rowArray Is Nothing Then
                    ' ***************************************************
                    adoRow = rowArray(0)
                End If
            Else
                ' ***************************************************
                blnNewRecord = True

                ' ***************************************************
                adoRow = adrRS.Rows.Add()
                ' The new row is put in edit mode and named here. Its other columns go through the
                ' same comparisons as an existing row, and EndEdit further down closes the edit.
                adoRow.BeginEdit()

                ' ***************************************************
                adoRow("ProjectName") = objProject.Project
                blnChangesMade = True
            End If

            ' ***************************************************
            If Not adoRow Is Nothing Then
                ' Each column is overwritten only when fncCompareFields returns True for the row's
                ' current value and the project's value. That also marks the call as having
                ' changes.
                If fncCompareFields(adoRow, "Rate", objProject.Rate) Then
                    blnChangesMade = True
                    adoRow("Rate") = objProject.Rate
                End If

                ' ***************************************************
                If fncCompareFields(adoRow, "ProjectManager", objProject.Manager) Then
                    ' The notification goes out whenever this column is rewritten, including on
                    ' newly added rows. It is sent before the table is saved, so it happens even
                    ' if the later save fails.
                    blnChangesMade = True
                    adoRow("ProjectManager") = objProject.Manager

                    'Send Email Notification to manager
                    Call SendEmailNotificationToManagerWhenAssignedProject(objProject)
                End If

                ' ***************************************************
                If fncCompareFields(adoRow, "ColorCode", objProject.ColorCode) Then
                    blnChangesMade = True
                    adoRow("ColorCode") = objProject.ColorCode
                End If


                If fncCompareFields(adoRow, "StartDate", objProject.StartDate) Then
                    blnChangesMade = True
                    ' Dates are stored through fNZ with the Date variant type, unlike the other
                    ' columns, which are assigned directly.
                    adoRow("StartDate") = fNZ(objProject.StartDate, VariantType.Date, True)
                End If

                If fncCompareFields(adoRow, "FinishDate", objProject.FinishDate) Then
                    blnChangesMade = True
                    adoRow("FinishDate") = fNZ(objProject.FinishDate, VariantType.Date, True)
                End If

                If fncCompareFields(adoRow, "ProjectCode", objProject.ProjectCode) Then
                    blnChangesMade = True
                    adoRow("ProjectCode") = objProject.ProjectCode
                End If

                ' ***************************************************
                If fncCompareFields(adoRow, "Description", objProject.Description) Then
                    blnChangesMade = True
                    adoRow("Description") = objProject.Description
                End If


                ' ***************************************************
                If blnChangesMade Then
                    ' Only rows created in this call had BeginEdit, so only they get EndEdit;
                    ' existing rows are edited in place.
                    If blnNewRecord Then
                        adoRow.EndEdit()
                    End If
                End If
            End If
        Next

        ' ***************************************************
        ' Remove projects no longer in the list
        ' ***************************************************
        If Not adrRS Is Nothing Then

            ' ***************************************************
            If adrRS.Rows.Count > Me.dicList.Count Then

                ' Deletion runs only when the table has more rows than the in-memory list, a count
                ' that already includes rows added above. Example: table A, B, C and list A, B, D.
                ' D is added, 4 > 3, and C, absent from the list, loses every row with its ID.
                For Each objProject2 In objProjects.dicList.Values
                    If Not Me.dicList.ContainsKey(objProject2.Project) Then

                        rowArray = adrRS.Select("ID = " & objProject2.ID)
                        If Not rowArray Is Nothing Then
                            ' ***************************************************
                            blnDelete = True

                            ' ***************************************************
                            For Each adoRow In rowArray
                                ' Delete only marks the rows in the DataTable; the database sees
                                ' the change when the table is saved below.
                                adoRow.Delete()
                            Next
                        End If
                    End If
                Next
            End If

            ' The table goes to the database through da only when a column was written, a row
            ' added or a row deleted.
            If blnChangesMade Or blnDelete Then
                ' ***************************************************
                Call fncUpdateDataInDBTable(adrRS, da, "cProjects", 0)

            End If

        End If

        ' ******************************************************
        ' DeAllocate Objects
        ' ******************************************************
        rowArray = Nothing
        objProject2 = Nothing

        objProjects = Nothing
        objProject = Nothing

        Exit Sub
L0:
        subGlobalErrorHandler(Err, Erl(), "Projects.ToRecordSet", "")

    End Sub

    ''' <summary>
    ''' Returns the trimmed name at a 1-based position in the dictionary's enumeration order. An
    ''' Index below 1 or above Count leaves the result Nothing. Example: with sorted names A, B, C,
    ''' Index 2 gives B.
    ''' </summary>
    Public Function GetProject(Index As Integer) As String
        Dim I As cProject
        Dim intIndex As Integer

        On Error GoTo L0

        For Each I In Me.dicList.Values
            intIndex = intIndex + 1
            If Index = intIndex Then
                GetProject = Trim(I.Project)
                Return GetProject
            End If
        Next

        I = Nothing

        Return GetProject
L0:
        subGlobalErrorHandler(Err, Erl(), "cProjects.GetProject", "")
        Return GetProject
    End Function

    ''' <summary>
    ''' Same lookup and result as GetProject.
    ''' </summary>
    Public Function GetItem(Index As Integer) As String
        Dim I As cProject
        Dim intIndex As Integer

        On Error GoTo L0

        For Each I In Me.dicList.Values
            intIndex = intIndex + 1
            If Index = intIndex Then
                GetItem = Trim(I.Project)
                Return GetItem
            End If
        Next

        I = Nothing

        Return GetItem
L0:
        subGlobalErrorHandler(Err, Erl(), "cProjects.GetItem", "")
        Return GetItem

    End Function

    ''' <summary>
    ''' Returns the project object at a 1-based position, or Nothing when out of range.
    ''' RandomCategory relies on this numbering.
    ''' </summary>
    Public Function GetObjectByIndex(Index As Integer) As cProject
        Dim I As cProject
        Dim intIndex As Integer

        On Error GoTo L0

        For Each I In Me.dicList.Values
            intIndex = intIndex + 1
            If Index = intIndex Then
                GetObjectByIndex = I
                Return GetObjectByIndex
            End If
        Next

        I = Nothing

        Return GetObjectByIndex
L0:
        subGlobalErrorHandler(Err, Erl(), "cProjects.GetObjectByIndex", "")
        Return GetObjectByIndex
    End Function

    ''' <summary>
    ''' Rebuilds dicList from the grid's active sheet, one row per project. Returns -1 on success,
    ''' or the 0-based row number of the first row whose finish date is before its start date.
    ''' </summary>
    Public Function ToObject(ByVal fps As Object) As Long
        ' ************************************************************************
        ' Description: Transfers the data in the grid into a project object
        '
        ' Assumes:
        '   fps.ActiveSheet.Rows.Count > 1
        '   fps.ActiveSheet.Cells <> null
        '
        '
        ' Parameters:
        ' Returns:
        ' ************************************************************************
        Dim I As Long
        Dim objProject As cProject
        Dim lngReturn As Long = 0

        On Error GoTo L0
        ToObject = -1

        ' *************************************************************************
        Me.dicList = New Dictionary(Of String, cProject)()

        ' *************************************************************************
        For I = 0 To fps.ActiveSheet.NonEmptyRowCount
            ' The loop runs from 0 up to and including NonEmptyRowCount, so it reads one row past
            ' the count. A blank row there is dropped by the empty-name check.
            objProject = New cProject()

            ' *************************************************************************
            objProject.Project = fNZ(fps.ActiveSheet.GetText(I, 0), VariantType.String, False)
            objProject.Manager = fNZ(fps.ActiveSheet.GetText(I, 1), VariantType.String, False)
            objProject.Rate = fNZ(fps.ActiveSheet.GetText(I, 2), VariantType.Double, False)
            objProject.StartDate = fNZ(fps.ActiveSheet.GetText(I, 3), VariantType.Date, False)
            objProject.FinishDate = fNZ(fps.ActiveSheet.GetText(I, 4), VariantType.Date, False)
            objProject.Description = fNZ(fps.ActiveSheet.GetText(I, 5), VariantType.String, False)
            objProject.ProjectCode = fNZ(fps.ActiveSheet.GetText(I, 6), VariantType.String, False)
            objProject.ColorCode = fNZ(fps.ActiveSheet.GetText(I, 7), VariantType.Integer, False)

            ' *************************************************************************
            If Not IsEmptyDate(objProject.StartDate) Then
                If Not IsEmptyDate(objProject.FinishDate) Then
                    ' A negative day difference stops the load: earlier rows are kept, and the bad
                    ' row and all after it are not added. Example: start on day 10 and finish on
                    ' day 5 gives -5, so ToObject returns that row's I. Equal dates give 0 and
                    ' pass, and a missing date skips the check.
                    If DateDiff(DateInterval.Day, objProject.StartDate, objProject.FinishDate) < 0 Then
                        ToObject = I
                        Exit For
                    End If
                End If

            End If

            ' Rows with a blank name or an already loaded name are skipped, so the first
            ' occurrence wins. Unlike the other loaders, this one does not sort.
            If Not Me.dicList.ContainsKey(objProject.Project) Then
                If Trim(objProject.Project) <> "" Then
                    Me.dicList.Add(objProject.Project, objProject)

                End If
            End If

        Next

        Return ToObject
L0:
        subGlobalErrorHandler(Err, Erl(), "Projects.ToObject", "")
        Return ToObject

    End Function

    ''' <summary>
    ''' Builds a Count-by-8 array in the grid column order that ToObject reads. For an empty list
    ''' the first dimension has upper bound -1, giving zero rows.
    ''' </summary>
    Public Function ToArray() As Object
        ' ***************************************************************************************
        ' Description: Generate a two dimensional array 
        '
        ' Parameters:
        ' Returns:
        ' ***************************************************************************************
        Dim lngIndex As Integer
        Dim strArray(Me.dicList.Count - 1, 7) As Object
        Dim objProject As cProject

        On Error GoTo L0

        ' ***************************************************************************************
        lngIndex = 0

        ' ***************************************************************************************
        For Each objProject In Me.dicList.Values
            ' ***************************************************************************************
            If Not objProject Is Nothing Then
                With objProject
                    strArray(lngIndex, 0) = .Project
                    strArray(lngIndex, 1) = .Manager
                    strArray(lngIndex, 2) = .Rate

                    ' Any date before year 1900, including the default Date value, is exported as
                    ' an empty string instead of a date.
                    If objProject.StartDate.Year < 1900 Then
                        strArray(lngIndex, 3) = ""
                    Else
                        strArray(lngIndex, 3) = .StartDate
                    End If

                    If objProject.FinishDate.Year < 1900 Then
                        strArray(lngIndex, 4) = ""
                    Else
                        strArray(lngIndex, 4) = .FinishDate
                    End If

                    strArray(lngIndex, 5) = .Description
                    strArray(lngIndex, 6) = .ProjectCode
                    strArray(lngIndex, 7) = .ColorCode

                End With
            End If
            ' The row index advances even for a Nothing entry. That leaves the row empty and keeps
            ' array positions aligned with the dictionary's order.
            lngIndex = lngIndex + 1
        Next

        ' ***************************************************************************************
        ToArray = strArray

        ' ***************************************************************************************
        objProject = Nothing

        ' ***************************************************************************************
        Return ToArray
L0:
        subGlobalErrorHandler(Err, Erl(), "cProjects.GetArray", "")
        Return ToArray
    End Function

    ''' <summary>
    ''' Returns Nothing when the list is empty. Rnd gives a value in [0, 1), which is scaled by
    ''' Count, rounded by CInt, lowered by one, clamped at 0 and made 1-based again. Example with 4
    ''' projects: 0.1 gives 0.4, CInt 0, then -1 clamped to 0, so the first project. 0.3 gives 1.2,
    ''' CInt 1, then 0, so the first again. 0.95 gives 3.8, CInt 4, then 3, so the fourth.
    ''' </summary>
    Public Function RandomCategory() As cProject
        ' Returns a randomly chosen project
        Dim intIndex As Integer

        On Error GoTo L0

        If Me.dicList.Count > 0 Then
            ' Randomize reseeds the generator from the system timer on every call.
            Randomize()
            intIndex = CInt(Rnd() * Me.dicList.Count) - 1
            If intIndex < 0 Then
                intIndex = 0
            End If

            RandomCategory = Me.GetObjectByIndex(intIndex + 1)
        End If

        Return RandomCategory
L0:
        subGlobalErrorHandler(Err, Erl(), "cProjects.GetRandomCategory", "")
        Return RandomCategory

    End Function


    ''' <summary>
    ''' Works like GetProject but returns the name untrimmed. A Nothing entry at the matching
    ''' position is skipped, which leaves the result Nothing.
    ''' </summary>
    Public Function GetCategory(Index As Integer) As String
        ' *********************************************************************************
        ' Description: Return a category by index
        '
        ' Parameters:
        ' Returns:
        ' *********************************************************************************
        Dim I As cProject
        Dim intIndex As Integer

        On Error GoTo L0

        For Each I In Me.dicList.Values
            intIndex = intIndex + 1
            If Index = intIndex Then
                If Not I Is Nothing Then
                    GetCategory = I.Project
                    Return GetCategory
                End If

            End If
        Next

        I = Nothing
        Return GetCategory

L0:
        subGlobalErrorHandler(Err, Erl(), "cProjects.GetCategory", "")
        Return GetCategory
    End Function

    ''' <summary>
    ''' Appends each non-blank name to LB without clearing the items already there, then adds one
    ''' single-space item. Nothing is added when the list is empty.
    ''' </summary>
    Public Function ToListBox(ByRef LB As ListBox) As String
        ' *********************************************************************************
        ' Description: Add Projects to a listbox
        '
        ' Parameters:
        ' Returns:
        ' *********************************************************************************
        Dim I As cProject

        On Error GoTo L0

        ' ***************************************************
        If Me.dicList.Count > 0 Then
            For Each I In Me.dicList.Values
                If Not I Is Nothing Then
                    If Trim(I.Project) <> "" Then
                        LB.Items.Add(I.Project)
                    End If
                End If
            Next

            LB.Items.Add(" ")
        End If

        I = Nothing

        Return ToListBox
L0:
        subGlobalErrorHandler(Err, Erl(), "Projects.ToListBox", "")
        Return ToListBox

    End Function

    ''' <summary>
    ''' Joins the names with tabs and always ends with a tab and a space, mirroring the blank item
    ''' ToListBox appends. Example: A and B give "A", tab, "B", tab, space. An empty list leaves one
    ''' Nothing element in Arr, so the result is just a tab and a space.
    ''' </summary>
    Public Function ToStringTab() As String
        ' ********************************************************************************************************
        ' Description: Returns the project names separated by tabs
        ' ********************************************************************************************************
        Dim lngIndex As Integer
        Dim I As cProject
        Dim Arr() As Object

        On Error GoTo L0

        ' ************************************************
        If Me.dicList.Count > 0 Then
            ReDim Arr(Me.dicList.Count - 1)
        Else
            ReDim Arr(0)
        End If

        lngIndex = 0

        For Each I In Me.dicList.Values
            ' **************************************************************************
            If Not I Is Nothing Then
                Arr(lngIndex) = I.Project
                lngIndex = lngIndex + 1
            End If
        Next

        ' **************************************************************************
        ToStringTab = Trim(Join(Arr, vbTab)) & vbTab & " "

        ' **************************************************************************
        ' De-Allocate memory for object(s)
        ' **************************************************************************
        I = Nothing
        Return ToStringTab
L0:
        subGlobalErrorHandler(Err, Erl(), "cProjects.GetStringTab", "")
        Return ToStringTab

    End Function

    ''' <summary>
    ''' Replaces dicList with projects parsed from a colon-separated string, one segment per
    ''' project, keeping the first of duplicate names and sorting the result. Blank or space-only
    ''' input leaves an empty list, and ToText produces this colon-joined form.
    ''' </summary>
    Public Sub FromString(ByVal strProjectData As String)
        ' ********************************************************************************************************
        ' Description: Initializes the projects from a string
        '
        ' Assumes:
        ' Parameters: strProjectData As project text
        '
        ' Returns:
        ' ********************************************************************************************************
        Dim strArray As Object
        Dim strArrayData As Object
        Dim lngIndex As Long
        Dim objProject As cProject

        On Error GoTo L0
        ' ************************************************************************
        Me.dicList = New Dictionary(Of String, cProject)()

        If Trim(strProjectData) = "" Then Exit Sub
        ' ************************************************************************
        strArray = Split(strProjectData, ":")
        lngIndex = 0

        For Each strArrayData In strArray
            lngIndex = lngIndex + 1
            objProject = New cProject()
            objProject.FromString(strArrayData)

            If Not Me.dicList.ContainsKey(objProject.Project) Then
                Me.dicList.Add(objProject.Project, objProject)
            End If
        Next

        SortDictionary()

        ' ***************************************************
        objProject = Nothing
        Exit Sub
L0:
        subGlobalErrorHandler(Err, Erl(), "cProjects.FromString", "")
    End Sub


    ''' <summary>
    ''' Rebuilds dicList in ascending key order by sorting the keys with the default string comparer
    ''' and re-adding them one by one to a new dictionary. The code relies on that new dictionary
    ''' enumerating in insertion order.
    ''' </summary>
    Private Sub SortDictionary()
        On Error GoTo L0

        Dim sortedNames = dicList.Keys.ToList()
        Dim sortedDict = New Dictionary(Of String, cProject)()
        Dim objProject As cProject = Nothing
        sortedNames.Sort()
        Dim names As String = ""
        For Each names In sortedNames
            If dicList.ContainsKey(names) Then
                objProject = dicList(names)
                sortedDict.Add(names, objProject)
            End If

        Next

        ' *******************************************************
        dicList.Clear()
        dicList = sortedDict
        Exit Sub

L0:
        subGlobalErrorHandler(Err, Erl(), "cProjects.SortDictionary", "")
    End Sub


    ''' <summary>
    ''' Joins each project's ToText with colons, the form FromString splits. An empty list returns
    ''' an empty string.
    ''' </summary>
    Public Function ToText() As String
        On Error GoTo L0

        Dim strProject As String = ""
        Dim strReturn As String = ""
        Dim objProject As cProject = Nothing

        On Error GoTo L0

        If Me.dicList.Count > 0 Then
            For Each objProject In Me.dicList.Values
                If Not objProject Is Nothing Then
                    strProject = objProject.ToText()

                    If strReturn <> "" Then
                        strReturn = strReturn & ":" & strProject
                    Else
                        strReturn = strProject
                    End If

                End If
            Next
        End If

        ToText = strReturn
        objProject = Nothing

        Exit Function
L0:
        subGlobalErrorHandler(Err, Erl(), "cProjects.ToText", "")
        Return ToText
    End Function

    ''' <summary>
    ''' Builds one line per project, joined with CRLF. Each line is the client text of the matching
    ''' project in objGlobalSettings.Projects, a colon, then its tasks separated by semicolons.
    ''' </summary>
    Public Function ToTextClient() As String
        Dim strText As String
        Dim strReturn As String = ""
        Dim objProject As cProject

        On Error GoTo L0
        For Each objProject In Me.dicList.Values

            ' Each entry is swapped for the object with the same name in the global project list,
            ' so the output uses that list's data. A name missing there raises an error, and the
            ' handler returns Nothing, so the lines built so far are lost.
            objProject = objGlobalSettings.Projects.dicList(objProject.Project)
            strText = objProject.ToTextClient() & ":" & objProject.ToStringTasks(";")

            If strReturn = "" Then
                strReturn = strText
            Else
                strReturn = strReturn & vbCrLf & strText
            End If

        Next

        ToTextClient = strReturn

        Exit Function
L0:
        subGlobalErrorHandler(Err, Erl(), "cTasksPerProjectList.ToTextClient", "")
        Return ToTextClient

    End Function


End Class
