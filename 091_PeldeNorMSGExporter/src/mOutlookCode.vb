Imports Outlook = Microsoft.Office.Interop.Outlook
''' <summary>
''' The Outlook application and MAPI namespace the add-in was started with, and the folder of the
''' window the user works in.
''' </summary>
Public Module mOutlookCode
    Public oua As Outlook.Application = Nothing
    Public ounCurrNameSpace As Outlook.NameSpace = Nothing

    ''' <summary>Major version of Outlook ("16.0.0.0" gives 16); 0 when it cannot be read.</summary>
    Public Function OutlookVersion2(ByVal ouaTemp As Object) As Integer
10:     On Error Resume Next
20:     OutlookVersion2 = CInt(Split(CStr(ouaTemp.Version), ".")(0))
30:     Err.Clear()
    End Function

    ''' <summary>The folder of the active window: the open item's folder in an inspector, else the explorer's folder.</summary>
    Public Function GetOutlookFolderFromActiveWindow() As Outlook.MAPIFolder
10:     On Error Resume Next
20:     If IsExplorerWindow() Then
30:         GetOutlookFolderFromActiveWindow = oua.ActiveExplorer.CurrentFolder
40:     Else
50:         GetOutlookFolderFromActiveWindow = oua.ActiveInspector.CurrentItem.Parent
60:     End If
70:     Err.Clear()
    End Function

    Public Function GetOutlookFolderPathFromActiveWindow() As String
10:     On Error Resume Next
20:     GetOutlookFolderPathFromActiveWindow = ""
30:     GetOutlookFolderPathFromActiveWindow = GetOutlookFolderFromActiveWindow().FolderPath
40:     Err.Clear()
    End Function

    Public Sub subKillOutlookObjects()
        ounCurrNameSpace = Nothing
        oua = Nothing
    End Sub

    Public Function IsOutlook64Bit() As Boolean
        IsOutlook64Bit = Environment.Is64BitProcess
    End Function
End Module
