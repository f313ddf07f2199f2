' Narrows a sequence of SharePoint list items already loaded for the search form in three
' successive stages: a report-type stage chosen by cmbReportType that usually also applies the
' selected time period, a search-field stage chosen by cmbSearchFields, and an optional
' restriction to items written by the current user. Each stage builds deferred LINQ Where queries
' over the previous stage's sequence. These queries read form controls, blnAppointmentMode and the
' objGlobalSettings mappings, and resolve logical field names through
' mSharePoint.GetSharePointFieldName. The shared variable varItemsFiltered carries the latest
' result built and is what is finally turned into a list, while varItems is only moved forward
' between stages when a filter was actually applied. The method returns Nothing when nothing
' matches, when no stage produced a sequence, or when the Importance mapping is absent.
Imports Microsoft.SharePoint.Client
Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.Model
Imports System.Linq
Imports PeldeNor.Core.SP

Partial Public Class frmSearch
    Inherits Form

    ''' <summary>
    ''' Returns the surviving items as a new List, or Nothing. Callers must treat Nothing as "no
    ''' results", because a search with no matches is never returned as an empty list.
    ''' </summary>
    Private Function ApplyFiltersPostProcessing(ByVal varItems As IEnumerable(Of ListItem)) As List(Of ListItem)
        ' Date field used for the period test in most report types: EndDate for appointments and
        ' DueDate for tasks. It is used as a raw field name and not passed through
        ' GetSharePointFieldName, so a field with that internal name must exist in the list being
        ' searched.
        Dim strStartDateAttributeName As String = ""
        Dim varItemsFiltered As IEnumerable(Of ListItem) = Nothing
        Dim varListItems As List(Of ListItem) = Nothing
        Dim dtStartTimePeriod As Date
        Dim dtEndTimePeriod As Date
        Dim blnTimePeriodMode As Boolean
        ' Stays True unless the chosen report type has no filter of its own when no period is
        ' selected. While it is True, varItems is replaced by the report-type result even when
        ' that result is Nothing.
        Dim blnApplyTimePeriod As Boolean = True

        Debug.Print("ApplyFiltersPostProcessing")

        Debug.Print(" Process time filter")

        If blnAppointmentMode Then
            strStartDateAttributeName = "EndDate"
        Else
            strStartDateAttributeName = "DueDate"
        End If

        ' The period bounds and the mode are not assigned anywhere else here, so every date filter
        ' below depends on GetTimePeriod filling all three from the combo text. The mode only
        ' switches between DateTime.Compare and late-bound comparison operators, and in both forms
        ' the start and end bounds are inclusive.
        GetTimePeriod(cboTimePeriod.Text, dtStartTimePeriod, dtEndTimePeriod, blnTimePeriodMode)

        Debug.Print(" Process time filter")
        Debug.Print(" Process I am conditions : " & cmbReportType.Text)
        Try
            ' Index 0 of cboTimePeriod means "no period" throughout this Select, and each case
            ' decides separately what that implies. A report type that matches no case leaves
            ' varItemsFiltered as Nothing while blnApplyTimePeriod stays True, so varItems becomes
            ' Nothing and the search-field stage is skipped.
            Select Case cmbReportType.Text
                Case LANG_ANY
                    ' The "any" report type hands the period test to
                    ' LoadCommonTimePeriodFurtherQuery. With no period selected, the input passes
                    ' through untouched.
                    If Not (Me.cboTimePeriod.SelectedIndex = 0) Then
                        varItemsFiltered = LoadCommonTimePeriodFurtherQuery(varItems, blnTimePeriodMode, dtStartTimePeriod, dtEndTimePeriod)

                    Else
                        blnApplyTimePeriod = False
                    End If
                Case LANG_TIMESHEETS_STARTING  'Starting
                    If Not (Me.cboTimePeriod.SelectedIndex = 0) Then
                        If Not blnTimePeriodMode Then
                            ' Keeps items whose mapped StartDate lies within the period, bounds
                            ' included. Because And is used rather than AndAlso, both comparisons
                            ' are evaluated for every item.
                            varItemsFiltered = varItems.Where(Function(tt) DateTime.Compare(tt.FieldValues(mSharePoint.GetSharePointFieldName("StartDate", blnAppointmentMode)), dtEndTimePeriod) <= 0 And DateTime.Compare(tt.FieldValues(mSharePoint.GetSharePointFieldName("StartDate", blnAppointmentMode)), dtStartTimePeriod) >= 0)
                        Else
                            varItemsFiltered = varItems.Where(Function(tt) tt.FieldValues(mSharePoint.GetSharePointFieldName("StartDate", blnAppointmentMode)) <= dtEndTimePeriod And tt.FieldValues(mSharePoint.GetSharePointFieldName("StartDate", blnAppointmentMode)) >= dtStartTimePeriod)
                        End If
                    Else
                        blnApplyTimePeriod = False
                    End If
                ' Same inclusive range test as the starting case, applied to the mapped EndDate
                ' instead.
                Case LANG_TIMESHEETS_ENDING 'ending
                    If Not (Me.cboTimePeriod.SelectedIndex = 0) Then
                        If Not blnTimePeriodMode Then
                            varItemsFiltered = varItems.Where(Function(tt) DateTime.Compare(tt.FieldValues(mSharePoint.GetSharePointFieldName("EndDate", blnAppointmentMode)), dtEndTimePeriod) <= 0 And DateTime.Compare(tt.FieldValues(mSharePoint.GetSharePointFieldName("EndDate", blnAppointmentMode)), dtStartTimePeriod) >= 0)
                        Else
                            varItemsFiltered = varItems.Where(Function(tt) tt.FieldValues(mSharePoint.GetSharePointFieldName("EndDate", blnAppointmentMode)) <= dtEndTimePeriod And tt.FieldValues(mSharePoint.GetSharePointFieldName("EndDate", blnAppointmentMode)) >= dtStartTimePeriod)
                        End If
                    Else
                        blnApplyTimePeriod = False
                    End If
                ' Same range test again, but on strStartDateAttributeName, which is the raw
                ' EndDate or DueDate field and not a mapped name.
                Case LANG_TIMESHEETS_REPORTING  'reporting
                    If Not (Me.cboTimePeriod.SelectedIndex = 0) Then
                        If Not blnTimePeriodMode Then
                            varItemsFiltered = varItems.Where(Function(tt) DateTime.Compare(tt.FieldValues(strStartDateAttributeName), dtEndTimePeriod) <= 0 And DateTime.Compare(tt.FieldValues(strStartDateAttributeName), dtStartTimePeriod) >= 0)
                        Else
                            varItemsFiltered = varItems.Where(Function(tt) tt.FieldValues(strStartDateAttributeName) <= dtEndTimePeriod And tt.FieldValues(strStartDateAttributeName) >= dtStartTimePeriod)
                        End If
                    Else
                        blnApplyTimePeriod = False
                    End If
                Case LANG_TIMESHEETS_ONGOING 'ongoing
                    If Not (Me.cboTimePeriod.SelectedIndex = 0) Then
                        If Not blnTimePeriodMode Then
                            ' Keeps items that start before the period end and finish after it;
                            ' the period start plays no part. For a period from 1 to 31 January,
                            ' an item running from 20 January to 5 February is kept, while one
                            ' ending exactly on 31 January is dropped because both tests are
                            ' strict.
                            varItemsFiltered = varItems.Where(Function(tt) DateTime.Compare(tt.FieldValues(mSharePoint.GetSharePointFieldName("StartDate", blnAppointmentMode)), dtEndTimePeriod) < 0 AndAlso DateTime.Compare(tt.FieldValues(mSharePoint.GetSharePointFieldName("EndDate", blnAppointmentMode)), dtEndTimePeriod) > 0)
                        Else
                            varItemsFiltered = varItems.Where(Function(tt) tt.FieldValues(mSharePoint.GetSharePointFieldName("StartDate", blnAppointmentMode)) < dtEndTimePeriod AndAlso tt.FieldValues(mSharePoint.GetSharePointFieldName("EndDate", blnAppointmentMode)) > dtEndTimePeriod)
                        End If
                    Else
                        ' With no period selected, the same spanning test is made against the
                        ' current moment, which keeps the items in progress right now.
                        varItemsFiltered = varItems.Where(Function(tt) DateTime.Compare(tt.FieldValues(mSharePoint.GetSharePointFieldName("StartDate", blnAppointmentMode)), Date.Now) < 0 AndAlso DateTime.Compare(tt.FieldValues(mSharePoint.GetSharePointFieldName("EndDate", blnAppointmentMode)), Date.Now) > 0)
                    End If
                Case LANG_TIMESHEETS_APPROVED  'approved
                    If (Not cboTimePeriod.SelectedIndex = 0) Then
                        If Not blnTimePeriodMode Then
                            ' With a period, approved means the mapped Approved field equals 1 and
                            ' the report date lies in range.
                            varItemsFiltered = varItems.Where(Function(tt) DateTime.Compare(tt.FieldValues(strStartDateAttributeName), dtEndTimePeriod) <= 0 And DateTime.Compare(tt.FieldValues(strStartDateAttributeName), dtStartTimePeriod) >= 0 And tt.FieldValues(mSharePoint.GetSharePointFieldName("Approved", blnAppointmentMode)) = 1)
                        Else
                            varItemsFiltered = varItems.Where(Function(tt) tt.FieldValues(strStartDateAttributeName) <= dtEndTimePeriod And tt.FieldValues(strStartDateAttributeName) >= dtStartTimePeriod And tt.FieldValues(mSharePoint.GetSharePointFieldName("Approved", blnAppointmentMode)) = 1)
                        End If
                    Else
                        ' Without a period, this branch requires Approved to equal -1, a different
                        ' value from the 1 required when a period is selected.
                        varItemsFiltered = varItems.Where(Function(tt) tt.FieldValues(mSharePoint.GetSharePointFieldName("Approved", blnAppointmentMode)) = -1)
                    End If
                Case LANG_TIMESHEETS_DECLINED  'declined
                    ' Whether the appointments mapping has an ApprovedBy key decides if declined
                    ' items are told apart from pending ones by a non-empty ApprovedBy. This check
                    ' reads MappingAppointments even when blnAppointmentMode is False.
                    If (objGlobalSettings.MappingAppointments.dicList.ContainsKey("ApprovedBy")) Then
                        If Not (Me.cboTimePeriod.SelectedIndex = 0) Then
                            If Not blnTimePeriodMode Then
                                varItemsFiltered = varItems.Where(Function(tt) DateTime.Compare(tt.FieldValues(strStartDateAttributeName), dtEndTimePeriod) <= 0 And DateTime.Compare(tt.FieldValues(strStartDateAttributeName), dtStartTimePeriod) >= 0 And tt.FieldValues(mSharePoint.GetSharePointFieldName("Approved", blnAppointmentMode)) = 0 And tt.FieldValues(mSharePoint.GetSharePointFieldName("ApprovedBy", blnAppointmentMode)) <> "")
                            Else
                                varItemsFiltered = varItems.Where(Function(tt) tt.FieldValues(strStartDateAttributeName) <= dtEndTimePeriod And tt.FieldValues(strStartDateAttributeName) >= dtStartTimePeriod And tt.FieldValues(mSharePoint.GetSharePointFieldName("Approved", blnAppointmentMode)) = 0 And tt.FieldValues(mSharePoint.GetSharePointFieldName("ApprovedBy", blnAppointmentMode)) <> "")
                            End If
                        Else
                            varItemsFiltered = varItems.Where(Function(tt) tt.FieldValues(mSharePoint.GetSharePointFieldName("Approved", blnAppointmentMode)) = 0 And tt.FieldValues(mSharePoint.GetSharePointFieldName("ApprovedBy", blnAppointmentMode)) <> "")
                        End If
                    Else
                        ' Without that mapping, declined falls back to Approved = 0 alone, which
                        ' is the same test the pending case uses in the same situation.
                        If Not (Me.cboTimePeriod.SelectedIndex = 0) Then
                            If Not blnTimePeriodMode Then
                                varItemsFiltered = varItems.Where(Function(tt) DateTime.Compare(tt.FieldValues(strStartDateAttributeName), dtEndTimePeriod) <= 0 And DateTime.Compare(tt.FieldValues(strStartDateAttributeName), dtStartTimePeriod) >= 0 And tt.FieldValues(mSharePoint.GetSharePointFieldName("Approved", blnAppointmentMode)) = 0)
                            Else
                                varItemsFiltered = varItems.Where(Function(tt) tt.FieldValues(strStartDateAttributeName) <= dtEndTimePeriod And tt.FieldValues(strStartDateAttributeName) >= dtStartTimePeriod And tt.FieldValues(mSharePoint.GetSharePointFieldName("Approved", blnAppointmentMode)) = 0)
                            End If
                        Else
                            varItemsFiltered = varItems.Where(Function(tt) tt.FieldValues(mSharePoint.GetSharePointFieldName("Approved", blnAppointmentMode)) = 0)
                        End If
                    End If
                Case LANG_TIMESHEETS_PENDING_APPROVAL  'pending approval
                    ' Pending is the mirror of declined: Approved = 0 with an empty ApprovedBy
                    ' when the mapping key exists, and Approved = 0 alone when it does not.
                    If (objGlobalSettings.MappingAppointments.dicList.ContainsKey("ApprovedBy")) Then
                        If Not (Me.cboTimePeriod.SelectedIndex = 0) Then
                            If Not blnTimePeriodMode Then
                                varItemsFiltered = varItems.Where(Function(tt) DateTime.Compare(tt.FieldValues(strStartDateAttributeName), dtEndTimePeriod) <= 0 And DateTime.Compare(tt.FieldValues(strStartDateAttributeName), dtStartTimePeriod) >= 0 And tt.FieldValues(mSharePoint.GetSharePointFieldName("Approved", blnAppointmentMode)) = 0 And tt.FieldValues(mSharePoint.GetSharePointFieldName("ApprovedBy", blnAppointmentMode)) = "")
                            Else
                                varItemsFiltered = varItems.Where(Function(tt) tt.FieldValues(strStartDateAttributeName) <= dtEndTimePeriod And tt.FieldValues(strStartDateAttributeName) >= dtStartTimePeriod And tt.FieldValues(mSharePoint.GetSharePointFieldName("Approved", blnAppointmentMode)) = 0 And tt.FieldValues(mSharePoint.GetSharePointFieldName("ApprovedBy", blnAppointmentMode)) = "")
                            End If
                        Else
                            varItemsFiltered = varItems.Where(Function(tt) tt.FieldValues(mSharePoint.GetSharePointFieldName("Approved", blnAppointmentMode)) = 0 And tt.FieldValues(mSharePoint.GetSharePointFieldName("ApprovedBy", blnAppointmentMode)) = "")
                        End If
                    Else
                        If Not (Me.cboTimePeriod.SelectedIndex = 0) Then
                            If Not blnTimePeriodMode Then
                                varItemsFiltered = varItems.Where(Function(tt) DateTime.Compare(tt.FieldValues(strStartDateAttributeName), dtEndTimePeriod) <= 0 And DateTime.Compare(tt.FieldValues(strStartDateAttributeName), dtStartTimePeriod) >= 0 And tt.FieldValues(mSharePoint.GetSharePointFieldName("Approved", blnAppointmentMode)) = 0)
                            Else
                                varItemsFiltered = varItems.Where(Function(tt) tt.FieldValues(strStartDateAttributeName) <= dtEndTimePeriod And tt.FieldValues(strStartDateAttributeName) >= dtStartTimePeriod And tt.FieldValues(mSharePoint.GetSharePointFieldName("Approved", blnAppointmentMode)) = 0)
                            End If
                        Else
                            varItemsFiltered = varItems.Where(Function(tt) tt.FieldValues(mSharePoint.GetSharePointFieldName("Approved", blnAppointmentMode)) = 0)
                        End If
                    End If
                Case LANG_TIMESHEETS_COMPLETED  'completed
                    If (Me.cboTimePeriod.SelectedIndex <> 0) Then
                        If Not blnTimePeriodMode Then
                            ' Status is a lookup value, so it is converted with
                            ' FieldValueLookupToString before being compared with the completed
                            ' label.
                            varItemsFiltered = varItems.Where(Function(tt) DateTime.Compare(tt.FieldValues(strStartDateAttributeName), dtEndTimePeriod) <= 0 And DateTime.Compare(tt.FieldValues(strStartDateAttributeName), dtStartTimePeriod) >= 0 And FieldValueLookupToString(tt.FieldValues(mSharePoint.GetSharePointFieldName("Status", blnAppointmentMode))) = LANG_STATUS_COMPLETED)
                        Else
                            varItemsFiltered = varItems.Where(Function(tt) tt.FieldValues(strStartDateAttributeName) <= dtEndTimePeriod And tt.FieldValues(strStartDateAttributeName) >= dtStartTimePeriod And FieldValueLookupToString(tt.FieldValues(mSharePoint.GetSharePointFieldName("Status", blnAppointmentMode))) = LANG_STATUS_COMPLETED)
                        End If
                    Else
                        varItemsFiltered = varItems.Where(Function(tt) FieldValueLookupToString(tt.FieldValues(mSharePoint.GetSharePointFieldName("Status", blnAppointmentMode))) = LANG_STATUS_COMPLETED)
                    End If
                ' Keeps items whose mapped ProjectValue is an empty string. The activity case
                ' below works the same way on ActivityValue.
                Case LANG_TIMESHEETS_WITH_EMPTY_PROJECT  'that don't have a project
                    If (Me.cboTimePeriod.SelectedIndex <> 0) Then
                        If Not blnTimePeriodMode Then
                            varItemsFiltered = varItems.Where(Function(tt) DateTime.Compare(tt.FieldValues(strStartDateAttributeName), dtEndTimePeriod) <= 0 And DateTime.Compare(tt.FieldValues(strStartDateAttributeName), dtStartTimePeriod) >= 0 And tt.FieldValues(mSharePoint.GetSharePointFieldName("ProjectValue", blnAppointmentMode)) = "")
                        Else
                            varItemsFiltered = varItems.Where(Function(tt) tt.FieldValues(strStartDateAttributeName) <= dtEndTimePeriod And tt.FieldValues(strStartDateAttributeName) >= dtStartTimePeriod And tt.FieldValues(mSharePoint.GetSharePointFieldName("ProjectValue", blnAppointmentMode)) = "")
                        End If
                    Else
                        varItemsFiltered = varItems.Where(Function(tt) tt.FieldValues(mSharePoint.GetSharePointFieldName("ProjectValue", blnAppointmentMode)) = "")
                    End If
                Case LANG_TIMESHEETS_WITH_EMPTY_ACTIVITY  'that don't have an activity
                    If (Me.cboTimePeriod.SelectedIndex <> 0) Then
                        If Not blnTimePeriodMode Then
                            varItemsFiltered = varItems.Where(Function(tt) DateTime.Compare(tt.FieldValues(strStartDateAttributeName), dtEndTimePeriod) <= 0 And DateTime.Compare(tt.FieldValues(strStartDateAttributeName), dtStartTimePeriod) >= 0 And tt.FieldValues(mSharePoint.GetSharePointFieldName("ActivityValue", blnAppointmentMode)) = "")
                        Else
                            varItemsFiltered = varItems.Where(Function(tt) tt.FieldValues(strStartDateAttributeName) <= dtEndTimePeriod And tt.FieldValues(strStartDateAttributeName) >= dtStartTimePeriod And tt.FieldValues(mSharePoint.GetSharePointFieldName("ActivityValue", blnAppointmentMode)) = "")
                        End If
                    Else
                        varItemsFiltered = varItems.Where(Function(tt) tt.FieldValues(mSharePoint.GetSharePointFieldName("ActivityValue", blnAppointmentMode)) = "")
                    End If
            End Select

            ' Only here does the report-type result become the input for the next stage. When the
            ' step is skipped, varItems keeps the original input and varItemsFiltered is still
            ' Nothing.
            If blnApplyTimePeriod Then
                varItems = varItemsFiltered
            End If

            ' Records whether a search-field filter was chosen, so the my-tickets scope knows
            ' whether to build on that result or on varItems. It is set even in branches that end
            ' up building nothing, such as a keyword shorter than three characters.
            Dim blnSearchBySearchFields As Boolean = False
            If Not varItems Is Nothing Then
                ' Count enumerates the deferred query, so the report-type predicates run at this
                ' point. With zero items, the search-field stage is skipped and varItemsFiltered
                ' keeps its report-type value.
                If varItems.Count > 0 Then 'if 0, nothing is found before keywords filter is applied
                    Debug.Print(" Apply keyword filters")
                    ' Each case filters varItems, which already holds the report-type result when
                    ' one was applied, and overwrites varItemsFiltered. A case that builds nothing
                    ' leaves the earlier value in place, and that value is what gets returned.
                    Select Case cmbSearchFields.Text
                        Case LANG_KEYWORDS
                            ' A lone "*" is treated the same as an empty box and means no keyword
                            ' filter.
                            If (txtKeyword.Text <> "" And txtKeyword.Text <> "*") Then
                                blnSearchBySearchFields = True
                                ' A numeric keyword matches the item ID only. For example, "42"
                                ' keeps the item whose ID equals 42 and ignores all the text
                                ' fields.
                                If IsNumeric(txtKeyword.Text) Then
                                    varItemsFiltered = varItems.Where(Function(tt) (tt.FieldValues("ID") = txtKeyword.Text))
                                Else
                                    'make sure sharepoint list query will not throw error because of very few keywords
                                    If Len(txtKeyword.Text) < 3 Then
                                    Else
                                        ' Project and activity must match the keyword exactly,
                                        ' while the author's lookup value and Subject match it
                                        ' anywhere through Like. Because the keyword becomes part
                                        ' of a Like pattern, characters such as ?, # or [ act as
                                        ' pattern symbols. A keyword of one or two letters reaches
                                        ' no filter at all.
                                        varItemsFiltered = varItems.Where(Function(tt) (tt.FieldValues(mSharePoint.GetSharePointFieldName("ProjectValue", blnAppointmentMode)) = txtKeyword.Text) Or tt.FieldValues(mSharePoint.GetSharePointFieldName("ActivityValue", blnAppointmentMode)) = txtKeyword.Text Or (tt.FieldValues("Author").LookupValue Like ("*" & txtKeyword.Text & "*")) Or tt.FieldValues(mSharePoint.GetSharePointFieldName("Subject", blnAppointmentMode)) Like ("*" & txtKeyword.Text & "*"))
                                    End If
                                End If
                            End If
                        Case LANG_PROJECT_ACTIVITY
                            If (cmbProject.Text <> "") Then
                                blnSearchBySearchFields = True
                                ' The activity is optional. When it is given, both project and
                                ' activity must match exactly.
                                If (cmbActivity.Text <> "") Then
                                    varItemsFiltered = varItems.Where(Function(tt) (tt.FieldValues(mSharePoint.GetSharePointFieldName("ProjectValue", blnAppointmentMode)) = cmbProject.Text) And tt.FieldValues(mSharePoint.GetSharePointFieldName("ActivityValue", blnAppointmentMode)) = cmbActivity.Text)
                                Else
                                    varItemsFiltered = varItems.Where(Function(tt) tt.FieldValues(mSharePoint.GetSharePointFieldName("ProjectValue", blnAppointmentMode)) = cmbProject.Text)
                                End If
                            End If
                        ' This case always counts as a search-field filter. A name found in
                        ' objGlobalSettings.Members is replaced by that member's SPId and compared
                        ' exactly with the author's lookup value.
                        Case LANG_REPORTED_BY
                            blnSearchBySearchFields = True
                            Dim strReportedBy As String = ""
                            If objGlobalSettings.Members.dicList.ContainsKey(cmbReportedBy.Text) Then
                                Dim objMember As cMember = Nothing
                                objMember = objGlobalSettings.Members.dicList.Item(cmbReportedBy.Text)
                                If Not (objMember Is Nothing) Then
                                    strReportedBy = objMember.SPId
                                End If
                            End If

                            If (strReportedBy <> "") Then
                                varItemsFiltered = varItems.Where(Function(tt) tt.FieldValues("Author").LookupValue = strReportedBy)
                            Else
                                ' Any other text, or a member with an empty SPId, is matched as a
                                ' substring of the author's lookup value. An empty box gives the
                                ' pattern "**", which matches every author.
                                strReportedBy = cmbReportedBy.Text
                                varItemsFiltered = varItems.Where(Function(tt) tt.FieldValues("Author").LookupValue Like ("*" & strReportedBy & "*"))
                            End If

                        Case LANG_DURATION
                            If Trim(tbDurationValue.Text) <> "" Then
                                blnSearchBySearchFields = True
                                ' Raw field names are used here rather than mapped ones: Duration
                                ' for appointments and TotalWork for tasks.
                                Dim strDurationName As String = ""
                                If blnAppointmentMode Then
                                    strDurationName = "Duration"
                                Else
                                    strDurationName = "TotalWork"
                                End If

                                ' Each comparison is late-bound between the field value and the
                                ' box text. An operator outside these five builds no filter and
                                ' leaves varItemsFiltered as it was.
                                Select Case Me.cboOperators.Text
                                    Case "="  'Equal To
                                        varItemsFiltered = varItems.Where(Function(tt) tt.FieldValues(strDurationName) = tbDurationValue.Text)
                                    Case ">"
                                        varItemsFiltered = varItems.Where(Function(tt) tt.FieldValues(strDurationName) > tbDurationValue.Text)
                                    Case "<"
                                        varItemsFiltered = varItems.Where(Function(tt) tt.FieldValues(strDurationName) < tbDurationValue.Text)
                                    Case ">="
                                        varItemsFiltered = varItems.Where(Function(tt) tt.FieldValues(strDurationName) >= tbDurationValue.Text)
                                    Case "<="
                                        varItemsFiltered = varItems.Where(Function(tt) tt.FieldValues(strDurationName) <= tbDurationValue.Text)
                                End Select
                            End If
                        Case LANG_BILLABLE_HOURS
                            If Trim(tbDurationValue.Text) <> "" Then
                                blnSearchBySearchFields = True

                                Select Case Me.cboOperators.Text
                                    Case "="  'Equal To
                                        ' For "=", an item also passes when its BillableHours
                                        ' value, run through fNZ with VariantType.Integer, equals
                                        ' the text, so it can match where the raw comparison does
                                        ' not. The other operators use only the raw value.
                                        varItemsFiltered = varItems.Where(Function(tt) (tt.FieldValues(mSharePoint.GetSharePointFieldName("BillableHours", blnAppointmentMode)) = tbDurationValue.Text Or (fNZ(tt.FieldValues(mSharePoint.GetSharePointFieldName("BillableHours", blnAppointmentMode)), VariantType.Integer, False) = tbDurationValue.Text)))
                                    Case ">"
                                        varItemsFiltered = varItems.Where(Function(tt) tt.FieldValues(mSharePoint.GetSharePointFieldName("BillableHours", blnAppointmentMode)) > tbDurationValue.Text)
                                    Case "<"
                                        varItemsFiltered = varItems.Where(Function(tt) tt.FieldValues(mSharePoint.GetSharePointFieldName("BillableHours", blnAppointmentMode)) < tbDurationValue.Text)
                                    Case ">="
                                        varItemsFiltered = varItems.Where(Function(tt) tt.FieldValues(mSharePoint.GetSharePointFieldName("BillableHours", blnAppointmentMode)) >= tbDurationValue.Text)
                                    Case "<="
                                        varItemsFiltered = varItems.Where(Function(tt) tt.FieldValues(mSharePoint.GetSharePointFieldName("BillableHours", blnAppointmentMode)) <= tbDurationValue.Text)
                                End Select
                            End If
                        ' Importance is matched as a substring of the selected text within the
                        ' field mapped for the current list kind.
                        Case LANG_IMPORTANCE
                            If (cmbImportance.Text <> "") Then
                                blnSearchBySearchFields = True
                                If blnAppointmentMode Then
                                    If objGlobalSettings.MappingAppointments.dicList.ContainsKey("Importance") Then
                                        If cmbImportance.Text <> "" Then
                                            varItemsFiltered = varItems.Where(Function(tt) tt.FieldValues(mSharePoint.GetSharePointFieldName("Importance", blnAppointmentMode)) Like ("*" & cmbImportance.Text & "*"))
                                        Else
                                            varItemsFiltered = varItems.Where(Function(tt) tt.FieldValues(mSharePoint.GetSharePointFieldName("Importance", blnAppointmentMode)) = "")
                                        End If
                                    Else
                                        ' When the current list kind has no Importance mapping,
                                        ' the method returns Nothing straight away, skipping the
                                        ' my-tickets scope and the final conversion.
                                        ApplyFiltersPostProcessing = Nothing
                                        Exit Function
                                    End If
                                Else
                                    If objGlobalSettings.MappingTasks.dicList.ContainsKey("Importance") Then
                                        If cmbImportance.Text <> "" Then
                                            varItemsFiltered = varItems.Where(Function(tt) tt.FieldValues(mSharePoint.GetSharePointFieldName("Importance", blnAppointmentMode)) Like ("*" & cmbImportance.Text & "*"))
                                        Else
                                            varItemsFiltered = varItems.Where(Function(tt) tt.FieldValues(mSharePoint.GetSharePointFieldName("Importance", blnAppointmentMode)) = "")
                                        End If
                                    Else
                                        ApplyFiltersPostProcessing = Nothing
                                        Exit Function
                                    End If
                                End If

                            End If
                        Case LANG_CUSTOM_LISTS
                            ' Custom-list fields are looked up with the key "CL_" followed by the
                            ' chosen name, in the mapping for the current list kind, and a missing
                            ' key builds no filter. For example, with name Region and value North,
                            ' the field mapped from CL_Region must equal North.
                            If Trim(Me.cboCustomFieldNames.Text) <> "" And Trim(cboCustomFieldValue.Text) <> "" Then
                                blnSearchBySearchFields = True
                                If blnAppointmentMode Then
                                    If objGlobalSettings.MappingAppointments.dicList.ContainsKey("CL_" & Me.cboCustomFieldNames.Text) Then
                                        varItemsFiltered = varItems.Where(Function(tt) tt.FieldValues(mSharePoint.GetSharePointFieldName("CL_" & Me.cboCustomFieldNames.Text, blnAppointmentMode)) = cboCustomFieldValue.Text)
                                    End If
                                Else
                                    If objGlobalSettings.MappingTasks.dicList.ContainsKey("CL_" & Me.cboCustomFieldNames.Text) Then
                                        varItemsFiltered = varItems.Where(Function(tt) tt.FieldValues(mSharePoint.GetSharePointFieldName("CL_" & Me.cboCustomFieldNames.Text, blnAppointmentMode)) = cboCustomFieldValue.Text)
                                    End If
                                End If

                            Else
                                ' An empty value searches for items whose field is empty. A name
                                ' with no value ends up here, while a value with no name builds
                                ' nothing and does not count as a search-field filter.
                                If Trim(cboCustomFieldValue.Text) = "" Then
                                    blnSearchBySearchFields = True
                                    If blnAppointmentMode Then
                                        If objGlobalSettings.MappingAppointments.dicList.ContainsKey("CL_" & Me.cboCustomFieldNames.Text) Then
                                            varItemsFiltered = varItems.Where(Function(tt) tt.FieldValues(mSharePoint.GetSharePointFieldName("CL_" & Me.cboCustomFieldNames.Text, blnAppointmentMode)) = "")
                                        End If
                                    Else
                                        If objGlobalSettings.MappingTasks.dicList.ContainsKey("CL_" & Me.cboCustomFieldNames.Text) Then
                                            varItemsFiltered = varItems.Where(Function(tt) tt.FieldValues(mSharePoint.GetSharePointFieldName("CL_" & Me.cboCustomFieldNames.Text, blnAppointmentMode)) = "")
                                        End If
                                    End If
                                End If
                            End If
                    End Select
                End If
            End If

            ' When a search-field filter was chosen, the author restriction builds on its result.
            ' Otherwise it builds on varItems as left by the report-type stage.
            If Me.optScopeMyTickets.Checked Then
                'special case: keep entries I am the author only
                If blnSearchBySearchFields Then
                    varItems = varItemsFiltered
                End If

                ' varItems is Nothing when no earlier stage produced a sequence. The author filter
                ' is then skipped, and varItemsFiltered keeps its previous value.
                If Not varItems Is Nothing Then
                    ' The author's LookupId is compared with CurrentUserID, so only items created
                    ' by the signed-in user remain.
                    varItemsFiltered = varItems.Where(Function(tt) tt.FieldValues("Author").LookupId = CurrentUserID)
                End If

            End If
        Catch ex As Exception
            ' Errors raised while the queries are built, or during the Count in the search stage,
            ' are shown in a message box. The method then carries on with whatever
            ' varItemsFiltered holds.
            MsgBox("Exception occured (ApplyFiltersPostProcessing): " & ex.Message)
        End Try

        ' Where is deferred, so the predicates run only when Count and then ToList enumerate the
        ' sequence, which means they run twice. These calls sit outside the Try, so an error from
        ' a predicate here, such as a field name missing from FieldValues, reaches the caller
        ' instead of the message box.
        If Not varItemsFiltered Is Nothing Then
            ' A sequence with no matches leaves varListItems as Nothing rather than an empty list.
            If varItemsFiltered.Count > 0 Then
                varListItems = varItemsFiltered.ToList
            End If
        End If

        Return varListItems
    End Function
    
End Class
