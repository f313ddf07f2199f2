' Backs the search form: it gathers the checked SharePoint lists, saves the form's layout and
' filter choices when it closes, and fills the parent and child combo boxes from team settings. It
' also builds the list of fields a search asks for and writes result counts into the status strip.
' SaveUISettings runs from FormClosing and calls GetCheckedSites, so the list choice is saved
' together with the column widths, sorting and window size. The shared objects used here
' (objUISettings, objTeamSettings, objSelectedConfigureList and the ticket counters) are read or
' written in place. Errors go to subGlobalErrorHandler, and a function that fails there returns
' Nothing.
#Region "Libraries"

Imports System.Net.Mail
Imports PeldeNor.TeamIssueTrackerHelper.mVariables
Imports PeldeNor.TeamIssueTrackerHelper.mMain
Imports PeldeNor.TeamIssueTrackerHelper.mLanguages
Imports PeldeNor.TeamIssueTrackerHelper.mCommonCodes
Imports PeldeNor.TeamIssueTrackerHelper.mSharedFunctions
Imports PeldeNor.TeamIssueTrackerHelper.mNetwork
Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.Model
Imports FarPoint.Win.Spread.CellType
Imports PeldeNor.TeamIssueTrackerHelper.mSharePoint
Imports PeldeNor.TeamIssueTrackerHelper
Imports PeldeNor.TeamIssueTrackerHelper.mErrorLogs
Imports PeldeNor.TeamIssueTrackerHelper.modDecode
Imports PeldeNor.TeamIssueTrackerHelper.mImportZip
Imports PeldeNor.TeamIssueTrackerHelper.modErrorHandling

#End Region

Partial Public Class frmSearch
    Inherits System.Windows.Forms.Form

#Region "GetCheckedSites"

    ''' <summary>
    ''' Returns the names of the checked SharePoint lists, with each name used as both key and
    ''' value. If nothing is checked, the result is an empty list rather than Nothing.
    ''' </summary>
    Private Function GetCheckedSites() As cSingleList

        On Error GoTo Err_Handler

        Dim objResults As New cSingleList

        If cmbSharePointLists.CheckedItems.Count > 0 Then

            For Each objItem As CheckComboBoxTest.CCBoxItem In cmbSharePointLists.CheckedItems
                ' A name checked twice is stored once, so Add never throws on a duplicate key.
                If objResults.dicList.ContainsKey(objItem.Name) = False Then
                    objResults.dicList.Add(objItem.Name, objItem.Name)
                End If
            Next

        End If

        Return objResults

Err_Handler:
        subGlobalErrorHandler(Err, Erl, "Search.GetCheckedSites", "")

    End Function

#End Region

#Region "SaveUISettings"

    Private Sub SaveUISettings()

        On Error GoTo Err_Handler

        With objUISettings

            Dim colColumnWidths As New cColumnsWidths

            ' Each column is stored under its Tag with its width and display position, so the
            ' layout can be restored by name even after the user reorders columns.
            For Each objColumn As ColumnHeader In lvResult.Columns

                Dim objColumnWidth As New cColumnWidth
                objColumnWidth.ColumnName = objColumn.Tag
                objColumnWidth.ColumnWidth = objColumn.Width
                objColumnWidth.DisplayIndex = objColumn.DisplayIndex

                ' Columns with no Tag are skipped. If two columns share a Tag, only the first
                ' one's width and position are kept.
                If objColumnWidth.ColumnName <> "" Then _
                    If colColumnWidths.DicList.ContainsKey(objColumnWidth.ColumnName) = False Then _
                        colColumnWidths.DicList.Add(objColumnWidth.ColumnName, objColumnWidth)

            Next

            .Search_ColumnsWidths = colColumnWidths.ToText

            .Search_TimePeriodIndex = cboTimePeriod.SelectedIndex
            .Search_TicketsTypeIndex = cmbReportType.SelectedIndex
            .Search_SearchByIndex = cmbSearchFields.SelectedIndex

            ' The checked SharePoint lists are saved only when blnWin7 is False. Otherwise the
            ' stored value is left as it was.
            If blnWin7 = False Then _
                .Search_SharePointLists = GetCheckedSites()

            .Search_TimeSpentOperatorIndex = cboOperators.SelectedIndex

            ' The sort direction is read from the header text prefix: "> " means descending and "<
            ' " means ascending. If the sorted column's text has neither prefix, only the column
            ' name is updated and the stored order keeps its old value.
            If Not m_SortingColumn Is Nothing Then
                .Search_SortingColumnName = m_SortingColumn.Name

                If m_SortingColumn.Text.StartsWith("> ") Then 'Desc
                    .Search_SortingColumnOrder = "> " 'Desc
                ElseIf m_SortingColumn.Text.StartsWith("< ") Then 'Asc
                    .Search_SortingColumnOrder = "< " 'Asc
                End If
            End If

        End With

        objUISettings.Search_GroupByIndex = cmbGroupBy.SelectedIndex

        If optScopeAllTickets.Checked Then
            objUISettings.Search_Scope = enReportScope.All
        Else
            objUISettings.Search_Scope = enReportScope.Mine
        End If

        ' A minimized state is never saved, so the next opening does not start minimized.
        If WindowState <> FormWindowState.Minimized Then
            objUISettings.Search_WindowState = WindowState
        End If

        ' Size is saved only in the normal state, so a maximized close keeps the last restored
        ' size instead of the screen size.
        If WindowState = FormWindowState.Normal Then
            objUISettings.Search_Width = Me.Width
            objUISettings.Search_Height = Me.Height
        End If

        ' All values above are staged on objUISettings and written out together here, keyed by the
        ' current SearchMode.
        objUISettings.SaveSearchUIValues(SearchMode)

        Exit Sub

Err_Handler:
        subGlobalErrorHandler(Err, Erl, "Search.SaveUISettings", "")

    End Sub

#End Region

#Region "cboCLField_SelectedIndexChanged"

    ''' <summary>
    ''' Fills the parent combo with the values of the parent list named by the chosen field, selects
    ''' its first entry, and then fills the child combo for that parent.
    ''' </summary>
    Private Sub cboCLField_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) _
    Handles cboCLField.SelectedIndexChanged
        'Description:       This code is for Parent Child List section
        'Parameters:        N/A
        'Creation Date:     October 16, 2009
        'Comments:          This section is duplicated from MyTickets.cboCLField_SelectedIndexChanged, frmMain.cboAPCIssueType_SelectedIndexChanged,
        '                   frmMain.cboAPCCategory_SelectedIndexChanged, frmMain.cboAPCSubCategory_SelectedIndexChanged, frmMain.cboAPCSection_SelectedIndexChanged
        'Updates:           October 06, 2011 -- Clean unecessary code. Streamline same code for all activity and search.

        On Error GoTo Err_Handler

        Dim objParentList As cSingleList = objTeamSettings.objParentLists.DicList.Item(cboCLField.Text)

        If Not objParentList Is Nothing Then

            subAddToComboOrList(cboCLParent, objParentList.dicList, True)

            'Update combobox text is NOT done in subAddToComboOrList but is done here because not all components calling subAddToComboOrList are combobox
            On Error Resume Next
            ' From this point on, errors are ignored for the rest of the method. If the parent
            ' list is empty, Items(0) fails silently and the combo text stays unchanged.
            cboCLParent.Text = cboCLParent.Items(0)
            Err.Clear()

            ' The child label and combo are filled only when the parent list names a child list
            ' that exists in objTeamSettings.objParentChildLists.
            If objTeamSettings.objParentChildLists.DicList.ContainsKey(Trim(objParentList.ChildName)) = True Then
                Dim objChildLists As cParentChildList = objTeamSettings.objParentChildLists.DicList.Item(objParentList.ChildName)
                If Not objChildLists Is Nothing Then
                    lblChild.Text = objParentList.ChildName
                    objChildLists.ToComboBox(cboCLChild, cboCLParent.Text, False)
                End If
            End If

        End If

        Exit Sub

Err_Handler:
        subGlobalErrorHandler(Err, Erl, "MyTickets.cboCLField_SelectedIndexChanged", "")

    End Sub

#End Region

#Region "cboCLParent_SelectedIndexChanged"

    ''' <summary>
    ''' Runs when the parent changes. It looks up the same parent list through cboCLField and
    ''' refills only the child combo, filtered by the newly chosen parent text.
    ''' </summary>
    Private Sub cboCLParent_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboCLParent.SelectedIndexChanged
        'Description:       This code is for Parent Child List section
        'Parameters:        N/A
        'Creation Date:     October 16, 2009
        'Comments:          This section is duplicated from MyTickets.cboCLParent_SelectedIndexChanged, frmMain.cboAPCIssueType_SelectedIndexChanged,
        '                   frmMain.cboAPCCategory_SelectedIndexChanged, frmMain.cboAPCSubCategory_SelectedIndexChanged, frmMain.cboAPCSection_SelectedIndexChanged
        'Updates:           October 06, 2011 -- Clean unecessary code. Streamline same code for all activity and search.

        On Error GoTo Err_Handler

        Dim objParentList As cSingleList = objTeamSettings.objParentLists.DicList.Item(cboCLField.Text)

        If Not objParentList Is Nothing Then

            If objTeamSettings.objParentChildLists.DicList.ContainsKey(Trim(objParentList.ChildName)) = True Then
                Dim objChildLists As cParentChildList = objTeamSettings.objParentChildLists.DicList.Item(objParentList.ChildName)
                If Not objChildLists Is Nothing Then
                    lblChild.Text = objParentList.ChildName
                    objChildLists.ToComboBox(cboCLChild, cboCLParent.Text, False)
                End If
            End If

        End If

        Exit Sub

Err_Handler:
        subGlobalErrorHandler(Err, Erl, "MyTickets.cboCLParent_SelectedIndexChanged", "")

    End Sub

#End Region

#Region "frmSearch_FormClosing"

    ''' <summary>
    ''' Settings are saved on every close, including one the user later cancels.
    ''' </summary>
    Private Sub frmSearch_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        'Purpose:   This code will be executed just before the form is close.
        'Code:      17
        'Created:   January 30, 2014.

        SaveUISettings()

    End Sub

#End Region

#Region "frmSearch_Load"

    ''' <summary>
    ''' The form is set not to stay on top, and then its captions are filled in.
    ''' </summary>
    Private Sub frmSearch_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        'When:		User clicks on the Search button
        'Code:      8

        TopMost = False
        subSetCaptions()

    End Sub

#End Region

#Region "SelectedFields"

    ''' <summary>
    ''' Builds the field names a search must request. ID and Attachments come first, then core
    ''' fields converted through GetSharePointFieldName. Optional fields are added only when the
    ''' selected list maps them, then the field for the current grouping, and finally the user's
    ''' chosen columns.
    ''' </summary>
    Private Function SelectedFields() As List(Of String)

        On Error GoTo Err_Handler

        Dim Results As New List(Of String)
        Results.Add("ID")
        Results.Add("Attachments")

        Results.Add(GetSharePointFieldName("Subject"))

        Results.Add(GetSharePointFieldName("SenderEmailAddress"))
        Results.Add(GetSharePointFieldName("Resolved"))
        Results.Add(GetSharePointFieldName("DueDate"))
        ' ResolvedDate is always requested, even when it is not shown as a column.
        Results.Add(GetSharePointFieldName("ResolvedDate")) 'Do not remove -- Needed in order to get dicRangeFilters filled

        If objSelectedConfigureList.Mappings.dicList.ContainsKey("ResponseDate") = True Then _
            Results.Add(GetSharePointFieldName("ResponseDate")) 'Used when selecting the color legend **

        If objSelectedConfigureList.Mappings.dicList.ContainsKey("ReceivedTime") = True Then _
            Results.Add(GetSharePointFieldName("ReceivedTime")) 'To allow script to reevaluate -- getting declaration of a ticket creation

        If objSelectedConfigureList.Mappings.dicList.ContainsKey("FirstResponseTime") = True Then _
            Results.Add(GetSharePointFieldName("FirstResponseTime")) 'To allow script to reevaluate -- getting declaration of a ticket creation

        ' Unlike the mapped fields above, the tracking fields are added under their own names,
        ' without going through GetSharePointFieldName.
        If objSelectedConfigureList.Mappings.dicList.ContainsKey("TITDueDateTracking") = True Then _
            Results.Add("TITDueDateTracking") 'TITDueDateTracking and TITResponseDateTracking become obsolete with the advent of tracking, but they need to remain

        If objSelectedConfigureList.Mappings.dicList.ContainsKey("TITResponseDateTracking") = True Then _
            Results.Add("TITResponseDateTracking") 'TITDueDateTracking and TITResponseDateTracking become obsolete with the advent of tracking, but they need to remain

        If objSelectedConfigureList.Mappings.dicList.ContainsKey("TITSLADueTracking") = True Then _
            Results.Add("TITSLADueTracking") 'Used when selecting the color legend **

        If objSelectedConfigureList.Mappings.dicList.ContainsKey("TITSLAResponseTracking") = True Then _
            Results.Add("TITSLAResponseTracking") 'Used when selecting the color legend **

        If objSelectedConfigureList.Mappings.dicList.ContainsKey("ServiceLevel") = True Then _
            Results.Add(GetSharePointFieldName("ServiceLevel"))

        ' The grouping field is added so results can be grouped even when that column is not
        ' displayed. Company grouping adds a field only if the list maps SenderCompanyName.
        Select Case cmbGroupBy.Text

            Case LANG_ASSIGN_TO
                Results.Add(GetSharePointFieldName("AssignTo"))

            Case LANG_STATUS
                Results.Add(GetSharePointFieldName("ProblemStatus"))

            Case LANG_PROBLEM_CATEGORY
                Results.Add(GetSharePointFieldName("ProblemCategory"))

            Case LANG_PROBLEM_TYPE
                Results.Add(GetSharePointFieldName("ProblemType"))

            Case LANG_SERVICE_LEVEL
                'Already added above ** Do not remove
                If objSelectedConfigureList.Mappings.dicList.ContainsKey("ServiceLevel") = True Then _
                    If Results.Contains(GetSharePointFieldName("ServiceLevel")) = False Then Results.Add(GetSharePointFieldName("ServiceLevel"))

            Case LANG_CALLER
                Results.Add(GetSharePointFieldName("SenderName"))

            Case LANG_COMPANY
                If objSelectedConfigureList.Mappings.dicList.ContainsKey("SenderCompanyName") = True Then _
                    Results.Add(GetSharePointFieldName("SenderCompanyName"))

        End Select

        If objSelectedConfigureList.Mappings.dicList.ContainsKey("To") = True Then Results.Add(GetSharePointFieldName("To"))
        If objSelectedConfigureList.Mappings.dicList.ContainsKey("Rejected") = True Then Results.Add(GetSharePointFieldName("Rejected"))

        ' The pseudo column SharePointList is never requested. Default SharePoint fields are added
        ' without a duplicate check. A mapped column is added only if its name is not already
        ' present. For example, grouping by status and also choosing ProblemStatus requests that
        ' field once.
        If CurrentChosenColumns.DicList.Count > 0 Then
            For Each strColumnName As String In CurrentChosenColumns.DicList.Values

                If strColumnName = "SharePointList" Then
                    Continue For
                ElseIf IsSharePointDefaultFields(strColumnName) = True Then
                    Results.Add(strColumnName)
                ElseIf objSelectedConfigureList.Mappings.dicList.ContainsKey(strColumnName) Then
                    If Results.Contains(GetSharePointFieldName(strColumnName)) = False Then Results.Add(GetSharePointFieldName(strColumnName))
                End If

            Next
        End If

        Return Results

Err_Handler:
        subGlobalErrorHandler(Err, Erl, "SelectedFields", "")

    End Function

#End Region

#Region "UpdateSearchResults"

    ''' <summary>
    ''' Writes the colour legend counts, the total and the ongoing count into the status strip, and
    ''' then picks the result message.
    ''' </summary>
    Private Sub UpdateSearchResults()

        On Error GoTo Err_Handler

        tsColorDueTimeLapse.Text = LANG_DUE_TIME_LAPSE & " (" & intDueDateLapseTotal & ")"
        tsColorRejected.Text = LANG_REJECTED & " (" & intRejected & ")"
        tsColorResolved.Text = LANG_RESOLVED & " (" & intResolved & ")"
        tsColorResponseTimeLapse.Text = LANG_RESPONSE_TIME_LAPSE & " (" & intResponseDateLapseTotal & ")"
        tsColorSLABreachDueTime.Text = LANG_SLA_BREACH_DUE_TIME & " (" & intSLABreachDueTimeTotal & ")"
        tsColorSLABreachResponseTime.Text = LANG_SLA_BREACH_RESPONSE_TIME & " (" & intSLABreachResponseTimeTotal & ")"

        tsWarning.Text = "" 'Removing warning or error message.
        tsTotal.Text = LANG_TOTAL & ": " & intTotalTicketsFound
        ' The ongoing caption has its "..." removed, so "Ongoing..." becomes "Ongoing: 4" when
        ' intOpen is 4.
        tsOngoing.Text = Replace(LANG_ONGOING, "...", "") & ": " & intOpen

        ' If dicItems is Nothing, the no-result text is shown. If the total is more than one, the
        ' warning stays blank because the total label already shows the count. If dicItems holds
        ' exactly one item, the single-result text is shown. Every other case, such as zero items,
        ' shows the no-result text.
        If dicItems Is Nothing Then
            tsWarning.Text = LANG_SEARCH_RESULT_NO
        ElseIf intTotalTicketsFound > 1 Then
        ElseIf dicItems.Count() = 1 Then
            tsWarning.Text = LANG_SEARCH_FOUND_1
        Else
            tsWarning.Text = LANG_SEARCH_RESULT_NO
        End If

        Exit Sub

Err_Handler:
        subGlobalErrorHandler(Err, Erl, "UpdateSearchResults", "")

    End Sub

#End Region

#Region "TotalDays"

    ''' <summary>
    ''' Returns the day count of a month from 1 to 12. Any other value, including 0 or 13, falls to
    ''' Case Else and returns 30.
    ''' </summary>
    Private Function TotalDays(ByVal intMonth As Integer) As Integer

        On Error Resume Next

        Select Case intMonth

            Case 1, 3, 5, 7, 8, 10, 12

                Return 31

            Case 2

                ' February's length depends on the current year, not on any year passed in: a year
                ' divisible by 4 gives 29, any other year gives 28.
                If Year(Now) Mod 4 = 0 Then
                    Return 29
                Else
                    Return 28
                End If

            Case Else

                Return 30

        End Select

        Err.Clear()

    End Function

#End Region

End Class
