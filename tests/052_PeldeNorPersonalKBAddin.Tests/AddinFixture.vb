Imports System.IO
Imports Microsoft.Win32
Imports Outlook = Microsoft.Office.Interop.Outlook
Imports PeldeNor.PersonalKBAddin

''' <summary>
''' Outlook's part, as the host example plays it: a mailbox whose Inbox holds a mail and whose
''' root holds the user's KB folder "My KB", that folder chosen in the add-in's settings (as the
''' "Configure KB Folders" dialog leaves them in HKCU\Software\PeldeNor\PKB), and the add-in
''' module connected and started. The key is cleared before and after.
''' </summary>
Public Class AddinFixture
    Implements IDisposable

    Public Const REG_KEY As String = "Software\PeldeNor\PKB"
    Public ReadOnly Root As String = Path.Combine(Path.GetTempPath(), "pkb-addin-tests-" & Guid.NewGuid().ToString("N"))
    Public App As Outlook.Application
    Public AddinModule As AddinModule
    Public Inbox As Outlook.MAPIFolder
    Public KBFolder As Outlook.MAPIFolder
    Public KBFolderPath As String

    Sub New()
        Environment.SetEnvironmentVariable("MAILSTORE_ROOT", Path.Combine(Root, "store"))
        LocalMailStore.StoreManager.Reset()
        Registry.CurrentUser.DeleteSubKeyTree(REG_KEY, False)
        UiThread.Run(Sub()
                         App = New Outlook.Application()
                         Dim objNs = App.GetNamespace("MAPI")
                         Inbox = objNs.GetDefaultFolder(Outlook.OlDefaultFolders.olFolderInbox)
                         KBFolder = Inbox.Parent.Folders.Add("My KB")
                         KBFolderPath = KBFolder.FolderPath
                         ' the KB folder as "Configure KB Folders" saves it; a mail goes to the
                         ' KB as it is (no pre-filled article form)
                         objTeamSettings = New cTeamSettings
                         objTeamSettings.ReadSettingsFromRegistry()
                         objTeamSettings.objConfiguredListsMail.DicList.Add(KBFolderPath, New cConfiguredList With {.FolderName = "My KB", .FolderPath = KBFolderPath})
                         objTeamSettings.intAllowPreFillOnTicketFromMail = 0
                         objTeamSettings.SaveSettingsToRegistry(mVariables.eAdminSections.ConfiguredFolders)
                         objTeamSettings.SaveSettingsToRegistry(mVariables.eAdminSections.Settings)
                         AddinModule = New AddinModule()
                         AddinModule.HostConnect(App)
                         AddinModule.HostCreateRibbon("Microsoft.Outlook.Explorer")
                         AddinModule.HostStartupComplete()
                         UiThread.Pump(6000)
                     End Sub)
    End Sub

    ''' <summary>A new mail in the Inbox, shown and selected in the explorer as a person selects it.</summary>
    Public Function SelectNewMail(strSubject As String, strBody As String) As Object
        Dim objMail As Object = Inbox.Items.Add(Outlook.OlItemType.olMailItem)
        objMail.Subject = strSubject
        objMail.Body = strBody
        objMail.SenderName = "Ann Caller"
        objMail.Save()
        Dim objExplorer = Inbox.GetExplorer()
        objExplorer.ClearSelection()
        objExplorer.AddToSelection(objMail)
        Return objMail
    End Function

    ''' <summary>The add-in's ribbon control of that name.</summary>
    Public Function Control(strName As String) As Object
        Return GetType(AddinModule).GetProperty(strName, Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Public).GetValue(AddinModule)
    End Function

    ''' <summary>Clicks the item of a ribbon drop-down menu whose caption starts with strCaption.</summary>
    Public Sub ClickMenuItem(strMenu As String, strCaption As String)
        Dim objContext = App.ActiveExplorer()
        Dim colItems As IEnumerable(Of Object) = Control(strMenu).OpenMenu(objContext)
        Dim objButton = colItems.First(Function(x) TypeOf x Is AddinExpress.MSO.ADXRibbonButton AndAlso CStr(x.Caption).StartsWith(strCaption))
        objButton.PerformClick(objContext)
    End Sub

    ''' <summary>The KB folder's articles.</summary>
    Public Function Articles() As List(Of Object)
        Return KBFolder.Items.Cast(Of Object)().ToList()
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        Try
            UiThread.Run(Sub() AddinModule.HostDisconnect())
        Finally
            Registry.CurrentUser.DeleteSubKeyTree(REG_KEY, False)
            Try : Directory.Delete(Root, True) : Catch : End Try
        End Try
    End Sub
End Class

''' <summary>One Outlook with the add-in for all the test classes, as there is one Outlook.</summary>
<CollectionDefinition("Outlook with the add-in")>
Public Class AddinCollection
    Implements ICollectionFixture(Of AddinFixture)
End Class
