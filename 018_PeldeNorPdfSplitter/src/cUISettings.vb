''' <summary>
''' The splitter window's own settings (folder, split mode and interval, naming choice, size and
''' state), kept in the registry section "PdfSplitter" through the organizer's registry helpers.
''' </summary>
Public Class cUISettings
    Public PdfSplitter_FolderLocation As String = ""
    Public PdfSplitter_SplitBy As Integer = 0
    Public PdfSplitter_SplitInterval As Integer = 1
    Public PdfSplitter_SplitChoice As Integer = 0
    Public PdfSplitter_Width As Integer = 0
    Public PdfSplitter_Height As Integer = 0
    Public PdfSplitter_WindowState As Integer = 0

    Public Sub ReadUIPdfSplitter()
        On Error GoTo L0
1:      PdfSplitter_FolderLocation = ReadSettingFromRegistry("PdfSplitter", "FolderLocation", "")
2:      PdfSplitter_SplitBy = CInt(ReadSettingFromRegistry("PdfSplitter", "SplitBy", "0"))
3:      PdfSplitter_SplitInterval = CInt(ReadSettingFromRegistry("PdfSplitter", "SplitInterval", "1"))
4:      PdfSplitter_SplitChoice = CInt(ReadSettingFromRegistry("PdfSplitter", "SplitChoice", "0"))
5:      PdfSplitter_Width = CInt(ReadSettingFromRegistry("PdfSplitter", "Width", "0"))
6:      PdfSplitter_Height = CInt(ReadSettingFromRegistry("PdfSplitter", "Height", "0"))
7:      PdfSplitter_WindowState = CInt(ReadSettingFromRegistry("PdfSplitter", "WindowState", "0"))
        Exit Sub
L0:     subGlobalErrorHandler(Err.Description, Err.Number, Erl, "cUISettings.ReadUIPdfSplitter")
    End Sub

    Public Sub SaveUIPdfSplitter()
        On Error GoTo L0
1:      WriteSettingToRegistry("PdfSplitter", "FolderLocation", PdfSplitter_FolderLocation)
2:      WriteSettingToRegistry("PdfSplitter", "SplitBy", PdfSplitter_SplitBy)
3:      WriteSettingToRegistry("PdfSplitter", "SplitInterval", PdfSplitter_SplitInterval)
4:      WriteSettingToRegistry("PdfSplitter", "SplitChoice", PdfSplitter_SplitChoice)
5:      WriteSettingToRegistry("PdfSplitter", "Width", PdfSplitter_Width)
6:      WriteSettingToRegistry("PdfSplitter", "Height", PdfSplitter_Height)
7:      WriteSettingToRegistry("PdfSplitter", "WindowState", PdfSplitter_WindowState)
        Exit Sub
L0:     subGlobalErrorHandler(Err.Description, Err.Number, Erl, "cUISettings.SaveUIPdfSplitter")
    End Sub
End Class
