' Acts as the entry point of the admin program: Main hands the command line to RunCommand, which
' sets up the shared settings objects and then chooses what to open. An empty command opens
' nothing, and a missing SharePoint site URL always leads to the SharePoint settings form. A
' numeric command opens one admin section through subLoadSection, a command containing "Register"
' opens the license dialog, and the mapping commands run the list chooser and mapping dialogs. All
' of these work through module-level globals (objMySettings, objTeamSettings, SelectedKey,
' objSelectedConfigureList) that must be set before each dialog opens, and
' ShareSettingsWithTeamHelper is called ahead of the dialogs.
Option Explicit On
Imports PeldeNor.TeamKBSPHelper
Public Module modMain
    ''' <summary>
    ''' Holds the section most recently passed to subLoadSection; it is set before that section's
    ''' form opens, so it reflects the section being shown while the dialog runs.
    ''' </summary>
    Public iAdminSections As eAdminSections
    ''' <summary>
    ''' The numeric command-line argument is converted to Integer and passed to subLoadSection as
    ''' this enum. The values are not contiguous: 5, 9 and 10 have no member, and such a number
    ''' reaches the Select Case, matches no case and opens no form.
    ''' </summary>
    Public Enum eAdminSections
        SharePointSettingsList = 0
        AdvancedOptions = 1
        ClientSettingsConnection = 2
        SyncMode = 3
        ProblemsList = 4
        CustomLists = 6
        TemplatesManager = 7
        NotificationOptions = 8
        CustomFields = 11
        ReplyTemplates = 12
    End Enum
    ''' <summary>
    ''' Command() returns the process's arguments as one string; an empty string makes RunCommand
    ''' open nothing.
    ''' </summary>
    Public Sub Main()
        RunCommand(Command())
    End Sub

    ''' <summary>
    ''' Runs one command line of the add-in (the program's own, or one handed over in the same
    ''' process). An empty argument skips every branch and goes straight to subEnd, so nothing opens.
    ''' </summary>
    Public Sub RunCommand(ByVal strCommandLine As String)
10:     On Error GoTo Err_Handler

20:     Dim strCommand As String = ""

30:     Dim blnOK As Boolean
40:
50:     blnAddinMode = False
60:     Application.EnableVisualStyles()

70:     strCommand = strCommandLine

80:     If strCommand <> "" Then
            ' Enables TLS 1.0, 1.1 and 1.2 for the web requests made later in this process; it is
            ' set before any connection object is created.
            Net.ServicePointManager.SecurityProtocol = Net.SecurityProtocolType.Tls Or Net.SecurityProtocolType.Tls11 Or Net.SecurityProtocolType.Tls12
            ' The dialogs joined from the team tracker (049, 093) take their captions from its phrase table.
            PeldeNor.TeamIssueTrackerHelper.mGenericLang.InitializeLanguagePhrases()
            intOutlookVersion = ReadSettingFromRegistry("", "intOutlookVersion", 0)

90:         Bit64App = IsOutlook64Bit()

100:        objMySettings = New cMySettings

110:        objTeamSettings = New cTeamSettings

120:        objMySettings.ReadSettings()

130:        objUISettings = New cUISettings

140:        If Trim(objMySettings.SharePointSettingsSiteURL) = "" Then
150:            blnOK = True
160:            subLoadSection(eAdminSections.SharePointSettingsList)
170:            subEnd()
180:            Exit Sub
            End If

            ' Command "0" opens the SharePoint settings form straight away, without the progress
            ' dialog or reading team settings. For example, "0" gives intCommand 0 and opens
            ' frmManagerSettings. "4" goes on, and frmListManager opens only if the team session
            ' reads as valid.
            Dim intCommand As Integer
200:        If IsNumeric(strCommand) Then
210:            intCommand = CType(strCommand, Integer)
220:            If intCommand = 0 Then
230:                subLoadSection(intCommand)
240:                subEnd()
250:                Exit Sub
                End If
270:
            End If
280:        showProgressDialog()
            ' Runs before the team settings are read; every later dialog in this routine is
            ' reached only after this call.
            ShareSettingsWithTeamHelper()
290:        blnValidSession = objTeamSettings.ReadSettingsData()

300:        If blnValidSession = True Then
310:            objUISettings = New cUISettings

320:            If IsNumeric(strCommand) = True Then
330:                intCommand = CType(strCommand, Integer)
340:                If blnOK And intCommand = 0 Then
350:
                Else
360:                EndProgressDialog()
370:                subLoadSection(intCommand)
380:
                End If
390:            EndProgressDialog()
400:
            ElseIf InStr(strCommand, "Register") > 0 Then
410:            EndProgressDialog()
420:            Dim objLicense As New fLicense
430:            objLicense.ShowDialog()
440:
            Else
450:            Dim blnNew As Boolean = False
460:            Dim strCommand_Array As Object
470:
480:            Dim objConfigureList As New cConfiguredList
490:            If InStr(strCommand, "MappingMode") > 0 Then
500:                strCommand_Array = Split(strCommand, "|")
                    ' Shows the list chooser again each time a mapping dialog closes, and reads
                    ' SelectedKey once the chooser has closed. "NEW" starts site-list selection
                    ' for a new mapping, using the empty cConfiguredList created each pass. Any
                    ' other non-empty key loads that configured list from the team settings.
                    Do While True
510:                    objSharePoint = New cSharePointConnection
520:                    objSelectedConfigureList = New cConfiguredList
530:                    objConfigureList = New cConfiguredList
540:                    fCommonList = New fChooseCommonLists
550:                    EndProgressDialog()
560:                    fCommonList.TopMost = True
570:                    fCommonList.ShowDialog()
580:                    If SelectedKey <> "" Then
590:                        fChooseList = New fChooseSharePointList
600:                        showProgressDialog()

610:                        If SelectedKey <> "NEW" Then
620:                            blnNew = False
630:                            objConfigureList = objTeamSettings.GetCommonConfigureListFromKey(SelectedKey)
640:                            objSelectedConfigureList = objConfigureList
650:
                            Else
660:                            blnNew = True
670:
                            End If
680:                        If objConfigureList Is Nothing Then
                                ' A key with no matching configured list skips the mapping dialog
                                ' and returns to the top of the loop. SelectedKey is not cleared
                                ' on this path.
                                Continue Do
                            End If
                            ShareSettingsWithTeamHelper()
                            ' The mapping dialog checks the prefix against, and saves, the team's
                            ' configured lists held in its own helper's module.
                            PeldeNor.TeamIssueTrackerHelper.mVariables.CommonConfiguredLists = getSelectedCommonMapping()
690:                        fCommonMappingDialog = New fCommonMappings
700:                        fCommonMappingDialog.ConfigureListSetting = objConfigureList
710:                        fCommonMappingDialog.LoadForm(blnNew)
720:                        fCommonMappingDialog.TopMost = True
730:                        EndProgressDialog()
740:                        If SelectedKey = "NEW" Then
750:                            If fCommonMappingDialog.SelectSiteList(blnNew) = False Then
760:                                fCommonMappingDialog.Visible = False
770:                                fCommonMappingDialog = Nothing
780:
                                End If
790:
                            Else
800:                            fCommonMappingDialog.ShowDialog()
810:
                            End If
820:
                        End If
830:                    fCommonList = Nothing
840:                    If SelectedKey = "" Then
                            ' An empty key ends the loop, and the run continues to subEnd.
                            Exit Do
                        Else
                            ' Clearing the key means the next pass only proceeds if the chooser
                            ' sets a new one.
                            SelectedKey = ""
                        End If
                    Loop
850:
                ElseIf InStr(strCommand, "OpenMappingsForParticularList") > 0 Then
860:                strCommand_Array = Split(strCommand, "|")
870:                Dim strFieldName As String = ""
                    ' Expects "OpenMappingsForParticularList|key|field name", with fields 1 and 2
                    ' passed through DecodeValue. Fewer than three fields raises an index error,
                    ' which goes to Err_Handler.
                    SelectedKey = DecodeValue(strCommand_Array(1))
880:                strFieldName = DecodeValue(strCommand_Array(2))
890:                If SelectedKey <> "" Then
900:                    blnNew = False
910:                    objConfigureList = objTeamSettings.GetCommonConfigureListFromKey(SelectedKey)
920:                    If objConfigureList Is Nothing Then
                            ' Returns at once when the key matches no configured list, skipping
                            ' the subEnd call at the end of RunCommand.
                            Exit Sub
                        End If
930:                    objSelectedConfigureList = objConfigureList
940:                    PeldeNor.TeamIssueTrackerHelper.mVariables.CommonConfiguredLists = getSelectedCommonMapping()
950:                    fCommonMappingDialog = New fCommonMappings
960:                    fCommonMappingDialog.ConfigureListSetting = objConfigureList
970:                    fCommonMappingDialog.FieldNameRequested = strFieldName
980:                    fCommonMappingDialog.LoadForm(blnNew)
990:                    fCommonMappingDialog.TopMost = True
1000:                   EndProgressDialog()
1010:                   fCommonMappingDialog.ShowDialog()
1020:                   fCommonMappingDialog = Nothing
1030:
                    End If
1040:
                End If
1050:
            End If
1060:
        End If
1070:
        End If

1080:   subEnd()
1090:   Exit Sub
' Any runtime error after On Error jumps here, and subEnd is not reached on this path. Erl
' supplies the numeric label of the failing statement (for example 630), which is passed with the
' routine name to subGlobalErrorHandler.
Err_Handler:
1100:   subGlobalErrorHandler(Err, Erl, "Admin.Main", "")
    End Sub

    ''' <summary>
    ''' Records the requested section, calls ShareSettingsWithTeamHelper, then opens the matching
    ''' form modally with TopMost set, and returns when the form closes.
    ''' </summary>
    Sub subLoadSection(iLocalAdminSections As eAdminSections)
10:     On Error GoTo Err_Handler

20:     iAdminSections = iLocalAdminSections
            ShareSettingsWithTeamHelper()
30:     Select Case iLocalAdminSections
            Case eAdminSections.SharePointSettingsList
40:             Dim objSettings As New frmManagerSettings
50:             objSettings.TopMost = True
60:             objSettings.ShowDialog()
70:
            Case eAdminSections.ProblemsList
80:             Dim objProblems As New frmListManager
90:             objProblems.TopMost = True
100:            objProblems.ShowDialog()
110:
            Case eAdminSections.CustomLists
120:            Dim objCustomLists As New frmCustomLists
130:            objCustomLists.TopMost = True
140:            objCustomLists.ShowDialog()
150:
            Case eAdminSections.TemplatesManager
160:            Dim objTemplates As New frmTemplates
170:            objTemplates.TopMost = True
180:            objTemplates.ShowDialog()
190:
            Case eAdminSections.CustomFields
200:            Dim objCustomFields As New frmCustomFields
210:            objCustomFields.TopMost = True
220:            objCustomFields.ShowDialog()
230:
            Case eAdminSections.AdvancedOptions
240:            Dim objAdvanced As New frmSettings
250:            objAdvanced.TopMost = True
260:            objAdvanced.ShowDialog()
270:
            ' ClientSettingsConnection and SyncMode have empty cases, so they open no form.
            ' NotificationOptions and ReplyTemplates have no case at all and behave the same way.
            Case eAdminSections.ClientSettingsConnection
            Case eAdminSections.SyncMode
        End Select
        ' Keeps the normal path from falling into the error handler.
        Exit Sub
' Errors here are reported under the name "Main.subLoadSection" with the label of the failing
' line.
Err_Handler:
280:    subGlobalErrorHandler(Err, Erl, "Main.subLoadSection", "")
    End Sub
End Module
