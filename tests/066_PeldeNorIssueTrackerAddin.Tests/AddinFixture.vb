Imports System.IO
Imports AddinExpress.MSO
Imports Outlook = Microsoft.Office.Interop.Outlook

''' <summary>
''' Outlook's part, as the host example plays it, for a helpdesk whose administrator has set up the
''' team: a settings site with a ticket list "Tickets" (prefix INC) and a technician. The add-in
''' module is connected and started (its start-up timer runs subMain). The programs it starts (004
''' client, 037 admin, 006 process, 088 OLAP manager) sit beside it, run as processes of their own
''' on the same registry key, SharePoint store and mail store, and are seen in /proc by their
''' command lines; none is left running.
''' </summary>
Public Class AddinFixture
    Implements IDisposable

    Public Site As TicketSite
    Public App As Outlook.Application
    Public AddinModule As PeldeNor.IssueTrackerAddin.AddinModule
    Public Inbox As Outlook.MAPIFolder
    Public ListKey As String = ""
    ''' <summary>The command lines of the programs the add-in started while it started up.</summary>
    Public ReadOnly StartupPrograms As New List(Of String)
    Public Shared ReadOnly AppFolder As String = Path.GetDirectoryName(GetType(PeldeNor.IssueTrackerAddin.AddinModule).Assembly.Location)

    Sub New()
        UiThread.Run(Sub()
                         Site = New TicketSite
                         Assert.True(objTeamSettings.ReadSettingsData(True))
                         Site.AddTicketList()
                         Site.AddTechnician("Tom Tech", "tom.tech@helpdesk.test")
                         ListKey = GetKeyName(Site.SiteUrl, "Tickets")
                         FlushRegistry()
                         LocalMailStore.StoreManager.Reset()
                         App = New Outlook.Application()
                         Inbox = App.GetNamespace("MAPI").GetDefaultFolder(Outlook.OlDefaultFolders.olFolderInbox)
                         AddinModule = New PeldeNor.IssueTrackerAddin.AddinModule()
                         AddinModule.HostConnect(App)
                         AddinModule.HostCreateRibbon("Microsoft.Outlook.Explorer")
                         AddinModule.HostStartupComplete()
                         UiThread.Pump(10000, Function() Not SilentTimer("timerStartup").Enabled)
                         UiThread.Pump(500)
                     End Sub)
        ' The client the start-up ran (its settings sync) is seen, then ended before it writes the
        ' registry key: under Mono each process writes the key's file whole, and a late writer
        ' would drop what the tests store there.
        Dim strClient = WaitForProgram("Client", "Client.exe 14|")
        If strClient <> "" Then StartupPrograms.Add(strClient)
        StartupPrograms.AddRange(Programs(""))
        Settle()
    End Sub

    ''' <summary>The team's settings written again to the registry key and flushed to disk.</summary>
    Public Sub Settle()
        UiThread.Run(Sub()
                         objMySettings.SaveSettings()
                         objTeamSettings.SaveTeamSettingsToRegistry()
                         UiThread.Pump(300)
                     End Sub)
        FlushRegistry()
    End Sub

    ''' <summary>
    ''' Writes the registry key to disk, where the programs the add-in starts read it. The key's
    ''' folder is made again first: another process of the suite (a program that ended, a test of
    ''' the same key) may have removed it, and Mono writes the key into that folder.
    ''' </summary>
    Public Shared Sub FlushRegistry()
        Directory.CreateDirectory(Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.UserProfile), ".mono", "registry", "CurrentUser", TicketSite.REG_KEY.ToLowerInvariant().Replace("\", "/")))
        Using k = Microsoft.Win32.Registry.CurrentUser.CreateSubKey(TicketSite.REG_KEY)
            k.Flush()
        End Using
    End Sub

    ''' <summary>A timer of the add-in's start-up form (fSilent: timerStartup, timerDueDateLapsedCheck).</summary>
    Public Shared Function SilentTimer(strName As String) As Timer
        Return DirectCast(fSilentForm.GetType().GetProperty(strName, Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Public).GetValue(fSilentForm), Timer)
    End Function

    ''' <summary>A ribbon control of the add-in module by its name (the designer's fields).</summary>
    Public Function Ctl(Of T)(strName As String) As T
        Dim p = AddinModule.GetType().GetProperty(strName, Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Public)
        Return DirectCast(p.GetValue(AddinModule), T)
    End Function

    ''' <summary>Shows the folder in the explorer and selects the item, as a person does.</summary>
    Public Function SelectItem(objFolder As Outlook.MAPIFolder, objItem As Object) As Outlook.Explorer
        Dim objExplorer = objFolder.GetExplorer()
        objExplorer.ClearSelection()
        If objItem IsNot Nothing Then objExplorer.AddToSelection(objItem)
        For Each objEvents In AddinModule.GetComponents().OfType(Of ADXOutlookAppEvents)()
            objEvents.RaiseExplorerSelectionChange(objExplorer)
        Next
        Return objExplorer
    End Function

    Public Function NewMail(strSubject As String, strFrom As String) As Outlook.MailItem
        Dim objMail As Outlook.MailItem = Inbox.Items.Add(Outlook.OlItemType.olMailItem)
        objMail.Subject = strSubject
        objMail.Body = "My laptop does not start since this morning."
        objMail.SenderName = "Ann Lee"
        objMail.SenderEmailAddress = strFrom
        objMail.Save()
        Return objMail
    End Function

    ''' <summary>
    ''' The running programs of the add-in's folder (command lines, NULs as spaces) whose exe name
    ''' contains strExe; "" for all.
    ''' </summary>
    Public Shared Function Programs(strExe As String) As List(Of String)
        Dim colFound As New List(Of String)
        For Each strDir In Directory.GetDirectories("/proc")
            Try
                Dim strCmd = File.ReadAllText(Path.Combine(strDir, "cmdline")).Replace(ChrW(0), " ")
                If strCmd.Contains(AppFolder & "/PeldeNor.IssueTracker" & strExe) Then colFound.Add(Path.GetFileName(strDir) & " " & strCmd)
            Catch
            End Try
        Next
        Return colFound
    End Function

    ''' <summary>
    ''' Waits (up to a minute) for the program strExe of the add-in's folder with strArgs on its
    ''' command line, ends it, and returns its command line ("" when it did not start).
    ''' </summary>
    Public Shared Function WaitForProgram(strExe As String, strArgs As String) As String
        Dim objWatch = Stopwatch.StartNew()
        Do
            For Each strProgram In Programs(strExe)
                If strProgram.Contains(strArgs) Then
                    EndProgram(strProgram)
                    Return strProgram
                End If
            Next
            Threading.Thread.Sleep(100)
        Loop While objWatch.ElapsedMilliseconds < 60000
        Return ""
    End Function

    Private Shared Sub EndProgram(strProgram As String)
        Try
            Process.GetProcessById(CInt(strProgram.Split(" "c)(0))).Kill()
        Catch
        End Try
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        For Each strWindow In UiThread.SeenWindows : Console.WriteLine("[window] " & strWindow) : Next
        Try
            For Each strProgram In Programs("") : EndProgram(strProgram) : Next
            UiThread.Run(Sub() AddinModule.HostDisconnect())
        Finally
            UiThread.Run(Sub() Site.Dispose())
        End Try
    End Sub
End Class
