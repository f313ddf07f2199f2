' Small shared helpers: one styles a list view sub-item like a hyperlink, and two convert dates to
' and from a tab-separated year, month, day, hour and minute string, so a value written by
' DateToString can be read back by StringToDate. Errors go to subGlobalErrorHandler.
Imports Microsoft.VisualBasic.FileIO

Public Module mGlobalFunctions


    Public Sub SetListViewItemHyperLink(ByRef objSubItem As ListViewItem.ListViewSubItem)

        On Error GoTo ErrorHandler
        objSubItem.Font = New Font(objSubItem.Font, FontStyle.Underline)
        objSubItem.ForeColor = Color.Blue

        Exit Sub

ErrorHandler:
        subGlobalErrorHandler(Err, Erl, "CommonFunctions.SetListViewItemHyperLink", "")

    End Sub

    Public Function DateToString(ByVal dt As Date) As String
        On Error GoTo ErrorHandler

        ' Seconds are dropped and parts are not zero-padded, so a round trip through StringToDate
        ' keeps the value only to the minute.
        DateToString = Year(dt) & vbTab & Month(dt) & vbTab & Microsoft.VisualBasic.DateAndTime.Day(dt) & vbTab & Hour(dt) & vbTab & Minute(dt)
        Exit Function
ErrorHandler:
        Call modErrorHandling.subGlobalErrorHandler(Err, Erl, "mMain.DateToString", "")
        Exit Function

    End Function

    Public Function StringToDate(ByVal strDate As String) As Date
        On Error GoTo ErrorHandler

        On Error Resume Next

        Dim strDates() As String = Split(strDate, vbTab)

        If UBound(strDates) > 1 Then

            Err.Clear()
            On Error Resume Next

            StringToDate = New Date(Trim(strDates(0)), Trim(strDates(1)), Trim(strDates(2)), Trim(strDates(3)), Trim(strDates(4)), 0)

        Else

            ' Strings without tabs are tried as ordinary date text first, then passed to
            ' GetCuluturedDate.
            If IsDate(strDate) Then
                StringToDate = CType(strDate, Date)
            Else

                StringToDate = mFileHandling.GetCuluturedDate(strDate)

            End If

        End If
        Exit Function
ErrorHandler:
        Call modErrorHandling.subGlobalErrorHandler(Err, Erl, "mMain.StringToDate", "")
        Exit Function

    End Function




End Module
