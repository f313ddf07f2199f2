' Backs the ticket search form: it collects the checked SharePoint lists, builds the field names
' to request for the current grouping, search field, scope and chosen columns, and shows the
' result counts in the status strip. On load it sets captions and then starts BackgroundWorker1.
' When the form closes, column layout, combo selections, sort order, scope and window geometry go
' into the shared UI settings object, which then saves them for the current SearchMode. TotalDays
' gives the number of days in a month.
#Region "Imports"

Imports System.Collections.Concurrent
Imports System.ComponentModel
Imports System.Security.Permissions

Imports PeldeNor.IssueTrackerHelper.mLanguages
Imports PeldeNor.IssueTrackerHelper.mMain
Imports PeldeNor.IssueTrackerHelper.mRegistry
Imports PeldeNor.IssueTrackerHelper.mSharePoint
Imports PeldeNor.IssueTrackerHelper.mSharePoint365Connect
Imports PeldeNor.IssueTrackerHelper.mVariables
Imports PeldeNor.IssueTrackerHelper.mLocalization
Imports PeldeNor.IssueTrackerHelper.mControlExtension
Imports PeldeNor.IssueTrackerHelper.modErrorHandling
Imports PeldeNor.IssueTrackerHelper

Imports CheckComboBoxTest

Imports System.Windows.Forms.ListView

#End Region

Partial Public Class frmSearch
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Builds a list of the lists ticked in cmbSharePointLists, storing each name as both key and
    ''' value. A name ticked twice is added once. If nothing is checked, the list comes back empty.
    ''' </summary>
    Private Function GetCheckedSites() As cSingleList
10:     On Error GoTo CatchException

20:
        Dim objList As New cSingleList
30:
        If Me.cmbSharePointLists.CheckedItems.Count > 0 Then

40:
            For Each item As CCBoxItem In Me.cmbSharePointLists.CheckedItems

50:
                ' Dictionary.Add throws on a duplicate key, so an existing name is checked for
                ' first.
                If objList.dicList.ContainsKey(item.Name) = False Then
60:
                    objList.dicList.Add(item.Name, item.Name)
70:
                End If
80:
            Next
90:
        End If
100:
        Return objList

' The numeric labels feed Erl, so the handler can report which step failed.
CatchException:
120:    subGlobalErrorHandler(Err, Erl, "Search.GetCheckedSites", "")
    End Function

	''' <summary>
	''' Writes the form's current layout and choices into the shared UI settings object, then saves
	''' them for the current SearchMode.
	''' </summary>
	Private Sub SaveUISettings()
10:     On Error GoTo CatchException
20:
		Dim stgs As cUISettings = mVariables.objUISettings
30:
		Dim objColumWidth As New cColumnsWidths
40:
50:
60:
		' Each column is keyed by its Tag. A column with an empty Tag is skipped, and a repeated
		' Tag keeps the first column's width and display index.
		For Each objColumn As ColumnHeader In Me.lvResult.Columns
70:
			Dim colW As New cColumnWidth
80:
			colW.ColumnName = CStr(objColumn.Tag)
90:
			colW.ColumnWidth = objColumn.Width
100:
			colW.DisplayIndex = objColumn.DisplayIndex
110:
			If colW.ColumnName <> "" Then
				If objColumWidth.DicList.ContainsKey(colW.ColumnName) = False Then
120:
					objColumWidth.DicList.Add(colW.ColumnName, colW)
				End If
130:
			End If
140:
		Next

150:
        ' The collected widths are stored as one text value produced by ToText.
        stgs.Search_ColumnsWidths = objColumWidth.ToText
160:
		stgs.Search_TimePeriodIndex = Me.cboTimePeriod.SelectedIndex
170:
		stgs.Search_TicketsTypeIndex = Me.cmbReportType.SelectedIndex
        stgs.Search_SharePointList = Me.cmbSharePointListsWIN7.Text
180:
		stgs.Search_SearchByIndex = Me.cmbSearchFields.SelectedIndex
200:
		stgs.Search_TimeSpentOperatorIndex = Me.cboOperators.SelectedIndex
210:
		If Me.m_SortingColumn IsNot Nothing Then
220:
			stgs.Search_SortingColumnName = Me.m_SortingColumn.Name
230:
			' The sort direction is read from the "> " or "< " prefix on the sorting column's
			' header text. If neither prefix is present, the previously stored order is left as it
			' was.
			If Me.m_SortingColumn.Text.StartsWith("> ") Then
240:
				stgs.Search_SortingColumnOrder = "> "
250:
			ElseIf Me.m_SortingColumn.Text.StartsWith("< ") Then
260:
				stgs.Search_SortingColumnOrder = "< "
270:
			End If
280:
		End If
290:
		' These lines write to objUISettings directly rather than through stgs.
		objUISettings.Search_GroupByIndex = cmbGroupBy.SelectedIndex
300:
		If optScopeAllTickets.Checked Then
310:
			' Scope is stored as 0 for all tickets and 1 for any other choice.
			objUISettings.Search_Scope = 0
320:
		Else
330:
			objUISettings.Search_Scope = 1
340:
		End If
350:
		' A minimized state is never stored, so reopening the form does not restore it minimized.
		If Me.WindowState <> FormWindowState.Minimized Then
360:
			stgs.Search_WindowState = CInt(Me.WindowState)
370:
		End If
380:
		' Size is taken only in the Normal state, so a maximized size does not overwrite the
		' restored size.
		If Me.WindowState = FormWindowState.Normal Then
390:
			stgs.Search_Width = Me.Width
400:
			stgs.Search_Height = Me.Height
410:
		End If
420:
        ' Clearing stgs only drops the local reference; the save below goes through objUISettings.
        stgs = Nothing
        objUISettings.SaveSearchUIValues(SearchMode)

430:
        Exit Sub
CatchException:
440:    subGlobalErrorHandler(Err, Erl, "Search.SaveUISettings", "")
    End Sub

    ''' <summary>
    ''' Settings are saved on each FormClosing event.
    ''' </summary>
    Private Sub frmSearch_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        SaveUISettings()
    End Sub

    ''' <summary>
    ''' Captions are set before the background worker starts its search work.
    ''' </summary>
    Private Sub frmSearch_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
10:     On Error GoTo CatchException

20:
        Me.TopMost = False
30:
        subSetCaptions()
40:
        BackgroundWorker1.RunWorkerAsync()
50:
        Exit Sub
CatchException:
60:     subGlobalErrorHandler(Err, Erl, "MyTickets.frmSearch_Load", "")
    End Sub

    ''' <summary>
    ''' Returns the SharePoint field names to request. ID, Attachments and five core mapped fields
    ''' are always included. Optional fields are added only when the selected list's Mappings
    ''' contain them. Fields needed by the group-by choice, the search field, the My Tickets scope
    ''' and the user's chosen columns come after those.
    ''' </summary>
    Private Function SelectedFields() As List(Of String)
10:
        Dim lstFields As New List(Of String)
20:     On Error GoTo CatchException

30:
        lstFields.Add("ID")
40:
        lstFields.Add("Attachments")
50:
        lstFields.Add(GetSharePointFieldName("Subject"))
60:
        lstFields.Add(GetSharePointFieldName("SenderEmailAddress"))
70:
        lstFields.Add(GetSharePointFieldName("Resolved"))
80:
        lstFields.Add(GetSharePointFieldName("DueDate"))
90:
        lstFields.Add(GetSharePointFieldName("ResolvedDate"))
100:
        ' Mappings are keyed by internal names. GetSharePointFieldName turns an internal name into
        ' the list's field name.
        If objSelectedConfigureList.Mappings.dicList.ContainsKey("ResponseDate") = True Then
110:
            lstFields.Add(GetSharePointFieldName("ResponseDate"))
120:
        End If
130:
        If objSelectedConfigureList.Mappings.dicList.ContainsKey("ReceivedTime") Then
140:
            lstFields.Add(GetSharePointFieldName("ReceivedTime"))
150:
        End If
160:
        If objSelectedConfigureList.Mappings.dicList.ContainsKey("FirstResponseTime") Then
170:
            lstFields.Add(GetSharePointFieldName("FirstResponseTime"))
180:
        End If
190:
        ' The four tracking fields are requested under their literal internal names, without name
        ' translation.
        If objSelectedConfigureList.Mappings.dicList.ContainsKey("TITDueDateTracking") Then
200:
            lstFields.Add("TITDueDateTracking")
210:
        End If
220:
        If objSelectedConfigureList.Mappings.dicList.ContainsKey("TITResponseDateTracking") Then
230:
            lstFields.Add("TITResponseDateTracking")
240:
        End If
250:
        If objSelectedConfigureList.Mappings.dicList.ContainsKey("TITSLADueTracking") Then
260:
            lstFields.Add("TITSLADueTracking")
270:
        End If
280:
        If objSelectedConfigureList.Mappings.dicList.ContainsKey("TITSLAResponseTracking") Then
290:
            lstFields.Add("TITSLAResponseTracking")
300:
        End If
310:
        If objSelectedConfigureList.Mappings.dicList.ContainsKey("ServiceLevel") Then
320:
            lstFields.Add(GetSharePointFieldName("ServiceLevel"))
330:
        End If
340:
        ' Both Select Case blocks compare displayed combo text with the LANG_ constants, so a
        ' match depends on the active language strings.
        Select Case Me.cmbGroupBy.Text

            Case LANG_ASSIGN_TO
350:
                lstFields.Add(GetSharePointFieldName("AssignTo"))
360:
            Case LANG_STATUS
370:
                lstFields.Add(GetSharePointFieldName("ProblemStatus"))
380:
            Case LANG_PROBLEM_CATEGORY
390:
                lstFields.Add(GetSharePointFieldName("ProblemCategory"))
400:
            Case LANG_PROBLEM_TYPE
410:
                lstFields.Add(GetSharePointFieldName("ProblemType"))
420:
            Case LANG_SERVICE_LEVEL
430:
                ' ServiceLevel may already have been added above. The Contains check keeps it from
                ' appearing twice.
                If objSelectedConfigureList.Mappings.dicList.ContainsKey("ServiceLevel") Then
440:
                    If lstFields.Contains(GetSharePointFieldName("ServiceLevel")) = False Then
450:
                        lstFields.Add(GetSharePointFieldName("ServiceLevel"))
460:
                    End If
470:
                End If
480:
            Case LANG_CALLER
490:
                lstFields.Add(GetSharePointFieldName("SenderName"))
500:
            Case LANG_COMPANY
510:
                If objSelectedConfigureList.Mappings.dicList.ContainsKey("SenderCompanyName") Then
520:
                    lstFields.Add(GetSharePointFieldName("SenderCompanyName"))
530:
                End If
540:
        End Select

550:
        Select Case Me.cmbSearchFields.Text

            Case LANG_PROBLEM
560:
                ' For example, grouping by category and then searching by Problem adds
                ' ProblemCategory only once but still adds ProblemType.
                If lstFields.Contains(GetSharePointFieldName("ProblemCategory")) = False Then
                    lstFields.Add(GetSharePointFieldName("ProblemCategory"))
                End If
570:
                If lstFields.Contains(GetSharePointFieldName("ProblemType")) = False Then
                    lstFields.Add(GetSharePointFieldName("ProblemType"))
                End If
580:
            Case LANG_TECHNICIAN
590:
                If lstFields.Contains(GetSharePointFieldName("AssignTo")) = False Then
                    lstFields.Add(GetSharePointFieldName("AssignTo"))
                End If
600:
            Case LANG_STATUS
610:
                If lstFields.Contains(GetSharePointFieldName("ProblemStatus")) = False Then
                    lstFields.Add(GetSharePointFieldName("ProblemStatus"))
                End If
620:
            Case LANG_SERVICE_LEVEL
630:
                If objSelectedConfigureList.Mappings.dicList.ContainsKey("ServiceLevel") Then
640:
                    If lstFields.Contains(GetSharePointFieldName("ServiceLevel")) = False Then
650:
                        lstFields.Add(GetSharePointFieldName("ServiceLevel"))
660:
                    End If
670:
                End If
680:
            Case LANG_COMPANY
690:
                If objSelectedConfigureList.Mappings.dicList.ContainsKey("SenderCompanyName") Then
700:
                    If lstFields.Contains(GetSharePointFieldName("SenderCompanyName")) = False Then
                        lstFields.Add(GetSharePointFieldName("SenderCompanyName"))
                    End If
710:
                End If
720:
            Case LANG_IMPORTANCE
730:
                If lstFields.Contains(GetSharePointFieldName("Importance")) = False Then
                    lstFields.Add(GetSharePointFieldName("Importance"))
                End If
740:
            Case LANG_TIME_SPENT
750:
                If objSelectedConfigureList.Mappings.dicList.ContainsKey("TimeSpent") Then
760:
                    If lstFields.Contains(GetSharePointFieldName("TimeSpent")) = False Then
                        lstFields.Add(GetSharePointFieldName("TimeSpent"))
                    End If
770:
                End If
780:
            Case LANG_CUSTOM_LISTS
790:
                ' A custom list's mapping key is "CL_" followed by the name chosen in
                ' cboCustomFieldNames.
                If objSelectedConfigureList.Mappings.dicList.ContainsKey("CL_" & Me.cboCustomFieldNames.Text) = True Then
800:
                    If lstFields.Contains(GetSharePointFieldName("CL_" & Me.cboCustomFieldNames.Text)) = False Then
                        lstFields.Add(GetSharePointFieldName("CL_" & Me.cboCustomFieldNames.Text))
                    End If
810:
                End If
890:
        End Select

900:
        If objSelectedConfigureList.Mappings.dicList.ContainsKey("To") Then
910:
            lstFields.Add(GetSharePointFieldName("To"))
920:
        End If
930:
        If objSelectedConfigureList.Mappings.dicList.ContainsKey("Rejected") Then
940:
            lstFields.Add(GetSharePointFieldName("Rejected"))
950:
        End If
960:
        ' My Tickets scope needs AssignTo, whatever grouping or search field is chosen.
        If Me.optScopeMyTickets.Checked Then
970:
            If lstFields.Contains(GetSharePointFieldName("AssignTo")) = False Then
                lstFields.Add(GetSharePointFieldName("AssignTo"))
            End If
980:
        End If
990:
        If CurrentChosenColumns.DicList.Count > 0 Then
1000:
            For Each col As String In CurrentChosenColumns.DicList.Values
1010:
				' The SharePointList column is never requested as a field.
				If col <> "SharePointList" Then
1020:
					' SharePoint default fields are added under their own names. Any other column
					' is added only if it is mapped, translated and not already present.
					If mMain.IsSharePointDefaultFields(col) Then
1030:
						lstFields.Add(col)
1040:
					Else
1050:
						If objSelectedConfigureList.Mappings.dicList.ContainsKey(col) = True Then
1060:
							If lstFields.Contains(GetSharePointFieldName(col)) = False Then
1070:
								lstFields.Add(GetSharePointFieldName(col))
1080:
							End If
1090:
						End If
1100:
					End If
1110:
				End If
1120:
            Next
1130:
        End If

1140:
        Return lstFields

CatchException:
1160:   subGlobalErrorHandler(Err, Erl, "SelectedFields", "")
    End Function

    ''' <summary>
    ''' Writes the counters into the status strip as "Label (n)"; for example, intRejected = 3 shows
    ''' the rejected label followed by " (3)". The warning text is then chosen from the results.
    ''' </summary>
    Private Sub UpdateSearchResults()
10:     On Error GoTo CatchException
20:
        tsColorDueTimeLapse.Text = LANG_DUE_TIME_LAPSE & " (" & intDueDateLapseTotal & ")"
30:
        tsColorRejected.Text = LANG_REJECTED & " (" & intRejected & ")"
40:
        tsColorResolved.Text = LANG_RESOLVED & " (" & intResolved & ")"
50:
        tsColorResponseTimeLapse.Text = LANG_RESPONSE_TIME_LAPSE & " (" & intResponseDateLapseTotal & ")"
60:
        tsColorSLABreachDueTime.Text = LANG_SLA_BREACH_DUE_TIME & " (" & intSLABreachDueTimeTotal & ")"
70:
        tsColorSLABreachResponseTime.Text = LANG_SLA_BREACH_RESPONSE_TIME & " (" & intSLABreachResponseTimeTotal & ")"

80:
		' The warning is cleared first, so it stays empty when more than one ticket is found.
		Me.tsWarning.Text = ""
90:
        Me.tsTotal.Text = LANG_TOTAL & ": " & intTotalTicketsFound
100:
		' The ellipsis is removed from the "ongoing" caption before the count is appended.
		Me.tsOngoing.Text = Replace(LANG_ONGOING, "...", "") & ": " & intOpen

110:
        ' A missing result dictionary is reported as no results, and the single-result check below
        ' is skipped.
        If dicItems Is Nothing Then
120:
            Me.tsWarning.Text = LANG_SEARCH_RESULT_NO
130:
            Exit Sub
        End If

150:
        ' The more-than-one case leaves the warning blank. Otherwise dicItems.Count decides
        ' between the one-found and no-result messages.
        If intTotalTicketsFound > 1 Then
160:
        Else
            If dicItems.Count = 1 Then
170:
                Me.tsWarning.Text = LANG_SEARCH_FOUND_1
180:
            Else
190:
                Me.tsWarning.Text = LANG_SEARCH_RESULT_NO
200:
            End If

        End If

210:
        Exit Sub
CatchException:
220:    subGlobalErrorHandler(Err, Erl, "UpdateSearchResults", "")
    End Sub

    ''' <summary>
    ''' Returns the number of days in intMonth (1 to 12). Any other value falls to Case Else and
    ''' returns 30.
    ''' </summary>
    Private Function TotalDays(ByVal intMonth As Integer) As Integer
10:     On Error Resume Next
20:
        Select Case intMonth
            Case 1, 3, 5, 7, 8, 10, 12
30:
                TotalDays = 31
40:
            Case 2
50:
                ' February's leap test uses the current year, not a year passed in: for a current
                ' year divisible by 4 it returns 29, otherwise 28.
                If Year(Now) Mod 4 = 0 Then
60:
                    TotalDays = 29
70:
                Else
80:
                    TotalDays = 28
90:
                End If
100:
            Case Else
110:
                TotalDays = 30
120:
        End Select

        ' Clears the error state so a suppressed error does not remain in Err for the caller.
        Err.Clear()
    End Function

End Class
