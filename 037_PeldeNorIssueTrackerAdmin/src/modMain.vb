' Starts the admin process. The command comes first from the process arguments. If those are
' empty, it comes from a parameters.txt file in the Windows temp folder, and after that from the
' ProcessParameters registry value. Main then builds the shared settings objects and opens one
' admin form: a numeric command picks a section through subLoadSection and eAdminSections, and a
' text command containing Register, MappingMode or OpenMappingsForParticularList opens the licence
' dialog or the common-mapping dialogs. Two sections open no form; they copy values from a locally
' cached cTeamSettings into objTeamSettings and save them. Each routine passes its errors to
' subGlobalErrorHandler along with its own name and Erl.
Imports PeldeNor.IssueTrackerHelper

Public Module modMain

    ''' <summary>
    ''' Used as the caption of the error message boxes Main shows when no command can be found.
    ''' </summary>
    Public Const TOOLBARNAME = "PeldeNor Issue Tracker Admin Process"
    ''' <summary>
    ''' Set by subLoadSection before its form opens, so other code can read which section is active
    ''' while that form is shown.
    ''' </summary>
    Public iAdminSections As eAdminSections
    ''' <summary>
    ''' Filled by ReadSettingsFromLocalCache in Main. subSaveOutgoingAccounts and subGroupAlerts
    ''' copy from it and then set it to Nothing, so it serves only one such copy per run.
    ''' </summary>
    Private objTeamSettingsAddin As New cTeamSettings
    ''' <summary>
    ''' The temp parameters.txt is deleted as soon as it has been read, and errors are ignored from
    ''' that deletion until the registry fallback is done. An empty or absent file falls back to the
    ''' ProcessParameters registry value, and if that is also blank, End stops the process. A blank
    ''' SharePoint site URL, or a command of "0", opens the SharePoint settings section and returns
    ''' before the progress dialog appears or team settings are read.
    ''' </summary>
    Public Sub Main()
10:     On Error GoTo ErrorHandler

20:     Dim vCmdLine As String = ""

30:     Dim blnSharePointMapping As Boolean


50:     blnAddinMode = False

60:     Application.EnableVisualStyles()
70:     vCmdLine = Microsoft.VisualBasic.Command()

80:     If vCmdLine = "" Then
90:         Dim strParameterFile = ""

100:        strParameterFile = fncClearEndSlash(GetWindowsTempFolder()) & "\parameters.txt"

110:        If My.Computer.FileSystem.FileExists(strParameterFile) Then
120:            vCmdLine = My.Computer.FileSystem.ReadAllText(strParameterFile)


130:            On Error Resume Next
140:            My.Computer.FileSystem.DeleteFile(strParameterFile) ' one argument: Mono's three-argument DeleteFile looks for a directory and fails

150:            If vCmdLine = "" Then
160:                vCmdLine = Trim(ReadSettingFromRegistry("", "ProcessParameters", ""))

170:                If vCmdLine = "" Then
180:                    MsgBox("Invalid command!" & vbCrLf & "Empty Parameter File", MsgBoxStyle.Critical, TOOLBARNAME)
190:                    End
200:                End If
210:            End If
220:        Else
230:            vCmdLine = Trim(ReadSettingFromRegistry("", "ProcessParameters", ""))

240:            If vCmdLine = "" Then
250:                MsgBox("Invalid command!" & vbCrLf & "Parameter File Exist Not", MsgBoxStyle.Critical, TOOLBARNAME)
260:                End
270:            End If
280:        End If

290:    End If

300:    On Error GoTo ErrorHandler

310:    If vCmdLine <> "" Then
            ' The setup order matters: objMySettings.ReadSettings must run before the SharePoint
            ' URL test just below, because that test reads the URL from objMySettings.
            intOutlookVersion = ReadSettingFromRegistry("", "intOutlookVersion", "0")

320:        InitializeLanguagePhrases()

330:        Bit64App = IsOutlook64Bit()
340:        objMySettings = New cMySettings
350:        objTeamSettings = New cTeamSettings

360:        objMySettings.ReadSettings()
370:        objUISettings = New cUISettings

380:        If Trim(objMySettings.SharePointSettingsSiteURL) = "" Then
390:            blnSharePointMapping = True
400:            subLoadSection(eAdminSections.SharePointSettingsList)
410:            subEnd()
420:            Exit Sub
430:        End If


440:        If IsNumeric(vCmdLine) Then
450:            Dim iIndex As Integer = vCmdLine
460:            If iIndex = 0 Then
470:                subLoadSection(iIndex)
480:                subEnd()
490:                Exit Sub
500:            End If
510:        End If

520:        showProgressDialog("")

530:        objTeamSettingsAddin.ReadSettingsFromLocalCache()

540:        blnValidSession = objTeamSettings.ReadSettingsData(False)

550:        If blnValidSession Then
560:            objUISettings = New cUISettings

570:            If IsNumeric(vCmdLine) Then
580:                Dim iIndex As Integer = vCmdLine
590:                If blnSharePointMapping And iIndex = 0 Then

600:                Else
610:                    EndProgressDialog()
620:                    subLoadSection(iIndex)

630:                End If

640:                EndProgressDialog()
650:            Else
                    ' This branch is reached only with a valid team-settings session and a
                    ' non-numeric command. Register is tested before the mapping keywords, so a
                    ' command containing both opens only the licence dialog.
                    If InStr(vCmdLine, "Register") > 0 Then
660:                    EndProgressDialog()
670:                    Dim frmobj As New fLicense
680:                    frmobj.ShowDialog()
690:                Else
700:                    Dim blnCommonMapping = False

720:                    Dim arrResp
730:                    Dim objConfiguredList As New cConfiguredList

740:                    If InStr(vCmdLine, "MappingMode") > 0 Then
750:                        arrResp = Split(vCmdLine, "|")
' Each pass builds fresh cConfiguredList objects and shows the list chooser. Choosing NEW keeps
' the empty objConfiguredList and sets blnCommonMapping to True; any other key loads the stored
' list. A key with no stored list jumps back here without showing the mapping dialog. For NEW,
' SelectSiteList runs, and the dialog is dropped if it returns False. Every handled choice ends
' with subSendMessage(555).
SELECT_LISTS:
760:                        objSelectedConfigureList = New cConfiguredList
770:                        objConfiguredList = New cConfiguredList

780:                        fCommonList = New fChooseCommonLists
790:                        EndProgressDialog()
800:                        fCommonList.TopMost = True
810:                        fCommonList.ShowDialog()

820:                        If SelectedKey <> "" Then
830:                            fChooseList = New fChooseSharePointList()
840:                            showProgressDialog("")

850:                            If SelectedKey <> "NEW" Then
860:                                blnCommonMapping = False
870:                                objConfiguredList = objTeamSettings.GetCommonConfigureListFromKey(SelectedKey)
880:                                objSelectedConfigureList = objConfiguredList
890:                            Else
900:                                blnCommonMapping = True
910:                            End If

920:                            If objConfiguredList Is Nothing Then GoTo SELECT_LISTS

930:                            fCommonMappingDialog = New fCommonMappings
940:                            fCommonMappingDialog.ConfigureListSetting = objConfiguredList
950:                            fCommonMappingDialog.LoadForm(blnCommonMapping)
960:                            fCommonMappingDialog.TopMost = True
970:                            EndProgressDialog()
980:                            If SelectedKey = "NEW" Then
990:                                If fCommonMappingDialog.SelectSiteList(blnCommonMapping) = False Then
1000:                                   fCommonMappingDialog.Visible = False
1010:                                   fCommonMappingDialog = Nothing
1020:                               End If
1030:                           Else
1040:                               fCommonMappingDialog.ShowDialog()
1050:                           End If
1060:                           subSendMessage(555)
1070:                       End If
1080:                       fCommonList = Nothing
1090:                       If SelectedKey <> "" Then
                                ' Clearing SelectedKey means the next pass continues only if the
                                ' chooser sets it again. The loop ends when the chooser closes
                                ' with SelectedKey empty, and the mapping step is then skipped on
                                ' that pass.
                                SelectedKey = ""
                                GoTo SELECT_LISTS
                            End If

1100:                   ElseIf InStr(vCmdLine, "OpenMappingsForParticularList") > 0 Then
1110:                       arrResp = Split(vCmdLine, "|")

1120:                       Dim strFieldName = ""
                            ' The expected command is OpenMappingsForParticularList|key|field,
                            ' with both parts decoded by DecodeValue. If there are fewer than
                            ' three pipe-separated parts, arrResp(2) raises an error that goes to
                            ' ErrorHandler. An empty key opens nothing. A key with no stored list
                            ' returns at once, without reaching subEnd. The field name is set on
                            ' the dialog before LoadForm runs.
                            SelectedKey = DecodeValue(arrResp(1))

1130:                       strFieldName = DecodeValue(arrResp(2))

1140:                       If SelectedKey <> "" Then
1150:                           blnCommonMapping = False
1160:                           objConfiguredList = objTeamSettings.GetCommonConfigureListFromKey(SelectedKey)
1170:                           If objConfiguredList Is Nothing Then Exit Sub

1180:                           objSelectedConfigureList = objConfiguredList
1190:                           CommonConfiguredLists = getSelectedCommonMapping()

1200:                           fCommonMappingDialog = New fCommonMappings
1210:                           fCommonMappingDialog.ConfigureListSetting = objConfiguredList
1220:                           fCommonMappingDialog.FieldNameRequested = strFieldName
1230:                           fCommonMappingDialog.LoadForm(blnCommonMapping)
1240:                           fCommonMappingDialog.TopMost = True
1250:                           EndProgressDialog()
1260:                           fCommonMappingDialog.ShowDialog()
1270:                           fCommonMappingDialog = Nothing

1280:                       End If

1290:                   End If
1300:               End If
                End If
1310:       End If
1320:   End If

1330:   subEnd()
1340:   Exit Sub
' subEnd is not called on this path; the error is only reported, tagged "Admin.Main".
ErrorHandler:
1350:   subGlobalErrorHandler(Err, Erl, "Admin.Main", "")
    End Sub


    ''' <summary>
    ''' Reached through section 16 (OutgoingAccounts). It copies the common account and the
    ''' outgoing-mail account choice from the cached settings into objTeamSettings and writes them
    ''' with SaveOtherSettingsToSharePointItem, without showing any form.
    ''' </summary>
    Private Sub subSaveOutgoingAccounts()
10:     On Error GoTo ErrorHandler


40:     objTeamSettings.strCommonAccount = objTeamSettingsAddin.strCommonAccount
50:     objTeamSettings.intAccountOutgoingMails = objTeamSettingsAddin.intAccountOutgoingMails

60:     objTeamSettings.SaveOtherSettingsToSharePointItem()

        ' After this line, the cached settings stay Nothing for the rest of the run.
        objTeamSettingsAddin = Nothing
70:     Exit Sub
ErrorHandler:
80:     subGlobalErrorHandler(Err, Erl, "Admin.subSaveOutgoingAccounts", "")
    End Sub

    ''' <summary>
    ''' Reached through section 17 (GroupAlerts). It copies a numeric and a text value for each of
    ''' four stakeholder notifications (new ticket, due date lapsed, respond date lapse, ticket
    ''' completion) and saves them the same way as subSaveOutgoingAccounts.
    ''' </summary>
    Private Sub subGroupAlerts()
10:     On Error GoTo ErrorHandler

30:     With objTeamSettings

1280:       .intNotifyStakeHoldersOnNewTicket = objTeamSettingsAddin.intNotifyStakeHoldersOnNewTicket

1290:       .strNotifyStakeHoldersOnNewTicket = objTeamSettingsAddin.strNotifyStakeHoldersOnNewTicket

1300:       .intNotifyStakeHoldersOnDueDateLapsed = objTeamSettingsAddin.intNotifyStakeHoldersOnDueDateLapsed

1310:       .strNotifyStakeHoldersOnDueDateLapsed = objTeamSettingsAddin.strNotifyStakeHoldersOnDueDateLapsed

1320:       .intNotifyStakeHoldersOnRespondDateLapse = objTeamSettingsAddin.intNotifyStakeHoldersOnRespondDateLapse

1330:       .strNotifyStakeHoldersOnRespondDateLapse = objTeamSettingsAddin.strNotifyStakeHoldersOnRespondDateLapse

1340:       .intNotifyStakeHoldersOnTicketCompletion = objTeamSettingsAddin.intNotifyStakeHoldersOnTicketCompletion

1350:       .strNotifyStakeHoldersOnTicketCompletion = objTeamSettingsAddin.strNotifyStakeHoldersOnTicketCompletion

        End With

60:     objTeamSettings.SaveOtherSettingsToSharePointItem()

        objTeamSettingsAddin = Nothing
70:     Exit Sub
ErrorHandler:
80:     subGlobalErrorHandler(Err, Erl, "Admin.subGroupAlerts", "")
    End Sub

    ''' <summary>
    ''' Main passes the numeric command converted to an Integer; for example, "10" opens
    ''' frmListTechnicians and "5" opens frmListStatuses. Each form is shown modally and TopMost. A
    ''' number with no matching Case, such as 2, 3 or 8, does nothing, and Main then goes on to
    ''' subEnd. The MappingKB case matches non-silent LaunchKBMapping: an empty KBListSiteURL sends
    ''' the user to SelectSiteList instead of the dialog.
    ''' </summary>
    Public Sub subLoadSection(ByVal iLocalAdminSections As eAdminSections)
10:     On Error GoTo ErrorHandler

20:     iAdminSections = iLocalAdminSections

30:     Select Case iLocalAdminSections
            ' Main also opens this section, before any team settings are read, whenever no
            ' SharePoint site URL is configured.
            Case eAdminSections.SharePointSettingsList
40:             Dim frmSettings As New frmManagerSettings
50:             frmSettings.TopMost = True
60:             frmSettings.ShowDialog()
70:         Case eAdminSections.ProblemsList
80:             Dim frmLists As New frmListManager
90:             frmLists.TopMost = True
100:            frmLists.ShowDialog()
110:        Case eAdminSections.StausesList
120:            Dim frmListsStatuses As New frmListStatuses
130:            frmListsStatuses.TopMost = True
140:            frmListsStatuses.ShowDialog()
150:        Case eAdminSections.TechniciansList
160:            Dim frmListsTech As New frmListTechnicians
170:            frmListsTech.TopMost = True
180:            frmListsTech.ShowDialog()
190:        Case eAdminSections.AdvancedSettings
200:            Dim frmSettings As New frmSettings
210:            frmSettings.TopMost = True
220:            frmSettings.ShowDialog()
230:        Case eAdminSections.CustomLists
240:            Dim frmCustomLists As New frmCustomLists
250:            frmCustomLists.TopMost = True
260:            frmCustomLists.ShowDialog()
310:        Case eAdminSections.TemplatesManager
320:            Dim frmTemplates As New frmTemplates
330:            frmTemplates.TopMost = True
340:            frmTemplates.ShowDialog()
350:        Case eAdminSections.CustomFields
360:            Dim frmCustomFields As New frmCustomFields
370:            frmCustomFields.TopMost = True
380:            frmCustomFields.ShowDialog()
390:        Case eAdminSections.MappingKB
400:            PopulateOutlookFieldsKB()
410:            Dim frmKBMappings As New fMappingsKB
420:            frmKBMappings.LoadForm()
430:            EndProgressDialog()
440:            frmKBMappings.TopMost = True
450:            If objTeamSettings.KBListSiteURL = "" Then
460:                If frmKBMappings.SelectSiteList = False Then
470:                    frmKBMappings.Visible = False
480:                    frmKBMappings = Nothing
490:                End If
500:            Else
510:                frmKBMappings.ShowDialog()

520:            End If
530:            EndProgressDialog()
540:        Case eAdminSections.ServiceLevels
550:            Dim frmServiceLevels As New frmManagerSLA
560:            frmServiceLevels.TopMost = True
570:            frmServiceLevels.ShowDialog()
580:        Case eAdminSections.Companies
590:            Dim frmCompanies As New frmCompanies
600:            frmCompanies.TopMost = True
610:            frmCompanies.ShowDialog()
620:        Case eAdminSections.OutgoingAccounts
630:            subSaveOutgoingAccounts()
640:        Case eAdminSections.GroupAlerts
650:            subGroupAlerts()
660:    End Select
        Exit Sub
ErrorHandler:
670:    subGlobalErrorHandler(Err, Erl, "Main.subLoadSection", "")
    End Sub
    ''' <summary>
    ''' With blnSilent set to True, no dialog opens and subSave(True) runs even when KBListSiteURL
    ''' is empty, because the site-selection branch requires blnSilent to be False. When not silent,
    ''' an empty URL leads to SelectSiteList, and the form is dropped if that returns False.
    ''' EndProgressDialog is called both before and after, so the progress dialog is closed on
    ''' either path.
    ''' </summary>
    Public Sub LaunchKBMapping(Optional blnSilent As Boolean = False)
10:     On Error GoTo ErrorHandler

20:     PopulateOutlookFieldsKB()
30:     Dim frmKBMappings As New fMappingsKB
40:     frmKBMappings.LoadForm()
50:     EndProgressDialog()

60:     If objTeamSettings.KBListSiteURL = "" And blnSilent = False Then
70:         If frmKBMappings.SelectSiteList = False Then
80:             frmKBMappings.Visible = False
90:             frmKBMappings = Nothing
100:        End If
110:    Else
120:        If blnSilent Then
130:            frmKBMappings.subSave(blnSilent)

140:        Else
150:            frmKBMappings.ShowDialog()

160:        End If

170:    End If
180:    EndProgressDialog()
190:    Exit Sub

ErrorHandler:
200:    subGlobalErrorHandler(Err, Erl, "Main.LaunchKBMapping", "")
    End Sub

    ''' <summary>
    ''' These values are the numeric commands accepted by Main. The gaps (2, 3, 8, 12, 13) match no
    ''' Case in subLoadSection and so open nothing.
    ''' </summary>
    Public Enum eAdminSections
        ''' <summary>
        ''' Main treats a command of 0 specially and opens this section before the progress dialog
        ''' and team settings load.
        ''' </summary>
        SharePointSettingsList = 0
        AdvancedSettings = 1
        ProblemsList = 4
        StausesList = 5
        CustomLists = 6
        TemplatesManager = 7
        MappingKB = 9
        TechniciansList = 10
        CustomFields = 11
        ServiceLevels = 14
        Companies = 15
        ''' <summary>
        ''' This value and GroupAlerts save settings instead of opening a form.
        ''' </summary>
        OutgoingAccounts = 16
        GroupAlerts = 17
    End Enum

End Module
