Partial Public Class cDataEmpty

    ''' <summary>
    ''' The text of a ticket's due-date appointment: which ticket is due for whom (strAssignee),
    ''' when, its subject, caller, category and type, and the address of the ticket.
    ''' </summary>
    Public Function ToAppointmentBody(ByVal intTicketID As Integer, ByVal strAssignee As String) As String
        On Error GoTo ErrorHandler
        Dim sb As New System.Text.StringBuilder
        Dim strPrefixID As String = intTicketID.ToString
10:     If objSelectedConfigureList IsNot Nothing Then strPrefixID = objSelectedConfigureList.PrefixCode & "-" & intTicketID
20:     sb.AppendLine(LANG_DUE_DATE_FOR_TICKET & strPrefixID & " (" & strAssignee & ")")
30:     If IsValidDate(Me.DueDate) Then sb.AppendLine("Due: " & Me.DueDate.ToString("g"))
40:     sb.AppendLine("Subject: " & strLocalSubject)
50:     If strLocalCallerName <> "" Then sb.AppendLine("Caller: " & strLocalCallerName & IIf(strLocalCallerEmail <> "", " <" & strLocalCallerEmail & ">", ""))
60:     If strLocalProblemCategory <> "" Or strLocalProblemType <> "" Then sb.AppendLine("Category / type: " & strLocalProblemCategory & " / " & strLocalProblemType)
70:     If objSelectedConfigureList IsNot Nothing Then sb.AppendLine(GetTicketURLToEmbedToMail(intTicketID, objSelectedConfigureList.ListSiteURL, objSelectedConfigureList.ListName))
80:     Return sb.ToString
ErrorHandler:
        subGlobalErrorHandler(Err, Erl, "TicketData.ToAppointmentBody", CStr(intTicketID))
        Return ""
    End Function

End Class
