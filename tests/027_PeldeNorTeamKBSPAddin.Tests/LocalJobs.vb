Imports System.IO
Imports Outlook = Microsoft.Office.Interop.Outlook
Imports TIT = PeldeNor.TeamIssueTrackerHelper
Imports TKS = PeldeNor.TeamKBSPHelper

''' <summary>
''' Outlook with the add-in in this process (as tests/058 play it), so that the add-in's own
''' dialogs can be answered: the team's settings site and one KB list "Team KB", the add-in
''' connected and started.
''' </summary>
Public Class TeamAddinInProcess
    Implements IDisposable

    Public ReadOnly Jobs As New AddinJobs
    Public ReadOnly Key As String
    Public App As Outlook.Application
    Public AddinModule As PeldeNor.TeamKBSPAddin.AddinModule

    Sub New()
        Key = Jobs.NewTeamKBSite()
        Environment.SetEnvironmentVariable("MAILSTORE_ROOT", Path.Combine(Jobs.strRoot, "mail"))
        Environment.SetEnvironmentVariable("PELDENOR_SHAREPOINT_STORE", Path.Combine(Jobs.strRoot, "sp"))
        LocalMailStore.StoreManager.Reset()
        UiThread.Run(Sub()
                         App = New Outlook.Application()
                         AddinModule = New PeldeNor.TeamKBSPAddin.AddinModule()
                         AddinModule.HostConnect(App)
                         AddinModule.HostCreateRibbon("Microsoft.Outlook.Explorer")
                         AddinModule.HostStartupComplete()
                         ' the start-up timer (4 s) runs mMain.subMain
                         UiThread.Pump(6000)
                     End Sub)
    End Sub

    ''' <summary>Clicks the add-in's ribbon button of that name.</summary>
    Public Sub Click(strName As String)
        Dim objButton As Object = GetType(PeldeNor.TeamKBSPAddin.AddinModule).GetProperty(strName, Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Public).GetValue(AddinModule)
        objButton.PerformClick(App.ActiveExplorer())
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Try
            UiThread.Run(Sub() AddinModule.HostDisconnect())
        Finally
            Environment.SetEnvironmentVariable("PELDENOR_SHAREPOINT_STORE", Nothing)
            Jobs.CleanUp()
        End Try
    End Sub
End Class

''' <summary>The add-in's local jobs: credentials, my preferences, new KB, open KB by number, the draft folder.</summary>
Public Class LocalJobs
    Implements IClassFixture(Of TeamAddinInProcess)

    Private ReadOnly F As TeamAddinInProcess

    Sub New(objFixture As TeamAddinInProcess)
        F = objFixture
        UiThread.DialogHandler = Nothing
        UiThread.SeenWindows.Clear()
    End Sub

    ''' <summary>A designer control of a form (Friend WithEvents in the add-in).</summary>
    Private Shared Function Fld(objForm As Object, strName As String) As Object
        Return objForm.GetType().GetProperty(strName, Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Public).GetValue(objForm)
    End Function

    ''' <summary>Clicks the ribbon button; the dialog it opens is handed to fncDialog (True: handled).</summary>
    Private Sub ClickWithDialog(strButton As String, fncDialog As Func(Of Form, Boolean))
        Dim blnSeen As Boolean = False
        UiThread.DialogHandler = Function(frm)
                                     If blnSeen Then Return False
                                     blnSeen = True
                                     Return fncDialog(frm)
                                 End Function
        UiThread.Run(Sub() F.Click(strButton))
        UiThread.DialogHandler = Nothing
        Assert.True(blnSeen, String.Join(vbLf, UiThread.SeenWindows))
    End Sub

    Private Shared Function Setting(strName As String) As String
        Using k = Microsoft.Win32.Registry.CurrentUser.OpenSubKey("Software\PeldeNor\TIT")
            Return CStr(k.GetValue(strName, ""))
        End Using
    End Function

    <Fact>
    Public Sub ClearCredentialsForgetsTheSitesSavedCredentials()
        Dim strSite As String = TIT.mVariables.objMySettings.SharePointSettingsSiteURL
        ' the user's name and password, as the sign-in keeps them when "remember" is ticked
        TIT.mSharePoint.UserName = "ann.tech"
        TIT.mSharePoint.Password = "Secret-" & Guid.NewGuid.ToString("N").Substring(0, 6)
        TIT.mCommonCodes.SaveCredential(strSite)
        TIT.mSharePoint.UserName = ""
        TIT.mCommonCodes.ReadCredential(strSite)
        Assert.Equal("ann.tech", TIT.mSharePoint.UserName)

        UiThread.Run(Sub() F.Click("cmdClearCredentialsE"))

        ' nothing is left to sign in with: the next connection asks for them again
        TIT.mSharePoint.UserName = ""
        TIT.mSharePoint.Password = ""
        TIT.mCommonCodes.ReadCredential(strSite)
        Assert.Equal("", TIT.mSharePoint.UserName)
        Assert.Equal("", TIT.mSharePoint.Password)
    End Sub

    <Fact>
    Public Sub MyPreferencesSavesTheDefaultCategoryThatARaisedKBTakes()
        ' the team's problem categories and types, as the admin keeps them in the team settings
        UiThread.Run(Sub()
                         With TKS.mVariables.objTeamSettings
                             .dicProblemCategories.dicList("Network") = New TIT.cHourlyRate With {.Name = "Network"}
                             Dim objTypes As New TIT.cSingleList
                             objTypes.dicList("VPN") = "VPN"
                             .problemCategoryTypes("Network") = objTypes
                         End With
                     End Sub)
        ClickWithDialog("cmdMyPreferencesE", Function(frm)
                                                 CType(Fld(frm, "cboProblemCategoryNewCase"), ComboBox).SelectedItem = "Network"
                                                 CType(Fld(frm, "cboProblemTypeNewCase"), ComboBox).SelectedItem = "VPN"
                                                 CType(Fld(frm, "cmdSave"), Button).PerformClick()
                                                 Return True
                                             End Function)
        Assert.Equal("Network", Setting("strDefaultProblemCategory"))
        Assert.Equal("VPN", Setting("strDefaultProblemType"))

        ' a mail raised as a pre-filled KB draft (Publish KB in, pre-fill on) takes the defaults
        Dim strFolder As String = ""
        Dim strClass As String = ""
        Dim strCategory As String = ""
        Dim strType As String = ""
        UiThread.Run(Sub()
                         Dim objMail As Outlook.MailItem = F.App.GetNamespace("MAPI").GetDefaultFolder(Outlook.OlDefaultFolders.olFolderInbox).Items.Add(Outlook.OlItemType.olMailItem)
                         objMail.Subject = "VPN drops every hour"
                         objMail.Save()
                         PeldeNor.TeamKBSPAddin.mMain.RaiseTicketFromEmail(objMail, F.Key)
                         Dim objKB As Object = F.App.ActiveInspector().CurrentItem
                         strFolder = CStr(objKB.Parent.Name)
                         strClass = CStr(objKB.MessageClass)
                         strCategory = CStr(objKB.UserProperties.Find("KB.ProblemCategory").Value)
                         strType = CStr(objKB.UserProperties.Find("KB.ProblemType").Value)
                     End Sub)
        Assert.Equal("Team KB", strFolder)
        Assert.Equal(TKS.mVariables.KB_MESSAGE_CLASSS, strClass, ignoreCase:=True)
        Assert.Equal("Network", strCategory)
        Assert.Equal("VPN", strType)
    End Sub

    <Fact>
    Public Sub NewKBOpensAnEmptyKBDraftInTheKBDraftFolder()
        Dim strFolder As String = ""
        Dim strClass As String = ""
        UiThread.Run(Sub()
                         F.Click("cmdNewKBE")
                         Dim objKB As Object = F.App.ActiveInspector().CurrentItem
                         strFolder = CStr(objKB.Parent.Name)
                         strClass = CStr(objKB.MessageClass)
                     End Sub)
        Assert.Equal("Team KB", strFolder)
        Assert.Equal(TKS.mVariables.KB_MESSAGE_CLASSS, strClass, ignoreCase:=True)
    End Sub

    <Fact>
    Public Sub DraftFolderSelectsTheKBDraftFolder()
        Dim strFolder As String = ""
        UiThread.Run(Sub()
                         F.Click("cmdDraftFolderKBE")
                         strFolder = CStr(F.App.ActiveExplorer().CurrentFolder.FolderPath)
                     End Sub)
        Assert.EndsWith("\Team KB", strFolder)
    End Sub

    <Fact>
    Public Sub OpenKBByNumberBringsTheKBIntoTheDraftFolder()
        Dim ctx As New Microsoft.SharePoint.Client.ClientContext(TIT.mVariables.objMySettings.SharePointSettingsSiteURL)
        Dim objItem = ctx.Web.Lists.GetByTitle("Team KB").AddItem(New Microsoft.SharePoint.Client.ListItemCreationInformation)
        objItem("Title") = "Outlook search index rebuild"
        objItem("KBBody") = "<p>Indexing Options, Advanced, Rebuild.</p>"
        objItem.Update()
        ctx.ExecuteQuery()

        ClickWithDialog("cmdOpenKBIDToEditE", Function(frm)
                                                  CType(Fld(frm, "tbID"), TextBox).Text = CStr(objItem.Id)
                                                  CType(Fld(frm, "cmdOpen"), Button).PerformClick()
                                                  Return True
                                              End Function)
        ' the KB comes from the list into a new draft in the KB draft folder, which the library
        ' asks the add-in (on its pipe) to open for editing
        Dim strSubject As String = ""
        Dim strFolder As String = ""
        Dim dtUntil As Date = Date.Now.AddSeconds(60)
        Do Until strSubject <> "" OrElse Date.Now > dtUntil
            UiThread.Run(Sub()
                             UiThread.Pump(200)
                             Dim objInspector As Object = F.App.ActiveInspector()
                             If objInspector Is Nothing OrElse CStr(objInspector.CurrentItem.Subject) <> "Outlook search index rebuild" Then Exit Sub
                             strSubject = CStr(objInspector.CurrentItem.Subject)
                             strFolder = CStr(objInspector.CurrentItem.Parent.Name)
                         End Sub)
        Loop
        Assert.Equal("Outlook search index rebuild", strSubject)
        Assert.Equal("Team KB", strFolder)
    End Sub

End Class
