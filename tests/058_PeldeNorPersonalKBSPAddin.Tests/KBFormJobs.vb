Imports System.IO
Imports Outlook = Microsoft.Office.Interop.Outlook
Imports TIT = PeldeNor.TeamIssueTrackerHelper
Imports PeldeNor.PersonalKBSPAddin

''' <summary>
''' Outlook with the add-in in this process (as tests/052 play it), so that the KB form region,
''' which the host shows not, can be driven, and the add-in's pop-ups read: one KB list configured,
''' the add-in connected and started (its start-up also opens its pipe listener).
''' </summary>
Public Class AddinInProcess
    Implements IDisposable

    Public ReadOnly Jobs As New AddinJobs
    Public ReadOnly Key As String
    Public App As Outlook.Application
    Public AddinModule As PeldeNor.PersonalKBSPAddin.AddinModule

    Sub New()
        Key = Jobs.ConfigureKBList(blnPreFill:=False)
        Jobs.PutMailInInbox("Welcome", "The KB is ready.")
        ' the clients the add-in starts find the same SharePoint stand-in
        Environment.SetEnvironmentVariable("PELDENOR_SHAREPOINT_STORE", Jobs.strSPStore)
        UiThread.Run(Sub()
                         App = New Outlook.Application()
                         AddinModule = New PeldeNor.PersonalKBSPAddin.AddinModule()
                         AddinModule.HostConnect(App)
                         AddinModule.HostCreateRibbon("Microsoft.Outlook.Explorer")
                         AddinModule.HostStartupComplete()
                         UiThread.Pump(6000)
                     End Sub)
    End Sub

    ''' <summary>The add-in's control of that name (a ribbon button, the form region item).</summary>
    Public Function Control(strName As String) As Object
        Return GetType(PeldeNor.PersonalKBSPAddin.AddinModule).GetProperty(strName, Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Public).GetValue(AddinModule)
    End Function

    ''' <summary>The text the add-in's pop-up shows now.</summary>
    Public Function PopupText() As String
        Dim objPopup As Form = PeldeNor.PersonalKBHelper.mVariables.fPopupMessage
        If objPopup Is Nothing Then Return ""
        Return objPopup.Controls.Find("lblInfo", True).First().Text
    End Function

    ''' <summary>Waits (on the add-in's thread) until no client program runs any more.</summary>
    Public Sub WaitForClients(intSeconds As Integer)
        Dim dtUntil As Date = Date.Now.AddSeconds(intSeconds)
        Do While Directory.GetDirectories("/proc").Any(Function(d) AddinJobs.IsClient(d)) AndAlso Date.Now < dtUntil
            UiThread.Run(Sub() UiThread.Pump(500))
        Loop
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Try
            WaitForClients(60)
            UiThread.Run(Sub() AddinModule.HostDisconnect())
        Finally
            Environment.SetEnvironmentVariable("PELDENOR_SHAREPOINT_STORE", Nothing)
            Jobs.CleanUp()
        End Try
    End Sub
End Class

''' <summary>One add-in in this process, as in Outlook: its start-up (the pipe listener, the start-up
''' timer) runs once per process, so every class that drives it shares it.</summary>
<CollectionDefinition("AddinInProcess")>
Public Class AddinInProcessCollection
    Implements ICollectionFixture(Of AddinInProcess)
End Class

''' <summary>The KB form region's Publish, and the client's answers on the pipe.</summary>
<Collection("AddinInProcess")>
Public Class KBFormJobs

    Private ReadOnly F As AddinInProcess

    Sub New(objFixture As AddinInProcess)
        F = objFixture
        UiThread.DialogHandler = Nothing
        UiThread.SeenWindows.Clear()
    End Sub

    <Fact>
    Public Sub KBFormPublishSendsTheDraftToTheClientForTheSharePointList()
        Dim strCmd As String = ""
        Dim strStoreID As String = ""
        Dim strEntryID As String = ""
        Dim intBefore As Integer = F.Jobs.KBItems(Nothing).Count
        UiThread.Run(Sub()
                         ' "New KB": a KB post in the add-in's draft folder, opened with its form region
                         F.Control("cmdNewKBE2").PerformClick(F.App.ActiveExplorer())
                         Dim objInspector As Object = F.App.ActiveInspector()
                         Dim objKB As Object = objInspector.CurrentItem
                         objKB.Subject = "Outlook asks for the password again"
                         objKB.Body = "Clear the saved credentials in the Credential Manager."
                         Dim objForm As Form = CType(F.Control("KBForm"), AddinExpress.OL.ADXOlFormsCollectionItem).ShowForm(F.App, Nothing, objInspector, objKB.Parent)
                         CType(objForm.Controls.Find("cbPublishKB", True).First(), Button).PerformClick()
                         strStoreID = CStr(objKB.Parent.StoreID)
                         strEntryID = CStr(objKB.EntryID)
                         strCmd = String.Join(vbLf, Directory.GetDirectories("/proc").Where(Function(d) AddinJobs.IsClient(d) AndAlso IO.File.ReadAllText(Path.Combine(d, "environ")).Contains(F.Jobs.strMailStore)).Select(Function(d) IO.File.ReadAllText(Path.Combine(d, "cmdline")).Replace(ChrW(0), " ")))
                     End Sub)
        ' Publish asks the client for command 3 on the saved draft and the form's KB list
        Assert.Matches("PeldeNor\.PersonalKBSPClient\.exe 3\|[^|]*\|[^|]*\|" & strStoreID & "\|" & strEntryID & "\|\|\|" & Text.RegularExpressions.Regex.Escape(TIT.mCommonCodes.EncodeValue(F.Key).Replace(" ", "*")) & "\|", strCmd)
        ' the client puts a new item in the list, titled with the draft's subject
        F.WaitForClients(90)
        Assert.Equal(intBefore + 1, F.Jobs.KBItems(Nothing).Count)
        Assert.Single(F.Jobs.KBItems("Outlook asks for the password again"))
    End Sub

    <Fact>
    Public Sub TheClientsDeleteReplyReachesTheAddin()
        Dim con As New TIT.cSharePointConnection With {.ServerPath = F.Jobs.strSite, .ListName = "Personal KB"}
        Dim blnAuth As Boolean
        Dim intID As Integer = con.AddNewListItem(New Dictionary(Of String, TIT.cNameValuePair) From {{"Title", New TIT.cNameValuePair With {.FieldName = "Title", .FieldValue = "Printer offline"}}}, blnAuth)
        Assert.True(intID > 0)
        F.WaitForClients(60)

        ' the client runs the delete the KB form's Delete asks for (command 6, as
        ' mMain.DeleteKBFromSharePointList builds it) and answers the add-in on the pipe
        Dim strCommand As String = ("6|me|me@example.com|||||" & TIT.mCommonCodes.EncodeValue(F.Key) & "|" & intID & "|").Replace(" ", "*")
        Dim psi As New ProcessStartInfo("mono", """" & Path.Combine(Path.GetDirectoryName(GetType(KBFormJobs).Assembly.Location), "PeldeNor.PersonalKBSPClient.exe") & """ " & strCommand)
        psi.UseShellExecute = False
        psi.EnvironmentVariables("MONO_IOMAP") = "all"
        Dim blnShown As Boolean = False
        Using p As Process = Process.Start(psi)
            Dim dtUntil As Date = Date.Now.AddSeconds(60)
            Do Until blnShown OrElse Date.Now > dtUntil
                UiThread.Run(Sub() UiThread.Pump(200))
                UiThread.Run(Sub() blnShown = F.PopupText().Contains(F.Key & "!"))
            Loop
            If Not p.WaitForExit(30000) Then p.Kill()
        End Using
        Assert.Empty(F.Jobs.KBItems("Printer offline"))
        Assert.True(blnShown, String.Join(vbLf, UiThread.SeenWindows))
    End Sub
End Class
