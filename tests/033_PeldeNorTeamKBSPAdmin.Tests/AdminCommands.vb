Imports System.IO.Pipes
Imports System.Reflection
Imports FarPoint.Win.Spread
Imports Microsoft.SharePoint.Client.LocalStore
Imports TIT = PeldeNor.TeamIssueTrackerHelper
Imports TKB = PeldeNor.TeamKBSPHelper
Imports Admin = PeldeNor.TeamKBSPAdmin.modMain

''' <summary>
''' The admin program's command lines as the add-in (027) starts it, run through its own start
''' (RunCommand) on a WinForms thread whose dialogs the person answers; each result read back from
''' the team's settings list the way the add-in and the client read it.
''' </summary>
Public Class AdminCommands
    Implements IDisposable

    Private ReadOnly strStore As String = IO.Path.Combine(IO.Path.GetTempPath(), "tkb-admin-" & Guid.NewGuid.ToString("N"))
    Private ReadOnly strSite As String = "http://127.0.0.1/sites/kb" & Guid.NewGuid.ToString("N").Substring(0, 6)
    ''' <summary>Upper-case, only this test's: what the person types.</summary>
    Private ReadOnly strMark As String = Guid.NewGuid.ToString("N").Substring(0, 6).ToUpper()

    Sub New()
        UiThread.DialogHandler = Nothing
        UiThread.SeenWindows.Clear()
        SiteStore.RootFolder = strStore
        TIT.mCommonCodes.DeleteRootKey()
        TIT.mCommonCodes.WriteSettingToRegistry("", "SharePointSettingsSiteURL", strSite)
        TIT.mVariables.objSettingsDataSharePoint = Nothing
        TIT.mSharePoint.SettingsItemID = 0
        TIT.mLicense.strLicenseXML = ""
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        UiThread.DialogHandler = Nothing
        ' the settings list of this test's site is not looked for on the next one's
        TIT.mVariables.objSettingsDataSharePoint = Nothing
        TIT.mSharePoint.SettingsItemID = 0
        TIT.mCommonCodes.DeleteRootKey()
        Try
            IO.Directory.Delete(strStore, True)
        Catch
        End Try
    End Sub

    Private Shared Function Find(Of T As Control)(objForm As Form, strName As String) As T
        Return CType(objForm.Controls.Find(strName, True).First(), T)
    End Function

    ''' <summary>A tool-strip button of the form (its Friend field), clicked.</summary>
    Private Shared Sub ClickTool(objForm As Form, strName As String)
        CType(objForm.GetType().GetProperty(strName, BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public).GetValue(objForm), ToolStripItem).PerformClick()
    End Sub

    Private Shared Function Seen() As String
        Return String.Join(vbLf, UiThread.SeenWindows)
    End Function

    ''' <summary>The team settings as the programs read them at start.</summary>
    Private Shared Function Saved() As TIT.cTeamSettings
        TIT.mVariables.objSettingsDataSharePoint = Nothing
        TKB.mVariables.objMySettings = New TKB.cMySettings
        TKB.mVariables.objMySettings.ReadSettings()
        TKB.mVariables.objTeamSettings = New TIT.cTeamSettings
        TKB.mVariables.objUISettings = New TKB.cUISettings
        TKB.mVariables.ShareSettingsWithTeamHelper()
        Assert.True(TKB.mVariables.objTeamSettings.ReadSettingsData())
        Return TKB.mVariables.objTeamSettings
    End Function

    ''' <summary>The admin started with this command line, its dialogs answered by fncAnswer (False:
    ''' closed); what it told the add-in on the add-in's pipe, listened to as the add-in does.</summary>
    Private Shared Function Run(strCommand As String, fncAnswer As Func(Of Form, Boolean)) As List(Of String)
        UiThread.DialogHandler = fncAnswer
        Dim lstMessages As New List(Of String)
        Dim tAdmin = Task.Run(Sub() UiThread.Run(Sub() Admin.RunCommand(strCommand)))
        ' The next listener is opened before the last is closed: a message sent meanwhile waits for it.
        Dim server As New NamedPipeServerStream("PeldeNor.TIT", PipeDirection.In, NamedPipeServerStream.MaxAllowedServerInstances, PipeTransmissionMode.Byte, PipeOptions.Asynchronous)
        Do
            Dim tConnect = server.WaitForConnectionAsync()
            If Task.WaitAny(tConnect, tAdmin) = 1 AndAlso Not tConnect.Wait(200) Then Exit Do
            Dim serverNext As New NamedPipeServerStream("PeldeNor.TIT", PipeDirection.In, NamedPipeServerStream.MaxAllowedServerInstances, PipeTransmissionMode.Byte, PipeOptions.Asynchronous)
            Using sr As New IO.StreamReader(server)
                lstMessages.Add(sr.ReadLine())
            End Using
            server = serverNext
        Loop
        server.Dispose()
        tAdmin.Wait()
        ' the program's end (subEnd) drops the phrase table that a later run in this process reads
        If TIT.mGenericLang.objPhrases Is Nothing Then TIT.mGenericLang.objPhrases = New Dictionary(Of String, TIT.cPhrase)
        Return lstMessages
    End Function

    ''' <summary>Section 4: a new problem category and a type under it, saved.</summary>
    <Fact>
    Public Sub ProblemsList_ANewCategoryAndTypeAreSavedAndReadBack()
        Dim lstToldAddin = Run("4", Function(objForm)
                     If objForm.GetType().Name <> "frmListManager" Then Return False
                     With Find(Of FpSpread)(objForm, "fpsParent").ActiveSheet
                         .SetText(.NonEmptyRowCount, 0, "Printers " & strMark)
                     End With
                     With Find(Of FpSpread)(objForm, "fpsChild").ActiveSheet
                         .SetText(.NonEmptyRowCount, 0, "Paper jam " & strMark)
                         .SetText(.NonEmptyRowCount - 1, 1, "Printers " & strMark)
                     End With
                     ClickTool(objForm, "cmdSave")
                     Return True
                 End Function)
        ' the add-in is told to read the settings again
        Assert.Contains("555|", lstToldAddin)
        Dim objSaved = Saved()
        Assert.True(objSaved.dicProblemCategories.dicList.ContainsKey("Printers " & strMark), Seen())
        Assert.Contains(objSaved.dicProblemTypes.dicList.Values, Function(t) t.ProblemType = "Paper jam " & strMark AndAlso t.ProblemCategory = "Printers " & strMark)
    End Sub

    ''' <summary>Section 6: a new custom list (named in the input box) with two entries, saved.</summary>
    <Fact>
    Public Sub CustomLists_ANewListWithItsEntriesIsSavedAndReadBack()
        Dim lstToldAddin = Run("6", Function(objForm)
                     If objForm.GetType().Name = "frmCustomLists" Then
                         Find(Of ComboBox)(objForm, "cboLists").SelectedItem = "New List..."
                         With Find(Of FpSpread)(objForm, "fps").ActiveSheet
                             .SetText(0, 0, "Berlin")
                             .SetText(1, 0, "Paris")
                         End With
                         ClickTool(objForm, "cmdSave")
                         Return True
                     End If
                     ' the input box: the new list's name, OK
                     Dim txt = objForm.Controls.Cast(Of Control)().SelectMany(Function(c) {c}.Concat(c.Controls.Cast(Of Control)())).OfType(Of TextBox)().FirstOrDefault()
                     If txt Is Nothing Then Return False
                     txt.Text = "Office" & strMark
                     objForm.AcceptButton.PerformClick()
                     Return True
                 End Function)
        Assert.Contains("555|", lstToldAddin)
        Dim objSaved = Saved()
        Assert.True(objSaved.objCustomLists.DicList.ContainsKey("Office" & strMark), Seen())
        Assert.Equal({"Berlin", "Paris"}, objSaved.objCustomLists.DicList("Office" & strMark).dicList.Keys.Cast(Of String)().OrderBy(Function(s) s).ToArray())
    End Sub

    ''' <summary>Section 7: the first notification template rewritten in the editor, saved.</summary>
    <Fact>
    Public Sub Templates_TheEditedNotificationTemplateIsSavedAndReadBack()
        Dim strKey As String = ""
        Run("7", Function(objForm)
                     If objForm.GetType().Name <> "frmTemplates" Then Return False
                     strKey = Find(Of ListView)(objForm, "lvTemplates").Items(0).Name
                     Dim objEditor As Object = Find(Of Control)(objForm, "HTMLEditor")
                     objEditor.HTML = "<p>Ticket TIT_TICKET_ID is in " & strMark & ".</p>"
                     ClickTool(objForm, "cmdSave")
                     Return True
                 End Function)
        Assert.True(strKey <> "", Seen())
        Dim objSaved = Saved()
        objSaved.MessageTemplates.FromString(objSaved.strNotificationTemplate1)
        Assert.Equal("<p>Ticket TIT_TICKET_ID is in " & strMark & ".</p>", CStr(objSaved.MessageTemplates.GetValue(strKey)))
    End Sub

    ''' <summary>Section 11: a new text field typed into the grid, saved.</summary>
    <Fact>
    Public Sub CustomFields_ANewFieldIsSavedAndReadBack()
        Dim lstToldAddin = Run("11", Function(objForm)
                      If objForm.GetType().Name <> "frmCustomFields" Then Return False
                      With Find(Of FpSpread)(objForm, "fps").ActiveSheet
                          .SetText(.NonEmptyRowCount, 0, "Asset " & strMark)
                          .SetText(.NonEmptyRowCount - 1, 1, "Text")
                      End With
                      ClickTool(objForm, "cmdSave")
                      Return True
                  End Function)
        Assert.Contains("555|", lstToldAddin)
        Dim objSaved = Saved()
        Assert.True(objSaved.objCustomFields.dicList.ContainsKey("Asset " & strMark), Seen())
        Assert.Equal("Text", objSaved.objCustomFields.dicList("Asset " & strMark).Type)
    End Sub

    ''' <summary>Register: the licence dialog shows the team's trial; the person leaves it without a key and the trial stays.</summary>
    <Fact>
    Public Sub Register_TheLicenceDialogShowsTheTrialAndTheTrialStays()
        Dim strDialog As String = ""
        ' the captions as a new process has them, until the program loads its phrases
        TIT.mLanguages.LANG_DAYS_LEFT = ""
        ' the trial page has no key typed: the person reads it and closes the window
        Run("Register", Function(objForm)
                            If objForm.GetType().Name = "fLicense" Then strDialog = UiThread.Texts(objForm)
                            Return False
                        End Function)
        ' the program's own captions (the team helper's phrases), with the team's trial days
        Assert.True(strDialog.Contains("30 days left"), strDialog & vbLf & Seen())
        Saved()
        Assert.True(TIT.mLicense.subGetLicense(True))
        Assert.True(TIT.mLicense.blnEval)
        Assert.False(TIT.mLicense.blnRegistered)
    End Sub

    ''' <summary>The team's KB list made on the site (as the person would in SharePoint); its key.</summary>
    Private Function NewKBList(strList As String) As String
        Saved()
        Dim objConnection As New TIT.cSharePointConnection With {.ServerPath = strSite}
        Assert.True(objConnection.CreateNewList(strList, "Team knowledge base", Microsoft.SharePoint.Client.ListTemplateType.GenericList))
        objConnection.ListName = strList
        Assert.True(objConnection.AddNewFields(New Collection From {TIT.mSharePoint.NewFieldSP(False, "KBCategory", Microsoft.SharePoint.Client.FieldType.Text)}))
        Return TIT.mVariables.GetKeyName(strSite, strList)
    End Function

    ''' <summary>A KB list as configured earlier (only the subject mapped), stored in the team settings.</summary>
    Private Sub StoreConfiguredList(strList As String, strPrefix As String)
        Dim objList As New TIT.cConfiguredList With {.ListSiteURL = strSite, .ListName = strList, .ListGUID = "", .PrefixCode = strPrefix, .Mappings = New TIT.cMappings}
        objList.Mappings.dicList.Add("Subject", New TIT.cMapping With {.OutlookField = "Subject", .SharePointField = "Title"})
        TIT.mVariables.objTeamSettings.objConfiguredListsMail.DicList.Add(TIT.mVariables.GetKeyName(strSite, strList), objList)
        Assert.True(TIT.mVariables.objTeamSettings.SaveConfiguredList("strTPS1", TIT.mVariables.objTeamSettings.objConfiguredListsMail.ToStringValues))
    End Sub

    ''' <summary>The mapping dialog: the person maps strField to strSPField, has the other mandatory
    ''' fields made and mapped, gives a prefix and saves.</summary>
    Private Shared Function MapAndSave(objForm As Form, strPrefix As String, strField As String, strSPField As String) As Boolean
        With Find(Of FpSpread)(objForm, "FPS").ActiveSheet
            For r As Integer = 0 To .RowCount - 1
                If .GetText(r, 2) = strField Then .SetText(r, 3, strSPField)
            Next
        End With
        CType(objForm.GetType().GetProperty("MandatoryFieldsOnlyToolStripMenuItem", BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public).GetValue(objForm), ToolStripItem).PerformClick()
        Find(Of TextBox)(objForm, "txtPrefix").Text = strPrefix
        Find(Of Button)(objForm, "cmdSave").PerformClick()
        If objForm.Visible Then UiThread.SeenWindows.Add("not saved: " & Find(Of Label)(objForm, "lblWarning").Text)
        Return False
    End Function

    ''' <summary>A question on the way (a message box): Yes / OK.</summary>
    Private Shared Function AnswerYes(objForm As Form) As Boolean
        For Each objButton In objForm.Controls.Cast(Of Control)().SelectMany(Function(c) {c}.Concat(c.Controls.Cast(Of Control)())).OfType(Of Button)()
            If objButton.Text.Replace("&", "") = "Yes" OrElse objButton.Text.Replace("&", "") = "OK" Then objButton.PerformClick() : Return True
        Next
        Return False
    End Function

    ''' <summary>MappingMode: beside the team's KB list, the person adds another (New, the list's
    ''' address, Retrieve), maps it under a prefix of its own, then closes the chooser; both are kept.</summary>
    <Fact>
    Public Sub MappingMode_ANewKBListIsMappedAndStoredBesideTheOthers()
        Dim strList As String = "Team KB " & strMark
        Dim strKey As String = NewKBList(strList)
        StoreConfiguredList("Old KB", "KB")
        Dim intChooser As Integer = 0
        Dim lstToldAddin = Run("MappingMode|||", Function(objForm)
                                  Select Case objForm.GetType().Name
                                      Case "fChooseCommonLists"
                                          intChooser += 1
                                          Find(Of Button)(objForm, If(intChooser = 1, "cmdNew", "cmdClose")).PerformClick()
                                          Return True
                                      Case "fChooseSharePointList"
                                          Find(Of ComboBox)(objForm, "txtSiteURL").Text = strSite & "/Lists/" & strList
                                          Find(Of Button)(objForm, "cmdRetrieveLists").PerformClick()
                                          Return True
                                      Case "fCommonMappings"
                                          Return MapAndSave(objForm, "KB2", "ProblemCategory", "KBCategory")
                                  End Select
                                  Return AnswerYes(objForm)
                              End Function)
        Assert.Equal(2, intChooser)
        Assert.Contains("555|", lstToldAddin)
        Dim objSaved = Saved()
        Assert.True(objSaved.objConfiguredListsMail.DicList.ContainsKey(strKey), Seen())
        Dim objList = objSaved.objConfiguredListsMail.DicList(strKey)
        Assert.Equal("KB2", objList.PrefixCode)
        Assert.Equal("Title", objList.Mappings.dicList("Subject").SharePointField)
        Assert.True(objSaved.objConfiguredListsMail.DicList.ContainsKey(TIT.mVariables.GetKeyName(strSite, "Old KB")))
        Assert.Equal("KBCategory", objList.Mappings.dicList("ProblemCategory").SharePointField)
    End Sub

    ''' <summary>OpenMappingsForParticularList: the add-in asks for one field of one KB list; the person maps it and saves.</summary>
    <Fact>
    Public Sub OpenMappingsForParticularList_TheRequestedFieldIsMappedAndStored()
        Dim strList As String = "Team KB " & strMark
        Dim strKey As String = NewKBList(strList)
        StoreConfiguredList(strList, "KB")
        Dim strAsked As String = ""
        Dim lstToldAddin = Run("OpenMappingsForParticularList|" & TIT.mCommonCodes.EncodeValue(strKey) & "|" & TIT.mCommonCodes.EncodeValue("ProblemCategory") & "|",
            Function(objForm)
                If objForm.GetType().Name <> "fCommonMappings" Then Return AnswerYes(objForm)
                strAsked = Find(Of Label)(objForm, "lblWarning").Text
                Return MapAndSave(objForm, "KB", "ProblemCategory", "KBCategory")
            End Function)
        Assert.Contains("'ProblemCategory'", strAsked)
        Assert.Contains("555|", lstToldAddin)
        Dim objSaved = Saved().objConfiguredListsMail.DicList(strKey)
        Assert.True(objSaved.Mappings.dicList.ContainsKey("ProblemCategory"), Seen())
        Assert.Equal("KBCategory", objSaved.Mappings.dicList("ProblemCategory").SharePointField)
    End Sub

    ''' <summary>First run (section 0, no data source yet): the person browses to the team's site,
    ''' picks it and saves; the site is kept and the team settings list is made there.</summary>
    <Fact>
    Public Sub FirstRun_TheChosenSiteBecomesTheSettingsDataSource()
        TIT.mCommonCodes.DeleteRootKey()
        Run("0", Function(objForm)
                     Select Case objForm.GetType().Name
                         Case "frmManagerSettings"
                             Find(Of Button)(objForm, "cmdBrowse").PerformClick()
                             Find(Of Button)(objForm, "cmdSave").PerformClick()
                             Return True
                         Case "fChooseSharePointList"
                             Find(Of ComboBox)(objForm, "txtSiteURL").Text = strSite
                             Find(Of Button)(objForm, "cmdRetrieveLists").PerformClick()
                             Dim tv = Find(Of TreeView)(objForm, "tvSites")
                             UiThread.Pump(20000, Function() tv.Nodes.Count > 0)
                             objForm.GetType().GetMethod("tvSites_NodeMouseClick", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(objForm, {tv, New TreeNodeMouseClickEventArgs(tv.Nodes(0), MouseButtons.Left, 1, 0, 0)})
                             Find(Of Button)(objForm, "cmdConfirm").PerformClick()
                             Return True
                     End Select
                     Return AnswerYes(objForm)
                 End Function)
        Assert.Equal(strSite, TIT.mCommonCodes.ReadSettingFromRegistry("", "SharePointSettingsSiteURL", ""), ignoreCase:=True)
        Saved()
        Assert.True(TIT.mLicense.subGetLicense(True), Seen())
    End Sub

End Class
