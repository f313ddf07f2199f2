''' <summary>
''' What the OLAP manager's Main calls besides its own module: the list it reads (the appointment or
''' task list of the settings) and the statistics viewer it hands the filled database to (the OLAP
''' client, "folder|database|Outlook version" with "*_*" for spaces, as the OLAP process starts it).
''' </summary>
Module mOLAPStart
    Public Const OLAP_CLIENT As String = "PeldeNor.OLAP.Client"

    ''' <summary>Points the connection at the appointment list (blnAppointmentMode) or the task list of the settings.</summary>
    Public Sub AssignSharePointPathAndName(ByRef objConnection As cSharePointConnection)
10:     On Error GoTo ErrHandler
20:     If blnAppointmentMode Then
30:         objConnection.ServerPath = objMySettings.AppointmentListURL
40:         objConnection.ListName = objMySettings.AppointmentListName
50:         objConnection.ListGUID = objMySettings.AppointmentListGUID
60:     Else
70:         objConnection.ServerPath = objMySettings.TaskListURL
80:         objConnection.ListName = objMySettings.TaskListName
90:         objConnection.ListGUID = objMySettings.TaskListGUID
100:    End If
        Exit Sub
ErrHandler:
110:    subGlobalErrorHandler(Err, Erl, "mOLAPStart.AssignSharePointPathAndName", "")
    End Sub

    ''' <summary>Starts the OLAP viewer beside this program over the database just filled.</summary>
    Public Sub StartStatisticsViewer(ByVal strDBPath As String)
        Dim strExe As String
        Dim strArgs As String
        Dim strList As String
10:     On Error GoTo ErrHandler
20:     strExe = IO.Path.Combine(IO.Path.GetDirectoryName(Reflection.Assembly.GetExecutingAssembly.Location), OLAP_CLIENT & ".exe")
30:     strList = IIf(blnAppointmentMode, objMySettings.AppointmentListName, objMySettings.TaskListName)
40:     strArgs = EncodeParameterFriendly(EncodeFolderPath(strList)) & "|" & EncodeParameterFriendly(strDBPath) & "|" & intOutlookVersion
50:     If Type.GetType("Mono.Runtime") IsNot Nothing Then
60:         Process.Start("mono", """" & strExe & """ """ & strArgs & """")
70:     Else
80:         Process.Start(strExe, strArgs)
90:     End If
        Exit Sub
ErrHandler:
100:    subGlobalErrorHandler(Err, Erl, "mOLAPStart.StartStatisticsViewer", strExe)
    End Sub
End Module
