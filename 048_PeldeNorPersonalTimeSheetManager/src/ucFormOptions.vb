' Lets a user view and edit the project and activity titles, whether each is mandatory for
' reporting, autocomplete, a substitute logo, and ribbon placement and update-check preferences.
' subGetSettings fills the controls from objGlobalSettings.GeneralSettings and objMySettings when
' the control loads. SaveGlobalSettings validates the titles and writes the controls back to both
' stores. The logo handlers change only the preview picture and the path text box, and the path is
' stored only when SaveGlobalSettings runs. Each routine uses numbered lines with On Error GoTo,
' so subGlobalErrorHandler gets the failing line number through Erl.
Imports PeldeNor.PersonalTimeSheetCommon

Public Class ucFormOptions
#Region "Variables"
    Private dicFields As cSingleList
#End Region 'Variables

#Region "Methods"
    ''' <summary>
    ''' Blank stored titles fall back to "Project" and "Activity", so the boxes never show empty.
    ''' Integer settings become check states by implicit conversion: 0 gives unchecked and any other
    ''' value gives checked. A ribbon placement of 0 selects the "First" option, and any other value
    ''' selects "Last".
    ''' </summary>
    Sub subGetSettings()
10:     On Error GoTo L0
20:     lblTitleToUse.Text = "Title to use"
30:     lblProject.Text = "For Project"
40:     lblActivity.Text = "For Activity"
50:     chkMandatoryProject.Text = "Mandatory for reporting"
60:     chkMandatoryTask.Text = "Mandatory for reporting"

80:     lblLogoYourOwn.Text = "Substitute the logo with your own"
90:     lblSelectLogoImage.Text = "Specify an image file from your network share or from the web"
100:    cmdApply.Text = "Apply"
110:    lblLogoCurrentImage.Text = "Current Image"

120:    With objGlobalSettings.GeneralSettings
130:        txtProjectTitle.Text = Trim(.GetValue("tpoProjectTitle", VariantType.String))
140:        If txtProjectTitle.Text = "" Then txtProjectTitle.Text = "Project"
150:        txtActivityTitle.Text = Trim(.GetValue("tpoActivityTitle", VariantType.String))
160:        If txtActivityTitle.Text = "" Then txtActivityTitle.Text = "Activity"
170:        chkMandatoryProject.Checked = .GetValue("tpoMandatoryProject", vbInteger)
180:        chkMandatoryTask.Checked = .GetValue("tpoMandatoryActivity", vbInteger)
200:        chkAutoComplete.Checked = .GetValue("tpoProjectActivityAutoComplete", vbInteger)
210:        txtLogoURL.Text = Trim(.GetValue("tpoLogoPath", VariantType.String))
220:        If txtLogoURL.Text <> "" Then
230:            picAMT.ImageLocation = txtLogoURL.Text
240:        End If
250:    End With

260:    With objMySettings
270:        If .InspectorRibbonPlacement = 0 Then
280:            optInspectorRibbonFirst.Checked = True
290:        Else
300:            optInspectorRibbonLast.Checked = True
310:        End If
320:        If .ExplorerRibbonPlacement = 0 Then
330:            optExplorerRibbonFirst.Checked = True
340:        Else
350:            optExplorerRibbonLast.Checked = True
360:        End If
370:        chkDedicatedRibbonTabExplorer.Checked = .intUseDedicatedRibbonTabExplorer
380:        chkDedicatedRibbonTabInspector.Checked = .intUseDedicatedRibbonTabInspector
            chkCheckNewVersion.Checked = .intCheckUpdate
390:    End With
400:    Exit Sub
L0:
410:    subGlobalErrorHandler(Err, Erl, "FormOptions.ReadGlobalSettings", "")
    End Sub

    ''' <summary>
    ''' Returns True only when a non-blank title is already a key in the custom field or custom list
    ''' dictionary, and it tells the user before returning. A blank title, or an error, leaves the
    ''' default False.
    ''' </summary>
    Private Function IsDuplicateTitle(ByVal strTitle As String) As Boolean
10:     On Error GoTo L0
20:
30:     If Trim(strTitle) <> "" Then
40:         If objGlobalSettings.objCustomFields.dicList.ContainsKey(strTitle) Or objGlobalSettings.objCustomLists.DicList.ContainsKey(strTitle) Then
50:             subSendMessage("'" & strTitle & "' is already been used for one of the custom fields!" & vbNewLine & "Please specify a unique title name, or leave it empty to use the default title.")
60:             IsDuplicateTitle = True
70:         End If
80:     End If
90:     Exit Function
L0:
100:    subGlobalErrorHandler(Err, Erl, "FormOptions.IsDuplicateTitle", "")
    End Function

    ''' <summary>
    ''' Returns True only after everything is saved, and any validation stop or error leaves the
    ''' default False. All checks run before anything is written: first identical non-blank titles,
    ''' then each title against the custom names. CInt on a Boolean gives -1 for True and 0 for
    ''' False, so a checked box is stored as -1, which subGetSettings reads back as checked.
    ''' </summary>
    Function SaveGlobalSettings() As Boolean
10:     On Error GoTo L0
20:     If txtProjectTitle.Text <> "" And txtProjectTitle.Text = txtActivityTitle.Text Then
30:         subSendMessage("Cannot use the same title for Project and Activity both!")
40:         Exit Function
50:     End If
60:     If IsDuplicateTitle(txtProjectTitle.Text) Then Exit Function
70:     If IsDuplicateTitle(txtActivityTitle.Text) Then Exit Function

80:     With objGlobalSettings.GeneralSettings
90:         If Trim(txtProjectTitle.Text) = "" Then txtProjectTitle.Text = "Project"
100:        If Trim(txtActivityTitle.Text) = "" Then txtActivityTitle.Text = "Activity"
110:        .SetValue("tpoProjectTitle", txtProjectTitle.Text)
120:        .SetValue("tpoActivityTitle", txtActivityTitle.Text)
130:        .SetValue("tpoMandatoryProject", CInt(chkMandatoryProject.Checked))
140:        .SetValue("tpoMandatoryActivity", CInt(chkMandatoryTask.Checked))
160:        .SetValue("tpoProjectActivityAutoComplete", CInt(chkAutoComplete.Checked))
170:        If txtLogoURL.Text = "" Then txtLogoURL.Text = " "
180:        .SetValue("tpoLogoPath", txtLogoURL.Text)
190:    End With

200:    objGlobalSettings.SaveGlobalSettings(eAdminSections.Reporting)
210:    SaveProjectAcitvityCaption()
220:    objMySettings.SaveAdminSettingsOnly()

230:    subSendMessage(3)
240:    With objMySettings
250:        If optInspectorRibbonFirst.Checked Then
260:            .InspectorRibbonPlacement = 0
270:        Else
280:            .InspectorRibbonPlacement = 1
290:        End If
300:        If optExplorerRibbonFirst.Checked Then
310:            .ExplorerRibbonPlacement = 0
320:        Else
330:            .ExplorerRibbonPlacement = 1
340:        End If
350:        .intUseDedicatedRibbonTabExplorer = chkDedicatedRibbonTabExplorer.Checked
360:        .intUseDedicatedRibbonTabInspector = chkDedicatedRibbonTabInspector.Checked
            ' The ribbon and update preferences are set only after the admin settings are saved,
            ' and SaveSettings then persists them.
            .intCheckUpdate = chkCheckNewVersion.Checked
370:    End With
380:    objMySettings.SaveSettings()

390:    Return True
' Reached only through On Error, because Return True leaves first, so the function then returns
' False.
L0:
410:    subGlobalErrorHandler(Err, Erl, "FormOptions.SaveGlobalSettings", "")
    End Function

    ''' <summary>
    ''' Copies the just-saved titles and mandatory flags from GeneralSettings into objMySettings and
    ''' saves them. It reads the store rather than the text boxes, so the default titles filled in
    ''' by SaveGlobalSettings are what get copied. It does nothing when objGlobalSettings is
    ''' Nothing.
    ''' </summary>
    Private Sub SaveProjectAcitvityCaption()
10:     On Error GoTo L0
20:     If Not objGlobalSettings Is Nothing Then

30:         With objMySettings
40:             .ProjectTitle = objGlobalSettings.GeneralSettings.GetValue("tpoProjectTitle", vbString)
50:             .ActivityTitle = objGlobalSettings.GeneralSettings.GetValue("tpoActivityTitle", vbString)
60:             .ProjectMandatory = objGlobalSettings.GeneralSettings.GetValue("tpoMandatoryProject", vbInteger)
70:             .TaskMandatory = objGlobalSettings.GeneralSettings.GetValue("tpoMandatoryActivity", vbInteger)
80:             objMySettings.SaveAdminSettingsOnly()
90:         End With
        End If

100:    Exit Sub
L0:
110:    subGlobalErrorHandler(Err, Erl, "ReportingOptions.SaveProjectAcitvityCaption", "")
    End Sub

    ''' <summary>
    ''' Errors here are ignored and cleared, so a failed load never stops the control from showing;
    ''' subGetSettings reports its own errors first.
    ''' </summary>
    Private Sub ucFormOptions_Load(sender As System.Object, e As System.EventArgs) Handles Me.Load
10:     On Error Resume Next
20:     subGetSettings()
30:     Err.Clear()
    End Sub

    ''' <summary>
    ''' FilterIndex is 1-based, so 3 preselects the PNG filter, which is the third pair in the
    ''' filter string. Only an OK or Yes result changes the path.
    ''' </summary>
    Private Sub cmdPickLogo_Click(sender As System.Object, e As System.EventArgs) Handles cmdPickLogo.Click
10:     On Error GoTo L0
20:     Dim FileName As String = ""
30:
40:     OFD.Filter = "GIF Image (*.gif)|*.gif|JPEG Image (*.jpg)|*.jpg|PNG Image (*.png)|*.png|All Image Files|*.gif;*.jpg;*.png"
50:     OFD.FilterIndex = 3

60:     Dim objResult As DialogResult = OFD.ShowDialog()
70:     If objResult = Windows.Forms.DialogResult.OK Or _
            objResult = Windows.Forms.DialogResult.Yes Then

80:         FileName = Trim(OFD.FileName)
90:         txtLogoURL.Text = FileName
            ' The text box takes the chosen name even when it is blank, but the preview changes
            ' only for a non-blank name.
            If FileName <> "" Then
100:            picAMT.ImageLocation = FileName
            End If
110:    End If

120:    Exit Sub
L0:
130:    subGlobalErrorHandler(Err, Erl, "ucReportingOptions.cmdPickLogo_Click", "")
    End Sub

    ''' <summary>
    ''' Previews a typed file path or web address by pointing ImageLocation at it. Nothing is saved
    ''' here.
    ''' </summary>
    Private Sub cmdApply_Click(sender As System.Object, e As System.EventArgs) Handles cmdApply.Click
10:     On Error GoTo L0
20:     If Trim(txtLogoURL.Text) <> "" Then
30:         picAMT.ImageLocation = txtLogoURL.Text
40:     End If

50:     Exit Sub
L0:
60:     subGlobalErrorHandler(Err, Erl, "ucReportingOptions.cmdApply_Click", "")
    End Sub

    ''' <summary>
    ''' Restores the built-in image from picOriginal. Saving afterwards stores the empty path as a
    ''' single space, which the Trim in subGetSettings turns back into an empty box, so no logo
    ''' location is set.
    ''' </summary>
    Private Sub cmdReset_Click(sender As System.Object, e As System.EventArgs) Handles cmdReset.Click
10:     On Error GoTo L0
20:     txtLogoURL.Text = ""
30:     picAMT.Image = picOriginal.Image
40:     Exit Sub
L0:
50:     subGlobalErrorHandler(Err, Erl, "ucReportingOptions.cmdReset_Click", "")
    End Sub
#End Region 'Methods

End Class
