' The Manager add-in's main module (absent in the first commit): start-up, the pipe messages from
' the Manager process, and the launchers of the Manager (056) and statistics (076) programs, after
' the client add-in's mMain (086) with the Manager's program names and pipe (PeldeNor.TTOM).
Option Explicit On
Imports PeldeNor.TeamTimeSheetCommon
Imports PeldeNor.TeamTimeSheetCommon.mGlobalVariables
Imports PeldeNor.TeamTimeSheetCommon.modErrorHandling
Imports Microsoft.Office.Interop

Module mMain

    Public fSilentForm As New fSilent
    ' the running AddinModule (set in AddinInitialize)
    Public objAddinInstance As Object

    ''' <summary>Runs once after start-up (fSilent's timer): error mode, user, first configuration.</summary>
    Public Sub subMain()
10:     On Error GoTo Error_Handler
20:     mGlobalVariables.fPopupMessage = New frmPopupMessage
30:     mGlobalVariables.fPopupMessage.Visible = False
40:     If Not fSilentForm Is Nothing Then fSilentForm.Hide()
50:     mRedemption.Bit64App = mOutlookCode.IsOutlook64Bit()
60:     modErrorHandling.blnAddinMode = True
70:     mCommonCodes.WriteSettingToRegistry("", "intOutlookVersion", CStr(mOutlookCode.intOutlookVersion))
80:     mGlobalVariables.objMySettings.subGetCurrentUser()
        ' no database yet: the Manager's first job is to create or choose it
90:     If Trim(mGlobalVariables.objMySettings.DBConnectionString) = "" Then
100:        subLoadSection(eAdminSections.scrProjDataSource)
        End If
110:    Exit Sub
Error_Handler:
120:    subGlobalErrorHandler(Err, Erl, "Addin.Main", "")
    End Sub

    ''' <summary>
    ''' Starts the Manager process on one section: "section||user||email", * for spaces (056's
    ''' mMain.Main reads it).
    ''' </summary>
    Public Sub subLoadSection(ByVal iLocalAdminSections As eAdminSections)
10:     On Error GoTo Error_Handler
        Dim strCommand As String
20:     strCommand = CStr(CInt(iLocalAdminSections)) & "||" & mDBFunctions.EncodeValue(mOutlookCode.strCurrentUserName) & "||" & mDBFunctions.EncodeValue(mOutlookCode.strCurrentUserEmail)
30:     strCommand = Replace(strCommand, " ", "*")
40:     subExecute("PeldeNor.TeamTimeSheetManager", strCommand)
50:     Exit Sub
Error_Handler:
60:     subGlobalErrorHandler(Err, Erl, "Main.subLoadSection", "")
    End Sub

    ''' <summary>
    ''' A line from the Manager process: a number (eMessageTypes: 0 re-read the settings, 1 open the
    ''' settings, 2/4 refresh the ribbons) or a text shown as a pop-up.
    ''' </summary>
    Public Sub InterProcessMessages(ByVal iMsg As String)
10:     On Error GoTo Error_Handler
20:     If IsNumeric(iMsg) Then
30:         Select Case CInt(iMsg)
                Case eMessageTypes.mtReloadSettings
40:                 mGlobalVariables.objMySettings.ReadSettings(False)
50:                 If objAddinInstance IsNot Nothing Then objAddinInstance.UpdateRibbons()
60:             Case eMessageTypes.mtOpenSettings
70:                 subLoadSection(eAdminSections.scrProjDataSource)
80:             Case Else
90:                 If objAddinInstance IsNot Nothing Then objAddinInstance.UpdateRibbons()
            End Select
100:    ElseIf Trim(iMsg) <> "" Then
110:        mCommonCodes.PopupMessage(iMsg)
        End If
120:    Exit Sub
Error_Handler:
130:    subGlobalErrorHandler(Err, Erl, "Main.InterProcessMessages", "")
    End Sub

    ''' <summary>The statistics viewer over the team database: "connection|adminMode|user" (076).</summary>
    Public Sub subLoadOLAPStatistics(ByVal intAdminMode As Integer)
10:     On Error GoTo Error_Handler
        Dim strCommand As String
20:     Dim strConnection As String = mGlobalVariables.objMySettings.DBConnectionString
30:     If strConnection = "" Then
40:         mCommonCodes.subSendMessage("Please configure the database connectivity first before running statistical tool!", False)
50:         Exit Sub
        End If
60:     If mGlobalVariables.objMySettings.DBChoice = enReportTo.MSAccess Then
70:         strConnection = "Provider=Microsoft.ACE.OLEDB.12.0;Data Source=" & mCommonCodes.fncClearEndSlash(strConnection) & "\" & mDBFunctions.DB_ACCESS
        End If
80:     strCommand = strConnection & "|" & CStr(intAdminMode) & "|" & mDBFunctions.EncodeValue(mOutlookCode.strCurrentUserName)
90:     subExecute("PeldeNor.TeamTimeSheetStatistics", Replace(strCommand, " ", "*"))
100:    Exit Sub
Error_Handler:
110:    subGlobalErrorHandler(Err, Erl, "Main.subLoadOLAPStatistics", "")
    End Sub

    Public Sub subExecute(ByVal strApp As String, ByVal strCommand As String)
10:     On Error GoTo Error_Handler
20:     Process.Start(System.IO.Path.Combine(GetAppFolderPath(), strApp & ".exe"), strCommand)
30:     Exit Sub
Error_Handler:
40:     subGlobalErrorHandler(Err, Erl, "FileModule.subExecute", "")
    End Sub

    ''' <summary>The add-in's own folder, where the programs it starts are installed beside it.</summary>
    Public Function GetAppFolderPath() As String
        Return System.IO.Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly().Location)
    End Function

    Public Sub OpenHelpFile()
10:     On Error GoTo Error_Handler
20:     Dim strHelpFile As String = mCommonCodes.fncClearEndSlash(GetAppFolderPath()) & "\TeamTimeSheetManager.pdf"
30:     If My.Computer.FileSystem.FileExists(strHelpFile) Then mFileHandling.ExecuteShell(strHelpFile)
40:     Exit Sub
Error_Handler:
50:     subGlobalErrorHandler(Err, Erl, "Main.OpenHelpFile", "")
    End Sub

    ''' <summary>The Manager's upgrade options (where the members' add-ins get new versions).</summary>
    Public Sub subCheckUpgradeManager()
        subLoadSection(eAdminSections.scrUpgradeManager)
    End Sub

    Public Sub subCheckSupportSubscription()
        subLoadSection(eAdminSections.SupportSubscription)
    End Sub

    Public Sub subKBSite()
        mFileHandling.ExecuteShell("https://www.vendor.example/kb/category/timesheet-for-outlook/")
    End Sub

    Public Sub subKillAllTITProcesses()
10:     On Error GoTo Error_Handler
20:     mFileHandling.KillAllProcesses("PeldeNor.TeamTimeSheetManager")
30:     mFileHandling.KillAllProcesses("PeldeNor.TeamTimeSheetStatistics")
40:     Exit Sub
Error_Handler:
50:     subGlobalErrorHandler(Err, Erl, "Main.subKillAllTITProcesses", "")
    End Sub

    Public Sub subEndClientAddin()
10:     On Error Resume Next
20:     objAddinInstance = Nothing
30:     If Not fSilentForm Is Nothing Then
40:         fSilentForm.Close()
50:         fSilentForm.Dispose()
60:         fSilentForm = Nothing
        End If
70:     mGlobalVariables.fPopupMessage = Nothing
80:     Err.Clear()
    End Sub

End Module
