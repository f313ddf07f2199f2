''' <summary>
''' Window and list layout, sorting and the last folders used, kept in
''' HKCU\Software\PeldeNor\MBOXTMC\UISettings.
''' </summary>
Public Class cUISettings
    Public Col_Subject As Integer
    Public Col_From As Integer
    Public Col_To As Integer
    Public Col_Cc As Integer
    Public Col_Received As Integer
    Public Form_Width As Integer
    Public Form_Height As Integer
    Public WindowState As Integer
    Public intSplitterPST As Integer
    Public intSplitterPreview As Integer
    Public intEmailPreview As Integer
    Public blnVerticalPreview As Boolean
    Public SortingColumnName As String = ""
    Public SortingColumnOrder As String = ""
    Public strPSTFolder As String = ""
    Public EmailDestinationFolder As String = ""
    Public FolderDestinationFolder As String = ""

    Public Sub ReadUICommon()
        On Error Resume Next
        Col_Subject = CInt(ReadSettingFromRegistry("UISettings", "Col_Subject", "250"))
        Col_From = CInt(ReadSettingFromRegistry("UISettings", "Col_From", "150"))
        Col_To = CInt(ReadSettingFromRegistry("UISettings", "Col_To", "150"))
        Col_Cc = CInt(ReadSettingFromRegistry("UISettings", "Col_Cc", "100"))
        Col_Received = CInt(ReadSettingFromRegistry("UISettings", "Col_Received", "150"))
        Form_Width = CInt(ReadSettingFromRegistry("UISettings", "Form_Width", "900"))
        Form_Height = CInt(ReadSettingFromRegistry("UISettings", "Form_Height", "600"))
        WindowState = CInt(ReadSettingFromRegistry("UISettings", "WindowState", "0"))
        intSplitterPST = CInt(ReadSettingFromRegistry("UISettings", "intSplitterPST", "250"))
        intSplitterPreview = CInt(ReadSettingFromRegistry("UISettings", "intSplitterPreview", "300"))
        intEmailPreview = CInt(ReadSettingFromRegistry("UISettings", "intEmailPreview", "1"))
        blnVerticalPreview = CBool(ReadSettingFromRegistry("UISettings", "blnVerticalPreview", "False"))
        SortingColumnName = ReadSettingFromRegistry("UISettings", "SortingColumnName", "")
        SortingColumnOrder = ReadSettingFromRegistry("UISettings", "SortingColumnOrder", "")
        strPSTFolder = ReadSettingFromRegistry("UISettings", "strPSTFolder", "")
        EmailDestinationFolder = ReadSettingFromRegistry("UISettings", "EmailDestinationFolder", "")
        FolderDestinationFolder = ReadSettingFromRegistry("UISettings", "FolderDestinationFolder", "")
        Err.Clear()
    End Sub

    Public Sub SaveUICommon()
        On Error Resume Next
        WriteSettingToRegistry("UISettings", "Col_Subject", CStr(Col_Subject))
        WriteSettingToRegistry("UISettings", "Col_From", CStr(Col_From))
        WriteSettingToRegistry("UISettings", "Col_To", CStr(Col_To))
        WriteSettingToRegistry("UISettings", "Col_Cc", CStr(Col_Cc))
        WriteSettingToRegistry("UISettings", "Col_Received", CStr(Col_Received))
        WriteSettingToRegistry("UISettings", "Form_Width", CStr(Form_Width))
        WriteSettingToRegistry("UISettings", "Form_Height", CStr(Form_Height))
        WriteSettingToRegistry("UISettings", "WindowState", CStr(WindowState))
        WriteSettingToRegistry("UISettings", "intSplitterPST", CStr(intSplitterPST))
        WriteSettingToRegistry("UISettings", "intSplitterPreview", CStr(intSplitterPreview))
        WriteSettingToRegistry("UISettings", "intEmailPreview", CStr(intEmailPreview))
        WriteSettingToRegistry("UISettings", "blnVerticalPreview", CStr(blnVerticalPreview))
        WriteSettingToRegistry("UISettings", "SortingColumnName", CStr(SortingColumnName))
        WriteSettingToRegistry("UISettings", "SortingColumnOrder", CStr(SortingColumnOrder))
        WriteSettingToRegistry("UISettings", "strPSTFolder", CStr(strPSTFolder))
        WriteSettingToRegistry("UISettings", "EmailDestinationFolder", CStr(EmailDestinationFolder))
        WriteSettingToRegistry("UISettings", "FolderDestinationFolder", CStr(FolderDestinationFolder))
        Err.Clear()
    End Sub
End Class
