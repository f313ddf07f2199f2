''' <summary>
''' Finds the storage key for a list that the user picked by its display text for one Outlook
''' folder. GetKeyForSelectedList resolves the folder from its path and compares the text "ListName
''' (ListSiteURL)" for each entry in objTeamSettings.objConfiguredLists. A match gives a
''' folder-specific key built with the folder's EntryID. Without a match it falls back to
''' GetKeyFromCommonLists, which matches "Common List - " text and builds a key from the site and
''' list only. Both routines send runtime errors to subGlobalErrorHandler along with their name and
''' the failing line label.
''' </summary>
Public Module mAddin
    Public Const CONST_FOLDER_MODE_TAG As String = "*FOLDER*"
    Public Const CONST_COMMON_LIST_MODE_TAG As String = "*COMMON*"
    ''' <summary>
    ''' Prefix on the display text of common lists. A selection such as "Common List - Docs (url)"
    ''' can match only in GetKeyFromCommonLists, never in the folder loop.
    ''' </summary>
    Public Const CONST_COMMON_LIST As String = "Common List - "

    ''' <summary>
    ''' Errors from funcFolderFromPath are suppressed, so a bad path gives a Nothing folder and the
    ''' function returns Nothing. An empty selection also returns Nothing. The loop stops at the
    ''' first Nothing entry in DicList, so lists after that entry are never compared.
    ''' </summary>
    Public Function GetKeyForSelectedList(strFolderPath As String, strSelectedSite As String) As String

10:     Dim strKey As String = ""
20:     Dim strSiteName As String = ""
30:     Dim objList As cConfiguredList = Nothing
40:     Dim objFolder As Microsoft.Office.Interop.Outlook.MAPIFolder = Nothing

50:     On Error Resume Next
60:     objFolder = funcFolderFromPath(strFolderPath, False)
70:     Err.Clear()
80:     On Error GoTo L1

90:     If objFolder IsNot Nothing Then
100:        If strSelectedSite <> "" Then
110:            For Each objList In objTeamSettings.objConfiguredLists.DicList.Values
120:                If objList Is Nothing Then Exit For
130:                strSiteName = objList.ListName & " (" & objList.ListSiteURL & ")"
140:                If strSiteName = strSelectedSite Then
150:                    strKey = GetKeyNameFolder(objFolder.EntryID, objList.ListSiteURL, objList.ListName)
160:                    Exit For
170:                End If
180:            Next

190:            If strKey = "" Then
200:                strKey = GetKeyFromCommonLists(objFolder, strSelectedSite)
210:            End If

220:            GetKeyForSelectedList = strKey
230:        End If
240:    End If
250:    objList = Nothing
260:    Exit Function
' After the handler runs, the function returns without an assigned value, which is Nothing.
L1:
270:    Call subGlobalErrorHandler(Err, Erl, "Main.GetKeyForSelectedList", "")
    End Function

    ''' <summary>
    ''' Mail and post folders share the mail collection. Any other default item type leaves the
    ''' collection Nothing, so the result is "". For example, an appointment folder with the
    ''' selection "Common List - Team (url)" matches only a list named Team in
    ''' objConfiguredListsAppointment.
    ''' </summary>
    Public Function GetKeyFromCommonLists(objFolder As Microsoft.Office.Interop.Outlook.MAPIFolder, strSelectedSite As String) As String
10:     On Error GoTo L0

20:     Dim objConfiguredLists As cConfiguredLists = Nothing
30:     Dim objList As cConfiguredList = Nothing
40:     Dim strKey As String = ""
50:     Dim strCommonLIst As String = ""

60:     If objFolder.DefaultItemType = Microsoft.Office.Interop.Outlook.OlItemType.olMailItem Or
            objFolder.DefaultItemType = Microsoft.Office.Interop.Outlook.OlItemType.olPostItem Then
70:         objConfiguredLists = objTeamSettings.objConfiguredListsMail
80:     ElseIf objFolder.DefaultItemType = Microsoft.Office.Interop.Outlook.OlItemType.olAppointmentItem Then
90:         objConfiguredLists = objTeamSettings.objConfiguredListsAppointment
100:    ElseIf objFolder.DefaultItemType = Microsoft.Office.Interop.Outlook.OlItemType.olTaskItem Then
110:        objConfiguredLists = objTeamSettings.objConfiguredListsTask
120:    ElseIf objFolder.DefaultItemType = Microsoft.Office.Interop.Outlook.OlItemType.olJournalItem Then
130:        objConfiguredLists = objTeamSettings.objConfiguredListsJournal
140:    ElseIf objFolder.DefaultItemType = Microsoft.Office.Interop.Outlook.OlItemType.olContactItem Then
150:        objConfiguredLists = objTeamSettings.objConfiguredListsContact
160:    End If

170:    If objConfiguredLists IsNot Nothing Then
180:        For Each objList In objConfiguredLists.DicList.Values
190:            strCommonLIst = CONST_COMMON_LIST & objList.ListName & " (" & objList.ListSiteURL & ")"
200:            If strCommonLIst = strSelectedSite Then
210:                strKey = GetKeyName(objList.ListSiteURL, objList.ListName)
220:                Exit For
230:            End If
240:        Next
250:    End If

260:    GetKeyFromCommonLists = strKey
270:    Exit Function
' The result is assigned only after the loop, so an error returns Nothing.
L0:
280:    Call subGlobalErrorHandler(Err, Erl, "Main.GetKeyFromCommonLists", "")
    End Function

End Module
