Imports System.IO
Imports Microsoft.Win32
Imports Outlook = Microsoft.Office.Interop.Outlook
Imports PeldeNor.MSGExporter

''' <summary>
''' Outlook's part, as the host example plays it: a mail store with an Inbox (2 mails) and an
''' Archive folder (2 mails from 2020, 1 from yesterday), the add-in module connected and started.
''' The add-in keeps its settings in HKCU\Software\PeldeNor\MEO, which is cleared before and after.
''' </summary>
Public Class AddinFixture
    Implements IDisposable

    Public ReadOnly Root As String = Path.Combine(Path.GetTempPath(), "meo-tests-" & Guid.NewGuid().ToString("N"))
    Public App As Outlook.Application
    Public AddinModule As AddinModule
    Public Inbox As Outlook.MAPIFolder
    Public Archive As Outlook.MAPIFolder

    Sub New()
        Dim strStore = Path.Combine(Root, "store", "Mailbox")
        WriteMail(Path.Combine(strStore, "Inbox"), "invoice.eml", "Anna Berg", "Invoice 4711", New Date(2026, 12, 1, 12, 0, 0))
        WriteMail(Path.Combine(strStore, "Inbox"), "meeting.eml", "Bo Lund", "Meeting on Friday", New Date(2026, 12, 2, 12, 0, 0))
        WriteMail(Path.Combine(strStore, "Archive"), "old1.eml", "Carl Dahl", "Old offer", New Date(2020, 1, 10, 12, 0, 0))
        WriteMail(Path.Combine(strStore, "Archive"), "old2.eml", "Dora Ek", "Old order", New Date(2020, 2, 10, 12, 0, 0))
        WriteMail(Path.Combine(strStore, "Archive"), "new1.eml", "Eva Fry", "New question", Date.Now.AddDays(-1))
        Environment.SetEnvironmentVariable("MAILSTORE_ROOT", Path.Combine(Root, "store"))
        LocalMailStore.StoreManager.Reset()
        Registry.CurrentUser.DeleteSubKeyTree("Software\PeldeNor\MEO", False)
        UiThread.Run(Sub()
                         App = New Outlook.Application()
                         Inbox = App.GetNamespace("MAPI").GetDefaultFolder(Outlook.OlDefaultFolders.olFolderInbox)
                         Archive = Inbox.Parent.Folders("Archive")
                         AddinModule = New AddinModule()
                         AddinModule.HostConnect(App)
                         AddinModule.HostCreateRibbon("Microsoft.Outlook.Explorer")
                         AddinModule.HostStartupComplete()
                         UiThread.Pump(8000, Function() Not fSilent.timerStartup.Enabled)
                         UiThread.Pump(300)
                     End Sub)
    End Sub

    Private Shared Sub WriteMail(strFolder As String, strFile As String, strFrom As String, strSubject As String, dtDate As Date)
        Directory.CreateDirectory(strFolder)
        File.WriteAllText(Path.Combine(strFolder, strFile),
            "From: " & strFrom & " <" & strFrom.Split(" "c)(0).ToLower() & "@example.org>" & vbCrLf &
            "To: Me <me@example.org>" & vbCrLf &
            "Subject: " & strSubject & vbCrLf &
            "Date: " & dtDate.ToString("ddd, dd MMM yyyy HH:mm:ss ", Globalization.CultureInfo.InvariantCulture) & dtDate.ToString("zzz").Replace(":", "") & vbCrLf &
            "Message-ID: <" & Guid.NewGuid().ToString("N") & "@example.org>" & vbCrLf &
            "MIME-Version: 1.0" & vbCrLf & "Content-Type: text/plain; charset=utf-8" & vbCrLf & vbCrLf &
            "Text of " & strSubject & vbCrLf)
    End Sub

    ''' <summary>Shows the folder in the explorer and selects all its items, as a person does.</summary>
    Public Sub SelectAll(objFolder As Outlook.MAPIFolder)
        Dim objExplorer = objFolder.GetExplorer()
        objExplorer.ClearSelection()
        For Each objItem In objFolder.Items
            objExplorer.AddToSelection(objItem)
        Next
    End Sub

    ''' <summary>A new empty file folder below the fixture's root.</summary>
    Public Function NewFolder(strName As String) As String
        Dim strPath = Path.Combine(Root, strName & "-" & Guid.NewGuid().ToString("N").Substring(0, 6))
        Directory.CreateDirectory(strPath)
        Return strPath
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        Try
            UiThread.Run(Sub() AddinModule.HostDisconnect())
        Finally
            Registry.CurrentUser.DeleteSubKeyTree("Software\PeldeNor\MEO", False)
            Try : Directory.Delete(Root, True) : Catch : End Try
        End Try
    End Sub
End Class
