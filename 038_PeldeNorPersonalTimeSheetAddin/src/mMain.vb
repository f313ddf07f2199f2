' Runs the Outlook add-in's startup, launches its companion executables and applies the messages
' they send back to Outlook items and the ribbon. subMain decides at load time which section, if
' any, to open, based on the stored connection string and the network state. subLoadSection and
' subLoadSectionClient build a "||"-separated command line, replace spaces with "*", and hand it
' to subExecute, which starts an executable found in the add-in assembly's folder through
' GetAppFolderPath. Replies arrive through InterProcessMessages: numeric codes reload settings or
' the ribbon, while PUBLISH and WITHDRAW messages name a handoff file whose fields locate one
' Outlook item to tag, move or delete. The shared state is objMySettings, objAddinInstance and
' iAdminSections, and subEndClientAddin clears the module's own references.
Imports Microsoft.Office.Interop
Imports Microsoft.Office.Interop.Outlook

Imports System.IO
Imports System
Imports System.ComponentModel
Imports System.Windows.Forms

Imports PeldeNor.PersonalTimeSheetCommon
Imports PeldeNor.PersonalTimeSheetCommon.mGlobalVariables
Imports PeldeNor.PersonalTimeSheetCommon.mCommonCodes
Imports PeldeNor.PersonalTimeSheetCommon.mLicense

Imports PeldeNor.PersonalTimeSheetCommon.mDBfunctions
Imports PeldeNor.PersonalTimeSheetCommon.eAdminSections

Imports PeldeNor.PersonalTimeSheetCommon.enSearchCondition
Imports PeldeNor.PersonalTimeSheetCommon.enDateTimeValueCondition
Imports PeldeNor.PersonalTimeSheetCommon.enTagValueCondition
Imports PeldeNor.PersonalTimeSheetCommon.modErrorHandling
Imports PeldeNor.PersonalTimeSheetCommon.mFileHandling
Imports PeldeNor.PersonalTimeSheetCommon.mOutlookCode
Imports PeldeNor.PersonalTimeSheetCommon.mRedemption
Imports PeldeNor.PersonalTimeSheetCommon.mUpgrade
Imports PeldeNor.PersonalTimeSheetCommon.mDataStructure


Module mMain

    Public Const CONST_VIEWS_DROP_DOWN_RIBBON_EXPLORER = "cmdPTORibbonButtonViewsE"
    Public Const CONST_VIEWS_DROP_DOWN_COMMANDBAR_EXPLORER = "cmdPTOCommandButtonViewsI"

    ''' <summary>
    ''' Late-bound add-in object whose InvalidateRibbon and UpdateRibbons methods are called by
    ''' name, so every call is guarded by a Nothing check and it stays Nothing until it is assigned.
    ''' </summary>
    Public objAddinInstance As Object
    ''' <summary>
    ''' Created when the module is first used; subEndClientAddin closes, disposes and clears it,
    ''' which is why subMain checks it for Nothing before hiding it.
    ''' </summary>
    Public fSilentForm As fSilent = New fSilent

    Public SelectedViewID As String = ""
    ''' <summary>
    ''' Section most recently requested from a companion program; both loaders overwrite it before
    ''' building their command line.
    ''' </summary>
    Public iAdminSections As eAdminSections

    Public Sub subMain()
        ' The popup form must exist before any later step calls PopupMessage, so it is created
        ' first and kept hidden.
        On Error GoTo LocalError
        '
        fPopupMessage = New frmPopupMessage()
        '
        fPopupMessage.Visible = False
        '
        If Not fSilentForm Is Nothing Then
            '
            fSilentForm.Hide()
            '
        End If
        '
        StartRdoSession(True)
        '
        Bit64App = IsOutlook64Bit()
        '
        PopulateTPOViews()
        '
        blnAddinMode = True
        '
        WriteSettingToRegistry("", "intOutlookVersion", CStr(intOutlookVersion))
        '
        subGetLicense()
        '
        objMySettings.subGetCurrentUser()
        '
        If Trim(objMySettings.DBConnectionString) = "" Then

            ' With no connection string nothing else can work, so the configuration section is
            ' opened and the automatic client tasks are skipped.
            subLoadSection(eAdminSections.eConfigureAddin)
            '
        Else
            '
            If IsOutlookConnectedToExchange() And IsOutsideNetworkAvailable() Then
                '
                If objMySettings.ReportIemsOnDueDateLapsedAutomatically <> 0 Then
                    '
                    subLoadSectionClient(eAdminSections.eReportedLapsedItemsAutomatically)
                    '
                End If
                '
                If objMySettings.intCheckUpdate <> 0 Then

                    ' Both automatic tasks run through the client program and only when Exchange
                    ' and the outside network are both reachable; a zero setting turns each one
                    ' off on its own.
                    subLoadSectionClient(eAdminSections.eCheckUpdate)
                    '
                End If
                '
            End If
            '
        End If
        '
        On Error Resume Next
        '
        'AddOutlook toolbar
        If Not objAddinInstance Is Nothing Then
            '
            objAddinInstance.InvalidateRibbon()
            '
        End If
        '
        Err.Clear()
        '
        Exit Sub
' Errors before the ribbon step land here; errors from the ribbon refresh itself are discarded by
' the Resume Next above and the Err.Clear.
LocalError:
        '
        subGlobalErrorHandler(Err, Erl(), "Addin.Main", "")
    End Sub
    'This code generally runs for under a timer activation/OR any other request that still needs to be run
    'out of Outlook programming code.
    Public Sub subLoadSectionClient(ByVal iLocalAdminSections As eAdminSections)
        ' Starts the client program, whose command line is the section, user name and user email,
        ' and does no license check of its own.
        On Error GoTo LocalError
        '
        iAdminSections = iLocalAdminSections
        Dim strCommandLine As String = ""
        '
        strCommandLine = iAdminSections & "||" & EncodeValue(strCurrentUserName) & "||" & EncodeValue(strCurrentUserEmail)
        ' Spaces become "*" so the whole value reaches the program as one argument; a raw value
        ' such as "5||a b||c" would be passed as "5||a*b||c".
        strCommandLine = Replace(strCommandLine, " ", "*")
        '
        subExecute("PeldeNor.PersonalTimeSheetClient", strCommandLine)
        '
        Exit Sub
' The handler label names the other loader, so errors from here are reported under that name.
LocalError:
        '
        subGlobalErrorHandler(Err, Erl(), "Main.subLoadSection", "")
    End Sub
    '
    Public Sub subLoadSection(ByVal iLocalAdminSections As eAdminSections)
        ' Starts the manager program, falling back to the configuration section when the database
        ' is of the Outlook kind and no connection string is set.
        On Error GoTo LocalError
        '
        Dim strCommandLine As String = ""
        '
        If objMySettings.DBChoice = enReportTo.eOutlook And Trim(objMySettings.DBConnectionString) = "" Then
            ' The warning is shown only when the caller asked for a section other than
            ' configuration, since that request is switched to configuration without a word.
            If iLocalAdminSections <> eConfigureAddin Then
                PopupMessage("You need to first configure the Project database!", "Personal TimeSheet Common Library")
            End If
            iAdminSections = eConfigureAddin
        Else
            iAdminSections = iLocalAdminSections
        End If
        
        ' Starts True so the configuration section opens even without a valid license; every other
        ' section needs subGetLicense to succeed first.
        Dim blnRegistration As Boolean = True

        If iAdminSections <> eAdminSections.eConfigureAddin Then
            'We are good, lets validate the License if we need to validate it
            blnRegistration = subGetLicense()
        End If

        If blnRegistration Then
            ' Unlike the client line, this one also carries the Outlook version number and ends
            ' with a trailing "||".
            strCommandLine = iAdminSections & "||" & EncodeValue(strCurrentUserName) & "||" & EncodeValue(strCurrentUserEmail) & "||" & intOutlookVersion & "||"
            strCommandLine = Replace(strCommandLine, " ", "*")

            ' When the license check fails nothing is launched and the caller is not told.
            subExecute("PeldeNor.PersonalTimeSheetManager", strCommandLine)
        End If
        '
        Exit Sub
LocalError:
        '
        subGlobalErrorHandler(Err, Erl(), "Main.subLoadSection", "")
    End Sub
    'This function returns the selected items in the outlook application.
    Public Function GetCurrentSelectedItem(ByVal blnExplorer As Boolean, Optional ByVal blnAllowSelection As Boolean = False) As Object
        ' Returns one Outlook item, or the whole Selection when several are selected and
        ' blnAllowSelection is True; a multi-selection without that flag yields only its first
        ' item.
        Dim objItem As Object = Nothing
        Dim objSelection As Outlook.Selection = Nothing
        Dim objExplorer As Outlook.Explorer = Nothing
        Dim objInspector As Outlook.Inspector = Nothing
        '
        blnActionFromInspectorUI = False
        '
        'Null the object before fetching a new selected item
        '
        'Set the global variables
        On Error Resume Next
        '
        If blnExplorer Then
            '
            objExplorer = mOutlookCode.oua.ActiveExplorer
            '
            objSelection = objExplorer.Selection
            '
            If objSelection.Count > 0 Then
                '
                If objSelection.Count = 1 Then
                    '
                    objItem = objSelection.Item(1)
                    '
                Else
                    '
                    If blnAllowSelection = False Then
                        '
                        objItem = objSelection.Item(1)
                        '
                    Else
                        '
                        objItem = objSelection
                        '
                    End If
                    '
                End If
                '
            End If
            '
            '
            objSelection = Nothing
            '
            If mOutlookCode.intOutlookVersion > 14 Then
                ' Explorer and Inspector are released as COM objects only above that version
                ' number; on other versions only the reference is dropped.
                ReleaseCOMObject(objExplorer)
            End If
            '
            objExplorer = Nothing
            '
        Else
            ''
            objInspector = mOutlookCode.oua.ActiveInspector
            '
            blnActionFromInspectorUI = True
            '
            objItem = objInspector.CurrentItem
            '
            If mOutlookCode.intOutlookVersion > 14 Then
                ' blnActionFromInspectorUI was set True just before, so callers can tell that the
                ' item came from an open window rather than from the list.
                ReleaseCOMObject(objInspector)
            End If
            '
            objInspector = Nothing
            '
        End If
        '
        GetCurrentSelectedItem = objItem
        '
        Exit Function
LocalError:
        '
        Call subGlobalErrorHandler(Err, Erl(), "Main.GetCurrentSelectedItem", "")
    End Function
    '

    Public Sub InterProcessMessages(ByVal iMsg As String)
        ' Numeric text is handled as a settings or ribbon code, text containing PUBLISH or
        ' WITHDRAW as a handoff, and any other text is shown to the user as a popup.
        On Error GoTo LocalError
        '
        Dim lngMsg As Integer
        '
        If IsNumeric(iMsg) Then
            '
            On Error Resume Next
            '
            lngMsg = CInt(iMsg)
            '
            Err.Clear()
            '
            Select Case lngMsg
                ' Numeric text that cannot be converted to Integer has its error discarded, so
                ' lngMsg keeps its starting value of zero.
                Case enInterProcessMessages.eReloadSettings
                    '
                    objMySettings.ReadSettings(True)
                    '
                    If Not objAddinInstance Is Nothing Then
                        '
                        objAddinInstance.UpdateRibbons()
                        '
                    End If
                    ' The project categories are reapplied after the reload, so colour changes
                    ' made in the other program appear in Outlook.
                    LoadProjectColorCodesToOutlook()
                Case enInterProcessMessages.eReplaceCommandBar
                    '
                    If Not objAddinInstance Is Nothing Then
                        '
                        objAddinInstance.UpdateRibbons()
                        '
                    End If
                    '
                Case enInterProcessMessages.eReplaceRibbon
                    '
                    If Not objAddinInstance Is Nothing Then
                        '
                        objAddinInstance.UpdateRibbons()
                        '
                    End If
                    '
            End Select
            '
        ElseIf InStr(iMsg, "PUBLISH") > 0 Then

            ' The message must contain a "|" with the handoff file path as its second field;
            ' without one, the indexing in the called function raises an error and goes to its
            ' handler.
            UpdatePublishedItem(iMsg)
            '
            If Not objAddinInstance Is Nothing Then
                '
                objAddinInstance.UpdateRibbons()
                '
            End If
            '
        ElseIf InStr(iMsg, "WITHDRAW") > 0 Then

            ' Same "WITHDRAW|path" layout as the publish case; the ribbon is refreshed afterwards
            ' so the item's state is shown.
            WithdrawPublishedItem(iMsg)
            '
            If Not objAddinInstance Is Nothing Then
                '
                objAddinInstance.UpdateRibbons()
                '
            End If
            '
        Else

            PopupMessage(iMsg, "Personal TimeSheet Common Library")
            '
        End If
        '
        Exit Sub
LocalError:
        '
        subGlobalErrorHandler(Err, Erl(), "Main.InterProcessMessages", "")
    End Sub

    ''' <summary>
    ''' Reads a handoff file of the form "x|name|storeID|entryID|deleteflag", clears the reported
    ''' tags from the item it locates, optionally deletes that item, and then removes the file.
    ''' </summary>
    Public Function WithdrawPublishedItem(ByVal iMsg As String) As String
        On Error GoTo LocalError
        Dim strEntryID As String = ""
        Dim strStoreID As String = ""
        Dim strParentFile As String = ""
        Dim strParentName As String = ""
        Dim strArr() As String
        Dim objItem As Object
        Dim objProperties As Outlook.UserProperties
        Dim iProperty As Outlook.UserProperty
        Dim strValue As String
        Dim booDelete As Boolean = False
        '
        strArr = Split(iMsg, "|")
        ' The message has the form "WITHDRAW|path", so field 1 is the path of the handoff file.
        strParentFile = strArr(1)
        '
        If strParentFile <> "" Then
            ''
            If My.Computer.FileSystem.FileExists(strParentFile) Then
                ''
                strValue = My.Computer.FileSystem.ReadAllText(strParentFile)
                '
                If strValue <> "" Then

                    strArr = Split(strValue, "|")
                    strParentName = strArr(1)
                    strStoreID = strArr(2)
                    strEntryID = strArr(3)
                    ' The fifth field is text converted implicitly to Boolean, so it must read as
                    ' True or False, or the conversion error goes to the handler.
                    booDelete = strArr(4)
                    '
                    objItem = Nothing
                    '
                    On Error Resume Next
                    ' A stale or unknown ID raises an error here; it is swallowed so that objItem
                    ' stays Nothing and the item step is skipped.
                    objItem = ounCurrNameSpace.GetItemFromID(strStoreID, strEntryID)
                    '
                    Err.Clear()
                    On Error GoTo LocalError
                    '
                    If Not objItem Is Nothing Then
                        '
                        Call EmptyReportedTagsFromItem(objItem)
                        ' The tags are cleared before the deletion, so a failed delete still
                        ' leaves the item unmarked; errors from Delete are ignored.
                        If booDelete Then
                            On Error Resume Next
                            objItem.Delete()
                            Err.Clear()
                        End If
                        '
                    End If
                    '
                End If
                ''
                ' one argument: Mono's three-argument DeleteFile looks for a directory and fails
                My.Computer.FileSystem.DeleteFile(strParentFile)
            End If
        End If
        '
        Exit Function
LocalError:
        '
        subGlobalErrorHandler(Err, Erl(), "Main.WithdrawPublishedItem", "")
    End Function
    '
    Public Function UpdatePublishedItem(ByVal iMsg As String) As String
        ' Reads a handoff file of the form "x|reportID|storeID|entryID", stamps the report ID on
        ' the item, marks it complete, copies it to the public folder and may move it to a
        ' subfolder.
        On Error GoTo LocalError
        '
        Dim strEntryID As String = ""
        Dim strStoreID As String = ""
        Dim strReportID As String = ""
        Dim strParentFile As String = ""
        Dim strArr() As String
        Dim objItem As Object
        Dim objProperties As Outlook.UserProperties
        '
        strArr = Split(iMsg, "|")
        ' When the file does not exist nothing happens and the file path is simply ignored.
        strParentFile = strArr(1)
        '
        If strParentFile <> "" Then
            ''
            If My.Computer.FileSystem.FileExists(strParentFile) Then
                ''
                Dim strValue As String = My.Computer.FileSystem.ReadAllText(strParentFile)
                '
                If strValue <> "" Then
                    '
                    strArr = Split(strValue, "|")
                    strReportID = strArr(1)
                    strStoreID = strArr(2)
                    strEntryID = strArr(3)
                    '
                    objItem = Nothing
                    '
                    On Error Resume Next
                    objItem = ounCurrNameSpace.GetItemFromID(strStoreID, strEntryID)
                    '
                    Err.Clear()
                    ' From here on, an error in any item step jumps to the handler and skips the
                    ' DeleteFile call, so the handoff file stays on disk.
                    On Error GoTo LocalError
                    '
                    If Not objItem Is Nothing Then
                        '
                        objProperties = objItem.UserProperties
                        '
                        Call mDataStructure.TagReportIDToItem(objItem, objProperties, strReportID)
                        '
                        Call mDataStructure.MarkCompleteToReportedTaskItem(objItem)
                        '
                        Call CopyItemToPublicFolder(objItem)
                        '
                        If objMySettings.ReportedItemsToSubFolder <> 0 And objItem.IsRecurring = False Then
                            ' The parent lookup is guarded on its own, so an item whose Parent
                            ' cannot be read stays where it is instead of raising an error.
                            Dim objParent As Outlook.MAPIFolder = Nothing
                            On Error Resume Next
                            objParent = objItem.Parent
                            Err.Clear()
                            On Error GoTo LocalError
                            If Not objParent Is Nothing Then
                                Call MoveReportedItemToSubfolder(objParent, objItem)
                            End If
                        End If
                        '
                    End If
                    '
                End If
                ' one argument: Mono's three-argument DeleteFile looks for a directory and fails
                My.Computer.FileSystem.DeleteFile(strParentFile)
            End If
        End If
        '
        Exit Function
LocalError:
        '
        subGlobalErrorHandler(Err, Erl(), "Main.UpdatePublishedItem", "")
    End Function
    '
    Public Sub MoveToDraftAndBackToOpenFolder()
        ' Moves the selected appointment into the Drafts folder and then back into the folder it
        ' came from; any other kind of selection is not moved.
        On Error GoTo LocalError
        Dim objSelectedItem As Object = Nothing
        Dim objMovedItem As Object = Nothing
        Dim objMailFolder As Outlook.MAPIFolder = Nothing
        Dim objOriginalMailFolder As Outlook.MAPIFolder = Nothing
        '
        objSelectedItem = GetCurrentSelectedItem(True)
        '
        If objSelectedItem IsNot Nothing Then
            '
            If TypeOf (objSelectedItem) Is Outlook.AppointmentItem Then
                '
                objMailFolder = ounCurrNameSpace.GetDefaultFolder(Outlook.OlDefaultFolders.olFolderDrafts)
                '
                If objMailFolder IsNot Nothing Then

                    '
                    objOriginalMailFolder = objSelectedItem.Parent
                    '
                    If objOriginalMailFolder Is Nothing Then
                        objOriginalMailFolder = objSelectedItem.Parent.Parent
                    End If
                    If objOriginalMailFolder IsNot Nothing Then
                        '
                        objMovedItem = objSelectedItem.Move(objMailFolder)
                        '
                        On Error GoTo LocalError
                        '
                        If objMovedItem IsNot Nothing Then
                            '
                            If objOriginalMailFolder IsNot Nothing Then
                                '
                                objSelectedItem = objMovedItem.Move(objOriginalMailFolder)
                                '
                            End If
                            '
                        End If
                        '
                    End If

                Else
                    MsgBox("3")
                End If
                '
                objMailFolder = Nothing
                '
                ReleaseCOMObject(objMovedItem)
                ' The moved copy is released here; objSelectedItem, which now holds the result of
                ' the second move, is released at the end.
                objMovedItem = Nothing
                '
                objOriginalMailFolder = Nothing
                '
            Else
                MsgBox("2")
            End If
        Else
            MsgBox("1")
        End If
        '
        '
        ReleaseCOM(objSelectedItem)

        objSelectedItem = Nothing

        Exit Sub
LocalError:
        '
        subGlobalErrorHandler(Err, Erl(), "CaseHelper.MoveToDraftAndBackToOpenFolder", "")
    End Sub
    ''' <summary>
    ''' For each project, sets the colour of the Outlook category that has the project's list name,
    ''' or adds that category with the project's colour code if it does not exist.
    ''' </summary>
    Public Sub LoadProjectColorCodesToOutlook()
        On Error GoTo LocalError
        '
        Dim objVar As Object
        '
        If objMySettings.AddProjectColorCodes Then
            '
            ''When Outlook 2003 or below is loaded then why bother.
            '
            If intOutlookVersion >= enOutlookVersion.eOutlook2007 Then
                '
                If Not ounCurrNameSpace Is Nothing Then
                    '
                    Dim objTaskPerProject As cTasksPerProject

                    ' Errors for single projects are ignored, so one bad name or colour does not
                    ' stop the rest of the list from being applied.
                    If objMySettings.MyProjectsTasks.dicList.Count > 0 Then
                        '
                        On Error Resume Next
                        '
                        For Each objTaskPerProject In objMySettings.MyProjectsTasks.dicList.Values
                            If Not objTaskPerProject Is Nothing Then
                                If Not ounCurrNameSpace.Categories.Item(objTaskPerProject.Project.ListName) Is Nothing Then
                                    objVar = ounCurrNameSpace.Categories.Item(objTaskPerProject.Project.ListName)
                                    objVar.Color = objTaskPerProject.Project.intColorCode
                                Else
                                    ounCurrNameSpace.Categories.Add(objTaskPerProject.Project.ListName, objTaskPerProject.Project.intColorCode)
                                End If
                            End If
                        Next
                        '
                    End If
                    objTaskPerProject = Nothing
                End If
            End If
            '
        End If
        '
        Exit Sub
LocalError:
        '
        subGlobalErrorHandler(Err, Erl(), "Main.LoadProjectColorCodesToOutlook", "")
    End Sub

    '
    Public Sub OpenHelpFile()
        ' Opens PersonalTimeSheet.pdf from the add-in's folder; if the file is not there, nothing
        ' happens and no message is shown.
        On Error GoTo LocalError
        '
        Dim strPath As String = GetAppFolderPath()
        '
        strPath = fncClearEndSlash(strPath) & "\PersonalTimeSheet.pdf"
        ''
        If My.Computer.FileSystem.FileExists(strPath) Then
            ''
            ExecuteShell(strPath)
            ''
        End If
        '
        Exit Sub
LocalError:
        '
        subGlobalErrorHandler(Err, Erl(), "Main.OpenHelpFile", "")
    End Sub
    '
    Public Sub subEndAddin()
        '
    End Sub
    '
    Public Sub VideoTutorialPage()
        '
        Call mUrl.VideoUrl()
        '
    End Sub

    Public Sub HomePage()
        '
        Call mUrl.ProductUrl()
        '
    End Sub

    Public Sub ShowAbout()
        '
        Dim objfAbout As New fAbout()
        ' Shown modally, so the calling code waits until the About form is closed.
        objfAbout.ShowDialog()
        '

    End Sub

    ''' <summary>
    ''' The executable must lie next to the add-in assembly; if Process.Start fails, the error goes
    ''' to the handler and nothing is returned to the caller.
    ''' </summary>
    Public Sub subExecute(ByVal strApp As String, ByVal strCommand As String)
        '
        On Error GoTo LocalError
        '
        Dim strPath As String = GetAppFolderPath()
        ' Companion programs must sit in the same folder as this assembly, for example
        ' "folder\PeldeNor.PersonalTimeSheetManager.exe".
        Dim strFullPath As String = fncClearEndSlash(strPath) & "\" & strApp & ".exe"
        '
        System.Diagnostics.Process.Start(strFullPath, strCommand)
        '
        Exit Sub
LocalError:
        '
        subGlobalErrorHandler(Err, Erl(), "FileModule.subExecute", "")
    End Sub
    '
    Public Function GetAppFolderPath() As String
        ' CodeBase is a file URI; Uri.LocalPath turns it into a file system path before the
        ' separators are set.
        On Error GoTo LocalError
        '
        Dim strPath As String = ""
        '
        strPath = Reflection.Assembly.GetExecutingAssembly.CodeBase
        '
        strPath = New Uri(strPath).LocalPath
        strPath = Replace(strPath, "/", "\")
        ' The result is passed through fncGetFolderPath, and callers append a file name to what it
        ' returns; on error the function returns an empty string.
        strPath = fncGetFolderPath(strPath)
        '
        GetAppFolderPath = strPath
        '
        Exit Function
LocalError:
        '
        subGlobalErrorHandler(Err, Erl(), "FileModule.GetAppFolderPath", "")
    End Function
    '
    Public Sub subLoadOLAPStatistics()
        ' Starts the statistics program with a connection string and the encoded user name, but
        ' only after a license check and a reachability test of the database.
        On Error GoTo LocalError
        '
        Dim strParams As String
        Dim strConnectString As String
        Dim blnReturn As Boolean = False
        '
        blnReturn = subGetLicense()
        '
        If blnReturn Then
            '
            strConnectString = objMySettings.DBConnectionString
            '
            If strConnectString <> "" Then
                '
                'If Jet then check if file exists, if not prompt the user...
                If objMySettings.DBChoice = enReportTo.eOutlook Then
                    '
                    Dim strPath As String = ""
                    '
                    strPath = fncClearEndSlash(strConnectString) & "\PersonalTimeSheet.mdb"
                    '
                    If My.Computer.FileSystem.FileExists(strPath) Then
                        ' For the Outlook kind of database, the stored connection string is a
                        ' folder holding PersonalTimeSheet.mdb, and the provider string is chosen
                        ' by Outlook version: Jet 4.0 before 2007, ACE 12.0 from 2007 on.
                        If intOutlookVersion < enOutlookVersion.eOutlook2007 Then
                            strConnectString = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & strPath
                        Else
                            strConnectString = "Provider=Microsoft.ACE.OLEDB.12.0;Data Source=" & strPath
                        End If
                    Else
                        ' A missing database file stops the launch with a message rather than
                        ' starting the program with a path that does not exist.
                        Dim strName As String = GetDatabaseName()
                        '
                        subSendMessage(strName & " is Offline or Not Accessible at this point! Check 'Projects Data Source' for more information")
                        Exit Sub
                    End If
                Else
                    ' Any other database kind is checked through CheckIfSQLServerOffline, and an
                    ' offline result stops the launch with the same message.
                    If CheckIfSQLServerOffline(False) Then
                        Dim strName As String = GetDatabaseName()
                        subSendMessage(strName & " is Offline or Not Accessible at this point! Check 'Projects Data Source' for more information")
                        Exit Sub
                    End If

                End If
                '
                strParams = strConnectString & "|" & EncodeValue(strCurrentUserName)
                ' Spaces in the connection string are replaced too, so a source path such as
                ' "C:\My Data" reaches the program as "C:\My*Data".
                strParams = Replace(strParams, " ", "*")
                '
                subExecute("PeldeNor.PersonalTimeSheetStatistics", strParams)
                '
            Else
                '
                subSendMessage("Please configure the database connectivity first before running statistical tool!")
                '
            End If
            '
        End If
        '
        Exit Sub
LocalError:
        '
        subGlobalErrorHandler(Err, Erl(), "Main.subLoadOLAPStatistics", "")
    End Sub
    '
    Public Sub subKillAllTITProcesses()
        On Error GoTo LocalError
        '
        'Kill all TPO processes that are started from the current instance of the Outlook Parent window
        '
        Call KillAllProcesses("PeldeNor.PersonalTimeSheetClient")
        ' Each companion program that the add-in can start is stopped by name, including any
        ' copies still running from earlier requests.
        Call KillAllProcesses("PeldeNor.PersonalTimeSheetManager")
        Call KillAllProcesses("PeldeNor.PersonalTimeSheetStatistics")
        '
        Exit Sub
LocalError:
        '
        subGlobalErrorHandler(Err, Erl(), "Main.subKillAllTITProcesses", "")
    End Sub
    '
    Public Sub subKBSite()
        '
        Dim strUrl As String = "https://www.timesheet-vendor.example/kb/category/timesheet-for-outlook/"
        '
        ExecuteShell(strUrl)
        '
    End Sub

    '
    '==========================================================================================
    Public Sub subEndClientAddin()
        ' Errors are ignored so that every reference is cleared even if closing the form fails.
        On Error Resume Next
        '
        objAddinInstance = Nothing

        If Not fSilentForm Is Nothing Then
            fSilentForm.Close()
            fSilentForm.Dispose()
            fSilentForm = Nothing
        End If

        ' After this, subMain can run again, since it rebuilds the popup form and checks the
        ' silent form for Nothing.
        fPopupMessage = Nothing
        '
        Err.Clear()
    End Sub


    Public Sub ShowRegister()
        On Error GoTo LocalError

        Dim objfLicense As New fLicense

        ' Shown modally; any change to the license state happens inside that form.
        objfLicense.ShowDialog()

        Exit Sub
LocalError:
        subGlobalErrorHandler(Err, Erl(), "Toolbar.ShowRegister", "")
    End Sub
    Public Sub ShowSupportSubscription()
        On Error GoTo LocalError
        Dim strUrl As String = "https://www.timesheet-vendor.example/help/AppSupportSubscription.php?App=PTO"
        '
        If blnRegistered Then
            ' The page address gains email and key parameters only when registered and both values
            ' are non-empty; Uri.EscapeDataString keeps characters such as "@" and "+" from
            ' breaking the query.
            If strRegisteredEmail <> "" And strLicensedKey <> "" Then
                Dim appCode As String = "PTO"
                strUrl = "https://www.timesheet-vendor.example/help/AppSupportSubscription.php?App=" & appCode & "&Email=" & Uri.EscapeDataString(strRegisteredEmail) & "&Key=" & Uri.EscapeDataString(strLicensedKey)

            End If
        End If
        '
        ExecuteShell(strUrl)
        '
        Exit Sub
LocalError:
        subGlobalErrorHandler(Err, Erl(), "License.ShowSupportSubscription", "")
    End Sub

End Module
