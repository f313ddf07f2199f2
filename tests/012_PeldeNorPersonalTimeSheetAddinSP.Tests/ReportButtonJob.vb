Imports System.IO
Imports Microsoft.SharePoint.Client.LocalStore
Imports Outlook = Microsoft.Office.Interop.Outlook
Imports PeldeNor.PersonalTimeSheetAddinSP

''' <summary>
''' The add-in's report job: loaded as the Outlook host loads it, the selected appointment is
''' reported with the calendar ribbon's Publish button; the add-in starts the ClientSP, which adds
''' the time entry to the personal time-sheet list of the SharePoint stand-in.
''' </summary>
Public Class ReportButtonJob
    Private ReadOnly strRoot As String = Path.Combine(Path.GetTempPath(), "pts-addin-" & Guid.NewGuid.ToString("N"))
    Private ReadOnly strSite As String = "http://127.0.0.1/sites/me"
    Private Const LIST_NAME As String = "Personal TimeSheet"

    Private Shared Function AnswerYes(objForm As Form) As Boolean
        For Each c As Control In objForm.Controls
            If TypeOf c Is Button AndAlso c.Text.Replace("&", "") = "Yes" Then CType(c, Button).PerformClick() : Return True
        Next
        Return False
    End Function

    <Fact>
    Public Sub PublishButton_ReportsTheSelectedAppointmentToTheList()
        Environment.SetEnvironmentVariable("MAILSTORE_ROOT", Path.Combine(strRoot, "mail"))
        Environment.SetEnvironmentVariable("PELDENOR_SHAREPOINT_STORE", Path.Combine(strRoot, "sp"))
        SiteStore.RootFolder = Path.Combine(strRoot, "sp")
        LocalMailStore.StoreManager.Reset()
        Dim objAddin As AddinModule = Nothing
        Try
            Dim conList As New cSharePointConnection With {.ServerPath = strSite, .ListName = LIST_NAME}
            Assert.True(conList.AddList(""))
            Dim colFields As New Collection
            colFields.Add(PeldeNor.Core.SP.mSharePoint.NewFieldSP(False, "StartDate", Microsoft.SharePoint.Client.FieldType.DateTime))
            colFields.Add(PeldeNor.Core.SP.mSharePoint.NewFieldSP(False, "Project", Microsoft.SharePoint.Client.FieldType.Text))
            colFields.Add(PeldeNor.Core.SP.mSharePoint.NewFieldSP(False, "Activity", Microsoft.SharePoint.Client.FieldType.Text))
            colFields.Add(PeldeNor.Core.SP.mSharePoint.NewFieldSP(False, "BillableHours", Microsoft.SharePoint.Client.FieldType.Number))
            Assert.True(conList.AddNewFields(colFields))
            mCommonCodes.WriteSettingToRegistry("", "AppointmentSiteURL", strSite)
            mCommonCodes.WriteSettingToRegistry("", "AppointmentListName", LIST_NAME)
            mCommonCodes.WriteSettingToRegistry("", "MappingAppointments", "Subject;Title:StartDate;StartDate:ProjectValue;Project:ActivityValue;Activity:BillableHours;BillableHours")
            Microsoft.Win32.Registry.CurrentUser.OpenSubKey("Software\PeldeNor\PTS", True).Flush()

            UiThread.DialogHandler = AddressOf AnswerYes
            Dim objApp As Outlook.Application = Nothing
            UiThread.Run(Sub()
                             objApp = New Outlook.Application()
                             Dim cal As Outlook.MAPIFolder = objApp.GetNamespace("MAPI").GetDefaultFolder(Outlook.OlDefaultFolders.olFolderCalendar)
                             Dim appt As Outlook.AppointmentItem = cal.Items.Add(Outlook.OlItemType.olAppointmentItem)
                             appt.Subject = "Design review"
                             appt.Start = Today.AddHours(9)
                             appt.End = Today.AddHours(11)
                             appt.UserProperties.Add("ProjectValue", Outlook.OlUserPropertyType.olText).Value = "Apollo"
                             appt.UserProperties.Add("ActivityValue", Outlook.OlUserPropertyType.olText).Value = "Design"
                             appt.Save()
                             objAddin = New AddinModule()
                             objAddin.HostConnect(objApp)
                             objAddin.HostCreateRibbon("Microsoft.Outlook.Explorer")
                             objAddin.HostStartupComplete()
                             UiThread.Pump(6000)
                             Dim objExplorer = cal.GetExplorer()
                             objExplorer.ClearSelection()
                             objExplorer.AddToSelection(appt)
                             Dim objButton = GetType(AddinModule).GetProperty("cmdReportEC", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Public).GetValue(objAddin)
                             objButton.PerformClick(objApp.ActiveExplorer())
                         End Sub)

            Dim lstItems As List(Of Microsoft.SharePoint.Client.ListItem) = Nothing
            Dim objWatch = Stopwatch.StartNew()
            Do While objWatch.ElapsedMilliseconds < 60000
                Dim blnAuth As Boolean
                lstItems = New cSharePointConnection With {.ServerPath = strSite, .ListName = LIST_NAME}.GetListItems(New List(Of String) From {"Title", "Project", "Activity"}, "", blnAuth).ToList
                If lstItems.Count > 0 Then Exit Do
                Threading.Thread.Sleep(500)
            Loop
            Dim item = Assert.Single(lstItems)
            Assert.Equal("Design review", CStr(item("Title")))
            Assert.Equal("Apollo", CStr(item("Project")))
        Finally
            If objAddin IsNot Nothing Then UiThread.Run(Sub() objAddin.HostDisconnect())
            Microsoft.Win32.Registry.CurrentUser.DeleteSubKeyTree("Software\PeldeNor\PTS", False)
        End Try
    End Sub
End Class
