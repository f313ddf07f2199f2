Imports PeldeNor.PersonalKBAddin

''' <summary>
''' The admin dialogs of the ribbon's settings menu, each run to its saved result: the person
''' changes a value, saves, and the settings read back from the registry hold it; then the rule of
''' the custom fields dialog (names Outlook refuses are not saved). Each test puts back what it
''' changed, as the other tests share the settings.
''' </summary>
<Collection("Outlook with the add-in")>
Public Class AdminDialogs

    Private ReadOnly F As AddinFixture

    Sub New(objFixture As AddinFixture)
        F = objFixture
        UiThread.DialogHandler = Nothing
        UiThread.SeenWindows.Clear()
    End Sub

    Private Shared Function Find(Of T As Control)(objForm As Form, strName As String) As T
        Return CType(objForm.Controls.Find(strName, True).First(), T)
    End Function

    ''' <summary>A tool-strip button of the form (its Friend field), clicked.</summary>
    Private Shared Sub ClickTool(objForm As Form, strName As String)
        CType(objForm.GetType().GetProperty(strName, Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Public).GetValue(objForm), ToolStripButton).PerformClick()
    End Sub

    ''' <summary>The add-in's settings as the registry holds them after the dialog.</summary>
    Private Shared Function SavedSettings() As cTeamSettings
        Dim objSaved As New cTeamSettings
        objSaved.ReadSettingsFromRegistry()
        Return objSaved
    End Function

    <Fact>
    Public Sub ConfigureKBFolders_SavesTheFolderListWithoutTheRemovedFolder()
        Dim objSaved As cTeamSettings = Nothing
        UiThread.DialogHandler = Function(objForm)
                                     If objForm.GetType().Name = "fChooseCommonLists" Then
                                         ' the person selects the old folder, removes it (Yes), saves
                                         Dim lvLists = Find(Of ListView)(objForm, "lvLists")
                                         lvLists.Items("\\Mailbox\Old KB").Selected = True
                                         Find(Of Button)(objForm, "cmdDelete").PerformClick()
                                         Find(Of Button)(objForm, "cbSave").PerformClick()
                                         Return True
                                     End If
                                     For Each objButton In objForm.Controls.Cast(Of Control)().SelectMany(Function(c) {c}.Concat(c.Controls.Cast(Of Control)())).OfType(Of Button)()
                                         If objButton.Text.Replace("&", "") = "Yes" Then objButton.PerformClick() : Return True
                                     Next
                                     Return False
                                 End Function
        UiThread.Run(Sub()
                         objTeamSettings.objConfiguredListsMail.DicList("\\Mailbox\Old KB") = New cConfiguredList With {.FolderName = "Old KB", .FolderPath = "\\Mailbox\Old KB"}
                         objTeamSettings.SaveSettingsToRegistry(mVariables.eAdminSections.ConfiguredFolders)
                         F.Control("cmdAdminConfigureCommonListsE").PerformClick(F.App.ActiveExplorer())
                         objSaved = SavedSettings()
                     End Sub)
        Assert.False(objSaved.objConfiguredListsMail.DicList.ContainsKey("\\Mailbox\Old KB"), String.Join(vbLf, UiThread.SeenWindows))
        Assert.True(objSaved.objConfiguredListsMail.DicList.ContainsKey(F.KBFolderPath))
    End Sub

    <Fact>
    Public Sub ProblemCategories_SavesTheNewCategoryAndType()
        Dim objSaved As cTeamSettings = Nothing
        UiThread.DialogHandler = Function(objForm)
                                     If objForm.GetType().Name <> "frmListManager" Then Return False
                                     With Find(Of FarPoint.Win.Spread.FpSpread)(objForm, "fpsParent").ActiveSheet
                                         .SetText(.NonEmptyRowCount, 0, "Printers")
                                     End With
                                     With Find(Of FarPoint.Win.Spread.FpSpread)(objForm, "fpsChild").ActiveSheet
                                         ' a type is kept with its category
                                         .SetText(.NonEmptyRowCount, 0, "Paper jam")
                                         .SetText(.NonEmptyRowCount - 1, 1, "Printers")
                                     End With
                                     ClickTool(objForm, "cmdSave")
                                     Return True
                                 End Function
        Try
            UiThread.Run(Sub()
                             F.Control("cmdAdminProblemsListE").PerformClick(F.App.ActiveExplorer())
                             objSaved = SavedSettings()
                         End Sub)
        Finally
            UiThread.Run(Sub()
                             objTeamSettings.dicProblemCategories.dicList.Remove("Printers")
                             objTeamSettings.dicProblemTypes.dicList.Remove("Paper jamPrinters")
                             objTeamSettings.SaveSettingsToRegistry(mVariables.eAdminSections.ProblemsList)
                         End Sub)
        End Try
        Assert.True(objSaved.dicProblemCategories.dicList.ContainsKey("Printers"), String.Join(vbLf, UiThread.SeenWindows))
        Assert.Contains(objSaved.dicProblemTypes.dicList.Values, Function(t) t.ProblemType = "Paper jam" AndAlso t.ProblemCategory = "Printers")
    End Sub

    <Fact>
    Public Sub NotificationTemplates_SavesTheEditedTemplate()
        Dim strKey As String = ""
        Dim objSaved As cTeamSettings = Nothing
        Dim strBefore As String = ""
        UiThread.DialogHandler = Function(objForm)
                                     If objForm.GetType().Name <> "frmTemplates" Then Return False
                                     ' the first template is shown; the person rewrites it and saves
                                     strKey = Find(Of ListView)(objForm, "lvTemplates").Items(0).Name
                                     Dim objEditor As Object = Find(Of Control)(objForm, "HTMLEditor")
                                     objEditor.HTML = "<p>New article KB_ID is ready.</p>"
                                     ClickTool(objForm, "cmdSave")
                                     Return True
                                 End Function
        Try
            UiThread.Run(Sub()
                             strBefore = objTeamSettings.MessageTemplates.ToStringValues()
                             F.Control("cmdAdminTemplatesManagerE").PerformClick(F.App.ActiveExplorer())
                             objSaved = SavedSettings()
                         End Sub)
        Finally
            UiThread.Run(Sub()
                             objTeamSettings.MessageTemplates.FromString(strBefore)
                             objTeamSettings.SaveSettingsToRegistry(mVariables.eAdminSections.EmailTemplates)
                         End Sub)
        End Try
        Assert.True(strKey <> "", String.Join(vbLf, UiThread.SeenWindows))
        Assert.Equal("<p>New article KB_ID is ready.</p>", CStr(objSaved.MessageTemplates.GetValue(strKey)))
    End Sub

    <Fact>
    Public Sub ReplyTemplates_SavesTheEditedTemplateForTheReplies()
        Dim objSaved As cTeamSettings = Nothing
        Dim strBefore As String = ""
        UiThread.DialogHandler = Function(objForm)
                                     If objForm.GetType().Name <> "frmReplyTemplates" Then Return False
                                     ' the person picks the inline template, rewrites it and saves
                                     Find(Of ComboBox)(objForm, "cmbTemplate").SelectedIndex = 1
                                     Dim objEditor As Object = Find(Of Control)(objForm, "HTMLEditor")
                                     objEditor.HTML = "<p>Dear KB_SENDER_NAME, here is the answer.</p>"
                                     ClickTool(objForm, "cmdSave")
                                     Return True
                                 End Function
        Try
            UiThread.Run(Sub()
                             strBefore = objTeamSettings.ReplyTemplates.ToStringValues()
                             F.Control("cmdTemplatesE").PerformClick(F.App.ActiveExplorer())
                             objSaved = SavedSettings()
                         End Sub)
        Finally
            UiThread.Run(Sub()
                             objTeamSettings.ReplyTemplates.FromString(strBefore)
                             objTeamSettings.SaveReplyTemplatesToLocalCache()
                         End Sub)
        End Try
        ' kept under the name the reply reads (mReplyNotifications' TEMPLATE_INLINE)
        Assert.Equal("<p>Dear KB_SENDER_NAME, here is the answer.</p>", CStr(objSaved.ReplyTemplates.GetValue("TemplateInline")))
    End Sub

    ''' <summary>The custom fields dialog with one field name typed into its grid; what the registry holds after OK.</summary>
    Private Function SaveCustomField(strName As String) As cTeamSettings
        Dim objSaved As cTeamSettings = Nothing
        UiThread.DialogHandler = Function(objForm)
                                     If objForm.GetType().Name <> "frmCustomFields" Then Return False
                                     With Find(Of FarPoint.Win.Spread.FpSpread)(objForm, "fps").ActiveSheet
                                         .SetText(.NonEmptyRowCount, 0, strName)
                                         .SetText(.NonEmptyRowCount - 1, 1, "Text")
                                     End With
                                     Find(Of Button)(objForm, "cmdOK").PerformClick()
                                     ' a refused name keeps the dialog open: the person cancels
                                     If objForm.Visible Then Find(Of Button)(objForm, "cmdCancel").PerformClick()
                                     Return True
                                 End Function
        Try
            UiThread.Run(Sub()
                             F.Control("cmdAdminCustomFieldsE").PerformClick(F.App.ActiveExplorer())
                             objSaved = SavedSettings()
                         End Sub)
        Finally
            UiThread.Run(Sub()
                             objTeamSettings.objCustomFields.dicList.Remove(strName)
                             objTeamSettings.SaveSettingsToRegistry(mVariables.eAdminSections.CustomFields)
                         End Sub)
        End Try
        Return objSaved
    End Function

    <Fact>
    Public Sub CustomFields_SavesTheNewField()
        Dim objSaved As cTeamSettings = SaveCustomField("Asset Tag")
        Assert.True(objSaved.objCustomFields.dicList.ContainsKey("Asset Tag"), String.Join(vbLf, UiThread.SeenWindows))
        Assert.Equal("Text", objSaved.objCustomFields.dicList("Asset Tag").Type)
    End Sub

    <Fact>
    Public Sub CustomFields_ANameOutlookRefusesIsNotSaved()
        Dim objSaved As cTeamSettings = SaveCustomField("Asset#Tag")
        Assert.False(objSaved.objCustomFields.dicList.ContainsKey("Asset#Tag"))
    End Sub
End Class
