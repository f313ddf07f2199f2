Imports System.IO

''' <summary>
''' The rules the time entry jobs rest on, through the library's own calls: a reported item keeps
''' its row (reporting it again updates that row), and the search lists only the chosen period
''' (by start, end or reported date).
''' </summary>
<Collection("registry")>
Public Class TimeEntryRules

    <Fact>
    Public Sub ReportingATaggedItemAgainUpdatesItsRow()
        Dim strFolder As String = OpenTimeSheetDatabase()
        Dim objAppt = NewAppointment("Planning", 60, "Website", "Design")
        Dim objFirst As New cAppointmentData
        Assert.True(objFirst.ReadDataFromRDOItem(objAppt))
        Dim strID As String = CStr(objFirst.AddUpdateRecordToTable(objFirst.ReportID))
        ' the add-in tags the item with its report ID (mDataStructure.TagReportIDToItem)
        mDataStructure.TagReportIDToItem(objAppt, objAppt.UserProperties, strID)
        objAppt.Save()
        ' the meeting ran longer; the item is reported again
        objAppt.End = objAppt.Start.AddMinutes(75)
        objAppt.Save()
        Dim objSecond As New cAppointmentData
        Assert.True(objSecond.ReadDataFromRDOItem(objAppt))
        Assert.Equal(strID, objSecond.ReportID)
        Assert.Equal(strID, CStr(objSecond.AddUpdateRecordToTable(objSecond.ReportID)))

        Dim dt As DataTable = ReadTable(Path.Combine(strFolder, "PersonalTimeSheet.mdb"), "SELECT ID, Duration FROM tReportedAppointments")
        Assert.Equal(1, dt.Rows.Count)
        Assert.Equal(75.0, CDbl(dt.Rows(0)("Duration")))
        Assert.Empty(ErrorReports)
    End Sub

    <Fact>
    Public Sub SearchListsOnlyTheChosenPeriod()
        OpenTimeSheetDatabase()
        ' one entry of this week, one held and reported last year (the period covers the start,
        ' the end and the reported date)
        For Each dtDay As Date In {Today, Today.AddYears(-1)}
            Dim objData As New cAppointmentData
            Assert.True(objData.ReadDataFromRDOItem(NewAppointment(If(dtDay = Today, "This week's review", "Last year's review"), 30, "Website", "Design", dtDay)))
            objData.ReportedDate = dtDay.AddHours(12)
            Assert.True(Val(objData.AddUpdateRecordToTable("0")) > 0)
        Next

        Dim lstRows As List(Of String) = SearchAppointments(mLanguages.LANG_THIS_WEEK)
        Assert.Equal(1, lstRows.Count)
        Assert.EndsWith("|This week's review", lstRows(0))
        Assert.Empty(ErrorReports)
    End Sub
End Class
