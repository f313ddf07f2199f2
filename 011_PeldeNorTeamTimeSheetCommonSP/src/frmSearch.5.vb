' Turns SharePoint list items into numbered timesheet records with an appended totals row, and
' narrows list items to those in a date window. ProcessToTimeSheetData wraps each ListItem in a
' cSPData and keys it by its position. It then sums five numeric fields across all rows into one
' extra summary record. LoadCommonTimePeriodFurtherQuery picks date columns by the form's
' blnAppointmentMode and returns a deferred LINQ filter over the items.
Imports Microsoft.SharePoint.Client
Imports PeldeNor.Core.SP

Partial Public Class frmSearch
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Keys are the running count converted to text, so the first item is "1", the second "2", and
    ''' so on. The summary record takes the next key, Count+1. On any error the handler runs and the
    ''' function falls off its end, returning Nothing rather than a partial dictionary.
    ''' </summary>
    Public Function ProcessToTimeSheetData(ByVal varList As List(Of ListItem)) As Dictionary(Of String, cSPData)

10:     On Error GoTo err_Renamed

20:     Dim objItem As ListItem
30:     Dim dicTimeSheetData As New Dictionary(Of String, cSPData)
40:     Dim lngCount As Long
        ' Running totals over every record for the five summed fields.
        Dim dblOverallTotalCost As Double
        Dim dblOverallActualWork As Double
        Dim dblOverallTotalWork As Double
        Dim dblOverallDuration As Double
        Dim dblOverallBillableHours As Double
        ' Each flag is set once any record has that field, so the summary only gets keys that at
        ' least one row carried.
        Dim blnTotalCost As Boolean
        Dim blnActualWork As Boolean
        Dim blnTotalWork As Boolean
        Dim blnDuration As Boolean
        Dim blnBillableHours As Boolean
        ' Scratch holders for the two-decimal text of Duration and BillableHours before any
        ' trailing zeros are trimmed.
        Dim strTemp As String
        Dim strDuration As String
        Dim strBillableHours As String

60:     On Error GoTo err_Renamed

70:     If varList Is Nothing Then
            ' A Nothing input yields an empty dictionary, not an error; an empty list also returns
            ' empty, with no summary row.
            Return dicTimeSheetData
        Else
80:         If varList.Count > 0 Then
90:             For Each objItem In varList

100:                lngCount += 1

110:                On Error GoTo err_Renamed
120:                Dim tspArray As New cSPData
130:                tspArray.FromSharePointListItem(objItem)
140:                If Not dicTimeSheetData.ContainsKey(lngCount) Then
150:                    dicTimeSheetData.Add(lngCount, tspArray)
160:
                    End If

170:
                Next

180:            Dim tspSummary As New cSPData
300:            For Each Row In dicTimeSheetData.Values

310:                If Row.dicList.ContainsKey("TotalCost") Then
320:                    blnTotalCost = True
330:                    dblOverallTotalCost += Row.dicList("TotalCost")
340:
                    End If
350:                If Row.dicList.ContainsKey("ActualWork") Then
360:                    blnActualWork = True
370:                    dblOverallActualWork += Row.dicList("ActualWork")
380:
                    End If
390:                If Row.dicList.ContainsKey("TotalWork") Then
400:                    blnTotalWork = True
410:                    dblOverallTotalWork += Row.dicList("TotalWork")
420:
                    End If
430:                If Row.dicList.ContainsKey("Duration") Then
440:                    blnDuration = True
450:                    dblOverallDuration += Row.dicList("Duration")
460:
                    End If
470:                If Row.dicList.ContainsKey("BillableHours") Then
480:                    blnBillableHours = True
490:                    dblOverallBillableHours += Row.dicList("BillableHours")
500:
                    End If

510:
                Next

520:            If blnTotalCost Then
                    ' TotalCost always keeps two decimals, while ActualWork and TotalWork below
                    ' are stored as raw Doubles.
                    tspSummary.dicList.Add("TotalCost", FormatNumber(dblOverallTotalCost, 2))
                End If
530:            If blnActualWork Then
                    tspSummary.dicList.Add("ActualWork", dblOverallActualWork)
                End If
540:            If blnTotalWork Then
                    tspSummary.dicList.Add("TotalWork", dblOverallTotalWork)
                End If

550:            strTemp = ""

560:            strDuration = FormatNumber(dblOverallDuration, 2)
570:            strTemp = mCommonCodes.GetRightOfDecimal(strDuration)
580:            If strTemp = "00" Then
590:                strDuration = mCommonCodes.GetLeftOfDecimal(strDuration)
600:
                End If

610:            If blnDuration Then
                    ' Duration text has ".00" dropped when the fraction is zero: 7 gives "7", but
                    ' 7.5 gives "7.50".
                    tspSummary.dicList.Add("Duration", strDuration)
                End If

620:            strBillableHours = FormatNumber(dblOverallBillableHours, 2)
630:            strTemp = mCommonCodes.GetRightOfDecimal(strBillableHours)
640:            If strTemp = "00" Then
650:                strBillableHours = mCommonCodes.GetLeftOfDecimal(strBillableHours)
660:
                End If

670:            If blnBillableHours Then
                    ' BillableHours uses the same trimming as Duration.
                    tspSummary.dicList.Add("BillableHours", strBillableHours)
                End If

680:            If tspSummary.dicList.Count > 0 Then
690:                dicTimeSheetData.Add(dicTimeSheetData.Count + 1, tspSummary)
700:
                End If

710:
            End If
720:
        End If

730:    Return dicTimeSheetData

' After subGlobalErrorHandler returns, no Return runs, so the caller receives Nothing.
err_Renamed:
750:    subGlobalErrorHandler(Err, Erl, "ProcessToTimeSheetData", "")

    End Function

    ''' <summary>
    ''' The window's end is exclusive because every bound uses dteEndDate.AddDays(-1). For example,
    ''' 1 Mar to 8 Mar accepts dates up to and including 7 Mar.
    ''' </summary>
    Private Function LoadCommonTimePeriodFurtherQuery(ByVal varItems As List(Of ListItem), ByVal blnBetween As Boolean, ByVal dteStartDate As Date, ByVal dteEndDate As Date) As IEnumerable(Of ListItem)

        Dim y As IEnumerable(Of ListItem)

10:

30:
        ' Stays Nothing if building the query throws.
        y = Nothing

40:

        Try

50:

            ' When blnBetween is False, an item passes if either its start or its end lies inside
            ' the window.
            If Not blnBetween Then

60:

                ' Appointment items are matched on Start Time/End Time; other items use Work Start
                ' Date/Work Finish Date.
                If blnAppointmentMode Then

70:

                    y = From itm In varItems
                        Where ((CDate(itm("Start Time")) >= dteStartDate And CDate(itm("Start Time")) <= dteEndDate.AddDays(-1)) Or (CDate(itm("End Time")) >= dteStartDate And CDate(itm("End Time")) <= dteEndDate.AddDays(-1))) Or ((CDate(itm("Start Time")) >= dteStartDate And CDate(itm("Start Time")) <= dteEndDate.AddDays(-1)) And (CDate(itm("End Time")) >= dteStartDate And CDate(itm("End Time")) <= dteEndDate.AddDays(-1)))

80:

                Else

90:
                    y = From itm In varItems
                        Where (CDate(itm("Work Start Date")) >= dteStartDate And CDate(itm("Work Start Date")) <= dteEndDate.AddDays(-1)) Or (CDate(itm("Work Finish Date")) >= dteStartDate And CDate(itm("Work Finish Date")) <= dteEndDate.AddDays(-1))

100:
                End If

110:

            Else

120:

                If blnAppointmentMode Then

130:

                    ' Here blnBetween is True, so an item must start on or after the start date
                    ' and end by the inclusive upper bound.
                    y = From itm In varItems
                        Where CDate(itm("Start Time")) >= dteStartDate And CDate(itm("End Time")) <= dteEndDate.AddDays(-1)

140:

                Else

150:

                    y = From itm In varItems
                        Where CDate(itm("Work Start Date")) >= dteStartDate And CDate(itm("Work Finish Date")) <= dteEndDate.AddDays(-1)

160:

                End If

170:

            End If

180:

        Catch ex As Exception
190:        MsgBox("Exception occured (LoadCommonTimePeriodFurtherQuery): " & ex.Message)
200:
        End Try

260:

        ' The query runs only when the caller enumerates it, so CDate conversion errors surface
        ' there and not in this Catch.
        Return y

    End Function

End Class
