''' <summary>
''' Batch publishing (PublishItemsToSharePointBatch): the items of the calendar or task folder that
''' start in the chosen period, checked; Publish reports the checked ones through the ClientSP.
''' </summary>
Public Class frmPublishDuration
    Inherits Form

    Public objCalendar As Object
    Friend WithEvents lvResult As New ListView With {.Name = "lvResult", .Dock = DockStyle.Fill, .View = View.Details, .CheckBoxes = True, .FullRowSelect = True}
    Friend WithEvents cmdPublish As New Button With {.Name = "cmdPublish", .Text = "Publish", .Dock = DockStyle.Bottom}

    Public Sub New()
        Me.Text = "Publish Time Sheets"
        Me.ClientSize = New Size(560, 360)
        Me.StartPosition = FormStartPosition.CenterScreen
        For Each strCol As String In New String() {"Subject", "Start", "Project", "Activity"}
            lvResult.Columns.Add(strCol, 130)
        Next
        Me.Controls.Add(lvResult)
        Me.Controls.Add(cmdPublish)
    End Sub

    ''' <summary>The first and last moment of the period, counted from today.</summary>
    Public Shared Sub GetPeriod(ByVal enuDuration As ePublishDuration, ByRef dtFrom As Date, ByRef dtTo As Date)
        Dim dtToday As Date = Today
        Dim intWeekDay As Integer = (dtToday.DayOfWeek + 6) Mod 7
        Dim dtQuarter As New Date(dtToday.Year, ((dtToday.Month - 1) \ 3) * 3 + 1, 1)
        Select Case enuDuration
            Case ePublishDuration.eToday : dtFrom = dtToday : dtTo = dtToday.AddDays(1)
            Case ePublishDuration.eYesterday : dtFrom = dtToday.AddDays(-1) : dtTo = dtToday
            Case ePublishDuration.eCurrentWeek : dtFrom = dtToday.AddDays(-intWeekDay) : dtTo = dtFrom.AddDays(7)
            Case ePublishDuration.ePreviousweek : dtFrom = dtToday.AddDays(-intWeekDay - 7) : dtTo = dtFrom.AddDays(7)
            Case ePublishDuration.eCurrentMonth : dtFrom = New Date(dtToday.Year, dtToday.Month, 1) : dtTo = dtFrom.AddMonths(1)
            Case ePublishDuration.ePreviousmonth : dtFrom = New Date(dtToday.Year, dtToday.Month, 1).AddMonths(-1) : dtTo = dtFrom.AddMonths(1)
            Case ePublishDuration.eCurrentQuarter : dtFrom = dtQuarter : dtTo = dtFrom.AddMonths(3)
            Case ePublishDuration.ePreviousQuarter : dtFrom = dtQuarter.AddMonths(-3) : dtTo = dtFrom.AddMonths(3)
            Case ePublishDuration.eCurrentYear : dtFrom = New Date(dtToday.Year, 1, 1) : dtTo = dtFrom.AddYears(1)
            Case ePublishDuration.ePreviousYear : dtFrom = New Date(dtToday.Year - 1, 1, 1) : dtTo = dtFrom.AddYears(1)
            Case Else : dtFrom = Date.MinValue : dtTo = Date.MaxValue
        End Select
    End Sub

    ''' <summary>Lists the folder's items that start in the period, all checked.</summary>
    Public Sub ShowResults(ByVal enuDuration As ePublishDuration)
        Dim dtFrom As Date, dtTo As Date
10:     On Error GoTo L0
20:     GetPeriod(enuDuration, dtFrom, dtTo)
30:     lvResult.Items.Clear()
40:     For Each objItem As Object In objCalendar.Items
50:         Dim dtStart As Date = CDate(objItem.Start)
60:         If dtStart >= dtFrom AndAlso dtStart < dtTo Then
70:             Dim lvItem As ListViewItem = lvResult.Items.Add(CStr(objItem.Subject))
80:             lvItem.SubItems.Add(CStr(dtStart))
90:             lvItem.SubItems.Add(fNZ(funcGetUserDefinedFieldValueRDO(objItem.UserProperties, "ProjectValue", VariantType.String), VariantType.Char, False))
100:            lvItem.SubItems.Add(fNZ(funcGetUserDefinedFieldValueRDO(objItem.UserProperties, "ActivityValue", VariantType.String), VariantType.Char, False))
110:            lvItem.Checked = True
120:            lvItem.Tag = objItem
130:        End If
140:    Next
        Exit Sub
L0:
150:    subGlobalErrorHandler(Err, Erl, "frmPublishDuration.ShowResults", "")
    End Sub

    Private Sub cmdPublish_Click(sender As Object, e As EventArgs) Handles cmdPublish.Click
10:     On Error GoTo L0
20:     For Each lvItem As ListViewItem In lvResult.CheckedItems
30:         mActions.ReportToDB(objCalendar.StoreID, lvItem.Tag)
40:     Next
50:     Me.Close()
        Exit Sub
L0:
60:     subGlobalErrorHandler(Err, Erl, "frmPublishDuration.cmdPublish_Click", "")
    End Sub
End Class
