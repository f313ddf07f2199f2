Namespace Global.PeldeNor.PstToPdfHelper

    ''' <summary>
    ''' What the main window remembers between runs (HKCU\Software\PeldeNor\PTPDFC\UI): the sort
    ''' column and order of the message list, the last destination folder and the last PST folder.
    ''' </summary>
    Public Class cUISettings
        Public SortingColumnName As String = ""
        ''' <summary>"&gt;" ascending, "&lt;" descending.</summary>
        Public SortingColumnOrder As String = ""
        Public strDestinationFolder As String = ""
        Public strLastPstFolder As String = ""

        Public Sub ReadUICommon()
10:         On Error GoTo L0
20:         SortingColumnName = ReadSettingFromRegistry("UI", "SortingColumnName", "")
30:         SortingColumnOrder = ReadSettingFromRegistry("UI", "SortingColumnOrder", "")
40:         strDestinationFolder = ReadSettingFromRegistry("UI", "DestinationFolder", "")
50:         strLastPstFolder = ReadSettingFromRegistry("UI", "LastPstFolder", "")
60:         Exit Sub
L0:
70:         subGlobalErrorHandler(Err.Description, Err.Number, Erl, "cUISettings.ReadUICommon")
        End Sub

        Public Sub SaveUICommon()
10:         On Error GoTo L0
20:         WriteSettingToRegistry("UI", "SortingColumnName", SortingColumnName)
30:         WriteSettingToRegistry("UI", "SortingColumnOrder", SortingColumnOrder)
40:         WriteSettingToRegistry("UI", "DestinationFolder", strDestinationFolder)
50:         WriteSettingToRegistry("UI", "LastPstFolder", strLastPstFolder)
60:         Exit Sub
L0:
70:         subGlobalErrorHandler(Err.Description, Err.Number, Erl, "cUISettings.SaveUICommon")
        End Sub
    End Class

End Namespace
