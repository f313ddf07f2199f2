Public Module mServiceHours
    ''' <summary>
    ''' Uses the calculation that counts only service hours when they are enabled; otherwise it
    ''' counts whole days on business days only.
    ''' </summary>
    Public Function GetEffectiveDueDate(ByVal intMinutesToAdd As Long)
        If (objTeamSettings.intServiceHoursEnabled <> 0) Then
            Return GetEffectiveDueDate1(intMinutesToAdd)
        Else
            Return GetEffectiveDueDate2(intMinutesToAdd)
        End If
    End Function

    ''' <summary>
    ''' Returns now plus the first of the next one to five days that is a business day, keeping the
    ''' current clock time. If none of those qualifies, six days is used without a check.
    ''' </summary>
    Private Function getNextBusinessDay() As Date
        On Error GoTo L0

        Dim dtDateTime As Date
        dtDateTime = Now()

        Dim intBusinessDay As Integer = 0

        intBusinessDay = 1
        If Not IsBusinessDay(DateAdd(DateInterval.Day, 1, dtDateTime)) Then
            intBusinessDay = 2
            If Not IsBusinessDay(DateAdd(DateInterval.Day, 2, dtDateTime)) Then
                intBusinessDay = 3
                If Not IsBusinessDay(DateAdd(DateInterval.Day, 3, dtDateTime)) Then
                    intBusinessDay = 4
                    If Not IsBusinessDay(DateAdd(DateInterval.Day, 4, dtDateTime)) Then
                        intBusinessDay = 5
                        If Not IsBusinessDay(DateAdd(DateInterval.Day, 5, dtDateTime)) Then
                            intBusinessDay = 6
                        End If
                    End If
                End If
            End If
        End If

        dtDateTime = DateAdd(DateInterval.Day, intBusinessDay, dtDateTime)

        Return dtDateTime

L0:
        subGlobalErrorHandler(Err(), Erl(), "ServiceHours.getNextBusinessDay", "")
    End Function

    ''' <summary>
    ''' Due date counting only minutes inside the daily service window on business days, starting
    ''' from now.
    ''' </summary>
    Private Function GetEffectiveDueDate1(ByVal intMinutesToAdd As Long) As Date
        On Error GoTo L0

        Dim objTeamSettings As cTeamSettings = mVariables.objTeamSettings

        Dim dtDateTime As Date
        Dim dteStartOfWorkingDay As Date
        Dim dteEndOfworking As Date

        dtDateTime = Now()
        '***Make a Datetime with startday of daybefore adddays
        dteStartOfWorkingDay = New Date(Year(dtDateTime), Month(dtDateTime), Day(dtDateTime), Hour(objTeamSettings.dteServiceHourEnd), Minute(objTeamSettings.dteServiceHourEnd), Second(objTeamSettings.dteServiceHourEnd))
        Dim intMinutesFromEndToBeginningOfSameWorkingDay As Long
        Dim dteStartOfDayAfterAddingDays As Date
        '**********plus the addays
        Dim intDayDifferent As Double = 1
        dteStartOfDayAfterAddingDays = DateAdd(DateInterval.Day, intDayDifferent, dtDateTime)
        dteEndOfworking = New Date(Year(dteStartOfDayAfterAddingDays), Month(dteStartOfDayAfterAddingDays), Day(dteStartOfDayAfterAddingDays), Hour(objTeamSettings.dteServiceHourStart), Minute(objTeamSettings.dteServiceHourStart), Second(objTeamSettings.dteServiceHourStart))
        ' Overnight gap between today's service end and tomorrow's service start: 17:00 to 08:00
        ' gives 900 minutes. The end is built on today and the start on tomorrow so the difference
        ' comes out positive.
        intMinutesFromEndToBeginningOfSameWorkingDay = DateDiff("n", dteStartOfWorkingDay, dteEndOfworking)
        '** Endtime when starttime is 8:00 = 0 hours , so difference is 0 minutes 

        '***Now get maximum of starttime -> endtime on next day
        dteStartOfWorkingDay = New Date(Year(dtDateTime), Month(dtDateTime), Day(dtDateTime), Hour(objTeamSettings.dteServiceHourStart), Minute(objTeamSettings.dteServiceHourStart), Second(objTeamSettings.dteServiceHourStart))
        dteEndOfworking = New Date(Year(dtDateTime), Month(dtDateTime), Day(dtDateTime), Hour(objTeamSettings.dteServiceHourEnd), Minute(objTeamSettings.dteServiceHourEnd), Second(objTeamSettings.dteServiceHourEnd))
        Dim intMinutesOnNextDay As Long
        ' Length of one service day in minutes; 08:00 to 17:00 gives 540. The same clock times are
        ' used for every day.
        intMinutesOnNextDay = DateDiff("n", dteStartOfWorkingDay, dteEndOfworking)

        Dim intMinutesForAdding As Long 'holds the exact amount of minutes to add to the datetime on this point

        Dim dteEffectiveDateTime As Date
        Dim dteEffectiveDateTimeForCeckingEndDate As Date

        dteEffectiveDateTimeForCeckingEndDate = dtDateTime

        ' IsServiceHours is true on a business day at any time before the service end, including
        ' before the start. Only after the end, or on a non-business day, does the count begin at
        ' the next business day's service start.
        If IsServiceHours() = False Then
            'when not in service hours
            dtDateTime = getNextBusinessDay()
            dteEffectiveDateTimeForCeckingEndDate = New Date(Year(dtDateTime), Month(dtDateTime), Day(dtDateTime), Hour(objTeamSettings.dteServiceHourStart), Minute(objTeamSettings.dteServiceHourStart), Second(objTeamSettings.dteServiceHourStart))
        End If

        'Added variables for multi-day Due Date SLA
        ' First we need to know how many days the SLA will exist and on which date the SLA begins
        Dim intNumberOfDaysMultiplier As Long
        Dim intNumberOfworkingdays As Long

        ' Only periods longer than one service day are spread over several days. Shorter ones are
        ' added as they are and corrected below if they run past the end.
        If (intMinutesToAdd > intMinutesOnNextDay) Then
            '*adjusted to To find out how many days the effective due date is away; we will calculate a new "real" due date

            intNumberOfDaysMultiplier = getLeadingNumber(intMinutesToAdd / intMinutesOnNextDay)
            If intNumberOfDaysMultiplier > 0 Then
                ' Converts the whole service days into calendar days from the start date, adding
                ' the non-business days crossed.
                intNumberOfworkingdays = GetCorrectNumberOfDaysSLA(dteEffectiveDateTimeForCeckingEndDate, intNumberOfDaysMultiplier)
            End If

            ' Example with 08:00–17:00 service hours, Monday to Friday, starting Monday 09:00 with
            ' 1200 minutes. 1200 / 540 gives 2 whole days, which stay 2 calendar days inside the
            ' week, so 1200 + 2 × 900 + 0 = 3000 minutes, landing on Wednesday 11:00. Each whole
            ' service day adds one overnight gap, and each non-business day crossed adds a full
            ' 1440.
            intMinutesForAdding = intMinutesToAdd + (intNumberOfDaysMultiplier * intMinutesFromEndToBeginningOfSameWorkingDay) + ((intNumberOfworkingdays - intNumberOfDaysMultiplier) * 24 * 60)


        Else
            '**Normally add the minutes
            '**Solves problemn 1536: Calculation of Due Date is not correct, for more than 24 hours ahead  , it is  a normal situation ;)
            intMinutesForAdding = intMinutesToAdd
            '**End of Normal situation
        End If
        '**** End of multi day Due date SLA


        '*********Adjust starthour 
        dteEffectiveDateTime = DateAdd(DateInterval.Minute, intMinutesForAdding, dteEffectiveDateTimeForCeckingEndDate)

        Dim intMinutesLeft As Integer

        'get end of working day
        dteEndOfworking = New Date(Year(dteEffectiveDateTime), Month(dteEffectiveDateTime), Day(dteEffectiveDateTime), Hour(objTeamSettings.dteServiceHourEnd), Minute(objTeamSettings.dteServiceHourEnd), Second(objTeamSettings.dteServiceHourEnd))

        'Calculate difference
        intMinutesLeft = DateDiff("n", dteEffectiveDateTime, dteEndOfworking)
        ' Past the day's service end, the overrun is carried into the next morning: 17:30 plus the
        ' 900-minute gap gives 08:30 the next day.
        If intMinutesLeft < 0 Then
            'Step over to next day start(+24 hours)
            dteEffectiveDateTime = DateAdd(DateInterval.Minute, intMinutesFromEndToBeginningOfSameWorkingDay, dteEffectiveDateTime)
        End If
        dteEndOfworking = New Date(Year(dteEffectiveDateTime), Month(dteEffectiveDateTime), Day(dteEffectiveDateTime), Hour(objTeamSettings.dteServiceHourStart), Minute(objTeamSettings.dteServiceHourStart), Second(objTeamSettings.dteServiceHourStart))
        'Calculate difference

        intMinutesLeft = DateDiff("n", dteEffectiveDateTime, dteEndOfworking)
        If intMinutesLeft > 0 Then
            'adjust starttime to begin of working day
            dteEffectiveDateTime = DateAdd(DateInterval.Minute, intMinutesForAdding, dteEndOfworking)

        End If
        ' Clears only this local reference. IsBusinessDay below reads the module-level settings,
        ' not this variable.
        objTeamSettings = Nothing

        'Weekday
        If Not (IsBusinessDay(dteEffectiveDateTime)) Then
            ' A due time on a non-business day moves forward one day at a time, at most two days,
            ' keeping its clock time. With a Monday to Friday week, Saturday 11:00 becomes Monday
            ' 11:00.
            dteEffectiveDateTime = DateAdd("n", 1440, dteEffectiveDateTime)
            If Not (IsBusinessDay(dteEffectiveDateTime)) Then
                dteEffectiveDateTime = DateAdd("n", 1440, dteEffectiveDateTime)
            End If
        End If

        Return dteEffectiveDateTime
' Reached only through an error. After the handler the function ends without Return, so the caller
' gets the default Date value, as with the other handlers in this module.
L0:
        subGlobalErrorHandler(Err(), Erl(), "ServiceHours.GetEffectiveDueDate1", "")
    End Function

    ''' <summary>
    ''' Same calculation as GetEffectiveDueDate1, in whole hours from a given start time. Hours come
    ''' from DateDiff "h", which counts hour boundaries crossed, so 08:30 to 17:00 counts as 9.
    ''' </summary>
    Private Function GetEffectiveDueDate1_h(ByVal intHoursToAdd As Long, dtNowDate As Date) As Date
        On Error GoTo L0

        Dim objTeamSettings As cTeamSettings = mVariables.objTeamSettings

        Dim dtDateTime As Date
        Dim dteStartOfWorkingDay As Date
        Dim dteEndOfworking As Date

        '***Make a Datetime with startday of daybefore adddays
        dteStartOfWorkingDay = New Date(Year(dtNowDate), Month(dtNowDate), Day(dtNowDate), Hour(objTeamSettings.dteServiceHourEnd), Minute(objTeamSettings.dteServiceHourEnd), Second(objTeamSettings.dteServiceHourEnd))
        Dim intHoursFromEndToBeginningOfSameWorkingDay As Long
        Dim dteStartOfDayAfterAddingDays As Date
        '**********plus the addays
        Dim intDayDifferent As Double = 1
        dteStartOfDayAfterAddingDays = DateAdd(DateInterval.Day, intDayDifferent, dtNowDate)
        dteEndOfworking = New Date(Year(dteStartOfDayAfterAddingDays), Month(dteStartOfDayAfterAddingDays), Day(dteStartOfDayAfterAddingDays), Hour(objTeamSettings.dteServiceHourStart), Minute(objTeamSettings.dteServiceHourStart), Second(objTeamSettings.dteServiceHourStart))
        intHoursFromEndToBeginningOfSameWorkingDay = DateDiff("h", dteStartOfWorkingDay, dteEndOfworking)
        '** Endtime when starttime is 8:00 = 0 hours , so difference is 0 minutes

        '***Now get maximum of starttime -> endtime on next day
        dteStartOfWorkingDay = New Date(Year(dtNowDate), Month(dtNowDate), Day(dtNowDate), Hour(objTeamSettings.dteServiceHourStart), Minute(objTeamSettings.dteServiceHourStart), Second(objTeamSettings.dteServiceHourStart))
        dteEndOfworking = New Date(Year(dtNowDate), Month(dtNowDate), Day(dtNowDate), Hour(objTeamSettings.dteServiceHourEnd), Minute(objTeamSettings.dteServiceHourEnd), Second(objTeamSettings.dteServiceHourEnd))

        Dim intHoursOnNextDay As Long
        intHoursOnNextDay = DateDiff("h", dteStartOfWorkingDay, dteEndOfworking)

        'End next day

        Dim intHoursFromNowToEndOfCurrentWorkingDay As Long = 0
        Dim dteEffectiveDateAddedDays As Date

        ' On a business day the count starts at the given time. Otherwise it starts at the service
        ' start of the next business day, up to six days ahead.
        If IsBusinessDay(dtNowDate) Then
            dteEndOfworking = New Date(Year(dtNowDate), Month(dtNowDate), Day(dtNowDate), Hour(objTeamSettings.dteServiceHourEnd), Minute(objTeamSettings.dteServiceHourEnd), Second(objTeamSettings.dteServiceHourEnd))
            ' Negative when the start time is already past the service end.
            intHoursFromNowToEndOfCurrentWorkingDay = DateDiff("h", dtNowDate, dteEndOfworking)
            dteEffectiveDateAddedDays = dtNowDate
        Else
            Dim intBusinessDay As Integer = 0

            intBusinessDay = 1
            If Not IsBusinessDay(DateAdd(DateInterval.Day, 1, dtNowDate)) Then
                intBusinessDay = 2
                If Not IsBusinessDay(DateAdd(DateInterval.Day, 2, dtNowDate)) Then
                    intBusinessDay = 3
                    If Not IsBusinessDay(DateAdd(DateInterval.Day, 3, dtNowDate)) Then
                        intBusinessDay = 4
                        If Not IsBusinessDay(DateAdd(DateInterval.Day, 4, dtNowDate)) Then
                            intBusinessDay = 5
                            If Not IsBusinessDay(DateAdd(DateInterval.Day, 5, dtNowDate)) Then
                                intBusinessDay = 6
                            End If
                        End If
                    End If
                End If
            End If

            dteEffectiveDateAddedDays = DateAdd(DateInterval.Day, intBusinessDay, dtNowDate)
            dteEffectiveDateAddedDays = New Date(Year(dteEffectiveDateAddedDays), Month(dteEffectiveDateAddedDays), Day(dteEffectiveDateAddedDays), Hour(objTeamSettings.dteServiceHourStart), Minute(objTeamSettings.dteServiceHourStart), Second(objTeamSettings.dteServiceHourStart))

        End If

        'Added variables for multiday Due Date SLA
        ' First we need to know how many days the SLA will exist and on which date the SLA begins
        Dim intNumberOfDaysMultiplier As Long
        Dim intNumberOfworkingdays As Long
        Dim intHoursForAdding As Long 'holds the exact amount of hours to add to the datetime on this point

        If intHoursToAdd > intHoursOnNextDay Then
            '*adjusted to To find out how many days the effective due date is away; we will calculate a new "real" due date

            intNumberOfDaysMultiplier = getLeadingNumber(intHoursToAdd / intHoursOnNextDay)
            If intNumberOfDaysMultiplier > 0 Then
                intNumberOfworkingdays = GetCorrectNumberOfDaysSLA(dteEffectiveDateAddedDays, intNumberOfDaysMultiplier)
            End If

            intHoursForAdding = intHoursToAdd + (intNumberOfDaysMultiplier * intHoursFromEndToBeginningOfSameWorkingDay) + ((intNumberOfworkingdays - intNumberOfDaysMultiplier) * 24)

            '**Solves problemn 1536: Calculation of Due Date is not correct, for more than 24 hours ahead  , it is  a normal situation ;)
        Else
            ' A short period that runs past today's end gets one overnight gap. For example, from
            ' 15:00 with 4 hours, end 17:00 and start 08:00, 4 + 15 = 19 hours gives 10:00 the
            ' next day.
            If intHoursFromNowToEndOfCurrentWorkingDay > 0 Then
                If intHoursToAdd > intHoursFromNowToEndOfCurrentWorkingDay Then
                    intHoursForAdding = intHoursFromEndToBeginningOfSameWorkingDay + intHoursToAdd
                Else
                    intHoursForAdding = intHoursToAdd
                End If
            Else
                ' With no hours left today (past the end, or starting at another day's service
                ' start), the hours are added as they are.
                intHoursForAdding = intHoursToAdd

            End If
            '**End of solving Normal situation
        End If
        '*adjusted to Adjust starthour

        dtDateTime = DateAdd("h", intHoursForAdding, dteEffectiveDateAddedDays)
        Dim intMinutesLeft As Integer

        'get end of working day
        dteEndOfworking = New Date(Year(dtDateTime), Month(dtDateTime), Day(dtDateTime), Hour(objTeamSettings.dteServiceHourEnd), Minute(objTeamSettings.dteServiceHourEnd), Second(objTeamSettings.dteServiceHourEnd))

        'Calculate difference
        intMinutesLeft = DateDiff("n", dtDateTime, dteEndOfworking)
        If intMinutesLeft < 0 Then
            'Step over to next day start(+24 hours)
            dtDateTime = DateAdd("h", intHoursFromEndToBeginningOfSameWorkingDay, dtDateTime)
        End If

        dteEndOfworking = New Date(Year(dtDateTime), Month(dtDateTime), Day(dtDateTime), Hour(objTeamSettings.dteServiceHourStart), Minute(objTeamSettings.dteServiceHourStart), Second(objTeamSettings.dteServiceHourStart))
        'Calculate difference
        intMinutesLeft = DateDiff("n", dtDateTime, dteEndOfworking)
        ' A result before that day's service start is moved to the start itself.
        If intMinutesLeft > 0 Then
            'adjust starttime to begin of working day
            dtDateTime = dteEndOfworking
        End If
        objTeamSettings = Nothing
        '*End of adjusted to Adjust starthour

        'Weekend
        If Not (IsBusinessDay(dtDateTime)) Then
            dtDateTime = DateAdd("h", 24, dtDateTime)
            If Not (IsBusinessDay(dtDateTime)) Then
                dtDateTime = DateAdd("h", 24, dtDateTime)
            End If
        End If
        '*End Weekend
        Return dtDateTime
L0:
        subGlobalErrorHandler(Err(), Erl(), "ServiceHours.GetEffectiveDueDate1_h", "")
    End Function

    ''' <summary>
    ''' Due date when service hours are off: every hour of a business day counts, and non-business
    ''' days are skipped.
    ''' </summary>
    Private Function GetEffectiveDueDate2(ByVal intMinutesToAdd As Long) As Date
        On Error GoTo L0

        Dim intLongestBusinessDayMinutes As Integer = 0

        Dim dtDateTime As Date = Now()

        Dim objTeamSettings As cTeamSettings = mVariables.objTeamSettings

        If objTeamSettings.intBusinessDayEnd <> 0 And objTeamSettings.intBusinessDayStart <> 0 Then
            ' Holds the number of business days in the week; days 2 to 6 give 5. Below, only
            ' whether it is zero matters.
            intLongestBusinessDayMinutes = ((objTeamSettings.intBusinessDayEnd - objTeamSettings.intBusinessDayStart) + 1)
        End If

        objTeamSettings = Nothing

        Dim intMinutesToBeDeducted As Long
        Dim dteStartDayPlusAddedDays As Date

        If intLongestBusinessDayMinutes <> 0 Then
            Dim intMinutesOnAFullDay As Long = (24) * 60


            Dim intBusinessDay As Integer = 0


            ' A start on a non-business day moves to midnight of the next business day, so that
            ' whole first day counts.
            If IsBusinessDay(dtDateTime) Then
                dteStartDayPlusAddedDays = dtDateTime
            Else

                intBusinessDay = 1
                If Not IsBusinessDay(DateAdd(DateInterval.Day, 1, dtDateTime)) Then
                    intBusinessDay = 2
                    If Not IsBusinessDay(DateAdd(DateInterval.Day, 2, dtDateTime)) Then
                        intBusinessDay = 3
                        If Not IsBusinessDay(DateAdd(DateInterval.Day, 3, dtDateTime)) Then
                            intBusinessDay = 4
                            If Not IsBusinessDay(DateAdd(DateInterval.Day, 4, dtDateTime)) Then
                                intBusinessDay = 5
                                If Not IsBusinessDay(DateAdd(DateInterval.Day, 5, dtDateTime)) Then
                                    intBusinessDay = 6
                                End If
                            End If
                        End If
                    End If
                End If

                dteStartDayPlusAddedDays = DateAdd(DateInterval.Day, intBusinessDay, dtDateTime)
                dteStartDayPlusAddedDays = New Date(Year(dteStartDayPlusAddedDays), Month(dteStartDayPlusAddedDays), Day(dteStartDayPlusAddedDays), 0, 0, 0)

            End If

            'Added variables for multiday Due Date SLA
            ' First we need to know how many days the SLA will exist and on which date the SLA begins


            Dim intNumberOfDaysMultiplier As Long
            Dim intNumberOfworkingdays As Long

            If intMinutesToAdd > intMinutesOnAFullDay Then

                '*adjusted to To find out how many days the effective due date is away; we will calculate a new "real" due date

                intNumberOfDaysMultiplier = getLeadingNumber(intMinutesToAdd / intMinutesOnAFullDay)
                If intNumberOfDaysMultiplier > 0 Then
                    intNumberOfworkingdays = GetCorrectNumberOfDaysSLA(dteStartDayPlusAddedDays, intNumberOfDaysMultiplier)
                End If

                ' Example with a Monday to Friday week, starting Friday 10:00 with 3000 minutes: 2
                ' whole days become 4 calendar days, so 3000 + 2 × 1440 = 5880 minutes, giving
                ' Tuesday 12:00.
                intMinutesToBeDeducted = intMinutesToAdd + ((intNumberOfworkingdays - intNumberOfDaysMultiplier) * 24 * 60)

            Else
                'Added this else statement for normal situation 
                intMinutesToBeDeducted = intMinutesToAdd
            End If
            'End multiday Due Date SLA
        Else
            intMinutesToBeDeducted = intMinutesToAdd
        End If

        Dim dtEffectiveDateTime As Date
        'End of adjusted to
        dtEffectiveDateTime = DateAdd("n", intMinutesToBeDeducted, dteStartDayPlusAddedDays)

        If Not (IsBusinessDay(dtEffectiveDateTime)) Then
            dtEffectiveDateTime = DateAdd("n", 1440, dtEffectiveDateTime)
            If Not (IsBusinessDay(dtEffectiveDateTime)) Then
                dtEffectiveDateTime = DateAdd("n", 1440, dtEffectiveDateTime)
            End If
        End If
        Return dtEffectiveDateTime
L0:
        subGlobalErrorHandler(Err(), Erl(), "ServiceHours.GetEffectiveDueDate2", "")
    End Function

    ''' <summary>
    ''' Hour-based version of GetEffectiveDueDate2, counted from a given start time.
    ''' </summary>
    Private Function GetEffectiveDueDate2_h(ByVal intHoursToAdd As Long, dtNowDate As Date) As Date
        On Error GoTo L0

        Dim intLongestBusinessDayHours As Integer = 0

        Dim dtDateTime As Date

        Dim objTeamSettings As cTeamSettings = mVariables.objTeamSettings

        If objTeamSettings.intBusinessDayEnd <> 0 And objTeamSettings.intBusinessDayStart <> 0 Then
            intLongestBusinessDayHours = ((objTeamSettings.intBusinessDayEnd - objTeamSettings.intBusinessDayStart) + 1)
        End If

        objTeamSettings = Nothing

        Dim intHoursToBeDeducted As Long
        Dim dteStartDayPlusAddedDays As Date

        If intLongestBusinessDayHours <> 0 Then
            Dim intHoursOnAFullDay As Long = 24


            Dim intBusinessDay As Integer = 0


            If IsBusinessDay(dtNowDate) Then
                dteStartDayPlusAddedDays = dtNowDate
            Else

                intBusinessDay = 1
                If Not IsBusinessDay(DateAdd(DateInterval.Day, 1, dtNowDate)) Then
                    intBusinessDay = 2
                    If Not IsBusinessDay(DateAdd(DateInterval.Day, 2, dtNowDate)) Then
                        intBusinessDay = 3
                        If Not IsBusinessDay(DateAdd(DateInterval.Day, 3, dtNowDate)) Then
                            intBusinessDay = 4
                            If Not IsBusinessDay(DateAdd(DateInterval.Day, 4, dtNowDate)) Then
                                intBusinessDay = 5
                                If Not IsBusinessDay(DateAdd(DateInterval.Day, 5, dtNowDate)) Then
                                    intBusinessDay = 6
                                End If
                            End If
                        End If
                    End If
                End If

                dteStartDayPlusAddedDays = DateAdd(DateInterval.Day, intBusinessDay, dtNowDate)
                dteStartDayPlusAddedDays = New Date(Year(dteStartDayPlusAddedDays), Month(dteStartDayPlusAddedDays), Day(dteStartDayPlusAddedDays), 0, 0, 0)

            End If
            '*Added variables for multiday Due Date SLA
            ' First we need to know how many days the SLA will exist and on which date the SLA begins

            Dim intNumberOfDaysMultiplier As Long
            Dim intNumberOfworkingdays As Long

            If intHoursToAdd > intHoursOnAFullDay Then
                '*adjusted to To find out how many days the effective due date is away; we will calculate a new "real" due date

                intNumberOfDaysMultiplier = getLeadingNumber(intHoursToAdd / intHoursOnAFullDay)
                If intNumberOfDaysMultiplier > 0 Then
                    intNumberOfworkingdays = GetCorrectNumberOfDaysSLA(dteStartDayPlusAddedDays, intNumberOfDaysMultiplier)
                End If

                intHoursToBeDeducted = intHoursToAdd + ((intNumberOfworkingdays - intNumberOfDaysMultiplier) * 24)


                '**Solves problemn 1536: Calculation of Due Date is not correct, for more than 24 hours ahead  , it is  a normal situation ;)
            Else
                'Added this else statement for normal situation 
                intHoursToBeDeducted = intHoursToAdd
                '**End of Normal situation code
            End If
            '*End multiday Due Date SLA
        Else
            intHoursToBeDeducted = intHoursToAdd
        End If
        '*ADJUST StartHour


        dtDateTime = DateAdd("h", intHoursToBeDeducted, dteStartDayPlusAddedDays)

        If Not (IsBusinessDay(dtDateTime)) Then
            dtDateTime = DateAdd("h", 24, dtDateTime)
            If Not (IsBusinessDay(dtDateTime)) Then
                dtDateTime = DateAdd("h", 24, dtDateTime)
            End If
        End If
        '*End Adjust start hour
        Return dtDateTime
L0:
        subGlobalErrorHandler(Err(), Erl(), "ServiceHours.GetEffectiveDueDate2_h", "")
    End Function

    ''' <summary>
    ''' Receives the Double quotient as a String in the current culture's format, so the integer
    ''' part is cut at that culture's decimal separator. For example, 1200 / 540 gives "2.2222…" (or
    ''' "2,2222…") and returns 2. It always truncates and never rounds up.
    ''' </summary>
    Private Function getLeadingNumber(strDecimalFactor As String) As Long
        ' Any conversion failure leaves the result at its default of 0, and the multi-day formulas
        ' then reduce to a plain add of the period.
        On Error Resume Next
        Dim strDecimalSeparator As String
        Dim intPosDecimal As Integer
        strDecimalSeparator = System.Globalization.CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator
        If strDecimalSeparator = "" Then strDecimalSeparator = "."
        intPosDecimal = InStr(strDecimalFactor, strDecimalSeparator)
        If intPosDecimal > 0 Then
            getLeadingNumber = CLng(Left(strDecimalFactor, intPosDecimal - 1))
        Else
            getLeadingNumber = CLng(strDecimalFactor)
        End If
    End Function

    ''' <summary>
    ''' True on a business day while at least one minute boundary remains before the service end.
    ''' The service start is not checked.
    ''' </summary>
    Private Function IsServiceHours() As Boolean
        Dim bReturnValue As Boolean = False

        On Error GoTo L0
        If IsBusinessDay(Now()) Then

            Dim dteEndOfWorkingDay As Date
            dteEndOfWorkingDay = New Date(Year(Now()), Month(Now()), Day(Now()), Hour(objTeamSettings.dteServiceHourEnd), Minute(objTeamSettings.dteServiceHourEnd), Second(objTeamSettings.dteServiceHourEnd))
            Dim intMinutesLeft As Integer

            intMinutesLeft = DateDiff("n", Now(), dteEndOfWorkingDay)
            If intMinutesLeft > 0 Then
                'Still in timeframe serviceHours
                bReturnValue = True
            End If
        End If
        Return bReturnValue
L0:
        subGlobalErrorHandler(Err(), Erl(), "ServiceHours.IsServiceHours", "")
    End Function

    Private Function GetRemainingBusinessHoursToday() As Long
        ' Compares hour parts only, so minutes are ignored and the result is negative after the
        ' service end.
        Dim lngReturnValue As Long = Hour(objTeamSettings.dteServiceHourEnd) - Hour(Now())
        Return lngReturnValue
    End Function

    ''' <summary>
    ''' Weekday with vbSunday numbers Sunday 1 to Saturday 7. The configured range is inclusive and
    ''' cannot wrap past Saturday, so a start after the end, or both at 0, matches no day.
    ''' </summary>
    Private Function IsBusinessDay(dtDate As Date) As Boolean
        On Error GoTo L0

        Dim intReturnValue As Boolean


        Dim intWeekday As Integer
        intWeekday = Weekday(dtDate, vbSunday)

        If intWeekday >= objTeamSettings.intBusinessDayStart And intWeekday <= objTeamSettings.intBusinessDayEnd Then
            intReturnValue = True
        End If

        Return intReturnValue
L0:
        subGlobalErrorHandler(Err(), Erl(), "ServiceHours.IsBusinessDay", "")
    End Function

    ''' <summary>
    ''' Service day length in whole hours, counted as hour boundaries crossed; 24 when service hours
    ''' are off.
    ''' </summary>
    Public Function GetServiceHoursInterval() As Long
        On Error GoTo l0

        Dim dteServiceHourStart As Date
        Dim dteServiceHourEnd As Date
        Dim lngReturnValue As Long

        If objTeamSettings.intServiceHoursEnabled <> 0 Then

            'calculate the minutes
            dteServiceHourStart = New Date(Year(Now()), Month(Now()), Day(Now()), Hour(objTeamSettings.dteServiceHourStart), Minute(objTeamSettings.dteServiceHourStart), Second(objTeamSettings.dteServiceHourStart))
            dteServiceHourEnd = New Date(Year(Now()), Month(Now()), Day(Now()), Hour(objTeamSettings.dteServiceHourEnd), Minute(objTeamSettings.dteServiceHourEnd), Second(objTeamSettings.dteServiceHourEnd))

            'calculate the hours
            lngReturnValue = DateDiff("h", dteServiceHourStart, dteServiceHourEnd)
        Else
            lngReturnValue = 24
        End If
        Return lngReturnValue
l0:
        subGlobalErrorHandler(Err(), Erl(), "ServiceHours.IsBusinessDay", "")
    End Function

    ''' <summary>
    ''' Turns a number of working days counted from dtDate into calendar days by adding the
    ''' non-business days of each weekend crossed.
    ''' </summary>
    Private Function GetCorrectNumberOfDaysSLA(ByVal dtDate As Date, ByVal intWorkingDays As Integer) As Integer
        On Error GoTo L0

        Dim intWeekday As Integer
        intWeekday = Weekday(dtDate, vbSunday)

        Dim intSDayDifferent As Integer
        ' Business days left in dtDate's week, counting dtDate itself: Thursday (5) in a week
        ' ending on day 6 leaves 2.
        intSDayDifferent = objTeamSettings.intBusinessDayEnd - intWeekday + 1


        If intWorkingDays <= intSDayDifferent Then
            'class 1: Due date is in the same business week
            GetCorrectNumberOfDaysSLA = intWorkingDays
        Else

            'class2: working days are outside the business week
            Dim intBusDayPerWeeks As Integer
            intBusDayPerWeeks = objTeamSettings.intBusinessDayEnd - objTeamSettings.intBusinessDayStart + 1

            Dim intRemainingDays As Integer
            intRemainingDays = intWorkingDays - intSDayDifferent

            If intRemainingDays > intBusDayPerWeeks Then

                Dim intNumberOfWeeks As Integer

                intNumberOfWeeks = getLeadingNumber(intRemainingDays / intBusDayPerWeeks)
                ' A partial week still crosses a weekend, so it is rounded up.
                If intRemainingDays Mod intBusDayPerWeeks > 0 Then
                    intNumberOfWeeks = intNumberOfWeeks + 1
                End If

                ' Example from Thursday with 9 working days in a Monday to Friday week: 7 remain
                ' after this week, 7 / 5 gives 1 week plus 1 for the remainder, so 9 + 2 × 2 = 13
                ' calendar days.
                GetCorrectNumberOfDaysSLA = intWorkingDays + ((7 - intBusDayPerWeeks) * intNumberOfWeeks)
            Else
                ' The remainder fits in at most one more business week, so exactly one weekend is
                ' added.
                GetCorrectNumberOfDaysSLA = intWorkingDays + (7 - intBusDayPerWeeks)
            End If
        End If
        Return GetCorrectNumberOfDaysSLA
L0:
        subGlobalErrorHandler(Err(), Erl(), "ServiceHours.GetCorrectNumberOfDaysSLA", "")
    End Function


End Module
