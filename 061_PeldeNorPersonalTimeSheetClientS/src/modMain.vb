' Runs as a command-line helper that reports Outlook tasks and appointments to a SharePoint
' timesheet list or withdraws them, then passes the results back to the caller. Main decodes the
' command line, opens the RDO session and loads settings into the shared objMySettings before it
' dispatches, and the reporting and withdrawal methods depend on both being set. Reporting goes
' from ReportItemToDB_RDO, which expands a recurring master into its occurrences, to
' ReportItemToDB2_RDO. That method reads item data through the class GetOutlookDataClass picks,
' pushes it to SharePoint and writes a pipe-delimited record to a temp file whose path is sent
' through subSendMessage. Withdrawal uses the same lookup and the same temp-file handoff, and the
' registry helpers keep settings under one per-user key.
Imports System.Net
Imports PeldeNor.PersonalTimeSheetCommonSP

Module modMain
    Public Const TOOLBARNAME As String = "Personal TimeSheet Client (SP)"
    Public iAdminSections As eAdminSections
    Sub Main()
        On Error GoTo Catch_Err
        Dim strCommand As String = ""
        Application.EnableVisualStyles()
        ' Command() gives the raw argument text after the executable name, so with no arguments
        ' Main ends before any session or dialog is opened.
        strCommand = Command()
        If strCommand = "" Then Exit Sub 'Some BAD command given, so exit automatically
        strCommand = Replace(strCommand, Chr(42), " ") 'reconstitute function name
        ' The command has up to three '||' parts: the action, then the encoded user name and the
        ' encoded email, so "ACTION||NAME||MAIL" gives arrCommand(0) = "ACTION".
        Dim arrCommand As Object = Split(strCommand, "||")
        Dim strAction2Take As String = arrCommand(0)
        ' If the name or email part is missing, indexing arrCommand fails, and Resume Next leaves
        ' the globals unchanged instead of ending the run.
        On Error Resume Next
        'Obtain Outlook Email address and email
        strCurrentUserName = DecodeValue(fNZ(arrCommand(1), VariantType.Char, False))
        strCurrentUserEmail = DecodeValue(fNZ(arrCommand(2), VariantType.Char, False))
        On Error GoTo Catch_Err
        Bit64App = IsOutlook64Bit()
        showProgressDialog()
        ' Allows TLS 1.0, 1.1 and 1.2 for outgoing connections made later in this process.
        ServicePointManager.SecurityProtocol = CType((SecurityProtocolType.Tls Or SecurityProtocolType.Tls11 Or SecurityProtocolType.Tls12), SecurityProtocolType)
        ' A missing registry value comes back as the default "0", so CInt never receives an empty
        ' string.
        intOutlookVersion = CInt(ReadSettingFromRegistry("", "intOutlookVersion", "0"))
        ' Order matters here: the RDO session and objMySettings must exist before the dispatch
        ' below, because the lookup, report and withdraw methods all use objRdoSession and
        ' objMySettings.
        StartRdoSession(False)
        funcStartRedemption()
        objMySettings = New cMySettings
        objMySettings.ReadSettings(True)
        ' A purely numeric action selects scheduled admin work, and any other non-empty action is
        ' the pipe-delimited item command.
        If IsNumeric(strAction2Take) Then
            ' The numeric string converts implicitly to the enum, and a value that matches neither
            ' branch does nothing.
            Dim intaction As eAdminSections = strAction2Take
            If intaction = eAdminSections.AutoUpgrade_Check Then
                subCheckUpgrade(True)
            ElseIf intaction = eAdminSections.ReportOverdueAutomatically Then
                ' Overdue items are reported automatically only when the user setting allows it.
                If objMySettings.ReportIemsOnDueDateLapsedAutomatically Then AutoReportOverdueItems()
            End If
        Else
            If strAction2Take <> "" Then
                subSendMessage(0) 'no interface yet
                ' Item command layout is mode|Value1|list|flag, where list is comma-separated
                ' entries of the form first;second, and Value1 is passed as the store ID to the
                ' lookup methods.
                Dim arrSplit As Object = Split(strAction2Take, "|")
                Dim strProActivityCmd As enActionMode = CInt(arrSplit(0))
                Dim Value1 As String = arrSplit(1)
                If strProActivityCmd = enActionMode.WithdrawReportedItem2 Then
                    ' The fourth field is nonzero when deleting the Outlook item is requested;
                    ' here it is only forwarded into the WITHDRAW record.
                    Dim blnDeleteOutlookItem As Boolean = CInt(arrSplit(3))
                    Dim ListOfSelItems As Object = Split(arrSplit(2), ",")
                    For Each SelItem2Wd As Object In ListOfSelItems
                        Dim msgItem As Object = Split(SelItem2Wd, ";")
                        Dim sEntryID As String
                        Dim sStoreID As String
                        On Error Resume Next 'discovered cannot delete an occurence of recurring element from outlook as outlook triggers deletion of the master and thus innocently doing us a favour
                        ' An entry without a ';' makes msgItem(1) fail, and the error is cleared.
                        ' The second field is passed in the start-time position of
                        ' WithdrawReportedItemRDO, with Value1 as its store ID.
                        sEntryID = msgItem(0) 'EntryID
                        sStoreID = msgItem(1)
                        Err.Clear()
                        ' Empty entry IDs, such as one produced by a trailing comma, are skipped.
                        If sEntryID <> "" Then WithdrawReportedItemRDO(sEntryID, Value1, sStoreID, blnDeleteOutlookItem)
                    Next
                Else
                    Dim ListOfSelItems As Object = Split(arrSplit(2), ",")
                    Dim blnShowReportForm As Boolean = True
                    For Each SelItem2Wd As Object In ListOfSelItems
                        Dim msgItem As Object = Split(SelItem2Wd, ";")
                        ' Only the first entry is checked before Exit For, so the mapping result
                        ' for that entry decides for the whole list.
                        blnShowReportForm = VerifyIfListMapped(Value1, msgItem(0))
                        Exit For   'Assume all item in the array has the same mapping
                    Next
                    ' When a mandatory mapping is missing, VerifyIfListMapped has already told the
                    ' user, and nothing in the list is reported.
                    If blnShowReportForm Then
                        'If all selected items are verfied mapped, then only rdo report all
                        'Supply entryid and storeid only for ghost Recurring Item
                        'Depending on settings - create all in the occurrence for sEntryId & sStoreID
                        For Each SelItem2Wd As Object In ListOfSelItems
                            Dim msgItem As Object = Split(SelItem2Wd, ";")
                            Dim sStoreID As String
                            'if all selected items reported then only show report form otherwise don't show
                            On Error Resume Next 'cos user select overdue and it will go through all folder and then when found then report forms
                            sStoreID = msgItem(1)
                            Err.Clear()
                            ' The arguments map to StoreID = Value1, EntryID = first field and
                            ' strStartTime = second field, so a non-empty second field makes
                            ' ReportItemToDB_RDO report only the occurrence at that start.
                            ReportItemToDB_RDO(Value1, msgItem(0), sStoreID)
                        Next
                    End If
                End If
            End If
        End If
        ' Both dispatch paths end here: the progress dialog is closed and subEnd runs.
        EndProgressDialog()
        subEnd()
        Exit Sub
Catch_Err:
        subGlobalErrorHandler(Err, Erl, "Main", "")
    End Sub

    ''' <summary>
    ''' Returns False only when the item is found and one or more mandatory fields for its kind are
    ''' unmapped, and in that case it first names those fields to the user. If there is no session
    ''' or the item is not found, it returns True. If a runtime error reaches the handler, the
    ''' function returns the Boolean default, False.
    ''' </summary>
    Public Function VerifyIfListMapped(StoreID As String, EntryID As String) As Boolean
        On Error GoTo Catch_Err
        Dim objItem As Object = Nothing
        Dim blnMapped As Boolean = True
        If Not objRdoSession Is Nothing Then
            On Error Resume Next
            objItem = objRdoSession.GetMessageFromID(EntryID, StoreID)
            Err.Clear()
            On Error GoTo Catch_Err
            If Not objItem Is Nothing Then
                ' Any message class without IPM.TASK turns on the shared blnAppointmentMode flag.
                ' This method never turns it off, so the flag stays on for later calls in the same
                ' process.
                If InStr(UCase(objItem.MessageClass), "IPM.TASK") = 0 Then
                    blnAppointmentMode = True
                End If
                Dim strUnmapped As String
                If blnAppointmentMode = False Then
                    ' As used here, a non-empty result from UnMappedFields is the list of unmapped
                    ' mandatory fields shown to the user.
                    strUnmapped = UnMappedFields(objMySettings.MappingTasks)
                    If strUnmapped <> "" Then
                        subSendMessage("Reporting of the selected task items cannot proceed because you had not mapped one or more of the mandatory fields between Outlook Task and SharePoint list yet!" & vbNewLine _
                        & vbNewLine & "Mandatory Field(s) not mapped: " & strUnmapped & vbNewLine _
                        & "Suggestion: Goto 'Personal TimeSeet > Task Fields Mappings'" & vbNewLine _
                        & vbNewLine & "Please contact your administrator.")
                        blnMapped = False
                    End If
                Else
                    strUnmapped = UnMappedFields(objMySettings.MappingAppointments)
                    If strUnmapped <> "" Then
                        subSendMessage("Reporting of the selected appointment items cannot proceed because you had not mapped one or more of the mandatory fields between Outlook Appointment and SharePoint list yet!" & vbNewLine _
                        & vbNewLine & "Mandatory Field(s) not mapped: " & strUnmapped & vbNewLine _
                        & "Suggestion: Goto 'Personal TimeSeet > Appointment Fields Mappings'" & vbNewLine _
                        & vbNewLine & "Please contact your administrator!")
                        blnMapped = False
                    End If
                End If
            End If
        End If
        Return blnMapped
        Exit Function
Catch_Err:
        subGlobalErrorHandler(Err, Erl, "VerifyIfListMapped", "")
    End Function
    ''' <summary>
    ''' Looks up the item and decides what to report. With strStartTime, it reports only that
    ''' occurrence of a recurring non-task item. Without it, it reports either a single
    ''' non-recurring item or every occurrence of a recurring master. Recurring items that are not
    ''' the master, and tasks or non-recurring items given a start time, are not reported.
    ''' </summary>
    Public Function ReportItemToDB_RDO(StoreID As String, EntryID As String, Optional strStartTime As String = "") As Boolean
        On Error GoTo Catch_Err
        Dim objItem As Object = Nothing
        Dim objData As Object = Nothing
        Dim datStartDate As Date
        ' The start-time text is parsed with the culture-aware helper before it is used to select
        ' an occurrence.
        If strStartTime <> "" Then datStartDate = mFileHandling.GetCuluturedDate(strStartTime)
        On Error Resume Next
        ' A failed lookup is cleared and leaves objItem as Nothing, so the method then does
        ' nothing.
        objItem = objRdoSession.GetMessageFromID(EntryID, StoreID)
        Err.Clear()
        If Not objItem Is Nothing Then
            If strStartTime <> "" Then
                If InStr(UCase(objItem.MessageClass), "IPM.TASK") = 0 Then
                    blnAppointmentMode = True
                    If objItem.IsRecurring = True Then
                        ' The occurrence is reported with blnRecurring True but no master data, so
                        ' ReportItemToDB2_RDO takes its non-master branch.
                        objItem = GetOccurenceAppointmentOnly(objItem, datStartDate)
                        ReportItemToDB2_RDO(objItem, True, , StoreID, EntryID)
                    End If
                End If
            Else
                If objItem.IsRecurring = True Then
                    If objItem.RecurrenceState = Microsoft.Office.Interop.Outlook.OlRecurrenceState.olApptMaster Then 'SHOW ALL
                        Dim objPattern As Object = Nothing, objAppt As Object = Nothing
                        Dim datPatStartDate, datPatEndDate As Date
                        On Error Resume Next
                        objPattern = objItem.GetRecurrencePattern
                        Err.Clear()
                        On Error GoTo Catch_Err
                        If Not objPattern Is Nothing Then
                            ' Patterns with no end date are skipped entirely, because the day loop
                            ' below needs a finite range.
                            If objPattern.NoEndDate = False Then
                                ' Start and end combine the pattern's first and last dates with
                                ' its start and end times, with seconds set to zero, so each
                                ' probed date carries the occurrence start time.
                                datPatStartDate = New DateTime(Year(objPattern.PatternStartDate),
                                            Month(objPattern.PatternStartDate), DateAndTime.Day(objPattern.PatternStartDate), Hour(objPattern.StartTime), Minute(objPattern.StartTime), 0)
                                datPatEndDate = New DateTime(Year(objPattern.PatternEndDate),
                                            Month(objPattern.PatternEndDate), DateAndTime.Day(objPattern.PatternEndDate), Hour(objPattern.EndTime), Minute(objPattern.EndTime), 0)
                                Dim intDayDiff As Integer
                                ' Example: a pattern that starts on day 1 at 09:00 and ends on day
                                ' 5 at 10:00 gives intDayDiff 4, so the loop probes five days,
                                ' each at 09:00.
                                intDayDiff = DateDiff(DateInterval.Day, datPatStartDate, datPatEndDate) 'Remember datEndTime must be > datStartTime otherwise must add 1 day
                                If objPattern.Occurrences > 1 Then
                                    ' Setting 2 means no master data is read, so occurrences keep
                                    ' only their own values. A failed read also leaves objData as
                                    ' Nothing, with the same effect.
                                    If objMySettings.FieldsToUseForRecurringItemMaster <> 2 Then
                                        On Error Resume Next
                                        objData = GetOutlookDataClass(objItem)
                                        Err.Clear()
                                        On Error GoTo Catch_Err
                                        If Not objData Is Nothing Then
                                            If objData.ReadDataFromRDOItem(objItem) = False Then objData = Nothing
                                        End If
                                    End If
                                    ' Every calendar day in the range is tried. On days without an
                                    ' occurrence GetOccurrence fails, the error is cleared and the
                                    ' day is skipped, so only the days the pattern actually hits
                                    ' are reported.
                                    For i As Integer = 0 To intDayDiff
                                        objAppt = Nothing
                                        If i > 0 Then datPatStartDate = DateAdd(DateInterval.Day, 1, datPatStartDate)
                                        On Error Resume Next
                                        objAppt = objPattern.GetOccurrence(datPatStartDate)
                                        Err.Clear()
                                        If Not objAppt Is Nothing Then
                                            'Save data obtained from master to Occurence
                                            ReportItemToDB2_RDO(objAppt, True, objData, StoreID, EntryID)
                                        End If
                                    Next
                                    objAppt = Nothing
                                End If 'Occurrences > 1
                            End If 'noenddate
                        End If 'objpattern is nothing
                        objPattern = Nothing
                    End If 'Only Master
                Else 'Not recurring
                    ReportItemToDB2_RDO(objItem, , , StoreID, EntryID)
                End If 'recurring
            End If
        End If
        objItem = Nothing
        objData = Nothing
        Exit Function
Catch_Err:
        subGlobalErrorHandler(Err, Erl, "ReportItemToDB", "")
    End Function
    ''' <summary>
    ''' Applies default billable hours to an occurrence, then fills its project, activity and custom
    ''' fields from the master according to FieldsToUseForRecurringItemMaster. Setting 0 copies
    ''' every master value, 1 fills only values that are empty or whitespace on the occurrence, and
    ''' other values change nothing beyond the defaults. Both the user properties and
    ''' objDataOccurence are updated, so the SharePoint push that follows sees the same values, and
    ''' then the item is saved.
    ''' </summary>
    Public Sub saveMasterDataToOccurrenceRDO(ByRef objItem As Object, objDataMaster As Object, objDataOccurence As Object)
        On Error GoTo Catch_Err
        Dim objOccurenceUserProperties As Object = Nothing
        On Error Resume Next
        objOccurenceUserProperties = objItem.UserProperties
        ' Without user properties nothing can be written, so the method returns without saving the
        ' item.
        If Err.Number <> 0 Then Exit Sub
        On Error GoTo Catch_Err
        DefaultBillableHoursRDO(objItem, objOccurenceUserProperties)
        Dim objCustomField As cCustomField
        Dim objFieldValue As Object
        If objMySettings.FieldsToUseForRecurringItemMaster = 0 Then 'if acopyof master then save master data into every occurences
            objDataOccurence.ProjectValue = objDataMaster.ProjectValue
            objDataOccurence.ActivityValue = objDataMaster.ActivityValue
            objDataOccurence.dicCustomFields = objDataMaster.dicCustomFields
            subSetUserDefinedFieldValueRDO(objOccurenceUserProperties, "ProjectValue", objDataMaster.ProjectValue, VariantType.String, False, False)
            subSetUserDefinedFieldValueRDO(objOccurenceUserProperties, "ActivityValue", objDataMaster.ActivityValue, VariantType.String, False, False)
            Dim objCustomList As cCustomList
            objFieldValue = Nothing
            ' Custom fields are written with their configured data type, while the custom lists
            ' below are always written as strings.
            For Each objCustomField In objMySettings.objCustomFields.dicList.Values
                ' Only keys the master actually holds are copied, and a master value of Nothing is
                ' not written.
                If objDataMaster.dicCustomFields.ContainsKey(objCustomField.Name) = True Then
                    objFieldValue = objDataMaster.dicCustomFields.Item(objCustomField.Name)
                    If Not objFieldValue Is Nothing Then subSetUserDefinedFieldValueRDO(objOccurenceUserProperties, objCustomField.Name, objFieldValue, GetCustomFieldDataType(objCustomField.Name), False, False)
                End If
            Next
            For Each objCustomList In objMySettings.objCustomLists.DicList.Values
                If objDataMaster.dicCustomFields.ContainsKey(objCustomList.Name) = True Then
                    objFieldValue = objDataMaster.dicCustomFields.Item(objCustomList.Name)
                    If Not objFieldValue Is Nothing Then subSetUserDefinedFieldValueRDO(objOccurenceUserProperties, objCustomList.Name, objFieldValue, VariantType.String, False, False)
                End If
            Next
        ElseIf objMySettings.FieldsToUseForRecurringItemMaster = 1 Then 'Only default to master data if it is empty
            If Trim(objDataOccurence.ProjectValue) = "" Then
                objDataOccurence.ProjectValue = objDataMaster.ProjectValue
                subSetUserDefinedFieldValueRDO(objOccurenceUserProperties, "ProjectValue", objDataMaster.ProjectValue, VariantType.String, False, False)
            End If
            If Trim(objDataOccurence.ActivityValue) = "" Then
                objDataOccurence.ActivityValue = objDataMaster.ActivityValue
                subSetUserDefinedFieldValueRDO(objOccurenceUserProperties, "ActivityValue", objDataMaster.ActivityValue, VariantType.String, False, False)
            End If
            Dim blnIsEmptyMaster As Boolean = False
            objFieldValue = Nothing
            Dim objCustomList As cCustomList
            For Each objCustomField In objMySettings.objCustomFields.dicList.Values
                ' Setting 1 looks only at keys already present on the occurrence, so a key the
                ' occurrence lacks is left alone even when the master has it.
                If objDataOccurence.dicCustomFields.ContainsKey(objCustomField.Name) = True Then
                    objFieldValue = objDataOccurence.dicCustomFields.Item(objCustomField.Name)
                    ' The flag is reset for each field so that one empty field does not mark the
                    ' next one as empty.
                    blnIsEmptyMaster = False
                    If Not objFieldValue Is Nothing Then
                        If Trim(objFieldValue) = "" Then blnIsEmptyMaster = True 'sometimes it just something like a space for a field that is not filled in, it just happens, as a user cannot leave a space in the custom field as it truncate the space user type
                    Else
                        blnIsEmptyMaster = True
                    End If
                    If blnIsEmptyMaster Then
                        objFieldValue = objDataMaster.dicCustomFields.Item(objCustomField.Name)
                        subSetUserDefinedFieldValueRDO(objOccurenceUserProperties, objCustomField.Name, objFieldValue, GetCustomFieldDataType(objCustomField.Name), False, False)
                        objDataOccurence.dicCustomFields.Item(objCustomField.Name) = objFieldValue
                    End If
                End If
            Next
            For Each objCustomList In objMySettings.objCustomLists.DicList.Values
                If objDataOccurence.dicCustomFields.ContainsKey(objCustomList.Name) = True Then
                    objFieldValue = objDataOccurence.dicCustomFields.Item(objCustomList.Name)
                    blnIsEmptyMaster = False
                    If Not objFieldValue Is Nothing Then
                        If Trim(objFieldValue) = "" Then blnIsEmptyMaster = True
                    Else
                        blnIsEmptyMaster = True
                    End If
                    If blnIsEmptyMaster Then
                        objFieldValue = objDataMaster.dicCustomFields.Item(objCustomList.Name)
                        subSetUserDefinedFieldValueRDO(objOccurenceUserProperties, objCustomList.Name, objFieldValue, VariantType.String, False, False)
                        objDataOccurence.dicCustomFields.Item(objCustomList.Name) = objFieldValue
                    End If
                End If
            Next
        End If
        ' Save errors are ignored, so a failed save does not stop the report that follows.
        On Error Resume Next
        objItem.Save()
        Err.Clear()
        Exit Sub
Catch_Err:
        subGlobalErrorHandler(Err, Erl, "saveMasterDataToOccurrenceRDO", "")
    End Sub
    ''' <summary>
    ''' Reports one Outlook item. It reads the item's data, applies master or default values, saves
    ''' the item and checks the minimum work time. It then adds or publishes the item to SharePoint,
    ''' notifies the manager and hands a PUBLISH record to the caller through a temp file. Items
    ''' with no matching data class, or whose data cannot be read, are skipped without a message.
    ''' </summary>
    Public Function ReportItemToDB2_RDO(ByRef ouiItem As Object, Optional blnRecurring As Boolean = False, Optional objDataMaster As Object = Nothing, Optional StoreID As String = "", Optional EntryID As String = "") As Boolean
        On Error GoTo Catch_Err
        Dim objData As Object = Nothing
        Dim intPreviousRepID As Integer = 0
        Dim blnPublished As Boolean
        Dim strProjectValue As String
        Dim strActivityValue As String
        Dim strReportURL As String = ""
        Dim strEmbedddedLink As String = ""
        Dim objOccurenceUserProperties As Object = Nothing
        If Not ouiItem Is Nothing Then
            On Error Resume Next
            objData = GetOutlookDataClass(ouiItem)
            Err.Clear()
            On Error GoTo Catch_Err
            If Not objData Is Nothing Then
                If objData.ReadDataFromRDOItem(ouiItem) = True Then
                    objOccurenceUserProperties = ouiItem.UserProperties 'must put here before it changed by something below, weird
                    On Error GoTo Catch_Err
                    If blnRecurring = True And Not objDataMaster Is Nothing Then 'user would not supply datamaster.objitem if it is recurring and did not open existing item that is reported as yet
                        saveMasterDataToOccurrenceRDO(ouiItem, objDataMaster, objData)
                    Else 'it is master recurring or a single that is not reported as yet
                        On Error Resume Next
                        DefaultBillableHoursRDO(ouiItem, objOccurenceUserProperties)
                        'TESTED: PART OF REPORTING DAILY THINGS ARE AUTO REPOPULATED WITH DEFAULT IF EMPTY, CUSTOMFIELD IS NOT FILLED IN FROM WORK
                        ouiItem.save() 'so that reporting is done on the latest best data
                        Err.Clear()
                    End If
                    'If data location changed then link is now broken and each time due item queues, you will give notification of the due event!
                    'Record sates that it is always reported from past to current so if daily things is past then it is valid only for that day
                    On Error GoTo Catch_Err
                    strProjectValue = fNZ(objData.ProjectValue, VariantType.Char, False)
                    strActivityValue = fNZ(objData.ActivityValue, VariantType.Char, False)
                    ' An item below the minimum work time stops here with a message: nothing is
                    ' sent to SharePoint and no PUBLISH record is written.
                    If Not IsMinimumWorkTimeValid(objData) Then
                        subSendMessage("The work time for this item does not meet the minimum work time specified by the manager" & vbNewLine _
                & "Please ammend the work time and repost again!")
                        Exit Function
                    End If
                    intPreviousRepID = objData.ReportID 'If it is greater than 1, then it has been reported at least once
                    Dim intID As Integer = 0
                    If intPreviousRepID > 0 Then 'the subroutine will automatically selefct if it is Publish or update, if added previously then it will be update, otherwise it is publish
                        blnPublished = False
                        ' Example: with ReportID 12, if Publish returns 15, the URL of 12 is kept
                        ' in strReportURL, 15 becomes the new ReportID and the item counts as
                        ' published. If Publish returns 12, it counts as an update and nothing new
                        ' is stored.
                        intID = objData.ToSharePoint(SharePointActionMode.Publish, intPreviousRepID) 'if everything published previously remain same except something new will be published
                        If intID > 0 And intID <> intPreviousRepID Then
                            strReportURL = GetReportURL(intPreviousRepID)
                            intPreviousRepID = intID
                            blnPublished = True
                            objData.ReportID = intID 'we don't use the intPreviouspd as the intpreviousrepid is passed ByRef, so we update it here
                        End If
                    Else
                        ' A first report adds a new list item, and its returned ID becomes the
                        ' ReportID; a returned 0 leaves blnPublished False.
                        intID = objData.ToSharePoint(SharePointActionMode.AddItem, intPreviousRepID)
                        objData.ReportID = intID
                        If intID > 0 Then blnPublished = True
                    End If
                    ' After AddItem the previous ID is still 0, so the new ID is used for the URL
                    ' and the record.
                    If intPreviousRepID = 0 Then intPreviousRepID = intID
                    If blnPublished Then strEmbedddedLink = GetReportURL(intPreviousRepID)
                    ' A new or republished report sends the report notification. Any other
                    ' outcome, including an add that returned 0, sends the update notification.
                    If blnPublished Then
                        SendEmailNotificationToManagerWhenMemberReports(objData)
                    Else
                        SendEmailNotificationToManagerWhenMemberUpdates(objData)
                    End If
                    'Intention is if all selected item reported succesfully then report forms else ignore
                    Dim strReturnMessage As String = ""
                    Dim strTempTextFile As String = mFileHandling.GetTempFullFilePath()
                    ' Record layout is PUBLISH|id|entryID|storeID|flag|new URL|old URL|.
                    ' CInt(True) is -1, so a published item writes -1 and an update writes 0. The
                    ' new URL is empty unless the item was published, and the old URL is set only
                    ' when a republish produced a new ID.
                    strReturnMessage = "PUBLISH|" & intPreviousRepID & "|" & EntryID & "|" & StoreID & "|" & CInt(blnPublished) & "|" & strEmbedddedLink & "|" & strReportURL & "|"
                    My.Computer.FileSystem.WriteAllText(strTempTextFile, strReturnMessage, False)
                    ' Only the temp file path goes through subSendMessage, so the receiver has to
                    ' read the file to get the details.
                    subSendMessage("PUBLISH|" & strTempTextFile & "|")
                    subSendMessage("Successully published to SharePoint with TimeSheet ID " & CStr(intPreviousRepID))
                End If
            End If
        End If
        ' ouiItem is ByRef, so clearing it here also clears the caller's variable.
        ouiItem = Nothing
        objData = Nothing
        Exit Function
Catch_Err:
        subGlobalErrorHandler(Err, Erl, "ReportItemToDB2", "")
    End Function
    ''' <summary>
    ''' Picks the data class from the message class text: task classes get cTaskData, appointment
    ''' classes and the one listed OLE class get cAppointmentData, and anything else gets Nothing.
    ''' Matching is a substring test on the upper-cased class. If MessageClass cannot be read, the
    ''' string stays empty and Nothing is returned.
    ''' </summary>
    Private Function GetOutlookDataClass(ouiItem As Object)
        Dim strMessageClass As String
        On Error Resume Next 'necessary because AIR SYNC returns an error for messageclass for OUiitem.
        strMessageClass = UCase(ouiItem.MessageClass)
        Err.Clear()
        On Error GoTo Catch_Err
        If InStr(strMessageClass, "IPM.TASK") > 0 Then
            GetOutlookDataClass = New cTaskData
        ElseIf InStr(strMessageClass, "IPM.APPOINTMENT") > 0 Or InStr(strMessageClass, "IPM.OLE.CLASS.{00061055-0000-0000-C000-000000000046}") > 0 Then
            GetOutlookDataClass = New cAppointmentData
        Else
            GetOutlookDataClass = Nothing
        End If
        Exit Function
Catch_Err:
        subGlobalErrorHandler(Err, Erl, "GetOutlookDataClass", "")
    End Function
    Function fncClearEndSlash(strPath As String) As String
        'Made to check whether there is an ending slash, if yes,then remove it, ad and override it in a new string
        On Error Resume Next
        ' At most one trailing separator is removed, so "a/b//" becomes "a/b/". An empty string
        ' comes back unchanged because Right returns an empty string.
        If Right(strPath, 1) = "/" Or Right(strPath, 1) = ("\") Then
            fncClearEndSlash = Left(strPath, Len(strPath) - 1)
        Else
            fncClearEndSlash = strPath
        End If
        Err.Clear()
    End Function
    ''' <summary>
    ''' Every setting lives under the fixed base key in the current user hive, with strSection as an
    ''' optional subkey. Write errors are ignored.
    ''' </summary>
    Public Sub WriteSettingToRegistry(strSection As String, strFieldName As String, strValue As String)
        'write registry
        On Error Resume Next
        Dim strSectionName As String
        If strSection = "" Then
            strSectionName = "Software\PeldeNor\PTS"
        Else
            strSectionName = "Software\PeldeNor\PTS\" & strSection
        End If
        mRegistry.WriteToRegistry(Microsoft.Win32.RegistryHive.CurrentUser, strSectionName, strFieldName, strValue)
        Err.Clear()
        Exit Sub
Catch_Err:
        subGlobalErrorHandler(Err, Erl, "WriteSettingToRegistry", "")
    End Sub
    ''' <summary>
    ''' A stored empty value and a missing value both return byDefaultVal, so an empty string cannot
    ''' be read back when a default is given. Read errors are cleared and also fall back to the
    ''' default.
    ''' </summary>
    Public Function ReadSettingFromRegistry(strSection As String, strFieldName As String, Optional byDefaultVal As String = "") As String
        Dim strVal As String
        Dim strSectionName As String
        If strSection = "" Then
            strSectionName = "Software\PeldeNor\PTS"
        Else
            strSectionName = "Software\PeldeNor\PTS\" & strSection
        End If
        On Error Resume Next
        strVal = mRegistry.ReadFromRegistry(Microsoft.Win32.RegistryHive.CurrentUser, strSectionName, strFieldName, "")
        If strVal = "" Then strVal = byDefaultVal
        ReadSettingFromRegistry = strVal
        Err.Clear()
        Exit Function
Catch_Err:
        subGlobalErrorHandler(Err, Erl, "ReadSettingFromRegistry", "")
        Exit Function
    End Function
    ''' <summary>
    ''' Withdraws one reported item. When a start time is given and the item is recurring, it first
    ''' selects that occurrence. It then reads the ReportID and, if it is positive, deletes the
    ''' SharePoint list item. On success it writes a WITHDRAW record to a temp file, sends the path
    ''' and notifies the manager. It returns whether the delete call succeeded.
    ''' </summary>
    Private Function WithdrawReportedItemRDO(EntryID As String, StoreID As String, strStartTime As String, Optional blnDeleteOutlookItem As Boolean = False) As Boolean
        On Error GoTo Catch_Err
        Dim datStartDate As Date
        Dim objData As Object = Nothing
        Dim objItem As Object = Nothing
        Dim intID As Integer = 0, blnWithdrawn As Boolean = False
        If strStartTime <> "" Then datStartDate = mFileHandling.GetCuluturedDate(strStartTime)
        On Error Resume Next
        objItem = objRdoSession.GetMessageFromID(EntryID, StoreID)
        Err.Clear()
        If Not objItem Is Nothing Then
            If strStartTime <> "" Then
                ' Unlike reporting, tasks are not excluded here: any recurring item given a start
                ' time is narrowed to that occurrence.
                If objItem.IsRecurring = True Then
                    objItem = GetOccurenceAppointmentOnly(objItem, datStartDate)
                End If
            End If
            On Error Resume Next
            objData = GetOutlookDataClass(objItem)
            Err.Clear()
            On Error GoTo Catch_Err
            If Not objData Is Nothing Then
                If objData.ReadDataFromRDOItem(objItem) = True Then
                    intID = objData.ReportID
                    ' Items never reported have ReportID 0, so they are left alone and the method
                    ' returns False.
                    If intID > 0 Then
                        ' A nonzero result from the delete call counts as withdrawn.
                        blnWithdrawn = objData.ToSharePoint(SharePointActionMode.DeleteItem, intID)
                        If blnWithdrawn Then
                            Dim strReportURL As String = GetReportURL(intID)
                            Dim strReturnMessage As String = ""
                            Dim strTempTextFile As String = mFileHandling.GetTempFullFilePath()
                            ' Record layout is WITHDRAW|id|entryID|storeID|flag|URL|, with the
                            ' flag -1 when deleting the Outlook item was requested and 0
                            ' otherwise; this method does not delete the Outlook item itself.
                            strReturnMessage = "WITHDRAW|" & intID & "|" & EntryID & "|" & StoreID & "|" & CInt(blnDeleteOutlookItem) & "|" & strReportURL & "|"
                            My.Computer.FileSystem.WriteAllText(strTempTextFile, strReturnMessage, False)
                            subSendMessage("WITHDRAW|" & strTempTextFile & "|")
                            SendEmailNotificationToManagerWhenReportIsWithdrawn(objData)
                        End If
                    End If
                End If
            End If
        End If
        objItem = Nothing
        objData = Nothing
        Return blnWithdrawn
        Exit Function
Catch_Err:
        subGlobalErrorHandler(Err, Erl, "Main.WithdrawReportedItem", "")
    End Function
End Module
