' Loads reporting options from the shared general settings object into check boxes, text boxes and
' option buttons, and writes them back on save. When the panel loads, subGetSettings copies each
' stored value into its control and then syncs which dependent controls are enabled.
' SaveGlobalSettings reverses that mapping and asks the global settings object to persist the
' reporting section. The check box handlers and the two _Update helpers keep each repository
' folder text box and browse button enabled only while its copy check box is ticked. The browse
' buttons fill those text boxes from an Outlook folder picker, and errors go to
' subGlobalErrorHandler with Erl, so the numeric labels show where a failure happened.
#Region " Option Statements "

Option Explicit  ' Require explicit declaration of variables.

#End Region   ' Option Statements

#Region "Imports statements"

Imports PeldeNor.TeamTimeSheetCommonSP
Imports PeldeNor.TeamTimeSheetCommonSP.mOutlookCode
Imports Microsoft.Office.Interop

#End Region    ' Imports statements

''' <summary>
''' This class holds functions to get and save reporting settings.
''' </summary>
''' <remarks>
''' Used by frmManagerSettings
''' </remarks>
Public Class ucReportingOptions

#Region " Declarations "

#End Region   ' Declarations

#Region " Methods "

''' <summary>
''' Each check box is set from an integer returned by GetValue, so 0 clears it and any non-zero
''' value ticks it, such as the -1 that SaveGlobalSettings stores for True. The recurring mode maps
''' 0 to optUseFromMaster and 1 to optUseFromMasterOnlyEmpty; any other value, such as 2 or an
''' unexpected 7, selects optUseOccurence. An error jumps to the handler, so the controls after the
''' failing key stay unloaded and the enable state is not synced.
''' </summary>
Public Sub subGetSettings()
'****
'<summary>
' This subroutine gets the reporting settings from the GlobalSettings object's 
' general settings
'</summary>
'****
10: On Error GoTo ErrHandler

    ' Every key below is read from this one GeneralSettings object of the global settings
    ' instance.
    Dim objTempGeneralSettings As TeamTimeSheetCommonSP.cGeneralSettings
20: objTempGeneralSettings = TeamTimeSheetCommonSP.objGlobalSettings.GeneralSettings

    'tpoPreventPostingWithExpiredProjects
110: chkPreventPostingItemWithExpiredProjects.Checked = objTempGeneralSettings.GetValue("tpoPreventPostingWithExpiredProjects", VariantType.Integer)

    'tpoPreventPostingWithExpiredTasks
120: chkPreventPostingItemWithExpiredTask.Checked = objTempGeneralSettings.GetValue("tpoPreventPostingWithExpiredTasks", VariantType.Integer)

    'tpoPreventWorkTimeLessThan
130: chkPreventPostingItemLessThan.Checked = objTempGeneralSettings.GetValue("tpoPreventWorkTimeLessThan", VariantType.Integer)

    'tpoMinimumWorkTimeRequired
140: txtMinimumPostingWorkTime.Text = objTempGeneralSettings.GetValue("tpoMinimumWorkTimeRequired", VariantType.String)

    'tpoAllowUpdatedToReportedData
150: chkAllowUpdateToReportedData.Checked = objTempGeneralSettings.GetValue("tpoAllowUpdatedToReportedData", VariantType.Integer)

    'tpoAllowWithdrawalOfReport
160: chkAllowMembersToWithdrawReportedData.Checked = objTempGeneralSettings.GetValue("tpoAllowWithdrawalOfReport", VariantType.Integer)

    'tpoReportAppointmentFromDefaultFolderOnly
170: chkReportFromDefaultCalendarOnly.Checked = objTempGeneralSettings.GetValue("tpoReportAppointmentFromDefaultFolderOnly", VariantType.Integer)

    'tpoReportTaskFromDefaultFolderOnly
180: chkReportFromDefaultTaskFolderOnly.Checked = objTempGeneralSettings.GetValue("tpoReportTaskFromDefaultFolderOnly", VariantType.Integer)

    'tpoCopyReportedTaskToRepository
200: chkCopyReportedTaskItemTo.Checked = objTempGeneralSettings.GetValue("tpoCopyReportedTaskToRepository", VariantType.Integer)

    'tpoTaskRepositoryFolder
210: txtRepositoryTaskPublicFolder.Text = objTempGeneralSettings.GetValue("tpoTaskRepositoryFolder", VariantType.String)

    'tpoCopyReportedAppointmentToRepository
220: chkCopyReportedAppointmentItemTo.Checked = objTempGeneralSettings.GetValue("tpoCopyReportedAppointmentToRepository", VariantType.Integer)

    'tpoAppointmentRepositoryFolder
230: txtRepositoryAppointmentPublicFolder.Text = objTempGeneralSettings.GetValue("tpoAppointmentRepositoryFolder", VariantType.String)

    'tpoIncludeAttachmentsToReport
240: chkIncludeAttachments.Checked = objTempGeneralSettings.GetValue("tpoIncludeAttachmentsToReport", VariantType.Integer)

    'tpoUploadOutlookMSGToReport
250: chkUploadMSG.Checked = objTempGeneralSettings.GetValue("tpoUploadOutlookMSGToReport", VariantType.Integer)

    'tpoFieldsToUseForRecurringItemMasterMode()
310: If objTempGeneralSettings.GetValue("tpoFieldsToUseForRecurringItemMasterMode", VariantType.Integer) = 0 Then
320:     optUseFromMaster.Checked = True
    ElseIf objTempGeneralSettings.GetValue("tpoFieldsToUseForRecurringItemMasterMode", VariantType.Integer) = 1 Then
340:     optUseFromMasterOnlyEmpty.Checked = True
    Else
360:     optUseOccurence.Checked = True
    End If

380: objTempGeneralSettings = Nothing

390: txtMinimumPostingWorkTime.Enabled = chkPreventPostingItemLessThan.Checked
400: chkCopyReportedTaskItemTo_Update()
410: chkCopyReportedAppointmentItemTo_Update()

420: Exit Sub

' Erl returns the last numeric label reached, so the report points to the key that failed.
' Controls that were already loaded keep their new values.
ErrHandler:
430: subGlobalErrorHandler(Err, Erl, "ReportingOptions.GetSettings", "")
End Sub

''' <summary>
''' Returns True only once the reporting section has been saved; an error in any SetValue call or in
''' the save makes the handler return the initial False. CInt of a ticked check box gives -1 and of
''' a cleared one gives 0, and subGetSettings reads any non-zero value back as ticked. If none of
''' the three recurring mode option buttons is checked, that key keeps whatever value it already
''' had.
''' </summary>
Public Function SaveGlobalSettings() As Boolean
    '****
    '<summary>
    'This function saves the global settings of the form.
    '</summary>
    '<returns>True for success and False for failure
    '</returns>
    '****
10: On Error GoTo ErrHandler

    ' Stays False until the save call has returned, so the value returned by the error handler
    ' shows whether saving was reached.
    Dim bolReturnValue As Boolean
    Dim objTempGeneralSettings As TeamTimeSheetCommonSP.cGeneralSettings

    'prepare default return value
20: bolReturnValue = False

90: objTempGeneralSettings = TeamTimeSheetCommonSP.objGlobalSettings.GeneralSettings

    'tpoPreventPostingWithExpiredProjects
120: objTempGeneralSettings.SetValue("tpoPreventPostingWithExpiredProjects", CInt(chkPreventPostingItemWithExpiredProjects.Checked))

    'tpoPreventPostingWithExpiredTasks
130: objTempGeneralSettings.SetValue("tpoPreventPostingWithExpiredTasks", CInt(chkPreventPostingItemWithExpiredTask.Checked))

    'tpoPreventWorkTimeLessThan
140: objTempGeneralSettings.SetValue("tpoPreventWorkTimeLessThan", CInt(chkPreventPostingItemLessThan.Checked))

    'tpoMinimumWorkTimeRequired
150: objTempGeneralSettings.SetValue("tpoMinimumWorkTimeRequired", txtMinimumPostingWorkTime.Text)

    'tpoReportAppointmentFromDefaultFolderOnly
160: objTempGeneralSettings.SetValue("tpoReportAppointmentFromDefaultFolderOnly", CInt(chkReportFromDefaultCalendarOnly.Checked))

    'tpoReportTaskFromDefaultFolderOnly
170: objTempGeneralSettings.SetValue("tpoReportTaskFromDefaultFolderOnly", CInt(chkReportFromDefaultTaskFolderOnly.Checked))

    'tpoAllowUpdatedToReportedData
180: objTempGeneralSettings.SetValue("tpoAllowUpdatedToReportedData", CInt(chkAllowUpdateToReportedData.Checked))

    'tpoAllowWithdrawalOfReport
190: objTempGeneralSettings.SetValue("tpoAllowWithdrawalOfReport", CInt(chkAllowMembersToWithdrawReportedData.Checked))

    'tpoCopyReportedTaskToRepository
    objTempGeneralSettings.SetValue("tpoCopyReportedTaskToRepository", CInt(chkCopyReportedTaskItemTo.Checked))

    'tpoTaskRepositoryFolder
200: objTempGeneralSettings.SetValue("tpoTaskRepositoryFolder", txtRepositoryTaskPublicFolder.Text)

    'tpoCopyReportedAppointmentToRepository
220: objTempGeneralSettings.SetValue("tpoCopyReportedAppointmentToRepository", CInt(chkCopyReportedAppointmentItemTo.Checked))

    'tpoAppointmentRepositoryFolder
230: objTempGeneralSettings.SetValue("tpoAppointmentRepositoryFolder", txtRepositoryAppointmentPublicFolder.Text)

    'tpoIncludeAttachmentsToReport
240: objTempGeneralSettings.SetValue("tpoIncludeAttachmentsToReport", CInt(chkIncludeAttachments.Checked))

    'tpoUploadOutlookMSGToReport
250: objTempGeneralSettings.SetValue("tpoUploadOutlookMSGToReport", CInt(chkUploadMSG.Checked))

    'tpoFieldsToUseForRecurringItemMasterMode
310: If optUseFromMaster.Checked Then
320:     objTempGeneralSettings.SetValue("tpoFieldsToUseForRecurringItemMasterMode", 0)
    ElseIf optUseFromMasterOnlyEmpty.Checked Then
340:     objTempGeneralSettings.SetValue("tpoFieldsToUseForRecurringItemMasterMode", 1)
    ElseIf optUseOccurence.Checked Then
360:     objTempGeneralSettings.SetValue("tpoFieldsToUseForRecurringItemMasterMode", 2)
    End If

440: objTempGeneralSettings = Nothing


    'save changes
450: objGlobalSettings.SaveGlobalSettings(eAdminSections.tpoReporting)

460: bolReturnValue = True
    ' Runs after the success flag has been set.
    subSendMessage("3", False)

470: Return bolReturnValue

ErrHandler:
480: subGlobalErrorHandler(Err, Erl, "ReportingOptions.SaveGlobalSettings", "")
    ' Returns False when the failure came before label 460. If subSendMessage raised the error, it
    ' returns True because the flag was already set.
    Return bolReturnValue

End Function

    ''' <summary>
    ''' Keeps the minimum work time box editable only while the 'less than' rule is ticked.
    ''' subGetSettings sets the same state directly, since loading an unchanged value raises no
    ''' CheckedChanged event.
    ''' </summary>
    Private Sub chkPreventPostingItemLessThan_CheckedChanged(sender As Object, e As EventArgs) Handles chkPreventPostingItemLessThan.CheckedChanged
        txtMinimumPostingWorkTime.Enabled = chkPreventPostingItemLessThan.Checked
    End Sub

''' <summary>
''' Loops until the user picks a calendar folder, cancels the picker, or declines to try again after
''' picking a folder of another type. Only a calendar folder changes the text box, and its full
''' FolderPath is the text that SaveGlobalSettings stores. TopMost on the settings form is turned
''' off around the picker call and restored afterwards, so the picker window is not held behind that
''' form. Errors from the picker are cleared; on the first pass this leaves the variable Nothing,
''' which ends the loop.
''' </summary>
Private Sub cmdRepositoryAppointmentPublicFolder_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdRepositoryAppointmentPublicFolder.Click
10: On Error GoTo ErrHandler

    ' Declared as Object, so DefaultItemType, FolderPath and Name are resolved at run time against
    ' whatever the picker returns.
    Dim objPublicFolder As Object

30: Do
        'get public folder wanted
40:     On Error Resume Next
50:     frmManagerSettings.TopMost = False
60:     objPublicFolder = funcPickOutlookFolderRDO(frmManagerSettings, True)
70:     Err.Clear()
80:     frmManagerSettings.TopMost = True

        'check folder if ok
90:     On Error GoTo ErrHandler
100:    If objPublicFolder IsNot Nothing Then
110:        If objPublicFolder.DefaultItemType = Outlook.OlItemType.olAppointmentItem Then
120:            txtRepositoryAppointmentPublicFolder.Text = objPublicFolder.FolderPath
130:            Exit Do
            Else
                'folder not appointment
140:            Select Case MsgBox("'" & objPublicFolder.Name & "' is not a calendar folder! Do you want to pick another folder?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Team TimeSheet Manager Process (SP)")
                    ' Yes falls through to Loop and reopens the picker. Any other answer leaves
                    ' the text box unchanged.
                    Case MsgBoxResult.Yes
                        'let the user choose a public folder again
                    Case Else
                        'let exit this subroutine without picking another folder
                        Exit Do
                End Select
            End If
        Else
            'no folder has been picked
            Exit Do
        End If
    Loop
200: objPublicFolder = Nothing
210: Exit Sub

ErrHandler:
220: subGlobalErrorHandler(Err, Erl, "ReportingOptions.cmdRepositoryAppointmentPublicFolder.Click", "")
End Sub

''' <summary>
''' Uses the same pick, check and retry loop as the appointment button. It accepts only folders
''' whose default item type is task, and it passes False instead of True to the picker.
''' </summary>
Private Sub cmdRepositoryTaskPublicFolder_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdRepositoryTaskPublicFolder.Click
10: On Error GoTo ErrHandler

    Dim objPublicFolder As Object

30: Do
40:     frmManagerSettings.TopMost = False
        'get public folder wanted
50:     On Error Resume Next
60:     objPublicFolder = funcPickOutlookFolderRDO(frmManagerSettings, False)
70:     Err.Clear()
80:     frmManagerSettings.TopMost = True

        'check folder if ok
90:     On Error GoTo ErrHandler
100:    If objPublicFolder IsNot Nothing Then
110:        If objPublicFolder.DefaultItemType = Outlook.OlItemType.olTaskItem Then
120:            txtRepositoryTaskPublicFolder.Text = objPublicFolder.FolderPath
130:            Exit Do
            Else
                'folder not task
140:            Select Case MsgBox("'" & objPublicFolder.Name & "' is not a task folder! Do you want to pick another folder?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Team TimeSheet Manager Process (SP)")
                    Case MsgBoxResult.Yes
                        'let the user choose a public folder again
                    Case Else
                        'let exit this subroutine without picking another folder
                        Exit Do
                End Select
            End If
        Else
            'no folder has been picked
            Exit Do
        End If
    Loop
200: objPublicFolder = Nothing
210: Exit Sub

ErrHandler:
220: subGlobalErrorHandler(Err, Erl, "ReportingOptions.cmdRepositoryTaskPublicFolder.Click", "")
End Sub

    ''' <summary>
    ''' Only typed characters pass through this handler. Text pasted into the box raises no
    ''' KeyPress, and SaveGlobalSettings stores the text as it stands.
    ''' </summary>
    Private Sub txtMinimumPostingWorkTime_KeyPress(sender As Object, e As System.Windows.Forms.KeyPressEventArgs) Handles txtMinimumPostingWorkTime.KeyPress
        AllowOnlyNumericInTextBox(e.KeyChar)
    End Sub

    ''' <summary>
    ''' Fills the controls as soon as the panel loads. On Error Resume Next keeps any error that
    ''' escapes subGetSettings from stopping the load.
    ''' </summary>
    Private Sub ucReportingOptions_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
10:     On Error Resume Next
20:     subGetSettings()
30:     Err.Clear()
    End Sub

    ''' <summary>
    ''' Relays to the shared helper, so a user click and subGetSettings apply the same enable rule.
    ''' </summary>
    Private Sub chkCopyReportedTaskItemTo_CheckedChanged(sender As Object, e As EventArgs) Handles chkCopyReportedTaskItemTo.CheckedChanged
        chkCopyReportedTaskItemTo_Update()
    End Sub

    ''' <summary>
    ''' Enables the appointment folder text box and browse button together when the copy box is
    ''' ticked and disables both otherwise. The folder text is left as it is either way, so
    ''' SaveGlobalSettings still saves it while the controls are disabled.
    ''' </summary>
    Private Sub chkCopyReportedAppointmentItemTo_Update()
        If chkCopyReportedAppointmentItemTo.Checked Then
            txtRepositoryAppointmentPublicFolder.Enabled = True
            cmdRepositoryAppointmentPublicFolder.Enabled = True
        Else
            txtRepositoryAppointmentPublicFolder.Enabled = False
            cmdRepositoryAppointmentPublicFolder.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Applies the same enable rule as the appointment helper to the task folder text box and
    ''' browse button.
    ''' </summary>
    Private Sub chkCopyReportedTaskItemTo_Update()
        If chkCopyReportedTaskItemTo.Checked Then
            txtRepositoryTaskPublicFolder.Enabled = True
            cmdRepositoryTaskPublicFolder.Enabled = True
        Else
            txtRepositoryTaskPublicFolder.Enabled = False
            cmdRepositoryTaskPublicFolder.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Relays to the shared helper, so a user click and subGetSettings apply the same enable rule.
    ''' </summary>
    Private Sub chkCopyReportedAppointmentItemTo_CheckedChanged(sender As Object, e As EventArgs) Handles chkCopyReportedAppointmentItemTo.CheckedChanged
        chkCopyReportedAppointmentItemTo_Update()
    End Sub


#End Region    '  Methods

End Class
