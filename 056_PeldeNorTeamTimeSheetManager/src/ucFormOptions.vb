' Loads the team's general options (project and activity titles, whether each is mandatory, member
' customisation, auto-complete and a logo path) from objGlobalSettings.GeneralSettings into the
' controls, and writes them back on save. SaveGlobalSettings validates the two titles first, then
' writes each value, persists the general section, and copies the titles and mandatory flags into
' objMySettings. The logo buttons only change the preview picture; the path is kept only when
' SaveGlobalSettings runs.
Imports PeldeNor.TeamTimeSheetCommon

Public Class ucFormOptions
    Dim dicFields As cSingleList

    ''' <summary>
    ''' Fills the captions and then the controls from stored values; any error jumps to the shared
    ''' handler, so controls after the failing step keep their previous contents.
    ''' </summary>
    Public Sub subGetSettings()
10:
        On Error GoTo L0

        lblTitleToUse.Text = "Title to use"
        lblProject.Text = "For Project"
        lblActivity.Text = "For Activity"
        chkMandatoryProject.Text = "Mandatory for reporting"
        chkMandatoryTask.Text = "Mandatory for reporting"
        chkAllowMemberToChooseProjectsTasks.Text = "Allow members to choose their own projects and activities in their Outlook"
        lblLogoYourOwn.Text = "Substitute the logo with your own"
        lblSelectLogoImage.Text = "Specify an image file from your network share or from the web"
        cmdApply.Text = "Apply"
        lblLogoCurrentImage.Text = "Current Image"


        Dim objGeneralSettings As cGeneralSettings

20:
        objGeneralSettings = objGlobalSettings.GeneralSettings

30:
        ' A stored title that is empty or only spaces shows the default caption instead.
        txtProjectTitle.Text = Trim(CStr(objGeneralSettings.GetValue("tpoProjectTitle", VariantType.String)))
40:
        If txtProjectTitle.Text = "" Then
            txtProjectTitle.Text = "Project"
        End If

50:
        txtActivityTitle.Text = Trim(CStr(objGeneralSettings.GetValue("tpoActivityTitle", VariantType.String)))
60:
        If txtActivityTitle.Text = "" Then
            txtActivityTitle.Text = "Activity"
        End If

70:
        ' Flags are stored as integers, and CBool turns any non-zero value into checked, including
        ' the -1 that SaveGlobalSettings writes.
        chkMandatoryProject.Checked = CBool(objGeneralSettings.GetValue("tpoMandatoryProject", VariantType.Integer))
80:
        chkMandatoryTask.Checked = CBool(objGeneralSettings.GetValue("tpoMandatoryActivity", VariantType.Integer))
90:
        chkAllowMemberToChooseProjectsTasks.Checked = CBool(objGeneralSettings.GetValue("tpoProjectActivityCustomizable", VariantType.Integer))
        chkAutoComplete.Checked = CBool(objGeneralSettings.GetValue("tpoProjectActivityAutoComplete", VariantType.Integer))

100:
        txtLogoURL.Text = Trim(CStr(objGeneralSettings.GetValue("tpoLogoPath", VariantType.String)))

110:
        ' A stored single space is trimmed to empty, so no image location is set and the picture
        ' keeps its current image.
        If txtLogoURL.Text <> "" Then
120:
            picAMT.ImageLocation = txtLogoURL.Text
130:
        End If

140:
        objGeneralSettings = Nothing

150:
        Exit Sub

L0:
160:
        Call subGlobalErrorHandler(Err, Erl, "FormOptions.ReadGlobalSettings", "")
    End Sub

    ''' <summary>
    ''' Returns True only when a non-blank title matches an existing key of the custom fields or
    ''' custom lists; otherwise, and also after an error, it returns the default False.
    ''' </summary>
    Private Function IsDuplicateTitle(ByVal strTitle As String) As Boolean
10:
        On Error GoTo L0

20:
30:
        If Trim(strTitle) <> "" Then
40:
            ' The lookup uses the title as typed, not trimmed, so "Task " and "Task" are checked
            ' as different keys.
            If objGlobalSettings.objCustomFields.dicList.ContainsKey(strTitle) = True Or _
                objGlobalSettings.objCustomLists.DicList.ContainsKey(strTitle) = True Then
50:
                subSendMessage("'" & strTitle & "' is already been used for one of the custom fields!" & vbNewLine & _
                                "Please specify a unique title name, or leave it empty to use the default title.", False)
60:
                IsDuplicateTitle = True
70:
                Exit Function
            End If
80:
        End If

90:
        Exit Function

L0:
100:
        Call subGlobalErrorHandler(Err, Erl, "FormOptions.IsDuplicateTitle", "")
    End Function


    ''' <summary>
    ''' Returns True only when every step finishes; a validation failure or an error leaves the
    ''' default False and nothing after that point is written.
    ''' </summary>
    Function SaveGlobalSettings() As Boolean
10:
        On Error GoTo L0

20:
        ' The equality check is skipped when the project title is empty, e.g. both empty passes
        ' here and later becomes "Project" and "Activity".
        If txtProjectTitle.Text <> "" And txtProjectTitle.Text = txtActivityTitle.Text Then
30:
            subSendMessage("Cannot use the same title for Project and Activity both!", False)
40:
            Exit Function
50:
        End If

        'New Feature - Make sure the project or activity title is not been used for a custom field
60:
        If IsDuplicateTitle(txtProjectTitle.Text) Then
            Exit Function
        End If

70:
        If IsDuplicateTitle(txtActivityTitle.Text) Then
            Exit Function
        End If

        Dim objGeneralSetting As cGeneralSettings
80:
        objGeneralSetting = objGlobalSettings.GeneralSettings

90:
        ' Defaults are filled only after validation, so the default names themselves are never
        ' checked against the custom field titles.
        If Trim(txtProjectTitle.Text) = "" Then txtProjectTitle.Text = "Project"
100:
        If Trim(txtActivityTitle.Text) = "" Then txtActivityTitle.Text = "Activity"

110:
        objGeneralSetting.SetValue("tpoProjectTitle", txtProjectTitle.Text)
120:
        objGeneralSetting.SetValue("tpoActivityTitle", txtActivityTitle.Text)
130:
        ' CInt(True) is -1 in Visual Basic, so a checked box is stored as -1 and unchecked as 0.
        objGeneralSetting.SetValue("tpoMandatoryProject", CInt(chkMandatoryProject.Checked))
140:
        objGeneralSetting.SetValue("tpoMandatoryActivity", CInt(chkMandatoryTask.Checked))
150:
        objGeneralSetting.SetValue("tpoProjectActivityCustomizable", CInt(chkAllowMemberToChooseProjectsTasks.Checked))
160:
        objGeneralSetting.SetValue("tpoProjectActivityAutoComplete", CInt(chkAutoComplete.Checked))

170:
        ' An empty path is saved as a single space, which subGetSettings trims back to empty on
        ' load.
        If txtLogoURL.Text = "" Then txtLogoURL.Text = " "
180:
        objGeneralSetting.SetValue("tpoLogoPath", txtLogoURL.Text)

190:
        objGeneralSetting = Nothing

200:
        ' The general section must be saved before the caption copy, because
        ' SaveProjectAcitvityCaption reads the values back through GetValue.
        Call objGlobalSettings.SaveGlobalSettings(eAdminSections.GeneralSettings)

        'Save project and activity caption
210:
        Call SaveProjectAcitvityCaption()

220:
        Call objMySettings.SaveAdminSettingsOnly()

230:
        subSendMessage(eMessageTypes.mtMandatoryFieldChecking, False)

240:
        SaveGlobalSettings = True

250:
        Exit Function

L0:
260:
        Call subGlobalErrorHandler(Err, Erl, "FormOptions.SaveGlobalSettings", "")

    End Function

    ''' <summary>
    ''' Copies the saved titles and mandatory flags from the global general settings into
    ''' objMySettings and saves them; it does nothing when objGlobalSettings is Nothing.
    ''' </summary>
    Private Sub SaveProjectAcitvityCaption()
10:
        On Error GoTo L0

20:
        If Not objGlobalSettings Is Nothing Then
30:
            With objMySettings
40:
                .ProjectTitle = CStr(objGlobalSettings.GeneralSettings.GetValue("tpoProjectTitle", VariantType.String))
50:
                .ActivityTitle = CStr(objGlobalSettings.GeneralSettings.GetValue("tpoActivityTitle", VariantType.String))
60:
                ' The mandatory values are copied as the stored integers, so a checked option
                ' arrives as -1.
                .ProjectMandatory = CInt(objGlobalSettings.GeneralSettings.GetValue("tpoMandatoryProject", VariantType.Integer))
70:
                .TaskMandatory = CInt(objGlobalSettings.GeneralSettings.GetValue("tpoMandatoryActivity", VariantType.Integer))
80:
                objMySettings.SaveAdminSettingsOnly()
90:
            End With
100:
        End If

        Exit Sub
L0:
110:
        Call subGlobalErrorHandler(Err, Erl, "ReportingOptions.SaveProjectAcitvityCaption", "")
    End Sub

    Private Sub ucFormOptions_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
1:
        ' Errors from loading are ignored here so the control still appears, and the error state
        ' is cleared afterwards.
        On Error Resume Next

2:
        Call subGetSettings()
3:
        Err.Clear()
    End Sub

    Private Sub cmdPickLogo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdPickLogo.Click
10:
        On Error GoTo L0

20:
        Dim strPath As String = ""

30:
40:
        OFD.Filter = "GIF Image (*.gif)|*.gif|JPEG Image (*.jpg)|*.jpg|PNG Image (*.png)|*.png|All Image Files|*.gif;*.jpg;*.png"
50:
        ' FilterIndex is 1-based, so 3 preselects the PNG entry.
        OFD.FilterIndex = 3

60:
        Dim dr As DialogResult = OFD.ShowDialog

70:
        ' When the dialog is cancelled the current path and preview stay unchanged.
        If dr = Windows.Forms.DialogResult.OK Or dr = Windows.Forms.DialogResult.Yes Then
80:
            strPath = Trim(OFD.FileName)
90:
            txtLogoURL.Text = strPath
            If strPath <> "" Then
100:
                picAMT.ImageLocation = strPath
            End If
110:
        End If

120:
        Exit Sub
L0:
130:
        Call subGlobalErrorHandler(Err, Erl, "ucReportingOptions.cmdPickLogo_Click", "")

    End Sub

    Private Sub cmdApply_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdApply.Click
10:
        On Error GoTo L0

20:
        ' Only updates the preview; the path is not saved here.
        If Trim(txtLogoURL.Text) <> "" Then
30:
            picAMT.ImageLocation = txtLogoURL.Text
40:
        End If

50:
        Exit Sub

L0:
60:
        Call subGlobalErrorHandler(Err, Erl, "ucReportingOptions.cmdApply_Click", "")

    End Sub

    Private Sub cmdReset_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdReset.Click

10:
        On Error GoTo L0
20:
        txtLogoURL.Text = ""
30:
        ' Restores the built-in image from picOriginal, and clearing the path means a later save
        ' stores a blank logo path.
        picAMT.Image = picOriginal.Image

40:
        Exit Sub

L0:
50:
        Call subGlobalErrorHandler(Err, Erl, "ucReportingOptions.cmdReset_Click", "")


    End Sub


End Class
