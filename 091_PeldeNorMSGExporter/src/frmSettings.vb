''' <summary>
''' Loads the global settings into the form's controls, lets the user edit them, and writes them
''' back. When the form loads, GetSettings copies each stored value into radio buttons, a
''' date-format combo, check boxes and path boxes. OK runs SaveSettings, which copies the controls
''' back into objGlobalSettings, persists them, refreshes the ribbon and hides the form; Cancel only
''' closes it. The naming scheme is mapped in two places, enum to radio in GetSettings and radio to
''' enum in GetSelectedNamingIndex, so a new option must be added to both. Choosing a team XML file
''' applies and saves admin settings at once, then reloads the controls.
''' </summary>
Public Class frmSettings
    'when cancel, no change and close
    'when ok, save changes and hide
    Private blnRefreshFolder As Boolean
    '#################################################
    'Load current settings
    '#################################################
    Private Sub GetSettings()
10:     On Error GoTo L0
20:     txtFolderPath.Text = objGlobalSettings.MSGGlobalFolderPath
30:     Select Case objGlobalSettings.MSGNamingOption
            ' Each listed enum value checks exactly one radio button. A value not listed here
            ' leaves the buttons as the designer set them.
            Case FileNamingOptions.ReceivedDataPlusSubject
40:             optNamingRDSubject.Checked = True
50:         Case FileNamingOptions.ReceivedDataPlusSender
60:             optNamingRDSender.Checked = True
70:         Case FileNamingOptions.AutoIncrementatlNumber
80:             optNamingAutoIncremental.Checked = True
90:         Case FileNamingOptions.RandomNumber
100:            optNamingRandom.Checked = True
110:        Case FileNamingOptions.SubjectOnly
120:            optNamingSubjectOnly.Checked = True
130:        Case FileNamingOptions.CurrentTimePlusSubject
140:            optNamingCTSubject.Checked = True
150:        Case FileNamingOptions.CurrentTimePlusSender
160:            optNamingCTSender.Checked = True
170:        Case FileNamingOptions.ReceivedDataPlusSenderSubject
180:            optNamingRDSenderSubject.Checked = True
190:        Case FileNamingOptions.SenderPlusSubject
200:            optNamingSenderSubject.Checked = True
210:        Case FileNamingOptions.CurrentTimePlusSenderSubject
220:            optNamingCTSenderSubject.Checked = True
230:    End Select
240:    With cboDateFormat
            ' Clearing first stops the list from filling with duplicates when GetSettings runs
            ' again, as it does after a team settings file is applied. The stored format is
            ' selected below by matching an item's text, and errors from that step are ignored, so
            ' a stored format that is not among these items is not shown as a list choice.
            .Items.Clear()
250:        .Items.Add("")
260:        .Items.Add("yyyy.MM.dd.HH.mm.ss")
270:        .Items.Add("yyyy_MM_dd_HH_mm_ss")
280:        .Items.Add("yyyy-MM-dd-HH-mm-ss")
290:        .Items.Add("yyyyMMdd.HHmmss")
300:        .Items.Add("yyyyMMdd_HHmmss")
310:        .Items.Add("yyyyMMdd-HHmmss")
320:        .Items.Add("MM.dd.yyyy.HH.mm.ss")
330:        .Items.Add("MM_dd_yyyy_HH_mm_ss")
340:        .Items.Add("MM-dd-yyyy-HH-mm-ss")
350:        .Items.Add("dd.MM.yyyy.HH.mm.ss")
360:        .Items.Add("dd_MM_yyyy_HH_mm_ss")
370:        .Items.Add("dd-MM-yyyy-HH-mm-ss")
380:        .Items.Add("yyyyMMdd")
390:        .Items.Add("yyyy.MM.dd")
400:        .Items.Add("yyyy_MM_dd")
410:        .Items.Add("yyyy-MM-dd")
420:        .Items.Add("MM.dd.yyyy")
430:        .Items.Add("MM_dd_yyyy")
440:        .Items.Add("MM-dd-yyyy")
450:        .Items.Add("dd.MM.yyyy")
460:        .Items.Add("dd_MM_yyyy")
470:        .Items.Add("dd-MM-yyyy")
480:        .Items.Add("yyyyMMddHHmm")
490:    End With
500:    On Error Resume Next
510:    cboDateFormat.SelectedItem = objGlobalSettings.DateFormatToUse
520:    Err.Clear()
530:    On Error GoTo L0
540:    chkAllowCustomFolder.Checked = objGlobalSettings.AllowCustomFolderByUser
550:    chkAutoNameForCustomFolderExport.Checked = objGlobalSettings.AutoNameForCustomFolderExport
560:    chkMSGWithSummary.Checked = objGlobalSettings.SaveMSGWithSummaryInformation
570:    chkDeleteOutlookItemAfterExport.Checked = objGlobalSettings.DeleteItemAfterExport
580:    chkFollowOutlookFolderHierarchy.Checked = objGlobalSettings.FollowOutlookFolderHierarchy
590:    If objGlobalSettings.intOverwritePolicy = 0 Then
600:        optKeepOriginal.Checked = True
610:    ElseIf objGlobalSettings.intOverwritePolicy = 1 Then
620:        optOverwrite.Checked = True
630:    ElseIf objGlobalSettings.intOverwritePolicy = 2 Then
640:        optRandom.Checked = True
650:    End If
780:    chkFlagComplete.Checked = objGlobalSettings.FlagCompleteToItem
790:    chkAutoUpdate.Checked = objGlobalSettings.intCheckNewVersion
800:    If IsEnterpriseLicense And blnRegistered Then
810:        txtUNCPath.Text = objGlobalSettings.TeamSettingsPath
820:
830:    ElseIf Not IsEnterpriseLicense And blnRegistered Then
840:        gbTeamSource.Visible = False
850:    End If
860:    Exit Sub
' The handler is given Erl, the last numbered label reached, so the numeric labels in these
' routines are what identify where a failure happened.
L0:
870:    subGlobalErrorHandler(Err.Description, Err.Number, Erl, "fSettings.GetSettings")
    End Sub
    ''' <summary>
    ''' Appends the admin note to three labels and sets Enabled on the folder, hierarchy,
    ''' custom-folder, naming, summary and overwrite controls to blnEnabled, so passing True enables
    ''' them. Each call appends the note again.
    ''' </summary>
    Private Sub DisableEnterpriseControls(ByVal blnEnabled As Boolean)
10:     On Error GoTo L0
20:     lbl1.Text = lbl1.Text & " " & LANG_PRECONFIGURED_BY_ADMIN
30:     lblNamingScheme.Text = lblNamingScheme.Text & " " & LANG_PRECONFIGURED_BY_ADMIN
40:     lblOverwrite.Text = lblOverwrite.Text & " " & LANG_PRECONFIGURED_BY_ADMIN
50:     txtFolderPath.Enabled = blnEnabled
60:     bBrowseFolder.Enabled = blnEnabled
70:     chkFollowOutlookFolderHierarchy.Enabled = blnEnabled
80:     chkAllowCustomFolder.Enabled = blnEnabled
90:     panelNamingScheme.Enabled = blnEnabled
100:    chkAutoNameForCustomFolderExport.Enabled = blnEnabled
        ' The summary option is locked together with the other export options whenever blnEnabled
        ' is False.
        chkMSGWithSummary.Enabled = blnEnabled
110:    panelOverwrite.Enabled = blnEnabled
120:    Exit Sub
L0:
130:    subGlobalErrorHandler(Err.Description, Err.Number, Erl, "fSettings.DisableEnterpriseControls")
    End Sub
    '#################################################
    'Save current screen settings
    '#################################################
    Public Sub SaveSettings()
10:     On Error GoTo L0
20:     'process and save job options variables
30:     With objGlobalSettings
40:         .MSGNamingOption = GetSelectedNamingIndex()
50:         .MSGGlobalFolderPath = txtFolderPath.Text
60:         .DeleteItemAfterExport = chkDeleteOutlookItemAfterExport.Checked
70:         .TeamSettingsPath = txtUNCPath.Text
80:         .FollowOutlookFolderHierarchy = chkFollowOutlookFolderHierarchy.Checked
90:         .AllowCustomFolderByUser = chkAllowCustomFolder.Checked
100:        .AutoNameForCustomFolderExport = chkAutoNameForCustomFolderExport.Checked
            ' The selected item is stored as it is. When no item is selected, SelectedItem is
            ' Nothing.
            .DateFormatToUse = cboDateFormat.SelectedItem
            .SaveMSGWithSummaryInformation = chkMSGWithSummary.Checked
210:        If optKeepOriginal.Checked Then
220:            objGlobalSettings.intOverwritePolicy = 0
230:        ElseIf optOverwrite.Checked Then
240:            objGlobalSettings.intOverwritePolicy = 1
250:        ElseIf optRandom.Checked Then
260:            objGlobalSettings.intOverwritePolicy = 2
270:        End If
300:        .FlagCompleteToItem = chkFlagComplete.Checked
            ' GetSettings assigns this value straight back to the check box's Checked property, so
            ' it has to round-trip through a Boolean.
            .intCheckNewVersion = chkAutoUpdate.Checked
            'Setting saved end
310:    End With
        ' Persisting happens only after every field is set. An error anywhere above jumps to the
        ' handler, which skips the save, the ribbon refresh and Hide, so the form stays open.
        objGlobalSettings.SaveSettings()
320:    RefreshRibbon()
330:    Hide()
340:    Exit Sub
L0:
350:    subGlobalErrorHandler(Err.Description, Err.Number, Erl, "fSettings.SaveSettings")
    End Sub
    ''' <summary>
    ''' The first checked radio button wins. If none is checked, no branch assigns the result, so
    ''' the function returns the enum's zero value.
    ''' </summary>
    Public Function GetSelectedNamingIndex() As FileNamingOptions
        If optNamingRDSubject.Checked Then
            GetSelectedNamingIndex = FileNamingOptions.ReceivedDataPlusSubject
        ElseIf optNamingRDSender.Checked Then
            GetSelectedNamingIndex = FileNamingOptions.ReceivedDataPlusSender
        ElseIf optNamingAutoIncremental.Checked Then
            GetSelectedNamingIndex = FileNamingOptions.AutoIncrementatlNumber
        ElseIf optNamingRandom.Checked Then
            GetSelectedNamingIndex = FileNamingOptions.RandomNumber
        ElseIf optNamingSubjectOnly.Checked Then
            GetSelectedNamingIndex = FileNamingOptions.SubjectOnly
        ElseIf optNamingCTSubject.Checked Then
            GetSelectedNamingIndex = FileNamingOptions.CurrentTimePlusSubject
        ElseIf optNamingCTSender.Checked Then
            GetSelectedNamingIndex = FileNamingOptions.CurrentTimePlusSender
        ElseIf optNamingRDSenderSubject.Checked Then
            GetSelectedNamingIndex = FileNamingOptions.ReceivedDataPlusSenderSubject
        ElseIf optNamingSenderSubject.Checked Then
            GetSelectedNamingIndex = FileNamingOptions.SenderPlusSubject
        ElseIf optNamingCTSenderSubject.Checked Then
            GetSelectedNamingIndex = FileNamingOptions.CurrentTimePlusSenderSubject
        End If
    End Function
    ''' <summary>
    ''' Load fires before the form is first shown, so the controls are filled once per form
    ''' instance. Because OK only hides the form, showing the same instance again keeps whatever the
    ''' controls held.
    ''' </summary>
    Private Sub frmSettings_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        GetSettings()
    End Sub
    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        SaveSettings()
    End Sub
    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        ' Edits are discarded here because nothing was copied into objGlobalSettings. A team
        ' settings file chosen earlier has already been applied and saved, and Cancel does not
        ' undo it.
        Me.Close()
    End Sub
    ''' <summary>
    ''' An empty result means the folder dialog gave no folder, so the current path is kept.
    ''' </summary>
    Private Sub bBrowseFolder_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bBrowseFolder.Click
        On Error GoTo L0
        Dim strSelectedFolder As String
10:     strSelectedFolder = fSilent.BrowserForFolder("Select a folder", "")
20:     If Not strSelectedFolder = "" Then
30:         txtFolderPath.Text = strSelectedFolder
40:     End If
250:    Exit Sub
L0:
260:    subGlobalErrorHandler(Err.Description, Err.Number, Erl, "fSettings.bBrowseFolder_Click")
    End Sub
    ''' <summary>
    ''' The chosen file must exist and be named MSGExporterSettingsInfo.xml, compared without regard
    ''' to case. Any other file is ignored without a message. A match is applied, saved, passed to
    ''' subStartingPoint(True), and then reloaded into the controls.
    ''' </summary>
    Private Sub cmdBrowseUNCPath_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdBrowseUNCPath.Click
10:     On Error GoTo L0
20:     Dim strFilePath As String
30:     strFilePath = OpenFileFromDisk()
40:     If strFilePath <> "" Then
50:         If My.Computer.FileSystem.FileExists(strFilePath) Then
60:             If LCase(My.Computer.FileSystem.GetName(strFilePath)) = LCase("MSGExporterSettingsInfo.xml") Then
70:                 txtUNCPath.Text = strFilePath
80:                 objGlobalSettings.ApplyTeamSettingsFromXMLConfigFile(strFilePath)
90:                 objGlobalSettings.SaveSettings()
                    ' GetSettings runs after the apply, so the form shows the admin values rather
                    ' than the ones loaded earlier.
                    mMain.subStartingPoint(True)
100:                GetSettings()
110:                mMain.PopupMessage("New admin configured settings applied successfully!", "PeldeNor MSG Exporter for Outlook")
120:            End If
130:        End If
140:    End If
150:    Exit Sub
L0:
160:    subGlobalErrorHandler(Err.Description, Err.Number, Erl, "fSettings.cmdBrowseUNCPath_Click")
    End Sub

    ''' <summary>
    ''' Returns the path picked in an XML-filtered open dialog. It returns an empty string when the
    ''' dialog is not confirmed with OK.
    ''' </summary>
    Public Function OpenFileFromDisk() As String
10:     On Error GoTo L0
20:     Dim strFilePath As String = ""
40:     OpenFileDialog1.Filter = "XML (*.xml)|*.xml"
50:     OpenFileDialog1.ValidateNames = True
60:     If OpenFileDialog1.ShowDialog = Windows.Forms.DialogResult.OK Then
70:         strFilePath = OpenFileDialog1.FileName
80:     End If
90:     OpenFileFromDisk = strFilePath
100:    Exit Function
' On an error the return value was never assigned, so the caller gets Nothing. Visual Basic's <>
' "" comparison treats Nothing like an empty string, so the caller takes no action.
L0:
110:    subGlobalErrorHandler(Err.Description, Err.Number, Erl, "FileOI.OpenFileFromDisk")
    End Function
End Class
