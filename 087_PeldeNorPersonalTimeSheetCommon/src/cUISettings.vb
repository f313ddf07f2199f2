''' <summary>
''' Keeps remembered UI state for several screens (window sizes and states, list column values,
''' filters, date ranges, form layouts, report options) in public fields, and moves it to and from
''' the registry through mCommonCodes.ReadSettingFromRegistry and WriteSettingToRegistry. Each
''' screen has a Read and a Save/Write pair that use the same section name and value names. A Read
''' fills its fields, using the third argument as the default, and a later Save stores whatever the
''' caller has put in those fields back under the same names. Callers must run the matching Read
''' before using a group of fields, because an unread field stays at zero or Nothing. Report
''' settings are shared by two modes and go to one of two sections chosen by an enSearchMode
''' argument.
''' </summary>
Public Class cUISettings

    ' GroupReview ()
    Public GroupReview_Width As Integer
    Public GroupReview_Height As Integer
    Public GroupReview_WindowState As Integer
    ''' <summary>
    ''' Only the GroupReview screen stores a time period; the GroupPublish group has no matching
    ''' field or registry value.
    ''' </summary>
    Public GroupReview_TimePeriod As Integer
    Public GroupReview_Filter As Integer
    Public GroupReview_Project As String
    Public GroupReview_Activity As String
    ''' <summary>
    ''' Start and End hold dates as text made by CStr, so their format follows the culture in effect
    ''' when the string was built.
    ''' </summary>
    Public GroupReview_Start As String
    Public GroupReview_End As String

    ' GroupPublish ()
    Public GroupPublish_Width As Integer
    Public GroupPublish_Height As Integer
    Public GroupPublish_WindowState As Integer
    Public GroupPublish_Filter As Integer
    Public GroupPublish_Project As String
    Public GroupPublish_Activity As String
    Public GroupPublish_Start As String
    Public GroupPublish_End As String

    ' Form ()
    Public Form_Width As Integer
    Public Form_Height As Integer

    'Default Values
    Public DefaultValues_CustomField_Name As Integer
    ''' <summary>
    ''' Read with defaults 200 and 350, which are the only non-zero defaults among the form-wide
    ''' values.
    ''' </summary>
    Public DefaultValues_Value As Integer

    'Form
    Public AppointmentForm_Layout As Integer
    ''' <summary>
    ''' Both layouts default to 0 when nothing is stored under FormUI.
    ''' </summary>
    Public TaskForm_Layout As Integer

    ' Project ()
    Public Project_Name As Integer
    ''' <summary>
    ''' Each of the four project list values defaults to 100, and window size defaults to 920 by
    ''' 550, the same as Activities and Members.
    ''' </summary>
    Public Project_Manager As Integer
    Public Project_Rate As Integer
    Public Project_ColorCode As Integer

    Public Project_WindowState As Integer
    Public Project_Width As Integer
    Public Project_Height As Integer

    ' Activity ()
    Public Activity_Name As Integer
    Public Activity_Project As Integer
    Public Activity_Rate As Integer

    Public Activity_WindowState As Integer
    Public Activity_Width As Integer
    Public Activity_Height As Integer

    ' Member ()
    Public Member_Name As Integer
    Public Member_Email As Integer
    Public Member_Department As Integer
    Public Member_Rate As Integer

    Public Member_WindowState As Integer
    Public Member_Width As Integer
    Public Member_Height As Integer

    ' Custom ()
    Public Custom_Name As Integer
    ''' <summary>
    ''' Custom_Name defaults to 400 and the window to 600 by 500, which differs from the other list
    ''' screens.
    ''' </summary>
    Public Custom_WindowState As Integer
    Public Custom_Width As Integer
    Public Custom_Height As Integer

    ' Report ()
    Public Report_TimePeriodIndex As Integer
    ''' <summary>
    ''' One set of Report fields serves both the Search and SummaryReport modes, so the fields hold
    ''' whichever mode was read or assigned last.
    ''' </summary>
    Public Report_DateTypeIndex As Integer
    Public Report_SearchByIndex As Integer
    Public Report_GroupByIndex As Integer
    Public Report_TimeSheetType As Integer
    Public Report_SortingColumnName As String
    Public Report_SortingColumnOrder As String
    ''' <summary>
    ''' Columns and ColumnsWidths are stored verbatim as strings and default to empty; this class
    ''' does not parse them.
    ''' </summary>
    Public Report_Columns As String
    Public Report_ColumnsWidths As String

    Public Report_WindowState As Integer
    Public Report_Width As Integer
    Public Report_Height As Integer



    ' GroupReview
    '___________________________________________________________________________________
    Public Sub ReadGroupReviewUIValues()
        ' The default start is seven days before the current moment, keeping the same time of day,
        ' and the default end is the current moment. Both are recomputed on every call, so the
        ' defaults move forward each time the screen is opened without saved values.
        Const cDefaultDayStep As Double = -7
        ' If a stored value cannot be converted by CInt, that one assignment is skipped and the
        ' field keeps its previous value, which is zero on a new instance. The remaining reads
        ' still run.
        On Error Resume Next
        GroupReview_Activity = mCommonCodes.ReadSettingFromRegistry("GroupReviewUI", "GroupReview_Activity", "")
        GroupReview_Project = mCommonCodes.ReadSettingFromRegistry("GroupReviewUI", "GroupReview_Project", "")
        ' CInt on a numeric string with a fraction rounds to the nearest even integer, so a stored
        ' "2.5" becomes 2 and a stored "3.5" becomes 4.
        GroupReview_Filter = CInt(mCommonCodes.ReadSettingFromRegistry("GroupReviewUI", "GroupReview_Filter", "0"))
        GroupReview_TimePeriod = CInt(mCommonCodes.ReadSettingFromRegistry("GroupReviewUI", "GroupReview_TimePeriod", "0"))
        GroupReview_WindowState = CInt(mCommonCodes.ReadSettingFromRegistry("GroupReviewUI", "GroupReview_WindowState", "0"))
        GroupReview_Width = CInt(mCommonCodes.ReadSettingFromRegistry("GroupReviewUI", "GroupReview_Width", "800"))
        GroupReview_Height = CInt(mCommonCodes.ReadSettingFromRegistry("GroupReviewUI", "GroupReview_Height", "600"))
        ' The default argument is evaluated before the helper is called, so the date arithmetic
        ' runs even when a value is already stored.
        GroupReview_Start = mCommonCodes.ReadSettingFromRegistry("GroupReviewUI", "GroupReview_Start", CStr(DateAdd(DateInterval.Day, cDefaultDayStep, Now)))
        GroupReview_End = mCommonCodes.ReadSettingFromRegistry("GroupReviewUI", "GroupReview_End", CStr(Now))

        ' Leaves Err.Number at zero so that any failures swallowed above are not visible to code
        ' that checks Err after this call.
        Err.Clear()

    End Sub

    Public Sub WriteGroupReviewUIValues()
        ' A failing write skips only that statement, so later values are still attempted and the
        ' section can be left partly updated.
        On Error Resume Next

        ' The value names here must match the names in ReadGroupReviewUIValues exactly, or the
        ' round trip falls back to defaults.
        mCommonCodes.WriteSettingToRegistry("GroupReviewUI", "GroupReview_Activity", GroupReview_Activity)
        mCommonCodes.WriteSettingToRegistry("GroupReviewUI", "GroupReview_Project", GroupReview_Project)
        mCommonCodes.WriteSettingToRegistry("GroupReviewUI", "GroupReview_Filter", CStr(GroupReview_Filter))
        mCommonCodes.WriteSettingToRegistry("GroupReviewUI", "GroupReview_TimePeriod", CStr(GroupReview_TimePeriod))
        mCommonCodes.WriteSettingToRegistry("GroupReviewUI", "GroupReview_WindowState", CStr(GroupReview_WindowState))
        mCommonCodes.WriteSettingToRegistry("GroupReviewUI", "GroupReview_Width", CStr(GroupReview_Width))
        mCommonCodes.WriteSettingToRegistry("GroupReviewUI", "GroupReview_Height", CStr(GroupReview_Height))
        ' The fields are already strings, so CStr changes nothing; the dates are written in
        ' whatever text form they were read or assigned.
        mCommonCodes.WriteSettingToRegistry("GroupReviewUI", "GroupReview_Start", CStr(GroupReview_Start))
        mCommonCodes.WriteSettingToRegistry("GroupReviewUI", "GroupReview_End", CStr(GroupReview_End))

        Err.Clear()

    End Sub

    ' GroupPublish
    '___________________________________________________________________________________
    Public Sub ReadGroupPublishUIValues()
        ' Same default rule as GroupReview: the start is seven days back and the end is now, both
        ' evaluated at the time of the call.
        Const cDefaultDayStep As Double = -7
        On Error Resume Next
        GroupPublish_Activity = mCommonCodes.ReadSettingFromRegistry("GroupPublishUI", "GroupPublish_Activity", "")
        GroupPublish_Project = mCommonCodes.ReadSettingFromRegistry("GroupPublishUI", "GroupPublish_Project", "")
        GroupPublish_Filter = CInt(mCommonCodes.ReadSettingFromRegistry("GroupPublishUI", "GroupPublish_Filter", "0"))
        GroupPublish_WindowState = CInt(mCommonCodes.ReadSettingFromRegistry("GroupPublishUI", "GroupPublish_WindowState", "0"))
        GroupPublish_Width = CInt(mCommonCodes.ReadSettingFromRegistry("GroupPublishUI", "GroupPublish_Width", "800"))
        GroupPublish_Height = CInt(mCommonCodes.ReadSettingFromRegistry("GroupPublishUI", "GroupPublish_Height", "600"))
        GroupPublish_Start = mCommonCodes.ReadSettingFromRegistry("GroupPublishUI", "GroupPublish_Start", CStr(DateAdd(DateInterval.Day, cDefaultDayStep, Now)))
        GroupPublish_End = mCommonCodes.ReadSettingFromRegistry("GroupPublishUI", "GroupPublish_End", CStr(Now))

        Err.Clear()

    End Sub

    ''' <summary>
    ''' Writes the same eight names under GroupPublishUI that ReadGroupPublishUIValues reads; there
    ''' is no time period value.
    ''' </summary>
    Public Sub WriteGroupPublishUIValues()
        On Error Resume Next

        mCommonCodes.WriteSettingToRegistry("GroupPublishUI", "GroupPublish_Activity", GroupPublish_Activity)
        mCommonCodes.WriteSettingToRegistry("GroupPublishUI", "GroupPublish_Project", GroupPublish_Project)
        mCommonCodes.WriteSettingToRegistry("GroupPublishUI", "GroupPublish_Filter", CStr(GroupPublish_Filter))
        mCommonCodes.WriteSettingToRegistry("GroupPublishUI", "GroupPublish_WindowState", CStr(GroupPublish_WindowState))
        mCommonCodes.WriteSettingToRegistry("GroupPublishUI", "GroupPublish_Width", CStr(GroupPublish_Width))
        mCommonCodes.WriteSettingToRegistry("GroupPublishUI", "GroupPublish_Height", CStr(GroupPublish_Height))
        mCommonCodes.WriteSettingToRegistry("GroupPublishUI", "GroupPublish_Start", CStr(GroupPublish_Start))
        mCommonCodes.WriteSettingToRegistry("GroupPublishUI", "GroupPublish_End", CStr(GroupPublish_End))

        Err.Clear()

    End Sub

    ' Read Default Values UI
    '___________________________________________________________________________________
    Public Sub ReadDefaultValuesUIValues()
        On Error Resume Next
        ' Both values are integers, so a stored non-numeric string leaves the field unchanged
        ' because of the error handler.
        DefaultValues_CustomField_Name = CInt(mCommonCodes.ReadSettingFromRegistry("DefaultValuesUI", "DefaultValues_CustomField_Name", "200"))
        DefaultValues_Value = CInt(mCommonCodes.ReadSettingFromRegistry("DefaultValuesUI", "DefaultValues_Value", "350"))

        Err.Clear()

    End Sub
    ''' <summary>
    ''' The section and value names match ReadDefaultValuesUIValues, so a save followed by a read
    ''' returns the saved numbers.
    ''' </summary>
    Public Sub saveDefaultValuesUIValues()
        On Error Resume Next
        mCommonCodes.WriteSettingToRegistry("DefaultValuesUI", "DefaultValues_CustomField_Name", CStr(DefaultValues_CustomField_Name))
        mCommonCodes.WriteSettingToRegistry("DefaultValuesUI", "DefaultValues_Value", CStr(DefaultValues_Value))
        Err.Clear()

    End Sub

    ' Read Default Form (Layout) Values UI
    '___________________________________________________________________________________
    Public Sub ReadFormUIValues()
        On Error Resume Next

        ' Both layouts are converted with CInt, so only numeric text restores a saved layout.
        AppointmentForm_Layout = CInt(mCommonCodes.ReadSettingFromRegistry("FormUI", "AppointmentForm_Layout", "0"))
        TaskForm_Layout = CInt(mCommonCodes.ReadSettingFromRegistry("FormUI", "TaskForm_Layout", "0"))

        Err.Clear()

    End Sub
    Public Sub saveFormUIValues()
        On Error Resume Next
        ' Writes the layouts as integer text, which ReadFormUIValues converts back with CInt.
        mCommonCodes.WriteSettingToRegistry("FormUI", "AppointmentForm_Layout", CStr(AppointmentForm_Layout))
        mCommonCodes.WriteSettingToRegistry("FormUI", "TaskForm_Layout", CStr(TaskForm_Layout))

        Err.Clear()

    End Sub

    ' Customs
    '___________________________________________________________________________________
    Public Sub ReadCustomsListUIValues()

        On Error Resume Next

        ' The four Customs values are read independently, so one bad entry does not stop the
        ' others from loading.
        Custom_Name = CInt(mCommonCodes.ReadSettingFromRegistry("CustomsUI", "Custom_Name", "400"))
        Custom_WindowState = CInt(mCommonCodes.ReadSettingFromRegistry("CustomsUI", "Custom_WindowState", "0"))
        Custom_Width = CInt(mCommonCodes.ReadSettingFromRegistry("CustomsUI", "Custom_Width", "600"))
        Custom_Height = CInt(mCommonCodes.ReadSettingFromRegistry("CustomsUI", "Custom_Height", "500"))
        Err.Clear()

    End Sub

    Public Sub SaveCustomsListUIValues()
        On Error Resume Next

        ' Uses the same value names as ReadCustomsListUIValues under the CustomsUI section.
        mCommonCodes.WriteSettingToRegistry("CustomsUI", "Custom_Name", CStr(Custom_Name))
        mCommonCodes.WriteSettingToRegistry("CustomsUI", "Custom_WindowState", CStr(Custom_WindowState))
        mCommonCodes.WriteSettingToRegistry("CustomsUI", "Custom_Width", CStr(Custom_Width))
        mCommonCodes.WriteSettingToRegistry("CustomsUI", "Custom_Height", CStr(Custom_Height))

        Err.Clear()

    End Sub


    ' Activities
    '___________________________________________________________________________________
    Public Sub ReadActivitiesListUIValues()
        On Error Resume Next

        ' Each column value defaults to 100 when the ActivitiesUI section has nothing stored for
        ' it.
        Activity_Name = CInt(mCommonCodes.ReadSettingFromRegistry("ActivitiesUI", "Activity_Name", "100"))
        Activity_Project = CInt(mCommonCodes.ReadSettingFromRegistry("ActivitiesUI", "Activity_Project", "100"))
        Activity_Rate = CInt(mCommonCodes.ReadSettingFromRegistry("ActivitiesUI", "Activity_Rate", "100"))

        Activity_WindowState = CInt(mCommonCodes.ReadSettingFromRegistry("ActivitiesUI", "Activity_WindowState", "0"))
        Activity_Width = CInt(mCommonCodes.ReadSettingFromRegistry("ActivitiesUI", "Activity_Width", "920"))
        Activity_Height = CInt(mCommonCodes.ReadSettingFromRegistry("ActivitiesUI", "Activity_Height", "550"))
        Err.Clear()

    End Sub

    Public Sub SaveActivitiesListUIValues()
        On Error Resume Next

        ' Writes the six values that ReadActivitiesListUIValues reads, in the same order, though
        ' the order itself has no effect.
        mCommonCodes.WriteSettingToRegistry("ActivitiesUI", "Activity_Name", CStr(Activity_Name))
        mCommonCodes.WriteSettingToRegistry("ActivitiesUI", "Activity_Project", CStr(Activity_Project))
        mCommonCodes.WriteSettingToRegistry("ActivitiesUI", "Activity_Rate", CStr(Activity_Rate))

        mCommonCodes.WriteSettingToRegistry("ActivitiesUI", "Activity_WindowState", CStr(Activity_WindowState))
        mCommonCodes.WriteSettingToRegistry("ActivitiesUI", "Activity_Width", CStr(Activity_Width))
        mCommonCodes.WriteSettingToRegistry("ActivitiesUI", "Activity_Height", CStr(Activity_Height))

        Err.Clear()

    End Sub

    ' Members
    '___________________________________________________________________________________
    Public Sub ReadMembersListUIValues()
        On Error Resume Next
        ' Four column values default to 100 each, and the window to state 0 at 920 by 550.
        Member_Name = CInt(mCommonCodes.ReadSettingFromRegistry("MembersUI", "Member_Name", "100"))
        Member_Email = CInt(mCommonCodes.ReadSettingFromRegistry("MembersUI", "Member_Email", "100"))
        Member_Department = CInt(mCommonCodes.ReadSettingFromRegistry("MembersUI", "Member_Department", "100"))
        Member_Rate = CInt(mCommonCodes.ReadSettingFromRegistry("MembersUI", "Member_Rate", "100"))

        Member_WindowState = CInt(mCommonCodes.ReadSettingFromRegistry("MembersUI", "Member_WindowState", "0"))
        Member_Width = CInt(mCommonCodes.ReadSettingFromRegistry("MembersUI", "Member_Width", "920"))
        Member_Height = CInt(mCommonCodes.ReadSettingFromRegistry("MembersUI", "Member_Height", "550"))
        Err.Clear()

    End Sub

    Public Sub SaveMembersListUIValues()
        On Error Resume Next
        ' Mirrors ReadMembersListUIValues name for name under MembersUI.
        mCommonCodes.WriteSettingToRegistry("MembersUI", "Member_Name", CStr(Member_Name))
        mCommonCodes.WriteSettingToRegistry("MembersUI", "Member_Email", CStr(Member_Email))
        mCommonCodes.WriteSettingToRegistry("MembersUI", "Member_Department", CStr(Member_Department))
        mCommonCodes.WriteSettingToRegistry("MembersUI", "Member_Rate", CStr(Member_Rate))

        mCommonCodes.WriteSettingToRegistry("MembersUI", "Member_WindowState", CStr(Member_WindowState))
        mCommonCodes.WriteSettingToRegistry("MembersUI", "Member_Width", CStr(Member_Width))
        mCommonCodes.WriteSettingToRegistry("MembersUI", "Member_Height", CStr(Member_Height))

        Err.Clear()

    End Sub

    ' Projects
    '___________________________________________________________________________________
    Public Sub ReadProjectsListUIValues()
        On Error Resume Next

        ' Project_ColorCode is read as an integer like the other list values, with the same
        ' default of 100.
        Project_Name = CInt(mCommonCodes.ReadSettingFromRegistry("ProjectsUI", "Project_Name", "100"))
        Project_Manager = CInt(mCommonCodes.ReadSettingFromRegistry("ProjectsUI", "Project_Manager", "100"))
        Project_Rate = CInt(mCommonCodes.ReadSettingFromRegistry("ProjectsUI", "Project_Rate", "100"))

        Project_ColorCode = CInt(mCommonCodes.ReadSettingFromRegistry("ProjectsUI", "Project_ColorCode", "100"))

        Project_WindowState = CInt(mCommonCodes.ReadSettingFromRegistry("ProjectsUI", "Project_WindowState", "0"))
        Project_Width = CInt(mCommonCodes.ReadSettingFromRegistry("ProjectsUI", "Project_Width", "920"))
        Project_Height = CInt(mCommonCodes.ReadSettingFromRegistry("ProjectsUI", "Project_Height", "550"))
        Err.Clear()

    End Sub

    Public Sub SaveProjectsListUIValues()
        On Error Resume Next
        ' Writes the same seven ProjectsUI names that ReadProjectsListUIValues reads.
        mCommonCodes.WriteSettingToRegistry("ProjectsUI", "Project_Name", CStr(Project_Name))
        mCommonCodes.WriteSettingToRegistry("ProjectsUI", "Project_Manager", CStr(Project_Manager))
        mCommonCodes.WriteSettingToRegistry("ProjectsUI", "Project_Rate", CStr(Project_Rate))

        mCommonCodes.WriteSettingToRegistry("ProjectsUI", "Project_ColorCode", CStr(Project_ColorCode))

        mCommonCodes.WriteSettingToRegistry("ProjectsUI", "Project_WindowState", CStr(Project_WindowState))
        mCommonCodes.WriteSettingToRegistry("ProjectsUI", "Project_Width", CStr(Project_Width))
        mCommonCodes.WriteSettingToRegistry("ProjectsUI", "Project_Height", CStr(Project_Height))

        Err.Clear()

    End Sub


    ' Report
    '___________________________________________________________________________________
    Public Sub ReadReportUIValues(SearchMode As enSearchMode)
        On Error Resume Next
        Dim vKey As String = ""
        ' Search and any unlisted mode both map to SearchUI, while SummaryReport maps to
        ' SummaryReportsUI. For example, a call with SummaryReport loads Width from
        ' SummaryReportsUI, and every other mode loads it from SearchUI.
        Select Case SearchMode
            Case enSearchMode.Search
                vKey = "SearchUI"

            Case enSearchMode.SummaryReport
                vKey = "SummaryReportsUI"
            Case Else
                vKey = "SearchUI"
        End Select


        ' Value names carry no Report_ prefix. The two sections use identical names and differ
        ' only by section, so the same code serves both modes.
        Report_TimePeriodIndex = CInt(mCommonCodes.ReadSettingFromRegistry(vKey, "TimePeriodIndex", "0"))
        Report_DateTypeIndex = CInt(mCommonCodes.ReadSettingFromRegistry(vKey, "DateTypeIndex", "0"))

        Report_SearchByIndex = CInt(mCommonCodes.ReadSettingFromRegistry(vKey, "SearchByIndex", "0"))
        ' GroupByIndex defaults to 2, unlike the other indexes, which default to 0.
        Report_GroupByIndex = CInt(mCommonCodes.ReadSettingFromRegistry(vKey, "GroupByIndex", "2"))
        Report_TimeSheetType = CInt(mCommonCodes.ReadSettingFromRegistry(vKey, "TimeSheetType", "0"))

        ' The sorting column name and order are stored as text with empty defaults and are not
        ' checked here.
        Report_SortingColumnName = mCommonCodes.ReadSettingFromRegistry(vKey, "SortingColumnName", "")
        Report_SortingColumnOrder = mCommonCodes.ReadSettingFromRegistry(vKey, "SortingColumnOrder", "")

        Report_WindowState = CInt(mCommonCodes.ReadSettingFromRegistry(vKey, "WindowState", "0"))
        ' The default report window is 900 by 670, larger than the list screens' 920 by 550 in
        ' height.
        Report_Width = CInt(mCommonCodes.ReadSettingFromRegistry(vKey, "Width", "900"))
        Report_Height = CInt(mCommonCodes.ReadSettingFromRegistry(vKey, "Height", "670"))
        ' The column list and its widths are separate strings, and nothing here checks that their
        ' entry counts agree.
        Report_Columns = mCommonCodes.ReadSettingFromRegistry(vKey, "Columns", "")
        Report_ColumnsWidths = mCommonCodes.ReadSettingFromRegistry(vKey, "ColumnsWidths", "")
        Err.Clear()

    End Sub

    Public Sub SaveReportUIValues(SearchMode As enSearchMode)
        On Error Resume Next
        Dim vKey As String = ""
        ' Search maps to SearchUI and SummaryReport to SummaryReportsUI, matching the mapping
        ' ReadReportUIValues uses for those two modes.
        Select Case SearchMode
            Case enSearchMode.Search
                vKey = "SearchUI"

            Case enSearchMode.SummaryReport
                vKey = "SummaryReportsUI"
        End Select

        ' Every Report field is written, so saving one mode overwrites all of that mode's stored
        ' values at once.
        mCommonCodes.WriteSettingToRegistry(vKey, "TimePeriodIndex", CStr(Report_TimePeriodIndex))
        mCommonCodes.WriteSettingToRegistry(vKey, "DateTypeIndex", CStr(Report_DateTypeIndex))

        mCommonCodes.WriteSettingToRegistry(vKey, "SearchByIndex", CStr(Report_SearchByIndex))
        mCommonCodes.WriteSettingToRegistry(vKey, "GroupByIndex", CStr(Report_GroupByIndex))
        mCommonCodes.WriteSettingToRegistry(vKey, "TimeSheetType", CStr(Report_TimeSheetType))

        ' The sorting name and order are written as they are, with no conversion.
        mCommonCodes.WriteSettingToRegistry(vKey, "SortingColumnName", Report_SortingColumnName)
        mCommonCodes.WriteSettingToRegistry(vKey, "SortingColumnOrder", Report_SortingColumnOrder)

        mCommonCodes.WriteSettingToRegistry(vKey, "WindowState", CStr(Report_WindowState))
        mCommonCodes.WriteSettingToRegistry(vKey, "Width", CStr(Report_Width))
        mCommonCodes.WriteSettingToRegistry(vKey, "Height", CStr(Report_Height))
        ' Columns and ColumnsWidths are written back unchanged, so the caller decides their
        ' format.
        mCommonCodes.WriteSettingToRegistry(vKey, "Columns", Report_Columns)
        mCommonCodes.WriteSettingToRegistry(vKey, "ColumnsWidths", Report_ColumnsWidths)
        Err.Clear()

    End Sub

End Class
