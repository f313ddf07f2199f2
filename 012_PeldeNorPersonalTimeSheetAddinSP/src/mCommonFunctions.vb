' Holds shared helpers for the add-in: an enum of edit field kinds, wrapping a string in a cPair,
' and reading the default project and activity from objMySettings. Both defaults depend on the one
' EnableDefaultValueForProjectTask flag. Each function sends errors to subGlobalErrorHandler with
' Erl and its own name.
#Region "Imports..."
Imports PeldeNor.PersonalTimeSheetCommonSP
#End Region

Public Module mCommonFunctions
#Region "Enum for Edit field type"
    Public Enum EditFieldType
        Text
        MultiLineText
        DateTime
        DropDown
        YesNo
        Currency
        Number
    End Enum
#End Region

#Region "Region for GetPair for strings and combo values"
    ''' <summary>
    ''' Only Value is filled in; if an error occurs, the handler runs and the function returns
    ''' Nothing.
    ''' </summary>
    Public Function GetPair(ByVal strValue As String) As cPair
10:     On Error GoTo L0

20:
30:     Dim objPair As cPair = New cPair
40:     objPair.Value = strValue

        'Send back the created cPair object
50:     GetPair = objPair

60:     Exit Function
L0:
70:     subGlobalErrorHandler(Err, Erl, "CommonFunctions.GetPair", "")
    End Function

#End Region

#Region "Common Functions"

    ''' <summary>
    ''' When the flag is zero the return value is never assigned, so callers get Nothing rather than
    ''' an empty string.
    ''' </summary>
    Public Function GetDefaultProjectValue() As String
10:     On Error GoTo L0

        'Set the default project in case of enabled in Settings
20:     If objMySettings.EnableDefaultValueForProjectTask <> 0 Then
30:         GetDefaultProjectValue = objMySettings.DefaultValueForProject
40:     End If

50:     Exit Function
L0:
60:     subGlobalErrorHandler(Err, Erl, "GetDefaultProjectValue", "")
    End Function

    ''' <summary>
    ''' Depends on the same project flag as GetDefaultProjectValue, so both defaults are turned on
    ''' or off together.
    ''' </summary>
    Public Function GetDefaultActivityValue() As String
10:     On Error GoTo L0

        'Set the default Activity in case of enabled in Settings
20:     If objMySettings.EnableDefaultValueForProjectTask <> 0 Then
30:         GetDefaultActivityValue = objMySettings.DefaultValueForActivity
40:     End If

50:     Exit Function
L0:
60:     subGlobalErrorHandler(Err, Erl, "GetDefaultActivityValue", "")
    End Function

#End Region

End Module
