' Holds two members of cTeamSettings: one builds a colon-joined list of the problem types in one
' category, the other loads knowledge-base settings and flattens the categories and types into
' string lists. Both send errors, with their line label from Erl(), to subGlobalErrorHandler.
Imports System.Security.Permissions

Partial Public Class cTeamSettings


#Region "Team Level settings"

#End Region


    ''' <summary>
    ''' Categories match case-insensitively through LCase, so types "A" and "B" in category "net",
    ''' asked for with "NET", give "A:B"; no match gives "".
    ''' </summary>
    Public Function GetProblemTypesStringForACategory(strCategory As String) As String
10:     Dim strReturn As String = ""

20:     Dim tmpProblemType As cProblemType

30:     On Error GoTo ErrorHandler
40:     If dicProblemTypes Is Nothing Then
            ' A missing problem-type collection is treated like an empty one.
            Return ""
        End If
50:     If dicProblemTypes.dicList.Count > 0 Then
60:         For Each tmpProblemType In dicProblemTypes.dicList.Values
70:             On Error GoTo ErrorHandler
80:             If Not tmpProblemType Is Nothing Then
90:                 If LCase(tmpProblemType.ProblemCategory) = LCase(strCategory) Then
100:                    If strReturn <> "" Then
110:                        strReturn = strReturn & ":" & tmpProblemType.ProblemType
120:                    Else
130:                        strReturn = tmpProblemType.ProblemType
140:                    End If
150:                End If
160:            End If
170:        Next
180:    End If
190:    GetProblemTypesStringForACategory = strReturn

200:    tmpProblemType = Nothing
210:    Exit Function
' If an error comes before the result is set, the function returns Nothing, not "".
ErrorHandler:
220:    Call subGlobalErrorHandler(Err(), Erl(), "Global.GetProblemTypesStringForACategory", "")
    End Function
    ''' <summary>
    ''' KBMapping, dicProblemCategories and dicProblemTypes must already exist; if any is Nothing,
    ''' the handler runs and the later settings stay unset.
    ''' </summary>
    Private Sub ReadKBSettings()
10:     On Error GoTo ErrorHandler


        Dim objTemp As cGeneralSettings
        Dim strKBMapping As String
        Dim strTemp As String

20:     objTemp = objGeneralSettings
30:     KBListSiteURL = objTemp.GetValue("KBListURL", VariantType.String)
40:     KBListName = objTemp.GetValue("KBListName", VariantType.String)
50:     KBListGUID = objTemp.GetValue("KBListGUID", VariantType.String)
60:     strKBMapping = objTemp.GetValue("MappingKB", VariantType.String)
70:     KBMapping.FromString(strKBMapping)

80:     strTemp = dicProblemCategories.ToString2("|")
90:     ProblemCategoriesList = New List(Of String)(Split(strTemp, "|"))

100:    strTemp = dicProblemTypes.ToString2("|")
110:    ProblemTypesList = New List(Of String)(Split(strTemp, "|"))

120:    objTemp = Nothing
        ' An empty ToString2 result still gives a one-item list holding "".
        Exit Sub
ErrorHandler:
130:    Call subGlobalErrorHandler(Err(), Erl(), "Global.ReadKBSettings", "")

    End Sub
End Class
