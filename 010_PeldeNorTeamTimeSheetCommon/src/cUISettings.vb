''' <summary>
''' Holds the last-seen layout and choices for each screen. Each screen has a Read/Save pair that
''' uses its own registry section. Fields are public and never validated, so callers get back
''' whatever was stored, or the default when nothing was stored.
''' </summary>
Public Class cUISettings

    ' GroupReview ()
    ' column widths of the project, activity and member lists (frmManagerList)
    Public Project_StartDate As Integer
    Public Project_FinishDate As Integer
    Public Project_Description As Integer
    Public Project_Code As Integer
    Public Project_Notify As Integer
    Public Activity_Coordinator As Integer
    Public Activity_DueDate As Integer
    Public Activity_Notify As Integer
    Public Member_AdminAccess As Integer
    Public Member_Notify As Integer
    Public Member_Col_SPLoginName As Integer
    Public Member_Col_SPId As Integer
    Public GroupReview_Width As Integer
    Public GroupReview_Height As Integer
    Public GroupReview_WindowState As Integer
    Public GroupReview_TimePeriod As Integer
    Public GroupReview_Filter As Integer
    Public GroupReview_Project As String
    Public GroupReview_Activity As String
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
    Public DefaultValues_Value As Integer

    'Form
    Public AppointmentForm_Layout As Integer
    Public TaskForm_Layout As Integer

    ' Project ()
    Public Project_Name As Integer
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
    Public Custom_WindowState As Integer
    Public Custom_Width As Integer
    Public Custom_Height As Integer

    ' Report ()
    Public Report_TimePeriodIndex As Integer
    Public Report_DateTypeIndex As Integer
    Public Report_SearchByIndex As Integer
    Public Report_GroupByIndex As Integer
    Public Report_TimeSheetType As Integer
    Public Report_SortingColumnName As String
    ' whose entries a summary report covers: 0 own, else all members' (manager and allowed members)
    Public Report_TimeSheetScope As Integer
    Public Report_SortingColumnOrder As String
    Public Report_Columns As String
    Public Report_ColumnsWidths As String

    Public Report_WindowState As Integer
    Public Report_Width As Integer
    Public Report_Height As Integer



    ' GroupReview
    '___________________________________________________________________________________
    Public Sub ReadGroupReviewUIValues()
        ' With -7, a screen with no saved range opens on the seven days ending now.
        Const cDefaultDayStep As Double = -7
        ' Resume Next means a value that fails to read or convert leaves its field unchanged and
        ' does not fall back to the default. A non-numeric or out-of-range entry keeps 0 or
        ' Nothing on first use, or the value from the previous read.
        On Error Resume Next
        GroupReview_Activity = mCommonCodes.ReadSettingFromRegistry("GroupReviewUI", "GroupReview_Activity", "")
        GroupReview_Project = mCommonCodes.ReadSettingFromRegistry("GroupReviewUI", "GroupReview_Project", "")
        GroupReview_Filter = CInt(mCommonCodes.ReadSettingFromRegistry("GroupReviewUI", "GroupReview_Filter", "0"))
        GroupReview_TimePeriod = CInt(mCommonCodes.ReadSettingFromRegistry("GroupReviewUI", "GroupReview_TimePeriod", "0"))
        GroupReview_WindowState = CInt(mCommonCodes.ReadSettingFromRegistry("GroupReviewUI", "GroupReview_WindowState", "0"))
        ' CInt rounds rather than truncates, so a stored "800.5" reads back as 800 (half to even).
        ' A number beyond the Integer range is an overflow, which is swallowed like any other
        ' failure.
        GroupReview_Width = CInt(mCommonCodes.ReadSettingFromRegistry("GroupReviewUI", "GroupReview_Width", "800"))
        GroupReview_Height = CInt(mCommonCodes.ReadSettingFromRegistry("GroupReviewUI", "GroupReview_Height", "600"))
        ' The defaults are computed on every call, even when a saved value exists. Dates are kept
        ' as text, produced by CStr in the current culture's date format, so whoever parses them
        ' must expect that format.
        GroupReview_Start = mCommonCodes.ReadSettingFromRegistry("GroupReviewUI", "GroupReview_Start", CStr(DateAdd(DateInterval.Day, cDefaultDayStep, Now)))
        GroupReview_End = mCommonCodes.ReadSettingFromRegistry("GroupReviewUI", "GroupReview_End", CStr(Now))

        ' Clearing here keeps a swallowed failure from leaving Err.Number set where the caller
        ' might check it.
        Err.Clear()

    End Sub

    Public Sub WriteGroupReviewUIValues()
        ' A failing write skips only that one value, and the rest are still written. The caller
        ' gets no sign that anything was lost.
        On Error Resume Next

        ' Section and value names must match those in ReadGroupReviewUIValues exactly. A mismatch
        ' leaves the saved value unread, and the default comes back on every start.
        mCommonCodes.WriteSettingToRegistry("GroupReviewUI", "GroupReview_Activity", GroupReview_Activity)
        mCommonCodes.WriteSettingToRegistry("GroupReviewUI", "GroupReview_Project", GroupReview_Project)
        mCommonCodes.WriteSettingToRegistry("GroupReviewUI", "GroupReview_Filter", CStr(GroupReview_Filter))
        mCommonCodes.WriteSettingToRegistry("GroupReviewUI", "GroupReview_TimePeriod", CStr(GroupReview_TimePeriod))
        mCommonCodes.WriteSettingToRegistry("GroupReviewUI", "GroupReview_WindowState", CStr(GroupReview_WindowState))
        mCommonCodes.WriteSettingToRegistry("GroupReviewUI", "GroupReview_Width", CStr(GroupReview_Width))
        mCommonCodes.WriteSettingToRegistry("GroupReviewUI", "GroupReview_Height", CStr(GroupReview_Height))
        ' These are written as the text they were read as, so a range is never reformatted between
        ' sessions.
        mCommonCodes.WriteSettingToRegistry("GroupReviewUI", "GroupReview_Start", CStr(GroupReview_Start))
        mCommonCodes.WriteSettingToRegistry("GroupReviewUI", "GroupReview_End", CStr(GroupReview_End))

        ' Clearing keeps a swallowed write failure out of the caller's Err.
        Err.Clear()

    End Sub

    ' GroupPublish
    '___________________________________________________________________________________
    Public Sub ReadGroupPublishUIValues()
        Const cDefaultDayStep As Double = -7
        On Error Resume Next
        ' An empty string is also what comes back when nothing was saved yet, so callers must
        ' handle empty project and activity values.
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

    Public Sub WriteGroupPublishUIValues()
        On Error Resume Next

        ' Names must stay identical to those read in ReadGroupPublishUIValues.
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
        ' Like the other readers, a bad stored entry keeps the field's previous value instead of
        ' taking the default.
        On Error Resume Next
        DefaultValues_CustomField_Name = CInt(mCommonCodes.ReadSettingFromRegistry("DefaultValuesUI", "DefaultValues_CustomField_Name", "200"))
        DefaultValues_Value = CInt(mCommonCodes.ReadSettingFromRegistry("DefaultValuesUI", "DefaultValues_Value", "350"))

        Err.Clear()

    End Sub
    ''' <summary>
    ''' Value names must match ReadDefaultValuesUIValues, or the defaults of 200 and 350 return on
    ''' the next read.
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

        AppointmentForm_Layout = CInt(mCommonCodes.ReadSettingFromRegistry("FormUI", "AppointmentForm_Layout", "0"))
        TaskForm_Layout = CInt(mCommonCodes.ReadSettingFromRegistry("FormUI", "TaskForm_Layout", "0"))

        Err.Clear()

    End Sub
    ''' <summary>
    ''' Value names must match ReadFormUIValues.
    ''' </summary>
    Public Sub saveFormUIValues()
        On Error Resume Next
        mCommonCodes.WriteSettingToRegistry("FormUI", "AppointmentForm_Layout", CStr(AppointmentForm_Layout))
        mCommonCodes.WriteSettingToRegistry("FormUI", "TaskForm_Layout", CStr(TaskForm_Layout))

        Err.Clear()

    End Sub

    ' Customs
    '___________________________________________________________________________________
    Public Sub ReadCustomsListUIValues()

        On Error Resume Next

        ' A bad or overflowing stored entry keeps the field's previous value, not the default.
        Custom_Name = CInt(mCommonCodes.ReadSettingFromRegistry("CustomsUI", "Custom_Name", "400"))
        Custom_WindowState = CInt(mCommonCodes.ReadSettingFromRegistry("CustomsUI", "Custom_WindowState", "0"))
        Custom_Width = CInt(mCommonCodes.ReadSettingFromRegistry("CustomsUI", "Custom_Width", "600"))
        Custom_Height = CInt(mCommonCodes.ReadSettingFromRegistry("CustomsUI", "Custom_Height", "500"))
        Err.Clear()

    End Sub

    ''' <summary>
    ''' Value names must match ReadCustomsListUIValues.
    ''' </summary>
    Public Sub SaveCustomsListUIValues()
        On Error Resume Next

        mCommonCodes.WriteSettingToRegistry("CustomsUI", "Custom_Name", CStr(Custom_Name))
        mCommonCodes.WriteSettingToRegistry("CustomsUI", "Custom_WindowState", CStr(Custom_WindowState))
        mCommonCodes.WriteSettingToRegistry("CustomsUI", "Custom_Width", CStr(Custom_Width))
        mCommonCodes.WriteSettingToRegistry("CustomsUI", "Custom_Height", CStr(Custom_Height))

        Err.Clear()

    End Sub


    ' Activities
    '___________________________________________________________________________________


    ' Members
    '___________________________________________________________________________________


    ' Projects
    '___________________________________________________________________________________



    ' Report
    '___________________________________________________________________________________
    Public Sub ReadReportUIValues(SearchMode As enSearchMode)
        On Error Resume Next
        Dim vKey As String = ""
        ' Search and summary report share the same fields but keep separate registry sections. The
        ' fields therefore hold whichever mode was read last, and they must be saved under that
        ' same mode.
        Select Case SearchMode
            Case enSearchMode.Search
                vKey = "SearchUI"

            Case enSearchMode.SummaryReport
                vKey = "SummaryReportsUI"
            ' Any mode other than SummaryReport reads the search section.
            Case Else
                vKey = "SearchUI"
        End Select


        ' The value names carry no screen prefix because the section alone separates the two
        ' modes. Renaming one here means renaming it in SaveReportUIValues too.
        Report_TimePeriodIndex = CInt(mCommonCodes.ReadSettingFromRegistry(vKey, "TimePeriodIndex", "0"))
        Report_DateTypeIndex = CInt(mCommonCodes.ReadSettingFromRegistry(vKey, "DateTypeIndex", "0"))

        Report_SearchByIndex = CInt(mCommonCodes.ReadSettingFromRegistry(vKey, "SearchByIndex", "0"))
        Report_GroupByIndex = CInt(mCommonCodes.ReadSettingFromRegistry(vKey, "GroupByIndex", "2"))
        Report_TimeSheetType = CInt(mCommonCodes.ReadSettingFromRegistry(vKey, "TimeSheetType", "0"))

        ' The sort column and order are empty when nothing was saved, so the caller has to handle
        ' an unsorted start.
        Report_SortingColumnName = mCommonCodes.ReadSettingFromRegistry(vKey, "SortingColumnName", "")
        Report_TimeSheetScope = mCommonCodes.ReadSettingFromRegistry(vKey, "TimeSheetScope", "0")
        Report_SortingColumnOrder = mCommonCodes.ReadSettingFromRegistry(vKey, "SortingColumnOrder", "")

        Report_WindowState = CInt(mCommonCodes.ReadSettingFromRegistry(vKey, "WindowState", "0"))
        Report_Width = CInt(mCommonCodes.ReadSettingFromRegistry(vKey, "Width", "900"))
        Report_Height = CInt(mCommonCodes.ReadSettingFromRegistry(vKey, "Height", "670"))
        ' Columns and their widths are stored as opaque text. Nothing here checks that the two
        ' lists agree in count.
        Report_Columns = mCommonCodes.ReadSettingFromRegistry(vKey, "Columns", "")
        Report_ColumnsWidths = mCommonCodes.ReadSettingFromRegistry(vKey, "ColumnsWidths", "")
        ' This keeps a swallowed read failure out of the caller's Err.
        Err.Clear()

    End Sub

    Public Sub SaveReportUIValues(SearchMode As enSearchMode)
        On Error Resume Next
        Dim vKey As String = ""
        ' For the two listed modes, the section chosen here must match the one ReadReportUIValues
        ' picks, so a save and the next read meet in the same place.
        Select Case SearchMode
            Case enSearchMode.Search
                vKey = "SearchUI"

            Case enSearchMode.SummaryReport
                vKey = "SummaryReportsUI"
        End Select

        ' The value names here must match the reader's exactly. The order of writes does not
        ' matter, since each value stands alone.
        mCommonCodes.WriteSettingToRegistry(vKey, "TimePeriodIndex", CStr(Report_TimePeriodIndex))
        mCommonCodes.WriteSettingToRegistry(vKey, "DateTypeIndex", CStr(Report_DateTypeIndex))

        mCommonCodes.WriteSettingToRegistry(vKey, "SearchByIndex", CStr(Report_SearchByIndex))
        mCommonCodes.WriteSettingToRegistry(vKey, "GroupByIndex", CStr(Report_GroupByIndex))
        mCommonCodes.WriteSettingToRegistry(vKey, "TimeSheetType", CStr(Report_TimeSheetType))

        mCommonCodes.WriteSettingToRegistry(vKey, "SortingColumnName", Report_SortingColumnName)
        mCommonCodes.WriteSettingToRegistry(vKey, "TimeSheetScope", Report_TimeSheetScope)
        mCommonCodes.WriteSettingToRegistry(vKey, "SortingColumnOrder", Report_SortingColumnOrder)

        mCommonCodes.WriteSettingToRegistry(vKey, "WindowState", CStr(Report_WindowState))
        mCommonCodes.WriteSettingToRegistry(vKey, "Width", CStr(Report_Width))
        mCommonCodes.WriteSettingToRegistry(vKey, "Height", CStr(Report_Height))
        mCommonCodes.WriteSettingToRegistry(vKey, "Columns", Report_Columns)
        mCommonCodes.WriteSettingToRegistry(vKey, "ColumnsWidths", Report_ColumnsWidths)
        ' Write failures are swallowed one value at a time, and clearing leaves no trace in Err
        ' for the caller.
        Err.Clear()

    End Sub

    ''' <summary>
    ''' The activities, members and projects lists each default to a 920 by 550 window and 100 for
    ''' every column.
    ''' </summary>
    Sub ReadActivitiesListUIValues()
        '10:
        On Error Resume Next
        '20:
        Activity_Name = ReadSettingFromRegistry("ActivitiesUI", "Activity_Name", "100")
        '30:
        Activity_Project = ReadSettingFromRegistry("ActivitiesUI", "Activity_Project", "100")
        '40:
        Activity_Rate = ReadSettingFromRegistry("ActivitiesUI", "Activity_Rate", "100")
        '50:
        Activity_Coordinator = ReadSettingFromRegistry("ActivitiesUI", "Activity_Coordinator", "100")
        '60:
        Activity_DueDate = ReadSettingFromRegistry("ActivitiesUI", "Activity_DueDate", "100")
        '70:
        Activity_Notify = ReadSettingFromRegistry("ActivitiesUI", "Activity_Notify", "100")
        '80:
        Activity_WindowState = ReadSettingFromRegistry("ActivitiesUI", "Activity_WindowState", "0")
        '90:
        Activity_Width = ReadSettingFromRegistry("ActivitiesUI", "Activity_Width", "920")
        '100:
        Activity_Height = ReadSettingFromRegistry("ActivitiesUI", "Activity_Height", "550")
        '110:
        Err.Clear()
    End Sub

    Sub SaveActivitiesListUIValues()
        '10:
        On Error Resume Next
        '20:
        WriteSettingToRegistry("ActivitiesUI", "Activity_Name", Activity_Name)
        '30:
        WriteSettingToRegistry("ActivitiesUI", "Activity_Project", Activity_Project)
        '40:
        WriteSettingToRegistry("ActivitiesUI", "Activity_Rate", Activity_Rate)
        '50:
        WriteSettingToRegistry("ActivitiesUI", "Activity_Coordinator", Activity_Coordinator)
        '60:
        WriteSettingToRegistry("ActivitiesUI", "Activity_DueDate", Activity_DueDate)
        '70:
        WriteSettingToRegistry("ActivitiesUI", "Activity_Notify", Activity_Notify)
        '80:
        WriteSettingToRegistry("ActivitiesUI", "Activity_WindowState", Activity_WindowState)
        '90:
        WriteSettingToRegistry("ActivitiesUI", "Activity_Width", Activity_Width)
        '100:
        WriteSettingToRegistry("ActivitiesUI", "Activity_Height", Activity_Height)
        '110:
        Err.Clear()
    End Sub

    Sub ReadMembersListUIValues()
        '10:
        On Error Resume Next
        '20:
        Member_Name = ReadSettingFromRegistry("MembersUI", "Member_Name", "100")
        '30:
        Member_Email = ReadSettingFromRegistry("MembersUI", "Member_Email", "100")
        '40:
        Member_Department = ReadSettingFromRegistry("MembersUI", "Member_Department", "100")
        '50:
        Member_Rate = ReadSettingFromRegistry("MembersUI", "Member_Rate", "100")
        '60:
        Member_AdminAccess = ReadSettingFromRegistry("MembersUI", "Member_AdminAccess", "100")
        '70:
        Member_Notify = ReadSettingFromRegistry("MembersUI", "Member_Notify", "100")
        '80:
        Member_Col_SPLoginName = ReadSettingFromRegistry("MembersUI", "Member_Col_SPLoginName", "100")
        '90:
        Member_Col_SPId = ReadSettingFromRegistry("MembersUI", "Member_Col_SPId", "100")
        '100:
        Member_WindowState = ReadSettingFromRegistry("MembersUI", "Member_WindowState", "0")
        '110:
        Member_Width = ReadSettingFromRegistry("MembersUI", "Member_Width", "920")
        '120:
        Member_Height = ReadSettingFromRegistry("MembersUI", "Member_Height", "550")
        '130:
        Err.Clear()
    End Sub

    Sub SaveMembersListUIValues()
        '10:
        On Error Resume Next

        '20:
        WriteSettingToRegistry("MembersUI", "Member_Name", Member_Name)
        '30:
        WriteSettingToRegistry("MembersUI", "Member_Email", Member_Email)
        '40:
        WriteSettingToRegistry("MembersUI", "Member_Department", Member_Department)
        '50:
        WriteSettingToRegistry("MembersUI", "Member_Rate", Member_Rate)
        '60:
        WriteSettingToRegistry("MembersUI", "Member_AdminAccess", Member_AdminAccess)
        '70:
        WriteSettingToRegistry("MembersUI", "Member_Notify", Member_Notify)
        '80:
        WriteSettingToRegistry("MembersUI", "Member_Col_SPLoginName", Member_Col_SPLoginName)
        '90:
        WriteSettingToRegistry("MembersUI", "Member_Col_SPId", Member_Col_SPId)
        '100:
        WriteSettingToRegistry("MembersUI", "Member_WindowState", Member_WindowState)
        '110:
        WriteSettingToRegistry("MembersUI", "Member_Width", Member_Width)
        '120:
        WriteSettingToRegistry("MembersUI", "Member_Height", Member_Height)
        '130:
        Err.Clear()
    End Sub

    Sub ReadProjectsListUIValues()
        '10:
        On Error Resume Next
        '20:
        Project_Name = ReadSettingFromRegistry("ProjectsUI", "Project_Name", "100")
        '30:
        Project_Manager = ReadSettingFromRegistry("ProjectsUI", "Project_Manager", "100")
        '40:
        Project_Rate = ReadSettingFromRegistry("ProjectsUI", "Project_Rate", "100")
        '50:
        Project_StartDate = ReadSettingFromRegistry("ProjectsUI", "Project_StartDate", "100")
        '60:
        Project_FinishDate = ReadSettingFromRegistry("ProjectsUI", "Project_FinishDate", "100")
        '70:
        Project_Description = ReadSettingFromRegistry("ProjectsUI", "Project_Description", "100")
        '80:
        Project_Code = ReadSettingFromRegistry("ProjectsUI", "Project_Code", "100")
        '90:
        Project_ColorCode = ReadSettingFromRegistry("ProjectsUI", "Project_ColorCode", "100")
        '100:
        Project_Notify = ReadSettingFromRegistry("ProjectsUI", "Project_Notify", "100")
        '110:
        Project_WindowState = ReadSettingFromRegistry("ProjectsUI", "Project_WindowState", "0")
        '120:
        Project_Width = ReadSettingFromRegistry("ProjectsUI", "Project_Width", "920")
        '130:
        Project_Height = ReadSettingFromRegistry("ProjectsUI", "Project_Height", "550")
        '140:
        Err.Clear()
    End Sub

    Sub SaveProjectsListUIValues()
        '10:
        On Error Resume Next
        '20:
        WriteSettingToRegistry("ProjectsUI", "Project_Name", Project_Name)
        '30:
        WriteSettingToRegistry("ProjectsUI", "Project_Manager", Project_Manager)
        '40:
        WriteSettingToRegistry("ProjectsUI", "Project_Rate", Project_Rate)
        '50:
        WriteSettingToRegistry("ProjectsUI", "Project_StartDate", Project_StartDate)
        '60:
        WriteSettingToRegistry("ProjectsUI", "Project_FinishDate", Project_FinishDate)
        '70:
        WriteSettingToRegistry("ProjectsUI", "Project_Description", Project_Description)
        '80:
        WriteSettingToRegistry("ProjectsUI", "Project_Code", Project_Code)
        '90:
        WriteSettingToRegistry("ProjectsUI", "Project_ColorCode", Project_ColorCode)
        '100:
        WriteSettingToRegistry("ProjectsUI", "Project_Notify", Project_Notify)
        '110:
        WriteSettingToRegistry("ProjectsUI", "Project_WindowState", Project_WindowState)
        '120:
        WriteSettingToRegistry("ProjectsUI", "Project_Width", Project_Width)
        '130:
        WriteSettingToRegistry("ProjectsUI", "Project_Height", Project_Height)
        '140:
        Err.Clear()
    End Sub

End Class
