' Formats dates as delimited strings and parses them back, and styles list-view subitems as links.
' DateToString and StringToDate are a pair that uses tab-separated year, month, day, hour and
' minute. OnlyDateToString and StringToOnlyDate are a pair that uses hyphen-separated year, month
' and day. Each routine sends unexpected errors to subGlobalErrorHandler with Erl and a location
' label. The parsers switch to resume-next before parsing, so bad input gives a default Date
' instead of reaching that handler.
Option Explicit On

Imports System.Runtime.InteropServices.Marshal
Imports Microsoft.SharePoint.Client
Imports PeldeNor.Core.SP
Imports PeldeNor.Ctx

Public Module mGlobalFunctions
    ''' <summary>
    ''' New Font(prototype, style) applies exactly Underline, so any bold or italic on the existing
    ''' font is dropped; subitem styling only shows when the ListView's UseItemStyleForSubItems is
    ''' False.
    ''' </summary>
    Public Sub SetListViewItemHyperLink(ByRef objSubItem As ListViewItem.ListViewSubItem)
        ' ******************************************************************************************************
        ' Name: SetListViewItemHyperLink
        ' Purpose: This Function sets the Font, fore colour and underline of sub item as a hyperlink
        ' Parameters:   objSubItem -> hyperlink subitem
        ' Returns: 
        ' Date of Creation: 14/12/2011
        ' Date of last Modification: 14/12/2011
        ' ******************************************************************************************************

10:     On Error GoTo Epic_Fail

20:     objSubItem.Font = New Font(objSubItem.Font, FontStyle.Underline)
30:     objSubItem.ForeColor = Color.Blue

40:     Exit Sub

Epic_Fail:
50:     subGlobalErrorHandler(Err, Erl, "CommonFunctions.SetListViewItemHyperLink", "")

    End Sub

    ''' <summary>
    ''' Fields are not zero-padded and seconds are dropped: month 3, day 4, hour 9, minute 5 come
    ''' out as "3", "4", "9", "5" between tabs, and StringToDate rebuilds them with seconds set to
    ''' 0.
    ''' </summary>
    Public Function DateToString(ByVal dt As Date) As String

10:     On Error GoTo Epic_Fail

20:     Return Year(dt) & ControlChars.Tab & Month(dt) & ControlChars.Tab & DateAndTime.Day(dt) & ControlChars.Tab & Hour(dt) & ControlChars.Tab & Minute(dt)

        Exit Function

Epic_Fail:
40:     subGlobalErrorHandler(Err, Erl, "mMain.DateToString", "")
    End Function

    ''' <summary>
    ''' Input with at least three tab-separated parts is read in the DateToString layout, with each
    ''' part trimmed. Otherwise the whole string goes to IsDate and CDate under the current culture,
    ''' and failing that to GetCuluturedDate. Resume-next is active from the split onward, so any
    ''' conversion that throws leaves the result at the default Date.
    ''' </summary>
    Public Function StringToDate(ByVal strDate As String) As Date

10:     On Error GoTo Epic_Fail

50:     Dim arDate() As String

60:     On Error Resume Next
70:     arDate = Split(strDate, ControlChars.Tab)
80:     If UBound(arDate) > 1 Then
            Err.Clear()
90:         On Error Resume Next
100:        StringToDate = CDate(New Date(CInt(Trim(arDate(0))), CInt(Trim(arDate(1))), CInt(Trim(arDate(2))), CInt(Trim(arDate(3))), CInt(Trim(arDate(4))), 0))
170:
        Else
20:         If IsDate(strDate) Then
30:             StringToDate = CDate(strDate)
            Else
                StringToDate = GetCuluturedDate(strDate)
210:
            End If
220:
        End If

230:    Exit Function

Epic_Fail:
240:    subGlobalErrorHandler(Err, Erl, "mMain.StringToDate", "")
    End Function

    ''' <summary>
    ''' Gives year-month-day with no padding, so month 3 and day 4 follow the year as "-3-4";
    ''' StringToOnlyDate reads this form back.
    ''' </summary>
    Public Function OnlyDateToString(ByVal dt As Date) As String

10:     On Error GoTo Epic_Fail

20:     Return Year(dt) & "-" & Month(dt) & "-" & DateAndTime.Day(dt)

        Exit Function

Epic_Fail:
40:     subGlobalErrorHandler(Err, Erl, "mMain.OnlyDateToString", "")
    End Function
    ''' <summary>
    ''' Needs at least three hyphen-separated parts. With fewer parts, or a part that fails CInt or
    ''' the Date constructor, nothing is assigned under resume-next, and the function returns the
    ''' default Date.
    ''' </summary>
    Public Function StringToOnlyDate(ByVal strDate As String) As Date

10:     On Error GoTo Epic_Fail

50:     Dim arDate() As String

60:     On Error Resume Next
70:     arDate = Split(strDate, "-")
80:     If UBound(arDate) > 1 Then
            Err.Clear()
90:         On Error Resume Next
100:        Return CDate(New Date(CInt(Trim(arDate(0))), CInt(Trim(arDate(1))), CInt(Trim(arDate(2)))))
220:
        End If

230:    Exit Function

Epic_Fail:
240:    subGlobalErrorHandler(Err, Erl, "mMain.StringToOnlyDate", "")
    End Function

End Module
