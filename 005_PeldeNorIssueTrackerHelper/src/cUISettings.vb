''' <summary>
''' Keeps remembered window sizes, window states, list-column widths and a few search and layout
''' choices for the program's forms, and moves them to and from a settings store through
''' ReadSettingFromRegistry and WriteSettingToRegistry. Each group of fields has a Read method that
''' fills it, passing a section name, a key and a fallback text, and a Save method that writes the
''' same fields back under the same section and keys. The fields are plain public state: until a
''' group's Read method runs, its integers hold 0 and its strings hold Nothing, and a form changes
''' them directly before calling Save. Most methods run under On Error Resume Next, so one failed
''' read or write is skipped and the rest still run. The three search modes share one set of Search_
''' fields but store them in separate sections.
''' </summary>
Public Class cUISettings
    ''' <summary>
    ''' Filled only by ReadKBFormValues, with fallback text "0"; it stays 0 if that read fails.
    ''' </summary>
    Public KBForm_Layout As Integer
    ''' <summary>
    ''' Filled by ReadTicketFormUIValues, which has no error trap, so a value that cannot convert
    ''' raises to the caller instead of leaving this at 0.
    ''' </summary>
    Public TicketForm_Layout As Integer
    Public CaseForm_View As Integer
    Public SPListDialog_Width As Integer
    Public SPListDialog_Height As Integer
    Public SPSiteDialog_Width As Integer
    Public SPSiteDialog_Height As Integer
    Public SelectKB_Width As Integer
    Public SelectKB_Height As Integer
    Public SelectKB_WindowState As Integer
    Public SelectKB_SelectedFormat As Integer
    Public SelectKB_ArticleNaming As Integer
    ''' <summary>
    ''' Text field, so a read cannot fail on conversion; it stays Nothing until
    ''' ReadLastSPSiteInEditTicketIDDialogUI runs.
    ''' </summary>
    Public EditTicketID_Site As String
    ''' <summary>
    ''' The AutoMonitoring_ fields are stored in the section "AutoEmailMonitoringUI", not under a
    ''' name matching this prefix.
    ''' </summary>
    Public AutoMonitoring_FolderWidth As Integer
    Public AutoMonitoring_CategoryWidth As Integer
    Public AutoMonitoring_TypeWidth As Integer
    Public AutoMonitoring_StatusWidth As Integer
    Public AutoMonitoring_TechniciansWidth As Integer
    Public AutoMonitoring_SharePointListWidth As Integer
    Public AutoMonitoring_ServiceLevelWidth As Integer
    Public AutoMonitoring_WindowState As Integer
    Public AutoMonitoring_Width As Integer
    Public AutoMonitoring_Height As Integer

    ''' <summary>
    ''' All Search_ fields are shared by the three search modes; they hold whichever mode's section
    ''' was read last.
    ''' </summary>
    Public Search_GroupByIndex As Integer
    Public Search_Scope As Integer
    Public Search_TimePeriodIndex As Integer
    Public Search_TicketsTypeIndex As Integer
    Public Search_SearchByIndex As Integer
    ''' <summary>
    ''' Created with the instance, so the Read and Save methods can call FromString and ToText on it
    ''' as long as no caller replaces it with Nothing.
    ''' </summary>
    Public Search_SharePointLists As New cSingleList
    Public Search_TimeSpentOperatorIndex As Integer
    Public Search_SortingColumnName As String
    Public Search_SortingColumnOrder As String
    Public Search_SharePointList As String
    ''' <summary>
    ''' Colon-separated column names, as in the fallback built in ReadSearchUIValues.
    ''' </summary>
    Public Search_Columns As String
    Public Search_ColumnsWidths As String
    Public Search_WindowState As Integer
    Public Search_Width As Integer
    Public Search_Height As Integer

    ''' <summary>
    ''' Filled and saved only through the "OLAPManagerUI" section, as "|"-separated text.
    ''' </summary>
    Public OLAPManagerUI_SharePointLists As New cSingleList

    ''' <summary>
    ''' Ticket mapping values use unprefixed keys such as "Width" inside the "TicketMappingUI"
    ''' section.
    ''' </summary>
    Public TicketMappingUI_OutlookFieldWidth As Integer
    Public TicketMappingUI_DataTypeWidth As Integer
    Public TicketMappingUI_SharePointFieldWidth As Integer
    Public TicketMappingUI_WindowState As Integer
    Public TicketMappingUI_Width As Integer
    Public TicketMappingUI_Height As Integer

    Public KBMappingUI_OutlookFieldWidth As Integer
    Public KBMappingUI_DataTypeWidth As Integer
    Public KBMappingUI_SharePointFieldWidth As Integer
    Public KBMappingUI_WindowState As Integer
    Public KBMappingUI_Width As Integer
    Public KBMappingUI_Height As Integer

    ''' <summary>
    ''' The SLA list keeps only column widths; there is no size or window state for it here.
    ''' </summary>
    Public SLA_Col_Name As Integer
    Public SLA_Col_Priority As Integer
    Public SLA_Col_Response As Integer
    Public SLA_Col_Due As Integer

    ''' <summary>
    ''' Technicians_ values live in the "TechniciansList" section.
    ''' </summary>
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

    Public Types_Width As Integer
    Public Types_Height As Integer
    Public Types_WindowState As Integer
    Public Types_Col_Name As Integer
    Public Types_Col_Category As Integer
    Public Types_Col_Technician As Integer
    Public Types_Col_SLA As Integer
    Public Types_Col_Rate As Integer

    ''' <summary>
    ''' Categories_ widths are stored in the "ProblemsList" section beside the Types_ values, so
    ''' both are loaded and saved by the ProblemsList methods.
    ''' </summary>
    Public Categories_Col_Name As Integer
    Public Categories_Col_Rate As Integer


    ''' <summary>
    ''' Companies_ values live in the "CompaniesList" section.
    ''' </summary>
    Public Companies_Width As Integer
    Public Companies_Height As Integer
    Public Companies_WindowState As Integer
    Public Companies_Col_Name As Integer
    Public Companies_Col_Rate As Integer
    Public Companies_Col_SLA As Integer
    Public Companies_Col_Domain As Integer
    Public Companies_Col_Technicians As Integer

    ''' <summary>
    ''' Under On Error Resume Next, a read whose result cannot convert to Integer is skipped and
    ''' KBForm_Layout keeps its previous value; Err.Clear then leaves no error behind for the
    ''' caller.
    ''' </summary>
    Public Sub ReadKBFormValues()
        '10:
        On Error Resume Next
        ' The returned value is converted to Integer on assignment; non-numeric text raises an
        ' error here that Resume Next steps over.
        KBForm_Layout = ReadSettingFromRegistry("KBForm", "KBForm_layOut", "0")
        '320:
        Err.Clear()
    End Sub
    ''' <summary>
    ''' No error trap, so a failing write raises straight to the caller.
    ''' </summary>
    Public Sub SaveKBFormvalues()
        WriteSettingToRegistry("KBForm", "KBForm_layOut", KBForm_Layout)
    End Sub
    ''' <summary>
    ''' Unlike most Read methods, nothing traps errors here, so a stored value that cannot become an
    ''' Integer reaches the caller as an exception.
    ''' </summary>
    Public Sub ReadTicketFormUIValues()

        TicketForm_Layout = ReadSettingFromRegistry("TicketFormUI", "TicketForm_Layout", "0")
    End Sub
    ''' <summary>
    ''' Also untrapped; the key must match the one ReadTicketFormUIValues uses, or the saved value
    ''' is never read back.
    ''' </summary>
    Public Sub SaveTicketFormUIValues()

        WriteSettingToRegistry("TicketFormUI", "TicketForm_Layout", TicketForm_Layout)
    End Sub

    ''' <summary>
    ''' Each line converts and assigns independently, so one bad value leaves only that field
    ''' unchanged; with nothing stored the fallbacks give an 800 by 600 window, state 0, and columns
    ''' of 150, 80, 120, 120 and 250.
    ''' </summary>
    Public Sub ReadCompaniesListValues()
        '10:
        On Error Resume Next
        '20:
        Companies_Width = ReadSettingFromRegistry("CompaniesList", "Companies_Width", "800")
        '30:
        Companies_Height = ReadSettingFromRegistry("CompaniesList", "Companies_Height", "600")
        '40:
        Companies_WindowState = ReadSettingFromRegistry("CompaniesList", "Companies_WindowState", "0")
        '50:
        Companies_Col_Name = ReadSettingFromRegistry("CompaniesList", "Companies_Col_Name", "150")
        '60:
        Companies_Col_Rate = ReadSettingFromRegistry("CompaniesList", "Companies_Col_Rate", "80")
        '70:
        Companies_Col_SLA = ReadSettingFromRegistry("CompaniesList", "Companies_Col_SLA", "120")
        '80:
        Companies_Col_Domain = ReadSettingFromRegistry("CompaniesList", "Companies_Col_Domain", "120")
        '90:
        Companies_Col_Technicians = ReadSettingFromRegistry("CompaniesList", "Companies_Col_Technicians", "250")
        '130:
        Err.Clear()
    End Sub
    ''' <summary>
    ''' Writes the same eight keys ReadCompaniesListValues reads; a key renamed on only one side
    ''' would make the Read fall back every time.
    ''' </summary>
    Public Sub SaveCompaniesListValues()
        '10:
        On Error Resume Next
        '20:
        WriteSettingToRegistry("CompaniesList", "Companies_Width", Companies_Width)
        '30:
        WriteSettingToRegistry("CompaniesList", "Companies_Height", Companies_Height)
        '40:
        WriteSettingToRegistry("CompaniesList", "Companies_WindowState", Companies_WindowState)
        '50:
        WriteSettingToRegistry("CompaniesList", "Companies_Col_Name", Companies_Col_Name)
        '60:
        WriteSettingToRegistry("CompaniesList", "Companies_Col_Rate", Companies_Col_Rate)
        '70:
        WriteSettingToRegistry("CompaniesList", "Companies_Col_SLA", Companies_Col_SLA)
        '80:
        WriteSettingToRegistry("CompaniesList", "Companies_Col_Domain", Companies_Col_Domain)
        '90:
        WriteSettingToRegistry("CompaniesList", "Companies_Col_Technicians", Companies_Col_Technicians)
        '130:
        Err.Clear()
        '140:
    End Sub

    ''' <summary>
    ''' Loads both the Types_ and the Categories_ widths, all from the "ProblemsList" section.
    ''' </summary>
    Public Sub ReadProblemsListValues()
        '10:
        On Error Resume Next
        '20:
        Types_Width = ReadSettingFromRegistry("ProblemsList", "Types_Width", "800")
        '30:
        Types_Height = ReadSettingFromRegistry("ProblemsList", "Types_Height", "600")
        '40:
        Types_WindowState = ReadSettingFromRegistry("ProblemsList", "Types_WindowState", "0")
        '50:
        Types_Col_Name = ReadSettingFromRegistry("ProblemsList", "Types_Col_Name", "140")
        '60:
        Types_Col_Category = ReadSettingFromRegistry("ProblemsList", "Types_Col_Category", "140")
        '70:
        Types_Col_Technician = ReadSettingFromRegistry("ProblemsList", "Types_Col_Technician", "100")
        '80:
        Types_Col_SLA = ReadSettingFromRegistry("ProblemsList", "Types_Col_SLA", "100")
        '90:
        Types_Col_Rate = ReadSettingFromRegistry("ProblemsList", "Types_Col_Rate", "60")
        '100:
        Categories_Col_Name = ReadSettingFromRegistry("ProblemsList", "Categories_Col_Name", "140")
        '110:
        Categories_Col_Rate = ReadSettingFromRegistry("ProblemsList", "Categories_Col_Rate", "60")
        '130:
        Err.Clear()
    End Sub
    ''' <summary>
    ''' Mirrors ReadProblemsListValues key for key, including the two Categories_ keys.
    ''' </summary>
    Public Sub SaveProblemsListValues()
        '10:
        On Error Resume Next
        '20:
        WriteSettingToRegistry("ProblemsList", "Types_Width", Types_Width)
        '30:
        WriteSettingToRegistry("ProblemsList", "Types_Height", Types_Height)
        '40:
        WriteSettingToRegistry("ProblemsList", "Types_WindowState", Types_WindowState)
        '50:
        WriteSettingToRegistry("ProblemsList", "Types_Col_Name", Types_Col_Name)
        '60:
        WriteSettingToRegistry("ProblemsList", "Types_Col_Category", Types_Col_Category)
        '70:
        WriteSettingToRegistry("ProblemsList", "Types_Col_Technician", Types_Col_Technician)
        '80:
        WriteSettingToRegistry("ProblemsList", "Types_Col_SLA", Types_Col_SLA)
        '90:
        WriteSettingToRegistry("ProblemsList", "Types_Col_Rate", Types_Col_Rate)
        '100:
        WriteSettingToRegistry("ProblemsList", "Categories_Col_Name", Categories_Col_Name)
        '110:
        WriteSettingToRegistry("ProblemsList", "Categories_Col_Rate", Categories_Col_Rate)
        '120:
        '130:
        Err.Clear()
        '140:
    End Sub
    ''' <summary>
    ''' Fallbacks give an 800 by 600 window and seven column widths; any single failed conversion
    ''' skips only its own field.
    ''' </summary>
    Public Sub ReadTechniciansListValues()
        '10:
        On Error Resume Next
        '20:
        Technicians_Width = ReadSettingFromRegistry("TechniciansList", "Technicians_Width", "800")
        '30:
        Technicians_Height = ReadSettingFromRegistry("TechniciansList", "Technicians_Height", "600")
        '40:
        Technicians_WindowState = ReadSettingFromRegistry("TechniciansList", "Technicians_WindowState", "0")
        '50:
        Technicians_Col_Name = ReadSettingFromRegistry("TechniciansList", "Technicians_Col_Name", "170")
        '60:
        Technicians_Col_Email = ReadSettingFromRegistry("TechniciansList", "Technicians_Col_Email", "170")
        '70:
        Technicians_Col_Rate = ReadSettingFromRegistry("TechniciansList", "Technicians_Col_Rate", "60")
        '80:
        Technicians_Col_Mobile = ReadSettingFromRegistry("TechniciansList", "Technicians_Col_Mobile", "100")
        '90:
        Technicians_Col_Supervisors = ReadSettingFromRegistry("TechniciansList", "Technicians_Col_Supervisors", "150")
        '100:
        Technicians_Col_SPLoginName = ReadSettingFromRegistry("TechniciansList", "Technicians_Col_SPLoginName", "100")
        '110:
        Technicians_Col_SPId = ReadSettingFromRegistry("TechniciansList", "Technicians_Col_SPId", "100")
        '120:
        Err.Clear()
    End Sub
    ''' <summary>
    ''' Each write is attempted even if an earlier one failed, because Resume Next continues with
    ''' the next statement.
    ''' </summary>
    Public Sub SaveTechniciansListValues()
        '10:
        On Error Resume Next
        '20:
        WriteSettingToRegistry("TechniciansList", "Technicians_Width", Technicians_Width)
        '30:
        WriteSettingToRegistry("TechniciansList", "Technicians_Height", Technicians_Height)
        '40:
        WriteSettingToRegistry("TechniciansList", "Technicians_WindowState", Technicians_WindowState)
        '50:
        WriteSettingToRegistry("TechniciansList", "Technicians_Col_Name", Technicians_Col_Name)
        '60:
        WriteSettingToRegistry("TechniciansList", "Technicians_Col_Email", Technicians_Col_Email)
        '70:
        WriteSettingToRegistry("TechniciansList", "Technicians_Col_Rate", Technicians_Col_Rate)
        WriteSettingToRegistry("TechniciansList", "Technicians_Col_Mobile", Technicians_Col_Mobile)
        '80:
        WriteSettingToRegistry("TechniciansList", "Technicians_Col_Supervisors", Technicians_Col_Supervisors)
        '90:
        WriteSettingToRegistry("TechniciansList", "Technicians_Col_SPLoginName", Technicians_Col_SPLoginName)
        '100:
        WriteSettingToRegistry("TechniciansList", "Technicians_Col_SPId", Technicians_Col_SPId)
        '110:
        Err.Clear()
        '120:
    End Sub

    ''' <summary>
    ''' Keys here carry no prefix, so the section name alone keeps them apart from the identical
    ''' keys in "KBMappingUI", whose fallbacks differ (700 by 500 there, 750 by 600 here).
    ''' </summary>
    Public Sub ReadMappingUIValues()
        '1:
        On Error Resume Next
        '2:
        TicketMappingUI_WindowState = ReadSettingFromRegistry("TicketMappingUI", "WindowState", "0")
        '3:
        TicketMappingUI_Width = ReadSettingFromRegistry("TicketMappingUI", "Width", "750")
        '4:
        TicketMappingUI_Height = ReadSettingFromRegistry("TicketMappingUI", "Height", "600")
        '15:
        TicketMappingUI_OutlookFieldWidth = ReadSettingFromRegistry("TicketMappingUI", "OutlookFieldWidth", "260")
        '16:
        TicketMappingUI_DataTypeWidth = ReadSettingFromRegistry("TicketMappingUI", "DataTypeWidth", "140")
        '17:
        TicketMappingUI_SharePointFieldWidth = ReadSettingFromRegistry("TicketMappingUI", "SharePointFieldWidth", "240")
        '18:
        Err.Clear()
    End Sub
    ''' <summary>
    ''' Writes columns before window values, unlike the Read; the order does not matter for matching
    ''' since each key is read by name.
    ''' </summary>
    Public Sub SaveMappingUIValues()
        '1:
        On Error Resume Next
        '2:
        WriteSettingToRegistry("TicketMappingUI", "OutlookFieldWidth", TicketMappingUI_OutlookFieldWidth)
        '3:
        WriteSettingToRegistry("TicketMappingUI", "DataTypeWidth", TicketMappingUI_DataTypeWidth)
        '4:
        WriteSettingToRegistry("TicketMappingUI", "SharePointFieldWidth", TicketMappingUI_SharePointFieldWidth)
        '15:
        WriteSettingToRegistry("TicketMappingUI", "WindowState", TicketMappingUI_WindowState)
        '16:
        WriteSettingToRegistry("TicketMappingUI", "Width", TicketMappingUI_Width)
        '17:
        WriteSettingToRegistry("TicketMappingUI", "Height", TicketMappingUI_Height)
        '18:
        Err.Clear()
        '19:
    End Sub
    ''' <summary>
    ''' Same keys as the ticket mapping, read from "KBMappingUI" with smaller fallbacks for size and
    ''' the first two columns.
    ''' </summary>
    Public Sub ReadKBMappingUIValues()
        '1:
        On Error Resume Next
        '2:
        KBMappingUI_WindowState = ReadSettingFromRegistry("KBMappingUI", "WindowState", "0")
        '3:
        KBMappingUI_Width = ReadSettingFromRegistry("KBMappingUI", "Width", "700")
        '4:
        KBMappingUI_Height = ReadSettingFromRegistry("KBMappingUI", "Height", "500")
        '15:
        KBMappingUI_OutlookFieldWidth = ReadSettingFromRegistry("KBMappingUI", "OutlookFieldWidth", "250")
        '16:
        KBMappingUI_DataTypeWidth = ReadSettingFromRegistry("KBMappingUI", "DataTypeWidth", "120")
        '17:
        KBMappingUI_SharePointFieldWidth = ReadSettingFromRegistry("KBMappingUI", "SharePointFieldWidth", "240")
        '18:
        Err.Clear()
    End Sub
    ''' <summary>
    ''' Must stay in step with ReadKBMappingUIValues on both section and key names.
    ''' </summary>
    Public Sub SaveKBMappingUIValues()
        '10:
        On Error Resume Next
        '20:
        WriteSettingToRegistry("KBMappingUI", "OutlookFieldWidth", KBMappingUI_OutlookFieldWidth)
        '30:
        WriteSettingToRegistry("KBMappingUI", "DataTypeWidth", KBMappingUI_DataTypeWidth)
        '40:
        WriteSettingToRegistry("KBMappingUI", "SharePointFieldWidth", KBMappingUI_SharePointFieldWidth)
        '50:
        WriteSettingToRegistry("KBMappingUI", "WindowState", KBMappingUI_WindowState)
        '60:
        WriteSettingToRegistry("KBMappingUI", "Width", KBMappingUI_Width)
        '70:
        WriteSettingToRegistry("KBMappingUI", "Height", KBMappingUI_Height)
        '80:
        Err.Clear()
        '90:
    End Sub

    ''' <summary>
    ''' Rebuilds the list from "|"-separated text, with empty fallback text; the separator must
    ''' match the one SaveOLAPManagerUIValues passes to ToText.
    ''' </summary>
    Public Sub ReadOLAPManagerUIValues()
        '10:
        On Error Resume Next
        '20:
        Dim cSection As String = ""
        '30:
        cSection = "OLAPManagerUI"
        '40:
        OLAPManagerUI_SharePointLists.FromString(ReadSettingFromRegistry(cSection, "SharePointLists", ""), "|")
        '50:
        Err.Clear()
    End Sub
    ''' <summary>
    ''' ToText uses the same "|" separator the Read passes to FromString, so the saved text can be
    ''' split back into the list.
    ''' </summary>
    Public Sub SaveOLAPManagerUIValues()
        '10:
        On Error Resume Next
        '20:
        Dim cSection As String = ""
        '30:
        cSection = "OLAPManagerUI"
        '40:
        WriteSettingToRegistry(cSection, "SharePointLists", OLAPManagerUI_SharePointLists.ToText("|", False))
        '50:
        Err.Clear()
        '60:
    End Sub

    ''' <summary>
    ''' The mode only chooses the section; every mode fills the same Search_ fields, so saving with
    ''' a different mode than the one last read copies those values into the other section, for
    ''' example reading Search then saving with AddToTicket writes SearchUI's values into
    ''' AddToTicketUI.
    ''' </summary>
    Public Sub ReadSearchUIValues(ByVal SearchMode As enSearchMode)
        '10:
        On Error Resume Next
        ' Fallback text for the Columns key at the end of this method: nine column names joined by
        ' colons, in the same form Search_Columns keeps.
        Dim cVisibleColumns As String = "AssignTo:DueDate:SenderName:SenderEmailAddress:ProblemCategory:ProblemType:ProblemStatus:Importance:Created"
        '20:
        Dim cSection As String = ""
        '30:
        Select Case SearchMode
            ' SaveSearchUIValues uses the same mode-to-section mapping, which must stay identical
            ' here for saved values to be found again.
            Case enSearchMode.Search
                '40:
                cSection = "SearchUI"
                '50:
            Case enSearchMode.AddToTicket
                '60:
                cSection = "AddToTicketUI"
                '70:
            Case enSearchMode.SummaryReport
                '80:
                cSection = "SummaryReportsUI"
                '90:
        End Select
        '100:
        Search_GroupByIndex = ReadSettingFromRegistry(cSection, "GroupByIndex", "2")
        '110:
        Search_Scope = ReadSettingFromRegistry(cSection, "Scope", "0")
        '120:
        Search_TimePeriodIndex = ReadSettingFromRegistry(cSection, "TimePeriodIndex", "0")
        '130:
        Search_TicketsTypeIndex = ReadSettingFromRegistry(cSection, "TicketsTypeIndex", "0")
        '140:
        Search_SortingColumnName = ReadSettingFromRegistry(cSection, "SortingColumnName", "")
        '150:
        Search_SortingColumnOrder = ReadSettingFromRegistry(cSection, "SortingColumnOrder", "")
        ' String fields take the stored text as it is, so these reads cannot fail on conversion
        ' the way the Integer ones can.
        Search_SharePointList = ReadSettingFromRegistry(cSection, "SharePointList", "")
        '160:
        Search_SearchByIndex = ReadSettingFromRegistry(cSection, "SearchByIndex", "0")
        '170:
        Search_SharePointLists.FromString(ReadSettingFromRegistry(cSection, "SharePointLists", ""), "|")
        '180:
        Search_TimeSpentOperatorIndex = ReadSettingFromRegistry(cSection, "TimeSpentOperatorIndex", "0")
        '190:
        Search_WindowState = ReadSettingFromRegistry(cSection, "WindowState", "0")
        '200:
        Search_Width = ReadSettingFromRegistry(cSection, "Width", "900")
        '210:
        Search_Height = ReadSettingFromRegistry(cSection, "Height", "670")
        '220:
        Search_Columns = ReadSettingFromRegistry(cSection, "Columns", cVisibleColumns)
        '230:
        Search_ColumnsWidths = ReadSettingFromRegistry(cSection, "ColumnsWidths", "")
        '240:
        Err.Clear()
    End Sub
    ''' <summary>
    ''' Window fallbacks are 900 by 670, the same as the search window's, and the column fallbacks
    ''' range from 120 to 200.
    ''' </summary>
    Public Sub ReadAutoMonitoringUIValues()
        '10:
        On Error Resume Next
        '20:
        Dim cSection As String = "AutoEmailMonitoringUI"
        '110:
        AutoMonitoring_FolderWidth = ReadSettingFromRegistry(cSection, "FolderWidth", "200")
        '120:
        AutoMonitoring_CategoryWidth = ReadSettingFromRegistry(cSection, "CategoryWidth", "120")
        '130:
        AutoMonitoring_TypeWidth = ReadSettingFromRegistry(cSection, "TypeWidth", "120")
        '140:
        AutoMonitoring_StatusWidth = ReadSettingFromRegistry(cSection, "StatusWidth", "120")
        '150:
        AutoMonitoring_TechniciansWidth = ReadSettingFromRegistry(cSection, "TechniciansWidth", "150")
        '160:
        AutoMonitoring_SharePointListWidth = ReadSettingFromRegistry(cSection, "SharePointListWidth", "150")
        ' Sits between the SharePoint list width and the window state in both this method and its
        ' Save, which uses the same keys.
        AutoMonitoring_ServiceLevelWidth = ReadSettingFromRegistry(cSection, "ServiceLevelWidth", "120")
        '190:
        AutoMonitoring_WindowState = ReadSettingFromRegistry(cSection, "WindowState", "0")
        '200:
        AutoMonitoring_Width = ReadSettingFromRegistry(cSection, "Width", "900")
        '210:
        AutoMonitoring_Height = ReadSettingFromRegistry(cSection, "Height", "670")
        '240:
        Err.Clear()
    End Sub
    ''' <summary>
    ''' Writes the ten keys ReadAutoMonitoringUIValues reads, in the same section.
    ''' </summary>
    Public Sub SaveAutoMonitoringUIValues()
        '10:
        On Error Resume Next
        '20:
        Dim cSection As String = "AutoEmailMonitoringUI"
        '110:
        WriteSettingToRegistry(cSection, "FolderWidth", AutoMonitoring_FolderWidth)
        '120:
        WriteSettingToRegistry(cSection, "CategoryWidth", AutoMonitoring_CategoryWidth)
        '130:
        WriteSettingToRegistry(cSection, "TypeWidth", AutoMonitoring_TypeWidth)
        '140:
        WriteSettingToRegistry(cSection, "StatusWidth", AutoMonitoring_StatusWidth)
        '150:
        WriteSettingToRegistry(cSection, "TechniciansWidth", AutoMonitoring_TechniciansWidth)
        '160:
        WriteSettingToRegistry(cSection, "SharePointListWidth", AutoMonitoring_SharePointListWidth)
        '220:
        WriteSettingToRegistry(cSection, "ServiceLevelWidth", AutoMonitoring_ServiceLevelWidth)
        '190:
        WriteSettingToRegistry(cSection, "WindowState", AutoMonitoring_WindowState)
        '200:
        WriteSettingToRegistry(cSection, "Width", AutoMonitoring_Width)
        '210:
        WriteSettingToRegistry(cSection, "Height", AutoMonitoring_Height)
        '240:
        Err.Clear()
        '250:
    End Sub

    ''' <summary>
    ''' Remembers one site text for the dialog; the Save method below writes it under the same
    ''' section and key.
    ''' </summary>
    Public Sub ReadLastSPSiteInEditTicketIDDialogUI()
        On Error Resume Next

        ' Fallback is empty text, so on first use the field gets whatever the store returns for a
        ' missing value rather than staying Nothing.
        EditTicketID_Site = ReadSettingFromRegistry("EditTicketIDUI", "Site", "")

        ' Clears any error the read raised so it does not surface later through Err.
        Err.Clear()
    End Sub

    Public Sub SaveLastSPSiteInEditTicketIDDialogUI()
        On Error Resume Next

        ' Writes whatever the field holds, including Nothing if the Read never ran.
        WriteSettingToRegistry("EditTicketIDUI", "Site", EditTicketID_Site)

        Err.Clear()
    End Sub

    ''' <summary>
    ''' Writes the shared Search_ fields to the section the given mode selects, regardless of which
    ''' mode they were read under.
    ''' </summary>
    Public Sub SaveSearchUIValues(ByVal SearchMode As enSearchMode)
        '10:
        On Error Resume Next
        '20:
        Dim cSection As String = ""
        '30:
        Select Case SearchMode
            ' Same three cases as in ReadSearchUIValues; both methods must list the same modes
            ' with the same sections.
            Case enSearchMode.Search
                '40:
                cSection = "SearchUI"
                '50:
            Case enSearchMode.AddToTicket
                '60:
                cSection = "AddToTicketUI"
                '70:
            Case enSearchMode.SummaryReport
                '80:
                cSection = "SummaryReportsUI"
                '90:
        End Select
        '100:
        WriteSettingToRegistry(cSection, "GroupByIndex", Search_GroupByIndex)
        '110:
        WriteSettingToRegistry(cSection, "Scope", Search_Scope)
        '120:
        WriteSettingToRegistry(cSection, "TimePeriodIndex", Search_TimePeriodIndex)
        '130:
        WriteSettingToRegistry(cSection, "TicketsTypeIndex", Search_TicketsTypeIndex)
        '140:
        WriteSettingToRegistry(cSection, "SortingColumnName", Search_SortingColumnName)
        '150:
        WriteSettingToRegistry(cSection, "SortingColumnOrder", Search_SortingColumnOrder)
        ' Singular SharePointList is plain text, kept apart from the "|"-joined SharePointLists
        ' written a few lines below.
        WriteSettingToRegistry(cSection, "SharePointList", Search_SharePointList)
        '160:
        WriteSettingToRegistry(cSection, "SearchByIndex", Search_SearchByIndex)
        '170:
        WriteSettingToRegistry(cSection, "SharePointLists", Search_SharePointLists.ToText("|", False))
        '180:
        WriteSettingToRegistry(cSection, "TimeSpentOperatorIndex", Search_TimeSpentOperatorIndex)
        '190:
        WriteSettingToRegistry(cSection, "WindowState", Search_WindowState)
        '200:
        WriteSettingToRegistry(cSection, "Width", Search_Width)
        '210:
        WriteSettingToRegistry(cSection, "Height", Search_Height)
        '220:
        WriteSettingToRegistry(cSection, "Columns", Search_Columns)
        '230:
        WriteSettingToRegistry(cSection, "ColumnsWidths", Search_ColumnsWidths)
        '240:
        Err.Clear()
        '250:
    End Sub

    ''' <summary>
    ''' SelectedFormat falls back to 2 while ArticleNaming and WindowState fall back to 0, and the
    ''' window to 720 by 520.
    ''' </summary>
    Public Sub ReadSelectKBUIValues()
        '10:
        On Error Resume Next

        ' These five reads carry no labels but still run under Resume Next, so each can fail
        ' alone.
        SelectKB_SelectedFormat = ReadSettingFromRegistry("SelectKBUI", "SelectedFormat", "2")
        SelectKB_ArticleNaming = ReadSettingFromRegistry("SelectKBUI", "ArticleNaming", "0")
        SelectKB_WindowState = ReadSettingFromRegistry("SelectKBUI", "WindowState", "0")
        SelectKB_Width = ReadSettingFromRegistry("SelectKBUI", "Width", "720")
        SelectKB_Height = ReadSettingFromRegistry("SelectKBUI", "Height", "520")
        '20:
        Err.Clear()
    End Sub

    ''' <summary>
    ''' Writes back the five SelectKB values under "SelectKBUI", matching the Read's keys.
    ''' </summary>
    Public Sub SaveSelectKBUIValues()
        '10:
        On Error Resume Next
        '20:
        WriteSettingToRegistry("SelectKBUI", "SelectedFormat", SelectKB_SelectedFormat)
        '30:
        WriteSettingToRegistry("SelectKBUI", "ArticleNaming", SelectKB_ArticleNaming)
        '40:
        WriteSettingToRegistry("SelectKBUI", "WindowState", SelectKB_WindowState)
        '50:
        WriteSettingToRegistry("SelectKBUI", "Width", SelectKB_Width)
        '60:
        WriteSettingToRegistry("SelectKBUI", "Height", SelectKB_Height)
        '70:
        Err.Clear()
        '80:
    End Sub

    ''' <summary>
    ''' Uses the keys "Width" and "Height" in its own section; the SharePoint site dialog uses the
    ''' same keys and fallbacks (530 by 500) in "SPSiteDialogUI".
    ''' </summary>
    Public Sub ReadSPListDialogUIValues()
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
    ''' Must keep the section "SPListDialogUI" so the sizes do not land in the site dialog's
    ''' section.
    ''' </summary>
    Public Sub SaveSPListDialogUIValues()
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
    ''' Same shape as the list dialog's Read but in "SPSiteDialogUI", so the two dialogs keep
    ''' separate sizes.
    ''' </summary>
    Public Sub ReadSPSiteDialogUIValues()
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
    ''' Writes to "SPSiteDialogUI", matching ReadSPSiteDialogUIValues.
    ''' </summary>
    Public Sub SaveSPSiteDialogUIValues()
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
    ''' Four column widths with fallbacks 120, 100, 100 and 100; each failed conversion leaves only
    ''' its own field unchanged.
    ''' </summary>
    Public Sub ReadSLAListValues()
        '10:
        On Error Resume Next
        '20:
        SLA_Col_Name = ReadSettingFromRegistry("SLAList", "SLA_Col_Name", "120")
        '30:
        SLA_Col_Priority = ReadSettingFromRegistry("SLAList", "SLA_Col_Priority", "100")
        '40:
        SLA_Col_Response = ReadSettingFromRegistry("SLAList", "SLA_Col_response", "100")

        ' Still covered by the On Error Resume Next at the top of the method.
        SLA_Col_Due = ReadSettingFromRegistry("SLAList", "SLA_Col_Due", "100")
        '50:
        Err.Clear()

    End Sub

    ''' <summary>
    ''' No error trap: a failed write raises to the caller and the writes after it do not run,
    ''' unlike the other list Save methods.
    ''' </summary>
    Public Sub SaveSLAListvalues()

        WriteSettingToRegistry("SLAList", "SLA_Col_Name", SLA_Col_Name)
        WriteSettingToRegistry("SLAList", "SLA_Col_Priority", SLA_Col_Priority)
        WriteSettingToRegistry("SLAList", "SLA_Col_Response", SLA_Col_Response)
        WriteSettingToRegistry("SLAList", "SLA_Col_Due", SLA_Col_Due)

    End Sub

End Class
