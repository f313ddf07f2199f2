' Keeps due-date reminders for tickets in step across a SharePoint calendar list, technicians'
' Outlook calendars and technicians' Outlook task folders. Each routine first checks team settings
' held in objTeamSettings, then looks for an existing entry for the ticket and either updates it
' or creates one; the removal routines delete whatever that lookup finds. On the Outlook side an
' entry belongs to a ticket through a BillingInformation value of "TIT" followed by the ticket ID,
' which the MAPITable query from RedemptionLoaded searches for, and GetFolderFromSharedMailbox
' supplies every technician folder. SharePoint entries are found through the appointment ID that
' cDueDateAppointment looks up.
Option Strict Off
Option Explicit On

Imports Microsoft.Office.Interop

Public Module mAutomationFunctions

    ''' <summary>
    ''' Deletes the ticket's due-date entry from the SharePoint calendar list only when the
    ''' maintain-in-SharePoint setting is nonzero and both the site URL and list name settings are
    ''' non-empty; otherwise it ends without contacting SharePoint. The cDueDateAppointment lookup
    ''' yields the stored list item ID, and an ID of 0 or less means there is no entry, so nothing
    ''' is deleted.
    ''' </summary>
    Function RemoveDueDateAppointmentFromSharePointCalendar(ByVal strPrefixTicketID As String)
        ' Stays False unless all three settings checks pass; it is the one switch for the
        ' SharePoint branch below.
        Dim blnIntegrateWithSharePointOrCalendar As Boolean
        ' Both this and the list name must be non-empty for any SharePoint work to happen.
        Dim strAutomationSharePointListSiteURL As String
        Dim strAutomationSharePointListName As String
        ' Created only inside the enabled branch and used here only for its ID lookup, not for
        ' appointment fields.
        Dim objCommonDueDateCode As cDueDateAppointment
        ' Holds the list item ID recorded for the ticket; DeleteItemFromSharePoint is called with
        ' it in DueDateMode only when it is positive.
        Dim lngSharePointAppointmentID As Integer

10:     On Error GoTo err_Renamed
20:     blnIntegrateWithSharePointOrCalendar = False
30:     If objTeamSettings.objGeneralSettings.GetValue("intMaintainDueDateSchedulesInSharePointCalendar", VariantType.Integer) <> 0 Then
40:         strAutomationSharePointListSiteURL = objTeamSettings.objGeneralSettings.GetValue("DueDateSharePointCalendarListSiteURL", VariantType.String)
50:         strAutomationSharePointListName = objTeamSettings.objGeneralSettings.GetValue("DueDateSharePointCalendarListName", VariantType.String)
60:         If strAutomationSharePointListSiteURL <> "" And strAutomationSharePointListName <> "" Then
70:             blnIntegrateWithSharePointOrCalendar = True
80:         End If
90:     End If
100:    If blnIntegrateWithSharePointOrCalendar Then
110:        objCommonDueDateCode = New cDueDateAppointment
120:        lngSharePointAppointmentID = 0
130:        lngSharePointAppointmentID = objCommonDueDateCode.getDueDateSharePointAppointmentID(strPrefixTicketID)
140:        If lngSharePointAppointmentID > 0 Then
150:            Call DeleteItemFromSharePoint(lngSharePointAppointmentID, mSharePoint.OperationMode.DueDateMode)
160:        End If
170:    End If

180:    Exit Function
' Runtime errors after On Error GoTo land here; subGlobalErrorHandler receives the Err object,
' Erl() (the numeric label of the last labelled statement reached) and the qualified procedure
' name, so keep the statement labels when editing.
err_Renamed:

190:    Call subGlobalErrorHandler(Err, Erl(), "AutomationFunctions.RemoveDueDateAppointmentFromSharePointCalendar", "")
    End Function
    ''' <summary>
    ''' Creates or updates the ticket's SharePoint calendar entry behind the same three-setting gate
    ''' as the removal routine. A stored ID of 0 means no entry yet, so the item goes out with
    ''' NewLisItem and ID 0; any other ID goes out with UpdateListItem and that ID. The subject is
    ''' LANG_DUE_DATE_FOR_TICKET plus "ID : subject", and body line breaks become "&lt;BR&gt;", so
    ''' "a" &amp; vbCrLf &amp; "b" is sent as "a&lt;BR&gt;b".
    ''' </summary>
    Sub AddDueDateAppointmentInSharePointCalendar(ByVal strPrefixTicketID As String, ByVal strTicketSubject As String, ByVal strBody As String,
                                                  ByVal dtNewDueDate As Date)
        ' StartTime depends on objTeamSettings.intSharePointCalendarDueDateEntryMode: with 0 the
        ' entry starts and ends at the due date; otherwise it runs from Now to the due date unless
        ' the due date is already past. Example: at 09:00 with a 17:00 due date, DateDiff("n")
        ' gives 480, so the entry spans 09:00 to 17:00; with an 08:00 due date it gives -60, so
        ' both ends are 08:00. EndTime is always the due date, and both times go through
        ' GetSharePointDate.
        Dim strSharePointDate As String
        Dim blnIntegrateWithSharePointOrCalendar As Boolean
        Dim strAutomationSharePointListSiteURL As String
        Dim strAutomationSharePointListName As String
        ' Filled with subject, body, times and location, then asked to write itself to the list;
        ' its own ID lookup decides whether that write is an insert or an update.
        Dim objCommonDueDateCode As cDueDateAppointment
        ' Also written to Location as text, so a new entry carries "0" there and an updated one
        ' carries its existing list item ID.
        Dim lngSharePointAppointmentID As Integer

10:     On Error GoTo err_Renamed
20:     blnIntegrateWithSharePointOrCalendar = False
30:     If objTeamSettings.objGeneralSettings.GetValue("intMaintainDueDateSchedulesInSharePointCalendar", VariantType.Integer) <> 0 Then
40:         strAutomationSharePointListSiteURL = objTeamSettings.objGeneralSettings.GetValue("DueDateSharePointCalendarListSiteURL", VariantType.String)
50:         strAutomationSharePointListName = objTeamSettings.objGeneralSettings.GetValue("DueDateSharePointCalendarListName", VariantType.String)
60:         If strAutomationSharePointListSiteURL <> "" And strAutomationSharePointListName <> "" Then
70:             blnIntegrateWithSharePointOrCalendar = True
80:         End If
90:     End If
100:    If blnIntegrateWithSharePointOrCalendar = True Then
110:        objCommonDueDateCode = New cDueDateAppointment
120:        Dim blnNewListItem As Boolean = True
130:        lngSharePointAppointmentID = 0
140:        lngSharePointAppointmentID = objCommonDueDateCode.getDueDateSharePointAppointmentID(strPrefixTicketID)
150:        If lngSharePointAppointmentID = 0 Then
160:            blnNewListItem = True
170:        Else
180:            blnNewListItem = False
190:        End If
200:        With objCommonDueDateCode
210:            .Subject = LANG_DUE_DATE_FOR_TICKET & strPrefixTicketID & " : " & strTicketSubject
220:            .Body = Replace(strBody, vbCrLf, "<BR>")
230:            If objTeamSettings.intSharePointCalendarDueDateEntryMode = 0 Then
                    'existing logic to minimize VBA form updates
240:                .StartTime = GetSharePointDate(dtNewDueDate)
250:            Else
260:                If DateDiff("n", Now, dtNewDueDate) < 0 Then
270:                    .StartTime = GetSharePointDate(dtNewDueDate)
280:                Else
290:                    .StartTime = GetSharePointDate(Now)
300:                End If
310:            End If
320:            .EndTime = GetSharePointDate(dtNewDueDate)
330:            .Location = CStr(lngSharePointAppointmentID)
340:        End With
350:        If blnNewListItem Then
360:            Call objCommonDueDateCode.ToDueDateSharePointCalendar(mSharePoint.SharePointActionMode.NewLisItem, 0)
370:        Else
380:            Call objCommonDueDateCode.ToDueDateSharePointCalendar(mSharePoint.SharePointActionMode.UpdateListItem, lngSharePointAppointmentID)
390:        End If
400:    End If

410:    Exit Sub
' Errors from the settings reads, the ID lookup or the list write are passed to
' subGlobalErrorHandler, after which the routine ends.
err_Renamed:

420:    Call subGlobalErrorHandler(Err, Erl(), "AutomationFunctions.AddDueDateAppointmentInSharePointCalendar", "")
    End Sub
    ''' <summary>
    ''' Fans one due date out to each technician in objNewTechnicians.dicList by calling the string
    ''' overload of AddDueDateAppointmentInTechnicianPersonalCalendar with each technician's Name,
    ''' but only when intAddDueDateAppointmentToTechMailbox is nonzero. With an empty dictionary the
    ''' loop does nothing, and blnManualAction is passed through unchanged.
    ''' </summary>
    Sub AddDueDateAppointmentInTechnicianPersonalCalendars(ByVal strPrefixTicketID As String, ByVal strTicketSubject As String, ByVal strBody As String,
                                                           ByVal objNewTechnicians As cTechnicians, ByVal dtNewDueDate As Date, Optional ByVal blnManualAction As Boolean = False)
        ' False means the setting is off and no technician calendar is touched.
        Dim blnUpdateInTechCalendar As Boolean
        ' Each value of dicList; its Name picks the mailbox, and an empty Name makes the called
        ' overload return at once.
        Dim objTechnician As cTechnician

10:     On Error GoTo err_Renamed
20:     blnUpdateInTechCalendar = False
30:     If objTeamSettings.objGeneralSettings.GetValue("intAddDueDateAppointmentToTechMailbox", VariantType.Integer) <> 0 Then
40:         blnUpdateInTechCalendar = True
50:     End If
60:     If blnUpdateInTechCalendar Then
70:         'update all technician's individual calendar with due date information
80:         For Each objTechnician In objNewTechnicians.dicList.Values
90:             Call AddDueDateAppointmentInTechnicianPersonalCalendar(strPrefixTicketID, strTicketSubject, strBody, objTechnician.Name, dtNewDueDate, blnManualAction)
100:        Next
110:    End If

120:    Exit Sub
' Errors raised here come from the settings read or from enumerating dicList; most failures inside
' the called overload are cleared there under On Error Resume Next.
err_Renamed:

130:    Call subGlobalErrorHandler(Err, Erl(), "AutomationFunctions.AddDueDateAppointmentInTechnicianPersonalCalendars", "")
    End Sub
    ''' <summary>
    ''' Finds or creates the ticket's due-date appointment in one technician's calendar, with
    ''' subject, body and due date passed separately. The match is a MAPITable query on
    ''' BillingInformation = 'TIT' &amp; ticket ID with single quotes doubled, so ID "AB'7" is
    ''' searched as 'TITAB''7'. An empty ticket ID, a calendar that cannot be opened or a missing
    ''' MAPITable means nothing is done; with a match, the current record's EntryID is reopened
    ''' through GetItemFromID in the calendar's store and updated, otherwise a new IPM.Appointment
    ''' is added and tagged.
    ''' </summary>
    Function AddDueDateAppointmentInTechnicianPersonalCalendar(ByVal strPrefixTicketID As String, ByVal strTicketSubject As String,
                                                               ByVal strBody As String, ByVal strTechnician As String, ByVal dtNewDueDate As Date, Optional ByVal blnManualAction As Boolean = False)
10:     Dim objTechnicianCalendar As Outlook.MAPIFolder
20:     Dim rsAppointments As Object
30:     Dim miRd As Object
40:     Dim objDueDateItem As Outlook.AppointmentItem
50:     Dim strDueDateAppointmentEntryID As String

60:     On Error Resume Next
        'note that since Redemption COM object is required to access tehnician calendar, so error if occurrence is cleared at the end of the code block
70:     If strTechnician = "" Then
            ' An empty technician name returns "" before any Outlook or MAPITable work.
            AddDueDateAppointmentInTechnicianPersonalCalendar = ""
            ' The work below runs under On Error Resume Next, except for updating a found
            ' appointment, which switches to the err_Renamed handler until Save; so a failed
            ' property write there is reported, while in the create branch it is skipped.
            Exit Function
        End If
80:     If strPrefixTicketID <> "" Then
90:         objTechnicianCalendar = GetFolderFromSharedMailbox(strTechnician, Outlook.OlDefaultFolders.olFolderCalendar)
100:        Err.Clear()
110:        If Not (objTechnicianCalendar Is Nothing) Then
120:            On Error Resume Next
130:            miRd = RedemptionLoaded.MAPITable
140:            Err.Clear()
150:            If Not (miRd Is Nothing) Then
160:                miRd.Item = objTechnicianCalendar.Items
170:                On Error Resume Next
180:                rsAppointments = miRd.ExecSQL("Select EntryID from Folder where BillingInformation = 'TIT" & Replace(strPrefixTicketID, "'", "''") & "'")
190:                If Not (rsAppointments Is Nothing) Then
200:                    If rsAppointments.RecordCount > 0 Then
210:                        On Error Resume Next
220:                        strDueDateAppointmentEntryID = rsAppointments.Fields.Item("EntryID").Value
230:                        objDueDateItem = GetItemFromID(strDueDateAppointmentEntryID, objTechnicianCalendar.StoreID)
240:                        Err.Clear()
250:                        On Error GoTo err_Renamed
260:                        If Not (objDueDateItem Is Nothing) Then
270:                            If DateDiff("n", objDueDateItem.Start, dtNewDueDate) < 0 Then 'if due date has been put in the past (in this specific instance, it means the due date has been reset to new timestamp
280:                                objDueDateItem.Start = FormatDateTime(dtNewDueDate, DateFormat.GeneralDate)
290:                            End If
300:                            objDueDateItem.End = FormatDateTime(dtNewDueDate, DateFormat.GeneralDate)
310:                            If objDueDateItem.Subject = "" Then
320:                                objDueDateItem.Subject = LANG_DUE_DATE_FOR_TICKET & strPrefixTicketID & " : " & strTicketSubject
330:                            End If
340:                            objDueDateItem.Body = strBody
350:                            On Error Resume Next
360:                            objDueDateItem.Save()
370:                        End If
380:                    Else
                            'create new reminder item
390:                        On Error Resume Next
400:                        objDueDateItem = objTechnicianCalendar.Items.Add("IPM.Appointment")
410:                        Err.Clear()
420:                        If Not (objDueDateItem Is Nothing) Then
430:                            If objTeamSettings.intTechnicianCalendarDueDateEntryMode = 0 Then
                                    'existing logic to minimize VBA form updates
440:                                objDueDateItem.Start = FormatDateTime(dtNewDueDate, DateFormat.GeneralDate)
450:                            Else
460:                                If DateDiff("n", Now, dtNewDueDate) < 0 Then
470:                                    objDueDateItem.Start = FormatDateTime(dtNewDueDate, DateFormat.GeneralDate)
480:                                Else
490:                                    objDueDateItem.Start = FormatDateTime(Now, DateFormat.GeneralDate)
500:                                End If
510:                            End If
520:                            objDueDateItem.End = FormatDateTime(dtNewDueDate, DateFormat.GeneralDate)
530:                            If objDueDateItem.Subject = "" Then
540:                                objDueDateItem.Subject = LANG_DUE_DATE_FOR_TICKET & strPrefixTicketID & " : " & strTicketSubject
550:                            End If
560:                            On Error Resume Next
570:                            objDueDateItem.BillingInformation = "TIT" & strPrefixTicketID
580:                            objDueDateItem.Body = strBody
590:                            On Error Resume Next
600:                            objDueDateItem.Save()
610:                        End If
620:                    End If
630:                    rsAppointments.Close()
640:                End If
650:            End If
660:        Else
670:            'individual technician's mailbox in not configured for due date information
680:        End If
690:    End If
700:    Err.Clear()
710:    objTechnicianCalendar = Nothing
720:    miRd = Nothing
730:    objDueDateItem = Nothing
740:    rsAppointments = Nothing

750:    Exit Function
' Reached only from the update of a found appointment; the calls to subGlobalErrorHandler differ
' only in the procedure name they pass.
err_Renamed:

760:    Call subGlobalErrorHandler(Err, Erl(), "AutomationFunctions.AddDueDateAppointmentInTechnicianPersonalCalendar", "")
    End Function
    ''' <summary>
    ''' Same lookup, update and create steps as the overload that takes separate values, but
    ''' subject, body and due date come from objTicketData as strLocalSubject, ToTaskAppointmentBody
    ''' and DueDate. These reads run before any On Error statement, so an exception from them
    ''' propagates to the caller instead of reaching err_Renamed.
    ''' </summary>
    Function AddDueDateAppointmentInTechnicianPersonalCalendar(ByVal strPrefixTicketID As String, ByVal objTicketData As cDataEmpty,
                                                               ByVal strTechnician As String, Optional ByVal blnManualAction As Boolean = False)
10:     Dim strTicketSubject, strBody As String
20:     Dim dtNewDueDate As Date
30:     Dim objTechnicianCalendar As Outlook.MAPIFolder
40:     Dim rsAppointments As Object
50:     Dim miRd As Object
        ' On a found appointment, Start moves back to the new due date only if that date is
        ' earlier than the current Start, so Start never ends up after End, and End always becomes
        ' the due date. Example: Start 10:00 and new due 09:30 give DateDiff -30, so both become
        ' 09:30; a new due date of 12:00 leaves Start at 10:00.
        Dim objDueDateItem As Outlook.AppointmentItem
        ' Subject is written only when blank, so an existing subject is kept; Body is always
        ' overwritten, and the BillingInformation tag is set only on newly created items, which
        ' later lookups rely on.
        Dim strDueDateAppointmentEntryID As String

60:     strTicketSubject = objTicketData.strLocalSubject
70:     strBody = objTicketData.ToTaskAppointmentBody
80:     dtNewDueDate = objTicketData.DueDate

90:     On Error Resume Next
        'note that since Redemption COM object is required to access tehnician calendar, so error if occurrence is cleared at the end of the code block
100:    If strTechnician = "" Then
            ' An empty technician name returns "" before any folder lookup.
            AddDueDateAppointmentInTechnicianPersonalCalendar = ""
            ' A new appointment's Start follows intTechnicianCalendarDueDateEntryMode: 0 puts it
            ' at the due date, any other value puts it at Now unless the due date is already past;
            ' all dates pass through FormatDateTime with GeneralDate.
            Exit Function
        End If
110:    If strPrefixTicketID <> "" Then
120:        objTechnicianCalendar = GetFolderFromSharedMailbox(strTechnician, Outlook.OlDefaultFolders.olFolderCalendar)
130:        Err.Clear()
140:        If Not (objTechnicianCalendar Is Nothing) Then
150:            On Error Resume Next
160:            miRd = RedemptionLoaded.MAPITable
170:            Err.Clear()
180:            If Not (miRd Is Nothing) Then
190:                miRd.Item = objTechnicianCalendar.Items
200:                On Error Resume Next
210:                rsAppointments = miRd.ExecSQL("Select EntryID from Folder where BillingInformation = 'TIT" & Replace(strPrefixTicketID, "'", "''") & "'")
220:                If Not (rsAppointments Is Nothing) Then
230:                    If rsAppointments.RecordCount > 0 Then
240:                        On Error Resume Next
250:                        strDueDateAppointmentEntryID = rsAppointments.Fields.Item("EntryID").Value
260:                        objDueDateItem = GetItemFromID(strDueDateAppointmentEntryID, objTechnicianCalendar.StoreID)
270:                        Err.Clear()
280:                        On Error GoTo err_Renamed
290:                        If Not (objDueDateItem Is Nothing) Then
300:                            If DateDiff("n", objDueDateItem.Start, dtNewDueDate) < 0 Then 'if due date has been put in the past (in this specific instance, it means the due date has been reset to new timestamp
310:                                objDueDateItem.Start = FormatDateTime(dtNewDueDate, DateFormat.GeneralDate)
320:                            End If
330:                            objDueDateItem.End = FormatDateTime(dtNewDueDate, DateFormat.GeneralDate)
340:                            If objDueDateItem.Subject = "" Then
350:                                objDueDateItem.Subject = LANG_DUE_DATE_FOR_TICKET & strPrefixTicketID & " : " & strTicketSubject
360:                            End If
370:                            objDueDateItem.Body = strBody
380:                            On Error Resume Next
390:                            objDueDateItem.Save()
400:                        End If
410:                    Else
                            'create new reminder item
420:                        On Error Resume Next
430:                        objDueDateItem = objTechnicianCalendar.Items.Add("IPM.Appointment")
440:                        Err.Clear()
450:                        If Not (objDueDateItem Is Nothing) Then
460:                            If objTeamSettings.intTechnicianCalendarDueDateEntryMode = 0 Then
                                    'existing logic to minimize VBA form updates
470:                                objDueDateItem.Start = FormatDateTime(dtNewDueDate, DateFormat.GeneralDate)
480:                            Else
490:                                If DateDiff("n", Now, dtNewDueDate) < 0 Then
500:                                    objDueDateItem.Start = FormatDateTime(dtNewDueDate, DateFormat.GeneralDate)
510:                                Else
520:                                    objDueDateItem.Start = FormatDateTime(Now, DateFormat.GeneralDate)
530:                                End If
540:                            End If
550:                            objDueDateItem.End = FormatDateTime(dtNewDueDate, DateFormat.GeneralDate)
560:                            If objDueDateItem.Subject = "" Then
570:                                objDueDateItem.Subject = LANG_DUE_DATE_FOR_TICKET & strPrefixTicketID & " : " & strTicketSubject
580:                            End If
590:                            On Error Resume Next
600:                            objDueDateItem.BillingInformation = "TIT" & strPrefixTicketID
610:                            objDueDateItem.Body = strBody
620:                            On Error Resume Next
630:                            objDueDateItem.Save()
640:                        End If
650:                    End If
660:                    rsAppointments.Close()
670:                End If
680:            End If
690:        Else
700:            'individual technician's mailbox in not configured for due date information
710:        End If
720:    End If
730:    Err.Clear()
740:    objTechnicianCalendar = Nothing
750:    miRd = Nothing
760:    objDueDateItem = Nothing
770:    rsAppointments = Nothing

780:    Exit Function
' Reached only while a found appointment is being updated under On Error GoTo err_Renamed.
err_Renamed:

790:    Call subGlobalErrorHandler(Err, Erl(), "AutomationFunctions.AddDueDateAppointmentInTechnicianPersonalCalendar", "")
    End Function
    ''' <summary>
    ''' Removes the ticket's tagged appointment from one technician's calendar when
    ''' intAddDueDateAppointmentToTechMailbox is nonzero; with the setting off, or with no
    ''' 'TIT'-tagged match, nothing changes. The item found by the MAPITable query is reopened by
    ''' EntryID and deleted, and if Delete raises an error it is moved to the Deleted Items folder
    ''' from GetDefaultFolder instead. Only the settings read runs under err_Renamed; later steps
    ''' use On Error Resume Next and their failures are cleared.
    ''' </summary>
    Function RemoveDueDateAppointmentFromTechnicianPersonalCalendar(ByVal strPrefixTicketID As String, ByVal strTechnician As String) As Boolean
10:     Dim objTechnicianCalendar As Outlook.MAPIFolder
20:     Dim rsAppointments As Object
30:     Dim miRd As Object
40:     Dim objDueDateItem As Outlook.AppointmentItem
50:     Dim strDueDateAppointmentEntryID As String
60:     Dim blnAddDueDateAppointmentToTechMailbox As Boolean = False

70:     On Error GoTo err_Renamed
80:     If objTeamSettings.objGeneralSettings.GetValue("intAddDueDateAppointmentToTechMailbox", VariantType.Integer) <> 0 Then
90:         blnAddDueDateAppointmentToTechMailbox = True
100:    End If
110:    If blnAddDueDateAppointmentToTechMailbox Then
120:        On Error Resume Next
130:        If strPrefixTicketID <> "" Then
140:            On Error Resume Next
150:            objTechnicianCalendar = GetFolderFromSharedMailbox(strTechnician, Outlook.OlDefaultFolders.olFolderCalendar)
160:            Err.Clear()
170:            If Not (objTechnicianCalendar Is Nothing) Then
180:                On Error Resume Next
190:                miRd = RedemptionLoaded.MAPITable
200:                Err.Clear()
210:                If Not (miRd Is Nothing) Then
220:                    miRd.Item = objTechnicianCalendar.Items
230:                    On Error Resume Next
240:                    rsAppointments = miRd.ExecSQL("Select EntryID from Folder where BillingInformation = 'TIT" & Replace(strPrefixTicketID, "'", "''") & "'")
250:                    Err.Clear()
260:                    If Not (rsAppointments Is Nothing) Then
270:                        If rsAppointments.RecordCount > 0 Then
280:                            strDueDateAppointmentEntryID = rsAppointments.Fields.Item("EntryID").Value
290:                            On Error Resume Next
300:                            objDueDateItem = GetItemFromID(strDueDateAppointmentEntryID, objTechnicianCalendar.StoreID)
310:                            Err.Clear()
320:                            If Not (objDueDateItem Is Nothing) Then
330:                                On Error Resume Next
340:                                objDueDateItem.Delete()
350:                                If Err.Number <> 0 Then
360:                                    objDueDateItem.Move(GetDefaultFolder(Outlook.OlDefaultFolders.olFolderDeletedItems))
370:                                End If
380:                                Err.Clear()
390:                            End If
400:                        End If
410:                        rsAppointments.Close()
420:                    End If
430:                End If
440:            End If
450:        End If
460:        Err.Clear()
470:        objTechnicianCalendar = Nothing
480:        miRd = Nothing
490:        objDueDateItem = Nothing
500:        rsAppointments = Nothing
510:    End If

520:    Exit Function
' Reached only by an error in the settings check, since every later step runs under On Error
' Resume Next.
err_Renamed:

530:    Call subGlobalErrorHandler(Err, Erl(), "AutomationFunctions.RemoveDueDateAppointmentFromTechnicianPersonalCalendar", "")
    End Function
    '******************************************************************************************
    '                Funtion to copy and update Task in technicians mailbox
    '******************************************************************************************
    Function AddTaskInTechnicianMailbox(ByVal strCasePrefixCodeID As String, ByVal objTicketData As cDataEmpty,
                                        ByVal strTechnician As String, Optional ByVal blnManualAction As Boolean = False)
10:     Dim objTechnicianTask As Outlook.MAPIFolder = Nothing
20:     Dim rsAppointments As Object = Nothing
30:     Dim miRd As Object = Nothing
40:     Dim objDueDateItem As Outlook.TaskItem = Nothing
50:     Dim strDueDateAppointmentEntryID As String = ""
        ' Creates or updates an IPM.Task for the ticket in the technician's Tasks folder, matched
        ' by the same 'TIT'-prefixed BillingInformation tag as calendar entries. Changes happen
        ' only when the due date is strictly later than Now: StartDate becomes Now and DueDate the
        ' due date, so at 09:00 with a 17:00 due date the task spans 09:00 to 17:00. A due date at
        ' or before Now leaves the task alone and sends a message through subSendMessage whether
        ' or not blnManualAction is set.
        Dim strTicketSubject, strBody As String
        Dim dtNewDueDate As Date

        ' These reads from objTicketData run before On Error Resume Next, so an exception from
        ' them reaches the caller; the subject prefix used below is the fixed "Ticket #" text, not
        ' LANG_DUE_DATE_FOR_TICKET.
        strTicketSubject = objTicketData.strLocalSubject
        ' With blnManualAction True, a confirmation is sent only if Save raised no error, and a
        ' Tasks folder that cannot be opened produces a permission message; without it both cases
        ' are silent.
        strBody = objTicketData.ToTaskAppointmentBody
        ' Existing tasks keep a non-blank subject while Body is always replaced; only new tasks
        ' get the BillingInformation tag.
        dtNewDueDate = objTicketData.DueDate

60:     On Error Resume Next
70:     If strCasePrefixCodeID <> "" Then
80:         On Error Resume Next
90:         objTechnicianTask = GetFolderFromSharedMailbox(strTechnician, Outlook.OlDefaultFolders.olFolderTasks)
100:        Err.Clear()
110:        If Not (objTechnicianTask Is Nothing) Then
120:            On Error Resume Next
130:            miRd = RedemptionLoaded.MAPITable
140:            Err.Clear()
150:            If Not (miRd Is Nothing) Then
160:                miRd.Item = objTechnicianTask.Items
170:                On Error Resume Next
180:                rsAppointments = miRd.ExecSQL("Select EntryID from Folder where BillingInformation = 'TIT" & Replace(strCasePrefixCodeID, "'", "''") & "'")
190:                Err.Clear()
200:                If Not (rsAppointments Is Nothing) Then
210:                    If rsAppointments.RecordCount > 0 Then
220:                        On Error Resume Next
230:                        strDueDateAppointmentEntryID = rsAppointments.Fields.Item("EntryID").Value
240:                        objDueDateItem = ounCurrNameSpace.GetItemFromID(strDueDateAppointmentEntryID, objTechnicianTask.StoreID)
250:                        Err.Clear()
260:                        On Error GoTo err_Renamed
270:                        If Not (objDueDateItem Is Nothing) Then
280:                            If dtNewDueDate > Now Then
                                    'if due date has been put after the current system time then task would be updated, otherwise the entry would be ignored
290:                                objDueDateItem.StartDate = FormatDateTime(Now, DateFormat.GeneralDate)
300:                                objDueDateItem.DueDate = FormatDateTime(dtNewDueDate, DateFormat.GeneralDate)
310:                                If objDueDateItem.Subject = "" Then
320:                                    objDueDateItem.Subject = "Ticket #" & strCasePrefixCodeID & " : " & strTicketSubject
330:                                End If
340:                                objDueDateItem.Body = strBody
350:                                On Error Resume Next
360:                                objDueDateItem.Save()
370:                                If (blnManualAction And Err.Number = 0) Then
                                        'if manual action, ehe every single calcuation and information is displayed to the user
380:                                    Call subSendMessage("Task entry for ticket #" & strCasePrefixCodeID & " updated in " & strTechnician & "'s mailbox")
390:                                End If
400:                            Else
410:                                Call subSendMessage("The due date of a task cannot occur before its start date," & vbCrLf &
                                         "and hence, it is not updated in " & strTechnician & "'s mailbox")
420:                            End If
430:                        End If
440:                    Else
                            'creating new task item
450:                        On Error Resume Next
460:                        objDueDateItem = objTechnicianTask.Items.Add("IPM.Task")
470:                        Err.Clear()
480:                        If Not (objDueDateItem Is Nothing) Then
490:                            If dtNewDueDate > Now Then
                                    'if due date is after the current system time then new task is to be created
500:                                objDueDateItem.StartDate = FormatDateTime(Now, DateFormat.GeneralDate)
510:                                objDueDateItem.DueDate = FormatDateTime(dtNewDueDate, DateFormat.GeneralDate)
520:                                If objDueDateItem.Subject = "" Then
530:                                    objDueDateItem.Subject = "Ticket #" & strCasePrefixCodeID & " : " & strTicketSubject
540:                                End If
550:                                objDueDateItem.BillingInformation = "TIT" & strCasePrefixCodeID
560:                                objDueDateItem.Body = strBody
570:                                On Error Resume Next
580:                                objDueDateItem.Save()
590:                                If (blnManualAction And Err.Number = 0) Then
                                        'if manual action, ehe every single calcuation and information is displayed to the user
600:                                    Call subSendMessage("Task entry for ticket #" & strCasePrefixCodeID & " added to " & strTechnician & "'s mailbox")
610:                                End If
620:                            Else
630:                                Call subSendMessage("The due date of a task cannot occur before its start date," & vbCrLf &
                                         "and hence, it is not added to " & strTechnician & "'s mailbox")
640:                            End If
650:                        End If
660:                    End If
670:                    On Error Resume Next
680:                    rsAppointments.Close()
690:                    Err.Clear()
700:                End If
710:            End If
720:        Else
730:            If blnManualAction Then
740:                Call subSendMessage("You don't have adequate permission over " & strTechnician & "'s mailbox to perform this action!")
750:            End If
760:        End If
770:    End If
780:    Err.Clear()
790:    objTechnicianTask = Nothing
800:    miRd = Nothing
810:    objDueDateItem = Nothing
820:    rsAppointments = Nothing

830:    Exit Function
' Errors arrive here only while a found task is updated under On Error GoTo err_Renamed, before
' the switch back to Resume Next for Save.
err_Renamed:

840:    Call subGlobalErrorHandler(Err, Erl(), "CaseCode.AddTaskInTechnicianMailbox", "")
    End Function
    ''' <summary>
    ''' Returns the default folder of the requested type (calendar unless another is given) for a
    ''' mailbox name. A name equal to OutlookCurrentUserName maps to the current profile's own
    ''' folder through GetDefaultFolder; any other name becomes a Recipient through
    ''' ounCurrNameSpace, or through oua's MAPI namespace when that is Nothing, and is opened with
    ''' GetSharedDefaultFolder. Every step runs under On Error Resume Next, so an unknown name or
    ''' missing access yields Nothing, which callers treat as no folder.
    ''' </summary>
    Public Function GetFolderFromSharedMailbox(ByVal strMailboxName As String, Optional ByVal FolderType As Outlook.OlDefaultFolders =
                                               Outlook.OlDefaultFolders.olFolderCalendar) As Outlook.MAPIFolder
10:     Dim objTechnicianCalendar As Outlook.MAPIFolder = Nothing
20:     Dim FolderOwner As Outlook.Recipient = Nothing
30:     Dim AddressEntry As Outlook.AddressEntry

40:     On Error Resume Next
50:     Dim strCurrentUserName As String = OutlookCurrentUserName
60:     If strMailboxName = strCurrentUserName Then
70:         objTechnicianCalendar = GetDefaultFolder(FolderType)
80:     Else
90:         If Not (ounCurrNameSpace Is Nothing) Then
100:            FolderOwner = ounCurrNameSpace.CreateRecipient(strMailboxName)
110:        Else
120:            FolderOwner = oua.GetNamespace("MAPI").CreateRecipient(strMailboxName)
130:        End If
140:        Err.Clear()
150:        If Not (FolderOwner Is Nothing) Then
160:            If Not (ounCurrNameSpace Is Nothing) Then
170:                On Error Resume Next
180:                objTechnicianCalendar = ounCurrNameSpace.GetSharedDefaultFolder(FolderOwner, FolderType)
190:                Err.Clear()
200:            Else    ' Renamed olNameSpace.GetSharedDefaultFolder to oua.GetNamespace("MAPI").GetSharedDefaultFolder per Security Audit
210:                On Error Resume Next
220:                objTechnicianCalendar = oua.GetNamespace("MAPI").GetSharedDefaultFolder(FolderOwner, FolderType)
230:                Err.Clear()
240:            End If
250:        End If
260:    End If

        ' The result reference is taken before the local is set to Nothing; clearing the local
        ' afterwards does not change what the caller receives.
        GetFolderFromSharedMailbox = objTechnicianCalendar
300:    objTechnicianCalendar = Nothing
310:    FolderOwner = Nothing

320:    Exit Function
err_Renamed:

330:    Call subGlobalErrorHandler(Err, Erl(), "AutomationFunctions.GetFolderFromSharedMailbox", "")
    End Function

End Module
