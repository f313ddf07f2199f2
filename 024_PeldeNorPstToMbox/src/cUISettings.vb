''' <summary>
''' Window and list layout and the last folders used, kept in HKCU\Software\PeldeNor\PTMBOXC\UISettings.
''' </summary>
Public Class cUISettings
    Public Col_Subject As Integer
    Public Col_From As Integer
    Public Col_To As Integer
    Public Col_Cc As Integer
    Public Col_Received As Integer
    Public Col_Size As Integer
    Public Col_MessageClass As Integer
    Public SortingColumnName As String = ""
    Public SortingColumnOrder As Integer
    Public Form_Width As Integer
    Public Form_Height As Integer
    Public WindowState As Integer
    Public intSplitterPST As Integer
    Public strPSTFolder As String = ""
    Public FolderDestinationFolder As String = ""
    Public EmailDestinationFolder As String = ""

    Public Sub ReadUICommon()
10:     On Error Resume Next
20:     Col_Subject = CInt(ReadSettingFromRegistry("UISettings", "Col_Subject", "250"))
30:     Col_From = CInt(ReadSettingFromRegistry("UISettings", "Col_From", "150"))
40:     Col_To = CInt(ReadSettingFromRegistry("UISettings", "Col_To", "150"))
50:     Col_Cc = CInt(ReadSettingFromRegistry("UISettings", "Col_Cc", "100"))
60:     Col_Received = CInt(ReadSettingFromRegistry("UISettings", "Col_Received", "150"))
70:     Col_Size = CInt(ReadSettingFromRegistry("UISettings", "Col_Size", "80"))
80:     Col_MessageClass = CInt(ReadSettingFromRegistry("UISettings", "Col_MessageClass", "100"))
90:     SortingColumnName = ReadSettingFromRegistry("UISettings", "SortingColumnName", "")
100:    SortingColumnOrder = CInt(ReadSettingFromRegistry("UISettings", "SortingColumnOrder", "0"))
110:    Form_Width = CInt(ReadSettingFromRegistry("UISettings", "Form_Width", "900"))
120:    Form_Height = CInt(ReadSettingFromRegistry("UISettings", "Form_Height", "650"))
130:    WindowState = CInt(ReadSettingFromRegistry("UISettings", "WindowState", "0"))
140:    intSplitterPST = CInt(ReadSettingFromRegistry("UISettings", "intSplitterPST", "250"))
150:    strPSTFolder = ReadSettingFromRegistry("UISettings", "strPSTFolder", "")
160:    FolderDestinationFolder = ReadSettingFromRegistry("UISettings", "FolderDestinationFolder", "")
170:    EmailDestinationFolder = ReadSettingFromRegistry("UISettings", "EmailDestinationFolder", "")
180:    Err.Clear()
    End Sub

    Public Sub SaveUICommon()
10:     On Error Resume Next
20:     WriteSettingToRegistry("UISettings", "Col_Subject", CStr(Col_Subject))
30:     WriteSettingToRegistry("UISettings", "Col_From", CStr(Col_From))
40:     WriteSettingToRegistry("UISettings", "Col_To", CStr(Col_To))
50:     WriteSettingToRegistry("UISettings", "Col_Cc", CStr(Col_Cc))
60:     WriteSettingToRegistry("UISettings", "Col_Received", CStr(Col_Received))
70:     WriteSettingToRegistry("UISettings", "Col_Size", CStr(Col_Size))
80:     WriteSettingToRegistry("UISettings", "Col_MessageClass", CStr(Col_MessageClass))
90:     WriteSettingToRegistry("UISettings", "SortingColumnName", SortingColumnName)
100:    WriteSettingToRegistry("UISettings", "SortingColumnOrder", CStr(SortingColumnOrder))
110:    WriteSettingToRegistry("UISettings", "Form_Width", CStr(Form_Width))
120:    WriteSettingToRegistry("UISettings", "Form_Height", CStr(Form_Height))
130:    WriteSettingToRegistry("UISettings", "WindowState", CStr(WindowState))
140:    WriteSettingToRegistry("UISettings", "intSplitterPST", CStr(intSplitterPST))
150:    WriteSettingToRegistry("UISettings", "strPSTFolder", strPSTFolder)
160:    WriteSettingToRegistry("UISettings", "FolderDestinationFolder", FolderDestinationFolder)
170:    WriteSettingToRegistry("UISettings", "EmailDestinationFolder", EmailDestinationFolder)
180:    Err.Clear()
    End Sub
End Class
