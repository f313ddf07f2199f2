''' <summary>
''' The values a choice column mapped to an Outlook field offers: the team's categories, types,
''' statuses, service levels, companies, or the values of a custom list ("CL_" fields).
''' </summary>
Public Module mChoiceLists

    ''' <summary>The choices for an Outlook field (by name or caption); Nothing for other fields.</summary>
    Public Function GetChoiceList(ByVal strOutlookField As String) As List(Of String)
        On Error GoTo ErrorHandler
        Dim strField As String = Trim(strOutlookField & "")
10:     Select Case True
            Case strField = "ProblemCategory" Or strField = LANG_PROBLEM_CATEGORY
20:             Return objTeamSettings.dicProblemCategories.ToListofString()
            Case strField = "ProblemType" Or strField = LANG_PROBLEM_TYPE
30:             Return objTeamSettings.objProblemTypesAllList.ToListOfString()
            Case strField = "ProblemStatus" Or strField = LANG_PROBLEM_STATUS
40:             Return objTeamSettings.dicProblemStatuses.dicList.Keys.ToList()
            Case strField = "ServiceLevel" Or strField = LANG_SERVICE_LEVEL
50:             Return objTeamSettings.SLAs.dicList.Keys.ToList()
            Case strField = "SenderCompanyName" Or strField = LANG_CALLER_COMPANY
60:             Return objTeamSettings.dicCompanies.dicList.Keys.ToList()
70:     End Select
80:     Dim strList As String = StripCustomFieldsTag(strField)
90:     If objTeamSettings.objCustomLists.DicList.ContainsKey(strList) Then Return objTeamSettings.objCustomLists.DicList(strList).ToListOfString()
100:    Return Nothing
ErrorHandler:
        subGlobalErrorHandler(Err, Erl, "ChoiceLists.GetChoiceList", strOutlookField)
        Return Nothing
    End Function

End Module
