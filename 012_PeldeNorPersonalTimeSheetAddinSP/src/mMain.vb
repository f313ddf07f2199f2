' Runs the Outlook add-in's start-up and shutdown, launches the companion executables with an
' encoded section and user argument, and applies the messages those executables send back. subMain
' hides the silent form, creates the pop-up form, opens the session, fills the views and reads the
' license and current user. It may then start the client in overdue-report or upgrade-check mode.
' A companion process writes a pipe-delimited file and sends "PUBLISH|path" or "WITHDRAW|path";
' InterProcessMessages routes this to UpdatePublishedItem or WithdrawPublishedItem, which find the
' item by entry and store ID, change its tags and delete the file. With Option Strict Off,
' late-bound calls such as objAddinInstance.InvalidateRibbon compile; most state changes end by
' refreshing the ribbon.
Option Strict Off
Option Explicit On

Imports PeldeNor.PersonalTimeSheetCommonSP
Imports System.Runtime.InteropServices
Imports Microsoft.Office.Interop
Imports System.Windows.Forms
Imports System.Diagnostics

Module mMain
    ''' <summary>
    ''' Held as Object and called late-bound; every use in this module checks it against Nothing
    ''' first, so the ribbon is simply not refreshed while it is unset.
    ''' </summary>
    Public objAddinInstance As Object

    ' Ribbon names
    Public Const CONST_VIEWS_DROP_DOWN_RIBBON_EXPLORER As String = "cmdPTSRibbonButtonViewsE"
    Public Const CONST_VIEWS_DROP_DOWN_COMMANDBAR_EXPLORER As String = "cmdPTSCommandButtonViewsI"

    ''' <summary>
    ''' Created when the module is first used; subMain hides it and subEndClientAddin closes it and
    ''' sets it to Nothing, after which subMain's Nothing check skips the Hide.
    ''' </summary>
    Public fSilentForm As New fSilent
    ''' <summary>
    ''' Set only after the license check in subLoadSectionClient or subLoadSection passes; its
    ''' integer value becomes the first field of the command line sent to the launched executable.
    ''' </summary>
    Public iAdminSections As eAdminSections
    Public SelectedViewID As String = ""


    ''' <summary>
    ''' Runs entirely under Resume Next, so a failure while closing or disposing the form does not
    ''' stop mCommonCodes.subEnd from running; the error is cleared at the end.
    ''' </summary>
    Public Sub subEndClientAddin()
10:     On Error Resume Next
20:     If Not fSilentForm Is Nothing Then
            fSilentForm.Close()
            fSilentForm.Dispose()
            fSilentForm = Nothing
        End If

70:     fSilentForm = Nothing

        ' Called whether or not the form existed, so shutdown of the common code never depends on
        ' the form's state.
        mCommonCodes.subEnd()

130:    Err.Clear()
    End Sub

    ''' <summary>
    ''' The pop-up form is created before any later step can fail, so PopupMessage has a target.
    ''' Automatic overdue reporting starts only when the overdue flag is on and at least one of the
    ''' two list URLs is non-empty; the upgrade check starts only when intCheckUpdate is non-zero.
    ''' Both go through subLoadSectionClient, which asks for a non-free license.
    ''' </summary>
    Public Sub subMain()
10:     On Error GoTo ErrorHandler
20:     If Not (fSilentForm Is Nothing) Then
30:         fSilentForm.Hide()
40:     End If

50:     fPopupMessage = New frmPopupMessage()
60:     fPopupMessage.Visible = False

70:     mRedemption.StartRdoSession(True)
80:     mRedemption.Bit64App = mOutlookCode.IsOutlook64Bit()

        ' Populates filters/views to be used by menus in Outlook GUI
90:     mViews.PopulateTPOViews()

100:    blnAddinMode = True
110:    WriteSettingToRegistry("", "intOutlookVersion", intOutlookVersion)


120:    Call mLicense.subGetLicense(True)

130:    objMySettings.subGetCurrentUser()

140:    If objMySettings.AppointmentListURL <> "" Or objMySettings.TaskListURL <> "" Then
150:        If objMySettings.ReportIemsOnDueDateLapsedAutomatically Then
160:            Call subLoadSectionClient(eAdminSections.ReportOverdueAutomatically, False)
170:        End If
180:    End If

190:    If objMySettings.intCheckUpdate Then
200:        Call subLoadSectionClient(eAdminSections.AutoUpgrade_Check, False)
210:    End If

220:    On Error Resume Next
230:    If objAddinInstance IsNot Nothing Then
240:        objAddinInstance.InvalidateRibbon()
250:    End If
260:    Err.Clear()
270:    Exit Sub
' Handles failures up to the ribbon refresh; from there on Resume Next is active, so a failing
' InvalidateRibbon is cleared and never reaches this handler.
ErrorHandler:
280:    Call subGlobalErrorHandler(Err, Erl, "Addin.Main", "")
    End Sub

    ''' <summary>
    ''' The two automatic sections (upgrade check and overdue report) check the license with free
    ''' mode off; every other section allows free mode. The parameter is "section||name||email" with
    ''' encoded name and email, and any remaining space becomes "*" so the whole string reaches the
    ''' client executable as one command-line argument.
    ''' </summary>
    Public Sub subLoadSectionClient(ByVal iLocalAdminSections As eAdminSections, Optional ByVal LicensePrompt As Boolean = True)
10:     On Error GoTo ErrorHandler
20:     Dim blnFreeMode As Boolean = True
30:     Dim blnAllow As Boolean
40:     If iLocalAdminSections = eAdminSections.AutoUpgrade_Check Or iLocalAdminSections = eAdminSections.ReportOverdueAutomatically Then
50:         blnFreeMode = False
60:     End If
70:     blnAllow = mLicense.subGetLicense(blnFreeMode)

80:     If blnAllow Then
90:         iAdminSections = iLocalAdminSections
100:        Dim strParameter As String = ""
110:        strParameter = CStr(iAdminSections) & "||" & mCommonSubs.EncodeValue(mOutlookCode.strCurrentUserName) & "||" & mCommonSubs.EncodeValue(mOutlookCode.strCurrentUserEmail)
120:        strParameter = Replace(strParameter, " ", "*")
130:        Call subExecute("PeldeNor.PersonalTimeSheetClientSP", strParameter)
140:    End If
150:    Exit Sub
ErrorHandler:
160:    Call subGlobalErrorHandler(Err, Erl, "Main.subLoadSection", "")
    End Sub

    ''' <summary>
    ''' Same parameter format as subLoadSectionClient, but the license is always checked in free
    ''' mode and the manager executable is launched instead of the client.
    ''' </summary>
    Public Sub subLoadSection(ByVal iLocalAdminSections As eAdminSections)
10:     On Error GoTo ErrorHandler
20:     Dim blnAllow As Boolean
30:     blnAllow = mLicense.subGetLicense(True)
40:     If blnAllow Then
50:         iAdminSections = iLocalAdminSections
60:         Dim strParameter As String = ""
70:         strParameter = CStr(iAdminSections) & "||" & mCommonSubs.EncodeValue(mOutlookCode.strCurrentUserName) & "||" & mCommonSubs.EncodeValue(mOutlookCode.strCurrentUserEmail)
80:         strParameter = Replace(strParameter, " ", "*")
90:         Call subExecute("PeldeNor.PersonalTimeSheetManagerSP", strParameter)
100:    End If
110:    Exit Sub
ErrorHandler:
120:    Call subGlobalErrorHandler(Err, Erl, "Main.subLoadSection", "")
    End Sub


    ''' <summary>
    ''' Does nothing until subMain has created fPopupMessage, so messages arriving before start-up
    ''' completes are dropped without error.
    ''' </summary>
    Public Sub PopupMessage(ByVal strMsg As String, Optional ByVal strTitle As String = "Personal TimeSheet Common Library")
10:     On Error GoTo ErrorHandler
20:     If fPopupMessage IsNot Nothing Then
120:        fPopupMessage.PopupSystrayBalloonInteractive(strMsg, strTitle)
140:    End If
150:    Exit Sub
ErrorHandler:
160:    Call subGlobalErrorHandler(Err, Erl, "SettingsData.PopupMessage", "")
    End Sub

    ''' <summary>
    ''' In an explorer, no selection returns Nothing and exactly one returns that item. With several
    ''' selected, the first item comes back unless blnAllowSelection is True, in which case the
    ''' whole Selection collection is returned (for example 3 selected and False gives Item(1)). In
    ''' an inspector, the open item is returned and blnActionFromInspectorUI is set. Resume Next
    ''' turns a missing explorer or inspector into a Nothing result.
    ''' </summary>
    Public Function GetCurrentSelectedItem(ByVal blnExplorer As Boolean, Optional ByVal blnAllowSelection As Boolean = False) As Object
10:     GetCurrentSelectedItem = Nothing

20:     blnActionFromInspectorUI = False
30:     On Error Resume Next
40:     If blnExplorer Then
50:         If oua.ActiveExplorer().Selection.Count > 0 Then
60:             If oua.ActiveExplorer().Selection.Count = 1 Then
70:                 GetCurrentSelectedItem = oua.ActiveExplorer().Selection.Item(1)
80:             Else
90:                 If Not blnAllowSelection Then
100:                    GetCurrentSelectedItem = oua.ActiveExplorer().Selection.Item(1)
110:                Else
120:                    GetCurrentSelectedItem = oua.ActiveExplorer().Selection
130:                End If
140:            End If
150:        End If
160:    Else
170:        blnActionFromInspectorUI = True
180:        GetCurrentSelectedItem = oua.ActiveInspector().CurrentItem
190:    End If

250:    Err.Clear()

260:    Exit Function
ErrorHandler:
270:    Call subGlobalErrorHandler(Err, Erl, "Main.GetCurrentSelectedItem", "")
    End Function


    ''' <summary>
    ''' iMsg is "WITHDRAW|path", so field 1 is the file path; a message with no "|" fails the index
    ''' and goes to the handler. File fields 1 to 5 are user, entry ID, store ID, delete flag and
    ''' property name, and field 0 is not read. The reported tags named by the property are cleared
    ''' and, when the flag is true, the item is deleted.
    ''' </summary>
    Public Function WithdrawPublishedItem(ByVal iMsg As String) As String
10:     On Error GoTo ErrorHandler
20:     Dim strLocalCurrentUser As String = ""
30:     Dim strEntryID As String = ""
40:     Dim strStoreID As String = ""
50:     Dim strProperty As String = ""

60:     Dim strParList() As String
70:     Dim strPathFile As String = ""
80:     Dim blnDeleteItem As Boolean = False

90:     strParList = Split(iMsg, "|")
100:    strPathFile = strParList(1)
110:    If strPathFile = "" Then
            ' An empty path leaves the method without reading or deleting any file.
            Exit Function
        End If

120:    If My.Computer.FileSystem.FileExists(strPathFile) Then
            Dim strTextFromFile As String
130:        strTextFromFile = My.Computer.FileSystem.ReadAllText(strPathFile)
140:        If strTextFromFile <> "" Then
150:            strParList = Split(strTextFromFile, "|")
160:            strLocalCurrentUser = CStr(strParList(1))
170:            strEntryID = CStr(strParList(2))
180:            strStoreID = CStr(strParList(3))
190:            blnDeleteItem = CBool(strParList(4))
210:            strProperty = strParList(5)

220:            Dim oApp As Object = Nothing
                ' A lookup failure (item moved, deleted or store unavailable) is absorbed here and
                ' leaves oApp as Nothing, so the file is still deleted; normal handling resumes
                ' right after.
                On Error Resume Next
230:            oApp = ounCurrNameSpace.GetItemFromID(strEntryID, strStoreID)
                Err.Clear()
                On Error GoTo ErrorHandler
240:            If Not oApp Is Nothing Then
250:                Call EmptyReportedTagsFromItem(oApp, strProperty)
260:                If blnDeleteItem Then
270:                    On Error Resume Next
280:                    oApp.Delete()
290:                    Err.Clear()
300:                End If
310:            End If
320:        End If
            ' Delete the file
330:        My.Computer.FileSystem.DeleteFile(strPathFile) ' one argument: Mono's three-argument DeleteFile looks for a directory and fails
340:    End If

360:    Exit Function
' An error that reaches this handler skips the file deletion, so the file stays on disk.
ErrorHandler:
370:    Call subGlobalErrorHandler(Err, Erl, "Main.WithdrawPublishedItem", "")
    End Function

    ''' <summary>
    ''' Takes the same "PUBLISH|path" message shape as WithdrawPublishedItem. The file fields 1 to 6
    ''' are report ID, entry ID, store ID, tag flag, group name and template name. The found item is
    ''' tagged with the report, marked complete, copied to the public folder and, last, moved to a
    ''' subfolder, but only when that setting is on and the item is not recurring.
    ''' </summary>
    Public Function UpdatePublishedItem(ByVal iMsg As String) As String
10:     On Error GoTo ErrorHandler
20:     Dim strEntryID As String = ""
30:     Dim strReportID As String = ""
40:     Dim strPathFile As String = ""

50:     Dim oItem As Object = Nothing
60:     Dim oUserProperties As Outlook.UserProperties = Nothing
70:     Dim strParList() As String

        Dim blnTagReportID As Boolean = False
        Dim strGroupName As String = ""
        Dim strTemplateName As String = ""
        Dim strStoreID As String = ""


80:     strParList = Split(iMsg, "|")
90:     strPathFile = strParList(1)
100:    If strPathFile = "" Then
            Exit Function
        End If

110:    If My.Computer.FileSystem.FileExists(strPathFile) Then
            Dim strTextFromFile As String = ""
120:        strTextFromFile = My.Computer.FileSystem.ReadAllText(strPathFile)
130:        If strTextFromFile <> "" Then
140:            strParList = Split(strTextFromFile, "|")
150:            strReportID = CStr(strParList(1))
160:            strEntryID = CStr(strParList(2))
170:            strStoreID = CStr(strParList(3))
230:            blnTagReportID = CBool(strParList(4))
240:            strGroupName = CStr(strParList(5))
250:            strTemplateName = CStr(strParList(6))

                ' As in WithdrawPublishedItem, a failed lookup leaves oItem as Nothing and the
                ' file is still deleted.
                On Error Resume Next
260:            oItem = ounCurrNameSpace.GetItemFromID(strEntryID, strStoreID)
                Err.Clear()
                On Error GoTo ErrorHandler
270:            If Not oItem Is Nothing Then
280:                oUserProperties = oItem.UserProperties()

                    ' Tag this item reported to say what was it published to (which database entry
                    ' Assign the item as reported status
290:                Call TagReportIDToItem(oItem, oUserProperties, strReportID, blnTagReportID, strGroupName, strTemplateName)
300:                Call MarkCompleteToReportedTaskItem(oItem)

                    ' Copy reported item to the Public Folder
310:                Call CopyItemToPublicFolder(oItem)

                    ' Set the moving item from the original folder to a subfolder
320:                If CBool(objMySettings.ReportedItemsToSubFolder) And oItem.IsRecurring = False Then
330:                    Dim oFol As Outlook.MAPIFolder = Nothing
340:                    On Error Resume Next
350:                    oFol = oItem.Parent
360:                    Err.Clear()
370:                    On Error GoTo ErrorHandler
380:                    If Not oFol Is Nothing Then
390:                        Call MoveReportedItemToSubfolder(oFol, oItem)
400:                    End If
410:                End If
420:            End If
430:        End If
            ' Delete the file
440:        My.Computer.FileSystem.DeleteFile(strPathFile) ' one argument: Mono's three-argument DeleteFile looks for a directory and fails
450:    End If

470:    Exit Function
' Any error before the deletion, including one in tagging, copying or moving, leaves the file in
' place.
ErrorHandler:
480:    Call subGlobalErrorHandler(Err, Erl, "Main.UpdatePublishedItem", "")
    End Function


    ''' <summary>
    ''' Runs only when project colour codes are enabled and the Outlook version is 12 or later. For
    ''' each project, a category with the project's name is recoloured if it exists and added with
    ''' the project's colour otherwise. Resume Next inside the loop means a failure on one project
    ''' does not stop the rest.
    ''' </summary>
    Public Sub LoadProjectColorCodesToOutlook()
10:     On Error GoTo ErrorHandler

20:     If objMySettings.AddProjectColorCodes Then
            ' Add items to Outlook Categories
30:         If OutlookVersion() >= 12 Then
                ' Outlook 2007 or later
50:             Dim objProject As cProject
60:             Dim varCategory As Object
70:             If ounCurrNameSpace IsNot Nothing Then
100:                If objMySettings.Projects.dicList.Count > 0 Then
110:                    On Error Resume Next
120:                    For Each objProject In objMySettings.Projects.dicList.Values
130:                        If objProject IsNot Nothing Then
140:                            If ounCurrNameSpace.Categories.Item(objProject.Project) IsNot Nothing Then
150:                                varCategory = ounCurrNameSpace.Categories.Item(objProject.Project)
160:                                varCategory.Color = objProject.ColorCode
170:                            Else
180:                                ounCurrNameSpace.Categories.Add(objProject.Project, objProject.ColorCode)
190:                            End If
200:                        End If
210:                    Next
220:                End If
230:                varCategory = Nothing
240:            End If
250:        End If
260:    End If
270:    Exit Sub
ErrorHandler:
280:    Call subGlobalErrorHandler(Err, Erl, "Main.LoadProjectColorCodesToOutlook", "")
    End Sub

    ''' <summary>
    ''' The parameter uses single "|" separators, unlike the client and manager: mode|name|email, where
    ''' CInt(True) is -1, so appointment mode gives "-1|name|email" and task mode "0|name|email".
    ''' </summary>
    Public Sub subLoadOLAPStatistics()
10:     On Error GoTo ErrorHandler
20:     If mLicense.subGetLicense(True) = False Then Exit Sub

30:     Dim frmStat As New frmStatistics
40:     frmStat.ShowDialog()
50:     If blnProceedStatistics Then
60:         Dim strParameter As String = ""
70:         strParameter = CStr(CInt(blnAppointmentMode)) & "|" & mCommonSubs.EncodeValue(mOutlookCode.strCurrentUserName) & "|" & mCommonSubs.EncodeValue(mOutlookCode.strCurrentUserEmail)
80:         strParameter = Replace(strParameter, " ", "*")
90:         Call subExecute("PeldeNor.PersonalTimeSheetOLAPManager", strParameter)
100:    End If
110:    Exit Sub
' Also reached if the license call or the statistics dialog raises; nothing is launched in that
' case, and nothing is launched either unless the dialog set blnProceedStatistics.
ErrorHandler:
120:    Call subGlobalErrorHandler(Err, Erl, "Main.subLoadOLAPStatistics", "")
    End Sub

    ''' <summary>
    ''' The PDF is looked for in the add-in's own folder; if it is not there the method returns
    ''' without showing anything.
    ''' </summary>
    Public Sub OpenHelpFile()
10:     On Error GoTo ErrorHandler

20:     Dim strApplicationFolder As String = GetAppFolderPath()
30:     strApplicationFolder = fncClearEndSlash(strApplicationFolder) & "\" & "PersonalTimeSheetSP.pdf"

40:     If My.Computer.FileSystem.FileExists(strApplicationFolder) Then
50:         Call ExecuteShell(strApplicationFolder)
60:     End If

70:     Exit Sub
ErrorHandler:
80:     Call subGlobalErrorHandler(Err, Erl, "Main.OpenHelpFile", "")
    End Sub


    Public Sub VideoTutorialPage()
        mUrl.VideoUrl()
    End Sub


    Public Sub HomePage()
        mUrl.ProductUrl()
    End Sub

    ''' <summary>
    ''' Shown modally, so this call returns only after the dialog closes.
    ''' </summary>
    Public Sub ShowAbout()
        Dim fAbout As New fAbout
        fAbout.ShowDialog()
    End Sub

    ''' <summary>
    ''' The executable is looked for in the add-in's folder: for a folder "C:\Apps\", the trailing
    ''' slash is removed and the result is "C:\Apps\" plus strApp plus ".exe". A missing file makes
    ''' Process.Start raise, and the handler receives the full path it tried.
    ''' </summary>
    Public Sub subExecute(ByVal strApp As String, ByVal strCommand As String)
10:     On Error GoTo ErrorHandler
20:     Dim strPath As String = GetAppFolderPath()
30:     Dim strFile As String = fncClearEndSlash(strPath) & "\" & strApp & ".exe"
40:     System.Diagnostics.Process.Start(strFile, strCommand)

50:     Exit Sub

ErrorHandler:
60:     Call subGlobalErrorHandler(Err, Erl, "FileModule.subExecute", strFile)
    End Sub


    ''' <summary>
    ''' CodeBase is a file URI; Uri.LocalPath turns it into a local path with escapes decoded, the
    ''' slash replace normalises separators, and fncGetFolderPath reduces it to the containing
    ''' folder. After an error the handler runs and the function returns Nothing.
    ''' </summary>
    Public Function GetAppFolderPath() As String
10:     On Error GoTo ErrorHandler
20:     Dim strAppPath As String = Reflection.Assembly.GetExecutingAssembly.CodeBase
30:     strAppPath = New Uri(strAppPath).LocalPath
40:     strAppPath = Replace(strAppPath, "/", "\")
50:     strAppPath = fncGetFolderPath(strAppPath)

60:     GetAppFolderPath = strAppPath
70:     Exit Function

ErrorHandler:
80:     Call subGlobalErrorHandler(Err, Erl, "FileModule.GetAppFolderPath", "")
    End Function

    ''' <summary>
    ''' Anything that is not a MAPIFolder returns False. An appointment folder is checked against
    ''' the calendar setting and any other folder type against the task setting. When the matching
    ''' setting is off, no default folder is fetched and every folder of that kind returns True;
    ''' when it is on, True requires the EntryIDs to match (a task subfolder with
    ''' UseDefaultTaskFolderOnly on gives False). Resume Next covers the whole body.
    ''' </summary>
    Public Function IsDefaultFolder(ByVal oufFolder As Object) As Boolean
10:     On Error GoTo ErrorHandler
20:     On Error Resume Next
        ' Check for default ITP folders
40:     Dim oufDefaultfolder As Object = Nothing

50:     If TypeOf oufFolder Is Outlook.MAPIFolder Then
60:         If oufFolder.DefaultItemType = Outlook.OlItemType.olAppointmentItem Then
70:             If objMySettings.UseDefaultCalendarFolderOnly Then
80:                 oufDefaultfolder = ounCurrNameSpace.GetDefaultFolder(Outlook.OlDefaultFolders.olFolderCalendar)
90:             End If
100:        Else
110:            If objMySettings.UseDefaultTaskFolderOnly Then
120:                oufDefaultfolder = ounCurrNameSpace.GetDefaultFolder(Outlook.OlDefaultFolders.olFolderTasks)
130:            End If
140:        End If

150:        If Not oufDefaultfolder Is Nothing Then
160:            If oufDefaultfolder.EntryID = oufFolder.EntryID Then
170:                IsDefaultFolder = True
180:            End If
190:        Else
200:            IsDefaultFolder = True
210:        End If
220:    End If
230:    oufDefaultfolder = Nothing
240:    Exit Function

250:    Err.Clear()

260:    Exit Function
ErrorHandler:
270:    Call subGlobalErrorHandler(Err, Erl, "Main.IsDefaultFolder", "")

    End Function

    ''' <summary>
    ''' Ends every running process of the companion executables, including the client, manager and
    ''' statistics executables that this module launches; the order of the four calls has no effect.
    ''' </summary>
    Public Sub subKillAllTITProcesses()
10:     On Error GoTo ErrorHandler
20:     KillAllProcesses(("PeldeNor.PersonalTimeSheetClientSP"))
30:     KillAllProcesses(("PeldeNor.PersonalTimeSheetManagerSP"))
40:     KillAllProcesses(("PeldeNor.PersonalTimeSheetOLAPManager"))
50:     KillAllProcesses(("PeldeNor.PersonalTimeSheetStatisticsSP"))

70:     Exit Sub
ErrorHandler:
80:     Call subGlobalErrorHandler(Err, Erl, "StandardTB.subKillAllTITProcesses", "")
    End Sub

    ''' <summary>
    ''' Modal, so it blocks until the license dialog is closed.
    ''' </summary>
    Public Sub ShowRegister()
10:     On Error GoTo ErrorHandler
20:     Dim fLicense As New fLicense
30:     fLicense.ShowDialog()
40:     Exit Sub

ErrorHandler:
50:     Call subGlobalErrorHandler(Err, Erl, "Toolbar.ShowRegister", "")
    End Sub

    ''' <summary>
    ''' The base address is used unless the license is registered and both email and key are
    ''' non-empty; only then are they appended as query values before the address is opened.
    ''' </summary>
    Public Sub ShowSupportSubscription()
10:     On Error GoTo ErrorHandler
20:     Dim strURL As String = "https://www.peldenor.com/help/AppSupportSubscription.php?App=PTS"
30:     If mLicense.blnRegistered = True Then
40:         If mLicense.strRegisteredEmail <> "" And mLicense.strLicensedKey <> "" Then
50:             Dim strApp As String = "PTS"
110:            strURL = "https://www.peldenor.com/help/AppSupportSubscription.php?App=" & strApp & "&Email=" & mLicense.strRegisteredEmail & "&Key=" & mLicense.strLicensedKey
120:        End If
130:    End If
140:    ExecuteShell(strURL)
90:     Exit Sub
ErrorHandler:
100:    Call subGlobalErrorHandler(Err, Erl, "License.ShowSupportSubscription", "")
    End Sub

    ''' <summary>
    ''' Opens the knowledge-base page through ExecuteShell, with no license or error handling around
    ''' it.
    ''' </summary>
    Public Sub subKBSite()
        Dim strURL As String = "https://www.peldenor.com/kb/category/timesheet-for-outlook/"
        ExecuteShell(strURL)
    End Sub

    ''' <summary>
    ''' A message from the ClientSP or ManagerSP on pipe "PeldeNor.PTS" (PipeServer): "0"/"1" reload the
    ''' settings and the project colour categories, "3" rebuilds the ribbons, "PUBLISH|file" and
    ''' "WITHDRAW|file" tag or untag the reported items, any other text is shown to the user.
    ''' </summary>
    Public Sub InterProcessMessages(ByVal iMsg As String)
        ' Any numeric text other than 0, 1 or 3 is ignored rather than shown. "PUBLISH" and
        ' "WITHDRAW" match only at the start of the message, and blank text is ignored.
        On Error GoTo LocalError
10:     If IsNumeric(iMsg) Then
20:         Select Case CInt(iMsg)
                ' Settings are reread before the categories are loaded so new or recoloured
                ' projects are used; the ribbon is refreshed last so it reflects both.
                Case 0, 1
30:                 objMySettings.ReadSettings(True)
40:                 LoadProjectColorCodesToOutlook()
50:                 If Not objAddinInstance Is Nothing Then objAddinInstance.InvalidateRibbon()
60:             Case 3
70:                 If Not objAddinInstance Is Nothing Then objAddinInstance.InvalidateRibbon()
80:         End Select
90:     ElseIf InStr(iMsg, "PUBLISH") = 1 Then
100:        UpdatePublishedItem(iMsg)
110:        If Not objAddinInstance Is Nothing Then objAddinInstance.InvalidateRibbon()
120:    ElseIf InStr(iMsg, "WITHDRAW") = 1 Then
130:        WithdrawPublishedItem(iMsg)
140:        If Not objAddinInstance Is Nothing Then objAddinInstance.InvalidateRibbon()
150:    ElseIf Trim(iMsg) <> "" Then
160:        PopupMessage(iMsg)
170:    End If
        Exit Sub
LocalError:
180:    Call subGlobalErrorHandler(Err, Erl, "Main.InterProcessMessages", iMsg)
    End Sub

End Module
