''' <summary>
''' Holds remembered layout, size, window-state and column-width values for the add-in's forms and
''' dialogs, and moves them to and from stored settings in matched Read/Save pairs. Each Read method
''' fetches one group of named values under one subkey through ReadSettingFromRegistry, passing a
''' default string that is used when nothing is stored, and converts the result with CInt or CStr
''' into the public fields. The matching Save method writes the same fields back as strings through
''' WriteSettingToRegistry. The fields are the state a form and its stored settings share: a caller
''' reads a group before showing a form, lets the form update the fields, then saves them. Most
''' methods use On Error Resume Next and end with Err.Clear, so a failed conversion or write skips
''' only that value and the caller sees no error.
''' </summary>
Public Class cUISettings
    'KBForm
    Public KBForm_Layout As Integer

    'Ticket Form
    Public TicketForm_Layout As Integer
    Public TicketForm_Width As Integer
    Public TicketForm_Height As Integer
    Public CaseForm_View As Integer

    'SpListDialog
    Public SPListDialog_Width As Integer
    Public SPListDialog_Height As Integer

    'SpSiteDialog
    Public SPSiteDialog_Width As Integer
    Public SPSiteDialog_Height As Integer

    Public SelectKB_Width As Integer
    Public SelectKB_Height As Integer
    Public SelectKB_WindowState As Integer
    Public SelectKB_SelectedFormat As Integer
    Public SelectKB_SendDirectly As Integer
    Public SelectKB_ArticleNaming As Integer
    Public SelectKB_Preview As Integer
    ''' <summary>
    ''' Saved under the SelectKBUI subkey as plain "Orientation" despite its SelectedKB_ prefix, and
    ''' it defaults to 1 rather than 0.
    ''' </summary>
    Public SelectedKB_Orientation As Integer

    ' Dialog EditTicketID
    Public EditTicketID_Site As String


    'AutoMonitoringUI
    Public AutoMonitoring_FolderIndex As Integer
    Public AutoMonitoring_FolderWidth As Integer
    Public AutoMonitoring_CategoryWidth As Integer
    Public AutoMonitoring_TypeWidth As Integer
    Public AutoMonitoring_StatusWidth As Integer
    Public AutoMonitoring_TechniciansWidth As Integer
    Public AutoMonitoring_SharePointListWidth As Integer
    Public AutoMonitoring_ServiceLevelWidth As Integer
    Public AutoMonitoring_ActiveWidth As Integer
    Public AutoMonitoring_TicketModeWidth As Integer
    ''' <summary>
    ''' Window state, width and height are stored under the plain names WindowState, Width and
    ''' Height; only the AutoMonitoringUI subkey keeps them apart from other dialogs that use the
    ''' same names.
    ''' </summary>
    Public AutoMonitoring_WindowState As Integer
    Public AutoMonitoring_Width As Integer
    Public AutoMonitoring_Height As Integer

    'SearchUI
    Public Search_GroupByIndex As Integer
    Public Search_Scope As Integer
    Public Search_TimePeriodIndex As Integer
    Public Search_TicketsTypeIndex As Integer
    Public Search_SearchByIndex As Integer
    'SearchByIndex list of SP lists
    Public Search_SharePointLists As New cSingleList
    Public Search_TimeSpentOperatorIndex As Integer
    ''' <summary>
    ''' Sorting column and order are kept as text and pass through without numeric conversion; when
    ''' nothing is stored they are empty.
    ''' </summary>
    Public Search_SortingColumnName, Search_SortingColumnOrder As String
    ''' <summary>
    ''' This class reads and writes these as single strings and does not split them into individual
    ''' columns or widths.
    ''' </summary>
    Public Search_Columns, Search_ColumnsWidths As String
    Public Search_WindowState As Integer
    Public Search_Width As Integer
    Public Search_Height As Integer

    ' TicketsOLAPManagerUI
    Public OLAPManagerUI_SharePointLists As New cSingleList

    'Ticket Mapping UI
    Public TicketMappingUI_OutlookFieldWidth As Integer
    Public TicketMappingUI_DataTypeWidth As Integer
    Public TicketMappingUI_SharePointFieldWidth As Integer
    Public TicketMappingUI_WindowState As Integer
    Public TicketMappingUI_Width As Integer
    Public TicketMappingUI_Height As Integer

    'KB Mapping UI
    Public KBMappingUI_OutlookFieldWidth As Integer
    Public KBMappingUI_DataTypeWidth As Integer
    Public KBMappingUI_SharePointFieldWidth As Integer
    Public KBMappingUI_WindowState As Integer
    Public KBMappingUI_Width As Integer
    Public KBMappingUI_Height As Integer

    ' SLA
    Public SLA_Col_Name As Integer
    Public SLA_Col_Priority As Integer
    Public SLA_Col_Response As Integer
    Public SLA_Col_Due As Integer

    Public Technicians_Width As Integer
    Public Technicians_Height As Integer
    Public Technicians_WindowState As Integer
    Public Technicians_Col_Name As Integer
    Public Technicians_Col_Email As Integer
    Public Technicians_Col_Rate As Integer
    Public Technicians_Col_Mobile As Integer
    Public Technicians_Col_Supervisors As Integer
    Public Technicians_Col_SPLoginName As Integer
    Public Technicians_Col_SPId As Integer
    'Ticket Types
    Public Types_Width As Integer
    Public Types_Height As Integer
    Public Types_WindowState As Integer
    Public Types_Col_Name As Integer
    Public Types_Col_Category As Integer
    Public Types_Col_Technician As Integer
    Public Types_Col_SLA As Integer
    Public Types_Col_Rate As Integer
    'Categories
    Public Categories_Col_Name As Integer
    Public Categories_Col_Rate As Integer

    'Companies
    Public Companies_Width As Integer
    Public Companies_Height As Integer
    Public Companies_WindowState As Integer
    Public Companies_Col_Name As Integer
    Public Companies_Col_Rate As Integer
    Public Companies_Col_SLA As Integer
    Public Companies_Col_Domain As Integer
    Public Companies_Col_Technicians As Integer

    ' KBForm
    Public Sub ReadKBFormValues()
        ' With On Error Resume Next, a stored value CInt cannot convert leaves KBForm_Layout
        ' unchanged instead of raising, and Err.Clear below keeps the error from reaching the
        ' caller.
        On Error Resume Next

        KBForm_Layout = CInt(ReadSettingFromRegistry("KBForm", "KBForm_layOut", "0"))

        'Check for any error
        'DONTLOGERROR
        Err.Clear()
    End Sub

    ' KBForm
    Public Sub SaveKBFormvalues()
        ' No error handler here, so a failure in the write reaches the caller.
        WriteSettingToRegistry("KBForm", "KBForm_layOut", CStr(KBForm_Layout))
    End Sub


    'ticket form UI
    Public Sub ReadTicketFormUIValues()

        ' This method has no error handler: a stored value CInt cannot parse, such as "wide",
        ' throws to the caller and the lines after it do not run. With nothing stored, the
        ' defaults give layout 0 and an 860 by 600 form.
        TicketForm_Layout = CInt(ReadSettingFromRegistry("TicketFormUI", "TicketForm_Layout", "0"))
        TicketForm_Width = CInt(ReadSettingFromRegistry("TicketFormUI", "TicketForm_Width", "860"))
        TicketForm_Height = CInt(ReadSettingFromRegistry("TicketFormUI", "TicketForm_Height", "600"))

    End Sub

    'ticket form UI
    Public Sub SaveTicketFormUIValues()
        ' Also without a handler; if the first write fails, width and height are not written.
        WriteSettingToRegistry("TicketFormUI", "TicketForm_Layout", CStr(TicketForm_Layout))
        WriteSettingToRegistry("TicketFormUI", "TicketForm_Width", CStr(TicketForm_Width))
        WriteSettingToRegistry("TicketFormUI", "TicketForm_Height", CStr(TicketForm_Height))

    End Sub

    ' Companies UI
    Public Sub ReadCompaniesListValues()
        ' Each CInt below is an independent step: if the stored Companies_Width is "abc", CInt
        ' throws, the assignment is skipped and execution resumes at Companies_Height, so
        ' Companies_Width keeps its earlier value, which is 0 on a new instance.
        On Error Resume Next

        Companies_Width = CInt(ReadSettingFromRegistry("CompaniesList", "Companies_Width", "800"))
        Companies_Height = CInt(ReadSettingFromRegistry("CompaniesList", "Companies_Height", "600"))
        Companies_WindowState = CInt(ReadSettingFromRegistry("CompaniesList", "Companies_WindowState", "0"))

        Companies_Col_Name = CInt(ReadSettingFromRegistry("CompaniesList", "Companies_Col_Name", "150"))
        Companies_Col_Rate = CInt(ReadSettingFromRegistry("CompaniesList", "Companies_Col_Rate", "80"))
        Companies_Col_SLA = CInt(ReadSettingFromRegistry("CompaniesList", "Companies_Col_SLA", "120"))
        Companies_Col_Domain = CInt(ReadSettingFromRegistry("CompaniesList", "Companies_Col_Domain", "120"))
        Companies_Col_Technicians = CInt(ReadSettingFromRegistry("CompaniesList", "Companies_Col_Technicians", "250"))

        'Check for any error
        'DONTLOGERROR
        Err.Clear()
    End Sub
    '  Companies UI
    Public Sub SaveCompaniesListValues()
        ' Writes resume after any failure, so one value that fails to save does not stop the
        ' others from being written.
        On Error Resume Next

        WriteSettingToRegistry("CompaniesList", "Companies_Width", CStr(Companies_Width))
        WriteSettingToRegistry("CompaniesList", "Companies_Height", CStr(Companies_Height))
        WriteSettingToRegistry("CompaniesList", "Companies_WindowState", CStr(Companies_WindowState))

        WriteSettingToRegistry("CompaniesList", "Companies_Col_Name", CStr(Companies_Col_Name))
        WriteSettingToRegistry("CompaniesList", "Companies_Col_Rate", CStr(Companies_Col_Rate))
        WriteSettingToRegistry("CompaniesList", "Companies_Col_SLA", CStr(Companies_Col_SLA))
        WriteSettingToRegistry("CompaniesList", "Companies_Col_Domain", CStr(Companies_Col_Domain))
        WriteSettingToRegistry("CompaniesList", "Companies_Col_Technicians", CStr(Companies_Col_Technicians))

        'Check for any error
        'DONTLOGERROR
        Err.Clear()
    End Sub

    ''' <summary>
    ''' Reads the ticket type window's size, state and column widths plus the category column
    ''' widths, all from ProblemsList; with nothing stored the window is 800 by 600.
    ''' </summary>
    Public Sub ReadProblemsListValues()
        On Error Resume Next

        Types_Width = CInt(ReadSettingFromRegistry("ProblemsList", "Types_Width", "800"))
        Types_Height = CInt(ReadSettingFromRegistry("ProblemsList", "Types_Height", "600"))
        Types_WindowState = CInt(ReadSettingFromRegistry("ProblemsList", "Types_WindowState", "0"))
        Types_Col_Name = CInt(ReadSettingFromRegistry("ProblemsList", "Types_Col_Name", "140"))
        Types_Col_Category = CInt(ReadSettingFromRegistry("ProblemsList", "Types_Col_Category", "140"))
        Types_Col_Technician = CInt(ReadSettingFromRegistry("ProblemsList", "Types_Col_Technician", "100"))
        Types_Col_SLA = CInt(ReadSettingFromRegistry("ProblemsList", "Types_Col_SLA", "100"))
        Types_Col_Rate = CInt(ReadSettingFromRegistry("ProblemsList", "Types_Col_Rate", "60"))

        'Problem Category
        Categories_Col_Name = CInt(ReadSettingFromRegistry("ProblemsList", "Categories_Col_Name", "140"))
        Categories_Col_Rate = CInt(ReadSettingFromRegistry("ProblemsList", "Categories_Col_Rate", "60"))


        'Check for any error
        'DONTLOGERROR
        Err.Clear()
    End Sub

    ''' <summary>
    ''' Writes every value ReadProblemsListValues reads, under the same subkey and value names, so
    ''' the two methods round-trip.
    ''' </summary>
    Public Sub SaveProblemsListValues()
        On Error Resume Next

        WriteSettingToRegistry("ProblemsList", "Types_Width", CStr(Types_Width))
        WriteSettingToRegistry("ProblemsList", "Types_Height", CStr(Types_Height))
        WriteSettingToRegistry("ProblemsList", "Types_WindowState", CStr(Types_WindowState))
        WriteSettingToRegistry("ProblemsList", "Types_Col_Name", CStr(Types_Col_Name))
        WriteSettingToRegistry("ProblemsList", "Types_Col_Category", CStr(Types_Col_Category))

        WriteSettingToRegistry("ProblemsList", "Types_Col_Technician", CStr(Types_Col_Technician))
        WriteSettingToRegistry("ProblemsList", "Types_Col_SLA", CStr(Types_Col_SLA))

        WriteSettingToRegistry("ProblemsList", "Types_Col_Rate", CStr(Types_Col_Rate))

        WriteSettingToRegistry("ProblemsList", "Categories_Col_Name", CStr(Categories_Col_Name))
        WriteSettingToRegistry("ProblemsList", "Categories_Col_Rate", CStr(Categories_Col_Rate))

        'Check for any error
        'DONTLOGERROR
        Err.Clear()

    End Sub

    ''' <summary>
    ''' Reads the technicians window size and state and seven column widths from TechniciansList;
    ''' with nothing stored the window is 800 by 600 and the name and email columns are 170 wide
    ''' each.
    ''' </summary>
    Public Sub ReadTechniciansListValues()
        On Error Resume Next

        Technicians_Width = CInt(ReadSettingFromRegistry("TechniciansList", "Technicians_Width", "800"))
        Technicians_Height = CInt(ReadSettingFromRegistry("TechniciansList", "Technicians_Height", "600"))
        Technicians_WindowState = CInt(ReadSettingFromRegistry("TechniciansList", "Technicians_WindowState", "0"))
        Technicians_Col_Name = CInt(ReadSettingFromRegistry("TechniciansList", "Technicians_Col_Name", "170"))
        Technicians_Col_Email = CInt(ReadSettingFromRegistry("TechniciansList", "Technicians_Col_Email", "170"))
        Technicians_Col_Rate = CInt(ReadSettingFromRegistry("TechniciansList", "Technicians_Col_Rate", "60"))
        Technicians_Col_Mobile = CInt(ReadSettingFromRegistry("TechniciansList", "Technicians_Col_Mobile", "100"))
        Technicians_Col_Supervisors = CInt(ReadSettingFromRegistry("TechniciansList", "Technicians_Col_Supervisors", "150"))
        Technicians_Col_SPLoginName = CInt(ReadSettingFromRegistry("TechniciansList", "Technicians_Col_SPLoginName", "100"))
        Technicians_Col_SPId = CInt(ReadSettingFromRegistry("TechniciansList", "Technicians_Col_SPId", "100"))

        'Check for any error
        'DONTLOGERROR
        Err.Clear()
    End Sub

    ''' <summary>
    ''' Mirrors ReadTechniciansListValues with the same subkey and value names, writing each integer
    ''' back with CStr.
    ''' </summary>
    Public Sub SaveTechniciansListValues()
        On Error Resume Next

        WriteSettingToRegistry("TechniciansList", "Technicians_Width", CStr(Technicians_Width))
        WriteSettingToRegistry("TechniciansList", "Technicians_Height", CStr(Technicians_Height))
        WriteSettingToRegistry("TechniciansList", "Technicians_WindowState", CStr(Technicians_WindowState))
        WriteSettingToRegistry("TechniciansList", "Technicians_Col_Name", CStr(Technicians_Col_Name))
        WriteSettingToRegistry("TechniciansList", "Technicians_Col_Email", CStr(Technicians_Col_Email))
        WriteSettingToRegistry("TechniciansList", "Technicians_Col_Rate", CStr(Technicians_Col_Rate))
        WriteSettingToRegistry("TechniciansList", "Technicians_Col_Mobile", CStr(Technicians_Col_Mobile))
        WriteSettingToRegistry("TechniciansList", "Technicians_Col_Supervisors", CStr(Technicians_Col_Supervisors))
        WriteSettingToRegistry("TechniciansList", "Technicians_Col_SPLoginName", CStr(Technicians_Col_SPLoginName))
        WriteSettingToRegistry("TechniciansList", "Technicians_Col_SPId", CStr(Technicians_Col_SPId))

        'Check for any error
        'DONTLOGERROR
        Err.Clear()

    End Sub

    Public Sub ReadMappingUIValues()

        ' Value names here are plain (WindowState, Width, OutlookFieldWidth and so on); only the
        ' TicketMappingUI subkey separates them from the KB mapping dialog, which uses the same
        ' names.
        On Error Resume Next
        '1
        TicketMappingUI_WindowState = CInt(ReadSettingFromRegistry("TicketMappingUI", "WindowState", "0"))
        '2
        TicketMappingUI_Width = CInt(ReadSettingFromRegistry("TicketMappingUI", "Width", "750"))
        '3
        TicketMappingUI_Height = CInt(ReadSettingFromRegistry("TicketMappingUI", "Height", "600"))

        '13
        TicketMappingUI_OutlookFieldWidth = CInt(ReadSettingFromRegistry("TicketMappingUI", "OutlookFieldWidth", "260"))
        '14
        TicketMappingUI_DataTypeWidth = CInt(ReadSettingFromRegistry("TicketMappingUI", "DataTypeWidth", "140"))
        '15
        TicketMappingUI_SharePointFieldWidth = CInt(ReadSettingFromRegistry("TicketMappingUI", "SharePointFieldWidth", "240"))

        'Check for any error
        'DONTLOGERROR
        Err.Clear()
    End Sub

    ''' <summary>
    ''' The write order differs from the read order, but each value goes under its own name, so the
    ''' order has no effect on what is stored.
    ''' </summary>
    Public Sub SaveMappingUIValues()
        On Error Resume Next

        '13
        WriteSettingToRegistry("TicketMappingUI", "OutlookFieldWidth", CStr(TicketMappingUI_OutlookFieldWidth))
        '14
        WriteSettingToRegistry("TicketMappingUI", "DataTypeWidth", CStr(TicketMappingUI_DataTypeWidth))
        '15
        WriteSettingToRegistry("TicketMappingUI", "SharePointFieldWidth", CStr(TicketMappingUI_SharePointFieldWidth))

        '1
        WriteSettingToRegistry("TicketMappingUI", "WindowState", CStr(TicketMappingUI_WindowState))
        '2
        WriteSettingToRegistry("TicketMappingUI", "Width", CStr(TicketMappingUI_Width))
        '3
        WriteSettingToRegistry("TicketMappingUI", "Height", CStr(TicketMappingUI_Height))


        'Check for any error
        'DONTLOGERROR
        Err.Clear()

    End Sub

    ''' <summary>
    ''' Same value names as ReadMappingUIValues but under KBMappingUI and with smaller defaults: a
    ''' 700 by 500 window and a 120-wide data type column.
    ''' </summary>
    Public Sub ReadKBMappingUIValues()

        On Error Resume Next
        '1
        KBMappingUI_WindowState = CInt(ReadSettingFromRegistry("KBMappingUI", "WindowState", "0"))
        '2
        KBMappingUI_Width = CInt(ReadSettingFromRegistry("KBMappingUI", "Width", "700"))
        '3
        KBMappingUI_Height = CInt(ReadSettingFromRegistry("KBMappingUI", "Height", "500"))

        '13
        KBMappingUI_OutlookFieldWidth = CInt(ReadSettingFromRegistry("KBMappingUI", "OutlookFieldWidth", "250"))
        '14
        KBMappingUI_DataTypeWidth = CInt(ReadSettingFromRegistry("KBMappingUI", "DataTypeWidth", "120"))
        '15
        KBMappingUI_SharePointFieldWidth = CInt(ReadSettingFromRegistry("KBMappingUI", "SharePointFieldWidth", "240"))

        'Check for any error
        'DONTLOGERROR
        Err.Clear()
    End Sub

    ''' <summary>
    ''' Saves the six KB mapping values under the names ReadKBMappingUIValues reads.
    ''' </summary>
    Public Sub SaveKBMappingUIValues()
        On Error Resume Next
        '13
        WriteSettingToRegistry("KBMappingUI", "OutlookFieldWidth", CStr(KBMappingUI_OutlookFieldWidth))
        '14
        WriteSettingToRegistry("KBMappingUI", "DataTypeWidth", CStr(KBMappingUI_DataTypeWidth))
        '15
        WriteSettingToRegistry("KBMappingUI", "SharePointFieldWidth", CStr(KBMappingUI_SharePointFieldWidth))

        '1
        WriteSettingToRegistry("KBMappingUI", "WindowState", CStr(KBMappingUI_WindowState))
        '2
        WriteSettingToRegistry("KBMappingUI", "Width", CStr(KBMappingUI_Width))
        '3
        WriteSettingToRegistry("KBMappingUI", "Height", CStr(KBMappingUI_Height))


        'Check for any error
        'DONTLOGERROR
        Err.Clear()

    End Sub


    Public Sub ReadOLAPManagerUIValues()

        On Error Resume Next

        ' The subkey sits in a local variable; it must match the name SaveOLAPManagerUIValues
        ' writes to.
        Dim OLAPManagerUISubKey As String = ""
        OLAPManagerUISubKey = "OLAPManagerUI"

        ' FromString fills the list from one stored string split on "|"; this separator must match
        ' the one ToText uses when saving, or the list will not round-trip.
        OLAPManagerUI_SharePointLists.FromString(ReadSettingFromRegistry(OLAPManagerUISubKey, "SharePointLists", ""), "|")

        'Check for any error
        'DONTLOGERROR
        Err.Clear()
    End Sub

    Public Sub SaveOLAPManagerUIValues()

        On Error Resume Next

        Dim OLAPManagerUISubKey As String = ""
        OLAPManagerUISubKey = "OLAPManagerUI"

        ' Joins the list into a single string with "|" so ReadOLAPManagerUIValues can split it
        ' back.
        WriteSettingToRegistry(OLAPManagerUISubKey, "SharePointLists", OLAPManagerUI_SharePointLists.ToText("|", False))

        'Check for any error
        'DONTLOGERROR
        Err.Clear()
    End Sub

    '----------------------
    Public Sub ReadSearchUIValues(ByVal SearchMode As mVariables.enSearchMode)

        On Error Resume Next

        Dim SubKey As String = ""
        ' Picks a separate subkey per mode, so each search window keeps its own settings even
        ' though all three load into the same Search_ fields; call ReadSearchUIValues and
        ' SaveSearchUIValues with the same mode, or one mode's values are saved under another
        ' mode's subkey.
        Select Case SearchMode
            Case mVariables.enSearchMode.Search
                SubKey = "SearchUI"
            Case mVariables.enSearchMode.AddToTicket
                SubKey = "AddToTicketUI"
            Case mVariables.enSearchMode.SummaryReport
                SubKey = "SummaryReportsUI"
        End Select


        ' GroupByIndex defaults to 2, while the other index values default to 0.
        Search_GroupByIndex = CInt(ReadSettingFromRegistry(SubKey, "GroupByIndex", "2"))
        Search_Scope = CInt(ReadSettingFromRegistry(SubKey, "Scope", "0"))
        Search_TimePeriodIndex = CInt(ReadSettingFromRegistry(SubKey, "TimePeriodIndex", "0"))
        'Tickets type
        Search_TicketsTypeIndex = CInt(ReadSettingFromRegistry(SubKey, "TicketsTypeIndex", "0"))
        'Sorting Column
        Search_SortingColumnName = CStr(ReadSettingFromRegistry(SubKey, "SortingColumnName", ""))
        'Sorting Column
        Search_SortingColumnOrder = CStr(ReadSettingFromRegistry(SubKey, "SortingColumnOrder", ""))
        'Search by
        Search_SearchByIndex = CInt(ReadSettingFromRegistry(SubKey, "SearchByIndex", "0"))
        ' The stored list is one string split on "|", the same separator SaveSearchUIValues joins
        ' with.
        Search_SharePointLists.FromString(ReadSettingFromRegistry(SubKey, "SharePointLists", ""), "|")

        Search_TimeSpentOperatorIndex = CInt(ReadSettingFromRegistry(SubKey, "TimeSpentOperatorIndex", "0"))

        Search_WindowState = CInt(ReadSettingFromRegistry(SubKey, "WindowState", "0"))
        Search_Width = CInt(ReadSettingFromRegistry(SubKey, "Width", "900"))
        Search_Height = CInt(ReadSettingFromRegistry(SubKey, "Height", "670"))

        ' Columns and widths come back as raw strings; CStr only converts the type and does not
        ' check their contents.
        Search_Columns = CStr(ReadSettingFromRegistry(SubKey, "Columns", ""))
        Search_ColumnsWidths = CStr(ReadSettingFromRegistry(SubKey, "ColumnsWidths", ""))

        'Check for any error
        'DONTLOGERROR
        Err.Clear()
    End Sub

    ''' <summary>
    ''' Reads the auto-monitoring window's column widths, state and size from AutoMonitoringUI;
    ''' FolderIndex defaults to 1 and the window to 900 by 670.
    ''' </summary>
    Public Sub ReadAutoMonitoringUIValues()
        On Error Resume Next

        Dim SubKey As String = "AutoMonitoringUI"


        AutoMonitoring_FolderIndex = CInt(ReadSettingFromRegistry(SubKey, "FolderIndex", "1"))
        AutoMonitoring_FolderWidth = CInt(ReadSettingFromRegistry(SubKey, "FolderWidth", "200"))
        AutoMonitoring_CategoryWidth = CInt(ReadSettingFromRegistry(SubKey, "CategoryWidth", "120"))
        AutoMonitoring_TypeWidth = CInt(ReadSettingFromRegistry(SubKey, "TypeWidth", "120"))
        AutoMonitoring_StatusWidth = CInt(ReadSettingFromRegistry(SubKey, "StatusWidth", "120"))

        AutoMonitoring_TechniciansWidth = CInt(ReadSettingFromRegistry(SubKey, "TechniciansWidth", "150"))
        AutoMonitoring_SharePointListWidth = CInt(ReadSettingFromRegistry(SubKey, "SharePointListWidth", "150"))
        AutoMonitoring_ServiceLevelWidth = CInt(ReadSettingFromRegistry(SubKey, "ServiceLevelWidth", "120"))
        AutoMonitoring_ActiveWidth = CInt(ReadSettingFromRegistry(SubKey, "ActiveWidth", "80"))
        AutoMonitoring_TicketModeWidth = CInt(ReadSettingFromRegistry(SubKey, "TicketModeWidth", "120"))

        AutoMonitoring_WindowState = CInt(ReadSettingFromRegistry(SubKey, "WindowState", "0"))
        AutoMonitoring_Width = CInt(ReadSettingFromRegistry(SubKey, "Width", "900"))
        AutoMonitoring_Height = CInt(ReadSettingFromRegistry(SubKey, "Height", "670"))

        'Check for any error
        'DONTLOGERROR
        Err.Clear()
    End Sub

    ''' <summary>
    ''' Writes the same thirteen values, under the same names, that ReadAutoMonitoringUIValues
    ''' reads.
    ''' </summary>
    Public Sub SaveAutoMonitoringUIValues()
        On Error Resume Next

        Dim SubKey As String = "AutoMonitoringUI"

        WriteSettingToRegistry(SubKey, "FolderIndex", CStr(AutoMonitoring_FolderIndex))
        WriteSettingToRegistry(SubKey, "FolderWidth", CStr(AutoMonitoring_FolderWidth))
        WriteSettingToRegistry(SubKey, "CategoryWidth", CStr(AutoMonitoring_CategoryWidth))
        WriteSettingToRegistry(SubKey, "TypeWidth", CStr(AutoMonitoring_TypeWidth))
        WriteSettingToRegistry(SubKey, "StatusWidth", CStr(AutoMonitoring_StatusWidth))

        WriteSettingToRegistry(SubKey, "TechniciansWidth", CStr(AutoMonitoring_TechniciansWidth))
        WriteSettingToRegistry(SubKey, "SharePointListWidth", CStr(AutoMonitoring_SharePointListWidth))
        WriteSettingToRegistry(SubKey, "ServiceLevelWidth", CStr(AutoMonitoring_ServiceLevelWidth))
        WriteSettingToRegistry(SubKey, "ActiveWidth", CStr(AutoMonitoring_ActiveWidth))
        WriteSettingToRegistry(SubKey, "TicketModeWidth", CStr(AutoMonitoring_TicketModeWidth))

        WriteSettingToRegistry(SubKey, "WindowState", CStr(AutoMonitoring_WindowState))

        WriteSettingToRegistry(SubKey, "Width", CStr(AutoMonitoring_Width))
        WriteSettingToRegistry(SubKey, "Height", CStr(AutoMonitoring_Height))


        'Check for any error
        'DONTLOGERROR
        Err.Clear()
    End Sub
    ' EditTicketIDDialogUI
    Public Sub ReadLastSPSiteInEditTicketIDDialogUI()
        On Error Resume Next
        ' The site is kept as text under EditTicketIDUI, so no numeric conversion can fail here.
        EditTicketID_Site = CStr(ReadSettingFromRegistry("EditTicketIDUI", "Site", ""))

        'Check for any error
        'DONTLOGERROR
        Err.Clear()
    End Sub

    Public Sub SaveLastSPSiteInEditTicketIDDialogUI()
        On Error Resume Next
        ' Writes EditTicketID_Site as it stands, with no conversion.
        WriteSettingToRegistry("EditTicketIDUI", "Site", EditTicketID_Site)

        'Check for any error
        'DONTLOGERROR
        Err.Clear()
    End Sub

    Public Sub SaveSearchUIValues(ByVal SearchMode As mVariables.enSearchMode)
        On Error Resume Next

        Dim SubKey As String = ""
        ' Same mode-to-subkey mapping as ReadSearchUIValues; the two Select blocks must stay in
        ' step, or saved settings will not be found on the next read.
        Select Case SearchMode
            Case mVariables.enSearchMode.Search
                SubKey = "SearchUI"
            Case mVariables.enSearchMode.AddToTicket
                SubKey = "AddToTicketUI"
            Case mVariables.enSearchMode.SummaryReport
                SubKey = "SummaryReportsUI"
        End Select

        WriteSettingToRegistry(SubKey, "GroupByIndex", CStr(Search_GroupByIndex))
        WriteSettingToRegistry(SubKey, "Scope", CStr(Search_Scope))
        WriteSettingToRegistry(SubKey, "TimePeriodIndex", CStr(Search_TimePeriodIndex))
        'Tickets type
        WriteSettingToRegistry(SubKey, "TicketsTypeIndex", CStr(Search_TicketsTypeIndex))
        'Sorting Column
        WriteSettingToRegistry(SubKey, "SortingColumnName", Search_SortingColumnName)
        'Sorting Column
        WriteSettingToRegistry(SubKey, "SortingColumnOrder", Search_SortingColumnOrder)
        'Search by index
        WriteSettingToRegistry(SubKey, "SearchByIndex", CStr(Search_SearchByIndex))
        ' Writes the list as one string joined with "|", the form ReadSearchUIValues splits.
        WriteSettingToRegistry(SubKey, "SharePointLists", Search_SharePointLists.ToText("|", False))
        WriteSettingToRegistry(SubKey, "TimeSpentOperatorIndex", CStr(Search_TimeSpentOperatorIndex))

        WriteSettingToRegistry(SubKey, "WindowState", CStr(Search_WindowState))
        WriteSettingToRegistry(SubKey, "Width", CStr(Search_Width))
        WriteSettingToRegistry(SubKey, "Height", CStr(Search_Height))

        WriteSettingToRegistry(SubKey, "Columns", Search_Columns)
        WriteSettingToRegistry(SubKey, "ColumnsWidths", Search_ColumnsWidths)

        'Check for any error
        'DONTLOGERROR
        Err.Clear()

    End Sub

    ' SelectKBUI
    Public Sub ReadSelectKBUIValues()
        ' Reads the KB selection window's options and size from SelectKBUI; SelectedFormat
        ' defaults to 2, Orientation to 1, the other options to 0, and the window to 640 by 480.
        On Error Resume Next

        SelectKB_SendDirectly = CInt(ReadSettingFromRegistry("SelectKBUI", "SendDirectly", "0"))
        SelectKB_SelectedFormat = CInt(ReadSettingFromRegistry("SelectKBUI", "SelectedFormat", "2"))
        SelectKB_ArticleNaming = CInt(ReadSettingFromRegistry("SelectKBUI", "ArticleNaming", "0"))

        SelectKB_WindowState = CInt(ReadSettingFromRegistry("SelectKBUI", "WindowState", "0"))
        SelectKB_Width = CInt(ReadSettingFromRegistry("SelectKBUI", "Width", "640"))
        SelectKB_Height = CInt(ReadSettingFromRegistry("SelectKBUI", "Height", "480"))
        SelectKB_Preview = CInt(ReadSettingFromRegistry("SelectKBUI", "Preview", "0"))
        SelectedKB_Orientation = CInt(ReadSettingFromRegistry("SelectKBUI", "Orientation", "1"))

        'Check for any error
        'DONTLOGERROR
        Err.Clear()
    End Sub

    ' SelectKBUI
    Public Sub SaveSelectKBUIValues()
        On Error Resume Next
        ' Writes the eight SelectKBUI values under the names ReadSelectKBUIValues reads.
        WriteSettingToRegistry("SelectKBUI", "SendDirectly", CStr(SelectKB_SendDirectly))
        WriteSettingToRegistry("SelectKBUI", "SelectedFormat", CStr(SelectKB_SelectedFormat))
        WriteSettingToRegistry("SelectKBUI", "ArticleNaming", CStr(SelectKB_ArticleNaming))

        WriteSettingToRegistry("SelectKBUI", "WindowState", CStr(SelectKB_WindowState))
        WriteSettingToRegistry("SelectKBUI", "Width", CStr(SelectKB_Width))
        WriteSettingToRegistry("SelectKBUI", "Height", CStr(SelectKB_Height))
        WriteSettingToRegistry("SelectKBUI", "Preview", CStr(SelectKB_Preview))
        WriteSettingToRegistry("SelectKBUI", "Orientation", CStr(SelectedKB_Orientation))

        'Check for any error
        'DONTLOGERROR
        Err.Clear()
    End Sub

    ''' <summary>
    ''' The list dialog stores only a width and height, defaulting to 530 by 500.
    ''' </summary>
    Public Sub ReadSPListDialogUIValues()
        On Error Resume Next

        SPListDialog_Width = CInt(ReadSettingFromRegistry("SPListDialogUI", "Width", "530"))
        SPListDialog_Height = CInt(ReadSettingFromRegistry("SPListDialogUI", "Height", "500"))

        'Check for any error
        'DONTLOGERROR
        Err.Clear()
    End Sub

    ''' <summary>
    ''' Writes the list dialog's width and height back under SPListDialogUI.
    ''' </summary>
    Public Sub SaveSPListDialogUIValues()
        On Error Resume Next

        WriteSettingToRegistry("SPListDialogUI", "Width", CStr(SPListDialog_Width))
        WriteSettingToRegistry("SPListDialogUI", "Height", CStr(SPListDialog_Height))

        'Check for any error
        'DONTLOGERROR
        Err.Clear()
    End Sub

    ''' <summary>
    ''' Same defaults as the list dialog but stored under SPSiteDialogUI, so the two dialogs are
    ''' sized independently.
    ''' </summary>
    Public Sub ReadSPSiteDialogUIValues()
        On Error Resume Next

        SPSiteDialog_Width = CInt(ReadSettingFromRegistry("SPSiteDialogUI", "Width", "530"))
        SPSiteDialog_Height = CInt(ReadSettingFromRegistry("SPSiteDialogUI", "Height", "500"))

        'Check for any error
        'DONTLOGERROR
        Err.Clear()
    End Sub

    ''' <summary>
    ''' Writes the site dialog's width and height back under SPSiteDialogUI.
    ''' </summary>
    Public Sub SaveSPSiteDialogUIValues()
        On Error Resume Next

        WriteSettingToRegistry("SPSiteDialogUI", "Width", CStr(SPSiteDialog_Width))
        WriteSettingToRegistry("SPSiteDialogUI", "Height", CStr(SPSiteDialog_Height))

        'Check for any error
        'DONTLOGERROR
        Err.Clear()
    End Sub

    '_____________________SLA
    Public Sub ReadSLAListValues()
        ' Reads the four SLA column widths from SLAList; the name column defaults to 120 and the
        ' others to 100.
        On Error Resume Next

        SLA_Col_Name = CInt(ReadSettingFromRegistry("SLAList", "SLA_Col_Name", "120"))
        SLA_Col_Priority = CInt(ReadSettingFromRegistry("SLAList", "SLA_Col_Priority", "100"))
        SLA_Col_Response = CInt(ReadSettingFromRegistry("SLAList", "SLA_Col_response", "100"))
        SLA_Col_Due = CInt(ReadSettingFromRegistry("SLAList", "SLA_Col_Due", "100"))

        'Check for any error
        'DONTLOGERROR
        Err.Clear()
    End Sub

    ''' <summary>
    ''' Unlike ReadSLAListValues, this method has no error handler, so a failed write reaches the
    ''' caller and the writes after it are skipped.
    ''' </summary>
    Public Sub SaveSLAListvalues()

        WriteSettingToRegistry("SLAList", "SLA_Col_Name", CStr(SLA_Col_Name))
        WriteSettingToRegistry("SLAList", "SLA_Col_Priority", CStr(SLA_Col_Priority))
        WriteSettingToRegistry("SLAList", "SLA_Col_Response", CStr(SLA_Col_Response))
        WriteSettingToRegistry("SLAList", "SLA_Col_Due", CStr(SLA_Col_Due))

    End Sub

End Class
