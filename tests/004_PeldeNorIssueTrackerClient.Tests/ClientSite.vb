Imports System.Reflection

''' <summary>
''' The helper's test site with its ticket list (prefix INC) holding three tickets, INC-2 resolved;
''' and the ways the program is driven: its window's own handlers, and its exe started with the
''' add-in's command line.
''' </summary>
Public Class ClientSite
    Implements IDisposable

    Public ReadOnly Site As New TicketSite
    Public ReadOnly Key As String
    Public ReadOnly Subjects As String() = {"Printer on floor 2 jams", "VPN drops every hour", "New laptop for Carol"}

    Public Sub New()
        ' The in-process command runs' UI thread (UiThread) keeps watching every thread's modal
        ' windows once started; outside a run it leaves them to this test's own DialogWatcher,
        ' which would else miss a message box that the UI thread's watcher closed first.
        UiThread.DialogHandler = Function(objForm) True
        Assert.True(objTeamSettings.ReadSettingsData(True))
        Dim objList As cConfiguredList = Site.AddTicketList()
        ' The problem category and type columns, which every team list maps (the keyword search reads them).
        Using ctx As New Microsoft.SharePoint.Client.ClientContext(Site.SiteUrl)
            Dim lst = ctx.Web.Lists.GetByTitle("Tickets")
            For Each strField As String In {"TITCategory", "TITType"}
                lst.Fields.AddFieldAsXml(mSharePoint.NewFieldSP(False, strField, Microsoft.SharePoint.Client.FieldType.Text), False, Microsoft.SharePoint.Client.AddFieldOptions.AddFieldInternalNameHint)
            Next
            ctx.ExecuteQuery()
        End Using
        objList.Mappings.dicList.Add("ProblemCategory", New cMapping With {.OutlookField = "ProblemCategory", .SharePointField = "TITCategory"})
        objList.Mappings.dicList.Add("ProblemType", New cMapping With {.OutlookField = "ProblemType", .SharePointField = "TITType"})
        Assert.True(CBool(objTeamSettings.SaveConfiguredList("strTPS1", objTeamSettings.objConfiguredListsMail.ToStringValues)))
        Key = GetKeyName(Site.SiteUrl, "Tickets")
        For i As Integer = 0 To Subjects.Length - 1
            Dim objTicket As New cDataEmpty
            objTicket.dicList.Add("Subject", Subjects(i))
            objTicket.dicList.Add("HTMLBody", "<p>" & Subjects(i) & "</p>")
            objTicket.dicList.Add("SenderEmailAddress", "caller" & i & "@example.org")
            objTicket.dicList.Add("ProblemStatus", "1 - New")
            objTicket.dicList.Add("Resolved", i = 1)
            Assert.Equal(i + 1, objTicket.ToSharePoint(mSharePoint.SharePointActionMode.Create, 0, False))
        Next
        objTeamSettings.SaveSettingsToLocalCache()
        mRedemption.OutlookCurrentUserName = "Tech One"
    End Sub

    ''' <summary>The ticket as the list holds it now; Nothing when it is gone.</summary>
    Public Function ReadTicket(intID As Integer) As cDataEmpty
        mVariables.objSelectedConfigureList = objTeamSettings.GetCommonConfigureListFromKey(Key)
        If Not mSharePoint.ItemIDExistsInSharePointList(intID, mSharePoint.OperationMode.Ticket) Then Return Nothing
        Dim objTicket As New cDataEmpty
        Assert.True(objTicket.FromSharePointTicket(intID))
        Return objTicket
    End Function

    ''' <summary>
    ''' Starts the program (beside the test assembly) with the add-in's command line, spaces as "*"
    ''' as the add-in sends them, and waits for it to end (killed after 90 s).
    ''' </summary>
    Public Function RunClient(strCommand As String) As Integer
        FlushKey(Microsoft.Win32.Registry.CurrentUser.OpenSubKey(TicketSite.REG_KEY, True))
        Dim strExe As String = IO.Path.Combine(IO.Path.GetDirectoryName(GetType(frmSearch).Assembly.Location), "PeldeNor.IssueTrackerClient.exe")
        Dim psi As New ProcessStartInfo("mono", """" & strExe & """ " & Replace(strCommand, " ", "*"))
        psi.UseShellExecute = False
        psi.EnvironmentVariables("MONO_IOMAP") = "all"
        Using p As Process = Process.Start(psi)
            If Not p.WaitForExit(90000) Then
                p.Kill()
                Throw New TimeoutException("client did not end: " & strCommand)
            End If
            Return p.ExitCode
        End Using
    End Function

    ''' <summary>The search window in the given mode, shown (not modal) so its Load runs.</summary>
    Public Function ShowSearch(intMode As enSearchMode) As frmSearch
        Dim frm As New frmSearch
        frm.SearchMode = intMode
        frm.Show()
        Pump(Function() True, 1)
        Return frm
    End Function

    ''' <summary>Runs the window's messages (timers, workers) until the condition holds or the time is up.</summary>
    Public Shared Function Pump(condition As Func(Of Boolean), intSeconds As Integer) As Boolean
        Dim dtEnd As Date = Now.AddSeconds(intSeconds)
        Do
            Application.DoEvents()
            If condition() Then Return True
            Threading.Thread.Sleep(50)
        Loop While Now < dtEnd
        Return condition()
    End Function

    Public Shared Function Ctl(Of T)(frm As Object, strName As String) As T
        Dim p = frm.GetType.GetProperty(strName, BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public)
        If p IsNot Nothing Then Return DirectCast(p.GetValue(frm), T)
        Return DirectCast(frm.GetType.GetField(strName, BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public).GetValue(frm), T)
    End Function

    ''' <summary>Raises a control's event as the user would, through the form's handler of that name.</summary>
    Public Shared Sub Raise(frm As Object, strHandler As String, sender As Object, e As EventArgs)
        frm.GetType.GetMethod(strHandler, BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(frm, New Object() {sender, e})
    End Sub

    ''' <summary>
    ''' Mono keeps registry writes in memory for a few seconds: they are written out now, so the
    ''' started program reads the settings this process saved.
    ''' </summary>
    Private Shared Sub FlushKey(k As Microsoft.Win32.RegistryKey)
        If k Is Nothing Then Exit Sub
        Using k
            k.Flush()
            For Each strSub As String In k.GetSubKeyNames()
                FlushKey(k.OpenSubKey(strSub, True))
            Next
        End Using
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' The key's folder is made again first: another suite on the same key may have removed it.
        IO.Directory.CreateDirectory(IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.UserProfile), ".mono", "registry", "CurrentUser", TicketSite.REG_KEY.ToLowerInvariant().Replace("\", "/")))
        Site.Dispose()
    End Sub
End Class
