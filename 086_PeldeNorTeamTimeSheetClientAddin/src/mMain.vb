' Runs the add-in's startup, hands admin work to separate helper executables, and reacts to the
' messages they send back. subMain initializes shared objects and, depending on the stored
' connection string and connectivity, calls subLoadSection, which packs a section number and
' encoded user details into a command line that subExecute runs from the add-in's folder.
' InterProcessMessages takes numeric codes or PUBLISH/WITHDRAW messages naming a pipe-delimited
' file; from that file UpdatePublishedItem or WithdrawPublishedItem read IDs, act on the Outlook
' item and delete the file. objAddinInstance is the shared late-bound ribbon link, tested for
' Nothing before each use.
Option Explicit On
Imports PeldeNor.TeamTimeSheetCommon
Imports Microsoft.Office.Interop

Module mMain

    ''' <summary>
    ''' Created on first use of the module; subEndClientAddin disposes and clears it, which is why
    ''' subMain tests it for Nothing before hiding it.
    ''' </summary>
    Public fSilentForm As New fSilent
    ''' <summary>
    ''' Late-bound, so InvalidateRibbon and UpdateRibbons are resolved only at run time; every call
    ''' site tests it for Nothing, and subEndClientAddin clears it.
    ''' </summary>
    Public objAddinInstance As Object
    ' Contains a global reference to the Addin object
    Public SelectedViewID As String = ""
    ''' <summary>
    ''' Overwritten at the start of each subLoadSection call, so it holds the most recently launched
    ''' section.
    ''' </summary>
    Public iAdminSections As eAdminSections
    ' Contains the admin form requested to run from the menu

    Public Const CONST_VIEWS_DROP_DOWN_RIBBON_EXPLORER As String = "cmdTTORibbonButtonViewsE"
    Public Const CONST_VIEWS_DROP_DOWN_COMMANDBAR_EXPLORER As String = "cmdTTOCommandButtonViewsI"


    ''' <summary>
    ''' The popup form is created first and settings are read by subGetCurrentUser before the
    ''' connection string is tested. A blank or whitespace-only string opens the connectivity
    ''' section unless the manager add-in is running in Outlook. Otherwise, and only with Exchange
    ''' connected and the outside network available, it launches synchronization if AutoSyncToDB is
    ''' nonzero, the overdue check if its flag is nonzero, and always the upload section, each as a
    ''' separate process. The ribbon is invalidated last under Resume Next, so a failure there is
    ''' cleared silently.
    ''' </summary>
    Public Sub subMain()
10:         On Error GoTo Error_Handler
20:         mGlobalVariables.fPopupMessage = New frmPopupMessage
30:         mGlobalVariables.fPopupMessage.Visible = False
40:         If Not fSilentForm Is Nothing Then
50:             fSilentForm.Hide()
60:         End If
70:         mRedemption.StartRdoSession(True)
80:         mRedemption.Bit64App = mOutlookCode.IsOutlook64Bit()
90:         mViews.PopulateTPOViews()
100:        modErrorHandling.blnAddinMode = True
110:        mCommonCodes.WriteSettingToRegistry("", "intOutlookVersion", CStr(mOutlookCode.intOutlookVersion))
120:        mGlobalVariables.objMySettings.subGetCurrentUser()
130:        If Trim(mGlobalVariables.objMySettings.DBConnectionString) = "" Then
140:            If Not mGlobalVariables.IsManagerAddinRunningInOutlook() Then
150:                subLoadSection(eAdminSections.giAdminConnectivity)
160:            End If
170:        Else
180:            If mOutlookCode.IsOutlookConnectedToExchange() And mUpgrade.IsOutsideNetworkAvailable() Then
190:                If mGlobalVariables.objMySettings.AutoSyncToDB <> 0 Then
200:                    subLoadSection(eAdminSections.giAdminSynchronize)
210:                End If
220:                If mGlobalVariables.objMySettings.ReportIemsOnDueDateLapsedAutomatically <> 0 Then
230:                    subLoadSection(eAdminSections.giAdminCheckOverDueTasks)
240:                End If
250:                subLoadSection(eAdminSections.giAdminUploadEntries)
260:            End If
270:        End If
280:        On Error Resume Next
290:        If Not objAddinInstance Is Nothing Then
300:            objAddinInstance.InvalidateRibbon()
310:        End If
320:        Err.Clear()
330:        Exit Sub
' Erl returns the last numeric label reached (10, 20 ...), which tells the handler which step
' failed.
Error_Handler:
340:        modErrorHandling.subGlobalErrorHandler(Err, Erl, "Addin.Main", "")
    End Sub

    ''' <summary>
    ''' Launches the client executable for one admin section, sending the section's enum number, the
    ''' encoded user name and the encoded email, separated by "||".
    ''' </summary>
    Public Sub subLoadSection(iLocalAdminSections As eAdminSections)
10:         On Error GoTo Error_Handler
20:         iAdminSections = iLocalAdminSections
        Dim strCommand As String = ""
        strCommand = CStr(iAdminSections) & "||" & mDBFunctions.EncodeValue(mOutlookCode.strCurrentUserName) & "||" & mDBFunctions.EncodeValue(mOutlookCode.strCurrentUserEmail)
        strCommand = Replace(strCommand, " ", "*")
30:         subExecute("PeldeNor.TeamTimeSheetClient", strCommand)
40:         Exit Sub
Error_Handler:
50:         modErrorHandling.subGlobalErrorHandler(Err, Erl, "Main.subLoadSection", "")
    End Sub

    ''' <summary>
    ''' Explorer path: returns the only or first selected item, or the whole Selection when several
    ''' are selected and blnAllowSelection is True. Inspector path: returns the active inspector's
    ''' CurrentItem. blnActionFromInspectorUI is reset first and set only on the inspector path, so
    ''' it describes this call alone. Under Resume Next, an empty selection or a missing explorer or
    ''' inspector yields Nothing, which callers must test for. The explorer is released explicitly
    ''' only when intOutlookVersion exceeds 14.
    ''' </summary>
    Public Function GetCurrentSelectedItem(blnExplorer As Boolean, Optional blnAllowSelection As Boolean = False) As Object
10:         Dim objItem As Object = Nothing
20:         Dim objSelection As Outlook.Selection = Nothing
30:         Dim objExplorer As Outlook.Explorer = Nothing
40:         Dim objInspector As Outlook.Inspector = Nothing
50:         mVariables.blnActionFromInspectorUI = False
60:         On Error Resume Next
70:         If blnExplorer Then
80:             objExplorer = mOutlookCode.oua.ActiveExplorer()
90:             objSelection = objExplorer.Selection
100:            If objSelection.Count > 0 Then
110:                If objSelection.Count = 1 Then
120:                    objItem = objSelection(1)
130:                Else
140:                    If Not blnAllowSelection Then
150:                        objItem = objSelection(1)
160:                    Else
170:                        objItem = objSelection
180:                    End If
190:                End If
200:            End If
210:
220:            objSelection = Nothing
230:            If mOutlookCode.intOutlookVersion > 14 Then mOutlookCode.ReleaseCOMObject(objExplorer)
240:            objExplorer = Nothing
250:        Else
260:            objInspector = mOutlookCode.oua.ActiveInspector()
270:            mVariables.blnActionFromInspectorUI = True
280:            objItem = objInspector.CurrentItem
290:
300:            objInspector = Nothing
310:        End If
320:        GetCurrentSelectedItem = objItem
330:        Exit Function
Error_Handler:
340:        modErrorHandling.subGlobalErrorHandler(Err, Erl, "Main.GetCurrentSelectedItem", "")
    End Function

    ''' <summary>
    ''' With a numeric string, 0 rereads settings, refreshes the ribbons and reapplies category
    ''' colors; 1 opens the settings section; 2 and 4 refresh the ribbons; any other number does
    ''' nothing. "99999" passes IsNumeric but overflows CInt under Resume Next, so intMsg stays 0
    ''' and the message is treated as code 0. Non-numeric text is checked for PUBLISH first, then
    ''' WITHDRAW; any other text is shown in a popup.
    ''' </summary>
    Public Sub InterProcessMessages(iMsg As String)
10:         On Error GoTo Error_Handler
20:         Dim intMsg As Integer
30:         If IsNumeric(iMsg) Then
40:             On Error Resume Next
50:             intMsg = CInt(iMsg)
60:             Err.Clear()
70:             Select Case intMsg
                ' The Resume Next set above stays active through every case, so failures in
                ' ReadSettings or UpdateRibbons are skipped, not reported.
                Case 0
80:                     mGlobalVariables.objMySettings.ReadSettings(True)
90:                     If Not objAddinInstance Is Nothing Then
100:                        objAddinInstance.UpdateRibbons()
110:                    End If
120:                    LoadProjectColorCodesToOutlook()
130:                Case 1
140:                    subLoadSection(eAdminSections.giAdminSettings)
150:                Case 2
160:                    If Not objAddinInstance Is Nothing Then
170:                        objAddinInstance.UpdateRibbons()
180:                    End If
190:                Case 3
                ' Case 3 has no statements, and VB does not fall through, so 3 ends the Select
                ' without refreshing the ribbons.
                Case 4
200:                    If Not objAddinInstance Is Nothing Then
210:                        objAddinInstance.UpdateRibbons()
220:                    End If
230:            End Select
240:
250:        ElseIf InStr(iMsg, "PUBLISH") > 0 Then
260:            UpdatePublishedItem(iMsg)
270:            If Not objAddinInstance Is Nothing Then
280:                objAddinInstance.UpdateRibbons()
290:            End If
300:        ElseIf InStr(iMsg, "WITHDRAW") > 0 Then
310:            WithdrawPublishedItem(iMsg)
320:            If Not objAddinInstance Is Nothing Then
330:                objAddinInstance.UpdateRibbons()
340:            End If
350:        Else
360:            mCommonCodes.PopupMessage(iMsg, "Team TimeSheet for Outlook")
370:        End If
380:        Exit Sub
Error_Handler:
390:        modErrorHandling.subGlobalErrorHandler(Err, Erl, "Main.InterProcessMessages", "")
    End Sub

    ''' <summary>
    ''' The text after the first '|' in iMsg is the path of a file whose pipe-delimited fields 1 to
    ''' 4 are report ID, entry ID, store ID and a delete flag; field 0 is ignored. For
    ''' "x|R|E|S|True", the reported tags are cleared on item E in store S and the item is deleted.
    ''' The file is deleted whenever it exists, even if it is empty or no item matched. A message
    ''' with no '|', or a non-empty file with fewer than five fields, jumps to the handler before
    ''' the file is deleted.
    ''' </summary>
    Public Function WithdrawPublishedItem(iMsg As String) As String
10:         On Error GoTo Error_Handler
20:         Dim strStoreID As String = ""
30:         Dim strEntryID As String = ""
40:         Dim strReportID As String = ""
50:         Dim strFilePath As String = ""
60:         Dim arrParts() As String
70:         Dim strFileText As String
80:         Dim blnDeleteItem As Boolean = False
90:         arrParts = Split(iMsg, "|")
100:        strFilePath = arrParts(1)
110:        If strFilePath <> "" Then
120:            If My.Computer.FileSystem.FileExists(strFilePath) Then
130:                strFileText = My.Computer.FileSystem.ReadAllText(strFilePath)
140:                If strFileText <> "" Then
150:                    arrParts = Split(strFileText, "|")
160:                    strReportID = arrParts(1)
170:                    strEntryID = arrParts(2)
180:                    strStoreID = arrParts(3)
190:                    blnDeleteItem = CBool(arrParts(4))
200:                    Dim objItem As Object = Nothing
                    ' GetItemFromID raises for an unknown or stale ID; here that only leaves
                    ' objItem Nothing, and normal handling is restored right after.
                    On Error Resume Next
210:                    objItem = mOutlookCode.ounCurrNameSpace.GetItemFromID(strEntryID, strStoreID)
                    Err.Clear()
                    On Error GoTo Error_Handler
220:                    If Not objItem Is Nothing Then
230:                        mDataStructure.EmptyReportedTagsFromItem(objItem)
240:                        If blnDeleteItem Then
250:                            On Error Resume Next
260:                            objItem.Delete()
270:                            Err.Clear()
280:                        End If
290:                    End If
300:                End If
310:                My.Computer.FileSystem.DeleteFile(strFilePath)
320:            End If
330:        End If
340:        Exit Function
Error_Handler:
350:        modErrorHandling.subGlobalErrorHandler(Err, Erl, "Main.WithdrawPublishedItem", "")
    End Function

    ''' <summary>
    ''' Reads the same file format, using only fields 1 to 3. On the found item, it tags the report
    ''' ID, marks the item complete and copies it to the public folder. When
    ''' ReportedItemsToSubFolder is nonzero and the item is not recurring, it then moves the item
    ''' into a subfolder of its parent. The move comes last, so the earlier steps act on the item in
    ''' its original folder; an unreadable parent skips only the move.
    ''' </summary>
    Public Function UpdatePublishedItem(iMsg As String) As String
10:         On Error GoTo Error_Handler
20:         Dim strStoreID As String = ""
30:         Dim strEntryID As String = ""
40:         Dim strReportID As String = ""
50:         Dim strFilePath As String = ""
80:         Dim arrParts() As String = Split(iMsg, "|")
90:         strFilePath = arrParts(1)
100:        If strFilePath <> "" Then
110:            If My.Computer.FileSystem.FileExists(strFilePath) Then
120:                Dim strFileText As String = My.Computer.FileSystem.ReadAllText(strFilePath)
130:                If strFileText <> "" Then
                    ' For "x|R|E|S", the report ID is "R", the entry ID "E" and the store ID "S";
                    ' fewer than four fields raises here and leaves the file in place.
                    arrParts = Split(strFileText, "|")
                    strReportID = arrParts(1)
140:                    strEntryID = arrParts(2)
150:                    strStoreID = arrParts(3)
160:                    Dim objItem As Object = Nothing
170:                    Dim objUserProperties As Outlook.UserProperties = Nothing
                    On Error Resume Next
180:                    objItem = mOutlookCode.ounCurrNameSpace.GetItemFromID(strEntryID, strStoreID)
                    Err.Clear()
                    On Error GoTo Error_Handler
190:                    If Not objItem Is Nothing Then
200:                        objUserProperties = objItem.UserProperties
210:                        mDataStructure.TagReportIDToItem(objItem, objUserProperties, strReportID)
220:                        mDataStructure.MarkCompleteToReportedTaskItem(objItem)
230:                        mDataStructure.CopyItemToPublicFolder(objItem)
240:                        If mGlobalVariables.objMySettings.ReportedItemsToSubFolder <> 0 And objItem.IsRecurring = False Then
250:                            Dim objParentFolder As Outlook.MAPIFolder = Nothing
260:                            On Error Resume Next
270:                            objParentFolder = objItem.Parent
280:                            Err.Clear()
290:                            On Error GoTo Error_Handler
300:                            If Not objParentFolder Is Nothing Then
310:                                mDataStructure.MoveReportedItemToSubfolder(objParentFolder, objItem)
320:                            End If
330:                        End If
340:                    End If
350:                End If
                ' Deleted once it exists, even when empty or unmatched, so a repeated message for
                ' the same path finds no file and does nothing.
                My.Computer.FileSystem.DeleteFile(strFilePath)
360:            End If
370:        End If
380:        Exit Function
Error_Handler:
390:        modErrorHandling.subGlobalErrorHandler(Err, Erl, "Main.UpdatePublishedItem", "")
    End Function

    ''' <summary>
    ''' Moves the selected appointment to Drafts and then back to its parent folder, falling back to
    ''' Parent.Parent when Parent is Nothing; afterwards objItem is the item returned by the second
    ''' Move. The boxes "1", "2" and "3" appear, in that order, for no selection, a non-appointment
    ''' item and a missing Drafts folder.
    ''' </summary>
    Public Sub MoveToDraftAndBackToOpenFolder()
10:         On Error GoTo Error_Handler
20:         Dim objItem As Object = Nothing
30:         Dim objMovedItem As Object = Nothing
40:         Dim objParentFolder As Outlook.MAPIFolder = Nothing
50:         Dim objDraftsFolder As Outlook.MAPIFolder = Nothing
70:         objItem = GetCurrentSelectedItem(True, False)
80:         If Not objItem Is Nothing Then
90:             If TypeOf objItem Is Outlook.AppointmentItem Then
100:                objDraftsFolder = mOutlookCode.ounCurrNameSpace.GetDefaultFolder(Outlook.OlDefaultFolders.olFolderDrafts)
130:                If Not objDraftsFolder Is Nothing Then
150:                    objParentFolder = objItem.Parent
160:                    If objParentFolder Is Nothing Then objParentFolder = objItem.parent.parent
170:                    If Not objParentFolder Is Nothing Then
180:                        objMovedItem = objItem.Move(objDraftsFolder)
200:                        On Error GoTo Error_Handler
210:                        If Not objMovedItem Is Nothing Then
220:                            If Not objParentFolder Is Nothing Then
240:                                objItem = objMovedItem.Move(objParentFolder)
260:                            End If
270:                        End If
280:                    End If
                Else
                    MsgBox("3")
290:                End If
300:                objDraftsFolder = Nothing
310:                mOutlookCode.ReleaseCOMObject(objMovedItem)
320:                objMovedItem = Nothing
330:                objParentFolder = Nothing
            Else
                MsgBox("2")
340:            End If
        Else
            MsgBox("1")
350:        End If
360:        mOutlookCode.ReleaseCOM(objItem)
370:        objItem = Nothing
380:        Exit Sub
Error_Handler:
390:        modErrorHandling.subGlobalErrorHandler(Err, Erl, "CaseHelper.MoveToDraftAndBackToOpenFolder", "")
    End Sub

    ''' <summary>
    ''' Runs only when AddProjectColorCodes is nonzero, intOutlookVersion is at least 12 and the
    ''' namespace exists. A category already named after a project's ListName gets its color set to
    ''' intColorCode; otherwise a category is added with that name and color. Resume Next covers the
    ''' whole loop, so a failure on one project does not stop the others.
    ''' </summary>
    Public Sub LoadProjectColorCodesToOutlook()
10:         On Error GoTo Error_Handler
20:         If mGlobalVariables.objMySettings.AddProjectColorCodes <> 0 Then
30:             If Not (mOutlookCode.intOutlookVersion < 12) Then
70:                 If Not mOutlookCode.ounCurrNameSpace Is Nothing Then
80:                     Dim objTasksPerProject As cTasksPerProject
90:                     Dim objCategory As Object
100:                    If mGlobalVariables.objMySettings.MyProjectsTasks.dicList.Count > 0 Then
110:                        On Error Resume Next
120:                        For Each objTasksPerProject In mGlobalVariables.objMySettings.MyProjectsTasks.dicList.Values
130:                            If Not objTasksPerProject Is Nothing Then
140:                                If Not mOutlookCode.ounCurrNameSpace.Categories(objTasksPerProject.Project.ListName) Is Nothing Then
150:                                    objCategory = mOutlookCode.ounCurrNameSpace.Categories(objTasksPerProject.Project.ListName)
160:                                    objCategory.Color = objTasksPerProject.Project.intColorCode
170:                                Else
180:                                    mOutlookCode.ounCurrNameSpace.Categories.Add(objTasksPerProject.Project.ListName, objTasksPerProject.Project.intColorCode)
190:                                End If
200:                            End If
210:                        Next
220:                    End If
230:                    objTasksPerProject = Nothing
240:                End If
250:            End If
260:        End If
270:        Exit Sub
Error_Handler:
280:        modErrorHandling.subGlobalErrorHandler(Err, Erl, "Main.LoadProjectColorCodesToOutlook", "")
    End Sub

    ''' <summary>
    ''' If TeamTimeSheetClient.pdf is absent from the add-in folder, nothing happens and no message
    ''' is shown.
    ''' </summary>
    Public Sub OpenHelpFile()
10:         On Error GoTo Error_Handler
20:         Dim strHelpFile As String = GetAppFolderPath()
30:         strHelpFile = mCommonCodes.fncClearEndSlash(strHelpFile) & "\TeamTimeSheetClient.pdf"
40:         If My.Computer.FileSystem.FileExists(strHelpFile) Then
50:             mFileHandling.ExecuteShell(strHelpFile)
60:         End If
70:         Exit Sub
Error_Handler:
80:         modErrorHandling.subGlobalErrorHandler(Err, Erl, "Main.OpenHelpFile", "")
    End Sub

    ''' <summary>
    ''' On Yes it calls mCommonCodes.subEnd and then subEndAddin; on No it returns without changing
    ''' anything.
    ''' </summary>
    Public Sub ShowShutdownManager()
10:         On Error GoTo Error_Handler
20:         Dim intResponse As MsgBoxResult
30:         intResponse = MsgBox("Are you sure you want to shutdown Team TimeSheet Client add-in from Outlook?" & vbCrLf & "If you click yes, Team TimeSheet Client will be activated after an Outlook restart", MsgBoxStyle.YesNo Or MsgBoxStyle.Information, "Team TimeSheet Common Library")
40:         If intResponse = MsgBoxResult.Yes Then
50:             mCommonCodes.subEnd()
60:             subEndAddin()
70:             Err.Clear()
80:         End If
90:         Exit Sub
Error_Handler:
100:        modErrorHandling.subGlobalErrorHandler(Err, Erl, "SettingsData.ShowShutdownManager", "")
    End Sub

    Public Sub subEndAddin()
    End Sub

    Public Sub VideoTutorialPage()
        mUrl.VideoUrl()
    End Sub

    Public Sub HomePage()
        mUrl.ProductUrl()
    End Sub

    Public Sub ShowAbout()
        Dim objAbout As New fAbout
        objAbout.ShowDialog()
    End Sub

    ''' <summary>
    ''' Starts strApp plus ".exe" from the add-in folder and returns without waiting for it; if the
    ''' executable is missing, Process.Start raises and the handler reports it.
    ''' </summary>
    Public Sub subExecute(strApp As String, strCommand As String)
10:         On Error GoTo Error_Handler
20:         Dim strAppFolder As String = GetAppFolderPath()
30:         Dim strAppPath As String = System.IO.Path.Combine(strAppFolder, strApp & ".exe")
40:         Process.Start(strAppPath, strCommand)
50:         Exit Sub
Error_Handler:
60:         modErrorHandling.subGlobalErrorHandler(Err, Erl, "FileModule.subExecute", "")
    End Sub

    ''' <summary>
    ''' Directory of the executing assembly's file; subExecute and OpenHelpFile locate companion
    ''' files here. If this raises, the function returns Nothing.
    ''' </summary>
    Public Function GetAppFolderPath() As String
10:         On Error GoTo Error_Handler
20:         Dim strPath As String = System.Reflection.Assembly.GetExecutingAssembly().Location
50:         strPath = System.IO.Path.GetDirectoryName(strPath)
60:         GetAppFolderPath = strPath
70:         Exit Function
Error_Handler:
80:         modErrorHandling.subGlobalErrorHandler(Err, Erl, "FileModule.GetAppFolderPath", "")
    End Function

    ''' <summary>
    ''' For MSAccess, DBConnectionString is treated as a folder holding TeamTimeSheet.mdb, and the
    ''' provider is Jet below intOutlookVersion 12 and ACE otherwise. A missing file, or for other
    ''' choices an offline SQL server, shows a message and stops. The command is
    ''' "connection|mode|user"; spaces become '*' here too, so "...;Data Source=..." is passed as
    ''' "...;Data*Source=...".
    ''' </summary>
    Public Sub subLoadOLAPStatistics(intAdminMode As Integer)
10:         On Error GoTo Error_Handler
20:         Dim strCommand As String
40:         Dim strConnection As String = mGlobalVariables.objMySettings.DBConnectionString
50:         If strConnection <> "" Then
60:             If mGlobalVariables.objMySettings.DBChoice = enReportTo.MSAccess Then
70:                 Dim strDBPath As String = ""
80:                 strDBPath = mCommonCodes.fncClearEndSlash(strConnection) & "\TeamTimeSheet.mdb"
90:                 If My.Computer.FileSystem.FileExists(strDBPath) Then
100:                    If mOutlookCode.intOutlookVersion < 12 Then
110:                        strConnection = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & strDBPath
120:                    Else
130:                        strConnection = "Provider=Microsoft.ACE.OLEDB.12.0;Data Source=" & strDBPath
140:                    End If
150:                Else
160:                    Dim strDBName As String = mDBFunctions.GetDatabaseName()
170:                    mCommonCodes.subSendMessage(strDBName & " is Offline or Not Accessible at this point! Check 'Projects Data Source' for more information", False)
180:                    Exit Sub
                End If
200:            Else
210:                If mDBFunctions.CheckIfSQLServerOffline(False) Then
220:                    Dim strServerName As String = mDBFunctions.GetDatabaseName()
230:                    mCommonCodes.subSendMessage(strServerName & " is Offline or Not Accessible at this point! Check 'Projects Data Source' for more information", False)
240:                    Exit Sub
                End If
260:            End If
270:            strCommand = strConnection & "|" & CStr(intAdminMode) & "|" & mDBFunctions.EncodeValue(mOutlookCode.strCurrentUserName)
280:            strCommand = Replace(strCommand, " ", "*")
290:            subExecute("PeldeNor.TeamTimeSheetStatistics", strCommand)
300:        Else
310:            mCommonCodes.subSendMessage("Please configure the database connectivity first before running statistical tool!", False)
320:        End If
330:        Exit Sub
Error_Handler:
340:        modErrorHandling.subGlobalErrorHandler(Err, Erl, "Main.subLoadOLAPStatistics", "")
    End Sub

    ''' <summary>
    ''' A failure on one name jumps to the handler, so the remaining names are not processed.
    ''' </summary>
    Public Sub subKillAllTITProcesses()
10:         On Error GoTo Error_Handler
20:         mFileHandling.KillAllProcesses("PeldeNor.TeamTimeSheetClient")
30:         mFileHandling.KillAllProcesses("PeldeNor.TeamTimeSheetManager")
50:         mFileHandling.KillAllProcesses("PeldeNor.TeamTimeSheetStatistics")
70:         Exit Sub
Error_Handler:
80:         modErrorHandling.subGlobalErrorHandler(Err, Erl, "Main.subKillAllTITProcesses", "")
    End Sub

    Public Sub subKBSite()
        Dim strUrl As String = "https://www.vendor.example/kb/category/timesheet-for-outlook/"
        mFileHandling.ExecuteShell(strUrl)
    End Sub

    ''' <summary>
    ''' Every step runs under Resume Next, so each is tried even if an earlier one fails. Afterwards
    ''' InterProcessMessages skips ribbon updates, and subMain skips hiding the cleared form.
    ''' </summary>
    Public Sub subEndClientAddin()
10:         On Error Resume Next
        objAddinInstance = Nothing
230:        If Not fSilentForm Is Nothing Then
            fSilentForm.Close()
            fSilentForm.Dispose()
            fSilentForm = Nothing
        End If
        mGlobalVariables.fPopupMessage = Nothing
240:        Err.Clear()
    End Sub

End Module
