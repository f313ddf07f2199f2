Imports AddinExpress.OL
Imports Outlook = Microsoft.Office.Interop.Outlook
Imports PeldeNor.TeamTimeSheetClientAddinSP

''' <summary>
''' The client add-in's form regions, created by its forms manager as Outlook creates them (the
''' appointment region for an opened appointment, the task preview region beside the Tasks folder):
''' the member picks project, activity and hours and saves; publishes or withdraws through the
''' client process (034) and the team's SharePoint list; unlinks; copies the appointment.
''' </summary>
<Collection("The add-in and its settings key")>
Public Class FormRegionJobs

    Private ReadOnly T As New AddinJobs

    Private Shared Function Member(Of TResult)(ByVal obj As Object, ByVal strName As String) As TResult
        Return CType(obj.GetType().GetProperty(strName, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Public Or Reflection.BindingFlags.Instance).GetValue(obj), TResult)
    End Function

    ''' <summary>The member's own projects as Sync Project Settings leaves them, and Outlook on the calendar.</summary>
    Private Function Calendar() As Outlook.MAPIFolder
        T.ConfigureTeam()
        objMySettings.MyProjectsTasks.FromString("Apollo:Design")
        objMySettings.Projects = objMySettings.MyProjectsTasks.GetProjectsList()
        mOutlookCode.oua = New Outlook.Application()
        mOutlookCode.ounCurrNameSpace = mOutlookCode.oua.GetNamespace("MAPI")
        Return mOutlookCode.ounCurrNameSpace.GetDefaultFolder(Outlook.OlDefaultFolders.olFolderCalendar)
    End Function

    ''' <summary>The region the add-in's forms manager shows in the appointment's inspector.</summary>
    Private Shared Function OpenInRegion(ByVal objModule As AddinModule, ByVal appt As Outlook.AppointmentItem) As ADXOlForm
        Member(Of ADXOlFormsManager)(objModule, "FM").Initialize()
        Dim objItem As ADXOlFormsCollectionItem = Member(Of ADXOlFormsCollectionItem)(objModule, "AppointmentForm")
        Dim objForm As ADXOlForm = objItem.ShowForm(mOutlookCode.oua, Nothing, appt.GetInspector, appt.Parent)
        ' the region is drawn before anyone clicks in it
        Windows.Forms.Application.DoEvents()
        Return objForm
    End Function

    ''' <summary>Runs the job; a window the add-in opens meanwhile (an error report) is noted and closed.</summary>
    Private Shared Function Unattended(ByVal job As Action) As List(Of String)
        Dim colShown As New List(Of String)
        Using tmr As New Windows.Forms.Timer With {.Interval = 200}
            AddHandler tmr.Tick, Sub()
                                     For Each f As Windows.Forms.Form In Windows.Forms.Application.OpenForms.Cast(Of Windows.Forms.Form).ToList()
                                         If f.Modal Then
                                             colShown.Add(f.Text & ": " & AddinJobs.AllText(f))
                                             f.Close()
                                         End If
                                     Next
                                 End Sub
            tmr.Start()
            job()
        End Using
        Return colShown
    End Function

    ''' <summary>Runs the job, answering strAnswer to the question it asks (a message box).</summary>
    Private Shared Function Answering(ByVal strAnswer As String, ByVal job As Action) As String
        Dim strAsked As String = ""
        Using tmr As New Windows.Forms.Timer With {.Interval = 200}
            AddHandler tmr.Tick, Sub()
                                     For Each f As Windows.Forms.Form In Windows.Forms.Application.OpenForms.Cast(Of Windows.Forms.Form).ToList()
                                         If f.Modal Then
                                             ' a message box draws its text itself (Mono keeps it in msgbox_text)
                                             Dim fi = f.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
                                             strAsked &= AddinJobs.AllText(f) & If(fi Is Nothing, "", CStr(fi.GetValue(f)))
                                             Dim btn = AllButtons(f).FirstOrDefault(Function(b) b.Text.Replace("&", "") = strAnswer)
                                             If btn IsNot Nothing Then btn.PerformClick() Else f.Close()
                                         End If
                                     Next
                                 End Sub
            tmr.Start()
            job()
        End Using
        Return strAsked
    End Function

    Private Shared Function AllButtons(ByVal c As Windows.Forms.Control) As IEnumerable(Of Windows.Forms.Button)
        Return c.Controls.OfType(Of Windows.Forms.Button).Concat(c.Controls.Cast(Of Windows.Forms.Control).SelectMany(Function(x) AllButtons(x)))
    End Function

    <Fact>
    Public Sub ChoosingProjectActivityAndHoursOnTheRegionAndSavingTagsTheAppointment()
        Try
            Dim cal As Outlook.MAPIFolder = Calendar()
            Dim appt As Outlook.AppointmentItem = T.AddAppointment("Client workshop", Today.AddHours(13), "")
            Using objModule As New AddinModule
                Dim objForm As ADXOlForm = OpenInRegion(objModule, appt)
                Try
                    Assert.IsType(Of adxAppointmentForm)(objForm)
                    Dim colShown = Unattended(Sub()
                                                  Member(Of Windows.Forms.ComboBox)(objForm, "cboProject").SelectedItem = "Apollo"
                                                  Member(Of Windows.Forms.ComboBox)(objForm, "cboActivity").SelectedItem = "Design"
                                                  Member(Of Windows.Forms.TextBox)(objForm, "txtHours").Text = "1"
                                                  Member(Of Windows.Forms.ComboBox)(objForm, "cboMinutes").SelectedIndex = 30
                                                  Member(Of Windows.Forms.Button)(objForm, "cbSave").PerformClick()
                                              End Sub)
                    Assert.True(colShown.Count = 0, String.Join(vbLf, colShown))
                    Assert.Equal("Saved!", Member(Of Windows.Forms.Label)(objForm, "lblWarning").Text)
                Finally
                    objForm.Dispose()
                End Try
            End Using
            ' read back from the mailbox, as the next Outlook session finds it
            Dim objSaved As Object = New Outlook.Application().GetNamespace("MAPI").GetItemFromID(appt.EntryID)
            Assert.Equal("Apollo", CStr(objSaved.UserProperties.Item("ProjectValue").Value))
            Assert.Equal("Design", CStr(objSaved.UserProperties.Item("ActivityValue").Value))
            Assert.Equal(90, CInt(objSaved.UserProperties.Item("BillableHours").Value))
        Finally
            Microsoft.Win32.Registry.CurrentUser.DeleteSubKeyTree("Software\PeldeNor\TTS", False)
        End Try
    End Sub

    <Fact>
    Public Sub PublishingFromTheRegionAddsTheAppointmentToTheTeamList()
        Try
            Dim cal As Outlook.MAPIFolder = Calendar()
            Dim appt As Outlook.AppointmentItem = T.AddAppointment("Architecture review", Today.AddHours(15))
            Using objModule As New AddinModule
                Dim objForm As ADXOlForm = OpenInRegion(objModule, appt)
                Try
                    Dim colShown = Unattended(Sub() Member(Of Windows.Forms.Button)(objForm, "cbPublish").PerformClick())
                    Assert.True(colShown.Count = 0, String.Join(vbLf, colShown))
                Finally
                    objForm.Dispose()
                End Try
            End Using
            Dim item = Assert.Single(T.ListItems(1))
            Assert.Equal("Architecture review", CStr(item("Title")))
            Assert.Equal("Apollo", CStr(item("Project")))
            Assert.Equal("Design", CStr(item("Activity")))
        Finally
            T.EndClientProcesses()
            Microsoft.Win32.Registry.CurrentUser.DeleteSubKeyTree("Software\PeldeNor\TTS", False)
        End Try
    End Sub

    ''' <summary>Unlink on a published appointment's region drops the reference to its time sheet, after a Yes.</summary>
    <Fact>
    Public Sub UnlinkOnTheRegionDropsThePublishedReference()
        Try
            Calendar()
            ' the member may withdraw and unlink published items
            objMySettings.AllowWithdrawalOfReportedData = CInt(True)
            Dim appt As Outlook.AppointmentItem = T.AddAppointment("Budget call", Today.AddHours(8))
            appt.UserProperties.Add("ReportedID", Outlook.OlUserPropertyType.olText).Value = "12"
            appt.Save()
            Using objModule As New AddinModule
                Dim objForm As ADXOlForm = OpenInRegion(objModule, appt)
                Try
                    Assert.Equal("TimeSheet #12", Member(Of Windows.Forms.Label)(objForm, "lblTimeSheetID").Text)
                    Dim strAsked As String = Answering("Yes", Sub() Member(Of Windows.Forms.Button)(objForm, "cbUnlink").PerformClick())
                    Assert.Contains("unlink the reference", strAsked)
                    Assert.Equal("Not Published Yet!", Member(Of Windows.Forms.Label)(objForm, "lblTimeSheetID").Text)
                Finally
                    objForm.Dispose()
                End Try
            End Using
            Dim objSaved As Object = New Outlook.Application().GetNamespace("MAPI").GetItemFromID(appt.EntryID)
            Dim objTag As Object = objSaved.UserProperties.Find("ReportedID")
            Assert.Equal("", If(objTag Is Nothing, "", CStr(objTag.Value)))
        Finally
            Microsoft.Win32.Registry.CurrentUser.DeleteSubKeyTree("Software\PeldeNor\TTS", False)
        End Try
    End Sub

    ''' <summary>Copy on a published appointment's region makes an unpublished copy that keeps its project.</summary>
    <Fact>
    Public Sub CopyOnTheRegionMakesAnUnpublishedCopy()
        Try
            Dim cal As Outlook.MAPIFolder = Calendar()
            Dim appt As Outlook.AppointmentItem = T.AddAppointment("Weekly sync", Today.AddHours(10))
            appt.UserProperties.Add("ReportedID", Outlook.OlUserPropertyType.olText).Value = "5"
            appt.Save()
            Using objModule As New AddinModule
                Dim objForm As ADXOlForm = OpenInRegion(objModule, appt)
                Try
                    Dim colShown = Unattended(Sub() Member(Of Windows.Forms.Button)(objForm, "cmdCopy").PerformClick())
                    Assert.True(colShown.Count = 0, String.Join(vbLf, colShown))
                Finally
                    objForm.Dispose()
                End Try
            End Using
            Dim colCopies = New Outlook.Application().GetNamespace("MAPI").GetDefaultFolder(Outlook.OlDefaultFolders.olFolderCalendar).Items.Cast(Of Object).Where(Function(o) CStr(o.Subject) = "Weekly sync").ToList()
            Assert.Equal(2, colCopies.Count)
            Dim objCopy As Object = colCopies.Single(Function(o) CStr(o.EntryID) <> appt.EntryID)
            Assert.Equal("Apollo", CStr(objCopy.UserProperties.Item("ProjectValue").Value))
            Assert.Equal("", CStr(objCopy.UserProperties.Item("ReportedID").Value))
        Finally
            Microsoft.Win32.Registry.CurrentUser.DeleteSubKeyTree("Software\PeldeNor\TTS", False)
        End Try
    End Sub

    ''' <summary>Withdraw on the region of a published appointment has the client process remove its time sheet from the list.</summary>
    <Fact>
    Public Sub WithdrawingFromTheRegionRemovesTheTimeSheetFromTheList()
        Try
            Calendar()
            objMySettings.AllowWithdrawalOfReportedData = CInt(True)
            Dim con As New cSharePointConnection With {.ServerPath = objGlobalSettings.GeneralSettings.GetValue("tpoSPAppSiteURL"), .ListName = "Team TimeSheets"}
            Dim blnAuth As Boolean
            Dim intID As Integer = con.AddNewListItem(New Dictionary(Of String, cNameValuePair) From {{"Title", New cNameValuePair With {.FieldName = "Title", .FieldValue = "Vendor meeting"}}}, blnAuth)
            Assert.True(intID > 0)
            Dim appt As Outlook.AppointmentItem = T.AddAppointment("Vendor meeting", Today.AddHours(16))
            appt.UserProperties.Add("ReportedID", Outlook.OlUserPropertyType.olText).Value = CStr(intID)
            appt.Save()
            Using objModule As New AddinModule
                Dim objForm As ADXOlForm = OpenInRegion(objModule, appt)
                Try
                    Dim strAsked As String = Answering("Yes", Sub() Member(Of Windows.Forms.Button)(objForm, "cbWithdraw").PerformClick())
                    Assert.Contains("withdraw the reported timesheet (ID #" & intID & ")", strAsked)
                Finally
                    objForm.Dispose()
                End Try
            End Using
            T.EndClientProcesses()
            Assert.Empty(T.ListItems(0))
        Finally
            T.EndClientProcesses()
            Microsoft.Win32.Registry.CurrentUser.DeleteSubKeyTree("Software\PeldeNor\TTS", False)
        End Try
    End Sub

    ''' <summary>The task preview region follows the selection in the Tasks folder; a project chosen there tags the selected task.</summary>
    <Fact>
    Public Sub ChoosingAProjectOnTheTaskPreviewRegionTagsTheSelectedTask()
        Try
            Calendar()
            Dim fldTasks As Outlook.MAPIFolder = mOutlookCode.ounCurrNameSpace.GetDefaultFolder(Outlook.OlDefaultFolders.olFolderTasks)
            Dim objTask As Outlook.TaskItem = fldTasks.Items.Add(Outlook.OlItemType.olTaskItem)
            objTask.Subject = "Write the test plan"
            objTask.Save()
            Dim objExplorer As Outlook.Explorer = fldTasks.GetExplorer()
            objExplorer.ClearSelection()
            objExplorer.AddToSelection(objTask)
            Using objModule As New AddinModule
                Member(Of ADXOlFormsManager)(objModule, "FM").Initialize()
                Dim objForm As ADXOlForm = Member(Of ADXOlFormsCollectionItem)(objModule, "TaskPreviewForm").ShowForm(mOutlookCode.oua, objExplorer, Nothing, fldTasks)
                Try
                    Assert.IsType(Of adxTaskPreviewForm)(objForm)
                    Dim colShown = Unattended(Sub()
                                                  objForm.RaiseSelectionChange()
                                                  Member(Of Windows.Forms.ComboBox)(objForm, "cboProject").SelectedItem = "Apollo"
                                                  Member(Of Windows.Forms.ComboBox)(objForm, "cboActivity").SelectedItem = "Design"
                                              End Sub)
                    Assert.True(colShown.Count = 0, String.Join(vbLf, colShown))
                Finally
                    objForm.Dispose()
                End Try
            End Using
            Dim objSaved As Object = New Outlook.Application().GetNamespace("MAPI").GetItemFromID(objTask.EntryID)
            Assert.Equal("Apollo", CStr(objSaved.UserProperties.Item("ProjectValue").Value))
            Assert.Equal("Design", CStr(objSaved.UserProperties.Item("ActivityValue").Value))
        Finally
            Microsoft.Win32.Registry.CurrentUser.DeleteSubKeyTree("Software\PeldeNor\TTS", False)
        End Try
    End Sub

End Class
