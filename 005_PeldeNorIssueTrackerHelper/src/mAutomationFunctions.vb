' Keeps ticket due dates mirrored as entries in a SharePoint calendar list and as appointments and
' tasks in technicians' Outlook mailboxes, adding, updating or removing them as a ticket changes.
' The SharePoint routines check team settings, look up the existing list item through
' cDueDateAppointment, and then create, update or delete it. The mailbox routines open the
' technician's folder through GetFolderFromSharedMailbox. They query it with a MAPITable for the
' item whose BillingInformation is "TIT" plus the ticket prefix ID, then update that item or
' create a new one with the same tag. That tag is how a ticket is matched to its Outlook item, so
' creation and lookup must build it the same way. Errors are mostly skipped with On Error Resume
' Next or sent to subGlobalErrorHandler, so most failures never reach the caller.
Option Strict Off
Option Explicit On

Imports Microsoft.Office.Interop
Imports Microsoft.Office.Interop.Outlook

Public Module mAutomationFunctions
    ''' <summary>
    ''' Deletes the SharePoint calendar item for a ticket's due date when that feature is switched
    ''' on. The function sets no return value, so callers get Nothing.
    ''' </summary>
    Function RemoveDueDateAppointmentFromSharePointCalendar(ByVal strPrefixTicketID As String)
        On Error GoTo ErrHandler

        Dim blnDueDateSharePointCalendar As Boolean
        blnDueDateSharePointCalendar = False

        ' The feature counts as on if either the team-level flag or the general setting of the
        ' same name is nonzero. VB's Or evaluates both sides, so the general setting is always
        ' read.
        If objTeamSettings.intMaintainDueDateSchedulesInSharePointCalendar <> 0 Or objTeamSettings.objGeneralSettings.GetValue("intMaintainDueDateSchedulesInSharePointCalendar", VariantType.Integer) <> 0 Then
            Dim strDueDateSharePointCalendarListSiteURL As String
            Dim strDueDateSharePointCalendarListName As String

            strDueDateSharePointCalendarListSiteURL = objTeamSettings.objGeneralSettings.GetValue("DueDateSharePointCalendarListSiteURL", VariantType.String)
            strDueDateSharePointCalendarListName = objTeamSettings.objGeneralSettings.GetValue("DueDateSharePointCalendarListName", VariantType.String)

            ' Both the site URL and the list name must be non-empty. If either is blank the method
            ' does nothing, even when the flag is on.
            If strDueDateSharePointCalendarListSiteURL <> "" And strDueDateSharePointCalendarListName <> "" Then
                blnDueDateSharePointCalendar = True
            End If
        End If

        If blnDueDateSharePointCalendar Then
            Dim objDueDateSharePointInstance As New cDueDateAppointment
            Dim intDueDateSharePointID As Integer
            intDueDateSharePointID = 0

            ' The lookup returns the list item ID for this ticket prefix ID. Any value not above 0
            ' is treated as no existing item, so nothing is deleted.
            intDueDateSharePointID = objDueDateSharePointInstance.getDueDateSharePointAppointmentID(strPrefixTicketID)

            If intDueDateSharePointID > 0 Then
                Call DeleteItemFromSharePoint(intDueDateSharePointID, OperationMode.DueDateMode)
            End If
        End If

LeaveFast:
        Exit Function
ErrHandler:
        ' Any failure, including one from the lookup or the delete, is reported through the global
        ' handler under this method's name. Execution then resumes at LeaveFast, so the caller
        ' carries on.
        subGlobalErrorHandler(Err, Erl, "AutomationFunctions.RemoveDueDateAppointmentFromSharePointCalendar", "")
        Resume LeaveFast
    End Function

    ''' <summary>
    ''' Creates or updates the SharePoint calendar item for a ticket's due date. It uses the same
    ''' enable checks as the removal routine, so both act on the same list.
    ''' </summary>
    Sub AddDueDateAppointmentInSharePointCalendar(ByVal strPrefixTicketID As String, ByVal strTicketSubject As String, ByVal strBody As String, ByVal dtNewDueDate As Date)
        On Error GoTo ErrHandler

        Dim blnDueDateSharePointCalendar As Boolean
        blnDueDateSharePointCalendar = False

        If objTeamSettings.intMaintainDueDateSchedulesInSharePointCalendar <> 0 Or objTeamSettings.objGeneralSettings.GetValue("intMaintainDueDateSchedulesInSharePointCalendar", VariantType.Integer) <> 0 Then
            Dim strDueDateSharePointCalendarListSiteURL As String
            Dim strDueDateSharePointCalendarListName As String

            strDueDateSharePointCalendarListSiteURL = objTeamSettings.objGeneralSettings.GetValue("DueDateSharePointCalendarListSiteURL", VariantType.String)
            strDueDateSharePointCalendarListName = objTeamSettings.objGeneralSettings.GetValue("DueDateSharePointCalendarListName", VariantType.String)

            If strDueDateSharePointCalendarListSiteURL <> "" And strDueDateSharePointCalendarListName <> "" Then
                blnDueDateSharePointCalendar = True
            End If
        End If


        If blnDueDateSharePointCalendar Then
            Dim objDueDateSharePointInstance As New cDueDateAppointment
            Dim blnNewDueDateAppointment As Boolean
            Dim intDueDateSharePointID As Integer
            blnNewDueDateAppointment = True
            intDueDateSharePointID = 0

            intDueDateSharePointID = objDueDateSharePointInstance.getDueDateSharePointAppointmentID(strPrefixTicketID)

            ' An ID of 0 from the lookup means no item exists yet and a new one is created. Any
            ' other value is updated in place.
            If intDueDateSharePointID = 0 Then
                blnNewDueDateAppointment = True
            Else
                blnNewDueDateAppointment = False
            End If

            With objDueDateSharePointInstance
                .Subject = LANG_DUE_DATE_FOR_TICKET & strPrefixTicketID & " : " & strTicketSubject
                .Body = Replace(strBody, vbNewLine, "<BR>")

                ' Entry mode 0 makes a zero-length entry at the due date. Otherwise the entry
                ' spans from now to the due date, unless the due date has already passed, in which
                ' case it collapses onto the due date. Example: at 10:00 with a due date of 14:00,
                ' DateDiff gives 240 minutes, so start is 10:00 and end is 14:00. With a due date
                ' of 09:00 it gives -60, so start and end are both 09:00.
                If objTeamSettings.intSharePointCalendarDueDateEntryMode = 0 Then
                    .StartTime = GetSharePointDate(dtNewDueDate)
                Else
                    If DateDiff("n", Now, dtNewDueDate) < 0 Then
                        .StartTime = GetSharePointDate(dtNewDueDate)
                    Else
                        .StartTime = GetSharePointDate(Now)
                    End If
                End If

                .EndTime = GetSharePointDate(dtNewDueDate)
                ' The list item's Location carries the SharePoint ID as text, so a new item gets
                ' "0" here.
                .Location = CStr(intDueDateSharePointID)

            End With

            ' New items are sent with ID 0. Existing ones are updated under the ID found above.
            If blnNewDueDateAppointment Then
                objDueDateSharePointInstance.ToDueDateSharePointCalendar(SharePointActionMode.NewLisItem, 0)
            Else
                objDueDateSharePointInstance.ToDueDateSharePointCalendar(SharePointActionMode.UpdateListItem, intDueDateSharePointID)
            End If

        End If

LeaveFast:
        Exit Sub
ErrHandler:
        subGlobalErrorHandler(Err, Erl, "AutomationFunctions.AddDueDateAppointmentInSharePointCalendar", "")
        Resume LeaveFast
    End Sub

    ''' <summary>
    ''' Does not touch any mailbox itself. It writes the ticket fields to a temporary file and
    ''' passes that file's path through subSendMessage, prefixed with code 7.
    ''' </summary>
    Sub AddDueDateAppointmentInTechnicianPersonalCalendars(ByVal strPrefixTicketID As String, ByVal strTicketSubject As String, ByVal strBody As String, ByVal objNewTechnicians As cTechnicians, ByVal dtNewDueDate As Date, Optional ByVal blnManualAction As Boolean = False)
        On Error GoTo ErrHandler

        Dim blnAddDueDateAppointmentToTechMailbox As Boolean
        blnAddDueDateAppointmentToTechMailbox = False

        ' Only the general setting gates this path. Unlike the SharePoint routines, no team-level
        ' flag is consulted.
        If objTeamSettings.objGeneralSettings.GetValue("intAddDueDateAppointmentToTechMailbox", VariantType.Integer) <> 0 Then
            blnAddDueDateAppointmentToTechMailbox = True
        End If

        If blnAddDueDateAppointmentToTechMailbox Then
            Dim strTempFilePath As String
            strTempFilePath = GetTempFullFilePath()
            Dim outTempFile As String
            outTempFile = ""

            ' The file holds six fields, each followed by "|": prefix ID, subject, body,
            ' technician names, the due date as text from DateToString, and the manual flag. CInt
            ' of a Boolean yields -1 for True and 0 for False, so the flag is written as "-1" or
            ' "0".
            outTempFile = strPrefixTicketID + "|" +
                strTicketSubject + "|" +
                strBody + "|" +
                objNewTechnicians.Names + "|" +
                DateToString(dtNewDueDate) + "|" +
                CStr(CInt(blnManualAction)) + "|"

            ' The temporary file is overwritten, not appended to, so it holds only this request.
            My.Computer.FileSystem.WriteAllText(strTempFilePath, outTempFile, False)

            ' The message itself is "7|<path>|", using the same trailing-separator layout as the
            ' file.
            subSendMessage(7 & "|" & strTempFilePath & "|")
        End If

LeaveFast:
        Exit Sub
ErrHandler:
        subGlobalErrorHandler(Err, Erl, "AutomationFunctions.AddDueDateAppointmentInTechnicianPersonalCalendars", "")
        Resume LeaveFast
    End Sub

    ''' <summary>
    ''' Creates or updates the due date appointment for one ticket in one technician's calendar,
    ''' finding it by the "TIT" tag in BillingInformation. The function sets no return value.
    ''' </summary>
    Function AddDueDateAppointmentInTechnicianPersonalCalendar(strPrefixTicketID As String, strTicketSubject As String, strBody As String, strTechnician As String, dtNewDueDate As Date, Optional blnManualAction As Boolean = False)
        'if required, update due date appointment / task in Tech's sharedmailbox calendar
        Dim fldCalendarFolder As MAPIFolder
        Dim objTable As Object
        Dim retFields As Object
        Dim apD As AppointmentItem


        ' From here on, errors are skipped rather than raised. A folder, table or query result
        ' that cannot be obtained stays Nothing, and the method falls through to cleanup.
        On Error Resume Next

        ' An empty technician name ends the method at once, before any mailbox is opened.
        If strTechnician = "" Then
            Exit Function
        End If

        If strPrefixTicketID <> "" Then
            fldCalendarFolder = GetFolderFromSharedMailbox(strTechnician, Outlook.OlDefaultFolders.olFolderCalendar)
            Err.Clear()

            If Not fldCalendarFolder Is Nothing Then
                On Error Resume Next
                ' The MAPITable object is pointed at the folder's items so they can be filtered
                ' with ExecSQL on BillingInformation.
                objTable = RedemptionLoaded.MAPITable

                Err.Clear()
                If Not objTable Is Nothing Then
                    objTable.Item = fldCalendarFolder.Items

                    On Error Resume Next
                    ' "TIT" plus the ticket prefix ID is the same value written into
                    ' BillingInformation when an appointment is created below, so this query finds
                    ' appointments made by this code.
                    retFields = objTable.ExecSQL("Select EntryID from Folder where BillingInformation = 'TIT" & strPrefixTicketID & "'")

                    If Not retFields Is Nothing Then
                        If retFields.RecordCount > 0 Then
                            On Error Resume Next
                            Dim strEventID As String

                            ' Only the EntryID of the current record is read. If several
                            ' appointments carry the same tag, just one of them is updated.
                            strEventID = retFields.Fields.Item("EntryID").Value

                            ' The folder's StoreID is passed with the EntryID so the item is
                            ' opened from the technician's store.
                            apD = CType(GetItemFromID_OOM(strEventID, fldCalendarFolder.StoreID), AppointmentItem)
                            Err.Clear()
                            ' From here until the Save, errors go to the global handler instead of
                            ' being skipped.
                            On Error GoTo ErrHandler

                            If Not apD Is Nothing Then
                                ' The start moves only when the new due date is earlier than the
                                ' current start, so the start never ends up after the end.
                                ' Example: a start of 15:00 and a new due date of 12:00 give
                                ' DateDiff -180, so the start becomes 12:00. A new due date of
                                ' 18:00 gives 180, and the start stays at 15:00.
                                If DateDiff("n", apD.Start, dtNewDueDate) < 0 Then
                                    apD.Start = FormatDateTime(dtNewDueDate, DateFormat.GeneralDate)
                                End If

                                apD.End = FormatDateTime(dtNewDueDate, DateFormat.GeneralDate)

                                ' The subject is filled in only when empty, so a subject already
                                ' on the appointment is kept. The body, by contrast, is always
                                ' replaced.
                                If apD.Subject = "" Then
                                    apD.Subject = LANG_DUE_DATE_FOR_TICKET + strPrefixTicketID & " : " & strTicketSubject
                                End If

                                apD.Body = strBody

                                On Error Resume Next
                                ' Save runs under Resume Next, so a failed save produces no error
                                ' report.
                                apD.Save()
                            End If
                        Else
                            On Error Resume Next
                            ' No tagged appointment exists, so a new one is created in the
                            ' technician's calendar. Errors stay skipped on this path because
                            ' ErrHandler is not re-armed here.
                            apD = fldCalendarFolder.Items.Add("IPM.Appointment")
                            Err.Clear()

                            If Not apD Is Nothing Then
                                ' Uses the same start rule as the SharePoint routine, driven by
                                ' the technician calendar entry mode. Mode 0 starts at the due
                                ' date; any other mode starts now, or at the due date if it has
                                ' already passed.
                                If objTeamSettings.intTechnicianCalendarDueDateEntryMode = 0 Then
                                    apD.Start = FormatDateTime(dtNewDueDate, DateFormat.GeneralDate)
                                Else
                                    If DateDiff("n", Now, dtNewDueDate) < 0 Then
                                        apD.Start = FormatDateTime(dtNewDueDate, DateFormat.GeneralDate)
                                    Else
                                        apD.Start = FormatDateTime(Now, DateFormat.GeneralDate)
                                    End If
                                End If

                                apD.End = FormatDateTime(dtNewDueDate, DateFormat.GeneralDate)
                                If apD.Subject = "" Then
                                    apD.Subject = LANG_DUE_DATE_FOR_TICKET + strPrefixTicketID & " : " & strTicketSubject
                                End If

                                On Error Resume Next
                                ' Writing this tag is what lets later updates and removals find
                                ' the appointment through the query above.
                                apD.BillingInformation = "TIT" & strPrefixTicketID

                                apD.Body = strBody

                                On Error Resume Next
                                apD.Save()
                            End If
                        End If

                        ' The result set is closed only when the query returned one. The
                        ' references below are released whether or not anything was found.
                        retFields.Close()
                    End If
                End If
            End If
        End If


        Err.Clear()
        fldCalendarFolder = Nothing
        objTable = Nothing
        apD = Nothing
        retFields = Nothing

LeaveFast:
        Exit Function
ErrHandler:
        subGlobalErrorHandler(Err, Erl, "AutomationFunctions.AddDueDateAppointmentInTechnicianPersonalCalendar", "")
        Resume LeaveFast
    End Function

    ''' <summary>
    ''' This overload takes the subject, body and due date from the ticket data object instead of
    ''' separate arguments. The lookup, update and creation steps match the other overload.
    ''' </summary>
    Function AddDueDateAppointmentInTechnicianPersonalCalendar(strPrefixTicketID As String, objTicketData As cDataEmpty, strTechnician As String, Optional blnManualAction As Boolean = False)
        'update inside due date appointment / task in Tech's sharedmailbox calendar, if required
        Dim fldCalendarFolder As MAPIFolder
        Dim objTable As Object
        Dim retFields As Object
        Dim apD As AppointmentItem
        Dim strEventID As String

        ' These values are read before any On Error statement, so a failure here reaches the
        ' caller as an exception rather than going to the global handler.
        Dim strSubject As String = objTicketData.strLocalSubject
        Dim strTaskBody As String = objTicketData.ToTaskAppointmentBody
        Dim dtNewDueDate As Date = objTicketData.DueDate

        On Error Resume Next

        If strTechnician = "" Then
            Exit Function
        End If

        If strPrefixTicketID <> "" Then
            fldCalendarFolder = GetFolderFromSharedMailbox(strTechnician, Outlook.OlDefaultFolders.olFolderCalendar)
            Err.Clear()

            If Not fldCalendarFolder Is Nothing Then
                On Error Resume Next
                objTable = RedemptionLoaded.MAPITable

                Err.Clear()
                If Not objTable Is Nothing Then
                    objTable.Item = fldCalendarFolder.Items

                    On Error Resume Next
                    retFields = objTable.ExecSQL("Select EntryID from Folder where BillingInformation = 'TIT" & strPrefixTicketID & "'")

                    If Not retFields Is Nothing Then
                        If retFields.RecordCount > 0 Then
                            On Error Resume Next
                            strEventID = retFields.Fields.Item("EntryID").Value

                            apD = CType(GetItemFromID_OOM(strEventID, fldCalendarFolder.StoreID), AppointmentItem)
                            Err.Clear()
                            On Error GoTo ErrHandler

                            If Not apD Is Nothing Then
                                ' As in the other overload, the start only moves back, so it stays
                                ' no later than the new due date. The body is replaced with the
                                ' task body built from the ticket data.
                                If DateDiff("n", apD.Start, dtNewDueDate) < 0 Then
                                    apD.Start = FormatDateTime(dtNewDueDate, DateFormat.GeneralDate)
                                End If

                                apD.End = FormatDateTime(dtNewDueDate, DateFormat.GeneralDate)

                                If apD.Subject = "" Then
                                    apD.Subject = LANG_DUE_DATE_FOR_TICKET & strPrefixTicketID & " : " & strSubject
                                End If

                                apD.Body = strTaskBody

                                On Error Resume Next
                                apD.Save()
                            End If
                        Else
                            On Error Resume Next
                            apD = fldCalendarFolder.Items.Add("IPM.Appointment")
                            Err.Clear()

                            If Not apD Is Nothing Then
                                If objTeamSettings.intTechnicianCalendarDueDateEntryMode = 0 Then
                                    apD.Start = FormatDateTime(dtNewDueDate, DateFormat.GeneralDate)
                                Else
                                    If DateDiff("n", Now, dtNewDueDate) < 0 Then
                                        apD.Start = FormatDateTime(dtNewDueDate, DateFormat.GeneralDate)
                                    Else
                                        apD.Start = FormatDateTime(Now, DateFormat.GeneralDate)
                                    End If
                                End If

                                apD.End = FormatDateTime(dtNewDueDate, DateFormat.GeneralDate)
                                If apD.Subject = "" Then
                                    apD.Subject = LANG_DUE_DATE_FOR_TICKET & strPrefixTicketID & " : " & strSubject
                                End If

                                On Error Resume Next
                                apD.BillingInformation = "TIT" & strPrefixTicketID

                                apD.Body = strTaskBody

                                On Error Resume Next
                                apD.Save()
                            End If
                        End If

                        retFields.Close()
                    End If
                End If
            End If
        End If


        Err.Clear()
        fldCalendarFolder = Nothing
        objTable = Nothing
        apD = Nothing
        retFields = Nothing

LeaveFast:
        Exit Function
ErrHandler:
        subGlobalErrorHandler(Err, Erl, "AutomationFunctions.AddDueDateAppointmentInTechnicianPersonalCalendar", "")
        Resume LeaveFast
    End Function

    ''' <summary>
    ''' Removes the tagged due date appointment for a ticket from a technician's calendar. Unlike
    ''' the add routines, an empty technician name is not rejected here; it is passed on to
    ''' GetFolderFromSharedMailbox.
    ''' </summary>
    Function RemoveDueDateAppointmentFromTechnicianPersonalCalendar(strPrefixTicketID As String, strTechnician As String) As Boolean
        On Error GoTo ErrHandler

        'remove due date appointment / task from Tech's sharedmailbox calendar, if required
        Dim fldCalendarFolder As MAPIFolder
        Dim objTable As Object
        Dim retFields As Object
        Dim apD As AppointmentItem

        ' This Resume Next replaces the handler set above, so errors in this method are skipped
        ' rather than reported.
        On Error Resume Next

        If strPrefixTicketID <> "" Then
            On Error Resume Next
            fldCalendarFolder = GetFolderFromSharedMailbox(strTechnician, Outlook.OlDefaultFolders.olFolderCalendar)
            Err.Clear()

            If Not fldCalendarFolder Is Nothing Then
                On Error Resume Next
                objTable = RedemptionLoaded.MAPITable

                Err.Clear()
                If Not objTable Is Nothing Then
                    objTable.Item = fldCalendarFolder.Items

                    On Error Resume Next
                    ' Uses the same "TIT" tag query as the add routines, so only appointments
                    ' created by them are removed.
                    retFields = objTable.ExecSQL("Select EntryID from Folder where BillingInformation = 'TIT" & strPrefixTicketID & "'")
                    Err.Clear()

                    If Not retFields Is Nothing Then
                        If retFields.RecordCount > 0 Then
                            Dim strEventID As String

                            strEventID = retFields.Fields.Item("EntryID").Value

                            On Error Resume Next
                            apD = CType(GetItemFromID_OOM(strEventID, fldCalendarFolder.StoreID), AppointmentItem)
                            Err.Clear()

                            If Not apD Is Nothing Then
                                On Error Resume Next
                                ' If Delete raises an error, the item is moved instead to the
                                ' Deleted Items folder returned by GetDefaultFolderOOM. Err is
                                ' checked right after Delete, so only that call decides whether
                                ' the fallback runs.
                                apD.Delete()

                                If Err.Number <> 0 Then
                                    apD.Move(GetDefaultFolderOOM(Outlook.OlDefaultFolders.olFolderDeletedItems))
                                End If

                                Err.Clear()
                            End If
                        End If

                        retFields.Close()
                    End If
                End If
            End If
        End If

        Err.Clear()
        fldCalendarFolder = Nothing
        objTable = Nothing
        apD = Nothing
        retFields = Nothing

LeaveFast:
        Exit Function
ErrHandler:
        subGlobalErrorHandler(Err, Erl, "AutomationFunctions.RemoveDueDateAppointmentFromTechnicianPersonalCalendar", "")
        Resume LeaveFast
    End Function

    ''' <summary>
    ''' Creates or updates an Outlook task for a ticket in the technician's Tasks folder, tagged and
    ''' found the same way as the calendar appointments. Results are reported through
    ''' subSendMessage, mostly when the action was started manually.
    ''' </summary>
    Function AddTaskInTechnicianMailbox(strCasePrefixCodeID As String, objTicketData As cDataEmpty, strTechnician As String, Optional blnManualAction As Boolean = False)
        Dim fldtskFolder As MAPIFolder = Nothing
        Dim objTable As Object = Nothing
        Dim retFields As Object = Nothing
        Dim tkD As TaskItem = Nothing
        Dim strEventID As String = ""

        Dim strSubject As String = objTicketData.strLocalSubject
        Dim strTaskBody As String = objTicketData.ToTaskAppointmentBody
        Dim dtNewDueDate As Date = objTicketData.DueDate

        'update inside due date appointment / task in Tech's sharedmailbox tasks, if required
        On Error Resume Next

        If strCasePrefixCodeID <> "" Then
            On Error Resume Next
            ' Opens the Tasks folder rather than the calendar. If it cannot be opened, the else
            ' branch at the end tells a manual caller that permission is missing.
            fldtskFolder = GetFolderFromSharedMailbox(strTechnician, Outlook.OlDefaultFolders.olFolderTasks)
            Err.Clear()

            If Not fldtskFolder Is Nothing Then
                On Error Resume Next
                objTable = RedemptionLoaded.MAPITable

                Err.Clear()
                If Not objTable Is Nothing Then
                    objTable.Item = fldtskFolder.Items

                    On Error Resume Next
                    retFields = objTable.ExecSQL("Select EntryID from Folder where BillingInformation = 'TIT" & strCasePrefixCodeID & "'")
                    Err.Clear()

                    If Not retFields Is Nothing Then
                        If retFields.RecordCount > 0 Then
                            On Error Resume Next
                            strEventID = retFields.Fields.Item("EntryID").Value

                            ' Unlike the calendar routines, the task is opened directly through
                            ' the current namespace's GetItemFromID.
                            tkD = CType(ounCurrNameSpace.GetItemFromID(strEventID, fldtskFolder.StoreID), TaskItem)
                            Err.Clear()
                            On Error GoTo ErrHandler

                            If Not tkD Is Nothing Then
                                ' A task is written only if the due date is still in the future,
                                ' and its start is reset to now on every update. Example: at
                                ' 10:00, a due date of 16:00 gives start 10:00 and due 16:00. A
                                ' due date of 09:00 leaves the task unchanged and sends a message
                                ' instead.
                                If dtNewDueDate > Now Then
                                    tkD.StartDate = FormatDateTime(Now, DateFormat.GeneralDate)
                                    tkD.DueDate = FormatDateTime(dtNewDueDate, DateFormat.GeneralDate)

                                    If tkD.Subject = "" Then
                                        tkD.Subject = "Ticket #" & strCasePrefixCodeID & " : " & strSubject
                                    End If

                                    tkD.Body = strTaskBody

                                    On Error Resume Next
                                    tkD.Save()

                                    ' Success is reported only for manual actions, and only when
                                    ' Save raised no error. The past-due message below is sent
                                    ' whether or not the action was manual.
                                    If blnManualAction And Err.Number = 0 Then
                                        subSendMessage("Task entry for ticket #" & strCasePrefixCodeID & " updated in " & strTechnician & "'s mailbox")
                                    End If
                                Else
                                    subSendMessage("The due date of a task cannot occur before its start date," & vbNewLine & "and hence, it is not updated in " + strTechnician + "'s mailbox")
                                End If
                            End If
                        Else
                            On Error Resume Next
                            ' New tasks get the "TIT" tag in BillingInformation so the query above
                            ' finds them next time. Their subject uses "Ticket #" rather than the
                            ' due date prefix used for appointments.
                            tkD = CType(fldtskFolder.Items.Add("IPM.Task"), TaskItem)
                            Err.Clear()

                            If Not tkD Is Nothing Then
                                If dtNewDueDate > Now Then
                                    tkD.StartDate = FormatDateTime(Now, DateFormat.GeneralDate)
                                    tkD.DueDate = FormatDateTime(dtNewDueDate, DateFormat.GeneralDate)
                                    If tkD.Subject = "" Then
                                        tkD.Subject = "Ticket #" & strCasePrefixCodeID & " : " & strSubject
                                    End If
                                    tkD.BillingInformation = "TIT" & strCasePrefixCodeID

                                    tkD.Body = strTaskBody

                                    On Error Resume Next
                                    tkD.Save()

                                    If blnManualAction And Err.Number = 0 Then
                                        subSendMessage("Task entry for ticket #" + strCasePrefixCodeID + " added to " + strTechnician + "'s mailbox")
                                    End If
                                Else
                                    subSendMessage("The due date of a task cannot occur before its start date," & vbNewLine & "and hence, it is not added to " + strTechnician + "'s mailbox")
                                End If


                            End If
                        End If

                        ' Close runs under Resume Next and Err is cleared afterwards, so a failure
                        ' while closing the result set does not reach the handler.
                        On Error Resume Next
                        retFields.Close()
                        Err.Clear()
                    End If
                End If
            Else
                ' A folder that cannot be opened is treated as a permission problem and reported
                ' only to manual callers. Automatic calls end without a message.
                If blnManualAction Then
                    subSendMessage("You don't have adequate permission over " + strTechnician + "'s mailbox to perform this action!")
                End If
            End If
        End If

        Err.Clear()
        fldtskFolder = Nothing
        objTable = Nothing
        tkD = Nothing
        retFields = Nothing

LeaveFast:
        Exit Function
ErrHandler:
        subGlobalErrorHandler(Err, Erl, "CaseCode.AddTaskInTechnicianMailbox", "")
        Resume LeaveFast
    End Function

    ''' <summary>
    ''' Returns the default folder of the given type for a mailbox, or Nothing when it cannot be
    ''' opened. The current user's own name is served from the default folders; any other name is
    ''' resolved as a recipient and opened as a shared default folder.
    ''' </summary>
    Public Function GetFolderFromSharedMailbox(ByVal strMailboxName As String, Optional ByVal FolderType As Outlook.OlDefaultFolders = Outlook.OlDefaultFolders.olFolderCalendar) As MAPIFolder
        Dim fldSharedFolder As MAPIFolder = Nothing
        Dim insTechRecipient As Recipient = Nothing

        Dim strMBName As String

        ' All errors in this function are skipped, so callers must check the result for Nothing.
        On Error Resume Next
        strMBName = OutlookCurrentUserName

        ' Only a name matching OutlookCurrentUserName uses the local default folder. Any other
        ' form of the user's own name goes through the shared-folder path.
        If strMailboxName = strMBName Then
            fldSharedFolder = GetDefaultFolderOOM(FolderType)
        Else
            ' The cached namespace is used when it is set. Otherwise a MAPI namespace is taken
            ' from oua, both for creating the recipient and for the folder lookup.
            If Not ounCurrNameSpace Is Nothing Then
                insTechRecipient = ounCurrNameSpace.CreateRecipient(strMailboxName)
            Else
                insTechRecipient = oua.GetNamespace("MAPI").CreateRecipient(strMailboxName)
            End If

            Err.Clear()

            If Not insTechRecipient Is Nothing Then
                If Not ounCurrNameSpace Is Nothing Then
                    On Error Resume Next
                    fldSharedFolder = ounCurrNameSpace.GetSharedDefaultFolder(insTechRecipient, FolderType)
                    Err.Clear()
                Else
                    On Error Resume Next
                    fldSharedFolder = oua.GetNamespace("MAPI").GetSharedDefaultFolder(insTechRecipient, FolderType)
                    Err.Clear()
                End If
            End If
        End If

LeaveFast:
        ' The result is assigned at LeaveFast so it is returned on every path. After a skipped
        ' error, fldSharedFolder is still Nothing.
        GetFolderFromSharedMailbox = fldSharedFolder
        fldSharedFolder = Nothing
        insTechRecipient = Nothing
        Exit Function
ErrHandler:
        subGlobalErrorHandler(Err, Erl, "AutomationFunctions.GetFolderFromSharedMailbox", "")
        Resume LeaveFast
    End Function
End Module
