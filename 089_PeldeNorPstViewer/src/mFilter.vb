Imports System.Globalization

''' <summary>
''' The filter of the message list and of the exports: enFilterData (from frmFilters) as the SQL
''' that the folders' Items.Restrict takes.
''' </summary>
Public Module mFilter

    Private Function Quote(strValue As String) As String
        Return "'%" & Replace(strValue, "'", "''") & "%'"
    End Function

    Private Function SqlDate(dte As Date) As String
        Return "'" & dte.ToString("yyyy-MM-dd HH:mm:ss", CultureInfo.InvariantCulture) & "'"
    End Function

    ''' <summary>
    ''' Keyword in Subject (fIn 0), Body (1) or either (2); sender and recipients by part of their
    ''' name or address; the received (or sent, fTime "Sent") time by period. "" when no condition.
    ''' </summary>
    Public Function GetSQL() As String
10:     On Error GoTo L0
        Dim conditions As New List(Of String)
20:     With enFilterData
30:         If Trim(.fKeyword) <> "" Then
40:             Select Case .fIn
                    Case 1 : conditions.Add("Body LIKE " & Quote(.fKeyword))
50:                 Case 2 : conditions.Add("(Subject LIKE " & Quote(.fKeyword) & " OR Body LIKE " & Quote(.fKeyword) & ")")
60:                 Case Else : conditions.Add("Subject LIKE " & Quote(.fKeyword))
70:             End Select
80:         End If
90:         If Trim(.fFrom) <> "" Then conditions.Add("(SenderName LIKE " & Quote(.fFrom) & " OR SenderEmailAddress LIKE " & Quote(.fFrom) & ")")
100:        If Trim(.fTo) <> "" Then conditions.Add("To LIKE " & Quote(.fTo))
110:        Dim strField As String = If(.fTime = "Sent", "SentOn", "ReceivedTime")
120:        Dim dteToday As Date = Date.Today
            Dim dteFrom As Date = Nothing, dteTo As Date = Nothing
130:        Select Case .fTimeValue
                Case "Today" : dteFrom = dteToday : dteTo = dteToday.AddDays(1)
140:            Case "Yesterday" : dteFrom = dteToday.AddDays(-1) : dteTo = dteToday
150:            Case "In the last 7 days" : dteFrom = dteToday.AddDays(-7) : dteTo = dteToday.AddDays(1)
160:            Case "This Week" : dteFrom = dteToday.AddDays(-CInt(dteToday.DayOfWeek)) : dteTo = dteFrom.AddDays(7)
170:            Case "Last Week" : dteTo = dteToday.AddDays(-CInt(dteToday.DayOfWeek)) : dteFrom = dteTo.AddDays(-7)
180:            Case "This Month" : dteFrom = New Date(dteToday.Year, dteToday.Month, 1) : dteTo = dteFrom.AddMonths(1)
190:            Case "Last Month" : dteTo = New Date(dteToday.Year, dteToday.Month, 1) : dteFrom = dteTo.AddMonths(-1)
200:            Case "This Year" : dteFrom = New Date(dteToday.Year, 1, 1) : dteTo = dteFrom.AddYears(1)
210:            Case "Last Year" : dteTo = New Date(dteToday.Year, 1, 1) : dteFrom = dteTo.AddYears(-1)
220:            Case "Custom" : dteFrom = .dteStartDate.Date : dteTo = .dteEndDate.Date.AddDays(1)
230:            Case "On" : dteFrom = .dteStartDate.Date : dteTo = dteFrom.AddDays(1)
240:        End Select
250:        If dteFrom <> Nothing Or dteTo <> Nothing Then
260:            conditions.Add(strField & " >= " & SqlDate(dteFrom) & " AND " & strField & " < " & SqlDate(dteTo))
270:        End If
280:    End With
290:    GetSQL = String.Join(" AND ", conditions)
300:    Exit Function
L0:
310:    subGlobalErrorHandler(Err.Description, Err.Number, Erl, "mFilter.GetSQL")
    End Function
End Module
