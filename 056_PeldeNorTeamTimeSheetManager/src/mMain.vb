' Entry point started from a toolbar command. It reads a command line that names an admin section
' and the current user, starts the Outlook and Redemption session, loads the local settings, the
' database settings and the licence, and then opens the form for the requested section.
' subLoadSection depends on those globals being set, except for the database-change section, which
' Main opens before any database settings are loaded. subEnd then releases the connections, COM
' objects and settings objects that Main created.
Imports PeldeNor.TeamTimeSheetCommon.mCommonCodes
Imports PeldeNor.TeamTimeSheetCommon.mDBFunctions
Imports PeldeNor.TeamTimeSheetCommon.mOutlookCode
Imports PeldeNor.TeamTimeSheetCommon.mGlobalVariables
Imports PeldeNor.TeamTimeSheetCommon.mRedemption
Imports PeldeNor.TeamTimeSheetCommon.modErrorHandling
Imports System.ComponentModel
Imports PeldeNor.TeamTimeSheetCommon.mLicense
Imports PeldeNor.TeamTimeSheetCommon

Module mMain

    Public Const TOOLBARNAME As String = "Team TimeSheet Manager Process"

    ''' <summary>
    ''' The command line holds three fields separated by "||", with "*" standing for a space. For
    ''' example, "3||name||mail" gives section 3, and the name and mail fields go through
    ''' DecodeValue into the current-user globals. An empty command line exits at once without
    ''' cleanup, and a non-numeric first field skips all loading and goes straight to subEnd.
    ''' </summary>
    Sub Main()

        ' this will be called only to initiate on command click from Toolbar
        ' command parameter will carry intended section initializer
        ' like Preferences, Templates, Workgroup Manager etc

10:     On Error GoTo Catch_Err

20:     Dim strCommand As String
30:     Dim arrValues As Object
40:     Dim blnFirstTime As Boolean

60:     Application.EnableVisualStyles()

        Dim iAdminSections As eAdminSections

70:     strCommand = Command()

80:     If strCommand = "" Then Exit Sub

90:     strCommand = Replace(strCommand, "*", " ")
100:    arrValues = Split(strCommand, "||")

110:    strCurrentUserName = DecodeValue(fNZ(arrValues(1), VariantType.Char, False))
120:    strCurrentUserEmail = DecodeValue(fNZ(arrValues(2), VariantType.Char, False))
        ' The Outlook version comes from the registry, with "0" used when no value is stored.
        intOutlookVersion = ReadSettingFromRegistry("", "intOutlookVersion", "0")

130:    On Error GoTo Catch_Err

140:    IsAdminMode = True

150:    mRedemption.Bit64App = mOutlookCode.IsOutlook64Bit()

160:    If IsNumeric(arrValues(0)) Then

170:        showProgressDialog()

180:        iAdminSections = CInt(arrValues(0))

190:        PopulatedOutlookPredefinedFieldsDictionary()

200:        mRedemption.StartRdoSession(False)

210:        objMySettings = New cMySettings()

220:        objMySettings.ReadSettings(True)

230:        objGlobalSettings = New cDBSettings
240:        objUISettings = New cUISettings
250:        If Trim(objMySettings.DBConnectionString) = "" Then
260:            blnFirstTime = True
270:        End If

280:        If iAdminSections = eAdminSections.ChangeDatabase Then
                ' The database-change section is handled before LoadGlobalSettings runs, so the
                ' database settings object is dropped and the form opens without reading from the
                ' current database.
                EndProgressDialog()
290:            objGlobalSettings = Nothing
300:            subLoadSection(iAdminSections)
310:            GoTo Catch_Error
            Else
320:            If objGlobalSettings.LoadGlobalSettings(False) Then

330:                SynchNonCustomizableSettingsFromDBToLocal(True, False)

340:                If subGetLicense() Then

350:                    If blnFirstTime Then
360:                        subSendMessage("0", True)
370:                    End If

380:                    If blnFirstTime And iAdminSections = eAdminSections.ChangeDatabase Then
390:                    Else
400:                        EndProgressDialog()
410:                        subLoadSection(iAdminSections)
420:                    End If

430:                End If

440:            Else
                    ' If the global settings fail to load, a message naming the database is sent
                    ' and no section form opens.
                    Dim strtemp As String
450:                strtemp = GetDatabaseName()
460:                subSendMessage(strtemp & " is Offline or Not Accessible at this point! Check 'Projects Data Source' for more information", False)
470:            End If
            End If

' Both branches end here and continue to subEnd, so cleanup runs once the section form has closed.
Catch_Error:
480:    End If

490:    subEnd()
500:    Exit Sub
Catch_Err:
510:    subGlobalErrorHandler(Err, Erl, "Main", "")
    End Sub

    ''' <summary>
    ''' Stores the section in the global iAdminSections and then picks the form for it. The
    ''' support-subscription section is shown by its own routine and creates no form. Several
    ''' sections share frmSearch and differ only in SearchMode, and any section not listed opens the
    ''' general settings form.
    ''' </summary>
    Public Sub subLoadSection(ByVal iLocalAdminSections As eAdminSections)

10:     On Error GoTo Catch_Err

        ' Late-bound, so SearchMode and TopMost can be set whichever form class is chosen.
        Dim objForm As Object

20:     iAdminSections = iLocalAdminSections
30:     objForm = Nothing

40:     If iLocalAdminSections = eAdminSections.SupportSubscription Then
50:         ShowSupportSubscription()
60:         GoTo Catch_Exit
        End If

70:     Select Case iLocalAdminSections

            Case eAdminSections.SecurityAreas, eAdminSections.Reminders_DefaultTT, eAdminSections.Workgroups

80:             objForm = New frmManagerList

90:         Case eAdminSections.Templates

100:            objForm = New frmTemplates

110:        Case eAdminSections.DesktopReportDefaults

120:            objForm = New frmSearch
130:            objForm.SearchMode = PeldeNor.TeamTimeSheetCommon.enSearchMode.TeamTimesheets

140:        Case eAdminSections.ManagerReportDefaults

150:            objForm = New frmSearch
160:            objForm.SearchMode = PeldeNor.TeamTimeSheetCommon.enSearchMode.OutlookFolders

170:        Case eAdminSections.License

180:            objForm = New fLicense

190:        Case eAdminSections.ChangeDatabase
200:            blnDBConfigureFromSettings = True
210:            blnDBConfigureFromClientLook = True

220:            objForm = New frmManagerSettingsDB

230:        Case eAdminSections.SharedFilters_ReportingVaults
240:            objForm = New frmSearch
250:            objForm.SearchMode = PeldeNor.TeamTimeSheetCommon.enSearchMode.FilterFolders
260:        Case Else
270:            objForm = New frmManagerSettings
280:    End Select

        ' The form is shown modally and on top, so this routine returns only after the user closes
        ' it.
        If objForm IsNot Nothing Then
290:        objForm.TopMost = True
300:        objForm.ShowDialog()
310:        objForm = Nothing
320:    End If

Catch_Exit:
330:    Exit Sub
Catch_Err:
340:    subGlobalErrorHandler(Err, Erl, "Main.subLoadSection", "")
    End Sub

    ''' <summary>
    ''' Runs under Resume Next, so one failed release does not stop the ones after it. The RDO
    ''' session is shut down before Redemption, and the settings objects are dropped last. Err is
    ''' cleared at the end so that no leftover error reaches the caller.
    ''' </summary>
    Public Sub subEnd()

10:     On Error Resume Next

20:     adcConnection = Nothing
30:     adcConnectionOLAP = Nothing
40:     fManagerSettingsDB = Nothing

50:     EndProgressDialog()

100:    ReleaseCOM(oufApplicationFolder)
110:    oufApplicationFolder = Nothing

120:    subShutdownRdoSession()
130:    subShutdownRedemption()

140:    objGlobalSettings = Nothing
150:    objMySettings = Nothing
160:    objUISettings = Nothing

170:    Err.Clear()

    End Sub

End Module
