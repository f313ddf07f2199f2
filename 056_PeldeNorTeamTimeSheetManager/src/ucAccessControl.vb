' Copied from the SharePoint line's manager forms (021) and joined to the database line's library (010).
Imports PeldeNor.TeamTimeSheetCommon.mCommonCodes

Imports PeldeNor.TeamTimeSheetCommon

Public Class ucAccessControl
    Private blnMemberListChanged As Boolean

#Region "Global Settings"

    ''' <summary>
    ''' Fills both lists by member name without clearing them first. SaveGlobalSettings later looks
    ''' those names up as keys in Members.dicList.
    ''' </summary>
    Public Sub subGetSettings()
10:     On Error GoTo L0

20:     Dim objMember As cMember

30:     With objGlobalSettings.GeneralSettings
40:         chkTaskItem.Checked = CBool(.GetValue("tpoAllowTaskItem", VariantType.Integer))

50:         chkAllowMemberSummaryReportsAll.Checked = CBool(.GetValue("tpoAllowMemberViewAllSummaryReports", VariantType.Integer))

60:         chkAllowMemberToAddTask.Checked = CBool(.GetValue("tpoAllowMemberAddTask", VariantType.Integer))
70:         chkAllowMemberToAddProject.Checked = CBool(.GetValue("tpoAllowMemberAddProject", VariantType.Integer))
80:         chkAllowMemberOLAPAll.Checked = CBool(.GetValue("tpoAllowMemberViewAllOLAP", VariantType.Integer))

90:         lblAccessControl.Checked = CBool(.GetValue("tpoEnableAccessControl", VariantType.Integer))
100:        enableAccessControl(lblAccessControl.Checked)

110:    End With

120:    If objGlobalSettings.Members.dicList.Count > 0 Then

130:        For Each objMember In objGlobalSettings.Members.dicList.Values

140:            If objMember IsNot Nothing Then

150:                If objMember.AdminAccess <> 0 Then
160:                    lstAllowed.Items.Add(objMember.Name)
170:                Else
180:                    lstNotAllowed.Items.Add(objMember.Name)
190:                End If

200:            End If

210:        Next

220:    End If

230:    objMember = Nothing
240:    Exit Sub
L0:
250:    Call modErrorHandling.subGlobalErrorHandler(Err, Erl, "ucAccessControl.subGetSettings", "")
    End Sub

    ''' <summary>
    ''' Returns True only when everything is saved. It returns False, saving nothing, if members
    ''' exist but none has admin access; that way the team is never left without an admin. An error
    ''' also returns False, possibly after some flags have changed.
    ''' </summary>
    Public Function SaveGlobalSettings() As Boolean
10:     On Error GoTo L0

20:     Dim objMember As cMember
30:     Dim intLoop1 As Integer

40:     If lstAllowed.Items.Count = 0 And objGlobalSettings.Members.dicList.Count > 0 Then
50:         Call subSendMessage("You need to add at least one member to the allowed list to continue!", False)
60:         Exit Function
70:     End If

80:     If blnMemberListChanged Then

90:         If lstNotAllowed.Items.Count > 0 Then

100:            For intLoop1 = 0 To lstNotAllowed.Items.Count - 1

110:                If objGlobalSettings.Members.dicList.Count > 0 Then

120:                    If objGlobalSettings.Members.dicList.ContainsKey(lstNotAllowed.Items.Item(intLoop1)) Then

130:                        objMember = objGlobalSettings.Members.dicList.Item(lstNotAllowed.Items.Item(intLoop1))

140:                        If objMember.Name = strCurrentUserName Then
150:                            objMember.AdminAccess = True
160:                        Else
170:                            objMember.AdminAccess = False
180:                        End If

190:                    End If

200:                End If

210:            Next

220:        End If

230:        If lstAllowed.Items.Count > 0 Then

240:            For intLoop1 = 0 To lstAllowed.Items.Count - 1

250:                If objGlobalSettings.Members.dicList.Count > 0 Then

260:                    If objGlobalSettings.Members.dicList.ContainsKey(lstAllowed.Items.Item(intLoop1)) Then

270:                        objMember = objGlobalSettings.Members.dicList.Item(lstAllowed.Items.Item(intLoop1))
280:                        objMember.AdminAccess = True

290:                    End If

300:                End If

310:            Next

320:        End If

330:    End If

340:    With objGlobalSettings.GeneralSettings

350:        .SetValue("tpoAllowTaskItem", CInt(chkTaskItem.Checked))

370:        .SetValue("tpoAllowMemberViewAllSummaryReports", CInt(chkAllowMemberSummaryReportsAll.Checked))

380:        .SetValue("tpoAllowMemberAddProject", CInt(chkAllowMemberToAddProject.Checked))
390:        .SetValue("tpoAllowMemberAddTask", CInt(chkAllowMemberToAddTask.Checked))
400:        .SetValue("tpoAllowMemberViewAllOLAP", CInt(chkAllowMemberOLAPAll.Checked))

            ' CInt(True) is -1 in VB, so these options are stored as -1 or 0. Reading uses CBool,
            ' and any nonzero value counts as on.
            .SetValue("tpoEnableAccessControl", CInt(lblAccessControl.Checked))
410:    End With

430:    objMySettings.AllowTaskItems = CInt(chkTaskItem.Checked)
440:    objMySettings.SaveAdminSettingsOnly()
450:    objGlobalSettings.SaveGlobalSettings(eAdminSections.eAccessControl)
460:    objGlobalSettings.SaveGlobalSettings(eAdminSections.eGeneral)

470:    objMember = Nothing
480:    SaveGlobalSettings = True
490:    Exit Function
' Reached on any error, so the function keeps its default False and the caller can tell the save
' failed.
L0:
500:    Call modErrorHandling.subGlobalErrorHandler(Err, Erl, "ucAccessControl.SaveGlobalSettings", "")
    End Function
#End Region

#Region "Control Events"

    ''' <summary>
    ''' Adds the item before RemoveAt, because removing it first would change SelectedIndex. Sets
    ''' the flag so Save rewrites the AdminAccess flags.
    ''' </summary>
    Private Sub cmdAddTechnician_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAddTechnician.Click
10:     On Error GoTo L0

20:     If lstNotAllowed.SelectedIndex <> -1 Then
30:         blnMemberListChanged = True
40:         lstAllowed.Items.Add(lstNotAllowed.Items.Item(lstNotAllowed.SelectedIndex))
50:         lstNotAllowed.Items.RemoveAt(lstNotAllowed.SelectedIndex)
60:     End If

70:     Exit Sub
L0:
80:     Call modErrorHandling.subGlobalErrorHandler(Err, Erl, "ucAccessControl.cmdAddTechnician.Click", "")
    End Sub

    ''' <summary>
    ''' Same order as the add button. The item is copied before the selected index is removed.
    ''' </summary>
    Private Sub cmdRemoveTechnician_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdRemoveTechnician.Click
10:     On Error GoTo L0

20:     If lstAllowed.SelectedIndex <> -1 Then
30:         blnMemberListChanged = True
40:         lstNotAllowed.Items.Add(lstAllowed.Items.Item(lstAllowed.SelectedIndex))
50:         lstAllowed.Items.RemoveAt(lstAllowed.SelectedIndex)
60:     End If

70:     Exit Sub
L0:
80:     Call modErrorHandling.subGlobalErrorHandler(Err, Erl, "ucAccessControl.cmdRemoveTechnician.Click", "")
    End Sub

    ''' <summary>
    ''' subGetSettings handles its own errors; Resume Next only keeps Load from failing.
    ''' </summary>
    Private Sub ucAccessControl_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
10:     On Error Resume Next

20:     subGetSettings()
30:     Err.Clear()
    End Sub

    Private Sub lblAccessControl_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblAccessControl.CheckedChanged
        enableAccessControl(lblAccessControl.Checked)
    End Sub

#End Region

    ''' <summary>
    ''' Task-item reporting stays enabled either way, and every option is still saved while these
    ''' controls are disabled.
    ''' </summary>
    Private Sub enableAccessControl(ByVal blnEnabled As Boolean)
        lstNotAllowed.Enabled = blnEnabled
        lstAllowed.Enabled = blnEnabled
        cmdAddTechnician.Enabled = blnEnabled
        cmdRemoveTechnician.Enabled = blnEnabled
        gbAdminAccessOptions.Enabled = blnEnabled
    End Sub
End Class
