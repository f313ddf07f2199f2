''' <summary>
''' Holds six integer column settings, the form size and window state, the sort column and order,
''' and two folder paths. ReadUICommon loads them from the "UISettings" registry section through
''' ReadSettingFromRegistry, and SaveUICommon stores them through WriteSettingToRegistry. Both
''' methods use the same key names, so whatever SaveUICommon writes, ReadUICommon reads back into
''' the same field. The integer fields travel through the registry calls and are converted on each
''' read.
''' </summary>
Public Class cUISettings

    Public Col_File As Integer
    Public Col_Type As Integer
    Public Col_Created As Integer
    Public Col_Modified As Integer
    Public Col_Size As Integer
    Public Col_Folder As Integer

    Public Form_Width As Integer
    Public Form_Height As Integer
    Public WindowState As Integer

    Public SortingColumnName As String
    Public SortingColumnOrder As String

    Public FolderDestinationFolder As String
    Public FolderSourceFolder As String

    ''' <summary>
    ''' Each read passes a default string that is converted to the field's type; for example,
    ''' Col_File becomes 250 when nothing is stored. Under On Error Resume Next, a stored value that
    ''' fails to convert leaves that field unchanged and the remaining reads still run. Err.Clear
    ''' then leaves no pending error for the caller.
    ''' </summary>
    Public Sub ReadUICommon()

10:     On Error Resume Next

20:     FolderDestinationFolder = ReadSettingFromRegistry("UISettings", "FolderDestinationFolder", "")
30:     FolderSourceFolder = ReadSettingFromRegistry("UISettings", "FolderSourceFolder", "")

40:     Col_File = ReadSettingFromRegistry("UISettings", "Col_File", "250")
50:     Col_Type = ReadSettingFromRegistry("UISettings", "Col_Type", "150")
60:     Col_Created = ReadSettingFromRegistry("UISettings", "Col_Created", "150")
70:     Col_Modified = ReadSettingFromRegistry("UISettings", "Col_Modified", "200")
80:     Col_Size = ReadSettingFromRegistry("UISettings", "Col_Size", "100")
90:     Col_Folder = ReadSettingFromRegistry("UISettings", "Col_Folder", "100")

100:    Form_Width = ReadSettingFromRegistry("UISettings", "Form_Width", "800")
110:    Form_Height = ReadSettingFromRegistry("UISettings", "Form_Height", "600")

120:    WindowState = ReadSettingFromRegistry("UISettings", "WindowState", "0")

130:    SortingColumnName = ReadSettingFromRegistry("UISettings", "SortingColumnName", "")
140:    SortingColumnOrder = ReadSettingFromRegistry("UISettings", "SortingColumnOrder", "")

150:    Err.Clear()

    End Sub

    ''' <summary>
    ''' Writes every field under the key that ReadUICommon reads for it. A failing write is skipped,
    ''' the remaining writes still run, and Err.Clear leaves no pending error.
    ''' </summary>
    Public Sub SaveUICommon()

10:     On Error Resume Next

20:     WriteSettingToRegistry("UISettings", "FolderDestinationFolder", FolderDestinationFolder)
30:     WriteSettingToRegistry("UISettings", "FolderSourceFolder", FolderSourceFolder)

40:     WriteSettingToRegistry("UISettings", "Col_File", Col_File)
50:     WriteSettingToRegistry("UISettings", "Col_Type", Col_Type)
60:     WriteSettingToRegistry("UISettings", "Col_Created", Col_Created)
70:     WriteSettingToRegistry("UISettings", "Col_Modified", Col_Modified)
80:     WriteSettingToRegistry("UISettings", "Col_Size", Col_Size)
90:     WriteSettingToRegistry("UISettings", "Col_Folder", Col_Folder)

100:    WriteSettingToRegistry("UISettings", "Form_Width", Form_Width)
110:    WriteSettingToRegistry("UISettings", "Form_Height", Form_Height)

120:    WriteSettingToRegistry("UISettings", "WindowState", WindowState)

130:    WriteSettingToRegistry("UISettings", "SortingColumnName", SortingColumnName)
140:    WriteSettingToRegistry("UISettings", "SortingColumnOrder", SortingColumnOrder)

150:    Err.Clear()

    End Sub

End Class
