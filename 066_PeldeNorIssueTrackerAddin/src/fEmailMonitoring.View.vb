''' <summary>
''' The folder list of the form is a ListView (the first commit's grid reader FromFPS reads a
''' FarPoint sheet): its rows go back into the folder settings here.
''' </summary>
Partial Class fEmailMonitoring

    ''' <summary>
    ''' One entry per row: the text is the folder path, the check mark the Active flag, the
    ''' subitems category, type, status, SLA, technician and list (AddToView's order). A folder kept
    ''' from before keeps its action mode; a repeated path keeps the first row.
    ''' </summary>
    Private Sub ReadFoldersFromView()
10:     On Error GoTo Error_Handler
20:     Dim dicOld As Dictionary(Of String, cMonitoredFolderData) = Nothing
30:     If objMonitoredFolderSettingsList Is Nothing Then objMonitoredFolderSettingsList = New cMonitoredFolderDataList
40:     dicOld = objMonitoredFolderSettingsList.dicList
50:     objMonitoredFolderSettingsList.dicList = New Dictionary(Of String, cMonitoredFolderData)
60:     For Each lvi As ListViewItem In fps.Items
70:         If Not objMonitoredFolderSettingsList.dicList.ContainsKey(lvi.Text) Then
80:             Dim objData As New cMonitoredFolderData
90:             objData.FolderPath = lvi.Text
100:            objData.Active = CInt(lvi.Checked)
110:            objData.DefaultProblemCategory = lvi.SubItems(1).Text
120:            objData.DefaultProblemType = lvi.SubItems(2).Text
130:            objData.DefaultStatus = lvi.SubItems(3).Text
140:            objData.DefaultSLA = lvi.SubItems(4).Text
150:            objData.DefaultTechnician = lvi.SubItems(5).Text
160:            objData.SharePointList = lvi.SubItems(6).Text
170:            If dicOld IsNot Nothing AndAlso dicOld.ContainsKey(objData.FolderPath) Then objData.ActionMode = dicOld(objData.FolderPath).ActionMode
180:            If objData.SharePointList <> "" Then objData.objConfiguredList = objTeamSettings.GetCommonConfigureListFromKey2(objData.SharePointList)
190:            objMonitoredFolderSettingsList.dicList.Add(objData.FolderPath, objData)
200:        End If
210:    Next
220:    Exit Sub
Error_Handler:
230:    Call subGlobalErrorHandler(Err, Erl(), "fEmailMonitoring.ReadFoldersFromView", "")
    End Sub

End Class
