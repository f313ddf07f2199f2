' Turns a list of SharePoint list items into numbered time-sheet rows with a trailing totals row,
' and narrows a list of items to a date window. ProcessToTimeSheetData converts each item through
' cSPData.FromSharePointListItem, then sums the numeric fields across those rows into one extra
' cSPData. LoadCommonTimePeriodFurtherQuery reads the form's blnAppointmentMode field at call time
' to choose between the EX-prefixed and plain start/end date columns, so both methods depend on
' those column names being present on the items.
Imports PeldeNor.Core
Imports PeldeNor.Core.SharePoint
Imports PeldeNor.Constants
Imports PeldeNor.Constants.CAML
Imports PeldeNor.Constants.FieldDisplayNames
Imports PeldeNor.Constants.DataValue
Imports Microsoft.SharePoint.Client
Imports FarPoint.Win.Spread.CellType
Imports FarPoint.Win.Spread

Partial Public Class frmSearch
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Rows are keyed "1", "2", … in input order. When any row carried TotalCost, ActualWork,
    ''' TotalWork, Duration or BillableHours, one more entry keyed Count + 1 holds their totals, so
    ''' the totals row has the highest key. A Nothing or empty list yields an empty dictionary. Any
    ''' runtime error, including a non-numeric field value during the sums, goes to Error_Handler
    ''' and the function then returns Nothing.
    ''' </summary>
    Public Function ProcessToTimeSheetData(ByVal varList As List(Of ListItem)) As Dictionary(Of String, cSPData)
10:     On Error GoTo Error_Handler

        Dim c As Dictionary(Of String, cSPData)

        Dim s As ListItem
30:     Dim x As New Dictionary(Of String, cSPData)
        ' Incremented before each add, so the first item gets key 1; the Long is converted
        ' implicitly to the dictionary's String key.
        Dim dtCount As Long

        ' Each total has a flag recording whether any row carried that field, so a field absent
        ' from every row is left out of the totals row rather than written as zero.
        Dim dblTotalCost As Double
        Dim blnTotalCost As Boolean
        Dim dblActualWork As Double
        Dim blnActualWork As Boolean

        Dim dblTotalWork As Double
        Dim blnTotalWork As Boolean

        Dim dblDuration As Double
        Dim blnDuration As Boolean

        Dim dblBillableHours As Double
        Dim blnBillableHours As Boolean

        Const ProcedureName As String = "ProcessToTimeSheetData"

60:     On Error GoTo Error_Handler

70:     If varList IsNot Nothing Then
80:         If varList.Count > 0 Then
90:             For Each s In varList

100:                dtCount = dtCount + 1
110:                On Error GoTo Error_Handler
120:                Dim myData As New cSPData


130:                myData.FromSharePointListItem(s)

140:                If x.ContainsKey(dtCount) = False Then
150:                    x.Add(dtCount, myData)
160:                End If
170:            Next
180:            Dim sum As New cSPData

                Dim d As cSPData
300:            For Each d In x.Values
310:                If d.dicList.ContainsKey("TotalCost") Then
320:                    blnTotalCost = True
330:                    dblTotalCost += d.dicList.Item("TotalCost")
340:                End If
350:                If d.dicList.ContainsKey("ActualWork") Then
360:                    blnActualWork = True
370:                    dblActualWork += d.dicList.Item("ActualWork")
380:                End If

390:                If d.dicList.ContainsKey("TotalWork") Then
400:                    blnTotalWork = True
410:                    dblTotalWork += d.dicList.Item("TotalWork")
420:                End If

430:                If d.dicList.ContainsKey("Duration") Then
440:                    blnDuration = True
450:                    dblDuration += d.dicList.Item("Duration")
460:                End If

470:                If d.dicList.ContainsKey("BillableHours") Then
480:                    blnBillableHours = True
490:                    dblBillableHours += d.dicList.Item("BillableHours")
500:                End If
510:            Next

520:            If blnTotalCost = True Then
                    ' TotalCost is stored as text formatted to two decimals, while ActualWork and
                    ' TotalWork below are stored as the raw Double sums.
                    sum.dicList.Add("TotalCost", FormatNumber(dblTotalCost, 2))
                End If

530:            If blnActualWork = True Then
                    sum.dicList.Add("ActualWork", dblActualWork)
                End If

540:            If blnTotalWork = True Then
                    sum.dicList.Add("TotalWork", dblTotalWork)
                End If

                ' Duration and BillableHours are formatted to two decimals, and when
                ' GetRightOfDecimal gives "00" the text is replaced by GetLeftOfDecimal of it; for
                ' example row values 3 and 5 give "8.00", which is cut down, while 7.5 stays
                ' "7.50".
                Dim sDurationDec As String
                Dim sDuration As String

550:            sDurationDec = ""
560:            sDuration = FormatNumber(dblDuration, 2)
570:            sDurationDec = GetRightOfDecimal(sDuration)
580:            If sDurationDec = "00" Then
590:                sDuration = GetLeftOfDecimal(sDuration)
600:            End If

610:            If blnDuration = True Then
                    ' The formatted text is built even when no row had Duration, but it is only
                    ' added when blnDuration is set.
                    sum.dicList.Add("Duration", sDuration)
                End If

                Dim sDurationBillableHoursDec As String
                Dim sBillableHours As String
620:            sBillableHours = FormatNumber(dblBillableHours, 2)
630:            sDurationBillableHoursDec = GetRightOfDecimal(sBillableHours)
640:            If sDurationBillableHoursDec = "00" Then
650:                sBillableHours = GetLeftOfDecimal(sBillableHours)
660:            End If


670:            If blnBillableHours = True Then
                    sum.dicList.Add("BillableHours", sBillableHours)
                End If

680:            If sum.dicList.Count > 0 Then
690:                x.Add(x.Count + 1, sum)
700:            End If


710:        End If
720:    End If

730:    Return x

' Reached only on error, since the normal path returns above; after logging through
' subGlobalErrorHandler with Erl the function ends and returns Nothing.
Error_Handler:
750:    subGlobalErrorHandler(Err, Erl, ProcedureName, "")

    End Function


    ''' <summary>
    ''' Filters items against the window dteStartDate to dteEndDate. With blnBetween False an item
    ''' must strictly enclose the window; with True either its start or its end must fall inside it,
    ''' inclusive. For a window of day 10 to day 20, an item from day 15 to day 25 passes only the
    ''' True test, and one from day 5 to day 25 passes only the False test.
    ''' </summary>
    Private Function LoadCommonTimePeriodFurtherQuery(ByVal varItems As List(Of ListItem), _
                                               ByVal blnBetween As Boolean, _
                                               ByVal dteStartDate As DateTime, _
                                               ByVal dteEndDate As DateTime) As IEnumerable(Of ListItem)


        Dim results As IEnumerable(Of ListItem) = Nothing
        Dim intErrLineNo As Integer
        intErrLineNo = 10

        intErrLineNo = 30

        results = Nothing
        intErrLineNo = 40
        Try
            intErrLineNo = 50
            If blnBetween = False Then
                intErrLineNo = 60
                ' Appointment mode compares the EXStartDate and EXEndDate columns; otherwise
                ' StartDate and EndDate are used.
                If blnAppointmentMode = True Then

                    intErrLineNo = 70
                    ' Where is deferred, so the CDate conversions and comparisons run only when
                    ' the caller enumerates the result, outside this Try; a missing or non-date
                    ' value fails at that point.
                    results = varItems.Where(Function(l) CDate(l.Item("EXStartDate")) < dteStartDate _
                                        AndAlso CDate(l.Item("EXEndDate")) > dteEndDate)
                    intErrLineNo = 80
                Else


                    intErrLineNo = 90
                    results = varItems.Where(Function(l) CDate(l.Item("StartDate")) < dteStartDate _
                                        AndAlso CDate(l.Item("EndDate")) > dteEndDate)
                    intErrLineNo = 100
                End If
                intErrLineNo = 110
            Else
                intErrLineNo = 120
                If blnAppointmentMode = True Then

                    intErrLineNo = 130
                    results = varItems.Where(Function(l) (CDate(l.Item("EXStartDate")) >= dteStartDate _
                                          AndAlso CDate(l.Item("EXStartDate")) <= dteEndDate) _
                                      OrElse (CDate(l.Item("EXEndDate")) >= dteStartDate _
                                          AndAlso CDate(l.Item("EXEndDate")) <= dteEndDate))
                    intErrLineNo = 140
                Else
                    intErrLineNo = 150
                    results = varItems.Where(Function(l) (CDate(l.Item("StartDate")) >= dteStartDate _
                                          AndAlso CDate(l.Item("StartDate")) <= dteEndDate) _
                                      OrElse (CDate(l.Item("EndDate")) >= dteStartDate _
                                          AndAlso CDate(l.Item("EndDate")) <= dteEndDate))

                    intErrLineNo = 160
                End If
                intErrLineNo = 170
            End If
            intErrLineNo = 180
        Catch ex As Exception
            intErrLineNo = 190
            ' On an exception the user sees a message box and the method returns whatever results
            ' held, which is Nothing if no assignment was reached.
            MsgBox("Exception occured (LoadCommonTimePeriodFurtherQuery): " + ex.Message)
            intErrLineNo = 200
        End Try

        intErrLineNo = 260
        Return results
    End Function
End Class
