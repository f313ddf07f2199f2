Public Class cTasksClient
    Public Activity As String
    Public Rate As Double
    ' the activity's due date, copied from the central list (UpdateTaskInfo)
    Public DueDate As Date

    Public Function ToText() As String
        ' Only the activity is encoded. For example, this gives "Design,12.5".
        Return EncodeValue(Activity) & "," & CStr(Rate)
    End Function
End Class
