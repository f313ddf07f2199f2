' Acts as the add-in's entry and dispatch layer. subMain runs at start-up and prepares the
' session, settings and forms, then starts the separate client executable once per needed section
' through subLoadSection and subExecute. That process reports back through InterProcessMessages.
' Its PUBLISH and WITHDRAW lines name a hand-off file, which UpdatePublishedItem and
' WithdrawPublishedItem read, act on in Outlook and then delete. Shared state is kept in module
' fields: the add-in instance used for ribbon refreshes, the hidden silent form and the last
' requested section. It also relies on objMySettings and the namespace from the common library.
' Most routines trap errors and pass them to subGlobalErrorHandler with a routine name, so
' failures are reported instead of being raised into Outlook.
Imports System.IO

Imports AddinExpress.MSO
Imports Microsoft.Office.Interop
Imports PeldeNor.TeamTimeSheetCommonSP
Imports PeldeNor.TeamTimeSheetCommonSP.eAdminSections
Imports PeldeNor.TeamTimeSheetCommonSP.modErrorHandling
Imports PeldeNor.TeamTimeSheetCommonSP.mOutlookCode
Imports PeldeNor.TeamTimeSheetCommonSP.mCommonCodes
Imports PeldeNor.TeamTimeSheetCommonSP.mGlobalVariables
Imports PeldeNor.TeamTimeSheetCommonSP.mCommonSubs
Imports PeldeNor.TeamTimeSheetCommonSP.mFileHandling

Module mMain
    Public Const CONST_VIEWS_DROP_DOWN_RIBBON_EXPLORER As String = "cmdTTSRibbonButtonViewsE"
    Public Const CONST_VIEWS_DROP_DOWN_COMMANDBAR_EXPLORER As String = "cmdTTSCommandButtonViewsI"

    ''' <summary>
    ''' Late-bound so both InvalidateRibbon and UpdateRibbons can be called on it. Every use in this
    ''' module checks it for Nothing first, so while it is unset the ribbon refreshes are simply
    ''' skipped.
    ''' </summary>
    Public objAddinInstance As Object
    ''' <summary>
    ''' Set only by subLoadSection, just before its numeric value is put at the front of the command
    ''' line for the client process.
    ''' </summary>
    Public iAdminSections As eAdminSections
    ''' <summary>
    ''' Created when the module is first used. subMain hides it, and subEndClientAddin closes,
    ''' disposes and clears it, so after shutdown subMain's Hide call is skipped.
    ''' </summary>
    Public fSilentForm As fSilent = New fSilent
    Public SelectedViewID As String = ""

    ''' <summary>
    ''' Runs under Resume Next so that a failing Close or Dispose still lets subEnd run. The form is
    ''' released before subEnd is called.
    ''' </summary>
    Public Sub subEndClientAddin()
10:     On Error Resume Next

        'Close silent form
20:     If Not fSilentForm Is Nothing Then
            fSilentForm.Close()
            fSilentForm.Dispose()
            fSilentForm = Nothing
        End If

70:     fSilentForm = Nothing
        ' Any error raised in subEnd is swallowed by Resume Next and cleared on the next step.
        Call subEnd()

130:    Err.Clear()
    End Sub

    ''' <summary>
    ''' The order matters. The hidden popup form must exist before PopupMessage can show anything,
    ''' and the current user must be read before subLoadSection encodes the user's name and email.
    ''' With no settings site URL, the settings section opens only when the manager add-in is not
    ''' set to load. With a URL, the database audit and the lapsed-items report start only when
    ''' their settings are on, while the OLAP refresh always starts.
    ''' </summary>
    Public Sub subMain()
        'will run main to load specific form based on menu selection

        ' Error trap
10:     On Error GoTo L0

20:     If fSilentForm IsNot Nothing Then
30:         fSilentForm.Hide()
40:     End If

50:     fPopupMessage = New frmPopupMessage
60:     fPopupMessage.Visible = False

70:     Call StartRdoSession(True)
80:     mRedemption.Bit64App = IsOutlook64Bit()

90:     Call PopulateTPOViews()

100:    blnAddinMode = True
110:    Call WriteSettingToRegistry("", "intOutlookVersion", CStr(intOutlookVersion))

120:    Call mGlobalVariables.objMySettings.subGetCurrentUser()

130:    If Trim(mGlobalVariables.objMySettings.SharePointSettingsSiteURL) = "" Then
140:        If Not IsManagerAddinRunningInOutlook() Then
150:            subLoadSection(AdminSettings)
160:        End If
170:    Else
180:        If mGlobalVariables.objMySettings.AutoSyncToDB Then
190:            subLoadSection(AuditChangesToDb)
200:        End If

210:        If mGlobalVariables.objMySettings.ReportIemsOnDueDateLapsedAutomatically Then
220:            subLoadSection(ExecuteTimeSheetReportDatabaseScript)
230:        End If

240:        subLoadSection(ExecuteOLAPDataRefreshConsoleApp)

250:    End If

        'refresh the ribbon
260:    On Error Resume Next
270:    If Not objAddinInstance Is Nothing Then
280:        objAddinInstance.InvalidateRibbon()
290:    End If
300:    Err.Clear()
310:    Exit Sub

' Reached from any step before the ribbon refresh, which runs under Resume Next instead. For
' example, if StartRdoSession raises, no section process is started at all.
L0:
320:    Call subGlobalErrorHandler(Err, Erl, "Addin.Main", "")
        Exit Sub
    End Sub

    ''' <summary>
    ''' Builds one command-line argument: the section's numeric value, then the encoded user name
    ''' and email, each separated by "||". Any space still present after EncodeValue becomes "*", so
    ''' the receiving process sees a single argument. For example, a section with value 3 starts
    ''' with "3||". The process is only started, not waited on, so several calls from subMain run
    ''' side by side.
    ''' </summary>
    Public Sub subLoadSection(ByVal iLocalAdminSections As eAdminSections)
        'will run main to load specific form based on menu selection

        ' Error trap
10:     On Error GoTo L0

20:     iAdminSections = iLocalAdminSections
30:     Dim strCommand As String = ""

40:     strCommand = CStr(iAdminSections) & "||" & EncodeValue(strCurrentUserName) & "||" & EncodeValue(strCurrentUserEmail)
        'replace " " with "*"
50:     strCommand = Replace(strCommand, " ", "*")

60:     Call subExecute("PeldeNor.TeamTimeSheetClientSP", strCommand)

70:     Exit Sub

' subExecute traps its own errors, so errors arriving here come from building the command string.
L0:
80:     Call subGlobalErrorHandler(Err, Erl, "Main.subLoadSection", "")
        Exit Sub
    End Sub

    ''' <summary>
    ''' A line from the client process over the pipe (PipeServer, subSendMessage): 0 re-reads the
    ''' settings and project colours, 1 opens the data source settings, 2 and 4 refresh the ribbons;
    ''' "PUBLISH|file|" and "WITHDRAW|file|" tag or untag the Outlook item named in the hand-off file;
    ''' any other text is shown as a popup.
    ''' </summary>
    Public Sub InterProcessMessages(ByVal iMsg As String)
10:     On Error GoTo L0

20:     If IsNumeric(iMsg) Then
30:         Select Case CInt(iMsg)
                ' Settings are re-read before the colours are applied, because
                ' LoadProjectColorCodesToOutlook takes both its on/off switch and the project list
                ' from objMySettings. A numeric message with no matching case does nothing. A
                ' number too large for CInt raises an overflow, which goes to the handler below.
                Case eMessageTypes.mtReloadSettings
40:                 mGlobalVariables.objMySettings.ReadSettings()
50:                 Call LoadProjectColorCodesToOutlook()
60:                 If Not objAddinInstance Is Nothing Then objAddinInstance.UpdateRibbons()
70:             Case eMessageTypes.mtOpenSettings
80:                 Call subLoadSection(AdminSettings)
90:             Case eMessageTypes.mtUpdateRibbons, eMessageTypes.mtMandatoryFieldChecking
100:                If Not objAddinInstance Is Nothing Then objAddinInstance.UpdateRibbons()
110:        End Select
120:    ElseIf Left(iMsg, 8) = "PUBLISH|" Then
130:        Call UpdatePublishedItem(iMsg)
140:        If Not objAddinInstance Is Nothing Then objAddinInstance.UpdateRibbons()
150:    ElseIf Left(iMsg, 9) = "WITHDRAW|" Then
160:        Call WithdrawPublishedItem(iMsg)
170:        If Not objAddinInstance Is Nothing Then objAddinInstance.UpdateRibbons()
180:    Else
190:        Call PopupMessage(iMsg)
200:    End If

210:    Exit Sub

' UpdatePublishedItem and WithdrawPublishedItem have their own handlers, so their failures do not
' land here, and the ribbon refresh after them still runs.
L0:
220:    Call subGlobalErrorHandler(Err, Erl, "Main.InterProcessMessages", "")
        Exit Sub
    End Sub

    ''' <summary>
    ''' True when the TTS manager add-in (063) is set to load with Outlook (LoadBehavior 3 under the
    ''' Outlook add-ins key, machine or user, 32- or 64-bit view); the manager then sets up the
    ''' data source, so the client does not open its settings at start.
    ''' </summary>
    Public Function IsManagerAddinRunningInOutlook() As Boolean
10:     On Error GoTo L0

20:     Dim strLoadBehaviour As String = ""
30:     Dim strPath As String
40:     For Each strPath In New String() {"Software\Microsoft\Office\Outlook\Addins\TeamTimeSheetManagerAddinSP.AddinModule", "Software\Wow6432Node\Microsoft\Office\Outlook\Addins\TeamTimeSheetManagerAddinSP.AddinModule"}
50:         If strLoadBehaviour = "" Then strLoadBehaviour = Trim(ReadFromRegistry(Microsoft.Win32.RegistryHive.LocalMachine, strPath, "LoadBehavior", ""))
60:         If strLoadBehaviour = "" Then strLoadBehaviour = Trim(ReadFromRegistry(Microsoft.Win32.RegistryHive.CurrentUser, strPath, "LoadBehavior", ""))
70:     Next

80:     Return strLoadBehaviour = "3"

' Above, the machine hive is read before the user hive for each key. The first non-empty value
' stops all further reads, so for example a "1" found first hides a "3" under a later key.
L0:
90:     Call subGlobalErrorHandler(Err, Erl, "Main.IsManagerAddinRunningInOutlook", "")
        ' A registry failure is treated as not loaded, which lets subMain open the settings
        ' section itself.
        Return False
    End Function

    ''' <summary>
    ''' Does nothing until subMain has created fPopupMessage, so messages sent before start-up
    ''' finishes are dropped without any notice.
    ''' </summary>
    Public Sub PopupMessage(ByVal strMsg As String, Optional ByVal strTitle As String = "Team TimeSheet for Outlook & SharePoint")

        'Error trap
10:     On Error GoTo L0

20:     If Not fPopupMessage Is Nothing Then
120:        fPopupMessage.PopupSystrayBalloonInteractive(strMsg, strTitle)
140:    End If

150:    Exit Sub
L0:
160:    Call subGlobalErrorHandler(Err, Erl, "SettingsData.PopupMessage", "")
        Exit Sub
    End Sub

    ''' <summary>
    ''' In an explorer, no selection returns Nothing and a single selection returns that item. With
    ''' several items selected, it returns the first item, or the whole Selection collection when
    ''' blnAllowSelection is True. In an inspector, it returns the open item.
    ''' blnActionFromInspectorUI is cleared on every call and set only on the inspector path, so
    ''' callers can tell where the action came from. Errors, such as having no active window, are
    ''' swallowed.
    ''' </summary>
    Public Function GetCurrentSelectedItem(ByVal blnExplorer As Boolean, Optional ByVal blnAllowSelection As Boolean = False) As Object
10:     Dim oufCurFolder As Object = Nothing

20:     blnActionFromInspectorUI = False

30:     On Error Resume Next
40:     If blnExplorer Then
50:         If oua.ActiveExplorer.Selection.Count > 0 Then
60:             If oua.ActiveExplorer.Selection.Count = 1 Then
70:                 oufCurFolder = oua.ActiveExplorer.Selection.Item(1)
80:             Else
90:                 If Not blnAllowSelection Then
100:                    oufCurFolder = oua.ActiveExplorer.Selection.Item(1)
110:                Else
120:                    oufCurFolder = oua.ActiveExplorer.Selection
130:                End If
140:            End If
150:        End If
160:    Else
170:        blnActionFromInspectorUI = True
180:        oufCurFolder = oua.ActiveInspector.CurrentItem
190:    End If

250:    Err.Clear()
        ' Callers must check the result's type: it can be Nothing, an item or a Selection
        ' collection.
        Return oufCurFolder
    End Function


    ''' <summary>
    ''' The message's second "|" field is the hand-off file path. The file's own "|" fields are read
    ''' as follows: index 1 is the report ID, 2 the entry ID, 3 the store ID, 4 the delete flag
    ''' converted to Boolean, and 5 the recurrence date. A file with fewer than six fields raises an
    ''' index error, which goes to the handler, and the file is then not deleted. An empty file is
    ''' deleted without acting on any item.
    ''' </summary>
    Public Function WithdrawPublishedItem(ByVal iMsg As String) As String
        ' Error trap
10:     On Error GoTo L0

20:     Dim strEntryID As String = ""
30:     Dim strStoreID As String = ""
40:     Dim strReportID As String
50:     Dim strFileName As String = ""
60:     Dim arrMsg() As String
70:     Dim strContent As String
80:     Dim blnDeleteItem As Boolean = False

        'breakdown first argument in arrMsg()
90:     arrMsg = Split(iMsg, "|")

100:    strFileName = arrMsg(1)

110:    If strFileName <> "" Then
120:        If My.Computer.FileSystem.FileExists(strFileName) Then

130:            strContent = My.Computer.FileSystem.ReadAllText(strFileName)
140:            If strContent <> "" Then
150:                arrMsg = Split(strContent, "|")

160:                strReportID = arrMsg(1)
170:                strEntryID = arrMsg(2)
180:                strStoreID = arrMsg(3)
190:                blnDeleteItem = arrMsg(4)
210:                Dim strRecurItemDate As String = arrMsg(5)

                    'get the item
220:                Dim oufNewTask As Object = Nothing

                    ' A missing or moved item makes GetItemFromID fail. The error is cleared and
                    ' oufNewTask stays Nothing, so no tags change, but the file is still deleted.
                    On Error Resume Next
230:                oufNewTask = ounCurrNameSpace.GetItemFromID(strEntryID, strStoreID)
                    Err.Clear()

                    ' From here, failures in removing tags go to the handler, skipping the delete,
                    ' so the hand-off file stays on disk.
                    On Error GoTo L0

240:                If oufNewTask IsNot Nothing Then
250:                    Call EmptyReportedTagsFromItem(oufNewTask, strRecurItemDate)

260:                    If blnDeleteItem Then
270:                        On Error Resume Next
280:                        oufNewTask.Delete()
290:                        Err.Clear()
300:                    End If

310:                End If

320:            End If

330:            Call System.IO.File.Delete(strFileName) ' deleted permanently (My.Computer.FileSystem.DeleteFile with UI options fails under Mono)
340:        End If
350:    End If

360:    Exit Function

L0:
370:    Call subGlobalErrorHandler(Err, Erl, "Main.WithdrawPublishedItem", "")
        Exit Function
    End Function

    ''' <summary>
    ''' Reads the same file layout as WithdrawPublishedItem, plus field 6, the single list item ID.
    ''' Here CBool on field 4 raises on text that is not a Boolean. The item is tagged with the
    ''' report ID, marked complete and copied to the public folder, in that order. Only then, if the
    ''' subfolder setting is on and the item is not recurring, is it moved into a subfolder of its
    ''' current parent.
    ''' </summary>
    Public Function UpdatePublishedItem(ByVal iMsg As String) As String
        ' Error trap
10:     On Error GoTo L0

20:     Dim strReportID As String = ""
30:     Dim strEntryID As String = ""
40:     Dim strStoreID As String = ""
50:     Dim strFileName As String = ""

        'breakdown first argument in arrMsg()
80:     Dim arrMsg() As String = Split(iMsg, "|")

90:     strFileName = arrMsg(1)

100:    If strFileName <> "" Then
110:        If My.Computer.FileSystem.FileExists(strFileName) Then

120:            Dim strContent As String = My.Computer.FileSystem.ReadAllText(strFileName)
130:            If strContent <> "" Then
140:                arrMsg = Split(strContent, "|")

150:                strReportID = arrMsg(1)
160:                strEntryID = arrMsg(2)
170:                strStoreID = arrMsg(3)

180:                Dim oufNewTask As Object = Nothing
190:                Dim oupNewTaskUserProperties As Outlook.UserProperties = Nothing

230:                Dim blnDeleteItem As Boolean = CBool(arrMsg(4))
240:                Dim strRecurItemDate As String = CStr(arrMsg(5))
250:                Dim strOnlyListItemID As String = CStr(arrMsg(6))

                    'get the item

                    On Error Resume Next
260:                oufNewTask = ounCurrNameSpace.GetItemFromID(strEntryID, strStoreID)
                    ' As in WithdrawPublishedItem, an item that cannot be found leaves oufNewTask
                    ' as Nothing and skips straight to deleting the file.
                    Err.Clear()

                    ' Errors while tagging, completing, copying or moving go to the handler and
                    ' skip the file delete.
                    On Error GoTo L0

270:                If oufNewTask IsNot Nothing Then
                        'Tag the Report ID
280:                    oupNewTaskUserProperties = oufNewTask.UserProperties

290:                    Call TagReportIDToItem(oufNewTask, oupNewTaskUserProperties, strReportID, blnDeleteItem, strRecurItemDate, strOnlyListItemID)
300:                    Call MarkCompleteToReportedTaskItem(oufNewTask)

310:                    Call CopyItemToPublicFolder(oufNewTask)

320:                    If mGlobalVariables.objMySettings.ReportedItemsToSubFolder And oufNewTask.IsRecurring = False Then
330:                        Dim oufNewTaskFolder As Outlook.MAPIFolder = Nothing

340:                        On Error Resume Next
350:                        oufNewTaskFolder = oufNewTask.Parent
360:                        Err.Clear()

370:                        On Error GoTo L0

380:                        If oufNewTaskFolder IsNot Nothing Then
390:                            Call MoveReportedItemToSubfolder(oufNewTaskFolder, oufNewTask)
400:                        End If
410:                    End If

420:                End If

430:            End If

440:            Call System.IO.File.Delete(strFileName) ' deleted permanently (My.Computer.FileSystem.DeleteFile with UI options fails under Mono)
450:        End If
460:    End If

470:    Exit Function

' The caller still refreshes the ribbons after this handler returns.
L0:
480:    Call subGlobalErrorHandler(Err, Erl, "Main.UpdatePublishedItem", "")
        Exit Function
    End Function

    ''' <summary>
    ''' Exits early when project colours are turned off, when the Outlook version is below 12 or
    ''' when there is no namespace. Otherwise, each project in the settings list either updates the
    ''' colour of the category named by its list name or adds that category with the project's
    ''' colour code.
    ''' </summary>
    Public Sub LoadProjectColorCodesToOutlook()

        ' Error trap
10:     On Error GoTo L0

20:     If mGlobalVariables.objMySettings.AddProjectColorCodes = False Then Exit Sub

30:     If OutlookVersion() >= 12 Then
70:         If ounCurrNameSpace Is Nothing Then
80:             Exit Sub

90:         Else
                ' Nothing entries in the dictionary are skipped.
                Dim cList As cTasksPerProject
                Dim objCat As Object

100:            If mGlobalVariables.objMySettings.MyProjectsTasks.dicList.Count > 0 Then
110:                On Error Resume Next

120:                For Each cList In mGlobalVariables.objMySettings.MyProjectsTasks.dicList.Values
130:                    If Not cList Is Nothing Then
140:                        If ounCurrNameSpace.Categories(cList.Project.ListName) IsNot Nothing Then
150:                            objCat = ounCurrNameSpace.Categories(cList.Project.ListName)
160:                            objCat.Color = cList.Project.intColorCode
170:                        Else
180:                            ounCurrNameSpace.Categories.Add(cList.Project.ListName, cList.Project.intColorCode)
190:                        End If
200:                    End If
210:                Next

220:            End If

230:            cList = Nothing
240:        End If
250:    End If

270:    Exit Sub

' Only steps before the loop can reach this handler. From the loop on, Resume Next stays in effect
' to the end, so one failing project does not stop the others.
L0:
280:    Call subGlobalErrorHandler(Err, Erl, "Main.LoadProjectColorCodesToOutlook", "")
        Exit Sub
    End Sub

    ''' <summary>
    ''' Needs a settings site URL, otherwise it only shows a popup. The statistics dialog is modal,
    ''' and the tool starts only if blnProceedStatistics is True after the dialog closes.
    ''' </summary>
    Public Sub subLoadOLAPStatistics()
        ' Error trap
10:     On Error GoTo L0

40:     If mGlobalVariables.objMySettings.SharePointSettingsSiteURL <> "" Then
50:         Dim fStatistic As frmStatistics = New frmStatistics()
60:         fStatistic.ShowDialog()

70:         If blnProceedStatistics Then
                Dim strValue As String = ""
                ' CInt(True) is -1, so appointment mode produces "-1|0|name|email" and task mode
                ' "0|0|name|email". Fields here are separated by a single "|", unlike
                ' subLoadSection's "||".
                strValue = CStr(CInt(blnAppointmentMode)) & "|0|" & EncodeValue(mOutlookCode.strCurrentUserName) & "|" & EncodeValue(mOutlookCode.strCurrentUserEmail)
                ' Spaces are replaced so the whole value reaches the tool as one argument.
                strValue = Replace(strValue, " ", "*")

90:             Call subExecute("PeldeNor.TeamTimeSheetOLAPManager", strValue)
100:        End If
110:    Else
120:        Call PopupMessage("Please setup the TimeSheet Settings SharePoint list first before running statistical tool!")
130:    End If

140:    Exit Sub

L0:
150:    Call subGlobalErrorHandler(Err, Erl, "Main.subLoadOLAPStatistics", "")
        Exit Sub
    End Sub

    ''' <summary>
    ''' The PDF is looked for next to the add-in's assembly. If it is absent, nothing happens and no
    ''' message is shown.
    ''' </summary>
    Public Sub OpenHelpFile()
        ' Error trap
10:     On Error GoTo L0

20:     Dim strFilePath As String = GetAppFolderPath()
30:     strFilePath = System.IO.Path.Combine(strFilePath, "TeamTimeSheetClientSP.pdf")

40:     If My.Computer.FileSystem.FileExists(strFilePath) Then
50:         mFileHandling.ExecuteShell(strFilePath)
60:     End If

70:     Exit Sub

L0:
80:     Call subGlobalErrorHandler(Err, Erl, "Main.OpenHelpFile", "")
        Exit Sub

    End Sub

    ''' <summary>
    ''' Opens the tutorial page through mUrl.VideoUrl.
    ''' </summary>
    Public Sub VideoTutorialPage()
        Call mUrl.VideoUrl()
    End Sub

    ''' <summary>
    ''' Opens the product page through mUrl.ProductUrl.
    ''' </summary>
    Public Sub HomePage()
        Call mUrl.ProductUrl()
    End Sub

    ''' <summary>
    ''' Has no error trap, so a failure while showing the modal dialog is raised to the caller.
    ''' </summary>
    Public Sub ShowAbout()
        Dim fAboutForm As fAbout = New fAbout()
        fAboutForm.ShowDialog()
    End Sub

    ''' <summary>
    ''' Starts "&lt;assembly folder&gt;\&lt;strApp&gt;.exe" with strCommand as its argument string
    ''' and returns without waiting for it.
    ''' </summary>
    Public Sub subExecute(ByVal strApp As String, ByVal strCommand As String)
        ' Error trap
10:     On Error GoTo L0

20:     Dim strFilePath As String = GetAppFolderPath()

        ' A missing executable or a failed start is swallowed here, so the caller gets no sign
        ' that the process did not run.
        On Error Resume Next
30:     Dim strApplicationName As String = System.IO.Path.Combine(strFilePath, strApp & ".exe")
40:     Call Process.Start(strApplicationName, strCommand)
        Err.Clear()

50:     Exit Sub

L0:
60:     Call subGlobalErrorHandler(Err, Erl, "FileModule.subExecute", "")
        Exit Sub
    End Sub

    ''' <summary>
    ''' On an error the function value is never assigned, so the caller receives Nothing.
    ''' </summary>
    Public Function GetAppFolderPath() As String
        ' Error trap
10:     On Error GoTo L0

        ' The folder of the add-in's assembly, in the form of the platform's paths.
20:     Dim strFilePath As String = System.IO.Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly.Location)

60:     GetAppFolderPath = strFilePath

70:     Exit Function

L0:
80:     Call subGlobalErrorHandler(Err, Erl, "FileModule.GetAppFolderPath", "")
        Exit Function
    End Function

    ''' <summary>
    ''' Anything that is not a MAPIFolder returns False. For a calendar folder, the result is True
    ''' unless the calendar-only setting is on. In that case the folder's EntryID must match the
    ''' default calendar's. Every other folder type follows the same rule with the task-only setting
    ''' and the default task folder. For example, with the calendar-only setting on, a second
    ''' calendar has a different EntryID and returns False.
    ''' </summary>
    Public Function IsDefaultFolder(ByVal oufFolder As Object) As Boolean

        'Error trap
10:     On Error GoTo L1
20:     On Error Resume Next

40:     Dim ofdTarget As Object = Nothing

50:     If TypeOf oufFolder Is Outlook.MAPIFolder Then
60:         If oufFolder.DefaultItemType = Outlook.OlItemType.olAppointmentItem Then
70:             If objMySettings.UseDefaultCalendarFolderOnly Then
                    'use Calendar only
80:                 ofdTarget = ounCurrNameSpace.GetDefaultFolder(Outlook.OlDefaultFolders.olFolderCalendar)
90:             End If
100:        Else
110:            If objMySettings.UseDefaultTaskFolderOnly Then
                    'use Todo only
120:                ofdTarget = ounCurrNameSpace.GetDefaultFolder(Outlook.OlDefaultFolders.olFolderTasks)
130:            End If
140:        End If

150:        If Not ofdTarget Is Nothing Then
160:            If ofdTarget.EntryID = oufFolder.EntryID Then
170:                IsDefaultFolder = True
180:            End If

190:        Else
200:            IsDefaultFolder = True
210:        End If
220:    End If

230:    ofdTarget = Nothing

240:    Exit Function

L1:
270:    Call subGlobalErrorHandler(Err, Erl, "Main.IsDefaultFolder", "")
        Exit Function
    End Function

    ''' <summary>
    ''' Passes each of the four companion process names, without ".exe", to KillAllProcesses in
    ''' turn. If one call raises, the remaining names are skipped and the error goes to the handler.
    ''' </summary>
    Public Sub subKillAllTITProcesses()
        ' Error trap
10:     On Error GoTo L0

20:     Call KillAllProcesses("PeldeNor.TeamTimeSheetClientSP")
30:     Call KillAllProcesses("PeldeNor.TeamTimeSheetManagerSP")
40:     Call KillAllProcesses("PeldeNor.TeamTimeSheetOLAPManager")
50:     Call KillAllProcesses("PeldeNor.TeamTimeSheetStatisticsSP")

70:     Exit Sub

L0:
80:     Call subGlobalErrorHandler(Err, Erl, "StandardTB.subKillAllTITProcesses", "")
        Exit Sub
    End Sub

End Module
