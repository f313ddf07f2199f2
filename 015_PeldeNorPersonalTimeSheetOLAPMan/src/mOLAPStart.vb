''' <summary>
''' What the OLAP manager's Main calls besides its own module: the list it reads (the appointment or
''' task list of the settings).
''' </summary>
Module mOLAPStart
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
End Module
