''' <summary>
''' Holds one SLA record's name, priority and two duration labels, and turns those labels into
''' minutes. FromRecordset fills the fields from a DataRow. ResponseTimeInMinutes and
''' DueTimeInMinutes both pass their label to DurationInMinutes, which falls back to DurationInHours
''' (times 60), which in turn falls back to GetTotalHoursFromDays. Day-based labels depend on shared
''' settings: objTeamSettings.intServiceHoursEnabled decides whether a day counts as 24 hours or as
''' the interval from mServiceHours.GetServiceHoursInterval. A label that matches no case gives 0
''' minutes, and errors are passed to subGlobalErrorHandler with the method name.
''' </summary>
Public Class cSLA
    Public ID As Long
    Public SLAName As String
    Public Priority As String
    Public ResponseTime As String
    ''' <summary>
    ''' Due-duration label; when the row has no DueTime column, the Resume Next in FromRecordset
    ''' skips the assignment and the field keeps its prior value.
    ''' </summary>
    Public DueTime As String

    ''' <summary>
    ''' ID is converted straight from the row without fncNZ, so a null ID raises an error and jumps
    ''' to the handler, leaving the later fields unset.
    ''' </summary>
    Public Sub FromRecordset(ByRef rowData As DataRow)

10:         On Error GoTo ErrHandler

20:         ID = rowData("ID")
30:         SLAName = fncNZ(rowData("Name"), VariantType.String)
40:         Priority = fncNZ(rowData("Priority"), VariantType.String)
50:         ResponseTime = fncNZ(rowData("ResponseTime"), VariantType.String)
        'If record is of older version where DueTime does not exist
        'error would be encountered so, resume next
        On Error Resume Next
        ' The switch to Resume Next comes after the required columns, so a failure on those still
        ' reaches ErrHandler and only this optional column is silently skipped.
        DueTime = fncNZ(rowData("DueTime"), VariantType.String)

60:         Exit Sub

' Reached only by an error in the first four assignments; Exit Sub keeps the normal path from
' falling into it.
ErrHandler:
70:         subGlobalErrorHandler(Err, Erl, "cSLA.FromRecordset", "")
    End Sub

    Public Function ResponseTimeInMinutes() As Long
10:         On Error GoTo ErrHandler

        ' For example, "2-hrs" is not a minute label, so DurationInHours returns 2 and the result
        ' is 120.
        Return DurationInMinutes(ResponseTime)

' After logging, control falls through to End Function, so the caller gets the Long default of 0.
ErrHandler:
280:        subGlobalErrorHandler(Err, Erl, "cSLA.ResponseTimeInMinutes", "")
    End Function

    Public Function DueTimeInMinutes() As Long
10:         On Error GoTo ErrHandler

        Return DurationInMinutes(DueTime)

ErrHandler:
280:        subGlobalErrorHandler(Err, Erl, "cSLA.DueTimeInMinutes", "")
    End Function
    ''' <summary>
    ''' Minute labels run in steps of five from 10 to 55; any other label is treated as hours and
    ''' multiplied by 60, so "1-day" with service hours off gives 24 * 60 = 1440.
    ''' </summary>
    Private Function DurationInMinutes(ByVal strTime As String) As Long
10:         On Error GoTo ErrHandler

20:         Dim lngMinutes As Long = 0

30:         Select Case strTime
            Case "10-mins"
40:                 lngMinutes = 10
50:             Case "15-mins"
60:                 lngMinutes = 15
70:             Case "20-mins"
80:                 lngMinutes = 20
90:             Case "25-mins"
100:                lngMinutes = 25
110:            Case "30-mins"
120:                lngMinutes = 30
130:            Case "35-mins"
140:                lngMinutes = 35
150:            Case "40-mins"
160:                lngMinutes = 40
170:            Case "45-mins"
180:                lngMinutes = 45
190:            Case "50-mins"
200:                lngMinutes = 50
210:            Case "55-mins"
220:                lngMinutes = 55
230:            Case Else
240:                lngMinutes = DurationInHours(strTime)
250:                lngMinutes = lngMinutes * 60
260:        End Select

        ' An unrecognised or empty label reaches here as 0 * 60 = 0.
        Return lngMinutes

ErrHandler:
280:        subGlobalErrorHandler(Err, Erl, "cSLA.DurationInMinutes", "")
    End Function

    Private Function DurationInHours(ByVal strTime As String) As Long
        On Error GoTo ErrHandler

        Dim lngHours As Long = 0

10:         Select Case strTime
            ' Hour labels cover 1 to 12, then only 15 and 20; other hour counts such as "13-hrs"
            ' fall through to the day lookup and end as 0.
            Case "1-hr"
20:                 lngHours = 1
30:             Case "2-hrs"
40:                 lngHours = 2
50:             Case "3-hrs"
60:                 lngHours = 3
70:             Case "4-hrs"
80:                 lngHours = 4
90:             Case "5-hrs"
100:                lngHours = 5
110:            Case "6-hrs"
120:                lngHours = 6
130:            Case "7-hrs"
140:                lngHours = 7
150:            Case "8-hrs"
160:                lngHours = 8
170:            Case "9-hrs"
180:                lngHours = 9
190:            Case "10-hrs"
200:                lngHours = 10
210:            Case "11-hrs"
220:                lngHours = 11
230:            Case "12-hrs"
240:                lngHours = 12
250:            Case "15-hrs"
260:                lngHours = 15
270:            Case "20-hrs"
280:                lngHours = 20
290:            Case Else
300:                lngHours = GetTotalHoursFromDays(strTime)
310:        End Select

        Return lngHours

ErrHandler:
760:        subGlobalErrorHandler(Err, Erl, "cSLA.DurationInHours", "")
    End Function

    ''' <summary>
    ''' With service hours enabled and an interval of 8, "1-week" gives 7 * 8 = 56 hours; with them
    ''' disabled it gives 168.
    ''' </summary>
    Private Function GetTotalHoursFromDays(ByVal strTime As String) As Long

10:         'Configuration change can have multiple intervals for a day
20:         'Enterprise accounts should calculate SLA duration basis the working hours
30:         'Consumer accounts can calculate SLA duration as usual with 1-day having multiple of 24 hours

        On Error GoTo ErrHandler

        Dim lngHours As Long = 0
        Dim lngTotalDays As Long
        ' lngTotalDays is left at 0 for an unknown label, so the product below is also 0.
        Dim lngServiceInterval As Long

40:         If objTeamSettings.intServiceHoursEnabled <> 0 Then

50:             Select Case strTime
                ' "1-week" counts as 7 days, "2-weeks" as 14, "3-weeks" as 21, and "1-month" is
                ' fixed at 30 days.
                Case "1-day"
60:                     lngTotalDays = 1
70:                 Case "2-days"
80:                     lngTotalDays = 2
90:                 Case "3-days"
100:                    lngTotalDays = 3
110:                Case "4-days"
120:                    lngTotalDays = 4
130:                Case "5-days"
140:                    lngTotalDays = 5
150:                Case "6-days"
160:                    lngTotalDays = 6
170:                Case "1-week"
180:                    lngTotalDays = 7
190:                Case "8-days"
200:                    lngTotalDays = 8
210:                Case "9-days"
220:                    lngTotalDays = 9
230:                Case "10-days"
240:                    lngTotalDays = 10
250:                Case "11-days"
260:                    lngTotalDays = 11
270:                Case "12-days"
280:                    lngTotalDays = 12
290:                Case "13-days"
300:                    lngTotalDays = 13
310:                Case "2-weeks"
320:                    lngTotalDays = 14
330:                Case "3-weeks"
340:                    lngTotalDays = 21
350:                Case "1-month"
360:                    lngTotalDays = 30
370:            End Select

380:            lngServiceInterval = mServiceHours.GetServiceHoursInterval()

390:            lngHours = lngServiceInterval * lngTotalDays
400:        Else

410:            Select Case strTime
                ' Each value is the day count times 24, the same result the enabled branch would
                ' give with a 24-hour interval.
                Case "1-day"
420:                    lngHours = 24
430:                Case "2-days"
440:                    lngHours = 48
450:                Case "3-days"
460:                    lngHours = 72
470:                Case "4-days"
480:                    lngHours = 96
490:                Case "5-days"
500:                    lngHours = 120
510:                Case "6-days"
520:                    lngHours = 144
530:                Case "1-week"
540:                    lngHours = 168
550:                Case "8-days"
560:                    lngHours = 192
570:                Case "9-days"
580:                    lngHours = 216
590:                Case "10-days"
600:                    lngHours = 240
610:                Case "11-days"
620:                    lngHours = 264
630:                Case "12-days"
640:                    lngHours = 288
650:                Case "13-days"
660:                    lngHours = 312
670:                Case "2-weeks"
680:                    lngHours = 336
690:                Case "3-weeks"
700:                    lngHours = 504
710:                Case "1-month"
720:                    lngHours = 720
730:            End Select
740:        End If

        ' 0 here for an unmatched label carries up unchanged as 0 minutes.
        Return lngHours

ErrHandler:
760:        subGlobalErrorHandler(Err, Erl, "cSLA.GetTotalHoursFromDays", "")
    End Function
End Class
