' Helpers that build lookup keys from site, list and folder names, map custom field type names to
' numeric codes, and read current-user details. User details are loaded from the registry on first
' need and then cached in module fields. A value that is still empty is read again on each
' request. Errors are passed to subGlobalErrorHandler instead of being thrown.
Partial Module mVariables

   ''' <summary>
   ''' The site URL is lowercased after fncClearEndSlash but the list name keeps its case, so two
   ''' keys differing only in list-name case stay distinct.
   ''' </summary>
   Public Function GetKeyName(ByVal strSiteURL As String, ByVal strListName As String)
      Return strListName & " (" & LCase(fncClearEndSlash(strSiteURL)) & ")"
   End Function

   Public Function GetKeyNameFolder(ByVal EntryID As String, ByVal SiteURL As String, ByVal Listname As String)
      Return LCase(EntryID & "-" & SiteURL & "-" & Listname)
   End Function

   ''' <summary>
   ''' Matching is exact and case-sensitive. An unmatched string falls out of the Select and returns
   ''' 0, the Long default, and "Note" returns NOTE_TYPE.
   ''' </summary>
   Public Function GetOutlookDataTypeFromCustomField(ByVal strType As String) As Long
      Select Case strType
         Case "Currency" : Return 14
         Case "Date/Time" : Return 5
         Case "Numeric" : Return 3
         Case "Text" : Return 1
         Case "Yes/No" : Return 6
         Case "Note" : Return NOTE_TYPE
      End Select
   End Function

   ''' <summary>
   ''' Each case reads its registry value only while the cached field is still empty, then returns
   ''' the cached field. On an error the function returns Nothing after the handler runs.
   ''' </summary>
   Public Function GetCurrentUserInfo(ByVal CurrentUserInfo As enCurrentUserInfo) As String
10:   On Error GoTo L0
20:   Dim strReturnValue As String = ""
30:   Select Case CurrentUserInfo
         ' The ID lookup reads the registry with an empty subkey argument, the same way as the
         ' other three cases.
         Case enCurrentUserInfo.ID
40:         If CurrentUserID = "" Then CurrentUserID = ReadSettingFromRegistry("", CurrentUserIDRegName, "")
50:         strReturnValue = CurrentUserID
60:      Case enCurrentUserInfo.DisplayName
70:         If CurrrentUserDisplayName = "" Then CurrrentUserDisplayName = ReadSettingFromRegistry("", CurrentUserDisplayNameRegName, "")
80:         strReturnValue = CurrrentUserDisplayName
90:      Case enCurrentUserInfo.EmailAddress
100:        If CurrentUserEmailAddress = "" Then CurrentUserEmailAddress = ReadSettingFromRegistry("", CurrentUserEmailRegName, "")
110:        strReturnValue = CurrentUserEmailAddress
120:     Case enCurrentUserInfo.LoginName
130:        If CurrentUserLoginName = "" Then CurrentUserLoginName = ReadSettingFromRegistry("", CurrentUserLoginNameRegName, "")
140:        strReturnValue = CurrentUserLoginName
150:  End Select
160:  Return strReturnValue
' Errors are reported under the name Variables.GetCurrentUserInfoEnum, and the function then ends
' without a return value.
L0:
180:  subGlobalErrorHandler(Err, Erl(), "Variables.GetCurrentUserInfoEnum", "")
   End Function
End Module
