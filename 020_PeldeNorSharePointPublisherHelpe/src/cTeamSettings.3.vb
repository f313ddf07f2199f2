' Writes named field values into the team settings item on the SharePoint settings list through a
' newly configured connection.
Imports System.Collections.Generic
Imports PeldeNor.Core.SP

Partial Class cTeamSettings

  ''' <summary>
  ''' Wraps one field and value in a one-entry dictionary and returns UpdateSettingsDataItem's
  ''' Boolean.
  ''' </summary>
  Public Function saveValueToSharePointField(ByVal strFieldName As String, ByVal strFieldValue As String)
10: On Error GoTo L0
20: Dim dicItems As New Dictionary(Of String, cNameValuePair)
40: Dim objNameValuePair As New cNameValuePair
50: objNameValuePair.FieldName = strFieldName
60: objNameValuePair.FieldValue = strFieldValue
70: dicItems.Add(objNameValuePair.FieldName, objNameValuePair)
80: Return UpdateSettingsDataItem(dicItems)
    Exit Function
L0:
100: subGlobalErrorHandler(Err, Erl, "Global.saveValueToSharePointField", "")
    Exit Function
  End Function

  ''' <summary>
  ''' Replaces the shared connection on each call. A stored item ID of 0 becomes 1 while 5 stays 5.
  ''' Errors return False.
  ''' </summary>
  Public Function UpdateSettingsDataItem(ByVal dicItems As Dictionary(Of String, cNameValuePair)) As Boolean
10: On Error GoTo L0
20: objSettingsDataSharePoint = New cSharePointConnection
30: objSettingsDataSharePoint.ServerPath = objMySettings.SharePointSettingsSiteURL
40: objSettingsDataSharePoint.ListName = "TeamPublisherSettings"
50: objSettingsDataSharePoint.ListGUID = objMySettings.SettingsListGUID
60: SettingsItemID = objMySettings.SettingsItemID
70: If SettingsItemID = 0 Then SettingsItemID = 1
80: Return objSettingsDataSharePoint.UpdateSettingsDataSP(dicItems)
    Exit Function
L0:
100: subGlobalErrorHandler(Err, Erl, "Global.UpdateProjectDataSource", "")
    Exit Function
  End Function


End Class
