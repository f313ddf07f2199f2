Imports System.IO
Imports PeldeNor.PersonalTimeSheetAddin

''' <summary>
''' The add-in's jobs, each started as a person starts it in Outlook (a ribbon button), with the
''' Client program it starts doing the database work.
''' </summary>
Public Class AddinTests
    Implements IClassFixture(Of AddinFixture)
    Implements IDisposable

    Private ReadOnly F As AddinFixture

    Sub New(objFixture As AddinFixture)
        F = objFixture
        UiThread.DialogHandler = Nothing
        UiThread.SeenWindows.Clear()
    End Sub

    ''' <summary>Each test ends the programs it started, and their replies are handled within it.</summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        F.EndChildren()
    End Sub

    ''' <summary>Answers Yes to the add-in's question (its confirmation before reporting).</summary>
    Private Shared Function AnswerYes(objForm As Form) As Boolean
        For Each objButton In AllButtons(objForm)
            If objButton.Text.Replace("&", "") = "Yes" Then objButton.PerformClick() : Return True
        Next
        Return False
    End Function

    Private Shared Function AllButtons(objControl As Control) As List(Of Button)
        Dim lst As New List(Of Button)
        For Each c As Control In objControl.Controls
            If TypeOf c Is Button Then lst.Add(CType(c, Button))
            lst.AddRange(AllButtons(c))
        Next
        Return lst
    End Function

    <Fact>
    Public Sub PublishButton_ReportsTheSelectedAppointmentToTheDatabase()
        UiThread.DialogHandler = AddressOf AnswerYes
        UiThread.Run(Sub()
                         Dim objExplorer = F.Calendar.GetExplorer()
                         objExplorer.ClearSelection()
                         For Each objItem In F.Calendar.Items
                             If CStr(objItem.Subject) = "Design review" Then objExplorer.AddToSelection(objItem)
                         Next
                         F.Control("cmdReportEC").PerformClick(F.App.ActiveExplorer())
                     End Sub)
        ' the Client program the add-in started writes the time entry
        Dim dt As DataTable = Nothing
        Dim objWatch = Stopwatch.StartNew()
        Do While objWatch.ElapsedMilliseconds < 60000
            dt = F.ReadTable("SELECT ID, Subject, ProjectValue, ActivityValue, Duration FROM tReportedAppointments WHERE Subject = 'Design review'")
            If dt.Rows.Count > 0 Then Exit Do
            Threading.Thread.Sleep(500)
        Loop
        Assert.True(dt.Rows.Count = 1, String.Join(vbLf, UiThread.SeenWindows))
        Assert.Equal("Design review", CStr(dt.Rows(0)("Subject")))
        Assert.Equal("Website", CStr(dt.Rows(0)("ProjectValue")))
        Assert.Equal("Design", CStr(dt.Rows(0)("ActivityValue")))
        Assert.Equal(90.0, CDbl(dt.Rows(0)("Duration")))
        ' the Client told the add-in (pipe PeldeNor.PTOC), which tagged the item with the report ID
        Dim strTag As String = ""
        UiThread.Run(Sub()
                         UiThread.Pump(60000, Function()
                                                  Dim objItem = F.Calendar.Items.Cast(Of Object)().First(Function(x) CStr(x.Subject) = "Design review")
                                                  Dim objProp = objItem.UserProperties.Find("ReportedID")
                                                  If objProp IsNot Nothing Then strTag = CStr(objProp.Value)
                                                  Return strTag <> ""
                                              End Function)
                     End Sub)
        Assert.Equal(CStr(dt.Rows(0)("ID")), strTag)
    End Sub
    ''' <summary>The item's report ID tag as the add-in left it, waiting up to 60 s for fncDone.</summary>
    Private Function WaitForTag(objItem As Object, fncDone As Func(Of String, Boolean)) As String
        Dim strTag As String = ""
        UiThread.Run(Sub()
                         UiThread.Pump(60000, Function()
                                                  Dim objProp = objItem.UserProperties.Find("ReportedID")
                                                  strTag = If(objProp Is Nothing, "", CStr(objProp.Value))
                                                  Return fncDone(strTag)
                                              End Function)
                     End Sub)
        Return strTag
    End Function

    <Fact>
    Public Sub WithdrawButton_RemovesTheReportedAppointmentFromTheDatabase()
        UiThread.DialogHandler = AddressOf AnswerYes
        Dim objAppt As Object = Nothing
        UiThread.Run(Sub()
                         objAppt = F.Calendar.Items.Add(Microsoft.Office.Interop.Outlook.OlItemType.olAppointmentItem)
                         objAppt.Subject = "Sprint planning"
                         objAppt.Start = Today.AddHours(11)
                         objAppt.End = Today.AddHours(12)
                         objAppt.UserProperties.Add("ProjectValue", Microsoft.Office.Interop.Outlook.OlUserPropertyType.olText).Value = "Website"
                         objAppt.UserProperties.Add("ActivityValue", Microsoft.Office.Interop.Outlook.OlUserPropertyType.olText).Value = "Planning"
                         objAppt.Save()
                         Dim objExplorer = F.Calendar.GetExplorer()
                         objExplorer.ClearSelection()
                         objExplorer.AddToSelection(objAppt)
                         F.Control("cmdReportEC").PerformClick(F.App.ActiveExplorer())
                     End Sub)
        Dim strID As String = WaitForTag(objAppt, Function(s) s <> "")
        Assert.True(strID <> "", String.Join(vbLf, UiThread.SeenWindows))
        ' Withdraw reads the report ID through the Redemption utility and asks the Client to remove it
        UiThread.SeenWindows.Clear()
        UiThread.Run(Sub() F.Control("cmdWithdrawReportEC").PerformClick(F.App.ActiveExplorer()))
        Assert.Contains(UiThread.SeenWindows, Function(w) w.Contains("(ID #" & strID & ")"))
        Dim dt As DataTable = Nothing
        Dim objWatch = Stopwatch.StartNew()
        Do While objWatch.ElapsedMilliseconds < 60000
            dt = F.ReadTable("SELECT ID FROM tReportedAppointments WHERE ID = " & CInt(strID))
            If dt.Rows.Count = 0 Then Exit Do
            Threading.Thread.Sleep(500)
        Loop
        Assert.Equal(0, dt.Rows.Count)
        ' the Client's reply: the add-in clears the item's tags (and deletes the reply file without an error)
        Assert.Equal("", WaitForTag(objAppt, Function(s) s = ""))
        Assert.DoesNotContain(UiThread.SeenWindows, Function(w) w.Contains("Unknown Exception"))
    End Sub

    <Fact>
    Public Sub PublishButton_TagsEachOfSeveralSelectedAppointments()
        ' the Client reports the items one after another and sends two lines on the pipe for each
        UiThread.DialogHandler = AddressOf AnswerYes
        Dim lstAppts As New List(Of Object)
        UiThread.Run(Sub()
                         Dim objExplorer = F.Calendar.GetExplorer()
                         objExplorer.ClearSelection()
                         For Each strSubject In {"Standup", "Code review", "Retrospective"}
                             Dim objAppt As Object = F.Calendar.Items.Add(Microsoft.Office.Interop.Outlook.OlItemType.olAppointmentItem)
                             objAppt.Subject = strSubject
                             objAppt.Start = Today.AddHours(16 + lstAppts.Count)
                             objAppt.End = objAppt.Start.AddMinutes(30)
                             objAppt.UserProperties.Add("ProjectValue", Microsoft.Office.Interop.Outlook.OlUserPropertyType.olText).Value = "Website"
                             objAppt.UserProperties.Add("ActivityValue", Microsoft.Office.Interop.Outlook.OlUserPropertyType.olText).Value = "Meeting"
                             objAppt.Save()
                             objExplorer.AddToSelection(objAppt)
                             lstAppts.Add(objAppt)
                         Next
                         F.Control("cmdReportEC").PerformClick(F.App.ActiveExplorer())
                     End Sub)
        Dim dt As DataTable = Nothing
        Dim objWatch = Stopwatch.StartNew()
        Do While objWatch.ElapsedMilliseconds < 60000
            dt = F.ReadTable("SELECT ID, Subject FROM tReportedAppointments WHERE ActivityValue = 'Meeting'")
            If dt.Rows.Count = 3 Then Exit Do
            Threading.Thread.Sleep(500)
        Loop
        Assert.Equal(3, dt.Rows.Count)
        For Each objAppt In lstAppts
            Dim strID As String = WaitForTag(objAppt, Function(s) s <> "")
            Assert.Equal(dt.Select("Subject = '" & CStr(objAppt.Subject) & "'")(0)("ID").ToString(), strID)
        Next
    End Sub

    <Fact>
    Public Sub ExpiredTrial_PublishShowsTheLicenceWindowAndReportsNothing()
        UiThread.DialogHandler = AddressOf AnswerYes
        Dim objAppt As Object = Nothing
        Try
            UiThread.Run(Sub()
                             ' the trial stamp of an install 40 days old (the licence module's own record)
                             mLicense.WriteLicenseXML(mLicense.fncBuildRegText(mLicense.fncGetUniqueString(), Now.AddDays(-40)))
                             objAppt = F.Calendar.Items.Add(Microsoft.Office.Interop.Outlook.OlItemType.olAppointmentItem)
                             objAppt.Subject = "After the trial"
                             objAppt.Start = Today.AddHours(14)
                             objAppt.End = Today.AddHours(15)
                             objAppt.Save()
                             Dim objExplorer = F.Calendar.GetExplorer()
                             objExplorer.ClearSelection()
                             objExplorer.AddToSelection(objAppt)
                             F.Control("cmdReportEC").PerformClick(F.App.ActiveExplorer())
                             UiThread.Pump(3000)
                         End Sub)
            Assert.Equal(0, mLicense.intRemainingdays)
            Assert.Contains(UiThread.SeenWindows, Function(w) w.Contains("The trial period has lapsed") OrElse w.Contains("Register"))
            Assert.DoesNotContain(UiThread.SeenWindows, Function(w) w.Contains("report the selected item(s)"))
            Assert.Equal(0, F.ReadTable("SELECT * FROM tReportedAppointments WHERE Subject = 'After the trial'").Rows.Count)
        Finally
            ' back to the trial of this install
            UiThread.Run(Sub() mLicense.subMarkItem(False))
        End Try
    End Sub
    <Fact>
    Public Sub PublishYesterdayButton_ReportsTheCalendarItemsOfThatPeriodOnly()
        UiThread.DialogHandler = AddressOf AnswerYes
        Dim objYesterday As Object = Nothing
        UiThread.Run(Sub()
                         For Each arr In {New Object() {"Client workshop", Today.AddDays(-1)}, New Object() {"Older workshop", Today.AddDays(-2)}}
                             Dim objAppt As Object = F.Calendar.Items.Add(Microsoft.Office.Interop.Outlook.OlItemType.olAppointmentItem)
                             objAppt.Subject = arr(0)
                             objAppt.Start = CDate(arr(1)).AddHours(14)
                             objAppt.End = CDate(arr(1)).AddHours(15)
                             objAppt.UserProperties.Add("ProjectValue", Microsoft.Office.Interop.Outlook.OlUserPropertyType.olText).Value = "Website"
                             objAppt.UserProperties.Add("ActivityValue", Microsoft.Office.Interop.Outlook.OlUserPropertyType.olText).Value = "Workshop"
                             objAppt.Save()
                             If objYesterday Is Nothing Then objYesterday = objAppt
                         Next
                         ' the calendar shown, nothing selected: the period button reports the folder's items of yesterday
                         F.Calendar.GetExplorer().ClearSelection()
                         F.Control("cmdPublishYesterday").PerformClick(F.App.ActiveExplorer())
                     End Sub)
        ' the Client the add-in started writes the entry, then tells the add-in which ID to tag
        Dim dt As DataTable = Nothing
        Dim objWatch = Stopwatch.StartNew()
        Do While objWatch.ElapsedMilliseconds < 60000
            dt = F.ReadTable("SELECT ID, Subject, ActivityValue, Duration FROM tReportedAppointments WHERE Subject LIKE '%workshop'")
            If dt.Rows.Count > 0 Then Exit Do
            Threading.Thread.Sleep(500)
        Loop
        Dim strID As String = WaitForTag(objYesterday, Function(s) s <> "")
        Assert.True(strID <> "", String.Join(vbLf, UiThread.SeenWindows))
        Assert.Equal(1, dt.Rows.Count)
        Assert.Equal("Client workshop", CStr(dt.Rows(0)("Subject")))
        Assert.Equal(strID, CStr(dt.Rows(0)("ID")))
        Assert.Equal(60.0, CDbl(dt.Rows(0)("Duration")))
    End Sub
End Class
