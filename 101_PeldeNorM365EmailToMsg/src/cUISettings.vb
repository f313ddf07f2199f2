''' <summary>
''' Holds the window layout, column widths and folder paths that persist between runs, kept as
''' public fields. ReadUICommon fills each field from the "UISettings" registry section, supplying a
''' default when the key is absent. SaveUICommon writes the same fields back under identical key
''' names, so a save followed by a read restores the values. Callers read before using the fields
''' and set them before saving.
''' </summary>
Public Class cUISettings
    'Note: this class coded to use registry not user creds store.
    'Form settings
    Public Col_Subject As Integer
    ''' <summary>
    ''' Integer settings are read with text defaults, e.g. "150" here, which Visual Basic converts
    ''' to Integer on assignment.
    ''' </summary>
    Public Col_From As Integer
    Public Col_Received As Integer
    Public Col_Size As Integer
    Public Form_Width As Integer
    Public Form_Height As Integer
    Public WindowState As Integer
    Public intSplitterPST As Integer

    ''' <summary>
    ''' Folder paths default to an empty string when no registry value exists.
    ''' </summary>
    Public strDestinationFolder As String
    Public strPSTFolder As String
    Public FolderDestinationFolder As String
    Public EmailDestinationFolder As String

    ''' <summary>
    ''' Under On Error Resume Next, a failed read or conversion skips only that assignment, leaving
    ''' the field unchanged, and loading carries on. Err.Clear keeps the error out of the caller's
    ''' Err object.
    ''' </summary>
    Public Sub ReadUICommon()
10:        On Error Resume Next

        'Reads settings from registry Common
100:     FolderDestinationFolder = ReadSettingFromRegistry("UISettings", "FolderDestinationFolder", "")
120:     EmailDestinationFolder = ReadSettingFromRegistry("UISettings", "EmailDestinationFolder", "")
130:     Col_Subject = ReadSettingFromRegistry("UISettings", "Col_Subject", "250")
140:     Col_From = ReadSettingFromRegistry("UISettings", "Col_From", "150")
160:     Col_Received = ReadSettingFromRegistry("UISettings", "Col_Received", "200")
170:     Col_Size = ReadSettingFromRegistry("UISettings", "Col_Size", "100")
190:     Form_Width = ReadSettingFromRegistry("UISettings", "Form_Width", "800")
200:     Form_Height = ReadSettingFromRegistry("UISettings", "Form_Height", "600")
        WindowState = ReadSettingFromRegistry("UISettings", "WindowState", "0")
230:     intSplitterPST = ReadSettingFromRegistry("UISettings", "intSplitterPST", "250")
260:     strDestinationFolder = ReadSettingFromRegistry("UISettings", "strDestinationFolder", "")
270:     strPSTFolder = ReadSettingFromRegistry("UISettings", "strPSTFolder", "")
290:     Err.Clear()

    End Sub

    ''' <summary>
    ''' Any failing write is skipped and the rest still run, so a save can partly succeed without
    ''' the caller knowing.
    ''' </summary>
    Public Sub SaveUICommon()
10:        On Error Resume Next

        'Write settings to registry common
100:     WriteSettingToRegistry("UISettings", "FolderDestinationFolder", FolderDestinationFolder)
120:     WriteSettingToRegistry("UISettings", "EmailDestinationFolder", EmailDestinationFolder)
130:     WriteSettingToRegistry("UISettings", "Col_Subject", Col_Subject)
140:     WriteSettingToRegistry("UISettings", "Col_From", Col_From)
160:     WriteSettingToRegistry("UISettings", "Col_Received", Col_Received)
170:     WriteSettingToRegistry("UISettings", "Col_Size", Col_Size)
190:     WriteSettingToRegistry("UISettings", "Form_Width", Form_Width)
200:     WriteSettingToRegistry("UISettings", "Form_Height", Form_Height)
        WriteSettingToRegistry("UISettings", "WindowState", WindowState)
240:     WriteSettingToRegistry("UISettings", "intSplitterPST", intSplitterPST)
270:     WriteSettingToRegistry("UISettings", "strDestinationFolder", strDestinationFolder)
280:     WriteSettingToRegistry("UISettings", "strPSTFolder", strPSTFolder)
290:     Err.Clear()

    End Sub

End Class
