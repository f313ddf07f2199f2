Imports System.IO
Imports Outlook = Microsoft.Office.Interop.Outlook
Imports TIT = PeldeNor.TeamIssueTrackerHelper
Imports PKS = PeldeNor.PersonalKBSPHelper

''' <summary>
''' The add-in's own dialogs and Outlook jobs (in this process, as KBFormJobs): the "My Settings"
''' ribbon buttons open the admin forms, whose Save writes the add-in's settings; New KB, Open KB
''' by number and the KB draft folder.
''' </summary>
<Collection("AddinInProcess")>
Public Class AdminJobs

    Private ReadOnly F As AddinInProcess

    Sub New(objFixture As AddinInProcess)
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
        UiThread.Run(Sub() F.Control(strButton).PerformClick(F.App.ActiveExplorer()))
        UiThread.DialogHandler = Nothing
        Assert.True(blnSeen, String.Join(vbLf, UiThread.SeenWindows))
    End Sub

    Private Shared Function Setting(strName As String) As String
        Using k = Microsoft.Win32.Registry.CurrentUser.OpenSubKey("Software\PeldeNor\PKS")
            Return CStr(k.GetValue(strName, ""))
        End Using
    End Function

    <Fact>
    Public Sub ProblemsListSavesANewCategoryAndType()
        ClickWithDialog("cmdAdminProblemsListE", Function(frm)
                                                     Dim shCat = CType(Fld(frm, "fpsParent"), FarPoint.Win.Spread.FpSpread).ActiveSheet
                                                     shCat.SetText(shCat.NonEmptyRowCount, 0, "Printing")
                                                     Dim shType = CType(Fld(frm, "fpsChild"), FarPoint.Win.Spread.FpSpread).ActiveSheet
                                                     Dim intRow As Integer = shType.NonEmptyRowCount
                                                     shType.SetText(intRow, 0, "Paper jam")
                                                     shType.SetText(intRow, 1, "Printing")
                                                     CType(Fld(frm, "cmdSave"), ToolStripButton).PerformClick()
                                                     Return True
                                                 End Function)
        Assert.Contains("Printing", Setting("ProblemCategories"))
        Assert.Contains("Paper jam", Setting("ProblemTypes"))
        Assert.Contains("Printing", PKS.mVariables.objTeamSettings.dicProblemCategories.dicList.Keys)
    End Sub

    <Fact>
    Public Sub TemplatesManagerSavesTheEditedNotificationTemplate()
        ClickWithDialog("cmdAdminTemplatesManagerE", Function(frm)
                                                         CType(Fld(frm, "txtSubject"), TextBox).Text = "New KB {KB_ID} for the desk"
                                                         CType(Fld(frm, "HTMLEditor"), AMTWebEditNET.HTMLEditor).HTML = "<p>Read KB {KB_ID}: {KB_SUBJECT}</p>"
                                                         CType(Fld(frm, "cmdSave"), ToolStripButton).PerformClick()
                                                         Return True
                                                     End Function)
        Assert.Contains("Read KB {KB_ID}", PKS.mVariables.objTeamSettings.MessageTemplates.GetValue("NotifyAllTechniciansOnNewKBPublication"))
        Assert.Contains("Read KB", Setting("MessageTemplates"))
        ' opened again, the form shows the saved template
        Dim strShown As String = ""
        ClickWithDialog("cmdAdminTemplatesManagerE", Function(frm)
                                                         strShown = CType(Fld(frm, "txtSubject"), TextBox).Text & "|" & CType(Fld(frm, "HTMLEditor"), AMTWebEditNET.HTMLEditor).HTML
                                                         Return False
                                                     End Function)
        Assert.Contains("New KB {KB_ID} for the desk|", strShown)
        Assert.Contains("Read KB {KB_ID}", strShown)
    End Sub

    <Fact>
    Public Sub ReplyTemplatesSavesTheEditedTemplate()
        ClickWithDialog("cmdTemplatesE", Function(frm)
                                             CType(Fld(frm, "HTMLEditor"), AMTWebEditNET.HTMLEditor).HTML = "<p>Dear {KB_SENDER_NAME}, see KB {KB_ID}.</p>"
                                             CType(Fld(frm, "cmdSave"), ToolStripButton).PerformClick()
                                             Return True
                                         End Function)
        Assert.Contains("Dear {KB_SENDER_NAME}, see KB {KB_ID}.", PKS.mVariables.objTeamSettings.ReplyTemplates.GetValue(PeldeNor.PersonalKBHelper.mReplyNotifications.REPLY_MESSAGETEMPLATE_DISPLAY(0)))
        Assert.Contains("Dear {KB_SENDER_NAME}", Setting("ReplyTemplates"))
    End Sub

    <Fact>
    Public Sub CustomFieldsSavesANewField()
        Dim objBefore As Object = Microsoft.Win32.Registry.CurrentUser.OpenSubKey("Software\PeldeNor\PKS").GetValue("CustomFields")
        ClickWithDialog("cmdAdminCustomFieldsE", Function(frm)
                                                     Dim sh = CType(Fld(frm, "fps"), FarPoint.Win.Spread.FpSpread).ActiveSheet
                                                     Dim intRow As Integer = sh.NonEmptyRowCount
                                                     sh.SetText(intRow, 0, "Affected Version")
                                                     sh.SetText(intRow, 1, "Text")
                                                     CType(Fld(frm, "cmdOK"), Button).PerformClick()
                                                     Return True
                                                 End Function)
        Assert.Contains("Affected Version", Setting("CustomFields"))
        Assert.Contains("Affected Version", PKS.mVariables.objTeamSettings.objCustomFields.dicList.Keys)
        ' the clients the other tests start read the custom fields as before (with one, the client's publish fails)
        Using k = Microsoft.Win32.Registry.CurrentUser.OpenSubKey("Software\PeldeNor\PKS", True)
            If objBefore Is Nothing Then k.DeleteValue("CustomFields", False) Else k.SetValue("CustomFields", objBefore)
            k.Flush()
        End Using
    End Sub

    <Fact>
    Public Sub AdvancedOptionsSavesAnOption()
        ClickWithDialog("cmdAdminConfigureSettingsE", Function(frm)
                                                          CType(Fld(frm, "chkNotifyStakeHoldersOnNewTicket"), CheckBox).Checked = True
                                                          CType(Fld(frm, "txtNotifyTheseStakeHoldersOnNewTicket"), TextBox).Text = "desk@example.com"
                                                          CType(Fld(frm, "cmdOK"), Button).PerformClick()
                                                          Return True
                                                      End Function)
        Assert.Equal("desk@example.com", Setting("strNotifyUsersOnNewKB"))
        Assert.NotEqual("0", Setting("intNotifyUsersOnNewKB"))
        Assert.Equal("desk@example.com", PKS.mVariables.objTeamSettings.strNotifyUsersOnNewKB)
    End Sub

    <Fact>
    Public Sub NewKBOpensAnEmptyKBPostInTheDraftFolder()
        Dim strFolder As String = ""
        Dim strClass As String = ""
        Dim strKey As String = ""
        UiThread.Run(Sub()
                         F.Control("cmdNewKBE2").PerformClick(F.App.ActiveExplorer())
                         Dim objKB As Object = F.App.ActiveInspector().CurrentItem
                         strFolder = CStr(objKB.Parent.Name)
                         strClass = CStr(objKB.MessageClass)
                         strKey = CStr(objKB.UserProperties.Find("KB.SharePointListKey").Value)
                     End Sub)
        Assert.Equal("Personal KB SP", strFolder)
        Assert.Equal("IPM.POST.PKS.KB", strClass, ignoreCase:=True)
        ' preset to the configured KB list
        Assert.Equal(F.Key, strKey)
    End Sub

    <Fact>
    Public Sub DraftFolderSelectsTheKBDraftFolder()
        Dim strFolder As String = ""
        UiThread.Run(Sub()
                         F.Control("cmdDraftFolderKB2").PerformClick(F.App.ActiveExplorer())
                         strFolder = CStr(F.App.ActiveExplorer().CurrentFolder.FolderPath)
                     End Sub)
        Assert.EndsWith("\Personal KB SP", strFolder)
    End Sub

    <Fact>
    Public Sub OpenKBByNumberBringsTheKBIntoTheDraftFolder()
        Dim con As New TIT.cSharePointConnection With {.ServerPath = F.Jobs.strSite, .ListName = "Personal KB"}
        Dim blnAuth As Boolean
        Dim intID As Integer = con.AddNewListItem(New Dictionary(Of String, TIT.cNameValuePair) From {
            {"Title", New TIT.cNameValuePair With {.FieldName = "Title", .FieldValue = "Mapped drive lost at logon"}},
            {"KBBody", New TIT.cNameValuePair With {.FieldName = "KBBody", .FieldValue = "<p>Reconnect at sign-in.</p>"}}}, blnAuth)
        Assert.True(intID > 0)
        F.WaitForClients(60)

        ClickWithDialog("cmdOpenKBIDToEditE2", Function(frm)
                                                   CType(Fld(frm, "tbID"), TextBox).Text = CStr(intID)
                                                   CType(Fld(frm, "cmdOpen"), Button).PerformClick()
                                                   Return True
                                               End Function)
        ' the client (command 4) writes the KB into the draft folder, and asks the add-in (on its
        ' pipe) to show it: the add-in opens the item the other process wrote
        Dim strSubject As String = ""
        Dim strFolder As String = ""
        Dim dtUntil As Date = Date.Now.AddSeconds(90)
        Do Until strSubject <> "" OrElse Date.Now > dtUntil
            UiThread.Run(Sub()
                             UiThread.Pump(200)
                             Dim objInspector As Object = F.App.ActiveInspector()
                             If objInspector Is Nothing OrElse CStr(objInspector.CurrentItem.Subject) <> "Mapped drive lost at logon" Then Exit Sub
                             strSubject = CStr(objInspector.CurrentItem.Subject)
                             strFolder = CStr(objInspector.CurrentItem.Parent.FolderPath)
                         End Sub)
        Loop
        F.WaitForClients(30)
        Assert.Equal("Mapped drive lost at logon", strSubject)
        Assert.Contains("Drafts", strFolder)
        Assert.DoesNotContain(UiThread.SeenWindows, Function(w) w.Contains("NOt TRAPPED"))
    End Sub

End Class
