' Copied from the database twin (086), its library names pointed at this line's library (011).
#Region "Imports"

#End Region

Public Module mCommonFunctions

#Region "Constants"

#End Region

#Region "Variables"

#End Region

#Region "Enumerations"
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

    Public Function GetPair(ByVal strValue As String) As PeldeNor.TeamTimeSheetCommonSP.cPair
10:     On Error GoTo L0
20:
30:     Dim objPair As New PeldeNor.TeamTimeSheetCommonSP.cPair
40:     objPair.Value = strValue
50:     GetPair = objPair 'pair
60:     Exit Function
' The numbered lines feed Erl so the handler can report the failing line; afterwards the function
' returns Nothing.
L0:
70:     PeldeNor.TeamTimeSheetCommonSP.modErrorHandling.subGlobalErrorHandler(Err, Erl, "CommonFunctions.GetPair", "")

    End Function

    ''' <summary>
    ''' Returns Nothing when EnableDefaultValueForProjectTask is off or reading the settings fails,
    ''' so callers must handle Nothing.
    ''' </summary>
    Public Function GetDefaultProjectValue() As String
10:     On Error GoTo L0
20:     If (PeldeNor.TeamTimeSheetCommonSP.mGlobalVariables.objMySettings.EnableDefaultValueForProjectTask) Then
30:         GetDefaultProjectValue = PeldeNor.TeamTimeSheetCommonSP.mGlobalVariables.objMySettings.DefaultValueForProject
40:     End If
50:     Exit Function
L0:
60:     PeldeNor.TeamTimeSheetCommonSP.modErrorHandling.subGlobalErrorHandler(Err, Erl, "GetDefaultProjectValue", "")
    End Function

    ''' <summary>
    ''' Uses the same project-task switch as the project default, so both defaults turn on and off
    ''' together.
    ''' </summary>
    Public Function GetDefaultActivityValue() As String

10:     On Error GoTo L0
20:     If (PeldeNor.TeamTimeSheetCommonSP.mGlobalVariables.objMySettings.EnableDefaultValueForProjectTask) Then
30:         GetDefaultActivityValue = PeldeNor.TeamTimeSheetCommonSP.mGlobalVariables.objMySettings.DefaultValueForActivity
40:     End If
50:     Exit Function
L0:
60:     PeldeNor.TeamTimeSheetCommonSP.modErrorHandling.subGlobalErrorHandler(Err, Erl, "GetDefaultActivityValue", "")
    End Function


End Module
