''' <summary>
''' Window and list layout and the last folders used, kept in HKCU\Software\PeldeNor\MBTEMLC\UISettings.
''' </summary>
Public Class cUISettings
    Public Col_Subject As Integer
    Public Col_From As Integer
    Public Col_To As Integer
    Public Col_Cc As Integer
    Public Col_Received As Integer
    Public Col_Size As Integer
    Public Form_Width As Integer
    Public Form_Height As Integer
    Public WindowState As Integer
    Public intSplitterPST As Integer
    Public strPSTFolder As String = ""
    Public FolderDestinationFolder As String = ""

    Public Sub ReadUICommon()
10:     On Error Resume Next
20:     Col_Subject = CInt(ReadSettingFromRegistry("UISettings", "Col_Subject", "300"))
25:     Col_From = CInt(ReadSettingFromRegistry("UISettings", "Col_From", "150"))
26:     Col_To = CInt(ReadSettingFromRegistry("UISettings", "Col_To", "150"))
27:     Col_Cc = CInt(ReadSettingFromRegistry("UISettings", "Col_Cc", "100"))
30:     Col_Received = CInt(ReadSettingFromRegistry("UISettings", "Col_Received", "200"))
40:     Col_Size = CInt(ReadSettingFromRegistry("UISettings", "Col_Size", "100"))
50:     Form_Width = CInt(ReadSettingFromRegistry("UISettings", "Form_Width", "800"))
60:     Form_Height = CInt(ReadSettingFromRegistry("UISettings", "Form_Height", "600"))
70:     WindowState = CInt(ReadSettingFromRegistry("UISettings", "WindowState", "0"))
80:     intSplitterPST = CInt(ReadSettingFromRegistry("UISettings", "intSplitterPST", "250"))
100:    strPSTFolder = ReadSettingFromRegistry("UISettings", "strPSTFolder", "")
110:    FolderDestinationFolder = ReadSettingFromRegistry("UISettings", "FolderDestinationFolder", "")
120:    Err.Clear()
    End Sub

    Public Sub SaveUICommon()
10:     On Error Resume Next
20:     WriteSettingToRegistry("UISettings", "Col_Subject", CStr(Col_Subject))
25:     WriteSettingToRegistry("UISettings", "Col_From", CStr(Col_From))
26:     WriteSettingToRegistry("UISettings", "Col_To", CStr(Col_To))
27:     WriteSettingToRegistry("UISettings", "Col_Cc", CStr(Col_Cc))
30:     WriteSettingToRegistry("UISettings", "Col_Received", CStr(Col_Received))
40:     WriteSettingToRegistry("UISettings", "Col_Size", CStr(Col_Size))
50:     WriteSettingToRegistry("UISettings", "Form_Width", CStr(Form_Width))
60:     WriteSettingToRegistry("UISettings", "Form_Height", CStr(Form_Height))
70:     WriteSettingToRegistry("UISettings", "WindowState", CStr(WindowState))
80:     WriteSettingToRegistry("UISettings", "intSplitterPST", CStr(intSplitterPST))
100:    WriteSettingToRegistry("UISettings", "strPSTFolder", strPSTFolder)
110:    WriteSettingToRegistry("UISettings", "FolderDestinationFolder", FolderDestinationFolder)
120:    Err.Clear()
    End Sub
End Class
