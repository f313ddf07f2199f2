' Keeps the remembered window sizes, window states, column widths and option choices for several
' dialogs, and moves them to and from the registry. Each dialog area has a Read method that fills
' the public fields from one registry section and a Save method that writes the same fields back
' under the same section and value names. The fields are shared state: a caller runs the Read
' method before building its form from them, copies the form's state back into the fields, then
' runs the matching Save. Most methods skip errors, so one bad value does not stop the others from
' loading or saving.
Imports PeldeNor.Captions
Imports PeldeNor.Timer
Imports PeldeNor.Sharepoint
Imports PeldeNor.TicketFieldsMapping

Public Class cUISettings

    ' for SelectKBUI
    Public SelectKB_Width, SelectKB_Height, SelectKB_WindowState As Integer
    Public SelectKB_Preview As Integer
    Public SelectKB_SendDirectly As Integer
    Public SelectKB_ArticleNaming As Integer
    Public SelectKB_SelectedFormat As Integer
    ''' <summary>
    ''' Created together with the instance, so FromString and ToText can be called on it without
    ''' first checking for Nothing.
    ''' </summary>
    Public SelectKB_SharePointLists As New PeldeNor.TeamIssueTrackerHelper.cSingleList  ' site1|list1
    Public SelectedKB_Orientation As Integer

    ' list of problem types/Categories
    Public Types_Width, Types_Height, Types_WindowState As Integer
    Public Types_Col_Name As Integer
    Public Types_Col_Category As Integer

    Public Categories_Col_Name As Integer
    Public Categories_Col_Rate As Integer

    ' for TicketMappingUI
    Public TicketMappingUI_OutlookFieldWidth As Integer
    Public TicketMappingUI_DataTypeWidth As Integer
    Public TicketMappingUI_SharePointFieldWidth As Integer

    Public TicketMappingUI_WindowState As Integer
    Public TicketMappingUI_Width, TicketMappingUI_Height As Integer

    ' KBForm
    Public KBForm_Layout As Integer

    ' for EditTicketIDUI
    Public EditTicketID_Site As String

    ' ------------------- EditTicketID_Site ---------------------------------
    Public Sub ReadLastSPSiteInEditTicketIDDialogUI()
        ' If the read fails, the error is skipped and EditTicketID_Site keeps its previous value,
        ' which is Nothing on a fresh instance.
        On Error Resume Next

        EditTicketID_Site = ReadSettingFromRegistry("EditTicketIDUI", "Site", "")

        ' Clears any error skipped above so the caller's Err object does not still report it after
        ' this method returns.
        Err.Clear()
    End Sub

    Public Sub SaveLastSPSiteInEditTicketIDDialogUI()
        On Error Resume Next

        WriteSettingToRegistry("EditTicketIDUI", "Site", EditTicketID_Site)

        Err.Clear()
    End Sub

    ' ------------------- TicketMappingUI ---------------------------------
    Public Sub ReadMappingUIValues()
1:
        On Error Resume Next

2:
        ' The last argument is the fallback text. The returned string is converted when it is
        ' assigned to the Integer field, so "0" becomes 0. Stored text such as "abc" fails that
        ' conversion, the error is skipped, and the field keeps its old value.
        TicketMappingUI_WindowState = ReadSettingFromRegistry("TicketMappingUI", "WindowState", "0")

3:
        TicketMappingUI_Width = ReadSettingFromRegistry("TicketMappingUI", "Width", "750")

4:
        TicketMappingUI_Height = ReadSettingFromRegistry("TicketMappingUI", "Height", "600")

15:
        TicketMappingUI_OutlookFieldWidth = ReadSettingFromRegistry("TicketMappingUI", "OutlookFieldWidth", "260")
16:
        TicketMappingUI_DataTypeWidth = ReadSettingFromRegistry("TicketMappingUI", "DataTypeWidth", "140")
17:
        TicketMappingUI_SharePointFieldWidth = ReadSettingFromRegistry("TicketMappingUI", "SharePointFieldWidth", "240")

18:
        Err.Clear()
    End Sub

    Public Sub SaveMappingUIValues()
1:
        On Error Resume Next

2:
        ' Each field is written under the same section and value name that ReadMappingUIValues
        ' reads, which is what lets a save and a later read restore it. The writes do not depend
        ' on each other, so their order does not matter.
        WriteSettingToRegistry("TicketMappingUI", "OutlookFieldWidth", TicketMappingUI_OutlookFieldWidth)
3:
        WriteSettingToRegistry("TicketMappingUI", "DataTypeWidth", TicketMappingUI_DataTypeWidth)
4:
        WriteSettingToRegistry("TicketMappingUI", "SharePointFieldWidth", TicketMappingUI_SharePointFieldWidth)

15:
        WriteSettingToRegistry("TicketMappingUI", "WindowState", TicketMappingUI_WindowState)

16:
        WriteSettingToRegistry("TicketMappingUI", "Width", TicketMappingUI_Width)

17:
        WriteSettingToRegistry("TicketMappingUI", "Height", TicketMappingUI_Height)

18:
        Err.Clear()
19:
    End Sub

    ' ------------------- KBForm ---------------------------------
    Public Sub ReadKBFormValues()
10:
        On Error Resume Next

20:
        ' The section "KBFormUI" and value "KBForm_Layout" must match SaveKBFormvalues exactly, or
        ' the saved layout is never found again.
        KBForm_Layout = ReadSettingFromRegistry("KBFormUI", "KBForm_Layout", "0")

50:
        Err.Clear()
    End Sub

    Public Sub SaveKBFormvalues()
        ' This method has no On Error Resume Next, so a failure in the write reaches the caller
        ' instead of being skipped.
        WriteSettingToRegistry("KBFormUI", "KBForm_Layout", KBForm_Layout)
    End Sub


    ' ------------------- ProblemsListUI ---------------------------------
    Public Sub ReadProblemsListValues()
10:
        On Error Resume Next

20:
        Types_Width = ReadSettingFromRegistry("ProblemsList", "Types_Width", "800")

30:
        Types_Height = ReadSettingFromRegistry("ProblemsList", "Types_Height", "600")

40:
        Types_WindowState = ReadSettingFromRegistry("ProblemsList", "Types_WindowState", "0")

50:
        ' The Types and Categories lists share the "ProblemsList" section, and the prefix in each
        ' value name keeps their columns apart.
        Types_Col_Name = ReadSettingFromRegistry("ProblemsList", "Types_Col_Name", "140")

60:
        Types_Col_Category = ReadSettingFromRegistry("ProblemsList", "Types_Col_Category", "140")

100:
        Categories_Col_Name = ReadSettingFromRegistry("ProblemsList", "Categories_Col_Name", "140")

110:
        Categories_Col_Rate = ReadSettingFromRegistry("ProblemsList", "Categories_Col_Rate", "60")

130:
        Err.Clear()
    End Sub

    Public Sub SaveProblemsListValues()
10:
        On Error Resume Next

20:
        WriteSettingToRegistry("ProblemsList", "Types_Width", Types_Width)

30:
        WriteSettingToRegistry("ProblemsList", "Types_Height", Types_Height)

40:
        WriteSettingToRegistry("ProblemsList", "Types_WindowState", Types_WindowState)

50:
        WriteSettingToRegistry("ProblemsList", "Types_Col_Name", Types_Col_Name)

60:
        WriteSettingToRegistry("ProblemsList", "Types_Col_Category", Types_Col_Category)

100:
        WriteSettingToRegistry("ProblemsList", "Categories_Col_Name", Categories_Col_Name)

110:
        WriteSettingToRegistry("ProblemsList", "Categories_Col_Rate", Categories_Col_Rate)

130:
        Err.Clear()
140:
    End Sub


    ' ------------------- SelectKBUI ---------------------------------
    Public Sub ReadSelectKBUIValues()
10:
        On Error Resume Next

        SelectKB_SendDirectly = ReadSettingFromRegistry("SelectKBUI", "SendDirectly", "0")

        ' SelectedFormat falls back to 2, while SendDirectly, Preview and ArticleNaming fall back
        ' to 0.
        SelectKB_SelectedFormat = ReadSettingFromRegistry("SelectKBUI", "SelectedFormat", "2")

        SelectKB_Preview = ReadSettingFromRegistry("SelectKBUI", "Preview", "0")

        SelectKB_ArticleNaming = ReadSettingFromRegistry("SelectKBUI", "ArticleNaming", "0")

        SelectKB_WindowState = ReadSettingFromRegistry("SelectKBUI", "WindowState", "0")

        SelectKB_Width = ReadSettingFromRegistry("SelectKBUI", "Width", "640")

        SelectKB_Height = ReadSettingFromRegistry("SelectKBUI", "Height", "480")

        'orientation
        SelectedKB_Orientation = ReadSettingFromRegistry("SelectKBUI", "Orientation", "1")


        ' FromString splits the stored text on "|", and SaveSelectKBUIValues rebuilds it with
        ' ToText using the same separator. If one separator changed without the other, the list
        ' would be read back wrongly.
        SelectKB_SharePointLists.FromString(ReadSettingFromRegistry("SelectKBUI", "SharePointLists", ""), "|")


20:
        Err.Clear()
    End Sub

    Public Sub SaveSelectKBUIValues()
10:
        On Error Resume Next

20:
        WriteSettingToRegistry("SelectKBUI", "SendDirectly", SelectKB_SendDirectly)

30:
        WriteSettingToRegistry("SelectKBUI", "SelectedFormat", SelectKB_SelectedFormat)

40:
        WriteSettingToRegistry("SelectKBUI", "Preview", SelectKB_Preview)

50:
        WriteSettingToRegistry("SelectKBUI", "ArticleNaming", SelectKB_ArticleNaming)

60:
        WriteSettingToRegistry("SelectKBUI", "WindowState", SelectKB_WindowState)

70:
        WriteSettingToRegistry("SelectKBUI", "Width", SelectKB_Width)

80:
        WriteSettingToRegistry("SelectKBUI", "Height", SelectKB_Height)

90:
        WriteSettingToRegistry("SelectKBUI", "Orientation", SelectedKB_Orientation)

100:
        ' If ToText raises an error, WriteSettingToRegistry is never reached for this value, so
        ' the value already in the registry stays as it was.
        WriteSettingToRegistry("SelectKBUI", "SharePointLists", SelectKB_SharePointLists.ToText("|"))

110:
        Err.Clear()
120:
    End Sub

End Class
