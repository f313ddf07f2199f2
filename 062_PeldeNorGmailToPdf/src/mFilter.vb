''' <summary>
''' Holds shared filter state (an SQL string, an applied flag and a list of message UIDs, starting
''' empty, false and Nothing) and returns a month's day count.
''' </summary>
Public Module mFilter
    Public strSQL As String = ""
    Public blnFilteredApplied As Boolean = False
    Public messageUids As Collections.Generic.IList(Of String) = Nothing

    Public Function TotalDays(intMonth As Integer) As Integer
        '===============================================================================
        ' TotalDays
        ' Purpose: Find number of days given month
        '==============================================================================
10:     On Error Resume Next

20:     Select Case intMonth
            ' February uses the current year only: divisible by 4 gives 29, otherwise 28. Values
            ' outside 1 to 12, say 13, fall to Case Else and give 30.
            Case 1, 3, 5, 7, 8, 10, 12
30:             TotalDays = 31
40:         Case 2
50:             If Year(Now) Mod 4 = 0 Then
60:                 TotalDays = 29
70:             Else
80:                 TotalDays = 28
90:             End If
100:        Case Else
110:            TotalDays = 30
120:    End Select
        Err.Clear()

    End Function 'TotalDays
End Module 'mFilter
