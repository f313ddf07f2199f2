Imports Microsoft.SharePoint.Client

''' <summary>
''' The background process (077) as the add-in's timer starts it ("DoDueDateLapsedCheck"): the
''' due-date check over a mapped ticket list, which clears the tracking flag of the tickets it
''' notified and leaves the others.
''' </summary>
Public Class ProcessJob

    Private Shared Function GetTracking(site As TestSite, intID As Integer) As Object
        Dim ctx As New ClientContext(site.SiteUrl)
        Dim objItem As ListItem = ctx.Web.Lists.GetByTitle("Tickets").GetItemById(intID)
        ctx.Load(objItem)
        ctx.ExecuteQuery()
        Return objItem("TITDueDateTracking")
    End Function

    Private Shared Function NewTicket(strSubject As String, dtDue As Date) As Integer
        Dim dicFields As New Dictionary(Of String, cNameValuePair)
        dicFields.Add("Title", New cNameValuePair With {.FieldName = "Title", .FieldValue = strSubject})
        dicFields.Add("TITDueDate", New cNameValuePair With {.FieldName = "TITDueDate", .FieldValue = dtDue})
        dicFields.Add("TITDueDateTracking", New cNameValuePair With {.FieldName = "TITDueDateTracking", .FieldValue = True})
        Return mSharePoint.PerformSharePointOperation(mSharePoint.OperationMode.TicketMode, mSharePoint.SharePointActionMode.CreateNewTicket, dicFields, Nothing, 0, Nothing, False)
    End Function

    <Fact>
    Public Sub DueDateCheckClearsTheTrackingOfLapsedTicketsOnly()
        Using site As New TestSite
            Assert.True(TestSite.ReadTeamSettings())
            Dim objConnection As New cSharePointConnection With {.ServerPath = site.SiteUrl}
            Assert.True(objConnection.CreateNewList("Tickets", "Helpdesk tickets", ListTemplateType.GenericList))
            objConnection.ListName = "Tickets"
            Assert.True(objConnection.AddNewFields(New Collection From {mSharePoint.NewFieldSP(False, "TITResolved", FieldType.Boolean), mSharePoint.NewFieldSP(False, "TITDueDate", FieldType.DateTime), mSharePoint.NewFieldSP(False, "TITDueDateTracking", FieldType.Boolean, True)}))

            Dim objList As New cConfiguredList With {.ListSiteURL = site.SiteUrl, .ListName = "Tickets", .ListGUID = "", .PrefixCode = "HD", .Mappings = New cMappings}
            objList.Mappings.dicList.Add("Subject", New cMapping With {.OutlookField = "Subject", .SharePointField = "Title"})
            objList.Mappings.dicList.Add("Resolved", New cMapping With {.OutlookField = "Resolved", .SharePointField = "TITResolved"})
            objList.Mappings.dicList.Add("DueDate", New cMapping With {.OutlookField = "DueDate", .SharePointField = "TITDueDate"})
            objList.Mappings.dicList.Add("TITDueDateTracking", New cMapping With {.OutlookField = "TITDueDateTracking", .SharePointField = "TITDueDateTracking"})
            objTeamSettings.objConfiguredListsMail.DicList.Add(GetKeyName(site.SiteUrl, "Tickets"), objList)
            Assert.True(objTeamSettings.SaveConfiguredList("strTPS1", objTeamSettings.objConfiguredListsMail.ToStringValues))
            objTeamSettings.intNotifyTechnicianOnTicketDueDateLapsed = 1
            objTeamSettings.intDueDateLapseCheck = 0
            Assert.True(objTeamSettings.SaveOtherSettingsToSharePointItem())

            objSelectedConfigureList = objList
            Dim intLapsed As Integer = NewTicket("Server down", Now.AddDays(-1))
            Dim intOpen As Integer = NewTicket("New laptop", Now.AddDays(10))
            Assert.True(intLapsed > 0 And intOpen > 0)

            ' Mono keeps registry writes in memory until the key is flushed; the process reads them at start
            Using k As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey("Software\PeldeNor\TIT", True)
                k.Flush()
            End Using
            Dim strExe As String = IO.Path.Combine(IO.Path.GetDirectoryName(GetType(ProcessJob).Assembly.Location), "PeldeNor.TeamIssueTrackerProcess.exe")
            Dim psi As New ProcessStartInfo("mono", """" & strExe & """ DoDueDateLapsedCheck") With {.UseShellExecute = False}
            psi.EnvironmentVariables("PELDENOR_SHAREPOINT_STORE") = site.StoreRoot
            psi.EnvironmentVariables("MONO_IOMAP") = "all"
            psi.EnvironmentVariables("MAILSTORE_ROOT") = IO.Path.Combine(site.StoreRoot, "mail")
            Using p As Process = Process.Start(psi)
                Assert.True(p.WaitForExit(180000), "the process did not end")
            End Using

            Assert.False(CBool(GetTracking(site, intLapsed)))
            Assert.True(CBool(GetTracking(site, intOpen)))
        End Using
    End Sub

End Class
