Imports Outlook = Microsoft.Office.Interop.Outlook
''' <summary>
''' The add-in's actions behind the ribbon buttons, its start-up and its automatic output: the MSG
''' file folder of each Outlook folder, the export of the selection, of a folder or of the
''' monitored folders as .msg files named by the settings, and the help, licence and admin buttons.
''' </summary>
Public Module mMain

    Public Const PRODUCT_URL As String = "https://www.peldenor.example/MSGExporter.php"
    Public Const PURCHASE_URL As String = "https://www.peldenor.example/purchase.php?App=MEO"
    Public Const SUPPORT_URL As String = "https://www.peldenor.example/help/AppSupportSubscription.php?App=MEO"
    Public Const UPDATE_URL As String = "https://www.peldenor.example/updates/MEO.txt"
    Public Const EXPORTED_MARKER As String = "MEO"
    Public fPopupMessage As frmPopupMessage
    Public Const vbChar As VariantType = VariantType.Char

    '*************************************************
    'Purpose: Start-up of the add-in (after Outlook has started) and after the settings source changed
    '*************************************************
    Public Sub subStartingPoint(ByVal blnReload As Boolean)
10:     On Error GoTo L0
20:     If blnReload Then objGlobalSettings.ReadSettings()
30:     IsEnterpriseSetup = (Trim(objGlobalSettings.TeamSettingsPath) <> "")
40:     subGetLicense()
50:     RefreshRibbon()
60:     If blnEval Then
70:         RefreshMonitorMailFolders(False)
80:         fSilent.timerExport.Enabled = True
90:     Else
100:        StopAutomatedMonitoring()
110:        fSilent.timerExport.Enabled = False
120:    End If
130:    If objGlobalSettings.intCheckNewVersion = 1 And Not blnReload Then fSilent.timerUpdateCheck.Enabled = True
140:    Exit Sub
L0:
150:    subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "Main.subStartingPoint")
    End Sub

    ''' <summary>Re-reads the ribbon buttons' visibility from the licence flags and redraws it.</summary>
    Public Sub RefreshRibbon()
10:     On Error GoTo L0
20:     If objAddinInstance IsNot Nothing Then objAddinInstance.Reload_Folder_Switch()
30:     Exit Sub
L0:
40:     subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "Main.RefreshRibbon")
    End Sub

    '*************************************************
    'Purpose: MSG file folder of an Outlook folder
    '*************************************************
    ''' <summary>The default MSG file folder: "MSG Exporter Files" in the user's documents.</summary>
    Public Function fncGetAMOFilesFolder(ByVal blnCreate As Boolean) As String
10:     On Error GoTo L0
20:     Dim strFolder As String
30:     strFolder = fncClearEndSlash(My.Computer.FileSystem.SpecialDirectories.MyDocuments) & "\MSG Exporter Files"
40:     If blnCreate And Not My.Computer.FileSystem.DirectoryExists(strFolder) Then My.Computer.FileSystem.CreateDirectory(strFolder)
50:     fncGetAMOFilesFolder = strFolder
60:     Exit Function
L0:
70:     subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "Main.fncGetAMOFilesFolder")
    End Function

    Public Function ReadAttachmentFolderPathFromRegistry(ByVal strOutlookFolderPath As String) As String
        ReadAttachmentFolderPathFromRegistry = ReadSettingFromRegistry("MappedFolders", strOutlookFolderPath, "")
    End Function

    Public Function GetAttachmentFolderPathFromRegistry(ByVal strOutlookFolderPath As String) As String
        GetAttachmentFolderPathFromRegistry = ReadAttachmentFolderPathFromRegistry(strOutlookFolderPath)
    End Function

    ''' <summary>An empty path removes the folder's own MSG file folder: the global one applies again.</summary>
    Public Sub WriteAttachmentFolderPathToRegistry(ByVal strOutlookFolderPath As String, ByVal strFileFolder As String)
10:     On Error GoTo L0
20:     If Trim(strFileFolder) = "" Then
30:         DeleteSettingFromRegistry("MappedFolders", strOutlookFolderPath)
40:     Else
50:         WriteSettingToRegistry("MappedFolders", strOutlookFolderPath, fncClearEndSlash(strFileFolder))
60:     End If
70:     Exit Sub
L0:
80:     subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "Main.WriteAttachmentFolderPathToRegistry")
    End Sub

    ''' <summary>
    ''' The MSG file folder set for the Outlook folder (Nothing: the folder of the active window): its
    ''' own folder when the user may set one and has, else the global folder; "" when none is set.
    ''' </summary>
    Public Function GetAttachmentFolderPathSetByUser(ByVal objFolder As Object) As String
10:     On Error GoTo L0
20:     Dim strPath As String = ""
30:     If objFolder Is Nothing Then objFolder = GetOutlookFolderFromActiveWindow()
40:     If objFolder IsNot Nothing And objGlobalSettings.AllowCustomFolderByUser <> 0 Then
50:         strPath = ReadAttachmentFolderPathFromRegistry(objFolder.FolderPath)
60:     End If
70:     If Trim(strPath) = "" Then strPath = objGlobalSettings.MSGGlobalFolderPath
80:     GetAttachmentFolderPathSetByUser = fncClearEndSlash(Trim(strPath))
90:     Exit Function
L0:
100:    subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "Main.GetAttachmentFolderPathSetByUser")
    End Function

    Public Sub SetSeparateFolderPathForAttachment(ByVal objFolder As Outlook.MAPIFolder)
10:     On Error GoTo L0
20:     Dim frm As New frmAttachmentFolder
30:     frm.objOutlookFolder = objFolder
40:     frm.strOutlookFolderPath = objFolder.FolderPath
50:     frm.ShowDialog()
60:     Exit Sub
L0:
70:     subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "Main.SetSeparateFolderPathForAttachment")
    End Sub

    '*************************************************
    'Purpose: Ribbon actions
    '*************************************************
    Public Sub ThisFolderOption()
10:     On Error GoTo L0
20:     Dim frm As New frmAttachmentFolder
30:     frm.ShowDialog()
40:     RefreshRibbon()
50:     Exit Sub
L0:
60:     subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "Main.ThisFolderOption")
    End Sub

    ''' <summary>Exports the selected items (or the item of the open inspector) to the folder's MSG file folder.</summary>
    Public Sub QuickExportToMSG()
10:     On Error GoTo L0
20:     If IsExplorerWindow() Then
30:         Dim frm As New frmStripAttachments
40:         frm.blnToCustomFolder = False
50:         frm.objOutlookSelection = oua.ActiveExplorer.Selection
60:         frm.Show()
70:         frm.LoadBatchOperation()
80:     Else
90:         ExportInspectorItem(GetAttachmentFolderPathSetByUser(Nothing))
100:    End If
110:    Exit Sub
L0:
120:    subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "Main.QuickExportToMSG")
    End Sub

    ''' <summary>Exports the selection to a folder of the user's choice ("" asks for it).</summary>
    Public Sub ExportOutlookItemsAsMSGToCustomFolder(ByVal strFolder As String)
10:     On Error GoTo L0
20:     If IsExplorerWindow() Then
30:         Dim frm As New frmStripAttachments
40:         frm.blnToCustomFolder = True
50:         frm.objOutlookSelection = oua.ActiveExplorer.Selection
60:         frm.Show()
70:         frm.LoadBatchOperation(strFolder)
80:     Else
90:         If strFolder = "" Then strFolder = fncAskForFolderPath()
100:        If strFolder = "" Then Exit Sub
110:        objGlobalSettings.AddNewFolder(strFolder)
120:        ExportInspectorItem(strFolder)
130:    End If
140:    Exit Sub
L0:
150:    subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "Main.ExportOutlookItemsAsMSGToCustomFolder")
    End Sub

    Private Sub ExportInspectorItem(ByVal strFolder As String)
10:     On Error GoTo L0
20:     If strFolder = "" Then
30:         PopupMessage("You have not specified a MSG file folder for this Outlook folder yet!", APP_TITLE)
40:         Exit Sub
50:     End If
60:     If ProcessEmail(oua.ActiveInspector.CurrentItem, True, strFolder, False, False) Then
70:         PopupMessage("1 item exported to '" & strFolder & "' successfully!", APP_TITLE)
80:     End If
90:     Exit Sub
L0:
100:    subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "Main.ExportInspectorItem")
    End Sub

    Public Function fncAskForFolderPath() As String
        fncAskForFolderPath = fSilent.BrowserForFolder("Select a folder", objGlobalSettings.LastSelectedFolder)
    End Function

    Public Sub ExportAllToFolderStart()
10:     On Error GoTo L0
20:     Dim frm As New frmBatchExport
30:     frm.ShowDialog()
40:     Exit Sub
L0:
50:     subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "Main.ExportAllToFolderStart")
    End Sub

    ''' <summary>
    ''' Exports every item of the folder into strFileFolder, and with FollowOutlookFolderHierarchy
    ''' each subfolder into a file folder of its name. Returns the number of items exported.
    ''' </summary>
    Public Function ExportAllToFolder(ByVal objFolder As Object, ByVal frm As frmBatchExport, ByVal strFileFolder As String) As Integer
10:     On Error GoTo L0
20:     Dim intExported As Integer = 0
30:     Dim lngTotal As Long, lngCounter As Long
40:     If objFolder Is Nothing Then Return 0
50:     lngTotal = objFolder.Items.Count
60:     If frm IsNot Nothing And lngTotal > 0 Then
70:         frm.pb.Minimum = 0
80:         frm.pb.Maximum = lngTotal
90:     End If
100:    For lngCounter = 1 To lngTotal
110:        Application.DoEvents()
120:        If blnStopProcessing Then Exit For
130:        If frm IsNot Nothing Then
140:            frm.pb.Value = lngCounter
150:            frm.lblProcessing.Text = "Processing.... (" & lngCounter & " Of " & lngTotal & ") " & objFolder.Name
160:        End If
170:        If ProcessEmail(objFolder.Items(lngCounter), False, strFileFolder, False, True) Then intExported += 1
180:    Next
190:    If objGlobalSettings.FollowOutlookFolderHierarchy = 1 And Not blnStopProcessing Then
200:        For Each objSubFolder In objFolder.Folders
210:            Dim strSub As String = strFileFolder & "\" & GetValidWindowsFileName(objSubFolder.Name)
220:            If Not My.Computer.FileSystem.DirectoryExists(strSub) Then My.Computer.FileSystem.CreateDirectory(strSub)
230:            intExported += ExportAllToFolder(objSubFolder, frm, strSub)
240:        Next
250:    End If
260:    Return intExported
L0:
270:    subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "Main.ExportAllToFolder")
    End Function

    ''' <summary>The summary report of the folder: its items by age, exported or not, to export or delete.</summary>
    Public Sub ShowSummaryReport()
10:     On Error GoTo L0
20:     Dim frm As New frmOldEmails
30:     frm.ShowDialog()
40:     Exit Sub
L0:
50:     subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "Main.ShowSummaryReport")
    End Sub

    Public Sub MappedFoldersInfo()
10:     On Error GoTo L0
20:     Dim frm As New frmMappedFolders
30:     frm.ShowDialog()
40:     Exit Sub
L0:
50:     subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "Main.MappedFoldersInfo")
    End Sub

    ''' <summary>Adds one row per folder below objFolder: folder path, its MSG file folder (Tags: EntryID, StoreID).</summary>
    Public Sub PrintAllMappedFoldersPath(ByVal objFolder As Object, ByVal lv As ListView)
10:     On Error GoTo L0
20:     Dim li As ListViewItem
30:     For Each objSubFolder In objFolder.Folders
40:         If blnStopProcessing Then Exit Sub
50:         li = lv.Items.Add(objSubFolder.FolderPath, "folder")
60:         li.Tag = objSubFolder.EntryID
70:         li.SubItems.Add(GetAttachmentFolderPathSetByUser(objSubFolder)).Tag = objSubFolder.StoreID
80:         Application.DoEvents()
90:         PrintAllMappedFoldersPath(objSubFolder, lv)
100:    Next
110:    Exit Sub
L0:
120:    subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "Main.PrintAllMappedFoldersPath")
    End Sub

    Public Sub ShowSettings()
10:     On Error GoTo L0
20:     Dim frm As New frmSettings
30:     frm.ShowDialog()
40:     Exit Sub
L0:
50:     subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "Main.ShowSettings")
    End Sub

    Public Sub ShowConnectToAdminSettings()
10:     On Error GoTo L0
20:     Dim frm As New frmConnectToSettings
30:     frm.ShowDialog()
40:     Exit Sub
L0:
50:     subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "Main.ShowConnectToAdminSettings")
    End Sub

    Public Sub OpenHelpPDFFile()
10:     On Error GoTo L0
20:     Dim strFile As String = fncClearEndSlash(GetAppFolderPath()) & "\" & HELPCHM
30:     If My.Computer.FileSystem.FileExists(strFile) Then
40:         ExecuteShell(strFile)
50:     Else
60:         MsgBox("The help file '" & strFile & "' is not found!", MsgBoxStyle.Exclamation, APP_TITLE)
70:     End If
80:     Exit Sub
L0:
90:     subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "Main.OpenHelpPDFFile")
    End Sub

    Public Sub ShowPurchaseNow()
        ExecuteShell(PURCHASE_URL)
    End Sub

    Public Sub ShowHomePage()
        ExecuteShell(PRODUCT_URL)
    End Sub

    Public Sub subCheckSupportSubscription()
        ExecuteShell(SUPPORT_URL & "&Key=" & strLicensedKey)
    End Sub

    Public Sub ShowRegister()
10:     On Error GoTo L0
20:     Dim frm As New fLicense
30:     frm.ShowDialog()
40:     RefreshRibbon()
50:     Exit Sub
L0:
60:     subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "Main.ShowRegister")
    End Sub

    Public Sub ShowAbout()
10:     On Error GoTo L0
20:     Dim strText As String
30:     strText = TOOLBARNAME & vbCrLf & fileVersion() & vbCrLf & My.Application.Info.Copyright & vbCrLf & vbCrLf
40:     If blnRegistered Then
50:         strText &= "Registered to: " & strRegisteredEmail & IIf(IsEnterpriseLicense, " (Enterprise license)", "")
60:     ElseIf blnEval Then
70:         strText &= Replace(LANG_DAYS_LEFT, "[X]", intRemainingdays)
80:     Else
90:         strText &= "The trial period has ended. " & LANG_REGISTER & "!"
100:    End If
110:    MsgBox(strText, MsgBoxStyle.Information, "About " & APP_TITLE)
120:    Exit Sub
L0:
130:    subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "Main.ShowAbout")
    End Sub

    ''' <summary>
    ''' Reads the newest version from the update page and offers it when it is newer than this
    ''' build. blnSilent: only a newer version is reported.
    ''' </summary>
    Public Sub subCheckUpgrade(ByVal blnSilent As Boolean)
10:     On Error GoTo L0
20:     Dim strLatest As String = ""
30:     Dim objClient As New System.Net.WebClient
40:     On Error Resume Next
50:     strLatest = Trim(objClient.DownloadString(ReadSettingFromRegistry("", "UpdateCheckURL", UPDATE_URL)))
60:     If Err.Number <> 0 Or strLatest = "" Then
70:         Err.Clear()
80:         If Not blnSilent Then MsgBox(CONST_NO_INTERNET_CONNECTION_AVAILABLE, MsgBoxStyle.Exclamation, APP_TITLE)
90:         Exit Sub
100:    End If
110:    On Error GoTo L0
120:    If New Version(strLatest) > My.Application.Info.Version Then
130:        If MsgBox(Replace(Replace(CONST_NEW_VERSION_AVAILABLE, "[DATE]", strLatest), "[LF]", vbCrLf), MsgBoxStyle.YesNo Or MsgBoxStyle.Question, APP_TITLE) = MsgBoxResult.Yes Then
140:            ExecuteShell(PRODUCT_URL)
150:        End If
160:    ElseIf Not blnSilent Then
170:        MsgBox(Replace(CONST_NO_NEW_VERSION_AVAILABLE, "[BUILD]", fncAppVersion()), MsgBoxStyle.Information, APP_TITLE)
180:    End If
190:    Exit Sub
L0:
200:    subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "Main.subCheckUpgrade")
    End Sub

    '*************************************************
    'Purpose: Save one Outlook item as a MSG file
    '*************************************************
    ''' <summary>
    ''' The file name by the naming option of the settings (date parts in DateFormatToUse), made a
    ''' valid Windows file name, with ".msg".
    ''' </summary>
    Public Function GetMSGFileName(ByVal objItem As Object) As String
10:     On Error GoTo L0
20:     Dim strSubject As String = "", strSender As String = "", dtReceived As Date = Now
30:     Dim strName As String = ""
40:     On Error Resume Next
50:     strSubject = Trim(objItem.Subject)
60:     strSender = Trim(objItem.SenderName)
70:     dtReceived = objItem.CreationTime
80:     If objItem.Class = Outlook.OlObjectClass.olMail Then dtReceived = objItem.ReceivedTime
90:     Err.Clear()
100:    On Error GoTo L0
110:    If strSubject = "" Then strSubject = "No Subject"
120:    Select Case objGlobalSettings.MSGNamingOption
            Case FileNamingOptions.ReceivedDataPlusSubject
130:            strName = FormatMSGDate(dtReceived) & " " & strSubject
140:        Case FileNamingOptions.ReceivedDataPlusSender
150:            strName = FormatMSGDate(dtReceived) & " " & strSender
160:        Case FileNamingOptions.AutoIncrementatlNumber
170:            strName = CStr(objGlobalSettings.GetIncrementalNumber())
180:        Case FileNamingOptions.SubjectOnly
190:            strName = strSubject
200:        Case FileNamingOptions.CurrentTimePlusSubject
210:            strName = FormatMSGDate(Now) & " " & strSubject
220:        Case FileNamingOptions.CurrentTimePlusSender
230:            strName = FormatMSGDate(Now) & " " & strSender
240:        Case FileNamingOptions.ReceivedDataPlusSenderSubject
250:            strName = FormatMSGDate(dtReceived) & " " & strSender & " " & strSubject
260:        Case FileNamingOptions.SenderPlusSubject
270:            strName = strSender & " " & strSubject
280:        Case FileNamingOptions.CurrentTimePlusSenderSubject
290:            strName = FormatMSGDate(Now) & " " & strSender & " " & strSubject
300:        Case Else
310:            strName = CStr(GetRandom(100000, 999999))
320:    End Select
330:    strName = GetValidWindowsFileName(Trim(strName))
340:    If Len(strName) > 200 Then strName = Trim(Left(strName, 200))
350:    GetMSGFileName = strName & ".msg"
360:    Exit Function
L0:
370:    subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "Main.GetMSGFileName")
    End Function

    Public Function FormatMSGDate(ByVal dtDate As Date) As String
        If Trim(objGlobalSettings.DateFormatToUse) = "" Then
            FormatMSGDate = Format(dtDate, "yyyy-MM-dd-HH-mm-ss")
        Else
            FormatMSGDate = Format(dtDate, objGlobalSettings.DateFormatToUse)
        End If
    End Function

    ''' <summary>
    ''' Saves the item as strFolder\name.msg. An existing file is kept (policy 0, nothing saved),
    ''' overwritten (1) or kept beside a new name with a random number (2). The item is marked as
    ''' exported, flagged complete and deleted after export as the settings say. Returns True when
    ''' a file was written.
    ''' </summary>
    Public Function ProcessEmail(ByVal objItem As Object, ByVal blnUserAction As Boolean, ByVal strFolder As String, ByVal blnAutomatic As Boolean, ByVal blnBatch As Boolean) As Boolean
10:     On Error GoTo L0
20:     Dim strFile As String
30:     If objItem Is Nothing Or Trim(strFolder) = "" Then Return False
40:     strFolder = fncClearEndSlash(strFolder)
50:     If Not My.Computer.FileSystem.DirectoryExists(strFolder) Then My.Computer.FileSystem.CreateDirectory(strFolder)
60:     strFile = strFolder & "\" & GetMSGFileName(objItem)
70:     If My.Computer.FileSystem.FileExists(strFile) Then
80:         Select Case objGlobalSettings.intOverwritePolicy
                Case 1
90:                 My.Computer.FileSystem.DeleteFile(strFile)
100:            Case 2
110:                strFile = strFolder & "\" & GetFileNameWithoutExtension(My.Computer.FileSystem.GetName(strFile)) & "_" & GetRandom(100000, 999999) & ".msg"
120:            Case Else
130:                Return False
140:        End Select
150:    End If
160:    objItem.SaveAs(strFile, Outlook.OlSaveAsType.olMSGUnicode)
170:    If Not My.Computer.FileSystem.FileExists(strFile) Then Return False
180:    On Error Resume Next
190:    If objGlobalSettings.DeleteItemAfterExport = 1 Then
200:        objItem.Delete()
210:    Else
220:        objItem.BillingInformation = EXPORTED_MARKER
230:        If objGlobalSettings.FlagCompleteToItem = 1 Then objItem.FlagStatus = Outlook.OlFlagStatus.olFlagComplete
240:        objItem.Save()
250:    End If
260:    Err.Clear()
270:    ProcessEmail = True
280:    Exit Function
L0:
290:    subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "Main.ProcessEmail")
    End Function

    '*************************************************
    'Purpose: Automatic output of the monitored folders
    '*************************************************
    ''' <summary>Watches the monitored folders set to output items when they are received.</summary>
    Public Sub RefreshMonitorMailFolders(ByVal blnSilent As Boolean)
10:     On Error GoTo L0
20:     Dim objMonitor As cFolderMonitor
30:     StopAutomatedMonitoring()
40:     colFolderMonitors = New Collection
50:     For Each objFolderInfo As cMonitoredFolder In objGlobalSettings.objMonitoredFolders.dicList.Values
60:         If objFolderInfo.intDays = 0 Then
70:             On Error Resume Next
80:             objMonitor = New cFolderMonitor
90:             objMonitor.objMonitoredFolder = objFolderInfo
100:            objMonitor.objItems = ounCurrNameSpace.GetFolderFromID(objFolderInfo.EntryID, objFolderInfo.StoreID).Items
110:            If Err.Number = 0 Then
120:                colFolderMonitors.Add(objMonitor)
130:            ElseIf Not blnSilent Then
140:                PopupMessage("The monitored folder '" & objFolderInfo.FolderPath & "' is not found!", APP_TITLE)
150:            End If
160:            Err.Clear()
170:            On Error GoTo L0
180:        End If
190:    Next
200:    Exit Sub
L0:
210:    subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "Main.RefreshMonitorMailFolders")
    End Sub

    Public Sub StopAutomatedMonitoring()
10:     On Error Resume Next
20:     If colFolderMonitors IsNot Nothing Then
30:         For Each objMonitor As cFolderMonitor In colFolderMonitors
40:             objMonitor.objItems = Nothing
50:         Next
60:         colFolderMonitors.Clear()
70:     End If
80:     Err.Clear()
    End Sub

    ''' <summary>
    ''' Puts out the items of the monitored folders set to "older than N days" that are older than
    ''' N days and not yet exported. Returns the number of items exported.
    ''' </summary>
    Public Function CheckForOldItemsToOutput() As Integer
10:     On Error GoTo L0
20:     Dim intExported As Integer = 0
30:     Dim objFolder As Object, objItem As Object, strOutputFolder As String, dtItem As Date
40:     If Not blnEval Then Return 0
50:     For Each objFolderInfo As cMonitoredFolder In objGlobalSettings.objMonitoredFolders.dicList.Values
60:         If objFolderInfo.intDays > 0 Then
70:             objFolder = Nothing
80:             On Error Resume Next
90:             objFolder = ounCurrNameSpace.GetFolderFromID(objFolderInfo.EntryID, objFolderInfo.StoreID)
100:            Err.Clear()
110:            On Error GoTo L0
120:            If objFolder IsNot Nothing Then
130:                strOutputFolder = GetAttachmentFolderPathSetByUser(objFolder)
140:                For Each objItem In objFolder.Items
150:                    dtItem = objItem.CreationTime
160:                    If objItem.Class = Outlook.OlObjectClass.olMail Then dtItem = objItem.ReceivedTime
170:                    If dtItem < DateAdd(DateInterval.Day, -objFolderInfo.intDays, Now) And objItem.BillingInformation <> EXPORTED_MARKER Then
180:                        If ProcessEmail(objItem, False, strOutputFolder, True, False) Then intExported += 1
190:                    End If
200:                Next
210:            End If
220:        End If
230:    Next
240:    Return intExported
L0:
250:    subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "Main.CheckForOldItemsToOutput")
    End Function

    '*************************************************
    'Purpose: Messages
    '*************************************************
    ''' <summary>Shows a message in a small window at the bottom right that closes itself.</summary>
    Public Sub PopupMessage(ByVal strMsg As String, Optional ByVal strTitle As String = APP_TITLE)
10:     On Error GoTo L0
20:     fPopupMessage = New frmPopupMessage
30:     fPopupMessage.ShowMessage(strMsg, strTitle)
40:     Exit Sub
L0:
50:     subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "Main.PopupMessage")
    End Sub

    Public Function GetLeadingZeroFormat(ByVal intNumber As Integer) As String
        GetLeadingZeroFormat = Format(intNumber, "00")
    End Function

End Module
