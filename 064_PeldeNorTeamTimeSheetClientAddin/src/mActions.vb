' Copied from the database twin (086) and pointed at the SharePoint line's client (034): the add-in's
' actions (publish, withdraw, untag, fields, review) hand the selected items to
' PeldeNor.TeamTimeSheetClientSP, which writes them to the team's SharePoint lists.
Imports Microsoft.Office.Interop
Imports Microsoft.Office.Interop.Outlook
Public Module mActions
    Public Function TagProjectToItem(ByRef ouiItem As Object, strFieldName As String, strFieldValue As String, Optional blnSave As Boolean = True) As Boolean
        On Error GoTo L1

        Dim oui As UserProperty
        Dim blnCheckOutlookCategories As Boolean = False

        On Error Resume Next
        ' A missing property may raise an error or return Nothing. Either way the error is cleared
        ' so the Add below can run.
        oui = ouiItem.UserProperties.Item(strFieldName)
        Err.Clear()

        If oui Is Nothing Then
            On Error Resume Next
            ' The third argument True also adds the field to the folder's fields. A failure leaves
            ' oui as Nothing, and then nothing is written or saved.
            oui = ouiItem.UserProperties.Add(strFieldName, OlUserPropertyType.olText, True)
            Err.Clear()
        End If

        On Error GoTo L1
        If oui Is Nothing = False Then
            oui.Value = strFieldValue

            If UCase(strFieldName) = UCase("ProjectValue") Then
                If strFieldValue <> "" Then
                    If objMySettings.TagProjectToCategories Then
                        blnCheckOutlookCategories = True
                    End If
                End If
            ElseIf UCase(strFieldName) = UCase("ActivityValue") Then
                If strFieldValue <> "" Then
                    If strFieldValue <> "" Then
                        ' An activity goes into Categories only when the item already has a
                        ' project. Callers that set both must write ProjectValue before
                        ' ActivityValue.
                        Dim strProject As String = Trim(GetFieldValueFromItem(ouiItem, "ProjectValue", VariantType.String, False))
                        If strProject <> "" Then
                            If objMySettings.TagTaskToCategories Then
                                blnCheckOutlookCategories = True
                            End If
                        End If
                    End If
                End If
            End If

            ' Occurrences of a recurring series never get their Categories changed here; only the
            ' user property is written.
            If IsRecurrenceAppointmentOccurence(ouiItem) = False Then
                If blnCheckOutlookCategories Then
                    Dim strCategories As String
                    Dim blnCategoriesContainsValue As Boolean = False

                    strCategories = ouiItem.Categories

                    If strCategories <> "" Then
                        Dim arrCategories As Object
                        Dim strAllCategories As String

                        ' Each comma-separated piece is compared whole and case-insensitively.
                        ' With "A,B" and the value "b", nothing is added.
                        arrCategories = Split(strCategories, ",")
                        For Each strAllCategories In arrCategories
                            If UCase(strAllCategories) = UCase(strFieldValue) Then
                                blnCategoriesContainsValue = True
                                Exit For
                            End If
                        Next
                    End If

                    If blnCategoriesContainsValue = False Then
                        If strCategories = "" Then
                            strCategories = strFieldValue
                        Else
                            ' The new value goes in front. Tagging "P1" onto "X,Y" gives "P1,X,Y".
                            strCategories = strFieldValue + "," + strCategories
                        End If
                        On Error Resume Next
                        ouiItem.Categories = strCategories
                        Err.Clear()
                    End If
                End If
            End If

            On Error GoTo L1
            If blnSave Then
                On Error Resume Next
                ouiItem.Save()

                ' Error 287 is passed over silently. Any other nonzero error from Save shows the
                ' permission message, and the function still returns True.
                If Err.Number <> 287 And Err.Number <> 0 Then
                    PopupMessage("There seems to be permission issue in saving the item!" + vbCrLf + "Please review permission and try again!", "Team TimeSheet Common Library")
                End If

                Err.Clear()
            End If
        End If

        ' This is True on the normal path even if the property couldn't be created or the save
        ' failed. Only the L1 path leaves the default False.
        TagProjectToItem = True

        oui = Nothing

        Exit Function

L1:
        Call subGlobalErrorHandler(Err, Erl, "Actions.TagProjectToItem", "")
    End Function

    Private Function IsCustomField(strFieldName As String) As Boolean
        On Error GoTo L0

        Dim blnIsCustomField As Boolean = False

        If objMySettings.objCustomLists.DicList.ContainsKey(strFieldName) Then
            Dim objList As cCustomList
            objList = objMySettings.objCustomLists.DicList.Item(strFieldName)
            blnIsCustomField = True
        End If

        IsCustomField = blnIsCustomField

        Exit Function
L0:
        Call subGlobalErrorHandler(Err, Erl, "Actions.IsCustomField", "")
    End Function

    Public Sub TagProjectValueToItem(blnExplorer As Boolean, strProjectValue As String, Optional strActivity As String = "")
        On Error GoTo L0

        blnProcessing = True

        Dim oui As Object = GetCurrentSelectedItem(blnExplorer, False)
        Dim strEntryID As String = ""
        If oui Is Nothing = False Then
            strEntryID = oui.EntryID
        End If

        oui = Nothing

        ' For a known project, an activity that isn't in that project's task list is cleared
        ' before the project is written.
        If objMySettings.Projects.dicList.ContainsKey(Trim(strProjectValue)) Then
            ' The per-project task lists are loaded on demand by rereading the settings when they
            ' are empty.
            If objGlobalSettings.AllTasksProjects.Count = 0 Then
                objMySettings.ReadSettings()
            End If
            Dim objTasks As cSingleList
            ' A project with no task list leaves objTasks as Nothing, and then the current
            ' activity is kept.
            On Error Resume Next
            objTasks = objGlobalSettings.AllTasksProjects.Item(Trim(strProjectValue))
            Err.Clear()
            If objTasks Is Nothing = False Then
                If objTasks.dicList.ContainsKey(strActivity) = False Then
                    TagProjectToItem(oui, "ActivityValue", "")
                End If
            End If
            objTasks = Nothing
        End If

        TagProjectToItem(oui, "ProjectValue", strProjectValue)

        ' Clearing the project also clears the activity, so an activity never stays without a
        ' project.
        If strProjectValue = "" Then
            TagProjectToItem(oui, "ActivityValue", "")
        End If

        blnProcessing = False

        Exit Sub

L0:
        Call subGlobalErrorHandler(Err, Erl, "Main.TagProjectValueToItem", "")
    End Sub

    Public Sub TagTaskValueToItem(blnExplorer As Boolean, strTask As String)
        On Error GoTo L0

        Dim oui As Object = Nothing
        Dim strEntryID As String = ""
        oui = GetCurrentSelectedItem(blnExplorer, False)
        If oui Is Nothing = False Then
            strEntryID = oui.EntryID
        End If

        oui = Nothing

        ' With nothing selected there is no EntryID, and nothing is tagged.
        If strEntryID = "" Then
            Exit Sub
        End If

        TagProjectToItem(oui, "ActivityValue", strTask)
        Exit Sub

L0:
        Call subGlobalErrorHandler(Err, Erl, "Main.TagTaskValueToItem", "")
    End Sub

    ''' <summary>
    ''' The team line keeps its licence in the settings list of its SharePoint site (cDBSettings), so
    ''' those settings are read once before the licence check; with no settings site configured the
    ''' client is sent to its data source settings instead, and nothing is done.
    ''' </summary>
    Private Function IsLicensed() As Boolean
10:     On Error GoTo L0
20:     If Trim(mGlobalVariables.objMySettings.SharePointSettingsSiteURL) = "" Then
30:         subLoadSection(eAdminSections.AdminSettings)
40:         Return False
        End If
50:     If mGlobalVariables.objGlobalSettings Is Nothing Then
60:         mGlobalVariables.objGlobalSettings = New cDBSettings
70:         If Not mGlobalVariables.objGlobalSettings.LoadGlobalSettings() Then
80:             mGlobalVariables.objGlobalSettings = Nothing
90:             Return False
            End If
        End If
100:    Return subGetLicense()
L0:
110:    Call subGlobalErrorHandler(Err, Erl, "Main.IsLicensed", "")
        Return False
    End Function

    Public Sub ReviewPublishedTimeSheets()
        On Error GoTo L0
        If IsLicensed() = False Then
            Exit Sub
        End If

        Dim strCalendarID As String = ""
        Dim objCalendar As MAPIFolder = Nothing

        ' A missing explorer or folder raises an error that is cleared, which leaves objCalendar
        ' as Nothing.
        On Error Resume Next
        objCalendar = oua.ActiveExplorer.CurrentFolder
        Err.Clear()

        If objCalendar Is Nothing = False Then
            On Error Resume Next
            strCalendarID = objCalendar.StoreID
            Err.Clear()

            On Error GoTo L0
            ' An empty StoreID means the folder couldn't be resolved, and then no form is opened.
            If strCalendarID <> "" Then
                ' The member reviews his published time sheets in the client's search window.
                mMain.subLoadSection(eAdminSections.SearchReportedItems)
            End If
        End If

        objCalendar = Nothing

        Exit Sub

L0:
        Call subGlobalErrorHandler(Err, Erl, "Main.ReviewPublishedTimeSheets", "")
    End Sub

    Public Sub PublishItemsToSharePointBatch(ByVal publishDuration As ePublishDuration)
        On Error GoTo L0
        If IsLicensed() = False Then
            Exit Sub
        End If

        Dim strCalendarID As String = ""
        Dim objCalendar As MAPIFolder = Nothing

        ' Folder rules are checked before the form opens, so a disallowed folder never shows the
        ' batch dialog.
        If IsValidFolder(True) = False Then
            Exit Sub
        End If

        On Error Resume Next
        objCalendar = oua.ActiveExplorer.CurrentFolder
        Err.Clear()

        If objCalendar Is Nothing = False Then
            On Error Resume Next
            strCalendarID = objCalendar.StoreID
            Err.Clear()

            On Error GoTo L0
            If strCalendarID <> "" Then
                If publishDuration = ePublishDuration.ecycCalenderEcustom Then
                    ReportItemsToDB(True)
                Else
                    ReportFolderItemsOfPeriod(objCalendar, publishDuration)
                End If
            End If
        End If

        objCalendar = Nothing

        Exit Sub

L0:
        Call subGlobalErrorHandler(Err, Erl, "Main.PublishItemsToSharePointBatch", "")
    End Sub


    Public Sub CloseInspector(strItemEntryID As String)
        'To close Outlook item and discard changes
        On Error GoTo L0

        Dim oInsp As Object

        ' Inspectors are matched by EntryID, and only the first match is closed. Any unsaved
        ' changes in it are discarded.
        If oua.Inspectors.count > 0 Then
            For Each oInsp In oua.Inspectors
                If oInsp.CurrentItem.EntryID = strItemEntryID Then
                    oInsp.Close(OlInspectorClose.olDiscard)
                    Exit For
                End If
            Next
        End If

        oInsp = Nothing

        Exit Sub

L0:
        Call subGlobalErrorHandler(Err, Erl, "Main.CloseInspector", "")
    End Sub

    Public Sub subEmptyPublishedTagsFromOutlookItems(blnExplorer As Boolean, Optional objPreviewedItem As Object = Nothing)
        On Error GoTo L0

        Dim oui As Object
        Dim objCurrentSelection As Object
        Dim strReportedID As String = ""
        Dim strReportURL As String = ""
        Dim reply As MsgBoxResult

        ' A failure while getting the selection leaves it as Nothing, and the sub exits quietly.
        On Error Resume Next
        If objPreviewedItem Is Nothing = False Then
            On Error Resume Next
            objCurrentSelection = objPreviewedItem
        Else
            objCurrentSelection = GetCurrentSelectedItem(blnExplorer, True)
        End If

        If objCurrentSelection Is Nothing Then
            Exit Sub
        End If

        On Error GoTo L0

        ' A multi-item selection gets a single confirmation for all items. Items without a
        ' ReportedID are skipped without a message.
        If TypeOf objCurrentSelection Is Selection Then
            If objCurrentSelection Is Nothing Then
                Exit Sub
            Else
                If objCurrentSelection.Count > 0 Then
                    reply = MsgBox("Are you sure you want to unlink all references to the reported timesheets, and reset these Outlook items (" & objCurrentSelection.Count & ")?", MsgBoxStyle.YesNo + MsgBoxStyle.Information, "Team TimeSheet Common Library")

                    If reply = MsgBoxResult.Yes Then
                        For Each oui In objCurrentSelection
                            strReportedID = GetFieldValueFromItem(oui, "ReportedID", VariantType.String, False)
                            If strReportedID <> "" Then
                                EmptyReportedTagsFromItem(oui)
                            End If
                        Next
                    End If
                End If
            End If
        Else
            reply = MsgBox("Are you sure you want to unlink the reference to the reported timesheet, and reset this Outlook item?", MsgBoxStyle.YesNo + MsgBoxStyle.Information, "Team TimeSheet Common Library")

            If reply = MsgBoxResult.Yes Then
                strReportedID = GetFieldValueFromItem(objCurrentSelection, "ReportedID", VariantType.String, False)
                If strReportedID <> "" Then
                    EmptyReportedTagsFromItem(objCurrentSelection)
                End If
            End If
        End If

        objCurrentSelection = Nothing

        Exit Sub

L0:
        Call subGlobalErrorHandler(Err, Erl, "Main.subEmptyPublishedTagsFromOutlookItems", "")
    End Sub


    ''' <summary>
    ''' Returns False and tells the user when the current folder may not be used for publishing.
    ''' </summary>
    Public Function IsValidFolder(blnFromExplporer As Boolean) As Boolean
        On Error GoTo L1

        Dim blnValid As Boolean = True
        Dim objFolder As Object = Nothing

        If blnFromExplporer Then
            objFolder = oua.ActiveExplorer.CurrentFolder
        Else
            On Error Resume Next
            ' In an inspector the item's parent folder is used. If that is Nothing, the
            ' grandparent is tried next.
            objFolder = oua.ActiveInspector.CurrentItem.parent
            If objFolder Is Nothing Then
                objFolder = oua.ActiveInspector.CurrentItem.parent.parent
            End If
            Err.Clear()
        End If

        On Error Resume Next
        If objFolder Is Nothing = False Then
            If TypeOf objFolder Is MAPIFolder Then
                ' Only appointment and task folders that aren't the default folder are rejected.
                ' Any other folder type, or a folder that can't be determined, counts as valid.
                If objFolder.DefaultItemType = Microsoft.Office.Interop.Outlook.OlItemType.olAppointmentItem And Not IsDefaultFolder(objFolder) Then
                    blnValid = False
                    PopupMessage("You can't publish timesheets from this Calendar as you had limited it to your default Calendar only!", "Team TimeSheet Common Library")
                ElseIf objFolder.DefaultItemType = Microsoft.Office.Interop.Outlook.OlItemType.olTaskItem And Not IsDefaultFolder(objFolder) Then
                    blnValid = False
                    PopupMessage("You can't publish timesheets from this Task folder as you had limited it to your default Task folder only!", "Team TimeSheet Common Library")
                End If
            End If
        End If

        Err.Clear()
        Return blnValid

        Exit Function

L1:
        Call subGlobalErrorHandler(Err, Erl, "Main.IsValidFolder", "")
    End Function

    ''' <summary>
    ''' Same folder rule as above, but for a given folder and without messages.
    ''' </summary>
    Public Function IsValidFolder(oufCurrentSelectFolder As Object) As Boolean
        On Error GoTo L0

        Dim blnValid As Boolean = True

        If oufCurrentSelectFolder Is Nothing = False Then
            If TypeOf oufCurrentSelectFolder Is MAPIFolder Then
                If oufCurrentSelectFolder.DefaultItemType = Microsoft.Office.Interop.Outlook.OlItemType.olAppointmentItem And Not IsDefaultFolder(oufCurrentSelectFolder) Then
                    blnValid = False
                ElseIf oufCurrentSelectFolder.DefaultItemType = Microsoft.Office.Interop.Outlook.OlItemType.olTaskItem And Not IsDefaultFolder(oufCurrentSelectFolder) Then
                    blnValid = False
                End If
            End If
        End If

        Return blnValid

        Exit Function

L0:
        Call subGlobalErrorHandler(Err, Erl, "Main.IsValidFolder", "")
    End Function

    ''' <summary>
    ''' Stops early on a failed license check or a disallowed folder. The confirmation is asked only
    ''' when the setting requires it.
    ''' </summary>
    Public Sub ReportItemsToDB(blnFromExplporer As Boolean, Optional ByVal objPreviewedItem As Object = Nothing)
        On Error GoTo L0
        If IsLicensed() = False Then
            Exit Sub
        End If

        If IsValidFolder(blnFromExplporer) = False Then
            Exit Sub
        End If

        Dim objOutlookItems As Object

        If objPreviewedItem Is Nothing = False Then
            On Error Resume Next
            objOutlookItems = objPreviewedItem
        Else
            objOutlookItems = GetCurrentSelectedItem(blnFromExplporer, True)
        End If

        On Error GoTo L0
        If objOutlookItems Is Nothing = False Then
            Dim strFolderID As String
            Dim reply As MsgBoxResult = MsgBoxResult.Yes
            If objMySettings.AskForConfirmationBeforeReporting Then
                reply = MsgBox("Are you sure you want to report the selected item(s) to the timesheet SharePoint list?", MsgBoxStyle.YesNo + MsgBoxStyle.Question, "Team TimeSheet Common Library")
            End If

            If reply = MsgBoxResult.Yes Then
                On Error Resume Next
                ' The StoreID is tried from the item's folder first, then from the series' folder
                ' through the recurrence pattern, and last from the explorer's current folder.
                ' Reporting stops if all three are empty.
                strFolderID = objOutlookItems.Parent.StoreID
                Err.Clear()

                If strFolderID = "" Then
                    On Error Resume Next
                    strFolderID = objOutlookItems.GetRecurrencePattern.Parent.Parent.StoreID
                    Err.Clear()
                End If

                If strFolderID = "" Then
                    On Error Resume Next
                    strFolderID = oua.ActiveExplorer.CurrentFolder.StoreID
                    Err.Clear()
                End If

                If strFolderID <> "" Then
                    ReportToDB(strFolderID, objOutlookItems)
                End If
            End If

            objOutlookItems = Nothing
        End If

        Exit Sub

L0:
        Call subGlobalErrorHandler(Err, Erl, "Main.ReportItemsToDB", "")
    End Sub

    ''' <summary>
    ''' Collects the reportable items from a Selection or a single item and passes them to the
    ''' external client program in one call. Every problem is gathered into a single dialog
    ''' afterwards.
    ''' </summary>
    Public Sub ReportToDB(strFolderID As String, ouiSelection As Object)
        On Error GoTo L0

        Dim strArgument As String = ""
        Dim oui As Object
        Dim arrIDs As String = ""
        Dim strWarningMsg As String = ""
        Dim strWarningMsgs As String = ""
        Dim strRecurringDateTime As String = ""

        On Error Resume Next
        If ouiSelection Is Nothing Then
            Exit Sub
        End If
        Err.Clear()

        On Error GoTo L0
        If TypeOf ouiSelection Is Selection Then
            ' When multiple-item reporting is switched off, only the first selected item is
            ' processed (Selection is 1-based), and the rest are ignored without a warning.
            If objMySettings.DontAllowMultipleItemsReporting = False Then
                For Each oui In ouiSelection
                    On Error Resume Next
                    ' Each item is saved before it is checked, so the values checked and the
                    ' stored item sent by EntryID agree. A failing save is ignored.
                    oui.Save()
                    Err.Clear()

                    On Error GoTo L0

                    strRecurringDateTime = ""
                    ' Checks run in this order: private, then recurring, then mandatory fields. An
                    ' item failing any check adds a warning and is left out of arrIDs.
                    If CheckPrivateItem(oui) Then
                        If CheckRecurrenceItem(oui) Then
                            strWarningMsg = AllMandatoryFieldsFilled(oui)
                            If strWarningMsg = "" Then
                                If IsRecurrenceAppointmentOccurence(oui) Then
                                    ' All occurrences of a series report through the same item
                                    ' path, so the start time is sent with the EntryID to tell
                                    ' them apart. Non-occurrences send an empty start after the
                                    ' semicolon.
                                    strRecurringDateTime = oui.Start
                                End If

                                If arrIDs = "" Then
                                    arrIDs = oui.EntryID & ";" & strRecurringDateTime
                                Else
                                    arrIDs = arrIDs + "," & oui.EntryID & ";" & strRecurringDateTime
                                End If
                            Else
                                ' Only the multi-item path puts the subject in front of
                                ' mandatory-field warnings. The single-item paths pass the bare
                                ' warning lines.
                                strWarningMsg = oui.Subject & vbCrLf & strWarningMsg

                                If strWarningMsgs = "" Then
                                    strWarningMsgs = strWarningMsg
                                Else
                                    ' Item blocks are separated by three line breaks, matching the
                                    ' separator passed to ClubWarningMessages.
                                    strWarningMsgs = strWarningMsgs + vbCrLf + vbCrLf + vbCrLf + strWarningMsg
                                End If
                            End If
                        Else
                            Call ClubWarningMessages(strWarningMsgs, oui.Subject & vbCrLf & vbTab & "- Problem: Recurrence Item not allowed for reporting!", vbCrLf + vbCrLf + vbCrLf)
                        End If
                    Else
                        Call ClubWarningMessages(strWarningMsgs, oui.Subject & vbCrLf & vbTab & "- Problem: Private Item not allowed for reporting!", vbCrLf + vbCrLf + vbCrLf)
                    End If
                Next
            Else
                strRecurringDateTime = ""
                oui = ouiSelection.Item(1)

                On Error Resume Next
                oui.save()
                Err.Clear()

                On Error GoTo L0
                If CheckPrivateItem(oui) Then
                    If CheckRecurrenceItem(oui) Then
                        strWarningMsg = AllMandatoryFieldsFilled(oui)
                        If strWarningMsg = "" Then
                            If IsRecurrenceAppointmentOccurence(oui) Then
                                strRecurringDateTime = oui.Start
                            End If

                            arrIDs = oui.EntryID & ";" & strRecurringDateTime
                        Else
                            Call ClubWarningMessages(strWarningMsgs, strWarningMsg)
                        End If
                    Else
                        Call ClubWarningMessages(strWarningMsgs, oui.Subject & vbCrLf & vbTab & "- Problem: Recurrence Item not allowed for reporting!", vbCrLf + vbCrLf + vbCrLf)
                    End If
                Else
                    Call ClubWarningMessages(strWarningMsgs, oui.Subject & vbCrLf & vbTab & "- Problem: Private Item not allowed for reporting!", vbCrLf + vbCrLf + vbCrLf)
                End If
            End If
        Else
            On Error Resume Next
            oui = ouiSelection
            oui.save()
            Err.Clear()

            On Error GoTo L0
            If CheckPrivateItem(oui) Then
                If CheckRecurrenceItem(oui) Then
                    strWarningMsg = AllMandatoryFieldsFilled(oui)
                    If strWarningMsg = "" Then
                        If IsRecurrenceAppointmentOccurence(oui) Then
                            strRecurringDateTime = oui.Start
                        End If

                        On Error GoTo L0
                        arrIDs = oui.EntryID & ";" & strRecurringDateTime
                    Else
                        Call ClubWarningMessages(strWarningMsgs, strWarningMsg)
                    End If
                Else
                    Call ClubWarningMessages(strWarningMsgs, oui.Subject & vbCrLf & vbTab & "- Problem: Recurrence Item not allowed for reporting!", vbCrLf + vbCrLf + vbCrLf)
                End If
            Else
                Call ClubWarningMessages(strWarningMsgs, oui.Subject & vbCrLf & vbTab & "- Problem: Private Item not allowed for reporting!", vbCrLf + vbCrLf + vbCrLf)
            End If
        End If

        ' The generic popup appears only when nothing is reportable and no specific warnings were
        ' collected. Otherwise the problems dialog below explains each item.
        If arrIDs = "" Then
            If strWarningMsgs = "" Then
                PopupMessage("The selected items cannot be reported as they are marked private or are recurring!", "Team TimeSheet Common Library")
            End If
        Else
            ' Example: two items E1 and E2, where E2 is an occurrence with start S, give
            ' "0|StoreID|E1;,E2;S||Name||Email". Entries are separated by commas, and each entry's
            ' EntryID and start are separated by a semicolon.
            strArgument = CInt(enActionMode.ReportItems) & "|" & strFolderID & "|" + arrIDs + "||" + EncodeValue(strCurrentUserName) & "||" + EncodeValue(strCurrentUserEmail)

            ' Every space in the whole argument becomes "*", including spaces inside the
            ' occurrence start times.
            strArgument = Replace(strArgument, " ", "*")

            Call subExecute("PeldeNor.TeamTimeSheetClientSP", strArgument)
        End If

        If strWarningMsgs <> "" Then
            Call ShowProblemsDialog(strWarningMsgs)
        End If

        ouiSelection = Nothing
        oui = Nothing

        Exit Sub

L0:
        Call subGlobalErrorHandler(Err, Erl, "Main.ReportToDB", "")
    End Sub

    Public Sub ShowProblemsDialog(strMessage As String)
        On Error GoTo L0

        Dim objfrmMessage As New frmMessage

        objfrmMessage.ShowMessage(strMessage)
        objfrmMessage.ShowDialog()
        objfrmMessage = Nothing

        Exit Sub

L0:
        subGlobalErrorHandler(Err, Erl, "Main.ShowProblemsDialog", "")
    End Sub

    ''' <summary>
    ''' Returns tab-indented "- X field is mandatory" lines, one per missing field, or "" when the
    ''' item can be reported.
    ''' </summary>
    Public Function AllMandatoryFieldsFilled(ouiItem As Object) As String
        On Error GoTo L1

        Dim strValue As String = ""
        Dim strWarningMsg As String = ""
        Dim oufs As UserProperties = Nothing

        On Error Resume Next
        oufs = ouiItem.UserProperties
        ' If UserProperties can't be read, this returns Nothing, which compares equal to "" in the
        ' callers, so the item counts as complete. Resume Next stays in force for the rest of the
        ' function, so later errors are skipped instead of reaching L1.
        If Err.Number <> 0 Then
            Exit Function
        End If

        If objMySettings.ProjectMandatory Then
            strValue = Trim(GetFieldValueFromItem(ouiItem, "ProjectValue", VariantType.String, False))
            ' A configured default project counts as filled, so the field is reported missing only
            ' when both the item value and the default are empty.
            If strValue = "" Then strValue = Trim(GetDefaultProjectValue())
            If strValue = "" Then
                ' The first warning is assigned directly, and later ones are appended with a line
                ' break. The result is "" when every mandatory field is filled.
                strWarningMsg = vbTab + "- " + objMySettings.ProjectTitle + " field is mandatory for reporting!"
            End If
        End If

        If objMySettings.TaskMandatory Then
            strValue = Trim(GetFieldValueFromItem(ouiItem, "ActivityValue", VariantType.String, False))
            If strValue = "" Then strValue = Trim(GetDefaultActivityValue())
            If strValue = "" Then
                Call ClubWarningMessages(strWarningMsg, vbTab + "- " + objMySettings.ActivityTitle + " field is mandatory for reporting!", vbCrLf)
            End If
        End If

        Dim objfield As cCustomField
        Dim objlist As cCustomList

        For Each objfield In objMySettings.objCustomFields.dicList.Values
            If objfield.Mandatory Then
                ' Custom fields are read with their configured data type, while custom lists below
                ' are always read as strings.
                strValue = funcGetUserDefinedFieldValue(oufs, objfield.Name, GetCustomFieldDataType(objfield.Name), "")

                If strValue = "" Then
                    ' A default value makes a field count as filled only when defaults are enabled
                    ' and a default exists under that exact field name.
                    If objMySettings.EnableDefaultValueForCustomFields Then
                        If objMySettings.DefaultValuesCustomFields.dicList.ContainsKey(objfield.Name) Then
                            strValue = objMySettings.DefaultValuesCustomFields.GetValue(objfield.Name, VariantType.String)
                        End If
                    End If
                End If

                If strValue = "" Then
                    Call ClubWarningMessages(strWarningMsg, vbTab + "- " + objfield.Name + " field is mandatory for reporting!", vbCrLf)
                End If
            End If
        Next

        For Each objlist In objMySettings.objCustomLists.DicList.Values
            If objlist.Mandatory Then
                strValue = funcGetUserDefinedFieldValue(oufs, objlist.Name, VariantType.String, "")

                If strValue = "" Then
                    If objMySettings.EnableDefaultValueForCustomFields Then
                        If objMySettings.DefaultValuesCustomFields.dicList.ContainsKey(objlist.Name) Then
                            strValue = objMySettings.DefaultValuesCustomFields.GetValue(objlist.Name, VariantType.String)
                        End If
                    End If
                End If

                If strValue = "" Then
                    Call ClubWarningMessages(strWarningMsg, vbTab + "- " + objlist.Name + " field is mandatory for reporting!", vbCrLf)
                End If
            End If
        Next

        Return strWarningMsg

        Exit Function

L1:
        Call subGlobalErrorHandler(Err, Erl, "Main.AllMandatoryFieldsFilled", "")
    End Function

    Public Function CheckPrivateItem(ouiItem As Object) As Boolean
        On Error GoTo L0

        Dim blnVisible As Boolean = True

        If ouiItem.Sensitivity = OlSensitivity.olPrivate Then
            ' True means the item may be reported. A private item is allowed only when
            ' AllowPrivate is set.
            blnVisible = False
            If objMySettings.AllowPrivate Then
                blnVisible = True
            End If

        End If

        CheckPrivateItem = blnVisible
        Exit Function

L0:
        Call subGlobalErrorHandler(Err, Erl, "Main.CheckPrivateItem", "")
    End Function

    Public Function CheckRecurrenceItem(ouiItem As Object) As Boolean
        On Error GoTo L0

        Dim blnVisible As Boolean = True

        On Error Resume Next
        If ouiItem.IsRecurring = True Then
            blnVisible = False
            If objMySettings.AllowRecurring Then
                blnVisible = True
            End If
        End If
        ' Items with no IsRecurring property, where reading it raises an error, are treated as
        ' allowed.
        If Err.Number <> 0 Then
            Err.Clear()
            blnVisible = True
        End If

        CheckRecurrenceItem = blnVisible

        Exit Function

L0:
        Call subGlobalErrorHandler(Err, Erl, "Main.CheckRecurrenceItem", "")
    End Function

    ''' <summary>
    ''' Appends strNewWarning after the separator. An empty list gets the warning alone, without a
    ''' leading separator.
    ''' </summary>
    Public Sub ClubWarningMessages(ByRef strWarningMsgs As String, strNewWarning As String, Optional strSeparator As String = vbCrLf)
        If strWarningMsgs = "" Then
            strWarningMsgs = strNewWarning
        Else
            strWarningMsgs = strWarningMsgs + strSeparator + strNewWarning
        End If
    End Sub

    Public Sub WithdrawReportFromDB(ByVal blnFromExplorer As Boolean, Optional ByVal blnDeleteOutlookItem As Boolean = False, Optional ByVal objPreviewedItem As Object = Nothing)
        On Error GoTo L0
        If IsLicensed() = False Then
            Exit Sub
        End If

        If IsValidFolder(blnFromExplorer) = False Then
            Exit Sub
        End If

        Dim reply As MsgBoxResult
        Dim strReportID As String
        Dim oui As Object

        If objPreviewedItem Is Nothing = False Then
            On Error Resume Next
            oui = objPreviewedItem
        Else
            oui = GetCurrentSelectedItem(blnFromExplorer, False)
        End If

        On Error GoTo L0
        If oui Is Nothing = False Then
            On Error Resume Next
            ' The item is saved first so its stored state matches what the client program will
            ' read. A failing save is ignored.
            oui.save()
            Err.Clear()

            On Error GoTo L0
            strReportID = GetFieldValueFromItem(oui, "ReportedID", VariantType.String, False)
            If strReportID <> "" Then
                ' The wording changes when the withdrawal comes from deleting the item. Both
                ' prompts need Yes before anything is sent.
                If Not blnDeleteOutlookItem Then
                    reply = MsgBox("Are you sure you want to withdraw the reported timesheet (ID #" & strReportID & ") from the timesheet SharePoint list?" & vbNewLine & "Note: Once you click 'Yes', this action cannot be undone!", MsgBoxStyle.YesNo + MsgBoxStyle.Information, "Team TimeSheet Common Library")
                Else
                    reply = MsgBox("Do you also want to withdraw the reported timesheet (ID #" & strReportID & ") from the timesheet SharePoint list?" & vbNewLine & "Note: Once you click 'Yes', this action cannot be undone!", MsgBoxStyle.YesNo + MsgBoxStyle.Information, "Team TimeSheet Common Library")
                End If
                If reply = MsgBoxResult.Yes Then
                    Dim strFolderID As String = ""
                    On Error Resume Next
                    strFolderID = oui.Parent.StoreID
                    Err.Clear()

                    If strFolderID = "" Then
                        On Error Resume Next
                        strFolderID = oui.GetRecurrencePattern.Parent.Parent.StoreID
                        Err.Clear()
                    End If

                    If strFolderID = "" Then
                        On Error Resume Next
                        strFolderID = oua.ActiveExplorer.CurrentFolder.StoreID
                        Err.Clear()
                    End If

                    If strFolderID <> "" Then
                        WithReportFromDB(strFolderID, oui, blnDeleteOutlookItem)
                    End If
                End If
            Else
                ' An item that was never reported is deleted without a prompt when deletion is
                ' requested. When a reported item gets No, it is neither withdrawn nor deleted.
                If blnDeleteOutlookItem Then
                    On Error Resume Next
                    oui.delete
                    Err.Clear()
                End If
            End If
        End If

        oui = Nothing

        Exit Sub

L0:
        Call subGlobalErrorHandler(Err, Erl, "Main.WithdrawReportFromDB", "")
    End Sub

    ''' <summary>
    ''' Sends the withdraw request for one item to the external client program. The item itself is
    ''' deleted only by that program, according to the flag.
    ''' </summary>
    Public Sub WithReportFromDB(strFolderID As String, ouiItem As Object, Optional ByVal blnDeleteOutlookItem As Boolean = False)
        On Error GoTo L0

        Dim strRecurringDateTime As String = ""
        If IsRecurrenceAppointmentOccurence(ouiItem) Then
            strRecurringDateTime = ouiItem.Start
        End If

        Dim strArgument As String = ""
        ' The argument has the form "1|StoreID|EntryID;Start|Flag||Name||Email" (enActionMode.WithdrawItems). CInt(True) is -1
        ' and CInt(False) is 0, so the delete flag travels as "-1" or "0".
        strArgument = CStr(CInt(enActionMode.WithdrawItems)) & "|" & strFolderID & "|" & ouiItem.EntryID & ";" & strRecurringDateTime & "|" & CInt(blnDeleteOutlookItem) & "||" & EncodeValue(strCurrentUserName) & "||" & EncodeValue(strCurrentUserEmail)

        strArgument = Replace(strArgument, " ", "*")

        Call subExecute("PeldeNor.TeamTimeSheetClientSP", strArgument)

        Exit Sub

L0:
        Call subGlobalErrorHandler(Err, Erl, "Main.WithReportFromDB", "")
    End Sub

    Public Sub ShowStaticFields(blnFromExplorer As Boolean)
        On Error GoTo L0

        Dim objOutlookItem As Object

        On Error Resume Next
        objOutlookItem = GetCurrentSelectedItem(blnFromExplorer, True)
        Err.Clear()

        If objOutlookItem Is Nothing = False Then
            ' The dialog is modal, so the form runs before the selected item is released.
            Dim objfrmFields As New frmFields

            objfrmFields.objSelectedItem = objOutlookItem

            objfrmFields.LoadFields()
            objfrmFields.ShowDialog()
            objfrmFields = Nothing
        End If

        System.Runtime.InteropServices.Marshal.ReleaseComObject(objOutlookItem)

        Exit Sub

L0:
        Call subGlobalErrorHandler(Err, Erl, "Main.ShowStaticFields", "")
    End Sub

    Public Sub EditTimeSheet(ouiItem As Object)
        On Error GoTo L0

        If ouiItem Is Nothing = False Then
            Dim objfrmFields As New frmFields

            objfrmFields.objSelectedItem = ouiItem

            objfrmFields.LoadFields()
            objfrmFields.ShowDialog()
            objfrmFields = Nothing
        End If

        ouiItem = Nothing

        Exit Sub

L0:
        Call subGlobalErrorHandler(Err, Erl, "Main.EditTimeSheet", "")
    End Sub

    Public Function GetPublishedInfo(objPreviewItem As Object) As String
        On Error GoTo L0
        Dim strAppointmentPublished As String = ""
        Dim strAppointmentPublishedBy As String = ""
        Dim dtAppointmentPublished As Date
        Dim strPublishedID As String = ""

        ' Returns "" for items without a ReportedID. Otherwise the result is "Published: <date>",
        ' plus " (<by>)" when ReportedBy is set.
        strPublishedID = Trim(GetFieldValueFromItem(objPreviewItem, "ReportedID", VariantType.String, False))
        If strPublishedID <> "" Then
            dtAppointmentPublished = CDate(Trim(GetFieldValueFromItem(objPreviewItem, "ReportedDate", VariantType.Date, False)))
            ' Assigning the date to a string formats it with the current culture.
            strAppointmentPublished = dtAppointmentPublished
            strAppointmentPublishedBy = Trim(GetFieldValueFromItem(objPreviewItem, "ReportedBy", VariantType.String, False))

            If strAppointmentPublishedBy <> "" Then
                strAppointmentPublished = strAppointmentPublished + " (" + strAppointmentPublishedBy + ")"
            End If

            strAppointmentPublished = "Published: " + strAppointmentPublished
        End If

        Return strAppointmentPublished

        Exit Function

L0:
        Call subGlobalErrorHandler(Err, Erl, "Main.GetPublishedInfo", "")
    End Function

    Public Sub CreateNewCopyItem(ByVal objItem As Object)
        On Error GoTo L0

        'If not saved
        If objItem.Saved = False Then
            objItem.Save()
        End If

        Dim objaiNew As AppointmentItem = Nothing
        ' The copy is typed as AppointmentItem, so only appointments can be copied here; anything
        ' else goes to L0.
        objaiNew = objItem.Copy()

        Dim udps As UserProperties
        If objaiNew Is Nothing = False Then
            With objaiNew
                udps = Nothing
                udps = .UserProperties

                'To Change Unique Identifier
                Call subSetUserDefinedFieldValue(udps, "ReportedID", "", VariantType.String, False, True)
                Call subSetUserDefinedFieldValue(udps, "ReportedIDHidden", "", VariantType.String, False, True)
                Call subSetUserDefinedFieldValue(udps, "ReportedDate", "", VariantType.Date, False, True)
                Call subSetUserDefinedFieldValue(udps, "ReportedBy", "", VariantType.String, False, True)
                Call subSetUserDefinedFieldValue(udps, "Reported", False, VariantType.Boolean, False, True)
                Call subSetUserDefinedFieldValue(udps, "Reported Date", "", VariantType.String, False, True)

                ' The copy is saved before it is shown, so the cleared tags are already stored
                ' when the user sees it.
                .Save()
                .Display()
            End With
        End If

        ReleaseCOM(objaiNew)
        objaiNew = Nothing

        Exit Sub

L0:
        Call subGlobalErrorHandler(Err, Erl, "Main.CreateNewCopyItem", "")
    End Sub


    ''' <summary>
    ''' The batch report of a period: every item of the folder whose start (or due date) falls in
    ''' the period goes to the SharePoint list through the Client, as a selection would.
    ''' </summary>
    Public Sub ReportFolderItemsOfPeriod(ByVal objFolder As Object, ByVal publishDuration As ePublishDuration)
        On Error GoTo L0

        Dim dtFrom As Date
        Dim dtTo As Date
        Dim dtItem As Date
        Dim oui As Object
        Dim lstItems As New List(Of Object)

        GetPublishDurationPeriod(publishDuration, dtFrom, dtTo)

        For Each oui In objFolder.Items
            On Error Resume Next
            If InStr(UCase(oui.MessageClass), "IPM.TASK") > 0 Then
                dtItem = oui.DueDate
            Else
                dtItem = oui.Start
            End If
            Err.Clear()
            On Error GoTo L0
            If dtItem >= dtFrom And dtItem < dtTo Then lstItems.Add(oui)
        Next

        If lstItems.Count = 0 Then
            PopupMessage("There are no items to report in this period.", "Team TimeSheet Common Library")
        Else
            For Each oui In lstItems
                ReportToDB(objFolder.StoreID, oui)
            Next
        End If

        Exit Sub

L0:
        Call subGlobalErrorHandler(Err, Erl, "Main.ReportFolderItemsOfPeriod", "")
    End Sub

    ''' <summary>
    ''' The first day of the period and the day after its last; a custom batch is this month.
    ''' </summary>
    Public Sub GetPublishDurationPeriod(ByVal publishDuration As ePublishDuration, ByRef dtFrom As Date, ByRef dtTo As Date)
        Dim dtToday As Date = Today
        Dim dtWeek As Date = dtToday.AddDays(-Weekday(dtToday, FirstDayOfWeek.Sunday) + 1)
        Dim dtMonth As Date = DateSerial(Year(dtToday), Month(dtToday), 1)
        Dim dtQuarter As Date = DateSerial(Year(dtToday), ((Month(dtToday) - 1) \ 3) * 3 + 1, 1)
        Dim dtYear As Date = DateSerial(Year(dtToday), 1, 1)

        Select Case publishDuration
            Case ePublishDuration.ecpTodayOnly : dtFrom = dtToday : dtTo = dtToday.AddDays(1)
            Case ePublishDuration.ecpYesterDay : dtFrom = dtToday.AddDays(-1) : dtTo = dtToday
            Case ePublishDuration.ecpThisWeek : dtFrom = dtWeek : dtTo = dtWeek.AddDays(7)
            Case ePublishDuration.ecpLastWeek : dtFrom = dtWeek.AddDays(-7) : dtTo = dtWeek
            Case ePublishDuration.ecpLastMonth : dtFrom = dtMonth.AddMonths(-1) : dtTo = dtMonth
            Case ePublishDuration.ecpThisQuarter : dtFrom = dtQuarter : dtTo = dtQuarter.AddMonths(3)
            Case ePublishDuration.ecpLastQuarter : dtFrom = dtQuarter.AddMonths(-3) : dtTo = dtQuarter
            Case ePublishDuration.ecpThisYear : dtFrom = dtYear : dtTo = dtYear.AddYears(1)
            Case ePublishDuration.ecpLastYear : dtFrom = dtYear.AddYears(-1) : dtTo = dtYear
            Case Else : dtFrom = dtMonth : dtTo = dtMonth.AddMonths(1)
        End Select
    End Sub

    ''' <summary>The product's web site, from the forms' site link.</summary>
    Public Sub OpenAMTSite()
        mUrl.ProductUrl()
    End Sub

    Public Sub OpenELREVANSite()
        mUrl.ProductUrl()
    End Sub

    ''' <summary>
    ''' Opens the published time sheet of the selected (or open) item at its display page in the
    ''' team's SharePoint list; an item that was never published only gets a message.
    ''' </summary>
    Public Sub OpenPublishedTimeSheet(ByVal blnFromExplorer As Boolean)
        On Error GoTo L0

        Dim ouiItem As Object = GetCurrentSelectedItem(blnFromExplorer, False)
        If ouiItem Is Nothing Then
            Exit Sub
        End If

        Dim strReportID As String = Trim(GetFieldValueFromItem(ouiItem, "ReportedID", VariantType.String, False))
        If strReportID = "" Or Not IsNumeric(strReportID) Then
            PopupMessage("The selected item has not been published to SharePoint yet!", "Team TimeSheet Common Library")
            Exit Sub
        End If

        ' The list's site and name come from the team's settings list, read by the licence check.
        If IsLicensed() = False Then
            Exit Sub
        End If

        blnAppointmentMode = (InStr(UCase(ouiItem.MessageClass), "IPM.TASK") = 0)
        Dim strURL As String = GetReportURL(CInt(strReportID))
        If strURL <> "" Then
            mFileHandling.ExecuteShell(strURL)
        End If

        ouiItem = Nothing
        Exit Sub

L0:
        Call subGlobalErrorHandler(Err, Erl, "Main.OpenPublishedTimeSheet", "")
    End Sub

    ''' <summary>
    ''' The member's summary reports over the published time sheets: the search window of the
    ''' library in its summary mode, after the licence check has read the team's settings.
    ''' </summary>
    Public Sub ShowSummaryReports()
        On Error GoTo L0

        If IsLicensed() = False Then
            Exit Sub
        End If

        If objUISettings Is Nothing Then
            objUISettings = New cUISettings
        End If

        Dim objForm As New frmSearch
        objForm.SearchMode = enSearchMode.SummaryReport
        objForm.ShowDialog()
        objForm = Nothing

        Exit Sub

L0:
        Call subGlobalErrorHandler(Err, Erl, "Main.ShowSummaryReports", "")
    End Sub

End Module
