''' <summary>
''' Keeps the UI's window size and state, list column widths, splitter position and folder paths,
''' and moves them to and from the "UISettings" section with ReadSettingFromRegistry and
''' WriteSettingToRegistry. ReadUICommon fills the fields and passes a fallback for each, such as
''' 800 by 600 for the form. SaveUICommon writes the same eleven keys back, so a key renamed in one
''' method must be renamed in the other. Both methods go on past a failing step and clear Err at the
''' end.
''' </summary>
Public Class cUISettings
    ' common UI Settings
    Public Col_Subject As Integer
    Public Col_From As Integer
    Public Col_Size As Integer
    Public Form_Width As Integer
    Public Form_Height As Integer
    Public WindowState As Integer
    Public intSplitterPST As Integer
    Public strDestinationFolder As String
    Public strPSTFolder As String
    Public FolderDestinationFolder As String
    Public EmailDestinationFolder As String
    ''' <summary>
    ''' Fallbacks are passed as strings and converted on assignment to the Integer fields; if a
    ''' conversion fails, On Error Resume Next skips the assignment, so the field keeps its earlier
    ''' value.
    ''' </summary>
    Sub ReadUICommon()
10:     On Error Resume Next
100:    FolderDestinationFolder = ReadSettingFromRegistry("UISettings", "FolderDestinationFolder", "")
120:    EmailDestinationFolder = ReadSettingFromRegistry("UISettings", "EmailDestinationFolder", "")
130:    Col_Subject = ReadSettingFromRegistry("UISettings", "Col_Subject", "250")
140:    Col_From = ReadSettingFromRegistry("UISettings", "Col_From", "150")
170:    Col_Size = ReadSettingFromRegistry("UISettings", "Col_Size", "100")
190:    Form_Width = ReadSettingFromRegistry("UISettings", "Form_Width", "800")
200:    Form_Height = ReadSettingFromRegistry("UISettings", "Form_Height", "600")
        WindowState = ReadSettingFromRegistry("UISettings", "WindowState", "0")
230:    intSplitterPST = ReadSettingFromRegistry("UISettings", "intSplitterPST", "250")
260:    strDestinationFolder = ReadSettingFromRegistry("UISettings", "strDestinationFolder", "")
270:    strPSTFolder = ReadSettingFromRegistry("UISettings", "strPSTFolder", "")
290:    Err.Clear()
    End Sub

    ''' <summary>
    ''' The key names match ReadUICommon exactly, which lets a later read return these values.
    ''' </summary>
    Sub SaveUICommon()
10:     On Error Resume Next
100:    WriteSettingToRegistry("UISettings", "FolderDestinationFolder", FolderDestinationFolder)
120:    WriteSettingToRegistry("UISettings", "EmailDestinationFolder", EmailDestinationFolder)
130:    WriteSettingToRegistry("UISettings", "Col_Subject", Col_Subject)
140:    WriteSettingToRegistry("UISettings", "Col_From", Col_From)
170:    WriteSettingToRegistry("UISettings", "Col_Size", Col_Size)
190:    WriteSettingToRegistry("UISettings", "Form_Width", Form_Width)
200:    WriteSettingToRegistry("UISettings", "Form_Height", Form_Height)
        WriteSettingToRegistry("UISettings", "WindowState", WindowState)
240:    WriteSettingToRegistry("UISettings", "intSplitterPST", intSplitterPST)
270:    WriteSettingToRegistry("UISettings", "strDestinationFolder", strDestinationFolder)
280:    WriteSettingToRegistry("UISettings", "strPSTFolder", strPSTFolder)
290:    Err.Clear()
    End Sub
End Class
