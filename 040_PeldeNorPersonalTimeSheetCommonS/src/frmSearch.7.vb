' Narrows a set of SharePoint list items for the search form in two stages, reading every
' criterion from the form's controls. The report type and time period choose a date window or a
' status rule first. The search-field selector then adds at most one more condition: keyword,
' project and activity, duration, billable hours, importance or a custom list value.
' blnAppointmentMode switches between appointment and task field names throughout, and
' mSharePoint.GetSharePointFieldName maps logical names to list columns. Every filter is a LINQ
' query over the IEnumerable passed in, and it runs only when it is counted or turned into a list.
#Region "Imports"

Imports System.Web
Imports Microsoft.SharePoint.Client
Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.CellType

Imports PeldeNor.PersonalTimeSheetCommonSP.SPD
Imports PeldeNor.PersonalTimeSheetCommonSP.clsUserFunctions
Imports PeldeNor.PersonalTimeSheetCommonSP.FrmSpreadSettings

#End Region


Partial Public Class frmSearch
    Inherits System.Windows.Forms.Form

#Region "Variables Initialization"

#End Region


#Region "Load Child Forms"

#End Region


#Region "Button - History"

#End Region


#Region "Button-AutoFit"

#End Region


#Region "Spread Panel AutoFit & ReFresh"

#End Region


#Region "User-Defined Functions"
    ''' <summary>
    ''' Returns a list of the items that pass both stages, or Nothing in three cases: no query was
    ''' built, the filtered result is empty, or importance filtering was requested but the active
    ''' mapping has no Importance entry. A caller therefore cannot tell "no match" from "no filter
    ''' applied" by the return value alone. varItems is ByVal, so reassigning it below leaves the
    ''' caller's reference untouched.
    ''' </summary>
    Private Function ApplyFiltersPostProcessing(ByVal varItems As IEnumerable(Of ListItem)) As List(Of ListItem)
        Dim blnYear As Boolean
        Dim dtStartDate As DateTime
        Dim dtEndDate As DateTime
        Dim strOrderByField As String
        Dim blnPartialQueryExecute As Boolean
        Dim varPartialQueryResults As IEnumerable(Of ListItem)
        Dim varListItemCollection As List(Of ListItem)

        strOrderByField = ""
        varPartialQueryResults = Nothing
        ' Date filters for the ending, ongoing, completed and empty project/activity types read
        ' EndDate for appointments and DueDate for tasks. These are literal column names and are
        ' not passed through GetSharePointFieldName.
        If blnAppointmentMode = True Then strOrderByField = "EndDate" Else strOrderByField = "DueDate"
        ' Every date filter below reads the window start, the end and the year flag passed to this
        ' call on the selected time-period text. blnYear picks yearly windows instead of
        ' DWM_WEEK_SECONDS spans.
        GetTimePeriod(Me.cboTimePeriod.Text, dtStartDate, dtEndDate, blnYear)

        varListItemCollection = Nothing
        ' Starts True, so the first-stage result replaces varItems. Branches that skip filtering
        ' on the first period entry set it False to keep the input items. A report type that
        ' matches no case leaves it True while varPartialQueryResults is still Nothing, so
        ' varItems becomes Nothing and the second stage is skipped.
        blnPartialQueryExecute = True

        Try

            ' First stage. Time-period index 0 means no date window. For the any, starting, ending
            ' and reporting types it leaves the items untouched. The ongoing, completed and empty
            ' project/activity types fall back to a rule that does not use dates.
            Select Case Me.cmbReportType.Text
                Case LANG_ANY
                    If Me.cboTimePeriod.SelectedIndex <> 0 Then
                        ' The any-type date filter is handed to LoadCommonTimePeriodFurtherQuery
                        ' with the same year flag and window dates.
                        varPartialQueryResults = LoadCommonTimePeriodFurtherQuery(varItems, blnYear, dtStartDate, dtEndDate)
                    Else
                        blnPartialQueryExecute = False
                    End If
                Case LANG_TIMESHEETS_STARTING
                    If Me.cboTimePeriod.SelectedIndex <> 0 Then
                        If blnYear = False Then
                            ' Week window on StartDate runs from dtStartDate (the span times 0)
                            ' through dtStartDate plus one DWM_WEEK_SECONDS span, with both ends
                            ' included. dtEndDate is not read here.
                            varPartialQueryResults = From tt In varItems
                                                     Where tt.FieldValues("StartDate") >= dtStartDate.AddSeconds(DWM_WEEK_SECONDS * 0) And
                                                         tt.FieldValues("StartDate") <= dtStartDate.AddSeconds(DWM_WEEK_SECONDS * 1)
                        Else
                            ' Year window: with start D, items dated D through D plus one year
                            ' match, inclusive at both ends. An item dated exactly D plus one year
                            ' is therefore kept too.
                            varPartialQueryResults = From tt In varItems
                                                     Where tt.FieldValues("StartDate") >= dtStartDate.AddYears(0) And
                                                        tt.FieldValues("StartDate") <= dtStartDate.AddYears(1)
                        End If
                    Else
                        blnPartialQueryExecute = False
                    End If
                Case LANG_TIMESHEETS_ENDING
                    If Me.cboTimePeriod.SelectedIndex <> 0 Then
                        If blnYear = False Then
                            ' Uses the same week and year windows as the starting type, but tests
                            ' the end field chosen by mode (EndDate or DueDate).
                            varPartialQueryResults = From tt In varItems
                                                     Where tt.FieldValues(strOrderByField) >= dtStartDate.AddSeconds(DWM_WEEK_SECONDS * 0) And
                                                         tt.FieldValues(strOrderByField) <= dtStartDate.AddSeconds(DWM_WEEK_SECONDS * 1)
                        Else
                            varPartialQueryResults = From tt In varItems
                                                     Where tt.FieldValues(strOrderByField) >= dtStartDate.AddYears(0) And
                                                        tt.FieldValues(strOrderByField) <= dtStartDate.AddYears(1)
                        End If
                    Else
                        blnPartialQueryExecute = False
                    End If
                Case LANG_TIMESHEETS_REPORTING
                    If Me.cboTimePeriod.SelectedIndex <> 0 Then
                        If blnYear = False Then
                            ' Applies the same windows to the ReportDate column.
                            varPartialQueryResults = From tt In varItems
                                                     Where tt.FieldValues("ReportDate") >= dtStartDate.AddSeconds(DWM_WEEK_SECONDS * 0) And
                                                         tt.FieldValues("ReportDate") <= dtStartDate.AddSeconds(DWM_WEEK_SECONDS * 1)
                        Else
                            varPartialQueryResults = From tt In varItems
                                                     Where tt.FieldValues("ReportDate") >= dtStartDate.AddYears(0) And
                                                        tt.FieldValues("ReportDate") <= dtStartDate.AddYears(1)
                        End If
                    Else
                        blnPartialQueryExecute = False
                    End If
                Case LANG_TIMESHEETS_ONGOING
                    If Me.cboTimePeriod.SelectedIndex <> 0 Then
                        If blnYear = False Then
                            ' Window widened on both sides: StartDate may be as early as one span
                            ' before dtStartDate, and the end field as late as one span after
                            ' dtEndDate. This is the only first-stage branch that reads dtEndDate.
                            varPartialQueryResults = From tt In varItems
                                                     Where tt.FieldValues("StartDate") >= dtStartDate.AddSeconds(DWM_WEEK_SECONDS * -1) And
                                                         tt.FieldValues(strOrderByField) <= dtEndDate.AddSeconds(DWM_WEEK_SECONDS * 1)
                        Else
                            ' The yearly form widens by a whole year on each side: start from
                            ' dtStartDate minus one year, end up to dtEndDate plus one year.
                            varPartialQueryResults = From tt In varItems
                                                     Where tt.FieldValues("StartDate") >= dtStartDate.AddYears(-1) And
                                                         tt.FieldValues(strOrderByField) <= dtEndDate.AddYears(1)
                        End If
                    Else
                        ' With no period selected, keeps items whose mapped PercentComplete lies
                        ' from 0 to 1.00 inclusive. Items whose value falls outside that range are
                        ' dropped.
                        varPartialQueryResults = From tt In varItems
                                                 Where tt.FieldValues(mSharePoint.GetSharePointFieldName("PercentComplete", blnAppointmentMode)) >= 0 And
                                                    tt.FieldValues(mSharePoint.GetSharePointFieldName("PercentComplete", blnAppointmentMode)) <= 1.00
                    End If
                Case LANG_TIMESHEETS_COMPLETED
                    If Me.cboTimePeriod.SelectedIndex <> 0 Then
                        If blnYear = False Then
                            varPartialQueryResults = From tt In varItems
                                                     Where tt.FieldValues(strOrderByField) >= dtStartDate.AddSeconds(DWM_WEEK_SECONDS * 0) And
                                                         tt.FieldValues(strOrderByField) <= dtStartDate.AddSeconds(DWM_WEEK_SECONDS * 1)
                        Else
                            varPartialQueryResults = From tt In varItems
                                                     Where tt.FieldValues(strOrderByField) >= dtStartDate.AddYears(0) And
                                                        tt.FieldValues(strOrderByField) <= dtStartDate.AddYears(1)
                        End If
                    Else
                        ' With no period selected, an item counts as completed only when the
                        ' literal PercentComplete column equals exactly 1.00. Unlike the ongoing
                        ' branch, this name is not mapped through GetSharePointFieldName.
                        varPartialQueryResults = From tt In varItems
                                                 Where tt.FieldValues("PercentComplete") = 1.00
                    End If
                Case LANG_TIMESHEETS_WITH_EMPTY_PROJECT
                    If Me.cboTimePeriod.SelectedIndex <> 0 Then
                        If blnYear = False Then
                            ' Applies the week window on the end field and keeps only items whose
                            ' mapped ProjectValue equals the empty string.
                            varPartialQueryResults = From tt In varItems
                                                     Where tt.FieldValues(strOrderByField) >= dtStartDate.AddSeconds(DWM_WEEK_SECONDS * 0) And
                                                        tt.FieldValues(strOrderByField) <= dtStartDate.AddSeconds(DWM_WEEK_SECONDS * 1) And
                                                        tt.FieldValues(mSharePoint.GetSharePointFieldName("ProjectValue", blnAppointmentMode)) = "" And
                                                        tt.FieldValues(mSharePoint.GetSharePointFieldName("ProjectValue", blnAppointmentMode)) = ""
                        Else
                            varPartialQueryResults = From tt In varItems
                                                     Where tt.FieldValues(strOrderByField) >= dtStartDate.AddYears(0) And
                                                        tt.FieldValues(strOrderByField) <= dtStartDate.AddYears(1) And
                                                        tt.FieldValues(mSharePoint.GetSharePointFieldName("ProjectValue", blnAppointmentMode)) = "" And
                                                        tt.FieldValues(mSharePoint.GetSharePointFieldName("ProjectValue", blnAppointmentMode)) = ""
                        End If
                    Else
                        ' With no period selected, the only remaining condition is an empty mapped
                        ' ProjectValue.
                        varPartialQueryResults = From tt In varItems
                                                 Where tt.FieldValues(mSharePoint.GetSharePointFieldName("ProjectValue", blnAppointmentMode)) = ""
                    End If
                Case LANG_TIMESHEETS_WITH_EMPTY_ACTIVITY
                    If Me.cboTimePeriod.SelectedIndex <> 0 Then
                        If blnYear = False Then
                            ' Follows the same pattern as the empty-project type, but tests the
                            ' mapped ActivityValue.
                            varPartialQueryResults = From tt In varItems
                                                     Where tt.FieldValues(strOrderByField) >= dtStartDate.AddSeconds(DWM_WEEK_SECONDS * 0) And
                                                        tt.FieldValues(strOrderByField) <= dtStartDate.AddSeconds(DWM_WEEK_SECONDS * 1) And
                                                        tt.FieldValues(mSharePoint.GetSharePointFieldName("ActivityValue", blnAppointmentMode)) = "" And
                                                        tt.FieldValues(mSharePoint.GetSharePointFieldName("ActivityValue", blnAppointmentMode)) = ""
                        Else
                            varPartialQueryResults = From tt In varItems
                                                     Where tt.FieldValues(strOrderByField) >= dtStartDate.AddYears(0) And
                                                        tt.FieldValues(strOrderByField) <= dtStartDate.AddYears(1) And
                                                        tt.FieldValues(mSharePoint.GetSharePointFieldName("ActivityValue", blnAppointmentMode)) = "" And
                                                        tt.FieldValues(mSharePoint.GetSharePointFieldName("ActivityValue", blnAppointmentMode)) = ""
                        End If
                    Else
                        varPartialQueryResults = From tt In varItems
                                                 Where tt.FieldValues(mSharePoint.GetSharePointFieldName("ActivityValue", blnAppointmentMode)) = ""
                    End If
            End Select

            ' This is the only place the first-stage query replaces the working set, so the second
            ' stage filters on top of the date rule. varPartialQueryResults keeps this first-stage
            ' query, so if the second stage assigns nothing, this query is what gets returned.
            If blnPartialQueryExecute = True Then varItems = varPartialQueryResults

            ' Count enumerates the first-stage query and runs its Where clauses. An empty or
            ' Nothing set skips the second stage entirely.
            If varItems IsNot Nothing Then
                If varItems.Count > 0 Then
                    ' https://stackoverflow.com/questions/23670333/error-assigning-value-to-object-of-type-system-collections-generic-list1
                    Select Case cmbSearchFields.Text
                        Case LANG_KEYWORDS
                            ' A blank keyword or "*" adds no keyword filter.
                            If txtKeyword.Text <> "" And txtKeyword.Text <> "*" Then
                                ' A numeric keyword matches only the item ID. A non-numeric
                                ' keyword shorter than 3 characters adds no filter.
                                If IsNumeric(txtKeyword.Text) = True Then
                                    varPartialQueryResults = From tt In varItems
                                                             Where tt.FieldValues("ID") = txtKeyword.Text
                                ElseIf Len(txtKeyword.Text) < 3 Then
                                    ' Do Nothing
                                Else
                                    ' Text of 3 or more characters must match the project or
                                    ' activity exactly, or appear anywhere in the author's
                                    ' LookupValue or the mapped Subject. Because Like is used,
                                    ' characters such as ?, # or [ in the keyword act as pattern
                                    ' symbols rather than literals.
                                    varPartialQueryResults = From tt In varItems
                                                             Where tt.FieldValues(mSharePoint.GetSharePointFieldName("ProjectValue", blnAppointmentMode)) = txtKeyword.Text Or
                                                                  tt.FieldValues(mSharePoint.GetSharePointFieldName("ActivityValue", blnAppointmentMode)) = txtKeyword.Text Or
                                                                  tt.FieldValues("Author").LookupValue Like "*" & txtKeyword.Text & "*" Or
                                                                  tt.FieldValues(mSharePoint.GetSharePointFieldName("Subject", blnAppointmentMode)) Like "*" & txtKeyword.Text & "*"
                                End If
                            End If
                        Case LANG_PROJECT_ACTIVITY
                            ' A project is required. An activity chosen without a project adds no
                            ' filter.
                            If cmbProject.Text <> "" Then
                                If cmbActivity.Text <> "" Then
                                    varPartialQueryResults = From tt In varItems
                                                             Where tt.FieldValues(mSharePoint.GetSharePointFieldName("ProjectValue", blnAppointmentMode)) = cmbProject.Text And
                                                                   tt.FieldValues(mSharePoint.GetSharePointFieldName("ActivityValue", blnAppointmentMode)) = cmbActivity.Text
                                Else
                                    varPartialQueryResults = From tt In varItems
                                                             Where tt.FieldValues(mSharePoint.GetSharePointFieldName("ProjectValue", blnAppointmentMode)) = cmbProject.Text
                                End If
                            End If
                        Case LANG_DURATION
                            If Trim(Me.tbDurationValue.Text) <> "" Then
                                Dim strDurationField As String

                                strDurationField = ""
                                ' Duration reads the literal Duration column for appointments and
                                ' TotalWork for tasks. A blank value box, or an operator outside
                                ' the five listed, adds no filter.
                                If blnAppointmentMode = True Then
                                    strDurationField = "Duration"
                                Else
                                    strDurationField = "TotalWork"
                                End If

                                Select Case Me.cboOperators.Text
                                    Case "="
                                        ' Equality passes when either the raw value or its fNZ
                                        ' conversion with vbInteger equals the typed text. The
                                        ' ordering operators below compare only the raw value
                                        ' against the text, using late-bound comparison.
                                        varPartialQueryResults = From tt In varItems
                                                                 Where tt.FieldValues(strDurationField) = Me.tbDurationValue.Text Or
                                                                       fNZ(tt.FieldValues(strDurationField), vbInteger, False) = Me.tbDurationValue.Text
                                    Case ">"
                                        varPartialQueryResults = From tt In varItems
                                                                 Where tt.FieldValues(strDurationField) > Me.tbDurationValue.Text
                                    Case "<"
                                        varPartialQueryResults = From tt In varItems
                                                                 Where tt.FieldValues(strDurationField) < Me.tbDurationValue.Text
                                    Case ">="
                                        varPartialQueryResults = From tt In varItems
                                                                 Where tt.FieldValues(strDurationField) >= Me.tbDurationValue.Text
                                    Case "<="
                                        varPartialQueryResults = From tt In varItems
                                                                 Where tt.FieldValues(strDurationField) <= Me.tbDurationValue.Text
                                End Select
                            End If
                        Case LANG_BILLABLE_HOURS
                            If Trim(Me.tbDurationValue.Text) <> "" Then
                                Select Case Me.cboOperators.Text
                                    Case "="
                                        ' Uses the same operator handling as duration, on the
                                        ' mapped BillableHours column, and still reads the value
                                        ' from tbDurationValue.
                                        varPartialQueryResults = From tt In varItems
                                                                 Where tt.FieldValues(mSharePoint.GetSharePointFieldName("BillableHours", blnAppointmentMode)) = Me.tbDurationValue.Text Or
                                                                       fNZ(tt.FieldValues(mSharePoint.GetSharePointFieldName("BillableHours", blnAppointmentMode)), vbInteger, False) = Me.tbDurationValue.Text
                                    Case ">"
                                        varPartialQueryResults = From tt In varItems
                                                                 Where tt.FieldValues(mSharePoint.GetSharePointFieldName("BillableHours", blnAppointmentMode)) > Me.tbDurationValue.Text
                                    Case "<"
                                        varPartialQueryResults = From tt In varItems
                                                                 Where tt.FieldValues(mSharePoint.GetSharePointFieldName("BillableHours", blnAppointmentMode)) < Me.tbDurationValue.Text
                                    Case ">="
                                        varPartialQueryResults = From tt In varItems
                                                                 Where tt.FieldValues(mSharePoint.GetSharePointFieldName("BillableHours", blnAppointmentMode)) >= Me.tbDurationValue.Text
                                    Case "<="
                                        varPartialQueryResults = From tt In varItems
                                                                 Where tt.FieldValues(mSharePoint.GetSharePointFieldName("BillableHours", blnAppointmentMode)) <= Me.tbDurationValue.Text
                                End Select
                            End If
                        Case LANG_IMPORTANCE
                            ' A blank importance selection adds no filter. Otherwise the mapped
                            ' Importance column must contain the chosen text somewhere, via Like
                            ' with asterisks on both sides.
                            If Me.cmbImportance.Text <> "" Then
                                If blnAppointmentMode = True Then
                                    ' The dictionary checked follows the mode: MappingAppointments
                                    ' for appointments, MappingTasks for tasks.
                                    If objMySettings.MappingAppointments.dicList.ContainsKey("Importance") = True Then
                                        If Me.cmbImportance.Text <> "" Then
                                            varPartialQueryResults = From tt In varItems
                                                                     Where tt.FieldValues(mSharePoint.GetSharePointFieldName("Importance", blnAppointmentMode)) Like "*" & Me.cmbImportance.Text & "*"
                                        Else
                                            varPartialQueryResults = From tt In varItems
                                                                     Where tt.FieldValues(mSharePoint.GetSharePointFieldName("Importance", blnAppointmentMode)) = ""
                                        End If
                                    Else
                                        ' Returns Nothing at once, which also discards the
                                        ' first-stage result.
                                        Return Nothing
                                    End If
                                Else
                                    If objMySettings.MappingTasks.dicList.ContainsKey("Importance") = True Then
                                        If Me.cmbImportance.Text <> "" Then
                                            varPartialQueryResults = From tt In varItems
                                                                     Where tt.FieldValues(mSharePoint.GetSharePointFieldName("Importance", blnAppointmentMode)) Like "*" & Me.cmbImportance.Text & "*"
                                        Else
                                            varPartialQueryResults = From tt In varItems
                                                                     Where tt.FieldValues(mSharePoint.GetSharePointFieldName("Importance", blnAppointmentMode)) = ""
                                        End If
                                    Else
                                        Return Nothing
                                    End If
                                End If
                            End If
                        Case LANG_CUSTOM_LISTS
                            ' With both a custom field name and a value, the mapped column named
                            ' "CL_" plus the field name must equal the value. If that key is
                            ' missing from the active mapping, or only a value is given without a
                            ' name, no filter is added and the first-stage result stands.
                            If (Trim(Me.cboCustomFieldNames.Text)) <> "" And (Trim(Me.cboCustomFieldValue.Text)) <> "" Then
                                If blnAppointmentMode = True Then
                                    If objMySettings.MappingAppointments.dicList.ContainsKey("CL_" & Me.cboCustomFieldNames.Text) = True Then
                                        varPartialQueryResults = From tt In varItems
                                                                 Where tt.FieldValues(mSharePoint.GetSharePointFieldName("CL_" & Me.cboCustomFieldNames.Text, blnAppointmentMode)) = Me.cboCustomFieldValue.Text
                                    End If
                                Else
                                    If objMySettings.MappingTasks.dicList.ContainsKey("CL_" & Me.cboCustomFieldNames.Text) = True Then
                                        varPartialQueryResults = From tt In varItems
                                                                 Where tt.FieldValues(mSharePoint.GetSharePointFieldName("CL_" & Me.cboCustomFieldNames.Text, blnAppointmentMode)) = Me.cboCustomFieldValue.Text
                                    End If
                                End If
                            ElseIf Trim(Me.cboCustomFieldValue.Text) = "" Then
                                ' With a blank value, the same key check applies and items match
                                ' when their custom column equals the empty string.
                                If blnAppointmentMode = True Then
                                    If objMySettings.MappingAppointments.dicList.ContainsKey("CL_" & Me.cboCustomFieldNames.Text) = True Then
                                        varPartialQueryResults = From tt In varItems
                                                                 Where tt.FieldValues(mSharePoint.GetSharePointFieldName("CL_" & Me.cboCustomFieldNames.Text, blnAppointmentMode)) = ""
                                    End If
                                Else
                                    If objMySettings.MappingTasks.dicList.ContainsKey("CL_" & Me.cboCustomFieldNames.Text) = True Then
                                        varPartialQueryResults = From tt In varItems
                                                                 Where tt.FieldValues(mSharePoint.GetSharePointFieldName("CL_" & Me.cboCustomFieldNames.Text, blnAppointmentMode)) = ""
                                    End If
                                End If
                            End If
                        ' Any other search-field choice leaves the first-stage result as it is.
                        Case Else
                            ' Do Nothing
                    End Select
                End If
            End If

        Catch ex As Exception
            ' After the message, the method carries on and returns whatever varPartialQueryResults
            ' holds at that point.
            MsgBox("Exception occured (ApplyFiltersPostProcessing): " & ex.Message)
        End Try

        ' Queries are deferred, so the second-stage Where clauses first run here, when Count and
        ' then ToList enumerate them. This happens outside the Try, so an error raised by a
        ' predicate now reaches the caller instead of the message box. Each enumeration reruns the
        ' whole chain of filters.
        If varPartialQueryResults IsNot Nothing Then
            ' An empty result yields Nothing rather than an empty list.
            If varPartialQueryResults.Count > 0 Then
                varListItemCollection = varPartialQueryResults.ToList()
            End If
        End If

        ' This is Nothing unless a query was built and produced at least one item.
        Return varListItemCollection
    End Function
#End Region


#Region "Debugging Code"

#End Region


End Class
