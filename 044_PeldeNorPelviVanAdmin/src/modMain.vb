' Entry point for the admin tool, which opens one admin form picked by the command-line argument.
' With no argument nothing is set up and Main goes straight to subEnd. With an argument it loads
' the Outlook version, bitness and team settings from the registry. If no database connection
' string is stored, or the argument names the command-line section, it opens the database
' configuration form without a database session. Otherwise it reads settings from the database
' behind a progress dialog and, on a valid session, opens the chosen section or the license form.
' subLoadSection records the section in shared iAdminSections before showing its form.
Option Explicit On
Imports PeldeNor.PelviVanHelper
Imports PeldeNor.PelviVanHelper.mVariables
Public Module modMain
    ''' <summary>
    ''' Runs the UI thread as a single-threaded apartment, which Windows Forms dialogs require.
    ''' </summary>
    <STAThread>
    Sub Main()
10:     On Error GoTo HandleError
        ' Set to True only just before the early exit taken when no connection string is stored.
        Dim blnForce_NewInstaller As Boolean
20:     Dim strAdminArgs As String = ""
30:
40:     'this variable fixes an issue whereby some variables (UISettings for eg.) are being set as global variables hence are ReadOnly as when writing in from a different thread/class, it raises an exception
50:     IsAdminMode = True
60:     blnAddinMode = False

70:     Application.EnableVisualStyles()

        'Read Arguments
80:     strAdminArgs = Command()
90:     If strAdminArgs <> "" Then
            ' Everything from here runs only when some argument was passed, such as "3" for a
            ' section number or text containing "Register".
            intOutlookVersion = ReadSettingFromRegistry("", "intOutlookVersion", "0")
100:        PopulatedOutlookPredefinedFieldsDictionary()

110:        Bit64App = IsOutlook64Bit()

120:        objTeamSettings = New cTeamSettings
130:        objTeamSettings.ReadSettingsFromRegistry()

140:        objUISettings = New cUISettings

            'If the DBConnection String is Nothing - configure the Database either from the registry or Config File
150:        If Trim(objTeamSettings.DBConnectionString) = "" Then
160:            blnForce_NewInstaller = True
170:            subLoadSection(eAdminSections.eAS_CommandLine)
180:            subEnd()
190:            Exit Sub
200:        End If

210:        If IsNumeric(strAdminArgs) Then
220:            Dim intAdminSection As Integer = strAdminArgs

230:            If intAdminSection = eAdminSections.eAS_CommandLine Then
240:                subLoadSection(intAdminSection)
250:                subEnd()
260:                Exit Sub
270:            End If
280:        End If

            'Start Thread 1 for the progress dialog
290:        mCommonCodes.showProgressDialog()

300:        blnValidSession = objTeamSettings.ReadSettingsFromDB(False)
310:        If blnValidSession = True Then
320:            objUISettings = New cUISettings

330:            If IsNumeric(strAdminArgs) Then

340:                Dim intAdminSection As Integer = strAdminArgs

350:                If blnForce_NewInstaller = True And intAdminSection = eAdminSections.eAS_CommandLine Then

360:                Else
370:                    EndProgressDialog()
380:                    subLoadSection(intAdminSection)

390:                End If
400:                EndProgressDialog()
410:            ElseIf InStr(strAdminArgs, "Register") > 0 Then

420:                EndProgressDialog()
430:                Dim frmLicense As New fLicense
440:                frmLicense.ShowDialog()

450:            End If
460:        End If
470:    End If
480:    subEnd()
490:    Exit Sub
' Erl passes the numeric line labels to the handler, so those labels must stay in place when lines
' are edited.
HandleError:
500:    subGlobalErrorHandler(Err, Erl, "Admin.Main", "")
    End Sub

    ''' <summary>
    ''' Stores the section in shared iAdminSections first, then shows its form as a topmost modal
    ''' dialog, so control returns here only when that form closes. Main calls it both before and
    ''' after the database session is read.
    ''' </summary>
    Public Sub subLoadSection(ByVal iLocalAdminSections As mVariables.eAdminSections)
10:     On Error GoTo HandleError
20:     iAdminSections = iLocalAdminSections
30:     Select Case iLocalAdminSections

            Case mVariables.eAdminSections.eAS_CommonLists
40:             Dim frmCommonLists As New fChooseCommonLists
50:             frmCommonLists.TopMost = True
60:             frmCommonLists.ShowDialog()
70:             Exit Sub

            Case mVariables.eAdminSections.eAS_Lists
80:             Dim frmListManager As New frmListManager
90:             frmListManager.TopMost = True
100:            frmListManager.ShowDialog()
110:            Exit Sub

            Case mVariables.eAdminSections.eAS_Templates
120:            Dim frmTemplates As New frmTemplates
130:            frmTemplates.TopMost = True
140:            frmTemplates.ShowDialog()
150:            Exit Sub

            Case mVariables.eAdminSections.eAS_Fields
160:            Dim frmCustomFields As New frmCustomFields
170:            frmCustomFields.TopMost = True
180:            frmCustomFields.ShowDialog()
190:            Exit Sub

            Case mVariables.eAdminSections.eAS_Settings
200:            Dim frmSettings As New frmSettings
210:            frmSettings.TopMost = True
220:            frmSettings.ShowDialog()
230:            Exit Sub

            ' Only this case can run without database settings; both mDBFunctions flags are set
            ' before the form is created, so they already hold when it is built and shown.
            Case mVariables.eAdminSections.eAS_CommandLine
240:            Dim frmSettingsDB As frmManagerSettingsDB
250:            mDBFunctions.blnDBConfigureFromSettings = True
260:            mDBFunctions.blnDBConfigureFromClientLook = True
270:            frmSettingsDB = New frmManagerSettingsDB
280:            If Not frmSettingsDB Is Nothing Then
290:                frmSettingsDB.TopMost = True
300:                frmSettingsDB.ShowDialog()
310:                frmSettingsDB = Nothing
320:            End If

330:            Exit Sub

            ' Opens nothing; this value and any value not matched above only leave iAdminSections
            ' set.
            Case mVariables.eAdminSections.eAS_PredefinedFields
                Exit Sub
        End Select
        Exit Sub
' Reports errors under the name Main.subLoadSection, while Main uses Admin.Main.
HandleError:
340:    subGlobalErrorHandler(Err, Erl, "Main.subLoadSection", "")
    End Sub
End Module
