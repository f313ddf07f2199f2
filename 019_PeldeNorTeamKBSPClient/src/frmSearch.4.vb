' Builds SharePoint list queries from the search form's controls and reports the outcome.
' SearchTicketsInList gets the period from GetTimePeriod and has ApplyTimePeriodXML write a
' Created-date clause. It then adds a clause for the chosen search mode, wraps the result in
' Query/Where and fetches items using the columns from SelectedFields. Each item goes to
' subAddValuesToList. UpdateSearchResults shows form-level counters in the status strip,
' AddToGroup keeps dicGroups and lvResult.Groups in step, and errors go to subGlobalErrorHandler.
Imports PeldeNor.TeamKBSPHelper.mSharePoint
Imports PeldeNor.TeamKBSPHelper.mLanguages
Imports PeldeNor.TeamKBSPHelper.modErrorHandling
Imports PeldeNor.TeamKBSPHelper.mCommonCodes
Imports PeldeNor.TeamKBSPHelper.mVariables

Partial Public Class frmSearch
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Builds the column list for the fetch. ID, Attachments, the subject field and the ready flag
    ''' come first, then the field for the current grouping, then the user's chosen columns.
    ''' </summary>
    Private Function SelectedFields() As List(Of String)

        Dim objFields As New List(Of String)

        On Error GoTo ErrorHandler

        'Needed
        objFields.Add("ID")
        objFields.Add("Attachments")
        ' GetSharePointFieldName turns a logical name into the list's own field name, so the list
        ' holds mapped names rather than logical ones.
        objFields.Add(TeamKBSPHelper.mSharePoint.GetSharePointFieldName("Subject"))
        objFields.Add(TeamKBSPHelper.mSharePoint.GetSharePointFieldName("NotReadyForUse"))

        ' A grouping field is requested only when the group-by text equals one of the two language
        ' captions. Any other text adds nothing.
        Select Case cmbGroupBy.Text
            Case LANG_PROBLEM_CATEGORY
                objFields.Add(TeamKBSPHelper.mSharePoint.GetSharePointFieldName("ProblemCategory"))
            Case LANG_PROBLEM_TYPE
                objFields.Add(TeamKBSPHelper.mSharePoint.GetSharePointFieldName("ProblemType"))
        End Select

        If CurrentChosenColumns.DicList.Count > 0 Then
            For Each strColumn As String In CurrentChosenColumns.DicList.Values

                ' The "SharePointList" entry in the chosen columns is never requested as a field.
                If strColumn <> "SharePointList" Then

                    ' Default fields are added under their own name, with no mapping lookup.
                    If IsSharePointDefaultFields(strColumn) Then

                        objFields.Add(strColumn)

                    Else

                        ' Other columns are kept only if the selected configured list maps them,
                        ' and otherwise are dropped without notice. The Contains check stops a
                        ' mapped name from being added twice.
                        If TeamKBSPHelper.mVariables.objSelectedConfigureList.Mappings.dicList.ContainsKey(strColumn) Then
                            If objFields.Contains(TeamKBSPHelper.mSharePoint.GetSharePointFieldName(strColumn)) = False Then
                                objFields.Add(TeamKBSPHelper.mSharePoint.GetSharePointFieldName(strColumn))
                            End If
                        End If

                    End If

                End If
            Next

        End If

        Return objFields

' After the handler runs, the function ends without a Return, so the caller receives Nothing
' instead of a list.
ErrorHandler:
        subGlobalErrorHandler(Err, Erl(), "SelectedFields", "")
    End Function

    ''' <summary>
    ''' Writes status texts from intNotReady, intTotalTicketsFound and intReady. These counters are
    ''' only read here, so they must be set before the call.
    ''' </summary>
    Private Sub UpdateSearchResults()
        On Error GoTo ErrorHandler

        tsNotReady.Text = LANG_NOT_READY_TO_USE & " (" & intNotReady & ")"
        tsWarning.Text = ""
        tsTotal.Text = LANG_TOTAL & ": " & intTotalTicketsFound
        tsReady.Text = LANG_READY_FOR_USE & ": " & intReady

        ' A dicItems of Nothing is treated as no search result at all.
        If dicItems Is Nothing Then
            tsWarning.Text = LANG_SEARCH_RESULT_NO
            Exit Sub
        End If

        ' With more than one ticket, the warning stays empty because it was cleared above.
        ' Otherwise, exactly one item in dicItems shows the found-one message, and zero shows the
        ' no-result message.
        If intTotalTicketsFound > 1 Then
        ElseIf dicItems.Count = 1 Then
            tsWarning.Text = LANG_SEARCH_FOUND_1
        Else
            tsWarning.Text = LANG_SEARCH_RESULT_NO
        End If

        Exit Sub

ErrorHandler:
        subGlobalErrorHandler(Err, Erl(), "UpdateSearchResults", "")
    End Sub
    ''' <summary>
    ''' Returns the day count for month numbers 1 to 12; any other number gives 30. February has 29
    ''' days only when the current year divides by 4.
    ''' </summary>
    Private Function TotalDays(ByVal intMonth As Integer) As Integer
        On Error Resume Next
        Select Case intMonth
            Case 1, 3, 5, 7, 8, 10, 12
                TotalDays = 31
            Case 2
                If Year(Now) Mod 4 = 0 Then
                    TotalDays = 29
                Else
                    TotalDays = 28
                End If
            Case Else
                TotalDays = 30
        End Select
        Err.Clear()
    End Function
    ''' <summary>
    ''' Turns a period caption into dates written back through the ByRef arguments. blnBetween is
    ''' True for a range and False for a single day. The return value is the caption plus the dates,
    ''' for display. An unknown caption leaves the ByRef arguments untouched and returns
    ''' LANG_ALL_PERIODS.
    ''' </summary>
    Private Function GetTimePeriod(ByVal TimePeriod As String, ByRef dteStartDate As Date, ByRef dteEndDate As Date, ByRef blnBetween As Boolean) As String
        On Error GoTo ErrorHandler
        Dim strTime As String = ""
        Select Case TimePeriod
            Case LANG_TODAY
                ' Today and Yesterday keep the current time of day rather than midnight.
                dteStartDate = Now()
                dteEndDate = Now()
                blnBetween = False
                strTime = TimePeriod & " [" & FormatDateTime(dteStartDate, DateFormat.ShortDate) & "]"
            Case LANG_YESTERDAY
                dteStartDate = DateAdd(DateInterval.Day, -1, Now())
                dteEndDate = DateAdd(DateInterval.Day, -1, Now())
                blnBetween = False
                strTime = TimePeriod & " [" & FormatDateTime(dteStartDate, DateFormat.ShortDate) & "]"
            Case LANG_THIS_WEEK
                ' Weekday with Sunday first gives 1 to 7. On a Wednesday (4), the start is now
                ' minus 3 days (Sunday) and the end is now plus 3 days (Saturday).
                dteStartDate = DateAdd(DateInterval.Day, -(Weekday(Now(), FirstDayOfWeek.Sunday) - 1), Now())
                dteEndDate = DateAdd(DateInterval.Day, 7 - Weekday(Now(), FirstDayOfWeek.Sunday), Now())
                blnBetween = True
                strTime = TimePeriod & " [" & FormatDateTime(dteStartDate, DateFormat.ShortDate) & " to " & FormatDateTime(dteEndDate, DateFormat.ShortDate) & "]"
            Case LANG_LAST_WEEK
                dteStartDate = DateAdd(DateInterval.Day, -(Weekday(Now(), FirstDayOfWeek.Sunday) - 1), Now())
                dteEndDate = DateAdd(DateInterval.Day, 7 - Weekday(Now(), FirstDayOfWeek.Sunday), Now())
                ' Last week is this week's Sunday-to-Saturday span moved back 7 days.
                dteStartDate = DateAdd(DateInterval.Day, -7, dteStartDate)
                dteEndDate = DateAdd(DateInterval.Day, -7, dteEndDate)
                blnBetween = True
                strTime = TimePeriod & " [" & FormatDateTime(dteStartDate, DateFormat.ShortDate) & " to " & FormatDateTime(dteEndDate, DateFormat.ShortDate) & "]"
            Case LANG_THIS_MONTH
                ' The month runs from day 1 up to the current moment, not to the month's end.
                dteStartDate = DateSerial(Year(Now()), Month(Now()), 1)
                dteEndDate = Now()
                blnBetween = True
                strTime = TimePeriod & " [" & FormatDateTime(dteStartDate, DateFormat.ShortDate) & " to " & FormatDateTime(dteEndDate, DateFormat.ShortDate) & "]"
            Case LANG_LAST_MONTH
                dteStartDate = DateSerial(Year(Now()), Month(Now()), 1)
                ' Going back one month from day 1 crosses year ends correctly. From month 1, the
                ' start becomes day 1 of month 12 in the previous year, and the end below uses
                ' that year.
                dteStartDate = DateAdd(DateInterval.Month, -1, dteStartDate)

                ' The end is the last day of the start's month. For example, month 4 gives
                ' DateSerial(year, 4, 30).
                dteEndDate = DateSerial(Year(dteStartDate), Month(dteStartDate), TotalDays(Month(dteStartDate)))
                blnBetween = True
                strTime = TimePeriod & " [" & FormatDateTime(dteStartDate, DateFormat.ShortDate) & " to " & FormatDateTime(dteEndDate, DateFormat.ShortDate) & "]"
            Case LANG_THIS_YEAR
                dteStartDate = DateSerial(Year(Now()), 1, 1)
                dteEndDate = Now()
                blnBetween = True
                strTime = TimePeriod & " [" & FormatDateTime(dteStartDate, DateFormat.ShortDate) & " to " & FormatDateTime(dteEndDate, DateFormat.ShortDate) & "]"
            Case LANG_LAST_YEAR
                dteStartDate = DateSerial(Year(Now()) - 1, 1, 1)
                dteEndDate = DateSerial(Year(Now()) - 1, 12, 31)
                blnBetween = True
                strTime = TimePeriod & " [" & FormatDateTime(dteStartDate, DateFormat.ShortDate) & " to " & FormatDateTime(dteEndDate, DateFormat.ShortDate) & "]"
            Case LANG_DATE_RANGE
                ' The custom range is taken from the pickers as they are, with no check that start
                ' comes before end.
                dteStartDate = dtStart.Value
                dteEndDate = dtEnd.Value
                blnBetween = True
                strTime = TimePeriod & " [" & FormatDateTime(dteStartDate, DateFormat.ShortDate) & " to " & FormatDateTime(dteEndDate, DateFormat.ShortDate) & "]"
            Case LANG_ON
                dteStartDate = dtOn.Value
                dteEndDate = dtOn.Value
                blnBetween = False
                strTime = TimePeriod & " [" & FormatDateTime(dteStartDate, DateFormat.ShortDate) & "]"
            Case Else
                strTime = LANG_ALL_PERIODS
        End Select


        Return strTime

ErrorHandler:
        subGlobalErrorHandler(Err, Erl(), "GetTimePeriod", "")

    End Function

    ''' <summary>
    ''' Returns the number of items found, or 0 on any early exit. Side effects are that dicItems is
    ''' replaced and each item is passed to subAddValuesToList.
    ''' </summary>
    Private Function SearchTicketsInList() As Integer

        Dim p As Long
        Dim sCols As List(Of String)

        Dim Result As String = ""

        On Error GoTo ErrorHandler

        Dim dteStartDate As Date
        Dim dteEndDate As Date
        Dim blnBetween As Boolean

        ' The display string is ignored; only the dates and blnBetween filled through ByRef are
        ' used.
        GetTimePeriod(cboTimePeriod.Text, dteStartDate, dteEndDate, blnBetween)

        'Get all the items from the list and add them to the lisview.
        'For this to work the list col names have to be reated unlike the 
        'other generic calls.

        Dim blnMultiClauses As Boolean = False

        ' Selection 0 of the period box adds no date clause.
        If cboTimePeriod.SelectedIndex <> 0 Then
            ApplyTimePeriodXML(Result, blnBetween, dteStartDate, dteEndDate)
        End If

        ' A non-empty Result means a date clause exists. Any clause added below must then be
        ' paired with it inside an outer And.
        If Result = "" Then
            blnMultiClauses = False
        Else
            blnMultiClauses = True
        End If


        Select Case cmbSearchFields.Text
            Case LANG_KEYWORDS

                ' An empty keyword or "*" adds no clause, so only the date filter, if any,
                ' applies.
                If txtKeyword.Text <> "" And txtKeyword.Text <> "*" Then

                    If IsNumeric(txtKeyword.Text) Then

                        ' For numeric text, one or two digits such as "42" match ID = 42 only.
                        ' Longer text such as "1234" matches ID = 1234 or a body containing
                        ' "1234".
                        If Len(txtKeyword.Text) < 3 Then
                            'search by ticket number only
                            If blnMultiClauses = True Then
                                Result = "<And>" & Result
                            End If

                            Result &= getQueryXMLLogicalOperator("ID", txtKeyword.Text, "Number", "=", False)


                            If blnMultiClauses = True Then
                                Result &= "</And>"
                            End If

                        Else
                            'search by ticket number and keyword in the subject and description if any
                            If blnMultiClauses = True Then
                                Result = "<And>" & Result
                            End If

                            Result &= "<Or>"

                            Result &= getQueryXMLLogicalOperator("ID", txtKeyword.Text, "Number", "=", False)
                            Result &= getQueryXMLLogicalOperator(GetSharePointFieldName("HTMLBody"), txtKeyword.Text, "Text", "Contains", False)

                            Result &= "</Or>"

                            If blnMultiClauses = True Then
                                Result &= "</And>"
                            End If

                        End If

                    Else

                        ' Text that is not numeric and shorter than 3 characters stops the search.
                        ' The function returns 0 and leaves dicItems as it was.
                        If Len(txtKeyword.Text) < 3 Then
                            subSendMessage(LANG_KEYWORDS_3CHARS)
                            tsWarning.Text = LANG_KEYWORDS_3CHARS
                            Exit Function
                        End If

                        If blnMultiClauses = True Then
                            Result = "<And>" & Result
                        End If

                        ' CAML's Or takes two operands, so three are nested. The closing tags
                        ' below give Or(Or(Or(body, subject), category), type).
                        Result &= "<Or><Or><Or>"

                        Result &= getQueryXMLLogicalOperator(GetSharePointFieldName("HTMLBody"), txtKeyword.Text, "Text", "Contains", False)

                        'Add subject to search
                        Result &= getQueryXMLLogicalOperator(GetSharePointFieldName("Subject"), txtKeyword.Text, "Text", "Contains", False)

                        Result &= "</Or>" & getQueryXMLLogicalOperator(GetSharePointFieldName("ProblemCategory"), txtKeyword.Text, "Text", "Contains", False)
                        Result &= "</Or>" & getQueryXMLLogicalOperator(GetSharePointFieldName("ProblemType"), txtKeyword.Text, "Text", "Contains", False)

                        Result &= "</Or>"

                        If blnMultiClauses = True Then
                            Result &= "</And>"
                        End If

                    End If

                End If

            Case LANG_PROBLEM

                ' Category is required and type is optional. With both set, they must match
                ' exactly under an inner And.
                If cmbCategory.Text <> "" Then

                    If cmbType.Text <> "" Then
                        If blnMultiClauses = True Then
                            Result = "<And>" & Result
                        End If

                        Result &= "<And>"

                        Result &= getQueryXMLLogicalOperator(GetSharePointFieldName("ProblemCategory"), cmbCategory.Text, "Text", "=", False)
                        Result &= getQueryXMLLogicalOperator(GetSharePointFieldName("ProblemType"), cmbType.Text, "Text", "=", False)

                        Result &= "</And>"

                        If blnMultiClauses = True Then
                            Result &= "</And>"
                        End If

                    Else

                        If blnMultiClauses = True Then
                            Result = "<And>" & Result
                        End If

                        Result &= getQueryXMLLogicalOperator(GetSharePointFieldName("ProblemCategory"), cmbCategory.Text, "Text", "=", False)

                        If blnMultiClauses = True Then
                            Result &= "</And>"
                        End If

                    End If
                End If

            Case LANG_CUSTOM_LISTS

                ' The custom field is looked up with a "CL_" prefix. If the mapping lacks it, no
                ' clause is added.
                If (objSelectedConfigureList.Mappings.dicList.ContainsKey("CL_" & cboCustomFieldNames.Text)) Then

                    If blnMultiClauses = True Then
                        Result = "<And>" & Result
                    End If

                    Result &= TeamKBSPHelper.mSharePoint.getQueryXMLLogicalOperator(TeamKBSPHelper.mSharePoint.GetSharePointFieldName("CL_" & cboCustomFieldNames.Text), cboCustomFieldValue.Text, "Text", "Contains", False)

                    If blnMultiClauses = True Then
                        Result &= "</And>"
                    End If

                End If

        End Select


        sCols = SelectedFields()

        ' With no clause, Result stays empty and the fetch gets an empty query string.
        If Result <> "" Then
            Result = "<Query><Where>" & Result & "</Where></Query>"
        End If


        'PLS note that first field should be ID for item link to work.

        dicItems = fncReturnSharePointListItems(sCols, Result, False, False)

        If Not dicItems Is Nothing Then


            ' Items are numbered from 1 in the order dicItems enumerates them.
            p = 1
            For Each objTicketItem As TeamKBSPHelper.cSearchData In dicItems.Values

                subAddValuesToList(objTicketItem, p)

                p += 1
            Next

            ' When dicItems is Nothing, control reaches Exit Function and the result stays 0.
            Return dicItems.Count

        End If

        Exit Function

ErrorHandler:
        subGlobalErrorHandler(Err, Erl(), "Search.SearchTicketsInList", "")

    End Function

    ''' <summary>
    ''' Appends to strQueryXML. One day becomes a Created equality test, and a range becomes Created
    ''' &gt;= start And Created &lt;= end, inclusive at both ends.
    ''' </summary>
    Private Sub ApplyTimePeriodXML(ByRef strQueryXML As String, ByVal blnBetween As Boolean, ByVal dteStartDate As Date, ByVal dteEndDate As Date)

        On Error GoTo ErrorHandler

        If blnBetween = False Then

            strQueryXML &= getQueryXMLLogicalOperatorDate("Created", dteStartDate, "=", False)

        Else
            strQueryXML &= "<And>"

            strQueryXML &= getQueryXMLLogicalOperatorDate("Created", dteStartDate, ">=", False)
            strQueryXML &= getQueryXMLLogicalOperatorDate("Created", dteEndDate, "<=", False)

            strQueryXML &= "</And>"

        End If

        Exit Sub

ErrorHandler:
        subGlobalErrorHandler(Err, Erl(), "Search.ApplyTimePeriodXML", "")
    End Sub

    ''' <summary>
    ''' An empty value leaves the item ungrouped. dicGroups records the names already created, so
    ''' each group is added to lvResult once, and the item is then attached by key.
    ''' </summary>
    Private Sub AddToGroup(ByRef objTicketItem As System.Windows.Forms.ListViewItem, ByVal strValue As String)

        If strValue <> "" Then

            'Add to groups if not already present.
            If Not dicGroups.ContainsKey(strValue) Then
                dicGroups.Add(strValue, strValue)
                lvResult.Groups.Add(New ListViewGroup(strValue, strValue))
            End If

            objTicketItem.Group = lvResult.Groups(strValue)

        End If

    End Sub

End Class
