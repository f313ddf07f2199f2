Partial Public Class cDataEmpty

    ''' <summary>
    ''' Text of the due-date appointment of a ticket: number, address, who it is assigned to,
    ''' caller, category, type, status and the issue description.
    ''' </summary>
    Public Function ToAppointmentBody(ByVal intTicketID As Integer, ByVal strAssignee As String) As String
        On Error GoTo PROC_ERR
        Dim strBody As String
10:     strBody = "Helpdesk Ticket #" & strLocalPrefixCodeTicketID & vbCrLf
20:     strBody = strBody & "Ticket URL:" & GetTicketURLToEmbedToMail(intTicketID, objSelectedConfigureList.ListSiteURL, objSelectedConfigureList.ListName) & vbCrLf
30:     strBody = strBody & "Assigned to: " & strAssignee & vbCrLf & vbCrLf
40:     strBody = strBody & "Caller: " & strLocalCallerName & vbCrLf
50:     strBody = strBody & "Email: " & strLocalCallerEmail & vbCrLf
60:     strBody = strBody & "Problem Category : " & strLocalProblemCategory & vbCrLf
70:     strBody = strBody & "Problem Type : " & strLocalProblemType & vbCrLf
80:     strBody = strBody & "Status : " & strLocalProblemStatus & vbCrLf & vbCrLf
90:     strBody = strBody & "Issue Description:" & vbCrLf & "---------------------" & vbCrLf & strLocalIssueDescription
100:    Return strBody
PROC_ERR:
110:    Call subGlobalErrorHandler(Err, Erl, "EmptyTicketData.ToAppointmentBody", "")
        Return ""
    End Function

End Class
