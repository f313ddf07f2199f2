''' <summary>
''' The member's own projects with their activities, kept in the local settings as text
''' (projectsActivitiesCached.txt). One line per project: the project's client text
''' (name,color,start,finish,rate, as cProject.ToTextClient writes it), ":", then its activities
''' separated by ";" (activity,...,rate: the first field is the name, the last the rate).
''' </summary>
Public Class cTasksPerProject
    Public Project As cProjectClient
    Public dicList As New Dictionary(Of String, cTasksClient)

    Public Sub New()
        Project = New cProjectClient
    End Sub

    Public Sub FromString(ByVal strLine As String)
10:     On Error GoTo ErrorHandler

        Dim intPos As Integer
        Dim strProject As String
        Dim strTasks As String = ""
        Dim arrFields() As String

20:     intPos = InStr(strLine, ":")
30:     If intPos > 0 Then
40:         strProject = Left(strLine, intPos - 1)
50:         strTasks = Mid(strLine, intPos + 1)
        Else
60:         strProject = strLine
        End If

70:     arrFields = Split(strProject, ",")
80:     Project = New cProjectClient
90:     Project.ListName = DecodeValue(arrFields(0))
100:    If UBound(arrFields) >= 1 Then Project.intColorCode = Val(arrFields(1))
110:    If UBound(arrFields) >= 2 Then Project.StartDate = fNZ(GetDateFromString(DecodeValue(arrFields(2))), vbDate, False)
120:    If UBound(arrFields) >= 3 Then Project.FinishDate = fNZ(GetDateFromString(DecodeValue(arrFields(3))), vbDate, False)
130:    If UBound(arrFields) >= 4 Then Project.Rate = Val(arrFields(4))

140:    dicList = New Dictionary(Of String, cTasksClient)
        Dim strTask As String
150:    For Each strTask In Split(strTasks, ";")
160:        If Trim(strTask) <> "" Then
                Dim objTask As New cTasksClient
                Dim arrTask() As String = Split(strTask, ",")
170:            objTask.Activity = DecodeValue(arrTask(0))
180:            If UBound(arrTask) >= 1 Then objTask.Rate = Val(arrTask(UBound(arrTask)))
190:            If Not dicList.ContainsKey(objTask.Activity) Then dicList.Add(objTask.Activity, objTask)
            End If
        Next

200:    Exit Sub
ErrorHandler:
210:    subGlobalErrorHandler(Err, Erl, "cTasksPerProject.FromString", "")
    End Sub

    Public Function ToText() As String
10:     On Error GoTo ErrorHandler

        Dim strTasks As String = ""
        Dim objTask As cTasksClient
20:     For Each objTask In dicList.Values
30:         If strTasks = "" Then
40:             strTasks = objTask.ToText
            Else
50:             strTasks = strTasks & ";" & objTask.ToText
            End If
        Next

60:     Return Project.ToText & ":" & strTasks

70:     Exit Function
ErrorHandler:
80:     subGlobalErrorHandler(Err, Erl, "cTasksPerProject.ToText", "")
    End Function

    ''' <summary>
    ''' Fills the combo with this project's activities and selects the default value.
    ''' </summary>
    Public Sub PopulateComboList(ByVal cmbCombo As Object, Optional ByVal strDefaultValue As String = "", Optional ByVal blnEmptyWhiteSpace As Boolean = False)
        On Error Resume Next

        cmbCombo.Text = ""
        cmbCombo.Items.Clear()

        Dim strActivity As String
        For Each strActivity In dicList.Keys
            If Trim(strActivity) <> "" Then cmbCombo.Items.Add(strActivity)
        Next

        If blnEmptyWhiteSpace Then cmbCombo.Items.Add("")

        cmbCombo.Text = strDefaultValue

        Err.Clear()
    End Sub
End Class

''' <summary>
''' All of the member's projects, keyed by project name.
''' </summary>
Public Class cTasksPerProjectList
    Public dicList As New Dictionary(Of String, cTasksPerProject)

    Public Sub FromString(ByVal strData As String)
10:     On Error GoTo ErrorHandler

20:     dicList = New Dictionary(Of String, cTasksPerProject)
30:     If Trim(fNZ(strData, vbChar, False)) = "" Then Exit Sub

        Dim strLine As String
40:     For Each strLine In Split(Replace(strData, vbCrLf, vbLf), vbLf)
50:         If Trim(strLine) <> "" Then
                Dim objTPP As New cTasksPerProject
60:             objTPP.FromString(strLine)
70:             If objTPP.Project.ListName <> "" And Not dicList.ContainsKey(objTPP.Project.ListName) Then
80:                 dicList.Add(objTPP.Project.ListName, objTPP)
                End If
            End If
        Next

90:     Exit Sub
ErrorHandler:
100:    subGlobalErrorHandler(Err, Erl, "cTasksPerProjectList.FromString", "")
    End Sub

    Public Function ToText() As String
10:     On Error GoTo ErrorHandler

        Dim strResult As String = ""
        Dim objTPP As cTasksPerProject
20:     For Each objTPP In dicList.Values
30:         If strResult = "" Then
40:             strResult = objTPP.ToText
            Else
50:             strResult = strResult & vbCrLf & objTPP.ToText
            End If
        Next

60:     Return strResult

70:     Exit Function
ErrorHandler:
80:     subGlobalErrorHandler(Err, Erl, "cTasksPerProjectList.ToText", "")
    End Function

    ''' <summary>
    ''' The project names alone, as the single list the forms fill their project combos from.
    ''' </summary>
    Public Function GetProjectsList() As cSingleList
10:     On Error GoTo ErrorHandler

        Dim objList As New cSingleList
20:     objList.dicList = New Dictionary(Of String, cPair)
        Dim strProject As String
30:     For Each strProject In dicList.Keys
            Dim p As New cPair
40:         p.Value = strProject
50:         If Not objList.dicList.ContainsKey(strProject) Then objList.dicList.Add(strProject, p)
        Next

60:     Return objList

70:     Exit Function
ErrorHandler:
80:     subGlobalErrorHandler(Err, Erl, "cTasksPerProjectList.GetProjectsList", "")
    End Function
End Class
