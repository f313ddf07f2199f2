''' <summary>
''' Window and folder choices of the EML to MBOX Converter, kept in the registry section
''' "UISettings". Adapted from the Gmail to MBOX product's class.
''' </summary>
Public Class cUISettings
    Public intIncludeSubfolders As Integer = 1
    Public strPSTFolder As String = ""
    Public FolderDestinationFolder As String = ""
    Public EmailDestinationFolder As String = ""

    ''' <summary>
    ''' Defaults apply only when a key is missing: sub-folders are included.
    ''' </summary>
    Public Sub ReadUICommon()
10:     On Error Resume Next
20:     intIncludeSubfolders = CInt(ReadSettingFromRegistry("UISettings", "intIncludeSubfolders", "1"))
30:     strPSTFolder = ReadSettingFromRegistry("UISettings", "strPSTFolder", "")
40:     FolderDestinationFolder = ReadSettingFromRegistry("UISettings", "FolderDestinationFolder", "")
50:     EmailDestinationFolder = ReadSettingFromRegistry("UISettings", "EmailDestinationFolder", "")
60:     Err.Clear()
    End Sub

    Public Sub SaveUICommon()
10:     On Error Resume Next
20:     WriteSettingToRegistry("UISettings", "intIncludeSubfolders", CStr(intIncludeSubfolders))
30:     WriteSettingToRegistry("UISettings", "strPSTFolder", strPSTFolder)
40:     WriteSettingToRegistry("UISettings", "FolderDestinationFolder", FolderDestinationFolder)
50:     WriteSettingToRegistry("UISettings", "EmailDestinationFolder", EmailDestinationFolder)
60:     Err.Clear()
    End Sub
End Class
