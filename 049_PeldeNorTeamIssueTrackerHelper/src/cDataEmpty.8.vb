' Decides whether a field name belongs to the issue tracker, either as one of a fixed set of
' built-in names or as a name built from the team's configured lists and fields in
' objTeamSettings. Names are built by adding a prefix: custom lists use "CL_", parent and child
' lists use "CLP_" and "CLC_", and custom fields use "CF_". The searches run in that order and
' stop at the first match, and the flag isIsisNoCustomFieldSelect carries a match forward so that
' later searches are skipped. Any runtime error goes to subGlobalErrorHandler along with the
' numbered label from Erl, and the function then returns the value it last assigned.
Partial Public Class cDataEmpty

#Region "General"
    ' Check if string is Issue Tracker Specific Field or not.
    Private Function IsIssueTrackerSpecificField(strField As String) As Boolean
10:     On Error GoTo PROC_ERR

20:     IsIssueTrackerSpecificField = False

30:     Select Case strField
            ' These built-in names match on the name alone, so the team settings are never read
            ' for them.
            Case "Rate", "ProblemCategory",
                 "ProblemType", "ProblemStatus",
                 "AssignTo", "DueDate",
                 "TimeSpent", "ServiceLevel",
                 "ResponseDate", "FirstResponseTime",
                 "Importance"
40:             IsIssueTrackerSpecificField = True
            ' Worked example: for a custom list named "Region", the field "CL_Region" matches. For
            ' a parent list whose ChildName is "City", the field "CLC_City" matches. Each
            ' dictionary is checked for zero entries before its loop, so a team with no lists or
            ' custom fields ends up at False.
            Case Else
50:             Dim isIsisNoCustomFieldSelect As Boolean = False

                ' For Custom List Fields
60:             If objTeamSettings.objCustomLists.DicList.Count > 0 Then
70:                 Dim strDispName As String
80:                 Dim objList As cSingleList
90:                 For Each objList In objTeamSettings.objCustomLists.DicList.Values
100:                    isIsisNoCustomFieldSelect = False
110:                    strDispName = "CL_" + objList.ListName
120:                    If strDispName = strField Then
130:                        isIsisNoCustomFieldSelect = True
140:                        IsIssueTrackerSpecificField = True
150:                        Exit For
                        End If
170:                Next
                End If

                ' For Parent and child Lists
190:            If Not isIsisNoCustomFieldSelect Then
200:                If objTeamSettings.objParentLists.DicList.Count > 0 Then
210:                    Dim strDispNameParent As String
220:                    Dim strDispNameChild As String
230:                    Dim objList As cSingleList
240:                    For Each objList In objTeamSettings.objParentLists.DicList.Values
250:                        isIsisNoCustomFieldSelect = False
260:                        strDispNameParent = "CLP_" + objList.ListName
270:                        strDispNameChild = "CLC_" + objList.ChildName

280:                        If strDispNameParent = strField Or strDispNameChild = strField Then
290:                            isIsisNoCustomFieldSelect = True
300:                            IsIssueTrackerSpecificField = True
310:                            Exit For
                            End If
330:                    Next
                    End If
                End If

                ' Custom Fields
360:            If Not isIsisNoCustomFieldSelect Then
370:                If objTeamSettings.objCustomFields.dicList.Count > 0 Then
380:                    Dim strCustomFieldName As String
390:                    Dim objCustomList As cCustomField
400:                    For Each objCustomList In objTeamSettings.objCustomFields.dicList.Values
410:                        isIsisNoCustomFieldSelect = False
420:                        strCustomFieldName = "CF_" + objCustomList.Name

430:                        If strCustomFieldName = strField Then
440:                            isIsisNoCustomFieldSelect = True
450:                            IsIssueTrackerSpecificField = True
460:                            Exit For
                            End If
480:                    Next
                    End If
                End If

510:            If Not isIsisNoCustomFieldSelect Then
520:                IsIssueTrackerSpecificField = False
                End If
        End Select

        ' EXIT BLOCK
PROC_EXIT:

550:    Exit Function

        ' ERROR BLOCK
PROC_ERR:
570:    subGlobalErrorHandler(Err, Erl(), "TicketData.IsIssueTrackerSpecificField", "")
    End Function
#End Region

End Class
