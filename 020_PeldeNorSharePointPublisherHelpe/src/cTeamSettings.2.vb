' Resolves which configured SharePoint list applies to a key, and removes folder-specific entries.
' The lookup uses either the folder-specific collection or the per-item-type collections. Common
' lookups pick a collection by Outlook item type. That type is given directly or read from a
' folder's default item type, through the Outlook object model or, when oua is Nothing, a
' Redemption RDO session. Every lookup ends in GetConfigureObjectFromDictionary on a collection
' loaded by ReadTeamSettingsFromSharePoint or ReadAllSettingsFromRegistry, so one of those must
' run first.
Imports System.Collections.Generic
Imports PeldeNor.Core.SP
Imports Outlook = Microsoft.Office.Interop.Outlook

Partial Class cTeamSettings

  ''' <summary>
  ''' With blnCommon set, errors are ignored from the lookup onward. The item-type collection is
  ''' tried first; if it yields Nothing, the RDO lookup on strRootFolderPath picks the collection
  ''' from that folder's default item type. Without blnCommon only the folder-specific collection is
  ''' searched. Example: key K with olTaskItem searches the task collection, then the collection
  ''' matching the root folder's type.
  ''' </summary>
  Public Function GetConfiguredListFromKeyAndBoolean(ByVal strKey As String, ByVal blnCommon As Boolean, ByVal intItemType As Outlook.OlItemType) As cConfiguredList
10: On Error GoTo L1
20: Dim objConfiguredList As cConfiguredList = Nothing
700: If blnCommon Then
710:  On Error Resume Next
720:  objConfiguredList = GetCommonConfigureListFromKeyAndItemType(intItemType, strKey)
730:  If objConfiguredList Is Nothing Then
740:    objConfiguredList = GetCommonConfigureListFromKey2_RDO(strRootFolderPath, strKey)
750:  End If
760: Else
770:  objConfiguredList = GetConfigureListFromKey(strKey)
780: End If
40: Return objConfiguredList
50: Exit Function
' Reached only by errors outside the ignored-error branch; the function then returns Nothing.
L1:
60: subGlobalErrorHandler(Err, Erl, "TeamSettings.GetConfiguredListFromKeyAndBoolean", "")
  End Function

  Function GetConfigureListFromKey(ByVal strKey As String) As cConfiguredList
10: On Error GoTo L0
20: Dim objConfiguredList As cConfiguredList = Nothing
30: objConfiguredList = GetConfigureObjectFromDictionary(strKey, objConfiguredLists)
40: Return objConfiguredList
    Exit Function
L0:
60: subGlobalErrorHandler(Err, Erl, "TeamSettings.GetConfigureListFromKey", "")
  End Function

  ''' <summary>
  ''' Drops a folder-specific entry and rewrites the whole serialised collection into strTPS6, the
  ''' field ReadTeamSettingsFromSharePoint loads it from; this also refreshes the registry copy.
  ''' Returns True once the key is removed in memory, whatever SaveConfiguredList reports. An absent
  ''' key changes nothing and returns False.
  ''' </summary>
  Public Function RemoveFolderConfiguredListFromSharePoint(ByVal strKey As String) As Boolean
10: On Error GoTo L0
20: Dim blnreturn As Boolean = False
30: If objConfiguredLists.DicList.ContainsKey(strKey) Then
40:   objConfiguredLists.DicList.Remove(strKey)
50:   SaveConfiguredList("strTPS6", objConfiguredLists.ToStringValues)
60:   blnreturn = True
70: End If
80: Return blnreturn
    Exit Function
L0:
100: subGlobalErrorHandler(Err, Erl, "TeamSettings.RemoveFolderConfiguredListFromSharePoint", "")
    Exit Function
  End Function


  ''' <summary>
  ''' Post items share the mail collection; any other item type matches no case, so the result is
  ''' Nothing.
  ''' </summary>
  Public Function GetCommonConfigureListFromKeyAndItemType(ByVal intOutlookItem As Outlook.OlItemType, ByVal strKey As String) As cConfiguredList
10: On Error GoTo L0
20: Dim objConfiguredList As cConfiguredList = Nothing
30: Select Case intOutlookItem
      Case Outlook.OlItemType.olMailItem, Outlook.OlItemType.olPostItem
40:     objConfiguredList = GetConfigureObjectFromDictionary(strKey, objConfiguredListsMail)
50:   Case Outlook.OlItemType.olAppointmentItem
60:     objConfiguredList = GetConfigureObjectFromDictionary(strKey, objConfiguredListsAppointment)
70:   Case Outlook.OlItemType.olTaskItem
80:     objConfiguredList = GetConfigureObjectFromDictionary(strKey, objConfiguredListsTask)
90:   Case Outlook.OlItemType.olJournalItem
100:    objConfiguredList = GetConfigureObjectFromDictionary(strKey, objConfiguredListsJournal)
110:  Case Outlook.OlItemType.olContactItem
120:    objConfiguredList = GetConfigureObjectFromDictionary(strKey, objConfiguredListsContact)
130: End Select
140: Return objConfiguredList
    Exit Function
L0:
160: subGlobalErrorHandler(Err, Erl, "ClientSettings.GetCommonConfigureListFromKeyAndItemType", "")
  End Function

  ''' <summary>
  ''' Picks the collection from the folder at strFolderPath instead of a given type. When oua is
  ''' Nothing the RDO variant does the work; otherwise the Outlook folder is found with errors
  ''' ignored.
  ''' </summary>
  Public Function GetCommonConfigureListFromKey2(ByVal strFolderPath As String, ByVal strKey As String) As cConfiguredList
10: On Error GoTo L1
20: Dim objConfiguredList As cConfiguredList = Nothing
30: If oua Is Nothing Then
40:   objConfiguredList = GetCommonConfigureListFromKey2_RDO(strFolderPath, strKey)
50: Else
60:   Dim objFolder As Outlook.MAPIFolder = Nothing
70:   On Error Resume Next
80:   objFolder = funcFolderFromPath(strFolderPath, False)
90:   If objFolder Is Nothing Then
        ' A path that does not resolve returns Nothing without reaching the handler.
        Exit Function
      End If

100:  Select Case objFolder.DefaultItemType
        Case Outlook.OlItemType.olMailItem, Outlook.OlItemType.olPostItem
110:      objConfiguredList = GetConfigureObjectFromDictionary(strKey, objConfiguredListsMail)
120:    Case Outlook.OlItemType.olAppointmentItem
130:      objConfiguredList = GetConfigureObjectFromDictionary(strKey, objConfiguredListsAppointment)
140:    Case Outlook.OlItemType.olTaskItem
150:      objConfiguredList = GetConfigureObjectFromDictionary(strKey, objConfiguredListsTask)
160:    Case Outlook.OlItemType.olJournalItem
170:      objConfiguredList = GetConfigureObjectFromDictionary(strKey, objConfiguredListsJournal)
180:    Case Outlook.OlItemType.olContactItem
190:      objConfiguredList = GetConfigureObjectFromDictionary(strKey, objConfiguredListsContact)
200:  End Select
      objFolder = Nothing
210: End If
220: Return objConfiguredList
230: Exit Function
L1:
240: subGlobalErrorHandler(Err, Erl, "TeamSettings.GetCommonConfigureListFromKey2", "")
  End Function

  ''' <summary>
  ''' Starts the RDO session on first use, then follows the Outlook variant using the Redemption
  ''' item-type values. Errors are ignored, so an unknown path, a failed session or an unmatched
  ''' type all return Nothing.
  ''' </summary>
  Public Function GetCommonConfigureListFromKey2_RDO(ByVal strFolderPath As String, ByVal strKey As String) As cConfiguredList

10: On Error GoTo L1
20: Dim objConfiguredList As cConfiguredList = Nothing
30: Dim objFolder As Redemption.RDOFolder = Nothing
40: On Error Resume Next
50: If objRdoSession Is Nothing Then StartRdoSession()
60: objFolder = objRdoSession.GetFolderFromPath(strFolderPath)
70: If objFolder Is Nothing Then Return Nothing
80: Select Case objFolder.DefaultItemType
      Case Redemption.rdoItemType.olMailItem, Redemption.rdoItemType.olPostItem
90:     objConfiguredList = GetConfigureObjectFromDictionary(strKey, objConfiguredListsMail)
100:  Case Redemption.rdoItemType.olAppointmentItem
110:    objConfiguredList = GetConfigureObjectFromDictionary(strKey, objConfiguredListsAppointment)
120:  Case Redemption.rdoItemType.olTaskItem
130:    objConfiguredList = GetConfigureObjectFromDictionary(strKey, objConfiguredListsTask)
140:  Case Redemption.rdoItemType.olJournalItem
150:    objConfiguredList = GetConfigureObjectFromDictionary(strKey, objConfiguredListsJournal)
160:  Case Redemption.rdoItemType.olContactItem
170:    objConfiguredList = GetConfigureObjectFromDictionary(strKey, objConfiguredListsContact)
180: End Select
190: objFolder = Nothing
200: Return objConfiguredList
210: Exit Function
L1:
220: subGlobalErrorHandler(Err, Erl, "TeamSettings.GetCommonConfigureListFromKey2_RDO", "")
  End Function


  Public Function GetFolderConfigureListFromKey(ByVal strKey As String) As cConfiguredList
10: On Error GoTo L0
30: Dim objConfiguredList As cConfiguredList = GetConfigureObjectFromDictionary(strKey, objConfiguredLists)
40: Return objConfiguredList
    Exit Function
L0:
70: subGlobalErrorHandler(Err, Erl, "ClientAddinSettings.GetFolderConfigureListFromKey", "")
  End Function


  ''' <summary>
  ''' Gathers each folder-specific entry whose EntryID equals the folder's after trimming, keyed by
  ''' GetKeyNameFolder of EntryID, site URL and list name; two entries with the same folder, site
  ''' and list keep only the first. With no folder-specific entries at all it exits with Nothing
  ''' rather than an empty collection.
  ''' </summary>
  Public Function GetConfiguredListsForFolder(ByVal objFolder As Outlook.MAPIFolder) As cConfiguredLists
10: On Error GoTo L0
60: If objConfiguredLists.DicList.Count = 0 Then Exit Function
70: Dim objConfiguredListTemp As cConfiguredList
    ' A Nothing folder fails here and reaches the handler, which also yields Nothing.
    Dim strFoderEntryId As String = objFolder.EntryID
80: Dim objReturnConfiguredLists As New cConfiguredLists

    Dim strNodeName As String
90: For Each objConfiguredListTemp In objConfiguredLists.DicList.Values
100:  If Trim(objConfiguredListTemp.EntryID) = Trim(strFoderEntryId) Then
110:    strNodeName = GetKeyNameFolder(objConfiguredListTemp.EntryID, objConfiguredListTemp.ListSiteURL, objConfiguredListTemp.ListName)

120:    If Not objReturnConfiguredLists.DicList.ContainsKey(strNodeName) Then
130:      objReturnConfiguredLists.DicList.Add(strNodeName, objConfiguredListTemp)
140:    End If
150:  End If
160: Next
170: Return objReturnConfiguredLists
    Exit Function
L0:
200: subGlobalErrorHandler(Err, Erl, "ClientAddinSettings.GetConfiguredListsForFolder", "")
  End Function

End Class
