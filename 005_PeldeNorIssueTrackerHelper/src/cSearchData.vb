''' <summary>
''' Turns one SharePoint list item into a dictionary keyed by the configured Outlook field names,
''' then writes that dictionary into a reporting DataRow. FromSharePointListItem must run first. It
''' rebuilds dicList from the item's mapped columns, formatting each value through FormatFieldValue,
''' and can append calculated durations and a total cost priced through GetRateInHour. GetValue and
''' ToRS only read dicList; ToRS uses GetDBType to pick each value's type and GetSQLFriendlyField to
''' name custom columns. Behaviour throughout depends on the shared objTeamSettings and
''' objSelectedConfigureList, and most methods send failures to subGlobalErrorHandler along with the
''' Erl line label.
''' </summary>
Public Class cSearchData

    ''' <summary>
    ''' Holds the values of one list item, keyed by Outlook field name. FromSharePointListItem
    ''' replaces it with a new dictionary on every call. Mapped entries hold the String that
    ''' FormatFieldValue returns, which is Nothing when a date did not validate. Calculated entries
    ''' hold the duration helper's result or a Double cost. Entries are added with Add, so a second
    ''' entry under an existing key raises and sends the procedure to its handler.
    ''' </summary>
    Public dicList As New Dictionary(Of String, Object)
    ''' <summary>
    ''' Set from the item's Attachments field only when the item has field values. For an empty item
    ''' it keeps whatever the previous call left.
    ''' </summary>
    Public HasAttachments As Boolean = False

    ''' <summary>
    ''' Appended after a space to hour durations when blnOLAP is False, which makes the value text
    ''' ending in " hrs". CONST_MINS below does the same for minute durations, while day durations
    ''' get no suffix.
    ''' </summary>
    Private CONST_HRS As String = "hrs"
    Private CONST_MINS As String = "mins"

    ''' <summary>
    ''' Fills dicList in two stages: first the mapped field values formatted by FormatFieldValue,
    ''' then, only when blnNoCalculatedFields is False, the calculated fields. Open duration runs
    ''' from Created to ResolvedDate, raise from ReceivedTime to Created, response from Created to
    ''' FirstResponseTime, resolution from Created to ResolvedDate for resolved items only, and
    ''' breach from DueDate to ResolvedDate. A missing or invalid ResolvedDate becomes a fixed
    ''' year-4501 date for open and breach. With blnOLAP each duration is a Mins and Hrs pair with
    ''' no text suffix, and an unresolved item gets 0 for both resolution entries; otherwise each is
    ''' one entry whose unit follows intShowDurationInReportIn.
    ''' </summary>
    Public Sub FromSharePointListItem(objItem As Microsoft.SharePoint.Client.ListItem, Optional blnNoCalculatedFields As Boolean = True, Optional blnOLAP As Boolean = False)
10:     On Error GoTo L0

20:     Const THIS_PROC As String = "SearchData.FromSharePointListItem"

30:     Dim strInternalColumnName As String
40:     Dim strField As String
50:     Dim dicListItems As Dictionary(Of String, Object)

70:     dicList = New Dictionary(Of String, Object)

80:     dicListItems = objItem.FieldValues
90:     If dicListItems.Count > 0 Then
            'for atatchments
100:        HasAttachments = objItem("Attachments")

120:        For Each strInternalColumnName In dicListItems.Keys
                'Create an instance of the Field out of the current Row
130:            strField = objSelectedConfigureList.Mappings.GetOutlookField(strInternalColumnName)

140:            If Not strField = "" Then
150:                dicList.Add(strField, FormatFieldValue(strField, dicListItems(strInternalColumnName)))
160:            End If
170:        Next

110:        Dim blnResolved As Boolean = fncNZ(dicList("Resolved"), VariantType.Boolean)

180:        If Not blnNoCalculatedFields Then
                'Create custom field Open Duration
                '---------------------------------
                '10/03/2012: In Seconds
                '======================

                'User has selected to see opened duration.
190:            Dim dtOpenDate As Date
200:            Dim dtResolvedDate As Date
210:            Dim value As Object
220:            If dicList.ContainsKey("Created") Then
230:                dtOpenDate = dicList("Created")
240:                If dicList.ContainsKey("ResolvedDate") Then
250:                    dtResolvedDate = dicList("ResolvedDate")
260:                    If Not IsValidDate(dtResolvedDate) Then
270:                        dtResolvedDate = DateSerial(4501, 1, 1)
280:                    End If
290:                Else
300:                    dtResolvedDate = DateSerial(4501, 1, 1)
310:                End If

                    'if the report needs to run against a OLAP cube in the future, then >maybe< better results could be achieved
                    ' if durations are not masked and calculated in seconds and in full details. So its better to mask the values
                    'maintained in seconds in all cases.
320:                If Not blnOLAP Then
330:                    If objTeamSettings.intShowDurationInReportIn = eShowDurationInReportIn.inDays Then
340:                        value = fncDurationBetweenTwoDates(dtOpenDate, dtResolvedDate, eDurationDisplayMode.Days, True)
350:                    ElseIf objTeamSettings.intShowDurationInReportIn = eShowDurationInReportIn.inHours Then
360:                        value = fncDurationBetweenTwoDates(dtOpenDate, dtResolvedDate, eDurationDisplayMode.Hours, True) & " " & CONST_HRS
370:                    Else
380:                        value = fncDurationBetweenTwoDates(dtOpenDate, dtResolvedDate, eDurationDisplayMode.Minutes, True) & " " & CONST_MINS
390:                    End If
400:                    dicList.Add("OpenDuration", value)
410:                Else
420:                    value = fncDurationBetweenTwoDates(dtOpenDate, dtResolvedDate, eDurationDisplayMode.Minutes, True)
430:                    dicList.Add("OpenDurationMins", value)

440:                    value = fncDurationBetweenTwoDates(dtOpenDate, dtResolvedDate, eDurationDisplayMode.Hours, True)
450:                    dicList.Add("OpenDurationHrs", value)
460:                End If

470:            End If

                'Create custom field Raise Duration
                '----------------------------------
                '10/03/2012: In Seconds
                '======================

                'User has selected to see raise duration.
480:            If dicList.ContainsKey("Created") And dicList.ContainsKey("ReceivedTime") Then
490:                dtResolvedDate = dicList("Created")
500:                If dicList.ContainsKey("ReceivedTime") Then
510:                    dtOpenDate = dicList("ReceivedTime")
520:                    If IsValidDate(dtOpenDate) Then
530:                        If Not blnOLAP Then
540:                            If objTeamSettings.intShowDurationInReportIn = eShowDurationInReportIn.inDays Then
550:                                value = fncDurationBetweenTwoDates(dtOpenDate, dtResolvedDate, eDurationDisplayMode.Days, True)
560:                            ElseIf objTeamSettings.intShowDurationInReportIn = eShowDurationInReportIn.inHours Then
570:                                value = fncDurationBetweenTwoDates(dtOpenDate, dtResolvedDate, eDurationDisplayMode.Hours, True) & " " & CONST_HRS
580:                            Else
590:                                value = fncDurationBetweenTwoDates(dtOpenDate, dtResolvedDate, eDurationDisplayMode.Minutes, True) & " " & CONST_MINS
600:                            End If
610:                            dicList.Add("RaiseDuration", value)
620:                        Else
630:                            value = fncDurationBetweenTwoDates(dtOpenDate, dtResolvedDate, eDurationDisplayMode.Minutes, True)
640:                            dicList.Add("RaiseDurationMins", value)

650:                            value = fncDurationBetweenTwoDates(dtOpenDate, dtResolvedDate, eDurationDisplayMode.Hours, True)
660:                            dicList.Add("RaiseDurationHrs", value)
670:                        End If
680:                    End If
690:                End If
700:            End If

                'Create custom field Response Duration
                '-------------------------------------
                '10/03/2012: In Seconds
                '======================

                'User has selected to see Response duration.
710:            If dicList.ContainsKey("Created") And dicList.ContainsKey("FirstResponseTime") Then
720:                dtOpenDate = dicList("Created")
730:                If dicList.ContainsKey("FirstResponseTime") Then
740:                    dtResolvedDate = dicList("FirstResponseTime")
750:                    If IsValidDate(dtResolvedDate) Then
760:                        If Not blnOLAP Then
790:                            If objTeamSettings.intShowDurationInReportIn = eShowDurationInReportIn.inDays Then
800:                                value = fncDurationBetweenTwoDates(dtOpenDate, dtResolvedDate, eDurationDisplayMode.Days, True)
810:                            ElseIf objTeamSettings.intShowDurationInReportIn = eShowDurationInReportIn.inHours Then
820:                                value = fncDurationBetweenTwoDates(dtOpenDate, dtResolvedDate, eDurationDisplayMode.Hours, True) & " " & CONST_HRS
830:                            Else
840:                                value = fncDurationBetweenTwoDates(dtOpenDate, dtResolvedDate, eDurationDisplayMode.Minutes, True) & " " & CONST_MINS
850:                            End If
860:                            dicList.Add("ResponseDuration", value)
870:                        Else
880:                            value = fncDurationBetweenTwoDates(dtOpenDate, dtResolvedDate, eDurationDisplayMode.Minutes, True)
890:                            dicList.Add("ResponseDurationMins", value)

900:                            value = fncDurationBetweenTwoDates(dtOpenDate, dtResolvedDate, eDurationDisplayMode.Hours, True)
910:                            dicList.Add("ResponseDurationHrs", value)
920:                        End If
770:                    End If
930:                End If
940:            End If

                'Create custom field Resolution Duration
                '---------------------------------------
                '10/03/2012: In Seconds
                '======================

                ''User has selected to see resolution duration.
950:            If dicList.ContainsKey("Created") And dicList.ContainsKey("ResolvedDate") Then
960:                If blnResolved Then
970:                    dtOpenDate = dicList("Created")
980:                    dtResolvedDate = dicList("ResolvedDate")
990:                    If IsValidDate(dtResolvedDate) Then
1000:                       If Not blnOLAP Then
1010:                           If objTeamSettings.intShowDurationInReportIn = eShowDurationInReportIn.inDays Then
1020:                               value = fncDurationBetweenTwoDates(dtOpenDate, dtResolvedDate, eDurationDisplayMode.Days, False)
1030:                           ElseIf objTeamSettings.intShowDurationInReportIn = eShowDurationInReportIn.inHours Then
1040:                               value = fncDurationBetweenTwoDates(dtOpenDate, dtResolvedDate, eDurationDisplayMode.Hours, False) & " " & CONST_HRS
1050:                           Else
1060:                               value = fncDurationBetweenTwoDates(dtOpenDate, dtResolvedDate, eDurationDisplayMode.Minutes, False) & " " & CONST_MINS
1070:                           End If
1080:                           dicList.Add("ResolutionDuration", value)
1090:                       Else
1100:                           value = fncDurationBetweenTwoDates(dtOpenDate, dtResolvedDate, eDurationDisplayMode.Minutes, False)
1110:                           dicList.Add("ResolutionDurationMins", value)

1120:                           value = fncDurationBetweenTwoDates(dtOpenDate, dtResolvedDate, eDurationDisplayMode.Hours, False)
1130:                           dicList.Add("ResolutionDurationHrs", value)
1140:                       End If
1150:                   End If
1160:               Else
                        'Consider resolution time as null - to tally with number of tickets resolved in a reporting period
1170:                   If blnOLAP Then
1180:                       dicList.Add("ResolutionDurationMins", 0)
1190:                       dicList.Add("ResolutionDurationHrs", 0)
1200:                   End If
1210:               End If
1220:           End If

                'Create custom field Breach Duration
                '-----------------------------------
                '10/03/2012: In Seconds
                '======================

                'User has selected to see breach duration.
1230:           If dicList.ContainsKey("DueDate") Then
1240:               dtOpenDate = dicList("DueDate")
1250:               If IsValidDate(dtOpenDate) Then
1260:                   If dicList.ContainsKey("ResolvedDate") Then
1270:                       dtResolvedDate = dicList("ResolvedDate")
1280:                       If Not IsValidDate(dtResolvedDate) Then
1290:                           dtResolvedDate = DateSerial(4501, 1, 1)
1300:                       End If
1310:                   Else
1320:                       dtResolvedDate = DateSerial(4501, 1, 1)
1330:                   End If
1340:                   If Not blnOLAP Then
1350:                       If objTeamSettings.intShowDurationInReportIn = eShowDurationInReportIn.inDays Then
1360:                           value = fncDurationBetweenTwoDates(dtOpenDate, dtResolvedDate, eDurationDisplayMode.Days, False)
1370:                       ElseIf objTeamSettings.intShowDurationInReportIn = eShowDurationInReportIn.inHours Then
1380:                           value = fncDurationBetweenTwoDates(dtOpenDate, dtResolvedDate, eDurationDisplayMode.Hours, False) & " " & CONST_HRS
1390:                       Else
1400:                           value = fncDurationBetweenTwoDates(dtOpenDate, dtResolvedDate, eDurationDisplayMode.Minutes, False) & " " & CONST_MINS
1410:                       End If
1420:                       dicList.Add("BreachDuration", value)
1430:                   Else
1440:                       value = fncDurationBetweenTwoDates(dtOpenDate, dtResolvedDate, eDurationDisplayMode.Minutes, False)
1450:                       dicList.Add("BreachDurationMins", value)

1460:                       value = fncDurationBetweenTwoDates(dtOpenDate, dtResolvedDate, eDurationDisplayMode.Hours, False)
1470:                       dicList.Add("BreachDurationHrs", value)
1480:                   End If
1490:               End If
1500:           End If
                'Create custom field Total Cost
                '-------------------------------
                'User has selected to see Total Cost
1510:           If dicList.ContainsKey("TimeSpent") Then
1520:               Dim dblTimeSpent As Double = GetValidDoubleValue(dicList("TimeSpent"))
                    'if time spent exists and is greater than zero
1530:               If dblTimeSpent > 0 Then
1540:                   Dim dblTimeSpentInHours As Double = 0

                        'time spent is in minutes. however, if rate is defined hourly then to tally
                        'minutes need to conver to number of hours
1550:                   Select Case objTeamSettings.intTakeTimeSpentAs
                            ' Converts TimeSpent to hours. With eTakeTimeSpentAs.Minutes a
                            ' TimeSpent of 90 gives 1.5, and with Days a value of 2 gives 48. A
                            ' setting that matches none of the three cases leaves the hours at 0,
                            ' so the cost added below is 0. Items whose time spent is zero or
                            ' negative get no TotalCost entry at all.
                            Case eTakeTimeSpentAs.Minutes
1560:                           dblTimeSpentInHours = dblTimeSpent / 60
1570:                       Case eTakeTimeSpentAs.Hours
1580:                           dblTimeSpentInHours = dblTimeSpent
1590:                       Case eTakeTimeSpentAs.Days
1600:                           dblTimeSpentInHours = dblTimeSpent * 24
1610:                   End Select

1620:                   Dim dblTotalCost As Double
                        'Get the correct rate at which the TimeSpent is calculated from Cconfiguration
1630:                   Select Case objTeamSettings.intRateToTakeInStatistics
                            ' intRateToTakeInStatistics picks the rate source: 0 looks up the
                            ' technician by lowercased AssignTo, 1 the problem category by its
                            ' exact text, 2 the fixed rate in the team settings, and 3 the item's
                            ' own Rate entry. Each rate goes through GetRateInHour before the
                            ' multiplication; for example, a rate of 240 with intTakeRateAs 1
                            ' gives 10 per hour, so 1.5 hours costs 15. When the lookup finds
                            ' nothing or the rate text fails CDbl, the cost stays 0 and TotalCost
                            ' is still added as 0. The Resume Next set in cases 2 and 3 stays in
                            ' force for the rest of the procedure.
                            Case 0
                                'Technician
1640:                           If dicList.ContainsKey("AssignTo") Then
1650:                               Dim strOwner As String = dicList("AssignTo")
1660:                               If Not strOwner = "" Then
1670:                                   If objTeamSettings.dicTechnicians.dicList.ContainsKey(LCase(strOwner)) Then
1680:                                       Dim objTech As cTechnician = objTeamSettings.dicTechnicians.dicList(LCase(strOwner))
1690:                                       dblTotalCost = GetRateInHour(objTech.Rate) * dblTimeSpentInHours
1700:                                   End If
1710:                               End If
1720:                           End If
1730:                       Case 1
                                'Problem Category
1740:                           If dicList.ContainsKey("ProblemCategory") Then
1750:                               Dim varCategory As String = dicList("ProblemCategory")
1760:                               If Not varCategory = "" Then
1770:                                   If objTeamSettings.dicProblemCategories.dicList.ContainsKey(varCategory) Then
1780:                                       Dim objHRate As cHourlyRate = objTeamSettings.dicProblemCategories.dicList(varCategory)
1790:                                       dblTotalCost = GetRateInHour(objHRate.Rate) * dblTimeSpentInHours
1800:                                   End If
1810:                               End If
1820:                           End If
1830:                       Case 2
                                'Fixed Value
1840:                           On Error Resume Next   'for converting rate from string to double
1850:                           Dim dblRate As Double = 0
1860:                           dblRate = CDbl(objTeamSettings.strFixedRate)
1870:                           Err.Clear()
1880:                           dblTotalCost = GetRateInHour(dblRate) * dblTimeSpentInHours
1890:                       Case 3
                                'Fixed Value based on the Listitem
1900:                           If dicList.ContainsKey("Rate") Then
1910:                               On Error Resume Next   'for converting rate from string to double
1920:                               Dim dblRate As Double = 0
1930:                               dblRate = CDbl(dicList("Rate"))
1940:                               Err.Clear()
1950:                               dblTotalCost = GetRateInHour(dblRate) * dblTimeSpentInHours
1960:                           End If

1970:                   End Select
                        'total cost is only relevant if report is against the OLAP server cube
1980:                   dicList.Add("TotalCost", dblTotalCost)
1990:               End If
2000:           End If
2010:       End If
2020:   End If

2030:   Exit Sub

' Reached on any failure before a Resume Next takes over. One example is a mapping set that yields
' no Resolved entry, because that key is read directly before any calculated field is built. The
' error is reported with its Erl label, and dicList keeps the entries already added.
L0:
2040:   Call subGlobalErrorHandler(Err, Erl(), THIS_PROC, "")

    End Sub
    ''' <summary>
    ''' Divides the configured rate by the number of hours that objTeamSettings.intTakeRateAs says
    ''' it covers. Setting 0 returns the rate unchanged, 1 divides it by 24, and 2 divides it by
    ''' strTakeRateAsCustom read as a number. For example, a rate of 240 gives 240, 10 and, with a
    ''' custom value of 8, 30. FromSharePointListItem multiplies the result by the time spent in
    ''' hours to get TotalCost.
    ''' </summary>
    Public Function GetRateInHour(intRate As Double) As Double
        '---------------------------------------------------------
        'input -> day, fixed in config, on listitem
        'output -> hour
        'e.g. if rate for a technician is defined as Rs. 20000/month
        'then the technician has to be paid Rs. 20000 for a 30 days month
        'this works at Rs. 666.67 per day or 27.777 per hour
        'hence, if time spent is noted as '6' hrs, the total cost
        'is 27.777 per hr * 6 hr => ~ Rs. 166
        '---------------------------------------------------------
10:     On Error GoTo L0

        Const THIS_PROC As String = "SearchData.GetTimeSpentInActualDuration"

20:     Dim dblRateInHour As Double = 0

30:     Select Case objTeamSettings.intTakeRateAs
            ' Case labels are the numeric values of intTakeRateAs. Case 2 reads the custom divisor
            ' under Resume Next, so text that CDbl cannot read leaves the divisor at 0 without
            ' reaching the handler.
            Case 0  'day
40:             dblRateInHour = intRate
50:         Case 1  'hour
60:             dblRateInHour = intRate / 24    'hourly rate
70:         Case 2  'custom
80:             Dim dblDayInHoursFormat As Double = 0     'we need to get the number of hours that is representative of a day
                'not required to handle exception in the current scenario
90:             On Error Resume Next   'for converting rate from string to double
100:            dblDayInHoursFormat = CDbl(objTeamSettings.strTakeRateAsCustom)
110:            Err.Clear()
120:            dblRateInHour = intRate / dblDayInHoursFormat
130:    End Select

        ' Any intTakeRateAs outside 0 to 2 leaves the result at 0, which makes the caller's cost
        ' 0.
        GetRateInHour = dblRateInHour

Done:
140:    Exit Function

' The result is assigned only after the Select, so an error reported here leaves the function's
' default 0.
L0:
150:    Call subGlobalErrorHandler(Err, Erl(), THIS_PROC, "")

    End Function

    ''' <summary>
    ''' Turns field text into number text for TimeSpent, Rate and numeric or currency custom fields.
    ''' Empty text gives the literal 0.00, and so does Nothing, since VB compares it equal to "".
    ''' Other text goes through GetValidDoubleValue and back to String by default conversion, so no
    ''' fixed number of decimals is applied. If that call raises, the Resume Next keeps the original
    ''' text instead.
    ''' </summary>
    Private Function GetFormattedNumberCurrency(strValue As String) As String
10:     On Error GoTo L0

        Const THIS_PROC As String = "SearchData.GetFormattedNumberCurrency"

20:     Dim strFormatted As String = ""
30:     If Not strValue = "" Then
40:         On Error Resume Next
50:         strFormatted = GetValidDoubleValue(strValue)
60:         If Err.Number <> 0 Then
70:             strFormatted = strValue
80:         End If
90:     Else
100:        strFormatted = "0.00"
110:    End If

120:    GetFormattedNumberCurrency = strFormatted

Done:
130:    Exit Function

L0:
140:    Call subGlobalErrorHandler(Err, Erl(), THIS_PROC, "")

    End Function
    ''' <summary>
    ''' Chooses a conversion by Outlook field name. TimeSpent and Rate become number text. The
    ''' listed date fields are parsed by GetCuluturedDate and kept only when IsValidDate accepts
    ''' them. User fields go through GetUsersFromSharePointFieldValue. Any other name has every CF_
    ''' removed and is looked up among the configured custom fields: Currency and Numeric types get
    ''' number handling, Date/Time gets date handling, and other types pass through. A configured
    ''' Name that differs from the stripped key yields Nothing. The String return type means
    ''' accepted dates come back as text.
    ''' </summary>
    Private Function FormatFieldValue(OutlookField As String, strText As Object) As String 'this inbuilt function returns string value
        Const THIS_PROC = "cSPData.FormatFieldValue"

10:     On Error GoTo L23

        Dim dtDate As Date

20:     Select Case OutlookField

            Case "TimeSpent", "Rate"
30:             FormatFieldValue = GetFormattedNumberCurrency(strText)

40:         Case "CreationTime", "StartDate", "EndDate", "LastModificationTime", "ReplyTime", "ResolvedDate", "DueDate", "Created", "ResponseDate", "ReceivedTime", "FirstResponseTime", "Modified"
                ' A date that IsValidDate rejects leaves the result Nothing. The caller still adds
                ' the key, so the ContainsKey tests in FromSharePointListItem pass, and reading
                ' the value back as a Date gives the default Date.
                dtDate = GetCuluturedDate(strText)
                If IsValidDate(dtDate) Then
50:                 FormatFieldValue = dtDate
                End If

60:         Case "AssignTo", "Author", "SenderName", "Editor"
70:             FormatFieldValue = GetUsersFromSharePointFieldValue(strText)

80:         Case Else
                'not custom list field
                'need to convert to custom field label for searching in the configuration
90:             Dim CustomField As String = ""
100:            CustomField = Replace(OutlookField, "CF_", "")
110:            If objTeamSettings.objCustomFields.dicList.ContainsKey(CustomField) Then
                    'this is date value which has to be almost convereted to date
                    'this is very peculiar case because sharepoint adds a day to the stored date
                    'in Need Date custom field only
130:                On Error Resume Next
140:                Dim objCF As cCustomField = objTeamSettings.objCustomFields.dicList(CustomField)
150:                Err.Clear()
160:                On Error GoTo L23
170:                If Not objCF Is Nothing Then
180:                    If objCF.Name = CustomField Then
190:                        If objCF.Type = "Currency" Or objCF.Type = "Numeric" Then
200:                            FormatFieldValue = GetFormattedNumberCurrency(strText)
210:                        ElseIf objCF.Type = "Date/Time" Then
                                dtDate = GetCuluturedDate(strText)
                                If IsValidDate(dtDate) Then
220:                                FormatFieldValue = dtDate
                                End If
230:                        Else
240:                            FormatFieldValue = strText
250:                        End If
260:                    End If
270:                Else
280:                    FormatFieldValue = strText
290:                End If
300:            Else
310:                FormatFieldValue = strText
320:            End If
        End Select

Done:
330:    Exit Function
L23:
340:    Call subGlobalErrorHandler(Err, Erl(), THIS_PROC, "")
    End Function
#Region "Accessin fixed field values"
    ''' <summary>
    ''' Reads one entry as text for ad hoc use. A missing key or DBNull gives "", a stored Nothing
    ''' gives Nothing, and anything else goes through VB's implicit String conversion. It depends
    ''' only on dicList, so it reflects the last FromSharePointListItem call.
    ''' </summary>
    Public Function GetValue(strOutlookField As String) As String
        '-----------------------------------------------
        'Copied from zData
        'To access column values in an adhoc manner
        '-----------------------------------------------
10:     On Error GoTo L0

        Const THIS_PROC As String = "cSPData.GetValue"

20:     If dicList.ContainsKey(strOutlookField) Then
30:         If IsDBNull(dicList(strOutlookField)) Then
40:             GetValue = ""
50:         Else
60:             GetValue = dicList(strOutlookField)
70:         End If
80:     Else
90:         GetValue = ""
100:    End If

110:    Exit Function

L0:
120:    Call subGlobalErrorHandler(Err, Erl(), THIS_PROC, "")
    End Function
#End Region
    ''' <summary>
    ''' Copies dicList into a DataRow whose columns must already exist, and writes nothing when the
    ''' mappings are empty. For each configured mapping present in dicList, it converts the value to
    ''' the type GetDBType reports and picks a column. Fields that IsCustomFieldList accepts lose
    ''' CL_ and pass through GetSQLFriendlyField. Fields that IsCustomFieldOthers accepts lose CF_
    ''' and are handled the same way, unless the configured type is Note. Other fields use the
    ''' Outlook name unchanged, with Nothing written as DBNull. Afterwards it copies fixed keys,
    ''' derives TicketType from Resolved, and records the list key and prefix code.
    ''' </summary>
    Public Sub ToRS(ByRef objRow As DataRow, objMappings As cMappings)
10:     On Error GoTo L0

20:     Dim objMap As cMapping
30:     Dim value As Object    'this stores the value field
40:     Dim key As String = ""
50:     Dim cField As cCustomField
60:     Dim objDateValue As Date
70:     Dim aa As String = ""

        Const THIS_PROC As String = "cData.SetRecordset"

        'look for columns in SharePoint that are not defined in Configuration.xml
        'and look for mappings in the configuration that have their equivalents in SharePoint
80:     With objRow
90:         If objMappings.dicList.Count > 0 Then
100:            For Each objMap In objMappings.dicList.Values
                    'set the value object using data from ItemValues collection
                    'items added are read from configuration list
                    'thus search should happen on the Configuration object and not List item

110:                If dicList.ContainsKey(objMap.OutlookField) Then
120:                    value = dicList(objMap.OutlookField)

130:                    If Not IsDBNull(value) Then
140:                        Select Case GetDBType(objMap.OutlookField)
                                ' Converts by GetDBType. For example, Resolved text goes through
                                ' CBool, Size through CLng and TimeSpent through CDbl, and date
                                ' fields are parsed again by GetCuluturedDate from the text
                                ' FormatFieldValue produced. A type that matches no case leaves
                                ' the value as stored; this includes the Empty that GetDBType
                                ' returns when a custom field's name check fails. Once a custom
                                ' field has been written, the Resume Next set there also covers
                                ' these conversions for the remaining mappings.
                                Case VariantType.String, VariantType.Char
150:                                value = CStr(value)
160:                            Case VariantType.Boolean
170:                                value = CBool(value)
180:                            Case VariantType.Currency
                                    'CDbl does not take null string
190:                                value = CDbl(value)
200:                            Case VariantType.Date
210:                                value = GetCuluturedDate(value)
220:                            Case VariantType.Long
230:                                value = CLng(value)
240:                            Case VariantType.Integer
250:                                value = CInt(value)
260:                            Case VariantType.Double
270:                                value = CDbl(value)
280:                        End Select
                        Else
290:                        Select Case GetDBType(objMap.OutlookField)
                                ' DBNull gets a placeholder for its type: a single space for text,
                                ' and 0 for booleans and numbers. Dates get the never-assigned
                                ' objDateValue, which is the default Date.
                                Case VariantType.String, VariantType.Char
300:                                value = " "
310:                            Case VariantType.Boolean
320:                                value = 0
330:                            Case VariantType.Currency
340:                                value = CDbl("0")
350:                            Case VariantType.Date
360:                                value = objDateValue
370:                            Case VariantType.Integer, VariantType.Long
380:                                value = 0
390:                            Case VariantType.Double
400:                                value = 0
410:                        End Select
                        End If

420:                    If IsCustomFieldList(objMap.OutlookField) Then
                            'this is custom list
                            'SharePoint does not add a prefix as CL, instead, a number 0;#
                            'need to add this back
430:                        key = Replace(objMap.OutlookField, "CL_", "")
440:                        .Item(GetSQLFriendlyField(key)) = value
510:                    ElseIf IsCustomFieldOthers(objMap.OutlookField) Then
520:                        key = Replace(objMap.OutlookField, "CF_", "")
530:                        If objTeamSettings.objCustomFields.dicList.ContainsKey(key) Then
540:                            cField = objTeamSettings.objCustomFields.dicList(key)
                                'dont write 'notes' to database
550:                            If Not cField.Type = "Note" Then
560:                                On Error Resume Next
570:                                .Item(GetSQLFriendlyField(key)) = value
580:                            End If
590:                        End If
600:                    Else
610:                        aa = "Outlook Field=" & objMap.OutlookField & vbNewLine & "SQL field name=" & GetSQLFriendlyField(objMap.OutlookField)
                            'these are the standard fields
620:                        .Item(objMap.OutlookField) = If(value, DBNull.Value)
630:                    End If
640:                End If
650:            Next

660:            On Error GoTo L0

                'this is a calculated column and not a custom column
                'this is to make reporting simply by way of sql builder
670:            If dicList.ContainsKey("Total Cost") Then
680:                value = dicList("Total Cost")
690:                .Item("TotalCost") = value
700:            End If
710:            If dicList.ContainsKey("Open Duration (Mins)") Then
720:                value = dicList("Open Duration (Mins)")
730:                .Item("OpenDurationMins") = value
740:            End If
750:            If dicList.ContainsKey("Open Duration (Hrs)") Then
760:                value = dicList("Open Duration (Hrs)")
770:                .Item("OpenDurationHrs") = value
780:            End If
790:            If dicList.ContainsKey("Resolution Duration (Mins)") Then
800:                value = dicList("Resolution Duration (Mins)")
810:                .Item("ResolutionDurationMins") = value
820:            End If
830:            If dicList.ContainsKey("Resolution Duration (Hrs)") Then
840:                value = dicList("Resolution Duration (Hrs)")
850:                .Item("ResolutionDurationHrs") = value
860:            End If
870:            If dicList.ContainsKey("Breach Duration (Mins)") Then
880:                value = dicList("Breach Duration (Mins)")
890:                .Item("BreachDurationMins") = value
900:            End If
910:            If dicList.ContainsKey("Breach Duration (Hrs)") Then
920:                value = dicList("Breach Duration (Hrs)")
930:                .Item("BreachDurationHrs") = value
940:            End If
950:            If dicList.ContainsKey("Raise Duration (Mins)") Then
960:                value = dicList("Raise Duration (Mins)")
970:                .Item("RaiseDurationMins") = value
980:            End If
990:            If dicList.ContainsKey("Raise Duration (Hrs)") Then
1000:               value = dicList("Raise Duration (Hrs)")
1010:               .Item("RaiseDurationHrs") = value
1020:           End If
1030:           If dicList.ContainsKey("Response Duration (Mins)") Then
1040:               value = dicList("Response Duration (Mins)")
1050:               .Item("ResponseDurationMins") = value
1060:           End If
1070:           If dicList.ContainsKey("Response Duration (Hrs)") Then
1080:               value = dicList("Response Duration (Hrs)")
1090:               .Item("ResponseDurationHrs") = value
1100:           End If

                'add mandatory calculated fields to data table
1110:           If dicList.ContainsKey("Created") Then
1120:               value = dicList("Created")
1130:               .Item("Created") = value
1140:           End If

1150:           If dicList.ContainsKey("Modified") Then
1160:               value = dicList("Modified")
1170:               .Item("Modified") = value
1180:           End If

1190:           If dicList.ContainsKey("Author") Then
1200:               value = dicList("Author")
1210:               .Item("Author") = value
1220:           End If

1230:           If dicList.ContainsKey("ID") Then
1240:               value = dicList("ID")
1250:               .Item("ID") = value
1260:           End If

1270:           On Error Resume Next
1280:           value = ""
1290:           value = dicList("Resolved")
1300:           .Item("TicketType") = TicketType(value)

                'this is a small hack to shift prefix code to last column
                'added SPList because on updating list name from prefix selected on launch pad screen
                'SPList and PrefixCode are taken as strings from the screen rather than the actual
                '.NET object SharePointConfiguration
                value = GetKeyFromConfiguredListObject(objSelectedConfigureList)
                ' These lines still run under the Resume Next set before TicketType. If Resolved
                ' is absent, its read fails, value stays "", and TicketType returns LANG_ONGOING.
                ' A missing SharePointList or PrefixCode column is likewise skipped.
                .Item("SharePointList") = value

1320:           value = objSelectedConfigureList.PrefixCode
1330:           .Item("PrefixCode") = value

1310:           Err.Clear()

1340:           objMap = Nothing
1350:       End If
1360:   End With

Done:
        Exit Sub
' aa holds the Outlook and SQL-friendly names of the last standard field reached, which gives the
' handler context for a failing column write.
L0:
1370:   Call subGlobalErrorHandler(Err, Erl(), THIS_PROC, aa)

    End Sub
    ''' <summary>
    ''' Turns a field name into a column name by deleting every dot, then replacing each space with
    ''' an underscore. For example, "Ver. No" becomes "Ver_No". ToRS applies it to custom field
    ''' names before writing the column.
    ''' </summary>
    Public Function GetSQLFriendlyField(strField As String) As String
        'need to replace . by " " to avoid confusion as '.' is interpreted differently on SQL
        Dim strResult As String = ""
        strResult = Replace(strField, ".", "")
        GetSQLFriendlyField = Replace(strResult, " ", "_")
    End Function
    ''' <summary>
    ''' Maps the Resolved text to a label. Numeric text is tested with CBool, so "1" or "-1" gives
    ''' LANG_RESOLVED and "0" gives LANG_ONGOING. Empty or other non-numeric text also gives
    ''' LANG_ONGOING.
    ''' </summary>
    Public Function TicketType(blnClosed As String) As String
        'value for closed ticket
        If IsNumeric(blnClosed) Then       'value can be "" for empty
            If CBool(blnClosed) Then
                TicketType = LANG_RESOLVED
            Else
                TicketType = LANG_ONGOING
            End If
        Else
            TicketType = LANG_ONGOING
        End If
    End Function
    ''' <summary>
    ''' Returns the VariantType that ToRS converts a field to. Any name not in the fixed lists has
    ''' CF_ removed and underscores turned into spaces, then is looked up among the configured
    ''' custom fields. There, Currency, Numeric and Date/Time give vbCurrency, vbDouble and vbDate,
    ''' and other types give vbString. Unknown names give vbString. If the configured Name differs
    ''' from the lookup key beyond case and surrounding spaces, no branch assigns the result, and it
    ''' stays 0, which is VariantType.Empty.
    ''' </summary>
    Public Function GetDBType(OutlookField As String) As VariantType
10:     On Error GoTo L48

        Const THIS_PROC As String = "cData.GetDBType"

20:     Select Case OutlookField
            ' Fixed Outlook names are tested before the custom-field lookup. So TimeSpent, for
            ' example, always becomes vbDouble, and ToRS writes a DBNull TimeSpent as 0.
            Case "AlternateRecipientAllowed", "AutoForwarded", "DeleteAfterSubmit", "NoAging", "OriginatorDeliveryReportRequested", "ReadReceiptRequested", "RecipientReassignmentProhibited", "ReminderOverrideDefault", "ReminderPlaySound", "ReminderSet", "Resolved", "Sent", "Submitted", "Unread"
30:             GetDBType = vbBoolean
40:         Case "Rate"
50:             GetDBType = vbCurrency
60:         Case "ReceivedTime", "ResolvedDate", "SentOn", "ReminderTime", "CreationTime", "LastModificationTime", "DeferredDeliveryTime", "ExpiryTime", "DueDate", "Created", "Modified", "ResponseDate", "FirstResponseTime"
70:             GetDBType = vbDate
80:         Case "Size"
90:             GetDBType = vbLong
100:        Case "TimeSpent", "TotalCost", "OpenDurationMins", "OpenDurationHrs", "ResolutionDurationMins", "ResolutionDurationHrs", "BreachDurationMins", "BreachDurationHrs", "RaiseDurationMins", "RaiseDurationHrs", "ResponseDurationMins", "ResponseDurationHrs"
110:            GetDBType = vbDouble
120:        Case Else
                'in case of custom fields
130:            Dim CustomField As String = ""
140:            CustomField = Replace(OutlookField, "CF_", "")
150:            CustomField = Replace(CustomField, "_", " ")
160:            If objTeamSettings.objCustomFields.dicList.ContainsKey(CustomField) Then
                    'this is date value which has to be almost convereted to date
                    'this is very peculiar case because sharepoint adds a day to the stored date
                    'in Need Date custom field only
170:                Dim cf As cCustomField
190:                On Error Resume Next
200:                cf = objTeamSettings.objCustomFields.dicList(CustomField)
210:                Err.Clear()

220:                If Not cf Is Nothing Then
230:                    If Trim(LCase(cf.Name)) = Trim(LCase(CustomField)) Then
240:                        If cf.Type = "Currency" Then
250:                            GetDBType = vbCurrency
260:                        ElseIf cf.Type = "Numeric" Then
270:                            GetDBType = vbDouble
280:                        ElseIf cf.Type = "Date/Time" Then
290:                            GetDBType = vbDate
300:                        Else
310:                            GetDBType = vbString
320:                        End If
330:                    End If
340:                Else
350:                    GetDBType = vbString
360:                End If
370:            Else
380:                GetDBType = vbString
390:            End If
400:    End Select

        Exit Function
L48:
410:    Call subGlobalErrorHandler(Err, Erl(), THIS_PROC, "")
    End Function

End Class
