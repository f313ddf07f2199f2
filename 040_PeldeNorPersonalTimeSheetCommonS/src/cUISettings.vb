''' <summary>
''' Holds the remembered layout and selection state of several windows, lists and dialogs as public
''' fields: column widths, window sizes and states, chosen indexes, filters and date ranges. Each
''' group of fields has a matching Read and Save method that addresses one fixed section through
''' ReadSettingFromRegistry and WriteSettingToRegistry, using identical key names in both
''' directions. Integers pass through CInt on the way in and CStr on the way out, while strings are
''' stored and returned as they are. A caller must run a group's Read method before relying on its
''' fields, may change them while the window is in use, and then runs the matching Save. Every
''' method runs under On Error Resume Next, so a failing value is skipped and the remaining values
''' still load or save.
''' </summary>
Public Class cUISettings
    ''' <summary>
    ''' Group review window state, filled by ReadGroupReviewUIValues from section GroupReviewUI;
    ''' until that runs the integers are 0 and the strings Nothing, as for every field in the class.
    ''' </summary>
    Public GroupReview_Width As Integer
    Public GroupReview_Height As Integer
    Public GroupReview_WindowState As Integer
    Public GroupReview_TimePeriod As Integer
    Public GroupReview_Filter As Integer
    Public GroupReview_Project As String
    Public GroupReview_Activity As String
    Public GroupReview_Start As String
    Public GroupReview_End As String

    ''' <summary>
    ''' Same shape as the GroupReview fields without a time period, kept in section GroupPublishUI
    ''' by ReadGroupPublishUIValues and WriteGroupPublishUIValues.
    ''' </summary>
    Public GroupPublish_Width As Integer
    Public GroupPublish_Height As Integer
    Public GroupPublish_WindowState As Integer
    Public GroupPublish_Filter As Integer
    Public GroupPublish_Project As String
    Public GroupPublish_Activity As String
    Public GroupPublish_Start As String
    Public GroupPublish_End As String

    ''' <summary>
    ''' The two custom-field widths are kept in section FormUI by ReadFormUIValues and
    ''' saveFormUIValues, with defaults 240 and 300.
    ''' </summary>
    Public Form_CustomField_Name As Integer
    Public Form_CustomField_Value As Integer
    Public Form_Width As Integer
    Public Form_Height As Integer

    ''' <summary>
    ''' Kept in section DefaultValuesUI, with defaults 200 and 250 when loaded.
    ''' </summary>
    Public DefaultValues_CustomField_Name As Integer
    Public DefaultValues_Value As Integer

    ''' <summary>
    ''' Both layouts live in section FormUI next to the custom-field widths rather than in a section
    ''' of their own, and default to 0.
    ''' </summary>
    Public AppointmentForm_Layout As Integer
    Public TaskForm_Layout As Integer

    ''' <summary>
    ''' Project list settings in section ProjectsUI; each column, ColorCode included, defaults to
    ''' 100 and the window to 920 by 550.
    ''' </summary>
    Public Project_Name As Integer
    Public Project_Manager As Integer
    Public Project_Rate As Integer
    Public Project_ColorCode As Integer
    Public Project_WindowState As Integer
    Public Project_Width As Integer
    Public Project_Height As Integer

    ''' <summary>
    ''' Activity list settings in section ActivitiesUI, with the same defaults as the project list:
    ''' columns 100, window 920 by 550.
    ''' </summary>
    Public Activity_Name As Integer
    Public Activity_Project As Integer
    Public Activity_Rate As Integer
    Public Activity_WindowState As Integer
    Public Activity_Width As Integer
    Public Activity_Height As Integer

    ''' <summary>
    ''' Member list settings in section MembersUI; four columns at 100 and a 920 by 550 window by
    ''' default.
    ''' </summary>
    Public Member_Name As Integer
    Public Member_Email As Integer
    Public Member_Department As Integer
    Public Member_Rate As Integer
    Public Member_WindowState As Integer
    Public Member_Width As Integer
    Public Member_Height As Integer

    ''' <summary>
    ''' Kept in section CustomsUI; the name column defaults to 400 and the window to 600 by 500.
    ''' </summary>
    Public Custom_Name As Integer
    Public Custom_WindowState As Integer
    Public Custom_Width As Integer
    Public Custom_Height As Integer

    ''' <summary>
    ''' Appointment mapping window in section AppointmentsMappingUI; the three field columns default
    ''' to 280, 120 and 280, the window to 800 by 500.
    ''' </summary>
    Public Appointment_OutlookField As Integer
    Public Appointment_DataField As Integer
    Public Appointment_SharePointField As Integer
    Public Appointment_WindowState As Integer
    Public Appointment_Width As Integer
    Public Appointment_Height As Integer

    ''' <summary>
    ''' Mirrors the appointment mapping fields, kept in section TasksMappingUI under Task_ keys with
    ''' the same defaults.
    ''' </summary>
    Public Task_OutlookField As Integer
    Public Task_DataField As Integer
    Public Task_SharePointField As Integer
    Public Task_WindowState As Integer
    Public Task_Width As Integer
    Public Task_Height As Integer

    ''' <summary>
    ''' Search window settings in section SearchUI under keys without the Search_ prefix. The
    ''' SearchByIndex, WindowState, Width and Height keys are the same ones the Report_ fields use
    ''' in Search mode, so the two field sets read and overwrite the same stored values.
    ''' </summary>
    Public Search_SubjectWidth As Integer
    Public Search_IDWidth As Integer
    Public Search_MemberWidth As Integer
    Public Search_ProjectWidth As Integer
    Public Search_TaskWidth As Integer
    Public Search_CostWidth As Integer
    Public Search_LastReportedWidth As Integer
    Public Search_SearchByIndex As Integer
    Public Search_ItemsTypeIndex As Integer
    Public Search_CostFunctionIndex As Integer
    Public Search_WindowState As Integer
    Public Search_Width As Integer
    Public Search_Height As Integer

    ''' <summary>
    ''' Reports window settings in section ReportsUI, again under keys that drop the Reports_
    ''' prefix.
    ''' </summary>
    Public Reports_TimePeriodIndex As Integer
    Public Reports_ReportTypeIndex As Integer
    Public Reports_FilterByIndex As Integer
    Public Reports_OptionalIndex As Integer
    Public Reports_SelectedFieldsList_Tasks As String
    Public Reports_SelectedFieldsList_Appointments As String
    Public Reports_SelectedFieldsList_Common As String
    Public Reports_WindowState As Integer
    Public Reports_Width As Integer
    Public Reports_Height As Integer

    ''' <summary>
    ''' Each dialog has its own section with plain Width and Height keys; the section keeps them
    ''' apart from the identically named keys of other groups.
    ''' </summary>
    Public SPListDialog_Width As Integer
    Public SPListDialog_Height As Integer

    Public SPSiteDialog_Width As Integer
    Public SPSiteDialog_Height As Integer

    ' Report user interface settings

    Public Report_TimePeriodIndex As Integer
    ''' <summary>
    ''' One set of fields serves every search mode, so reading for one mode replaces whatever was
    ''' loaded for another; save with the same mode the values were read with.
    ''' </summary>
    Public Report_DateTypeIndex As Integer
    Public Report_SearchByIndex As Integer
    Public Report_GroupByIndex As Integer
    Public Report_TimeSheetType As Integer
    Public Report_SortingColumnName As String
    Public Report_SortingColumnOrder As String
    Public Report_Columns As String
    Public Report_ColumnsWidths As String
    Public Report_WindowState As Integer
    Public Report_Width As Integer
    Public Report_Height As Integer


    ''' <summary>
    ''' Loads the nine GroupReview fields from section GroupReviewUI, converting the numeric ones
    ''' with CInt and keeping the text ones as read.
    ''' </summary>
    Public Sub ReadGroupReviewUIValues()
10:
        ' A failing line, such as CInt on text that is not a number, skips only that assignment,
        ' so the field keeps its earlier value and the next setting is still read.
        On Error Resume Next
        GroupReview_Activity = ReadSettingFromRegistry("GroupReviewUI", "GroupReview_Activity", "")
        GroupReview_Project = ReadSettingFromRegistry("GroupReviewUI", "GroupReview_Project", "")
        ' CInt rounds fractional text to the nearest whole number, ties to even, so a stored "2.5"
        ' becomes 2; text beyond the Integer range raises an error and is skipped.
        GroupReview_Filter = CInt(ReadSettingFromRegistry("GroupReviewUI", "GroupReview_Filter", "0"))
        GroupReview_TimePeriod = CInt(ReadSettingFromRegistry("GroupReviewUI", "GroupReview_TimePeriod", "0"))
        GroupReview_WindowState = CInt(ReadSettingFromRegistry("GroupReviewUI", "GroupReview_WindowState", "0"))
        GroupReview_Width = CInt(ReadSettingFromRegistry("GroupReviewUI", "GroupReview_Width", "800"))
        GroupReview_Height = CInt(ReadSettingFromRegistry("GroupReviewUI", "GroupReview_Height", "600"))
        ' The default is built on every call as CStr of the moment seven days before Now, so its
        ' text follows the current culture's date and time format.
        GroupReview_Start = ReadSettingFromRegistry("GroupReviewUI", "GroupReview_Start", CStr(DateAdd(DateInterval.Day, -7, Now)))
        GroupReview_End = ReadSettingFromRegistry("GroupReviewUI", "GroupReview_End", CStr(Now))
20:
        ' Clears any error left by skipped lines so the caller's Err object does not report it.
        Err.Clear()
    End Sub
    ''' <summary>
    ''' Writes back the nine fields under the exact section and keys that ReadGroupReviewUIValues
    ''' uses; the strings must stay identical in both methods for a saved value to be read back.
    ''' </summary>
    Public Sub WriteGroupReviewUIValues()
10:
        On Error Resume Next
20:
        WriteSettingToRegistry("GroupReviewUI", "GroupReview_Activity", GroupReview_Activity)
30:
        WriteSettingToRegistry("GroupReviewUI", "GroupReview_Project", GroupReview_Project)
40:
        WriteSettingToRegistry("GroupReviewUI", "GroupReview_Filter", CStr(GroupReview_Filter))
50:
        WriteSettingToRegistry("GroupReviewUI", "GroupReview_TimePeriod", CStr(GroupReview_TimePeriod))
60:
        WriteSettingToRegistry("GroupReviewUI", "GroupReview_WindowState", CStr(GroupReview_WindowState))
70:
        WriteSettingToRegistry("GroupReviewUI", "GroupReview_Width", CStr(GroupReview_Width))
80:
        WriteSettingToRegistry("GroupReviewUI", "GroupReview_Height", CStr(GroupReview_Height))
90:
        ' Start and End are written as the text they hold with no date conversion, so the format
        ' they were read or assigned in is kept.
        WriteSettingToRegistry("GroupReviewUI", "GroupReview_Start", GroupReview_Start)
100:
        WriteSettingToRegistry("GroupReviewUI", "GroupReview_End", GroupReview_End)
110:
        Err.Clear()
    End Sub
    ''' <summary>
    ''' Loads the eight GroupPublish fields from section GroupPublishUI, with the same defaults as
    ''' the group review reader: 800 by 600 and the last seven days.
    ''' </summary>
    Sub ReadGroupPublishUIValues()
10:
        On Error Resume Next
        GroupPublish_Activity = ReadSettingFromRegistry("GroupPublishUI", "GroupPublish_Activity", "")
        GroupPublish_Project = ReadSettingFromRegistry("GroupPublishUI", "GroupPublish_Project", "")
        GroupPublish_Filter = CInt(ReadSettingFromRegistry("GroupPublishUI", "GroupPublish_Filter", "0"))
        GroupPublish_WindowState = CInt(ReadSettingFromRegistry("GroupPublishUI", "GroupPublish_WindowState", "0"))
        GroupPublish_Width = CInt(ReadSettingFromRegistry("GroupPublishUI", "GroupPublish_Width", "800"))
        GroupPublish_Height = CInt(ReadSettingFromRegistry("GroupPublishUI", "GroupPublish_Height", "600"))
        ' Default range again runs from seven days before Now to Now, both formatted by CStr in
        ' the current culture.
        GroupPublish_Start = ReadSettingFromRegistry("GroupPublishUI", "GroupPublish_Start", CStr(DateAdd(DateInterval.Day, -7, Now)))
        GroupPublish_End = ReadSettingFromRegistry("GroupPublishUI", "GroupPublish_End", CStr(Now))
20:
        Err.Clear()
    End Sub
    ''' <summary>
    ''' Saves the eight GroupPublish fields under the keys ReadGroupPublishUIValues reads.
    ''' </summary>
    Sub WriteGroupPublishUIValues()
10:
        On Error Resume Next
20:
        WriteSettingToRegistry("GroupPublishUI", "GroupPublish_Activity", GroupPublish_Activity)
30:
        WriteSettingToRegistry("GroupPublishUI", "GroupPublish_Project", GroupPublish_Project)
40:
        WriteSettingToRegistry("GroupPublishUI", "GroupPublish_Filter", CStr(GroupPublish_Filter))
50:
        WriteSettingToRegistry("GroupPublishUI", "GroupPublish_WindowState", CStr(GroupPublish_WindowState))
60:
        WriteSettingToRegistry("GroupPublishUI", "GroupPublish_Width", CStr(GroupPublish_Width))
70:
        WriteSettingToRegistry("GroupPublishUI", "GroupPublish_Height", CStr(GroupPublish_Height))
80:
        WriteSettingToRegistry("GroupPublishUI", "GroupPublish_Start", GroupPublish_Start)
90:
        WriteSettingToRegistry("GroupPublishUI", "GroupPublish_End", GroupPublish_End)
100:
        Err.Clear()
    End Sub
    ''' <summary>
    ''' Loads the two DefaultValues widths, 200 and 250 when nothing usable is returned.
    ''' </summary>
    Sub ReadDefaultValuesUIValues()
10:
        On Error Resume Next
20:
        DefaultValues_CustomField_Name = CInt(ReadSettingFromRegistry("DefaultValuesUI", "DefaultValues_CustomField_Name", "200"))
30:
        DefaultValues_Value = CInt(ReadSettingFromRegistry("DefaultValuesUI", "DefaultValues_Value", "250"))
60:
        Err.Clear()
    End Sub
    ''' <summary>
    ''' Counterpart of ReadDefaultValuesUIValues using the same section and keys.
    ''' </summary>
    Sub saveDefaultValuesUIValues()
10:
        On Error Resume Next
20:
        WriteSettingToRegistry("DefaultValuesUI", "DefaultValues_CustomField_Name", CStr(DefaultValues_CustomField_Name))
30:
        WriteSettingToRegistry("DefaultValuesUI", "DefaultValues_Value", CStr(DefaultValues_Value))
60:
        Err.Clear()
70:
    End Sub
    ''' <summary>
    ''' Loads the two custom-field widths and the two form layouts, all from section FormUI.
    ''' </summary>
    Sub ReadFormUIValues()
10:
        On Error Resume Next
20:
        Form_CustomField_Name = CInt(ReadSettingFromRegistry("FormUI", "Form_CustomField_Name", "240"))
30:
        Form_CustomField_Value = CInt(ReadSettingFromRegistry("FormUI", "Form_CustomField_Value", "300"))
40:
        AppointmentForm_Layout = CInt(ReadSettingFromRegistry("FormUI", "AppointmentForm_Layout", "0"))
50:
        TaskForm_Layout = CInt(ReadSettingFromRegistry("FormUI", "TaskForm_Layout", "0"))
60:
        Err.Clear()
    End Sub
    ''' <summary>
    ''' Saves the four FormUI values; a failing write skips only that value.
    ''' </summary>
    Sub saveFormUIValues()
10:
        On Error Resume Next
20:
        WriteSettingToRegistry("FormUI", "Form_CustomField_Name", CStr(Form_CustomField_Name))
30:
        WriteSettingToRegistry("FormUI", "Form_CustomField_Value", CStr(Form_CustomField_Value))
40:
        WriteSettingToRegistry("FormUI", "AppointmentForm_Layout", CStr(AppointmentForm_Layout))
50:
        WriteSettingToRegistry("FormUI", "TaskForm_Layout", CStr(TaskForm_Layout))
60:
        Err.Clear()
70:
    End Sub
    ''' <summary>
    ''' Loads the list dialog size, 530 by 500 by default, from section SPListDialogUI.
    ''' </summary>
    Sub ReadSPListDialogUIValues()
10:
        On Error Resume Next
20:
        SPListDialog_Width = CInt(ReadSettingFromRegistry("SPListDialogUI", "Width", "530"))
30:
        SPListDialog_Height = CInt(ReadSettingFromRegistry("SPListDialogUI", "Height", "500"))
40:
        Err.Clear()
    End Sub
    ''' <summary>
    ''' Saves the list dialog size under the same plain Width and Height keys.
    ''' </summary>
    Sub SaveSPListDialogUIValues()
10:
        On Error Resume Next
20:
        WriteSettingToRegistry("SPListDialogUI", "Width", CStr(SPListDialog_Width))
30:
        WriteSettingToRegistry("SPListDialogUI", "Height", CStr(SPListDialog_Height))
40:
        Err.Clear()
50:
    End Sub
    ''' <summary>
    ''' Loads the site dialog size with the same 530 by 500 defaults, but from its own section
    ''' SPSiteDialogUI.
    ''' </summary>
    Sub ReadSPSiteDialogUIValues()
10:
        On Error Resume Next
20:
        SPSiteDialog_Width = CInt(ReadSettingFromRegistry("SPSiteDialogUI", "Width", "530"))
30:
        SPSiteDialog_Height = CInt(ReadSettingFromRegistry("SPSiteDialogUI", "Height", "500"))
40:
        Err.Clear()
    End Sub
    ''' <summary>
    ''' Saves the site dialog size; its keys match the list dialog's but sit in a different section.
    ''' </summary>
    Sub SaveSPSiteDialogUIValues()
10:
        On Error Resume Next
20:
        WriteSettingToRegistry("SPSiteDialogUI", "Width", CStr(SPSiteDialog_Width))
30:
        WriteSettingToRegistry("SPSiteDialogUI", "Height", CStr(SPSiteDialog_Height))
40:
        Err.Clear()
50:
    End Sub
    ''' <summary>
    ''' Loads the six appointment mapping values from AppointmentsMappingUI.
    ''' </summary>
    Public Sub ReadAppointmentMappingsUIValues()
10:
        On Error Resume Next
20:
        Appointment_OutlookField = CInt(ReadSettingFromRegistry("AppointmentsMappingUI", "Appointment_OutlookField", "280"))
30:
        Appointment_DataField = CInt(ReadSettingFromRegistry("AppointmentsMappingUI", "Appointment_DataField", "120"))
40:
        Appointment_SharePointField = CInt(ReadSettingFromRegistry("AppointmentsMappingUI", "Appointment_SharePointField", "280"))
50:
        Appointment_WindowState = CInt(ReadSettingFromRegistry("AppointmentsMappingUI", "Appointment_WindowState", "0"))
60:
        Appointment_Width = CInt(ReadSettingFromRegistry("AppointmentsMappingUI", "Appointment_Width", "800"))
70:
        Appointment_Height = CInt(ReadSettingFromRegistry("AppointmentsMappingUI", "Appointment_Height", "500"))
80:
        Err.Clear()
    End Sub
    ''' <summary>
    ''' Saves the six appointment mapping values under the keys ReadAppointmentMappingsUIValues
    ''' reads.
    ''' </summary>
    Public Sub SaveAppointmentMappingsUIValues()
10:
        On Error Resume Next
20:
        WriteSettingToRegistry("AppointmentsMappingUI", "Appointment_OutlookField", CStr(Appointment_OutlookField))
30:
        WriteSettingToRegistry("AppointmentsMappingUI", "Appointment_DataField", CStr(Appointment_DataField))
40:
        WriteSettingToRegistry("AppointmentsMappingUI", "Appointment_SharePointField", CStr(Appointment_SharePointField))
50:
        WriteSettingToRegistry("AppointmentsMappingUI", "Appointment_WindowState", CStr(Appointment_WindowState))
60:
        WriteSettingToRegistry("AppointmentsMappingUI", "Appointment_Width", CStr(Appointment_Width))
70:
        WriteSettingToRegistry("AppointmentsMappingUI", "Appointment_Height", CStr(Appointment_Height))
80:
        Err.Clear()
    End Sub
    ''' <summary>
    ''' Loads the six task mapping values from TasksMappingUI, with the same defaults as the
    ''' appointment reader.
    ''' </summary>
    Public Sub ReadTaskMappingsUIValues()
10:
        On Error Resume Next
20:
        Task_OutlookField = CInt(ReadSettingFromRegistry("TasksMappingUI", "Task_OutlookField", "280"))
30:
        Task_DataField = CInt(ReadSettingFromRegistry("TasksMappingUI", "Task_DataField", "120"))
40:
        Task_SharePointField = CInt(ReadSettingFromRegistry("TasksMappingUI", "Task_SharePointField", "280"))
50:
        Task_WindowState = CInt(ReadSettingFromRegistry("TasksMappingUI", "Task_WindowState", "0"))
60:
        Task_Width = CInt(ReadSettingFromRegistry("TasksMappingUI", "Task_Width", "800"))
70:
        Task_Height = CInt(ReadSettingFromRegistry("TasksMappingUI", "Task_Height", "500"))
80:
        Err.Clear()
    End Sub
    ''' <summary>
    ''' Despite the plural in its name, writes the same section and keys that
    ''' ReadTaskMappingsUIValues reads.
    ''' </summary>
    Public Sub SaveTasksMappingsUIValues()
10:
        On Error Resume Next
20:
        WriteSettingToRegistry("TasksMappingUI", "Task_OutlookField", CStr(Task_OutlookField))
30:
        WriteSettingToRegistry("TasksMappingUI", "Task_DataField", CStr(Task_DataField))
40:
        WriteSettingToRegistry("TasksMappingUI", "Task_SharePointField", CStr(Task_SharePointField))
50:
        WriteSettingToRegistry("TasksMappingUI", "Task_WindowState", CStr(Task_WindowState))
60:
        WriteSettingToRegistry("TasksMappingUI", "Task_Width", CStr(Task_Width))
70:
        WriteSettingToRegistry("TasksMappingUI", "Task_Height", CStr(Task_Height))
80:
        Err.Clear()
    End Sub
    ''' <summary>
    ''' Loads the CustomsUI name column width and the window state and size.
    ''' </summary>
    Sub ReadCustomsListUIValues()
10:
        On Error Resume Next
20:
        Custom_Name = CInt(ReadSettingFromRegistry("CustomsUI", "Custom_Name", "400"))
30:
        Custom_WindowState = CInt(ReadSettingFromRegistry("CustomsUI", "Custom_WindowState", "0"))
40:
        Custom_Width = CInt(ReadSettingFromRegistry("CustomsUI", "Custom_Width", "600"))
50:
        Custom_Height = CInt(ReadSettingFromRegistry("CustomsUI", "Custom_Height", "500"))
60:
        Err.Clear()
    End Sub
    ''' <summary>
    ''' Saves the four CustomsUI values under the keys the reader uses.
    ''' </summary>
    Sub SaveCustomsListUIValues()
10:
        On Error Resume Next
20:
        WriteSettingToRegistry("CustomsUI", "Custom_Name", CStr(Custom_Name))
30:
        WriteSettingToRegistry("CustomsUI", "Custom_WindowState", CStr(Custom_WindowState))
40:
        WriteSettingToRegistry("CustomsUI", "Custom_Width", CStr(Custom_Width))
50:
        WriteSettingToRegistry("CustomsUI", "Custom_Height", CStr(Custom_Height))
60:
        Err.Clear()
    End Sub
    ''' <summary>
    ''' Loads the activity list columns, window state and size from ActivitiesUI.
    ''' </summary>
    Sub ReadActivitiesListUIValues()
10:
        On Error Resume Next
20:
        Activity_Name = CInt(ReadSettingFromRegistry("ActivitiesUI", "Activity_Name", "100"))
30:
        Activity_Project = CInt(ReadSettingFromRegistry("ActivitiesUI", "Activity_Project", "100"))
40:
        Activity_Rate = CInt(ReadSettingFromRegistry("ActivitiesUI", "Activity_Rate", "100"))
50:
60:
70:
80:
        Activity_WindowState = CInt(ReadSettingFromRegistry("ActivitiesUI", "Activity_WindowState", "0"))
90:
        Activity_Width = CInt(ReadSettingFromRegistry("ActivitiesUI", "Activity_Width", "920"))
100:
        Activity_Height = CInt(ReadSettingFromRegistry("ActivitiesUI", "Activity_Height", "550"))
110:
        Err.Clear()
    End Sub
    ''' <summary>
    ''' Saves the six activity list values under the keys the reader uses.
    ''' </summary>
    Sub SaveActivitiesListUIValues()
10:
        On Error Resume Next
20:
        WriteSettingToRegistry("ActivitiesUI", "Activity_Name", CStr(Activity_Name))
30:
        WriteSettingToRegistry("ActivitiesUI", "Activity_Project", CStr(Activity_Project))
40:
        WriteSettingToRegistry("ActivitiesUI", "Activity_Rate", CStr(Activity_Rate))
50:
60:
70:
80:
        WriteSettingToRegistry("ActivitiesUI", "Activity_WindowState", CStr(Activity_WindowState))
90:
        WriteSettingToRegistry("ActivitiesUI", "Activity_Width", CStr(Activity_Width))
100:
        WriteSettingToRegistry("ActivitiesUI", "Activity_Height", CStr(Activity_Height))
110:
        Err.Clear()
    End Sub
    ''' <summary>
    ''' Loads the member list columns, window state and size from MembersUI.
    ''' </summary>
    Sub ReadMembersListUIValues()
10:
        On Error Resume Next
20:
        Member_Name = CInt(ReadSettingFromRegistry("MembersUI", "Member_Name", "100"))
30:
        Member_Email = CInt(ReadSettingFromRegistry("MembersUI", "Member_Email", "100"))
40:
        Member_Department = CInt(ReadSettingFromRegistry("MembersUI", "Member_Department", "100"))
50:
        Member_Rate = CInt(ReadSettingFromRegistry("MembersUI", "Member_Rate", "100"))
60:
70:
80:
90:
100:
        Member_WindowState = CInt(ReadSettingFromRegistry("MembersUI", "Member_WindowState", "0"))
110:
        Member_Width = CInt(ReadSettingFromRegistry("MembersUI", "Member_Width", "920"))
120:
        Member_Height = CInt(ReadSettingFromRegistry("MembersUI", "Member_Height", "550"))
130:
        Err.Clear()
    End Sub
    ''' <summary>
    ''' Saves the seven member list values under the keys the reader uses.
    ''' </summary>
    Sub SaveMembersListUIValues()
10:
        On Error Resume Next
20:
        WriteSettingToRegistry("MembersUI", "Member_Name", CStr(Member_Name))
30:
        WriteSettingToRegistry("MembersUI", "Member_Email", CStr(Member_Email))
40:
        WriteSettingToRegistry("MembersUI", "Member_Department", CStr(Member_Department))
50:
        WriteSettingToRegistry("MembersUI", "Member_Rate", CStr(Member_Rate))
60:
70:
80:
90:
100:
        WriteSettingToRegistry("MembersUI", "Member_WindowState", CStr(Member_WindowState))
110:
        WriteSettingToRegistry("MembersUI", "Member_Width", CStr(Member_Width))
120:
        WriteSettingToRegistry("MembersUI", "Member_Height", CStr(Member_Height))
130:
        Err.Clear()
    End Sub
    ''' <summary>
    ''' Loads the project list columns, window state and size from ProjectsUI.
    ''' </summary>
    Sub ReadProjectsListUIValues()
10:
        On Error Resume Next
20:
        Project_Name = CInt(ReadSettingFromRegistry("ProjectsUI", "Project_Name", "100"))
30:
        Project_Manager = CInt(ReadSettingFromRegistry("ProjectsUI", "Project_Manager", "100"))
40:
        Project_Rate = CInt(ReadSettingFromRegistry("ProjectsUI", "Project_Rate", "100"))
50:
60:
70:
80:
90:
        Project_ColorCode = CInt(ReadSettingFromRegistry("ProjectsUI", "Project_ColorCode", "100"))
100:
110:
        Project_WindowState = CInt(ReadSettingFromRegistry("ProjectsUI", "Project_WindowState", "0"))
120:
        Project_Width = CInt(ReadSettingFromRegistry("ProjectsUI", "Project_Width", "920"))
130:
        Project_Height = CInt(ReadSettingFromRegistry("ProjectsUI", "Project_Height", "550"))
140:
        Err.Clear()
    End Sub
    ''' <summary>
    ''' Saves the seven project list values under the keys the reader uses.
    ''' </summary>
    Sub SaveProjectsListUIValues()
10:
        On Error Resume Next
20:
        WriteSettingToRegistry("ProjectsUI", "Project_Name", CStr(Project_Name))
30:
        WriteSettingToRegistry("ProjectsUI", "Project_Manager", CStr(Project_Manager))
40:
        WriteSettingToRegistry("ProjectsUI", "Project_Rate", CStr(Project_Rate))
50:
60:
70:
80:
90:
        WriteSettingToRegistry("ProjectsUI", "Project_ColorCode", CStr(Project_ColorCode))
100:
110:
        WriteSettingToRegistry("ProjectsUI", "Project_WindowState", CStr(Project_WindowState))
120:
        WriteSettingToRegistry("ProjectsUI", "Project_Width", CStr(Project_Width))
130:
        WriteSettingToRegistry("ProjectsUI", "Project_Height", CStr(Project_Height))
140:
        Err.Clear()
    End Sub
    ''' <summary>
    ''' Loads the reports window state from ReportsUI: index defaults 0, field lists empty, window
    ''' 920 by 550.
    ''' </summary>
    Public Sub ReadReportsUIValues()
10:
        On Error Resume Next
20:
        Reports_TimePeriodIndex = CInt(ReadSettingFromRegistry("ReportsUI", "TimePeriodIndex", "0"))
30:
        Reports_ReportTypeIndex = CInt(ReadSettingFromRegistry("ReportsUI", "ReportTypeIndex", "0"))
40:
        Reports_FilterByIndex = CInt(ReadSettingFromRegistry("ReportsUI", "FilterByIndex", "0"))
50:
        Reports_OptionalIndex = CInt(ReadSettingFromRegistry("ReportsUI", "OptionalIndex", "0"))
60:
        ' Each selected-fields list is held as one string exactly as read; nothing here splits or
        ' checks it.
        Reports_SelectedFieldsList_Tasks = ReadSettingFromRegistry("ReportsUI", "SelectedFieldsListTasks", "")
70:
        Reports_SelectedFieldsList_Appointments = ReadSettingFromRegistry("ReportsUI", "SelectedFieldsListAppointments", "")
80:
        Reports_SelectedFieldsList_Common = ReadSettingFromRegistry("ReportsUI", "SelectedFieldsListCommon", "")
90:
        Reports_WindowState = CInt(ReadSettingFromRegistry("ReportsUI", "WindowState", "0"))
100:
        Reports_Width = CInt(ReadSettingFromRegistry("ReportsUI", "Width", "920"))
110:
        Reports_Height = CInt(ReadSettingFromRegistry("ReportsUI", "Height", "550"))
120:
        Err.Clear()
    End Sub
    ''' <summary>
    ''' Saves the ten ReportsUI values under the same unprefixed keys the reader uses.
    ''' </summary>
    Public Sub SaveReportsUIValues()
10:
        On Error Resume Next
20:
        WriteSettingToRegistry("ReportsUI", "TimePeriodIndex", CStr(Reports_TimePeriodIndex))
30:
        WriteSettingToRegistry("ReportsUI", "ReportTypeIndex", CStr(Reports_ReportTypeIndex))
40:
        WriteSettingToRegistry("ReportsUI", "FilterByIndex", CStr(Reports_FilterByIndex))
50:
        WriteSettingToRegistry("ReportsUI", "OptionalIndex", CStr(Reports_OptionalIndex))
60:
        WriteSettingToRegistry("ReportsUI", "SelectedFieldsListTasks", Reports_SelectedFieldsList_Tasks)
70:
        WriteSettingToRegistry("ReportsUI", "SelectedFieldsListAppointments", Reports_SelectedFieldsList_Appointments)
80:
        WriteSettingToRegistry("ReportsUI", "SelectedFieldsListCommon", Reports_SelectedFieldsList_Common)
90:
        WriteSettingToRegistry("ReportsUI", "WindowState", CStr(Reports_WindowState))
100:
        WriteSettingToRegistry("ReportsUI", "Width", CStr(Reports_Width))
110:
        WriteSettingToRegistry("ReportsUI", "Height", CStr(Reports_Height))
120:
        Err.Clear()
130:
    End Sub
    ''' <summary>
    ''' Saves the thirteen search values to SearchUI; four of these keys are also written by
    ''' SaveReportUIValues in Search mode, so whichever save runs last decides what both readers
    ''' get.
    ''' </summary>
    Sub SaveSearchUIValues()
10:
        On Error Resume Next
20:
        WriteSettingToRegistry("SearchUI", "SubjectWidth", CStr(Search_SubjectWidth))
30:
        WriteSettingToRegistry("SearchUI", "IDWidth", CStr(Search_IDWidth))
40:
        WriteSettingToRegistry("SearchUI", "MemberWidth", CStr(Search_MemberWidth))
50:
        WriteSettingToRegistry("SearchUI", "ProjectWidth", CStr(Search_ProjectWidth))
60:
        WriteSettingToRegistry("SearchUI", "TaskWidth", CStr(Search_TaskWidth))
70:
        WriteSettingToRegistry("SearchUI", "CostWidth", CStr(Search_CostWidth))
80:
        WriteSettingToRegistry("SearchUI", "LastReportedWidth", CStr(Search_LastReportedWidth))
90:
        WriteSettingToRegistry("SearchUI", "SearchByIndex", CStr(Search_SearchByIndex))
100:
        WriteSettingToRegistry("SearchUI", "ItemsTypeIndex", CStr(Search_ItemsTypeIndex))
110:
        WriteSettingToRegistry("SearchUI", "CostFunctionIndex", CStr(Search_CostFunctionIndex))
120:
        WriteSettingToRegistry("SearchUI", "WindowState", CStr(Search_WindowState))
130:
        WriteSettingToRegistry("SearchUI", "Width", CStr(Search_Width))
140:
        WriteSettingToRegistry("SearchUI", "Height", CStr(Search_Height))
150:
        Err.Clear()
160:
    End Sub
    ''' <summary>
    ''' Reads the same thirteen SearchUI keys, with a 640 by 480 window default where
    ''' ReadReportUIValues uses 900 by 670 for the same Width and Height keys.
    ''' </summary>
    Sub ReadSearchUIValues()
10:
        On Error Resume Next
20:
        Search_SubjectWidth = CInt(ReadSettingFromRegistry("SearchUI", "SubjectWidth", "150"))
30:
        Search_IDWidth = CInt(ReadSettingFromRegistry("SearchUI", "IDWidth", "50"))
40:
        Search_MemberWidth = CInt(ReadSettingFromRegistry("SearchUI", "MemberWidth", "100"))
50:
        Search_ProjectWidth = CInt(ReadSettingFromRegistry("SearchUI", "ProjectWidth", "100"))
60:
        Search_TaskWidth = CInt(ReadSettingFromRegistry("SearchUI", "TaskWidth", "100"))
70:
        Search_CostWidth = CInt(ReadSettingFromRegistry("SearchUI", "CostWidth", "100"))
80:
        Search_LastReportedWidth = CInt(ReadSettingFromRegistry("SearchUI", "LastReportedWidth", "100"))
90:
        Search_SearchByIndex = CInt(ReadSettingFromRegistry("SearchUI", "SearchByIndex", "0"))
100:
        Search_ItemsTypeIndex = CInt(ReadSettingFromRegistry("SearchUI", "ItemsTypeIndex", "0"))
110:
        Search_CostFunctionIndex = CInt(ReadSettingFromRegistry("SearchUI", "CostFunctionIndex", "0"))
120:
        Search_WindowState = CInt(ReadSettingFromRegistry("SearchUI", "WindowState", "0"))
130:
        Search_Width = CInt(ReadSettingFromRegistry("SearchUI", "Width", "640"))
140:
        Search_Height = CInt(ReadSettingFromRegistry("SearchUI", "Height", "480"))
150:
        Err.Clear()
    End Sub
    ''' <summary>
    ''' Chooses a section from SearchMode, then loads every Report_ field from it; for example
    ''' SummaryReport reads SummaryReportsUI, while Search or any other mode reads SearchUI.
    ''' </summary>
    Sub ReadReportUIValues(ByVal SearchMode As enSearchMode)
10:
        On Error Resume Next
20:
        ' Holds the section name that every read below uses.
        Dim SearchModeName As String = ""
30:
        Select Case SearchMode
            Case enSearchMode.Search
40:
                SearchModeName = "SearchUI"
70:
            Case enSearchMode.SummaryReport
80:
                SearchModeName = "SummaryReportsUI"
            ' Modes other than the two named fall back to SearchUI, the same section Search uses.
            Case Else
                SearchModeName = "SearchUI"
90:
        End Select
120:
        Report_TimePeriodIndex = CInt(ReadSettingFromRegistry(SearchModeName, "TimePeriodIndex", "0"))
130:
        Report_DateTypeIndex = CInt(ReadSettingFromRegistry(SearchModeName, "DateTypeIndex", "0"))
160:
        Report_SearchByIndex = CInt(ReadSettingFromRegistry(SearchModeName, "SearchByIndex", "0"))
100:
        ' GroupByIndex defaults to 2, unlike the other indexes, which default to 0.
        Report_GroupByIndex = CInt(ReadSettingFromRegistry(SearchModeName, "GroupByIndex", "2"))
        Report_TimeSheetType = CInt(ReadSettingFromRegistry(SearchModeName, "TimeSheetType", "0"))
140:
        ' Sorting column name and order are free text with an empty default; nothing here checks
        ' them against the saved column list.
        Report_SortingColumnName = ReadSettingFromRegistry(SearchModeName, "SortingColumnName", "")
150:
        Report_SortingColumnOrder = ReadSettingFromRegistry(SearchModeName, "SortingColumnOrder", "")
190:
        Report_WindowState = CInt(ReadSettingFromRegistry(SearchModeName, "WindowState", "0"))
200:
        Report_Width = CInt(ReadSettingFromRegistry(SearchModeName, "Width", "900"))
210:
        Report_Height = CInt(ReadSettingFromRegistry(SearchModeName, "Height", "670"))
220:
        ' Columns and their widths are each kept as one string exactly as read, with no parsing
        ' here.
        Report_Columns = ReadSettingFromRegistry(SearchModeName, "Columns", "")
230:
        Report_ColumnsWidths = ReadSettingFromRegistry(SearchModeName, "ColumnsWidths", "")
240:
        Err.Clear()
    End Sub
    ''' <summary>
    ''' Writes the Report_ fields to the section chosen from SearchMode, under the same keys
    ''' ReadReportUIValues reads.
    ''' </summary>
    Sub SaveReportUIValues(ByVal SearchMode As enSearchMode)
10:
        On Error Resume Next
20:
        Dim SearchModeName As String = ""
30:
        ' Only Search and SummaryReport set a section name here; with no Case Else, any other mode
        ' keeps the initial value, whereas the reader falls back to SearchUI.
        Select Case SearchMode
            Case enSearchMode.Search
40:
                SearchModeName = "SearchUI"
70:
            Case enSearchMode.SummaryReport
80:
                SearchModeName = "SummaryReportsUI"
90:
        End Select
120:
        ' The key names match ReadReportUIValues one for one, and each write is skipped on its own
        ' if it fails.
        WriteSettingToRegistry(SearchModeName, "TimePeriodIndex", CStr(Report_TimePeriodIndex))
130:
        WriteSettingToRegistry(SearchModeName, "DateTypeIndex", CStr(Report_DateTypeIndex))
160:
        WriteSettingToRegistry(SearchModeName, "SearchByIndex", CStr(Report_SearchByIndex))
100:
        WriteSettingToRegistry(SearchModeName, "GroupByIndex", CStr(Report_GroupByIndex))
        WriteSettingToRegistry(SearchModeName, "TimeSheetType", CStr(Report_TimeSheetType))
140:
        WriteSettingToRegistry(SearchModeName, "SortingColumnName", Report_SortingColumnName)
150:
        WriteSettingToRegistry(SearchModeName, "SortingColumnOrder", Report_SortingColumnOrder)
190:
        WriteSettingToRegistry(SearchModeName, "WindowState", CStr(Report_WindowState))
200:
        WriteSettingToRegistry(SearchModeName, "Width", CStr(Report_Width))
210:
        WriteSettingToRegistry(SearchModeName, "Height", CStr(Report_Height))
220:
        WriteSettingToRegistry(SearchModeName, "Columns", Report_Columns)
230:
        WriteSettingToRegistry(SearchModeName, "ColumnsWidths", Report_ColumnsWidths)
240:
        Err.Clear()
250:
    End Sub
End Class
