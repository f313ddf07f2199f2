' Keeps the remembered size, window state, column values and choices of many windows and dialogs
' in public fields, and moves them to and from a settings store through ReadSettingFromRegistry
' and WriteSettingToRegistry from mCommonCodes. Each window has a Read method that fills its
' fields from category and key pairs, passing a default for when nothing is stored, and a Save or
' Write method that puts the fields back under the same keys. Until a Read method runs, its fields
' hold 0 or Nothing, so a Save called before any Read stores those values. Every method runs under
' On Error Resume Next and ends with Err.Clear, so a failing read or write skips only that one
' setting and no error reaches the caller. The AuditUI and SearchUI categories are used both by
' their own methods and by ReadReportUIValues and SaveReportUIValues, so keys such as Width,
' Height and WindowState are shared between them.
Imports PeldeNor.TeamTimeSheetCommonSP.mCommonCodes

''' <summary>
''' A plain container with no constructor or checks: each field holds whatever a caller or a Read
''' method last put in it, and no range is enforced on widths, heights or indexes.
''' </summary>
Public Class cUISettings


    ''' <summary>
    ''' Group review window state, filled from category GroupReviewUI by ReadGroupReviewUIValues and
    ''' stored by WriteGroupReviewUIValues; the Start and End fields are Strings, so a date default
    ''' is held as text once assigned.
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
    ''' Group publish window state under category GroupPublishUI; same pattern as group review but
    ''' with no time period setting.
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
    ''' The two custom field values are stored with the two layout fields below under category
    ''' FormUI by ReadFormUIValues and saveFormUIValues, with defaults 240 and 300.
    ''' </summary>
    Public Form_CustomField_Name As Integer
    Public Form_CustomField_Value As Integer
    Public Form_Width As Integer
    Public Form_Height As Integer

    ''' <summary>
    ''' Stored under category DefaultValuesUI by ReadDefaultValuesUIValues and
    ''' saveDefaultValuesUIValues, defaulting to 200 and 250 when nothing is stored.
    ''' </summary>
    Public DefaultValues_CustomField_Name As Integer
    Public DefaultValues_Value As Integer

    ''' <summary>
    ''' Both layouts share category FormUI and default to 0.
    ''' </summary>
    Public AppointmentForm_Layout As Integer
    Public TaskForm_Layout As Integer

    ''' <summary>
    ''' Projects list: nine per-column values default to 100, and the window defaults to state 0 and
    ''' 920 by 550, all under category ProjectsUI.
    ''' </summary>
    Public Project_Name As Integer
    Public Project_Manager As Integer
    Public Project_Rate As Integer
    Public Project_StartDate As Integer
    Public Project_FinishDate As Integer
    Public Project_Description As Integer
    Public Project_Code As Integer
    Public Project_ColorCode As Integer
    Public Project_Notify As Integer
    Public Project_WindowState As Integer
    Public Project_Width As Integer
    Public Project_Height As Integer

    ''' <summary>
    ''' Activities list: six per-column values default to 100, and the window defaults to 920 by
    ''' 550, under category ActivitiesUI.
    ''' </summary>
    Public Activity_Name As Integer
    Public Activity_Project As Integer
    Public Activity_Rate As Integer
    Public Activity_Coordinator As Integer
    Public Activity_DueDate As Integer
    Public Activity_Notify As Integer
    Public Activity_WindowState As Integer
    Public Activity_Width As Integer
    Public Activity_Height As Integer

    ''' <summary>
    ''' Members list: eight per-column values default to 100, and the window defaults to 920 by 550,
    ''' under category MembersUI.
    ''' </summary>
    Public Member_Name As Integer
    Public Member_Email As Integer
    Public Member_Department As Integer
    Public Member_Rate As Integer
    Public Member_AdminAccess As Integer
    Public Member_Notify As Integer
    Public Member_Col_SPLoginName As Integer
    Public Member_Col_SPId As Integer
    Public Member_WindowState As Integer
    Public Member_Width As Integer
    Public Member_Height As Integer

    ''' <summary>
    ''' Customs list under category CustomsUI: the name value defaults to 400 and the window to 600
    ''' by 500.
    ''' </summary>
    Public Custom_Name As Integer
    Public Custom_WindowState As Integer
    Public Custom_Width As Integer
    Public Custom_Height As Integer


    ''' <summary>
    ''' Appointment mapping window under category AppointmentsMappingUI: the Outlook and SharePoint
    ''' values default to 280, the data value to 200, and the window to 800 by 500.
    ''' </summary>
    Public Appointment_OutlookField As Integer
    Public Appointment_DataField As Integer
    Public Appointment_SharePointField As Integer
    Public Appointment_WindowState As Integer
    Public Appointment_Width As Integer
    Public Appointment_Height As Integer

    ''' <summary>
    ''' Task mapping window under category TasksMappingUI, with the same defaults as the appointment
    ''' mapping window.
    ''' </summary>
    Public Task_OutlookField As Integer
    Public Task_DataField As Integer
    Public Task_SharePointField As Integer
    Public Task_WindowState As Integer
    Public Task_Width As Integer
    Public Task_Height As Integer

    ''' <summary>
    ''' Search window: seven width values (subject 150, ID 50, the rest 100) and three selection
    ''' indexes that default to 0, all under category SearchUI.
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



    ''' <summary>
    ''' These use the plain keys WindowState, Width and Height in SearchUI, the same keys that
    ''' ReadReportUIValues and SaveReportUIValues use in Search mode, so saving either set changes
    ''' what the other reads next.
    ''' </summary>
    Public Search_WindowState As Integer
    Public Search_Width As Integer
    Public Search_Height As Integer


    ''' <summary>
    ''' Reports window under category ReportsUI; the three selected-field lists are Strings that
    ''' default to empty, and the four indexes default to 0.
    ''' </summary>
    Public Reports_TimePeriodIndex As Integer
    Public Reports_ReportTypeIndex As Integer
    Public Reports_FilterByIndex As Integer
    Public Reports_OptionalIndex As Integer
    Public Reports_SelectedFieldsList_Tasks As String
    Public Reports_SelectedFieldsList_Appointments As String
    Public Reports_SelectedFieldsList_Common As String

    ''' <summary>
    ''' The reports window defaults to state 0 and 920 by 550.
    ''' </summary>
    Public Reports_WindowState As Integer
    Public Reports_Width As Integer
    Public Reports_Height As Integer

    ''' <summary>
    ''' Each dialog has its own category, so their unprefixed Width and Height keys do not clash;
    ''' both default to 530 by 500.
    ''' </summary>
    Public SPListDialog_Width As Integer
    Public SPListDialog_Height As Integer
    Public SPSiteDialog_Width As Integer
    Public SPSiteDialog_Height As Integer




    ''' <summary>
    ''' Audit filter choices under category AuditUI; ReportTypeIndex defaults to 1 while the other
    ''' three default to 0.
    ''' </summary>
    Public Audit_ReportTypeIndex As Integer
    Public Audit_Filterindex As Integer
    Public Audit_QueryByDate As Integer
    Public Audit_Between As Integer

    ''' <summary>
    ''' Audit window size and state, stored under the plain keys WindowState, Width and Height in
    ''' AuditUI, which the Report_* fields also use in Audit mode.
    ''' </summary>
    Public Audit_WindowState As Integer
    Public Audit_Width As Integer
    Public Audit_Height As Integer

    ''' <summary>
    ''' Eleven per-column audit values: the icon defaults to 50 and every other one to 100.
    ''' </summary>
    Public Audit_Icon As Integer
    Public Audit_ID As Integer
    Public Audit_Subject As Integer
    Public Audit_Project As Integer
    Public Audit_Activity As Integer
    Public Audit_BillableHours As Integer
    Public Audit_Cost As Integer
    Public Audit_ReportedOn As Integer
    Public Audit_ReportedBy As Integer
    Public Audit_Approve As Integer
    Public Audit_Decline As Integer

    ''' <summary>
    ''' One set of fields serves all three search modes, so reading for one mode overwrites what was
    ''' read for another; to keep values where they came from, save with the same mode that was last
    ''' read.
    ''' </summary>
    Public Report_TimePeriodIndex As Integer
    Public Report_DateTypeIndex As Integer
    Public Report_SearchByIndex As Integer
    Public Report_GroupByIndex As Integer
    Public Report_TimeSheetType As Integer
    Public Report_TimeSheetScope As Integer
    Public Report_SortingColumnName As String
    Public Report_SortingColumnOrder As String
    Public Report_Columns As String
    Public Report_ColumnsWidths As String
    Public Report_WindowState As Integer
    Public Report_Width As Integer
    Public Report_Height As Integer


    ''' <summary>
    ''' Fills the Audit_* fields from category AuditUI; if a stored value cannot be converted to
    ''' Integer, On Error Resume Next skips that assignment and the field keeps its previous value.
    ''' </summary>
    Sub ReadAuditUIValues()
        On Error Resume Next

        ' Defaults to 1 rather than 0, unlike the other index settings in this class.
        Audit_ReportTypeIndex = ReadSettingFromRegistry("AuditUI", "ReportTypeIndex", "1")
        Audit_Filterindex = ReadSettingFromRegistry("AuditUI", "FilterByIndex", "0")
        Audit_QueryByDate = ReadSettingFromRegistry("AuditUI", "QueryByDate", "0")
        Audit_Between = ReadSettingFromRegistry("AuditUI", "ReportedBetween", "0")

        ' ReadReportUIValues in Audit mode reads these same three keys but defaults them to 0, 900
        ' and 670, so which default applies depends on which method reads first when nothing is
        ' stored.
        Audit_WindowState = ReadSettingFromRegistry("AuditUI", "WindowState", "0")
        Audit_Width = ReadSettingFromRegistry("AuditUI", "Width", "800")
        Audit_Height = ReadSettingFromRegistry("AuditUI", "Height", "600")

        ' The icon value defaults to 50; all the per-column values after it default to 100.
        Audit_Icon = ReadSettingFromRegistry("AuditUI", "Audit_Icon", "50")
        Audit_ID = ReadSettingFromRegistry("AuditUI", "Audit_ID", "100")
        Audit_Subject = ReadSettingFromRegistry("AuditUI", "Audit_Subject", "100")
        Audit_Project = ReadSettingFromRegistry("AuditUI", "Audit_Project", "100")
        Audit_Activity = ReadSettingFromRegistry("AuditUI", "Audit_Activity", "100")
        Audit_BillableHours = ReadSettingFromRegistry("AuditUI", "Audit_BillableHours", "100")
        Audit_Cost = ReadSettingFromRegistry("AuditUI", "Audit_Cost", "100")
        Audit_ReportedOn = ReadSettingFromRegistry("AuditUI", "Audit_ReportedOn", "100")
        Audit_ReportedBy = ReadSettingFromRegistry("AuditUI", "Audit_ReportedBy", "100")
        Audit_Approve = ReadSettingFromRegistry("AuditUI", "Audit_Approve", "100")
        Audit_Decline = ReadSettingFromRegistry("AuditUI", "Audit_Decline", "100")
        ' Resets Err so an error skipped above is not seen by a caller that checks Err after this
        ' call.
        Err.Clear()

    End Sub

    ''' <summary>
    ''' Writes the Audit_* fields back to category AuditUI, under the same keys ReadAuditUIValues
    ''' reads except where noted below.
    ''' </summary>
    Sub SaveAuditUIValues()
        On Error Resume Next
        ' Audit_QueryByDate goes to key TimePeriodIndex in AuditUI, the same key that
        ' ReadReportUIValues reads into Report_TimePeriodIndex in Audit mode.
        WriteSettingToRegistry("AuditUI", "TimePeriodIndex", Audit_QueryByDate)
        WriteSettingToRegistry("AuditUI", "ReportTypeIndex", Audit_ReportTypeIndex)
        WriteSettingToRegistry("AuditUI", "FilterByIndex", Audit_Filterindex)
        WriteSettingToRegistry("AuditUI", "ReportedBetween", Audit_Between)

        ' SaveReportUIValues in Audit mode writes these same three keys, so whichever of the two
        ' saves runs later decides what both windows read next.
        WriteSettingToRegistry("AuditUI", "WindowState", Audit_WindowState)
        WriteSettingToRegistry("AuditUI", "Width", Audit_Width)
        WriteSettingToRegistry("AuditUI", "Height", Audit_Height)

        WriteSettingToRegistry("AuditUI", "Audit_Icon", Audit_Icon)
        WriteSettingToRegistry("AuditUI", "Audit_ID", Audit_ID)
        WriteSettingToRegistry("AuditUI", "Audit_Subject", Audit_Subject)
        WriteSettingToRegistry("AuditUI", "Audit_Project", Audit_Project)
        WriteSettingToRegistry("AuditUI", "Audit_Activity", Audit_Activity)
        WriteSettingToRegistry("AuditUI", "Audit_BillableHours", Audit_BillableHours)
        WriteSettingToRegistry("AuditUI", "Audit_Cost", Audit_Cost)
        WriteSettingToRegistry("AuditUI", "Audit_ReportedOn", Audit_ReportedOn)
        WriteSettingToRegistry("AuditUI", "Audit_ReportedBy", Audit_ReportedBy)
        WriteSettingToRegistry("AuditUI", "Audit_Approve", Audit_Approve)
        WriteSettingToRegistry("AuditUI", "Audit_Decline", Audit_Decline)
        Err.Clear()

    End Sub

    ''' <summary>
    ''' Fills the nine GroupReview_* fields from category GroupReviewUI; each read is independent,
    ''' so one failed conversion leaves only that field unchanged.
    ''' </summary>
    Sub ReadGroupReviewUIValues()
        '10:
        On Error Resume Next
        ' Project and activity default to empty strings when nothing is stored.
        GroupReview_Activity = ReadSettingFromRegistry("GroupReviewUI", "GroupReview_Activity", "")
        GroupReview_Project = ReadSettingFromRegistry("GroupReviewUI", "GroupReview_Project", "")
        GroupReview_Filter = ReadSettingFromRegistry("GroupReviewUI", "GroupReview_Filter", "0")
        GroupReview_TimePeriod = ReadSettingFromRegistry("GroupReviewUI", "GroupReview_TimePeriod", "0")
        GroupReview_WindowState = ReadSettingFromRegistry("GroupReviewUI", "GroupReview_WindowState", "0")
        GroupReview_Width = ReadSettingFromRegistry("GroupReviewUI", "GroupReview_Width", "800")
        GroupReview_Height = ReadSettingFromRegistry("GroupReviewUI", "GroupReview_Height", "600")
        ' The start defaults to seven days before the current moment and the end to the current
        ' moment, so a first run covers the past week; Now() is evaluated on each call, so this
        ' default moves with the clock.
        GroupReview_Start = ReadSettingFromRegistry("GroupReviewUI", "GroupReview_Start", DateAdd(DateInterval.Day, -7, Now()))
        GroupReview_End = ReadSettingFromRegistry("GroupReviewUI", "GroupReview_End", Now())
        '20:
        Err.Clear()
    End Sub
    ''' <summary>
    ''' Stores the nine GroupReview_* fields under the keys ReadGroupReviewUIValues reads; a failure
    ''' in one write skips only that key, so the store can end up partly updated.
    ''' </summary>
    Sub WriteGroupReviewUIValues()
        '10:
        On Error Resume Next
        '20:
        WriteSettingToRegistry("GroupReviewUI", "GroupReview_Activity", GroupReview_Activity)
        '30:
        WriteSettingToRegistry("GroupReviewUI", "GroupReview_Project", GroupReview_Project)
        '40:
        WriteSettingToRegistry("GroupReviewUI", "GroupReview_Filter", GroupReview_Filter)
        '50:
        WriteSettingToRegistry("GroupReviewUI", "GroupReview_TimePeriod", GroupReview_TimePeriod)
        '60:
        WriteSettingToRegistry("GroupReviewUI", "GroupReview_WindowState", GroupReview_WindowState)
        '70:
        WriteSettingToRegistry("GroupReviewUI", "GroupReview_Width", GroupReview_Width)
        '80:
        WriteSettingToRegistry("GroupReviewUI", "GroupReview_Height", GroupReview_Height)
        '90:
        WriteSettingToRegistry("GroupReviewUI", "GroupReview_Start", GroupReview_Start)
        '100:
        WriteSettingToRegistry("GroupReviewUI", "GroupReview_End", GroupReview_End)
        '110:
        Err.Clear()

    End Sub
    ''' <summary>
    ''' Fills the GroupPublish_* fields from category GroupPublishUI, using the same defaults as the
    ''' group review window.
    ''' </summary>
    Sub ReadGroupPublishUIValues()
        '10:
        On Error Resume Next
        GroupPublish_Activity = ReadSettingFromRegistry("GroupPublishUI", "GroupPublish_Activity", "")
        GroupPublish_Project = ReadSettingFromRegistry("GroupPublishUI", "GroupPublish_Project", "")
        GroupPublish_Filter = ReadSettingFromRegistry("GroupPublishUI", "GroupPublish_Filter", "0")
        GroupPublish_WindowState = ReadSettingFromRegistry("GroupPublishUI", "GroupPublish_WindowState", "0")
        GroupPublish_Width = ReadSettingFromRegistry("GroupPublishUI", "GroupPublish_Width", "800")
        GroupPublish_Height = ReadSettingFromRegistry("GroupPublishUI", "GroupPublish_Height", "600")
        ' As in the review window, the start defaults to seven days before the current moment and
        ' the end to the current moment.
        GroupPublish_Start = ReadSettingFromRegistry("GroupPublishUI", "GroupPublish_Start", DateAdd(DateInterval.Day, -7, Now()))
        GroupPublish_End = ReadSettingFromRegistry("GroupPublishUI", "GroupPublish_End", Now())
        '20:
        Err.Clear()
    End Sub
    ''' <summary>
    ''' Stores the eight GroupPublish_* fields under the same keys ReadGroupPublishUIValues reads.
    ''' </summary>
    Sub WriteGroupPublishUIValues()
        '10:
        On Error Resume Next
        '20:
        WriteSettingToRegistry("GroupPublishUI", "GroupPublish_Activity", GroupPublish_Activity)
        '30:
        WriteSettingToRegistry("GroupPublishUI", "GroupPublish_Project", GroupPublish_Project)
        '40:
        WriteSettingToRegistry("GroupPublishUI", "GroupPublish_Filter", GroupPublish_Filter)
        '50:
        WriteSettingToRegistry("GroupPublishUI", "GroupPublish_WindowState", GroupPublish_WindowState)
        '60:
        WriteSettingToRegistry("GroupPublishUI", "GroupPublish_Width", GroupPublish_Width)
        '70:
        WriteSettingToRegistry("GroupPublishUI", "GroupPublish_Height", GroupPublish_Height)
        '80:
        WriteSettingToRegistry("GroupPublishUI", "GroupPublish_Start", GroupPublish_Start)
        '90:
        WriteSettingToRegistry("GroupPublishUI", "GroupPublish_End", GroupPublish_End)
        '100:
        Err.Clear()
    End Sub


    ''' <summary>
    ''' Reads the two default-values entries, falling back to 200 and 250.
    ''' </summary>
    Sub ReadDefaultValuesUIValues()
        '10:
        On Error Resume Next
        '20:
        DefaultValues_CustomField_Name = ReadSettingFromRegistry("DefaultValuesUI", "DefaultValues_CustomField_Name", "200")
        '30:
        DefaultValues_Value = ReadSettingFromRegistry("DefaultValuesUI", "DefaultValues_Value", "250")
        '60:
        Err.Clear()
    End Sub
    ''' <summary>
    ''' Writes both default-values entries back under category DefaultValuesUI.
    ''' </summary>
    Sub saveDefaultValuesUIValues()
        '10:
        On Error Resume Next
        '20:
        WriteSettingToRegistry("DefaultValuesUI", "DefaultValues_CustomField_Name", DefaultValues_CustomField_Name)
        '30:
        WriteSettingToRegistry("DefaultValuesUI", "DefaultValues_Value", DefaultValues_Value)
        '60:
        Err.Clear()
        '70:
    End Sub

    ''' <summary>
    ''' Reads the two custom field values (defaults 240 and 300) and both form layouts (default 0)
    ''' from category FormUI.
    ''' </summary>
    Sub ReadFormUIValues()
        '10:
        On Error Resume Next
        '20:
        Form_CustomField_Name = ReadSettingFromRegistry("FormUI", "Form_CustomField_Name", "240")
        '30:
        Form_CustomField_Value = ReadSettingFromRegistry("FormUI", "Form_CustomField_Value", "300")
        '40:
        AppointmentForm_Layout = ReadSettingFromRegistry("FormUI", "AppointmentForm_Layout", "0")
        '50:
        TaskForm_Layout = ReadSettingFromRegistry("FormUI", "TaskForm_Layout", "0")
        '60:
        Err.Clear()
    End Sub
    ''' <summary>
    ''' Writes the four FormUI values back under the keys ReadFormUIValues uses.
    ''' </summary>
    Sub saveFormUIValues()
        '10:
        On Error Resume Next
        '20:
        WriteSettingToRegistry("FormUI", "Form_CustomField_Name", Form_CustomField_Name)
        '30:
        WriteSettingToRegistry("FormUI", "Form_CustomField_Value", Form_CustomField_Value)
        '40:
        WriteSettingToRegistry("FormUI", "AppointmentForm_Layout", AppointmentForm_Layout)
        '50:
        WriteSettingToRegistry("FormUI", "TaskForm_Layout", TaskForm_Layout)
        '60:
        Err.Clear()
        '70:
    End Sub
    ''' <summary>
    ''' Reads the list dialog size from its own category, defaulting to 530 by 500.
    ''' </summary>
    Sub ReadSPListDialogUIValues()
        '10:
        On Error Resume Next
        '20:
        SPListDialog_Width = ReadSettingFromRegistry("SPListDialogUI", "Width", "530")
        '30:
        SPListDialog_Height = ReadSettingFromRegistry("SPListDialogUI", "Height", "500")
        '40:
        Err.Clear()
    End Sub
    ''' <summary>
    ''' Writes the list dialog size back to SPListDialogUI.
    ''' </summary>
    Sub SaveSPListDialogUIValues()
        '10:
        On Error Resume Next
        '20:
        WriteSettingToRegistry("SPListDialogUI", "Width", SPListDialog_Width)
        '30:
        WriteSettingToRegistry("SPListDialogUI", "Height", SPListDialog_Height)
        '40:
        Err.Clear()
        '50:
    End Sub

    ''' <summary>
    ''' Reads the site dialog size from its own category, with the same 530 by 500 default as the
    ''' list dialog.
    ''' </summary>
    Sub ReadSPSiteDialogUIValues()
        '10:
        On Error Resume Next
        '20:
        SPSiteDialog_Width = ReadSettingFromRegistry("SPSiteDialogUI", "Width", "530")
        '30:
        SPSiteDialog_Height = ReadSettingFromRegistry("SPSiteDialogUI", "Height", "500")
        '40:
        Err.Clear()
    End Sub
    ''' <summary>
    ''' Writes the site dialog size back to SPSiteDialogUI.
    ''' </summary>
    Sub SaveSPSiteDialogUIValues()
        '10:
        On Error Resume Next
        '20:
        WriteSettingToRegistry("SPSiteDialogUI", "Width", SPSiteDialog_Width)
        '30:
        WriteSettingToRegistry("SPSiteDialogUI", "Height", SPSiteDialog_Height)
        '40:
        Err.Clear()
        '50:
    End Sub
    ''' <summary>
    ''' Reads the six appointment mapping values from AppointmentsMappingUI; the window state
    ''' defaults to 0.
    ''' </summary>
    Sub ReadAppointmentMappingsUIValues()
        '10:
        On Error Resume Next
        '20:
        Appointment_OutlookField = ReadSettingFromRegistry("AppointmentsMappingUI", "Appointment_OutlookField", "280")
        '30:
        Appointment_DataField = ReadSettingFromRegistry("AppointmentsMappingUI", "Appointment_DataField", "200")
        '40:
        Appointment_SharePointField = ReadSettingFromRegistry("AppointmentsMappingUI", "Appointment_SharePointField", "280")
        '50:
        Appointment_WindowState = ReadSettingFromRegistry("AppointmentsMappingUI", "Appointment_WindowState", "0")
        '60:
        Appointment_Width = ReadSettingFromRegistry("AppointmentsMappingUI", "Appointment_Width", "800")
        '70:
        Appointment_Height = ReadSettingFromRegistry("AppointmentsMappingUI", "Appointment_Height", "500")
        '80:
        Err.Clear()
    End Sub
    ''' <summary>
    ''' Writes the six appointment mapping values back under the keys the read uses.
    ''' </summary>
    Sub SaveAppointmentMappingsUIValues()
        '10:
        On Error Resume Next
        '20:
        WriteSettingToRegistry("AppointmentsMappingUI", "Appointment_OutlookField", Appointment_OutlookField)
        '30:
        WriteSettingToRegistry("AppointmentsMappingUI", "Appointment_DataField", Appointment_DataField)
        '40:
        WriteSettingToRegistry("AppointmentsMappingUI", "Appointment_SharePointField", Appointment_SharePointField)
        '50:
        WriteSettingToRegistry("AppointmentsMappingUI", "Appointment_WindowState", Appointment_WindowState)
        '60:
        WriteSettingToRegistry("AppointmentsMappingUI", "Appointment_Width", Appointment_Width)
        '70:
        WriteSettingToRegistry("AppointmentsMappingUI", "Appointment_Height", Appointment_Height)
        '80:
        Err.Clear()
    End Sub
    ''' <summary>
    ''' Reads the six task mapping values from TasksMappingUI with the same defaults as the
    ''' appointment mapping.
    ''' </summary>
    Sub ReadTaskMappingsUIValues()
        '10:
        On Error Resume Next
        '20:
        Task_OutlookField = ReadSettingFromRegistry("TasksMappingUI", "Task_OutlookField", "280")
        '30:
        Task_DataField = ReadSettingFromRegistry("TasksMappingUI", "Task_DataField", "200")
        '40:
        Task_SharePointField = ReadSettingFromRegistry("TasksMappingUI", "Task_SharePointField", "280")
        '50:
        Task_WindowState = ReadSettingFromRegistry("TasksMappingUI", "Task_WindowState", "0")
        '60:
        Task_Width = ReadSettingFromRegistry("TasksMappingUI", "Task_Width", "800")
        '70:
        Task_Height = ReadSettingFromRegistry("TasksMappingUI", "Task_Height", "500")
        '80:
        Err.Clear()
    End Sub
    ''' <summary>
    ''' Writes the six task mapping values back to TasksMappingUI.
    ''' </summary>
    Sub SaveTasksMappingsUIValues()
        '10:
        On Error Resume Next
        '20:
        WriteSettingToRegistry("TasksMappingUI", "Task_OutlookField", Task_OutlookField)
        '30:
        WriteSettingToRegistry("TasksMappingUI", "Task_DataField", Task_DataField)
        '40:
        WriteSettingToRegistry("TasksMappingUI", "Task_SharePointField", Task_SharePointField)
        '50:
        WriteSettingToRegistry("TasksMappingUI", "Task_WindowState", Task_WindowState)
        '60:
        WriteSettingToRegistry("TasksMappingUI", "Task_Width", Task_Width)
        '70:
        WriteSettingToRegistry("TasksMappingUI", "Task_Height", Task_Height)
        '80:
        Err.Clear()
    End Sub
    ''' <summary>
    ''' Reads the customs list name value and window from CustomsUI.
    ''' </summary>
    Sub ReadCustomsListUIValues()
        '10:
        On Error Resume Next
        '20:
        Custom_Name = ReadSettingFromRegistry("CustomsUI", "Custom_Name", "400")
        '30:
        Custom_WindowState = ReadSettingFromRegistry("CustomsUI", "Custom_WindowState", "0")
        '40:
        Custom_Width = ReadSettingFromRegistry("CustomsUI", "Custom_Width", "600")
        '50:
        Custom_Height = ReadSettingFromRegistry("CustomsUI", "Custom_Height", "500")
        '60:
        Err.Clear()
    End Sub
    ''' <summary>
    ''' Writes the four customs list values back to CustomsUI.
    ''' </summary>
    Sub SaveCustomsListUIValues()
        '10:
        On Error Resume Next
        '20:
        WriteSettingToRegistry("CustomsUI", "Custom_Name", Custom_Name)
        '30:
        WriteSettingToRegistry("CustomsUI", "Custom_WindowState", Custom_WindowState)
        '40:
        WriteSettingToRegistry("CustomsUI", "Custom_Width", Custom_Width)
        '50:
        WriteSettingToRegistry("CustomsUI", "Custom_Height", Custom_Height)
        '60:
        Err.Clear()
    End Sub
    ''' <summary>
    ''' Reads the nine activities list values from ActivitiesUI: six per-column values default to
    ''' 100, and the window defaults to 920 by 550.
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
    ''' <summary>
    ''' Writes the nine activities list values back under the keys the read uses.
    ''' </summary>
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
    ''' <summary>
    ''' Reads the eleven members list values from MembersUI: eight per-column values at 100, then
    ''' window state and size.
    ''' </summary>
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
    ''' <summary>
    ''' Writes the eleven members list values back to MembersUI.
    ''' </summary>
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
    ''' <summary>
    ''' Reads the twelve projects list values from ProjectsUI: nine per-column values at 100, then
    ''' window state and a 920 by 550 size.
    ''' </summary>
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
    ''' <summary>
    ''' Writes the twelve projects list values back to ProjectsUI.
    ''' </summary>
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
    ''' <summary>
    ''' Reads the Reports_* fields from ReportsUI, a category separate from the SummaryReportsUI
    ''' used by ReadReportUIValues, so the two sets of fields never share keys.
    ''' </summary>
    Sub ReadReportsUIValues()
        '10:
        On Error Resume Next
        '20:
        Reports_TimePeriodIndex = ReadSettingFromRegistry("ReportsUI", "TimePeriodIndex", "0")
        '30:
        Reports_ReportTypeIndex = ReadSettingFromRegistry("ReportsUI", "ReportTypeIndex", "0")
        '40:
        Reports_FilterByIndex = ReadSettingFromRegistry("ReportsUI", "FilterByIndex", "0")
        '50:
        Reports_OptionalIndex = ReadSettingFromRegistry("ReportsUI", "OptionalIndex", "0")
        '60:
        Reports_SelectedFieldsList_Tasks = ReadSettingFromRegistry("ReportsUI", "SelectedFieldsListTasks", "")
        '70:
        Reports_SelectedFieldsList_Appointments = ReadSettingFromRegistry("ReportsUI", "SelectedFieldsListAppointments", "")
        '80:
        Reports_SelectedFieldsList_Common = ReadSettingFromRegistry("ReportsUI", "SelectedFieldsListCommon", "")
        '90:
        Reports_WindowState = ReadSettingFromRegistry("ReportsUI", "WindowState", "0")
        '100:
        Reports_Width = ReadSettingFromRegistry("ReportsUI", "Width", "920")
        '110:
        Reports_Height = ReadSettingFromRegistry("ReportsUI", "Height", "550")
        '120:
        Err.Clear()
    End Sub
    ''' <summary>
    ''' Writes the ten Reports_* values back to ReportsUI under the keys ReadReportsUIValues reads.
    ''' </summary>
    Sub SaveReportsUIValues()
        '10:
        On Error Resume Next
        '20:
        WriteSettingToRegistry("ReportsUI", "TimePeriodIndex", Reports_TimePeriodIndex)
        '30:
        WriteSettingToRegistry("ReportsUI", "ReportTypeIndex", Reports_ReportTypeIndex)
        '40:
        WriteSettingToRegistry("ReportsUI", "FilterByIndex", Reports_FilterByIndex)
        '50:
        WriteSettingToRegistry("ReportsUI", "OptionalIndex", Reports_OptionalIndex)
        '60:
        WriteSettingToRegistry("ReportsUI", "SelectedFieldsListTasks", Reports_SelectedFieldsList_Tasks)
        '70:
        WriteSettingToRegistry("ReportsUI", "SelectedFieldsListAppointments", Reports_SelectedFieldsList_Appointments)
        '80:
        WriteSettingToRegistry("ReportsUI", "SelectedFieldsListCommon", Reports_SelectedFieldsList_Common)
        '90:
        WriteSettingToRegistry("ReportsUI", "WindowState", Reports_WindowState)
        '100:
        WriteSettingToRegistry("ReportsUI", "Width", Reports_Width)
        '110:
        WriteSettingToRegistry("ReportsUI", "Height", Reports_Height)
        '120:
        Err.Clear()
        '130:
    End Sub
    ''' <summary>
    ''' Writes the Search_* fields to SearchUI; SearchByIndex, WindowState, Width and Height are
    ''' also written there by SaveReportUIValues in Search mode, so the later save wins.
    ''' </summary>
    Sub SaveSearchUIValues()
        '10:
        On Error Resume Next
        '20:
        WriteSettingToRegistry("SearchUI", "SubjectWidth", Search_SubjectWidth)
        '30:
        WriteSettingToRegistry("SearchUI", "IDWidth", Search_IDWidth)
        '40:
        WriteSettingToRegistry("SearchUI", "MemberWidth", Search_MemberWidth)
        '50:
        WriteSettingToRegistry("SearchUI", "ProjectWidth", Search_ProjectWidth)
        '60:
        WriteSettingToRegistry("SearchUI", "TaskWidth", Search_TaskWidth)
        '70:
        WriteSettingToRegistry("SearchUI", "CostWidth", Search_CostWidth)
        '80:
        WriteSettingToRegistry("SearchUI", "LastReportedWidth", Search_LastReportedWidth)
        '90:
        WriteSettingToRegistry("SearchUI", "SearchByIndex", Search_SearchByIndex)
        '100:
        WriteSettingToRegistry("SearchUI", "ItemsTypeIndex", Search_ItemsTypeIndex)
        '110:
        WriteSettingToRegistry("SearchUI", "CostFunctionIndex", Search_CostFunctionIndex)
        '120:
        WriteSettingToRegistry("SearchUI", "WindowState", Search_WindowState)
        '130:
        WriteSettingToRegistry("SearchUI", "Width", Search_Width)
        '140:
        WriteSettingToRegistry("SearchUI", "Height", Search_Height)
        '150:
        Err.Clear()
        '160:
    End Sub
    ''' <summary>
    ''' Reads the Search_* fields from SearchUI; the window defaults to 640 by 480, while
    ''' ReadReportUIValues in Search mode defaults the same keys to 900 by 670.
    ''' </summary>
    Sub ReadSearchUIValues()
        '10:
        On Error Resume Next
        '20:
        Search_SubjectWidth = ReadSettingFromRegistry("SearchUI", "SubjectWidth", "150")
        '30:
        Search_IDWidth = ReadSettingFromRegistry("SearchUI", "IDWidth", "50")
        '40:
        Search_MemberWidth = ReadSettingFromRegistry("SearchUI", "MemberWidth", "100")
        '50:
        Search_ProjectWidth = ReadSettingFromRegistry("SearchUI", "ProjectWidth", "100")
        '60:
        Search_TaskWidth = ReadSettingFromRegistry("SearchUI", "TaskWidth", "100")
        '70:
        Search_CostWidth = ReadSettingFromRegistry("SearchUI", "CostWidth", "100")
        '80:
        Search_LastReportedWidth = ReadSettingFromRegistry("SearchUI", "LastReportedWidth", "100")
        '90:
        Search_SearchByIndex = ReadSettingFromRegistry("SearchUI", "SearchByIndex", "0")
        '100:
        Search_ItemsTypeIndex = ReadSettingFromRegistry("SearchUI", "ItemsTypeIndex", "0")
        '110:
        Search_CostFunctionIndex = ReadSettingFromRegistry("SearchUI", "CostFunctionIndex", "0")
        '120:
        Search_WindowState = ReadSettingFromRegistry("SearchUI", "WindowState", "0")
        '130:
        Search_Width = ReadSettingFromRegistry("SearchUI", "Width", "640")
        '140:
        Search_Height = ReadSettingFromRegistry("SearchUI", "Height", "480")
        '150:
        Err.Clear()
    End Sub

    ''' <summary>
    ''' Picks a category from SearchMode and reads all Report_* fields from it; for example, Audit
    ''' mode reads AuditUI, so if SaveAuditUIValues stored Width as 800 there, Report_Width becomes
    ''' 800 rather than the 900 default.
    ''' </summary>
    Sub ReadReportUIValues(ByVal SearchMode As enSearchMode)
        '10:
        On Error Resume Next
        '20:
        Dim strCategory As String = ""
        '30:
        Select Case SearchMode
            ' Search mode shares SearchUI with ReadSearchUIValues and SaveSearchUIValues.
            Case enSearchMode.Search
                '40:
                strCategory = "SearchUI"
                '50:
            Case enSearchMode.Audit
                '60:
                strCategory = "AuditUI"
                '70:
            Case enSearchMode.SummaryReport
                '80:
                strCategory = "SummaryReportsUI"
            ' Any other mode value falls back to SearchUI, the same as Search mode.
            Case Else
                strCategory = "SearchUI"
                '90:
        End Select

        '120:
        Report_TimePeriodIndex = ReadSettingFromRegistry(strCategory, "TimePeriodIndex", "0")
        '130:
        Report_DateTypeIndex = ReadSettingFromRegistry(strCategory, "DateTypeIndex", "0")
        '160:
        Report_SearchByIndex = ReadSettingFromRegistry(strCategory, "SearchByIndex", "0")
        '100:
        Report_GroupByIndex = ReadSettingFromRegistry(strCategory, "GroupByIndex", "2")
        '110:
        Report_TimeSheetScope = ReadSettingFromRegistry(strCategory, "TimeSheetScope", "0")
        ' TimeSheetScope and TimeSheetType default to 0; GroupByIndex above defaults to 2, the
        ' only index in this method that does not start at 0.
        Report_TimeSheetType = ReadSettingFromRegistry(strCategory, "TimeSheetType", "0")

        '140:
        Report_SortingColumnName = ReadSettingFromRegistry(strCategory, "SortingColumnName", "")
        '150:
        Report_SortingColumnOrder = ReadSettingFromRegistry(strCategory, "SortingColumnOrder", "")
        '190:
        Report_WindowState = ReadSettingFromRegistry(strCategory, "WindowState", "0")
        '200:
        Report_Width = ReadSettingFromRegistry(strCategory, "Width", "900")
        '210:
        Report_Height = ReadSettingFromRegistry(strCategory, "Height", "670")
        '220:
        Report_Columns = ReadSettingFromRegistry(strCategory, "Columns", "")
        '230:
        Report_ColumnsWidths = ReadSettingFromRegistry(strCategory, "ColumnsWidths", "")
        '240:
        Err.Clear()
    End Sub
    ''' <summary>
    ''' Writes every Report_* field to the category chosen by SearchMode; save with the mode the
    ''' fields were last read for, or values from one mode land in another mode's category.
    ''' </summary>
    Sub SaveReportUIValues(ByVal SearchMode As enSearchMode)
        '10:
        On Error Resume Next
        '20:
        Dim strCategory As String = ""
        '30:
        Select Case SearchMode
            ' These three mode-to-category pairs are the same as in ReadReportUIValues, so a save
            ' and a later read with the same mode use the same keys.
            Case enSearchMode.Search
                '40:
                strCategory = "SearchUI"
                '50:
            Case enSearchMode.Audit
                '60:
                strCategory = "AuditUI"
                '70:
            Case enSearchMode.SummaryReport
                '80:
                strCategory = "SummaryReportsUI"
                '90:
        End Select
        '120:
        WriteSettingToRegistry(strCategory, "TimePeriodIndex", Report_TimePeriodIndex)
        '130:
        WriteSettingToRegistry(strCategory, "DateTypeIndex", Report_DateTypeIndex)
        '160:
        WriteSettingToRegistry(strCategory, "SearchByIndex", Report_SearchByIndex)
        '100:
        WriteSettingToRegistry(strCategory, "GroupByIndex", Report_GroupByIndex)
        '110:
        WriteSettingToRegistry(strCategory, "TimeSheetScope", Report_TimeSheetScope)
        ' Written next to TimeSheetScope so both time-sheet settings are stored under the chosen
        ' category together.
        WriteSettingToRegistry(strCategory, "TimeSheetType", Report_TimeSheetType)
        '140:
        WriteSettingToRegistry(strCategory, "SortingColumnName", Report_SortingColumnName)
        '150:
        WriteSettingToRegistry(strCategory, "SortingColumnOrder", Report_SortingColumnOrder)
        '190:
        WriteSettingToRegistry(strCategory, "WindowState", Report_WindowState)
        '200:
        WriteSettingToRegistry(strCategory, "Width", Report_Width)
        '210:
        WriteSettingToRegistry(strCategory, "Height", Report_Height)
        '220:
        WriteSettingToRegistry(strCategory, "Columns", Report_Columns)
        '230:
        WriteSettingToRegistry(strCategory, "ColumnsWidths", Report_ColumnsWidths)
        '240:
        Err.Clear()
        '250:
    End Sub

End Class
