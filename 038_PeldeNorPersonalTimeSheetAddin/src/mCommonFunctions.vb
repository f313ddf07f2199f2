' Provides shared add-in helpers: an enum of edit field kinds, a wrapper that stores a string in a
' new Common.cPair, and lookups that return the configured default project and activity only while
' the default-value setting is enabled, each passing errors and Erl to the common global handler.
Imports Common = PeldeNor.PersonalTimeSheetCommon

Public Module mCommonFunctions
    Enum EditFieldType
        [Text] = 0
        MultiLineText = 1
        DateTime = 2
        DropDown = 3
        YesNo = 4
        Currency = 5
        Number = 6
    End Enum
    Function GetPair(ByVal strValue As String) As Common.cPair
10:     On Error GoTo PROC_ERR
20:     Dim oResource As Common.cPair
30:     oResource = New Common.cPair
40:     oResource.Value = strValue
50:     GetPair = oResource
60:     Exit Function

PROC_ERR:
70:     Call Common.modErrorHandling.subGlobalErrorHandler(Err, Erl, "CommonFunctions.GetPair", "")
    End Function
    ''' <summary>
    ''' When the setting is off, the result is never assigned, so Nothing comes back rather than an
    ''' empty string.
    ''' </summary>
    Public Function GetDefaultProjectValue() As String
10:     On Error GoTo PROC_ERR

20:     If Common.mGlobalVariables.objMySettings.EnableDefaultValueForProjectTask Then
30:         GetDefaultProjectValue = Common.mGlobalVariables.objMySettings.DefaultValueForProject
40:     End If

50:     Exit Function

PROC_ERR:
60:     Common.modErrorHandling.subGlobalErrorHandler(Err, Erl, "GetDefaultProjectValue", "")
    End Function

    ''' <summary>
    ''' Checks the same project/task flag as GetDefaultProjectValue, so both defaults turn on and
    ''' off together.
    ''' </summary>
    Public Function GetDefaultActivityValue() As String
10:     On Error GoTo PROC_ERR

20:     If Common.mGlobalVariables.objMySettings.EnableDefaultValueForProjectTask Then
30:         GetDefaultActivityValue = Common.mGlobalVariables.objMySettings.DefaultValueForActivity
40:     End If

50:     Exit Function

PROC_ERR:
60:     Common.modErrorHandling.subGlobalErrorHandler(Err, Erl, "GetDefaultActivityValue", "")
    End Function

End Module
