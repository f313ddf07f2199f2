Imports System.Reflection

''' <summary>
''' The client's jobs as the add-in starts them: the ticket search over the configured SharePoint
''' list ("SearchTickets" opens frmSearch), and a ticket resolved by the program started with
''' action mode 2 (the add-in's "mark complete").
''' </summary>
Public Class ClientJobs

    Private Shared Function Ctl(Of T)(obj As Object, strName As String) As T
        Dim p = obj.GetType.GetProperty(strName, BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public)
        If p IsNot Nothing Then Return DirectCast(p.GetValue(obj), T)
        Return DirectCast(obj.GetType.GetField(strName, BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public).GetValue(obj), T)
    End Function

    <Fact>
    Public Sub SearchListsTheTicketsOfTheChosenList()
        Using site As New TestSite
            objTeamSettings = New cTeamSettings
            objTeamSettings.ReadSettingsFromLocalCache()
            Dim frm As New frmSearch
            frm.Show()
            Dim cbo As CheckComboBoxTest.CheckedComboBox = Ctl(Of CheckComboBoxTest.CheckedComboBox)(frm, "cmbSharePointLists")
            Assert.Equal(1, cbo.Items.Count)
            cbo.SetItemChecked(0, True)
            Ctl(Of Button)(frm, "cmdSearch").PerformClick()
            Dim tmr As Timer = Ctl(Of Timer)(frm, "TimerSearch")
            Dim dtEnd As Date = Now.AddSeconds(30)
            While tmr.Enabled And Now < dtEnd
                Application.DoEvents()
                Threading.Thread.Sleep(50)
            End While
            Dim lv As ListView = Ctl(Of ListView)(frm, "lvResult")
            Dim lstSubjects As List(Of String) = lv.Items.Cast(Of ListViewItem).Select(Function(x) x.Text).ToList()
            frm.Close()
            Assert.Equal(2, lstSubjects.Count)
            Assert.Contains("Printer jams on floor 2", lstSubjects)
            Assert.Contains("New laptop for Ann", lstSubjects)
        End Using
    End Sub

    <Fact>
    Public Sub SearchKeepsToTheCheckedListOfTwo()
        Using site As New TestSite
            Dim strKey As String = site.AddList("Changes", "CH", {"Swap the core switch"}, New List(Of Integer))
            objTeamSettings = New cTeamSettings
            objTeamSettings.ReadSettingsFromLocalCache()
            Dim frm As New frmSearch
            frm.Show()
            Dim cbo As CheckComboBoxTest.CheckedComboBox = Ctl(Of CheckComboBoxTest.CheckedComboBox)(frm, "cmbSharePointLists")
            Assert.Equal(2, cbo.Items.Count)
            For i As Integer = 0 To cbo.Items.Count - 1
                cbo.SetItemChecked(i, cbo.Items(i).ToString = strKey)
            Next
            Ctl(Of Button)(frm, "cmdSearch").PerformClick()
            Dim tmr As Timer = Ctl(Of Timer)(frm, "TimerSearch")
            Dim dtEnd As Date = Now.AddSeconds(30)
            While tmr.Enabled And Now < dtEnd
                Application.DoEvents()
                Threading.Thread.Sleep(50)
            End While
            Dim lstSubjects As List(Of String) = Ctl(Of ListView)(frm, "lvResult").Items.Cast(Of ListViewItem).Select(Function(x) x.Text).ToList()
            frm.Close()
            Assert.Equal({"Swap the core switch"}, lstSubjects)
        End Using
    End Sub

    ''' <summary>
    ''' Mono keeps registry writes in memory until a key is flushed; the started program reads the
    ''' settings this test wrote, so they are written out first.
    ''' </summary>
    Private Shared Sub FlushRegistry(key As Microsoft.Win32.RegistryKey)
        If key Is Nothing Then Exit Sub
        For Each strSub As String In key.GetSubKeyNames()
            FlushRegistry(key.OpenSubKey(strSub, True))
        Next
        key.Flush()
        key.Close()
    End Sub

    <Fact>
    Public Sub ModeTwoMarksTheTicketResolvedOnSharePoint()
        Using site As New TestSite
            Dim intID As Integer = site.TicketIDs(0)
            Assert.False(CBool(If(site.GetField(intID, "TITResolved"), False)))
            ' As the add-in's MarkCompleteTicket2 builds it: mode|user|e-mail|alert|instant|||key|ID|||
            Dim strCmd As String = "2|" & EncodeValue("Ann Tech") & "|" & EncodeValue("ann@example.com") & "|0|0|||" & EncodeValue(site.ListKey) & "|" & intID & "|||"
            FlushRegistry(Microsoft.Win32.Registry.CurrentUser.OpenSubKey("Software\PeldeNor\TIT", True))
            Dim strExe As String = IO.Path.Combine(IO.Path.GetDirectoryName(GetType(ClientJobs).Assembly.Location), "PeldeNor.TeamIssueTrackerClient.exe")
            Dim psi As New ProcessStartInfo("mono", """" & strExe & """ " & Replace(strCmd, " ", "*")) With {.UseShellExecute = False}
            psi.EnvironmentVariables("PELDENOR_SHAREPOINT_STORE") = site.StoreRoot
            psi.EnvironmentVariables("MONO_IOMAP") = "all"
            psi.EnvironmentVariables("MAILSTORE_ROOT") = IO.Path.Combine(site.StoreRoot, "mail")
            Using p As Process = Process.Start(psi)
                Assert.True(p.WaitForExit(60000), "the client did not end")
            End Using
            Assert.True(CBool(site.GetField(intID, "TITResolved")))
            Assert.False(CBool(If(site.GetField(site.TicketIDs(1), "TITResolved"), False)))
        End Using
    End Sub

    ''' <summary>
    ''' Action mode 10 (the ticket form's "E-mail caller"): a reply to the ticket's caller is opened,
    ''' its subject carrying the ticket code.
    ''' </summary>
    <Fact>
    Public Sub ReplyToCallerOpensAMailToTheTicketsCaller()
        Using site As New TestSite
            Environment.SetEnvironmentVariable("MAILSTORE_ROOT", IO.Path.Combine(site.StoreRoot, "mail"))
            Dim objConnection As New cSharePointConnection With {.ServerPath = site.SiteUrl, .ListName = "Tickets"}
            Assert.True(objConnection.AddNewFields(New Collection From {mSharePoint.NewFieldSP(False, "TITCallerEmail", Microsoft.SharePoint.Client.FieldType.Text)}))
            objSelectedConfigureList = objTeamSettings.GetCommonConfigureListFromKey(site.ListKey)
            objSelectedConfigureList.Mappings.dicList.Add("SenderEmailAddress", New cMapping With {.OutlookField = "SenderEmailAddress", .SharePointField = "TITCallerEmail"})
            Dim ctx As New Microsoft.SharePoint.Client.ClientContext(site.SiteUrl)
            Dim objItem As Microsoft.SharePoint.Client.ListItem = ctx.Web.Lists.GetByTitle("Tickets").GetItemById(site.TicketIDs(0))
            objItem("TITCallerEmail") = "ann@example.com"
            objItem.Update()
            ctx.ExecuteQuery()
            mOutlookCode.oua = New Microsoft.Office.Interop.Outlook.Application()
            mOutlookCode.ounCurrNameSpace = mOutlookCode.oua.GetNamespace("MAPI")

            mMain.ReplyToCallerOfTicketOperation(site.TicketIDs(0))

            Dim objReply As Object = mOutlookCode.oua.Inspectors(mOutlookCode.oua.Inspectors.Count).CurrentItem
            Assert.Equal("ann@example.com", CStr(objReply.To))
            Assert.StartsWith("Re: Printer jams on floor 2", CStr(objReply.Subject))
            Assert.Contains("HD-" & site.TicketIDs(0), CStr(objReply.Subject))
        End Using
    End Sub

End Class
