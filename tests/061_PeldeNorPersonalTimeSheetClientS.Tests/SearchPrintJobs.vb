Imports System.Reflection
Imports Microsoft.SharePoint.Client.LocalStore
Imports Outlook = Microsoft.Office.Interop.Outlook

''' <summary>
''' The search window of the reported time sheets (040's frmSearch), opened as the ManagerSP opens it
''' for the add-in's Search buttons (section 6), on one entry the client published to the list; its
''' print jobs: the selected entry (print template) and the summary report from the editor tab.
''' </summary>
Public Class SearchPrintJobs

    Private ReadOnly strStore As String = IO.Path.Combine(IO.Path.GetTempPath(), "pts-store-" & Guid.NewGuid.ToString("N"))
    Private ReadOnly strMail As String = IO.Path.Combine(IO.Path.GetTempPath(), "pts-mail-" & Guid.NewGuid.ToString("N"))
    Private ReadOnly strSite As String = "http://127.0.0.1/sites/me" & Guid.NewGuid.ToString("N").Substring(0, 6)
    Private ReadOnly strSubject As String = "Review " & Guid.NewGuid.ToString("N").Substring(0, 10).ToUpper()
    Private ReadOnly lstDialogs As New List(Of String)

    ''' <summary>The list and mapping as the ManagerSP leaves them, and one appointment of today reported by the client program.</summary>
    Private Sub PublishOneEntry()
        Environment.SetEnvironmentVariable("MAILSTORE_ROOT", strMail)
        LocalMailStore.StoreManager.Reset()
        SiteStore.RootFolder = strStore
        Dim conList As New cSharePointConnection With {.ServerPath = strSite, .ListName = "Personal TimeSheet"}
        Assert.True(conList.AddList(""))
        Dim colFields As New Collection
        colFields.Add(PeldeNor.Core.SP.mSharePoint.NewFieldSP(False, "StartDate", Microsoft.SharePoint.Client.FieldType.DateTime))
        colFields.Add(PeldeNor.Core.SP.mSharePoint.NewFieldSP(False, "Project", Microsoft.SharePoint.Client.FieldType.Text))
        colFields.Add(PeldeNor.Core.SP.mSharePoint.NewFieldSP(False, "Activity", Microsoft.SharePoint.Client.FieldType.Text))
        colFields.Add(PeldeNor.Core.SP.mSharePoint.NewFieldSP(False, "BillableHours", Microsoft.SharePoint.Client.FieldType.Number))
        Assert.True(conList.AddNewFields(colFields))
        objMySettings = New cMySettings
        objMySettings.ReadSettings(True)
        objMySettings.AppointmentListURL = strSite
        objMySettings.AppointmentListName = "Personal TimeSheet"
        objMySettings.MappingAppointments.FromString("Subject;Title:StartDate;StartDate:ProjectValue;Project:ActivityValue;Activity:BillableHours;BillableHours")
        objMySettings.SaveIndividualSettings(eAdminSections.MappingAppointment)
        Using k = Microsoft.Win32.Registry.CurrentUser.OpenSubKey("Software\PeldeNor\PTS", True)
            k.Flush()
            For Each strSub As String In k.GetSubKeyNames()
                Using ks = k.OpenSubKey(strSub, True)
                    ks.Flush()
                End Using
            Next
        End Using

        Dim app As New Outlook.Application
        Dim cal As Outlook.MAPIFolder = app.GetNamespace("MAPI").GetDefaultFolder(Outlook.OlDefaultFolders.olFolderCalendar)
        Dim appt As Outlook.AppointmentItem = cal.Items.Add(Outlook.OlItemType.olAppointmentItem)
        appt.Subject = strSubject
        appt.Start = Today.AddHours(9)
        appt.End = Today.AddHours(10)
        appt.UserProperties.Add("ProjectValue", Outlook.OlUserPropertyType.olText).Value = "Apollo"
        appt.UserProperties.Add("ActivityValue", Outlook.OlUserPropertyType.olText).Value = "Design"
        appt.Save()
        Dim psi As New ProcessStartInfo("mono", "PeldeNor.PersonalTimeSheetClientSP.exe """ & Replace("0|" & cal.StoreID & "|" & appt.EntryID & ";||Jane Doe||jane@example.com", " ", "*") & """")
        psi.WorkingDirectory = IO.Path.GetDirectoryName(GetType(SearchPrintJobs).Assembly.Location)
        psi.UseShellExecute = False
        psi.EnvironmentVariables("PELDENOR_SHAREPOINT_STORE") = strStore
        psi.EnvironmentVariables("MAILSTORE_ROOT") = strMail
        psi.EnvironmentVariables("MONO_IOMAP") = "all"
        Using p As Process = Process.Start(psi)
            Assert.True(p.WaitForExit(120000))
        End Using
        ' the ManagerSP's start: the settings read back, the window settings
        objMySettings = New cMySettings
        objMySettings.ReadSettings(True)
        objUISettings = New cUISettings
    End Sub

    ''' <summary>Closes what opens over the search (message boxes, print and error windows), noting each.</summary>
    Private Function AnswerDialogs() As Timer
        Dim tmr As New Timer With {.Interval = 100}
        AddHandler tmr.Tick, Sub()
                                 For Each f As Form In Application.OpenForms.Cast(Of Form)().ToList()
                                     If Not f.Visible OrElse TypeOf f Is frmSearch OrElse f.Tag IsNot Nothing Then Continue For
                                     f.Tag = "answered"
                                     Dim fldText = f.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
                                     lstDialogs.Add(f.GetType().Name & " " & If(fldText Is Nothing, f.Text, CStr(fldText.GetValue(f))) &
                                                    String.Concat(f.Controls.Find("txtReport", True).Select(Function(c) c.Text)))
                                     If f.Modal Then f.DialogResult = DialogResult.Cancel Else f.Close()
                                 Next
                             End Sub
        tmr.Start()
        Return tmr
    End Function

    Private Shared Sub Click(ByVal f As Form, ByVal strName As String)
        Dim c = f.Controls.Find(strName, True)
        If c.Length > 0 AndAlso TypeOf c(0) Is Button Then CType(c(0), Button).PerformClick() : Return
        Dim it = CType(f.GetType().GetField("_" & strName, BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(f), ToolStripItem)
        it.PerformClick()
    End Sub

    ''' <summary>The add-in's Search (section 6) in the ManagerSP: any period, appointments; work runs on the entry once listed.</summary>
    Private Sub SearchTheEntry(ByVal work As Action(Of frmSearch))
        Dim blnListed As Boolean = False
        Dim intTicks As Integer = 0
        Dim tmrDialogs = AnswerDialogs()
        Dim tmr As New Timer With {.Interval = 200}
        AddHandler tmr.Tick, Sub()
                                 intTicks += 1
                                 For Each f As frmSearch In Application.OpenForms.OfType(Of frmSearch)().ToList()
                                     If Not f.Visible Then Continue For
                                     Dim lv = CType(f.Controls.Find("lvResult", True)(0), ListView)
                                     If intTicks = 3 Then
                                         CType(f.Controls.Find("optAppointments", True)(0), RadioButton).Checked = True
                                         CType(f.Controls.Find("cboTimePeriod", True)(0), ComboBox).SelectedIndex = 0
                                         Click(f, "cmdSearch")
                                     ElseIf lv.Items.Count > 0 OrElse intTicks > 300 Then
                                         tmr.Stop()
                                         Try
                                             Dim it = lv.Items.Cast(Of ListViewItem)().FirstOrDefault(Function(x) x.Text = strSubject)
                                             blnListed = it IsNot Nothing
                                             If blnListed Then it.Selected = True : work(f)
                                         Finally
                                             f.Close()
                                         End Try
                                     End If
                                 Next
                             End Sub
        tmr.Start()
        PeldeNor.PersonalTimeSheetManagerSP.mMain.subLoadSection(eAdminSections.Search)
        tmr.Dispose()
        tmrDialogs.Dispose()
        Assert.True(blnListed, "not listed; " & String.Join(vbLf, lstDialogs))
    End Sub

    ''' <summary>The printed text once it holds the subject (other jobs may land first), else all that came.</summary>
    Private Function PrintedText(ByVal dtStart As Date) As String
        Dim strText As String = ""
        Dim dtEnd As Date = Now.AddSeconds(90)
        Do
            strText = PrintedPages.TextPrintedSince(dtStart, 30)
            If strText.Contains(strSubject) Then Exit Do
            Threading.Thread.Sleep(1000)
        Loop While Now < dtEnd
        Return strText
    End Function

    Private Sub Run(ByVal work As Action(Of frmSearch))
        Try
            PublishOneEntry()
            SearchTheEntry(work)
        Finally
            Microsoft.Win32.Registry.CurrentUser.DeleteSubKeyTree("Software\PeldeNor\PTS", False)
            ' the next test's Outlook opens its own mail store (MAILSTORE_ROOT), not this one
            LocalMailStore.StoreManager.Reset()
        End Try
    End Sub

    <Fact>
    Public Sub SelectedEntryPrintsTheFilledTemplate()
        Dim dtStart As Date = Now
        Run(Sub(f) Click(f, "cmdPrint"))
        Assert.Empty(lstDialogs.Where(Function(s) s.StartsWith("frmError")))
        Assert.Contains(strSubject, PrintedText(dtStart))
    End Sub

    <Fact>
    Public Sub SummaryReportPrintsFromTheEditorTab()
        Dim dtStart As Date = Now
        Run(Sub(f)
                Click(f, "cmdRefreshReport")
                CType(f.Controls.Find("tabMain", True)(0), TabControl).SelectedIndex = 0
                Click(f, "cmdPrintReport")
            End Sub)
        Assert.Empty(lstDialogs.Where(Function(s) s.StartsWith("frmError")))
        Assert.Contains(strSubject, PrintedText(dtStart))
    End Sub

End Class
