' Turns one SharePoint list item into a dictionary of values keyed by mapped Outlook field names,
' can add derived durations and a cost, and writes those values into a DataRow for reporting.
' FromSharePointListItem fills dicList by passing each raw value through FormatFieldValue, which
' relies on GetFormattedNumberCurrency for numeric text. GetValue reads single entries back, and
' ToRS copies entries into a row, converting types through GetDBType and naming columns through
' GetSQLFriendlyField. Several steps read shared global state: objSelectedConfigureList for field
' mappings and list identity, and objTeamSettings for display units, rate rules and custom field
' definitions. Both must be set before FromSharePointListItem or ToRS runs, and ToRS only sees
' what the last FromSharePointListItem call stored.
Imports Microsoft.SharePoint.Client


Public Class cSearchData

    ''' <summary>
    ''' Holds the item's values keyed by Outlook field name, plus the keys added for calculated
    ''' durations and TotalCost. FromSharePointListItem replaces it with a new dictionary on each
    ''' call, so values from an earlier item never carry over.
    ''' </summary>
    Public dicList As New Dictionary(Of String, Object)
    ''' <summary>
    ''' Set from the item's Attachments field only when the item has field values. For an item with
    ''' no values it keeps whatever the previous call stored.
    ''' </summary>
    Public HasAttachments As Boolean = False

    ''' <summary>
    ''' Suffixes appended to hour and minute durations in non-OLAP mode; day durations get no
    ''' suffix.
    ''' </summary>
    Private CONST_HRS As String = "hrs"
    Private CONST_MINS As String = "mins"


    ''' <summary>
    ''' use to convert a sharepoint list item object
    ''' to our class
    ''' </summary>
    ''' <param name="objItem"></param>
    ''' <param name="blnNoCalculatedFields">if true, then don't include calculated fields (e.g. durations)</param>
    Public Sub FromSharePointListItem(objItem As ListItem, Optional blnNoCalculatedFields As Boolean = True, Optional blnOLAP As Boolean = False)
        ' Any runtime error jumps to L0, including a duplicate key on Add or a missing Resolved
        ' entry. L0 reports the error and leaves dicList holding whatever had been added up to
        ' that point.
        On Error GoTo L0

        Dim dblDuration As Double

        Dim strKey As String
        Dim blnIsResolved As Boolean

        Dim strOutlookField As String

        ' Reset before reading, so a failed or empty item leaves an empty dictionary rather than
        ' the previous item's values.
        dicList = New Dictionary(Of String, Object)

        With objItem.FieldValues
            If .Count > 0 Then

                'if need to check for attachments
                HasAttachments = objItem("Attachments")

                'store each column values in our dictionary list
                For Each strKey In .Keys

                    ' Only columns that the selected list's mappings tie to an Outlook field are
                    ' kept; an empty result means the column is unmapped and it is skipped. If two
                    ' columns map to the same Outlook field, Add raises an error and the method
                    ' ends through L0.
                    strOutlookField = objSelectedConfigureList.Mappings.GetOutlookField(strKey)

                    If strOutlookField <> "" Then
                        dicList.Add(strOutlookField, FormatFieldValue(strOutlookField, objItem.FieldValues(strKey)))
                    End If
                Next

                ' Read by direct key, so the mappings must produce a Resolved entry. fncNZ turns
                ' the stored value into a Boolean, which later decides whether a resolution
                ' duration is calculated.
                blnIsResolved = fncNZ(dicList("Resolved"), VariantType.Boolean)

                ' Calculated fields are skipped by default. With blnOLAP False, each duration is
                ' stored once as display text in the unit chosen by intShowDurationInReportIn: 0
                ' for days, 1 for hours plus " hrs", and anything else for minutes plus " mins".
                ' With blnOLAP True, each duration is stored twice, as raw minutes and raw hours
                ' under Mins and Hrs keys, with no suffix.
                If blnNoCalculatedFields = False Then

                    Dim dtStart As Date
                    Dim dtEnd As Date
                    Dim strResult As Object


                    'CALCULATE DURATION

                    'if there is
                    '   both the Created and Resolved Date, then 
                    '   calculate the duration
                    '
                    If dicList.ContainsKey("Created") Then
                        ' Values in dicList are strings produced by FormatFieldValue, so this
                        ' assignment parses the text back into a Date.
                        dtStart = dicList("Created")

                        ' Open duration runs from Created to ResolvedDate. When ResolvedDate is
                        ' missing or not a valid date, the end falls back to DateSerial(4501, 1,
                        ' 1).
                        If dicList.ContainsKey("ResolvedDate") Then
                            dtEnd = dicList("ResolvedDate")

                            If IsValidDate(dtEnd) = False Then
                                dtEnd = DateSerial(4501, 1, 1)
                            End If
                        Else
                            dtEnd = DateSerial(4501, 1, 1)
                        End If


                        If blnOLAP = False Then
                            ' Example: with intShowDurationInReportIn = 1 and
                            ' fncDurationBetweenTwoDates returning 5, OpenDuration becomes "5
                            ' hrs". A setting of 0 would store the call's result alone.
                            If objTeamSettings.intShowDurationInReportIn = 0 Then
                                strResult = fncDurationBetweenTwoDates(dtStart, dtEnd, eDurationDisplayMode.Days, True)
                            ElseIf objTeamSettings.intShowDurationInReportIn = 1 Then
                                strResult = fncDurationBetweenTwoDates(dtStart, dtEnd, eDurationDisplayMode.Hours, True) & " " & CONST_HRS
                            Else
                                strResult = fncDurationBetweenTwoDates(dtStart, dtEnd, eDurationDisplayMode.Minutes, True) & " " & CONST_MINS
                            End If

                            dicList.Add("OpenDuration", strResult)
                        Else
                            ' OLAP mode keeps each unit under its own key; GetDBType lists these
                            ' key names as Double.
                            strResult = fncDurationBetweenTwoDates(dtStart, dtEnd, eDurationDisplayMode.Minutes, True)
                            dicList.Add("OpenDurationMins", strResult)

                            strResult = fncDurationBetweenTwoDates(dtStart, dtEnd, eDurationDisplayMode.Hours, True)
                            dicList.Add("OpenDurationHrs", strResult)
                        End If
                    End If


                    'if there is
                    '   both the Created and Received Date, then 
                    '   calculate the duration
                    '
                    If dicList.ContainsKey("Created") And dicList.ContainsKey("ReceivedTime") Then
                        dtEnd = dicList("Created")

                        If dicList.ContainsKey("ReceivedTime") Then
                            dtStart = dicList("ReceivedTime")

                            If IsValidDate(dtStart) Then
                                If blnOLAP = False Then

                                    If objTeamSettings.intShowDurationInReportIn = 0 Then
                                        strResult = fncDurationBetweenTwoDates(dtStart, dtEnd, eDurationDisplayMode.Days, True)
                                    ElseIf objTeamSettings.intShowDurationInReportIn = 1 Then
                                        strResult = fncDurationBetweenTwoDates(dtStart, dtEnd, eDurationDisplayMode.Hours, True) & " " & CONST_HRS
                                    Else
                                        strResult = fncDurationBetweenTwoDates(dtStart, dtEnd, eDurationDisplayMode.Minutes, True) & " " & CONST_MINS
                                    End If
                                    dicList.Add("RaiseDuration", strResult)
                                Else
                                    strResult = fncDurationBetweenTwoDates(dtStart, dtEnd, eDurationDisplayMode.Minutes, True)
                                    dicList.Add("RaiseDurationMins", strResult)

                                    strResult = fncDurationBetweenTwoDates(dtStart, dtEnd, eDurationDisplayMode.Hours, True)
                                    dicList.Add("RaiseDurationHrs", strResult)

                                End If

                            End If

                        End If
                    End If


                    'if there is
                    '   both the Created and First Response time, then 
                    '   calculate the duration
                    '
                    If dicList.ContainsKey("Created") And dicList.ContainsKey("FirstResponseTime") Then
                        dtStart = dicList("Created")

                        If dicList.ContainsKey("FirstResponseTime") Then
                            dtEnd = dicList("FirstResponseTime")

                            If IsValidDate(dtEnd) Then
                                If blnOLAP = False Then


                                    If objTeamSettings.intShowDurationInReportIn = 0 Then
                                        strResult = fncDurationBetweenTwoDates(dtStart, dtEnd, eDurationDisplayMode.Days, True)
                                    ElseIf objTeamSettings.intShowDurationInReportIn = 1 Then
                                        strResult = fncDurationBetweenTwoDates(dtStart, dtEnd, eDurationDisplayMode.Hours, True) & " " & CONST_HRS
                                    Else
                                        strResult = fncDurationBetweenTwoDates(dtStart, dtEnd, eDurationDisplayMode.Minutes, True) & " " & CONST_MINS
                                    End If
                                    dicList.Add("ResponseDuration", strResult)
                                Else
                                    strResult = fncDurationBetweenTwoDates(dtStart, dtEnd, eDurationDisplayMode.Minutes, True)
                                    dicList.Add("ResponseDurationMins", strResult)

                                    strResult = fncDurationBetweenTwoDates(dtStart, dtEnd, eDurationDisplayMode.Hours, True)
                                    dicList.Add("ResponseDurationHrs", strResult)
                                End If

                            End If
                        End If
                    End If

                    'if there is
                    '   both the Created and Resolved date, then 
                    '   calculate the duration
                    '
                    If dicList.ContainsKey("Created") And dicList.ContainsKey("ResolvedDate") Then

                        ' A resolution duration needs the item to be resolved and ResolvedDate to
                        ' be valid; unlike the open duration, there is no fallback end date. These
                        ' calls pass False as the last argument of fncDurationBetweenTwoDates,
                        ' where the earlier blocks pass True.
                        If blnIsResolved = True Then

                            dtStart = dicList("Created")

                            dtEnd = dicList("ResolvedDate")
                            If IsValidDate(dtEnd) Then


                                If blnOLAP = False Then
                                    If objTeamSettings.intShowDurationInReportIn = 0 Then
                                        strResult = fncDurationBetweenTwoDates(dtStart, dtEnd, eDurationDisplayMode.Days, False)
                                    ElseIf objTeamSettings.intShowDurationInReportIn = 1 Then
                                        strResult = fncDurationBetweenTwoDates(dtStart, dtEnd, eDurationDisplayMode.Hours, False) & " " & CONST_HRS
                                    Else
                                        strResult = fncDurationBetweenTwoDates(dtStart, dtEnd, eDurationDisplayMode.Minutes, False) & " " & CONST_MINS
                                    End If

                                    dicList.Add("ResolutionDuration", strResult)
                                Else
                                    strResult = fncDurationBetweenTwoDates(dtStart, dtEnd, eDurationDisplayMode.Minutes, False)
                                    dicList.Add("ResolutionDurationMins", strResult)

                                    strResult = fncDurationBetweenTwoDates(dtStart, dtEnd, eDurationDisplayMode.Hours, False)
                                    dicList.Add("ResolutionDurationHrs", strResult)
                                End If


                            End If

                        Else
                            ' An unresolved item gets zero resolution values only in OLAP mode, so
                            ' it still carries both keys. In display mode the key is simply
                            ' absent.
                            If blnOLAP = True Then
                                dicList.Add("ResolutionDurationMins", 0)
                                dicList.Add("ResolutionDurationHrs", 0)
                            End If


                        End If
                    End If

                    ' Breach duration runs from DueDate to ResolvedDate and uses the same
                    ' DateSerial(4501, 1, 1) fallback end as the open duration. It is skipped
                    ' entirely when DueDate is not a valid date.
                    If dicList.ContainsKey("DueDate") Then
                        dtStart = dicList("DueDate")

                        If IsValidDate(dtStart) Then

                            If dicList.ContainsKey("ResolvedDate") Then
                                dtEnd = dicList("ResolvedDate")

                                If IsValidDate(dtEnd) = False Then
                                    dtEnd = DateSerial(4501, 1, 1)
                                End If
                            Else

                                dtEnd = DateSerial(4501, 1, 1)
                            End If

                            If blnOLAP = False Then
                                If objTeamSettings.intShowDurationInReportIn = 0 Then
                                    strResult = fncDurationBetweenTwoDates(dtStart, dtEnd, eDurationDisplayMode.Days, False)
                                ElseIf objTeamSettings.intShowDurationInReportIn = 1 Then
                                    strResult = fncDurationBetweenTwoDates(dtStart, dtEnd, eDurationDisplayMode.Hours, False) & " " & CONST_HRS
                                Else
                                    strResult = fncDurationBetweenTwoDates(dtStart, dtEnd, eDurationDisplayMode.Minutes, False) & " " & CONST_MINS
                                End If

                                dicList.Add("BreachDuration", strResult)
                            Else
                                strResult = fncDurationBetweenTwoDates(dtStart, dtEnd, eDurationDisplayMode.Minutes, False)
                                dicList.Add("BreachDurationMins", strResult)

                                strResult = fncDurationBetweenTwoDates(dtStart, dtEnd, eDurationDisplayMode.Hours, False)
                                dicList.Add("BreachDurationHrs", strResult)
                            End If

                        End If
                    End If


                    'have time spent
                    If dicList.ContainsKey("TimeSpent") Then
                        'get time spent and convert to the time spent in hour
                        Dim dblTimeSpent As Double = GetValidDoubleValue(dicList("TimeSpent"))

                        If dblTimeSpent > 0 Then

                            'calculate the actual number of hours spent
                            Dim dblTimeSpentActual As Double = 0

                            ' intTakeTimeSpentAs gives the unit TimeSpent is in, and the value is
                            ' normalised to hours. Example: 90 with setting 0 gives 1.5 hours, and
                            ' 2 with setting 2 gives 48. Any other setting leaves 0 hours, and the
                            ' cost comes out as 0.
                            Select Case objTeamSettings.intTakeTimeSpentAs
                                Case 0
                                    'min to hour
                                    dblTimeSpentActual = dblTimeSpent / 60
                                Case 1
                                    'hours
                                    dblTimeSpentActual = dblTimeSpent

                                Case 2
                                    'days to hours
                                    dblTimeSpentActual = dblTimeSpent * 24
                            End Select

                            ' The hourly rate comes from one source chosen by
                            ' intRateToTakeInStatistics. When the lookup finds nothing,
                            ' dblDuration stays 0 and TotalCost is still stored as 0. Example: 1.5
                            ' hours at a per-hour rate of 40 gives 60.
                            Select Case objTeamSettings.intRateToTakeInStatistics
                                Case 0

                                    ' Technicians are keyed in lower case, so AssignTo is lowered
                                    ' before the lookup. The problem category lookup below uses
                                    ' the text as stored.
                                    If dicList.ContainsKey("AssignTo") Then
                                        Dim strTech As String = dicList("AssignTo")
                                        If strTech <> "" Then
                                            'check if the technician exist in the selected user list
                                            If objTeamSettings.dicTechnicians.dicList.ContainsKey(LCase(strTech)) Then
                                                Dim objTech As cTechnician = objTeamSettings.dicTechnicians.dicList(LCase(strTech))
                                                dblDuration = GetRateInHour(objTech.Rate) * dblTimeSpentActual
                                            End If
                                        End If
                                    End If
                                Case 1
                                    If dicList.ContainsKey("ProblemCategory") Then
                                        Dim strProblemCat As String = dicList("ProblemCategory")
                                        If strProblemCat <> "" Then
                                            'check if the problem category exist in the list
                                            If objTeamSettings.dicProblemCategories.dicList.ContainsKey(strProblemCat) Then
                                                Dim obProb As cHourlyRate = objTeamSettings.dicProblemCategories.dicList(strProblemCat)
                                                dblDuration = GetRateInHour(obProb.Rate) * dblTimeSpentActual
                                            End If
                                        End If
                                    End If

                                Case 2
                                    'with custom rate
                                    On Error Resume Next
                                    Dim dblFixedRateInHr As Double = 0
                                    dblFixedRateInHr = objTeamSettings.strFixedRate
                                    Err.Clear()

                                    dblDuration = GetRateInHour(dblFixedRateInHr) * dblTimeSpentActual
                                Case 3
                                    'with rate from information
                                    If dicList.ContainsKey("Rate") Then

                                        ' Same pattern for the item's own Rate entry: text that
                                        ' cannot become a Double leaves the rate at 0.
                                        On Error Resume Next
                                        Dim dblRate As Double = 0
                                        dblRate = dicList("Rate")
                                        Err.Clear()

                                        dblDuration = GetRateInHour(dblRate) * dblTimeSpentActual
                                    End If
                            End Select

                            dicList.Add("TotalCost", dblDuration)
                        End If
                    End If

                End If
            End If
        End With

        Exit Sub
L0:
        subGlobalErrorHandler(Err, Erl, "SearchData.FromSharePointListItem", "")
    End Sub



    ''' <summary>
    ''' Converts a rate to a per-hour figure according to intTakeRateAs. Setting 0 keeps the rate, 1
    ''' divides it by 24 (240 per day gives 10 per hour), and 2 divides it by the number in
    ''' strTakeRateAsCustom. Any other setting returns 0.
    ''' </summary>
    Public Function GetRateInHour(intRate As Double) As Double

        On Error GoTo L0

        Dim dblRateInHour As Double = 0

        Select Case objTeamSettings.intTakeRateAs
            Case 0 '"Per Hour"
                dblRateInHour = intRate
            Case 1 '"Per Day"
                dblRateInHour = intRate / 24
            Case 2 '"Based on a custom rate"
                Dim dbl As Double = 0

                ' A non-numeric custom divisor leaves dbl at 0 instead of raising an error.
                On Error Resume Next
                dbl = objTeamSettings.strTakeRateAsCustom
                Err.Clear()

                dblRateInHour = intRate / dbl
        End Select

        GetRateInHour = dblRateInHour
        Exit Function
L0:
        subGlobalErrorHandler(Err, Erl, "SearchData.GetTimeSpentInActualDuration", "")

    End Function


    ''' <summary>
    ''' Normalises text for numeric fields. Empty text becomes "0.00", and text that
    ''' GetValidDoubleValue accepts comes back as its result converted to a string. Text it rejects
    ''' with an error is returned unchanged.
    ''' </summary>
    Private Function GetFormattedNumberCurrency(strValue As String) As String
        On Error GoTo L0
        Dim strBuildValue As String = ""

        If strValue <> "" Then

            ' Resume Next turns a conversion error into a check of Err.Number, so the original
            ' text can be kept.
            On Error Resume Next
            strBuildValue = GetValidDoubleValue(strValue)
            If Err.Number <> 0 Then
                strBuildValue = strValue
            End If
        Else
            strBuildValue = "0.00"
        End If

        GetFormattedNumberCurrency = strBuildValue
        Exit Function
L0:
        subGlobalErrorHandler(Err, Erl, "SearchData.GetFormattedNumberCurrency", "")

    End Function

    ''' <summary>
    ''' take and properly format a field value from SharePoint
    ''' </summary>
    ''' <param name="OutlookField"></param>
    ''' <param name="strText"></param>
    ''' <returns></returns>
    Private Function FormatFieldValue(OutlookField As String, strText As Object) As String
        ' Every result is a String because of the return type, so dates assigned below are stored
        ' as text in the current culture, and callers convert them back. A date that fails
        ' IsValidDate leaves the result as Nothing.
        On Error GoTo L23

        Select Case OutlookField
            Case "TimeSpent", "Rate"

                FormatFieldValue = GetFormattedNumberCurrency(strText)

            Case "CreationTime", "StartDate", "EndDate",
                 "LastModificationTime", "ReplyTime", "ResolvedDate",
                 "DueDate", "Created", "ReceivedTime",
                 "ResponseDate", "FirstResponseTime", "Modified"

                Dim dt As Date

                dt = GetCuluturedDate(strText)
                If IsValidDate(dt) Then
                    FormatFieldValue = dt
                End If

            ' User columns go through GetUsersFromSharePointFieldValue to produce their text.
            Case "AssignTo", "Author", "SenderName", "Editor"

                FormatFieldValue = GetUsersFromSharePointFieldValue(strText)

            Case Else


                'check if we have the column that id CustomField
                Dim strCFName As String = ""

                ' Custom fields arrive with a CF_ prefix, which is removed to get the key used in
                ' objCustomFields. Example: "CF_Priority" looks up "Priority".
                strCFName = Replace(OutlookField, "CF_", "")

                If objTeamSettings.objCustomFields.dicList.ContainsKey(strCFName) Then

                    ' Resume Next covers only the lookup and is switched back to L23 right after
                    ' it.
                    On Error Resume Next
                    Dim objCF As cCustomField = objTeamSettings.objCustomFields.dicList(strCFName)
                    Err.Clear()
                    On Error GoTo L23

                    If objCF Is Nothing = False Then

                        ' Currency and Numeric custom fields get the same treatment as TimeSpent
                        ' and Rate, and Date/Time ones the same as the built-in dates. All other
                        ' types keep the raw text. If the stored definition's Name differs from
                        ' the key, the result stays Nothing.
                        If objCF.Name = strCFName Then

                            If objCF.Type = "Currency" Or objCF.Type = "Numeric" Then
                                FormatFieldValue = GetFormattedNumberCurrency(strText)

                            ElseIf objCF.Type = "Date/Time" Then
                                Dim dt As Date

                                dt = GetCuluturedDate(strText)
                                If IsValidDate(dt) Then
                                    FormatFieldValue = dt
                                End If

                            Else
                                FormatFieldValue = strText
                            End If
                        End If
                    Else
                        FormatFieldValue = strText
                    End If
                Else
                    FormatFieldValue = strText
                End If

        End Select


L22:
        Exit Function
L23:
        subGlobalErrorHandler(Err, Erl, "cSPData.FormatFieldValue", "")
    End Function

    ''' <summary>
    ''' Returns the stored value as a string, or an empty string when the key is absent or holds
    ''' DBNull. On an error, the handler reports it and the function returns through L1 with its
    ''' default of Nothing.
    ''' </summary>
    Public Function GetValue(strOutlookField As String) As String
        On Error GoTo L0

        If dicList.ContainsKey(strOutlookField) Then
            If IsDBNull(dicList(strOutlookField)) Then
                GetValue = ""
            Else
                GetValue = dicList(strOutlookField)
            End If

        Else
            GetValue = ""
        End If
L1:
        Exit Function

L0:
        subGlobalErrorHandler(Err, Erl, "cSPData.GetValue", "")
        GoTo L1
    End Function


#Region "FOR RECORDSET"


    ''' <summary>
    ''' Add this data's value to a datarow
    ''' </summary>
    ''' <param name="objRow"></param>
    Public Sub ToRS(ByRef objRow As DataRow, objMappings As cMappings)
        ' Writes the item's values into objRow in three stages: first each mapping in objMappings
        ' whose Outlook field has a value, then a fixed set of extra columns, then the ticket type
        ' and the list identity. A failed write under the L1 handler is reported together with
        ' strError, which the last branch fills with the names it tried.
        On Error GoTo L1

        Dim strField As String
        Dim objMapping As cMapping
        Dim objValue As Object
        Dim strCFName As String = ""
        Dim dt As Date
        Dim objCF As cCustomField
        Dim strError As String = ""

        With objRow

            If objMappings.dicList.Count > 0 Then

                For Each objMapping In objMappings.dicList.Values

                    If dicList.ContainsKey(objMapping.OutlookField) Then

                        objValue = dicList(objMapping.OutlookField)

                        ' Non-null values are coerced to the type GetDBType gives for the field. A
                        ' type with no Case here, including the default VariantType.Empty, leaves
                        ' the value as it is.
                        If IsDBNull(objValue) = False Then

                            Select Case GetDBType(objMapping.OutlookField)

                                Case VariantType.String, VariantType.Char
                                    objValue = CStr(objValue)
                                Case VariantType.Boolean
                                    objValue = CBool(objValue)
                                Case VariantType.Currency
                                    objValue = CDbl(objValue)
                                Case VariantType.Date
                                    objValue = GetCuluturedDate(objValue)
                                Case VariantType.Long
                                    objValue = CLng(objValue)
                                Case VariantType.Integer
                                    objValue = CInt(objValue)
                                Case VariantType.Double
                                    objValue = CDbl(objValue)
                            End Select

                        Else

                            ' DBNull is replaced by a per-type placeholder: a single space for
                            ' text and 0 for Boolean and numbers. Dates get dt, which is never
                            ' assigned and so holds Date's default value.
                            Select Case GetDBType(objMapping.OutlookField)
                                Case VariantType.String, VariantType.Char
                                    objValue = " "
                                Case VariantType.Boolean
                                    objValue = 0
                                Case VariantType.Currency
                                    objValue = CDbl("0")
                                Case VariantType.Date
                                    objValue = dt
                                Case VariantType.Integer, VariantType.Long
                                    objValue = 0
                                Case VariantType.Double
                                    objValue = 0
                            End Select

                        End If

                        ' The prefix decides the column name. CL_, CLP_ and CLC_ fields are
                        ' written under their name without the prefix, made column-safe by
                        ' GetSQLFriendlyField.
                        If IsCustomFieldList(objMapping.OutlookField) Then

                            strCFName = Replace(objMapping.OutlookField, "CL_", "")
                            .Item(GetSQLFriendlyField(strCFName)) = objValue

                        ElseIf IsCustomListParent(objMapping.OutlookField) Then

                            strCFName = Replace(objMapping.OutlookField, "CLP_", "")
                            .Item(GetSQLFriendlyField(strCFName)) = objValue

                        ElseIf IsCustomListChild(objMapping.OutlookField) Then

                            strCFName = Replace(objMapping.OutlookField, "CLC_", "")
                            .Item(GetSQLFriendlyField(strCFName)) = objValue

                        ElseIf IsCustomFieldOthers(objMapping.OutlookField) Then

                            ' CF_ custom fields are written only when their definition exists and
                            ' its Type is not Note.
                            strCFName = Replace(objMapping.OutlookField, "CF_", "")

                            'check if we have the column that id CustomField
                            If objTeamSettings.objCustomFields.dicList.ContainsKey(strCFName) Then

                                objCF = objTeamSettings.objCustomFields.dicList(strCFName)
                                If objCF.Type <> "Note" Then

                                    ' This Resume Next stays active until the handler is reset to
                                    ' L1 after the loop. Until then, a failed write for this or
                                    ' any later mapping is skipped without a report.
                                    On Error Resume Next
                                    .Item(GetSQLFriendlyField(strCFName)) = objValue
                                End If
                            End If

                        Else

                            ' Other fields use the Outlook field name itself as the column, and
                            ' If(objValue, DBNull.Value) turns Nothing into DBNull. strError
                            ' records both names so the error report shows which field failed.
                            strError = "Outlook Field=" & objMapping.OutlookField & vbCrLf &
                            "SQL field name=" & GetSQLFriendlyField(objMapping.OutlookField)

                            .Item(objMapping.OutlookField) = If(objValue, DBNull.Value)
                        End If
                    End If
                Next


                ' Restores error reporting for the fixed columns below.
                On Error GoTo L1

                ' These blocks look up keys written with spaces and brackets and copy each one
                ' into the matching column named without spaces. An entry is copied only when that
                ' exact key exists in dicList.
                If dicList.ContainsKey("Total Cost") Then
                    objValue = dicList("Total Cost")
                    .Item("TotalCost") = objValue
                End If

                If dicList.ContainsKey("Open Duration (Mins)") Then
                    objValue = dicList("Open Duration (Mins)")
                    .Item("OpenDurationMins") = objValue
                End If

                If dicList.ContainsKey("Open Duration (Hrs)") Then
                    objValue = dicList("Open Duration (Hrs)")
                    .Item("OpenDurationHrs") = objValue
                End If

                If dicList.ContainsKey("Resolution Duration (Mins)") Then
                    objValue = dicList("Resolution Duration (Mins)")
                    .Item("ResolutionDurationMins") = objValue
                End If

                If dicList.ContainsKey("Resolution Duration (Hrs)") Then
                    objValue = dicList("Resolution Duration (Hrs)")
                    .Item("ResolutionDurationHrs") = objValue
                End If

                If dicList.ContainsKey("Breach Duration (Mins)") Then
                    objValue = dicList("Breach Duration (Mins)")
                    .Item("BreachDurationMins") = objValue
                End If

                If dicList.ContainsKey("Breach Duration (Hrs)") Then
                    objValue = dicList("Breach Duration (Hrs)")
                    .Item("BreachDurationHrs") = objValue
                End If

                If dicList.ContainsKey("Raise Duration (Mins)") Then
                    objValue = dicList("Raise Duration (Mins)")
                    .Item("RaiseDurationMins") = objValue
                End If


                If dicList.ContainsKey("Raise Duration (Hrs)") Then
                    objValue = dicList("Raise Duration (Hrs)")
                    .Item("RaiseDurationHrs") = objValue
                End If

                If dicList.ContainsKey("Response Duration (Mins)") Then
                    objValue = dicList("Response Duration (Mins)")
                    .Item("ResponseDurationMins") = objValue
                End If


                If dicList.ContainsKey("Response Duration (Hrs)") Then
                    objValue = dicList("Response Duration (Hrs)")
                    .Item("ResponseDurationHrs") = objValue
                End If

                ' Created, Modified, Author and ID are copied under their own names, whether or
                ' not a mapping already covered them.
                If dicList.ContainsKey("Created") Then

                    objValue = dicList("Created")
                    .Item("Created") = objValue
                End If

                If dicList.ContainsKey("Modified") Then

                    objValue = dicList("Modified")
                    .Item("Modified") = objValue
                End If

                If dicList.ContainsKey("Author") Then

                    objValue = dicList("Author")
                    .Item("Author") = objValue
                End If

                If dicList.ContainsKey("ID") Then

                    objValue = dicList("ID")
                    .Item("ID") = objValue
                End If

                ' Resume Next makes the final three columns best effort. If dicList has no
                ' Resolved entry, the read fails, objValue stays "" and TicketType returns
                ' LANG_ONGOING.
                On Error Resume Next
                objValue = ""
                objValue = dicList("Resolved")
                .Item("TicketType") = TicketType(objValue)
                ' The SharePointList and PrefixCode columns take their values from
                ' objSelectedConfigureList rather than from the item.
                objValue = GetKeyFromConfiguredListObject(objSelectedConfigureList)
                .Item("SharePointList") = objValue

                objValue = objSelectedConfigureList.PrefixCode
                .Item("PrefixCode") = objValue

                Err.Clear()

                objMapping = Nothing
            End If

        End With

        Exit Sub

L1:
        subGlobalErrorHandler(Err, Erl, "cData.SetRecordset", strError)

    End Sub

    ''' <summary>
    ''' convert outlook field name to sql friendly field
    ''' </summary>
    ''' <param name="strField"></param>
    ''' <returns></returns>
    Public Function GetSQLFriendlyField(strField As String) As String
        ' Removes every dot and turns each space into an underscore; other characters pass through
        ' unchanged. Example: "Cust. Name" becomes "Cust_Name".
        Dim strBuildFieldName As String
        strBuildFieldName = Replace(strField, ".", "")
        GetSQLFriendlyField = Replace(strBuildFieldName, " ", "_")
    End Function

    ''' <summary>
    ''' convert resolution info to ticket type
    ''' </summary>
    ''' <param name="blnClosed"></param>
    ''' <returns></returns>
    Public Function TicketType(blnClosed As String) As String

        ' Only numeric text counts: "1" or "-1" give LANG_RESOLVED and "0" gives LANG_ONGOING. Any
        ' non-numeric text, including an empty string, also gives LANG_ONGOING.
        If IsNumeric(blnClosed) Then

            Dim bln As Boolean = CBool(blnClosed)

            If bln = True Then
                TicketType = LANG_RESOLVED
            Else
                TicketType = LANG_ONGOING
            End If
        Else
            TicketType = LANG_ONGOING
        End If
    End Function

    ''' <summary>
    ''' Maps an Outlook field name to the type that ToRS coerces its value to. Known Boolean,
    ''' Currency, Date, Long and Double fields come from fixed lists, anything else from its custom
    ''' field definition, with String as the fallback.
    ''' </summary>
    Public Function GetDBType(OutlookField As String) As VariantType
        On Error GoTo L47

        Select Case OutlookField
            Case "AlternateRecipientAllowed", "AutoForwarded", "DeleteAfterSubmit",
                 "NoAging", "OriginatorDeliveryReportRequested", "ReadReceiptRequested",
                 "RecipientReassignmentProhibited", "ReminderOverrideDefault", "ReminderPlaySound",
                 "ReminderSet", "Resolved", "Sent", "Submitted", "Unread"

                GetDBType = VariantType.Boolean

            Case "Rate"
                GetDBType = VariantType.Currency
            Case "ReceivedTime", "ResolvedDate", "SentOn", "ReminderTime",
                 "CreationTime", "LastModificationTime", "DeferredDeliveryTime",
                 "ExpiryTime", "DueDate", "Created", "Modified", "ResponseDate", "FirstResponseTime"
                GetDBType = VariantType.Date

            Case "Size"
                GetDBType = VariantType.Long

            Case "TimeSpent", "TotalCost", "OpenDurationMins", "OpenDurationHrs",
                 "ResolutionDurationMins", "ResolutionDurationHrs", "BreachDurationMins",
                 "BreachDurationHrs", "RaiseDurationMins", "RaiseDurationHrs",
                 "ResponseDurationMins", "ResponseDurationHrs"
                GetDBType = VariantType.Double

            Case Else
                Dim strCFName = ""
                ' Custom names are recovered by dropping CF_ and turning underscores into spaces,
                ' so "CF_Due_By" looks up "Due By". The lookup in FormatFieldValue keeps
                ' underscores.
                strCFName = Replace(OutlookField, "CF_", "")
                strCFName = Replace(strCFName, "_", " ")

                'check if we have the column that id CustomField
                If objTeamSettings.objCustomFields.dicList.ContainsKey(strCFName) Then

                    On Error Resume Next
                    Dim objCF As cCustomField = objTeamSettings.objCustomFields.dicList(strCFName)
                    Err.Clear()

                    If objCF Is Nothing = False Then

                        ' The stored Name is compared trimmed and case-insensitively. When it does
                        ' not match, no value is assigned and the function returns its default,
                        ' VariantType.Empty.
                        If Trim(LCase(objCF.Name)) = Trim(LCase(strCFName)) Then

                            If objCF.Type = "Currency" Then
                                GetDBType = VariantType.Currency
                            ElseIf objCF.Type = "Numeric" Then
                                GetDBType = VariantType.Double
                            ElseIf objCF.Type = "Date/Time" Then
                                GetDBType = VariantType.Date
                            Else
                                GetDBType = VariantType.String
                            End If
                        End If
                    Else
                        GetDBType = VariantType.String
                    End If
                Else
                    GetDBType = VariantType.String
                End If


        End Select

L48:
        Exit Function

L47:
        subGlobalErrorHandler(Err, Erl, "cData.GetDBType", "")

    End Function

#End Region

End Class
