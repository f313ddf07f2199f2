' Runs as a short-lived client process that carries out one action, given on the command line,
' against the team time-sheet database and then ends the process. Main decodes the command line,
' opens the RDO session, loads local settings, global settings and the license, and then does one
' of several things: opens a settings or search dialog modally, syncs settings, or reports or
' withdraws Outlook items. ReportItemToDB_RDO expands a recurring master into its occurrences and
' hands each item to ReportItemToDB2_RDO. WithdrawReportedItemRDO handles withdrawals. Both
' announce their result by writing a temp file and sending its path through subSendMessage. The
' helpers read globals such as objGlobalSettings, objMySettings and objRdoSession, which Main sets
' up first, and subEnd finishes the process.
Imports System.Runtime.InteropServices
Imports Microsoft.Win32
Imports System
Imports PeldeNor.TeamTimeSheetCommon

''' <summary>
''' Holds the entry point and the reporting helpers. All shared state lives in globals such as
''' objGlobalSettings, objMySettings, iAdminSections and blnAppointmentMode, not in fields of this
''' module.
''' </summary>
Module modMain

    Public Const TOOLBARNAME As String = "Team TimeSheet Client Process"

    ''' <summary>
    ''' Main expects three '||'-separated fields: the action, the encoded user name and the encoded
    ''' email. Every '*' stands for a space, so 'X||A*B||C' gives action 'X' and a user name decoded
    ''' from 'A B'. An empty command line exits before anything is opened. A numeric action is an
    ''' eAdminSections value, and only QuickSynchSettings skips the progress dialog. Any other
    ''' action is read as 'mode|modeString|ids|deleteFlag' after a settings sync, where ids is a
    ''' comma list of 'entryID;startTime'. modeString is passed as the store ID, and deleteFlag is
    ''' read only in WithdrawMode.
    ''' </summary>
    <STAThread>
    Public Sub Main()
10:     On Error GoTo ErrorHandler
20:     Dim myenAdminSections As eAdminSections
30:     Dim strAction As String
40:     Dim blnStartTUI As Boolean = False
50:     Dim varCommands As Object
60:     Dim strCommandLine As String = ""

250:    System.Windows.Forms.Application.EnableVisualStyles()
70:     strCommandLine = Command()

80:     If strCommandLine = "" Then Exit Sub
90:     strCommandLine = Replace(strCommandLine, "*", " ")

100:    varCommands = Split(strCommandLine, "||")
110:    strAction = varCommands(0)
120:    mOutlookCode.strCurrentUserName = DecodeValue(fNZ(varCommands(1), VariantType.Char, False))
130:    mOutlookCode.strCurrentUserEmail = DecodeValue(fNZ(varCommands(2), VariantType.Char, False))

140:    If IsNumeric(strAction) Then
150:        myenAdminSections = CInt(strAction)
160:        If myenAdminSections = eAdminSections.QuickSynchSettings Then
170:            blnStartTUI = True
180:        End If
190:    End If

200:    Bit64App = mOutlookCode.IsOutlook64Bit()

210:    If Not blnStartTUI Then
220:        showProgressDialog()
230:    End If

240:    IsAdminMode = False
        ' intOutlookVersion comes from the root registry key, with '0' when the value is missing
        ' or empty. Local settings must be read before the connection-string check that follows.
        ' With no connection string, the DB configuration dialog is forced, unless
        ' IsManagerAddinRunningInOutlook is True, in which case the process just ends. After a
        ' forced dialog, a DBConfiguration action ends instead of opening the dialog a second
        ' time. GlobalSettings, DataSourceSettings and DBConfiguration open before
        ' LoadGlobalSettings and the license check, so they don't depend on the database being
        ' reachable.
        intOutlookVersion = ReadSettingFromRegistry("", "intOutlookVersion", "0")

310:    StartRdoSession(False)
320:    funcStartRedemption()

330:    objMySettings = New cMySettings
340:    objMySettings.ReadSettings(True)

350:    objGlobalSettings = New cDBSettings

360:    Dim blnForcedDBConfigFromClient As Boolean = False

370:    If Trim(objMySettings.DBConnectionString) = "" Then

380:        If Not IsManagerAddinRunningInOutlook() Then
390:            EndProgressDialog()
400:            subLoadSection(eAdminSections.DBConfiguration)
410:        Else
420:            GoTo End_Proc
430:        End If

440:        blnForcedDBConfigFromClient = True
450:    End If

460:    If IsNumeric(strAction) Then
470:        myenAdminSections = CInt(strAction)

480:        If blnForcedDBConfigFromClient Then
490:            If myenAdminSections = eAdminSections.DBConfiguration Then
500:                GoTo End_Proc
510:            End If
520:        End If

530:        If myenAdminSections = eAdminSections.GlobalSettings Or myenAdminSections = eAdminSections.DataSourceSettings Then
540:            EndProgressDialog()
550:            subLoadSection(myenAdminSections)
560:            GoTo End_Proc
570:            Exit Sub
580:        End If

590:        If myenAdminSections = eAdminSections.DBConfiguration Then
600:            EndProgressDialog()
610:            subLoadSection(myenAdminSections)
620:            GoTo End_Proc
630:            Exit Sub
640:        End If
650:    End If


660:    If objGlobalSettings.LoadGlobalSettings(False) Then
            'load license
670:        If subGetLicense() Then
680:            AddCurrentUserToGlobalMembersList()

690:            If IsNumeric(strAction) Then
700:                myenAdminSections = CInt(strAction)
710:                If myenAdminSections = eAdminSections.CheckForUpgrade Then
720:                    subCheckUpgrade(True)
730:                ElseIf myenAdminSections = eAdminSections.ProcessAutoReportOverdueItems Then
740:                    If objMySettings.ReportIemsOnDueDateLapsedAutomatically <> 0 Then
                            'autoreport overdue items
750:                        AutoReportOverdueItems()
760:                    End If
770:                ElseIf myenAdminSections = eAdminSections.SynchSettings Or myenAdminSections = eAdminSections.QuickSynchSettings Then
                        'sync settings
780:                    Dim blnSyncSuccess As Boolean = SynchNonCustomizableSettingsFromDBToLocal(True, True)
790:                    subSendMessage(0, False) 'required to add code to run before the actual thingy is shown and un-blocks add-in ribbon
800:                    If myenAdminSections = eAdminSections.SynchSettings Then
810:                        If blnSyncSuccess Then
820:                            If objMySettings.ShowConfirmationWhenSyncSuccess Then
830:                                subSendMessage("Successfully synchronized projects and other Team TimeSheet settings from the Project Data Source!", False)
840:                            End If
850:                        End If
860:                    End If
870:                Else
890:                    objUISettings = New cUISettings

900:                    EndProgressDialog()
910:                    subLoadSection(myenAdminSections)
920:                End If
930:            Else
940:                If strAction <> "" Then
950:                    Dim varCommandPane As Object
960:                    Dim varProcess As Object
970:                    Dim varCommandIDs As Object
980:                    Dim strCommanID As String
990:                    Dim strProcessedID As String
1000:                   Dim varProcessedID As Object
1010:                   Dim strActionModeString As String
1020:                   Dim enactonMode As enActionMode
1030:                   Dim varParameters As Object
1040:                   SynchNonCustomizableSettingsFromDBToLocal(True, True)
1050:                   subSendMessage(0, False) 'required to add code to run before the actual thingy is shown and un-blocks add-in ribbon
1060:                   varProcess = Split(strAction, "|")
1070:                   enactonMode = CInt(varProcess(0))
1080:                   strActionModeString = varProcess(1)

1090:                   If enactonMode = enActionMode.WithdrawMode Then

1100:                       Dim blnDeleteitem As Boolean = CBool(CInt(varProcess(3)))
1110:                       varCommandPane = Split(varProcess(2), ",")
1120:                       For Each varProcessedID In varCommandPane
1130:                           Dim varProcessedIDParams As Object = Split(varProcessedID, ";")
1140:                           On Error Resume Next
1150:                           strCommanID = varProcessedIDParams(0)
1160:                           strProcessedID = varProcessedIDParams(1)
1170:                           Err.Clear()
1180:                           If strCommanID <> "" Then
1190:                               WithdrawReportedItemRDO(strCommanID, strActionModeString, strProcessedID, blnDeleteitem)
1200:                           End If
1210:                       Next

1220:                   Else
1230:                       varCommandIDs = Split(varProcess(2), ",")

                            '#############################################################
                            'Implemented due to CRM Variant client (currently doesn't support multiple report item).
1240:                       Dim blnIsDirectReport As Boolean = True
1250:                       For Each varProcessedID In varCommandIDs
1260:                           Dim varProcessedIDParams As Object = Split(varProcessedID, ";")
1270:                           Exit For
1280:                       Next

1290:                       If blnIsDirectReport Then
1300:                           For Each varProcessedID In varCommandIDs
1310:                               Dim varProcessedIDParams As Object = Split(varProcessedID, ";")
1320:                               On Error Resume Next
1330:                               strProcessedID = varProcessedIDParams(1)
1340:                               Err.Clear()
1350:                               ReportItemToDB_RDO(strActionModeString, varProcessedIDParams(0), strProcessedID)
1360:                           Next

1370:                       End If
                            '###########################################################

1380:                   End If
1390:               End If
1400:           End If
1410:       End If
1420:   Else
1430:       Dim txtFailedDBName = GetDatabaseName()
1440:       subSendMessage(txtFailedDBName & " is Offline or Not Accessible at this point! Check 'Projects Data Source' for more information", False)
1450:   End If

' Once global settings and the license are loaded, numeric actions branch as follows.
' CheckForUpgrade runs subCheckUpgrade(True). ProcessAutoReportOverdueItems runs only when
' ReportIemsOnDueDateLapsedAutomatically is nonzero. SynchSettings and QuickSynchSettings both
' sync from the database, but only SynchSettings may show the success message. Any other section
' opens its dialog. If LoadGlobalSettings fails, the database name is reported as offline instead;
' a failed license check does nothing more. Apart from errors and the empty-command-line exit,
' every route reaches this point to close the dialog and end the process.
End_Proc:

1460:   EndProgressDialog()
1470:   subEnd()
1480:   Exit Sub
' Errors go to subGlobalErrorHandler with Erl, the numeric label of the failing statement. This
' route skips End_Proc, so Main does not call subEnd here.
ErrorHandler:
1490:   subGlobalErrorHandler(Err, Erl, "Main", "")

    End Sub

    ''' <summary>
    ''' Stores the section in the global iAdminSections, builds the matching form, and shows it
    ''' modally with TopMost set, so the process blocks until the user closes it. UpgradeLicense
    ''' builds no form and runs subCheckUpgrade(False) instead, so the final block shows nothing for
    ''' it. frmSearchResults is typed Object, so SearchMode, TopMost and ShowDialog are late-bound
    ''' calls.
    ''' </summary>
    Public Sub subLoadSection(ByVal iLocalAdminSections As eAdminSections)
10:     On Error GoTo ErrorHandler
20:     Dim frmSearchResults As Object = Nothing

30:     iAdminSections = iLocalAdminSections

40:     Select Case iLocalAdminSections

            Case eAdminSections.UpgradeLicense
50:             subCheckUpgrade(False)

            ' Both search sections use frmSearch and differ only in SearchMode: DBSearch here,
            ' OutlookSearch in the next case.
            Case eAdminSections.AllDataSearch
80:             frmSearchResults = New frmSearch
90:             frmSearchResults.SearchMode = enSearchMode.DBSearch


            Case eAdminSections.OutlookDataSearch
110:            frmSearchResults = New frmSearch
120:            frmSearchResults.SearchMode = enSearchMode.OutlookSearch


            ' blnDBConfigureFromClientLook is set before the form is created, so it is already
            ' True when the constructor of frmManagerSettingsDB runs.
            Case eAdminSections.DBConfiguration

140:            blnDBConfigureFromClientLook = True
150:            frmSearchResults = New frmManagerSettingsDB
            ' Every other section, including the ones Main sends here after the license check,
            ' opens frmManagerSettings. The form gets no argument, so the only link shown here to
            ' the chosen section is iAdminSections, set above.
            Case Else
170:            frmSearchResults = New frmManagerSettings

        End Select

190:    If Not frmSearchResults Is Nothing Then
            'load manager form here modally so that we can block the main thread
200:        frmSearchResults.TopMost = True
210:        frmSearchResults.ShowDialog()
220:        frmSearchResults = Nothing
230:    End If

250:    Exit Sub
ErrorHandler:
260:    subGlobalErrorHandler(Err, Erl, "Main.subLoadSection", "")
    End Sub


    ''' <summary>
    ''' Fetches the item through objRdoSession by EntryID and StoreID. A failed lookup is swallowed
    ''' and leaves objItem as Nothing, so nothing is reported. When a start time is given, a
    ''' recurring non-task item is narrowed to that occurrence by GetOccurenceAppointmentOnly and
    ''' reported, and blnAppointmentMode is set. With no start time, a non-recurring item is
    ''' reported directly. A recurring item is expanded below only if it is the master.
    ''' </summary>
    Public Function ReportItemToDB_RDO(ByVal StoreID As String, EntryID As String, Optional ByVal strStartTime As String = "") As Boolean
10:     On Error GoTo ErrorHandler

20:     Dim objItem As Object = Nothing
30:     Dim objOutlookDataToReport As Object = Nothing
40:     Dim dateStartTime As Date

50:     If strStartTime <> "" Then
60:         dateStartTime = GetCuluturedDate(strStartTime)
70:     End If

80:     On Error Resume Next
90:     objItem = objRdoSession.GetMessageFromID(EntryID, StoreID)
100:    Err.Clear()

110:    If Not objItem Is Nothing Then
120:        If strStartTime <> "" Then
130:            If InStr(UCase(objItem.MessageClass), "IPM.TASK") = 0 Then
                    'this item is an occurrence
140:                blnAppointmentMode = True
150:                If objItem.IsRecurring = True Then
160:                    objItem = GetOccurenceAppointmentOnly(objItem, dateStartTime)
170:                    ReportItemToDB2_RDO(objItem, True, Nothing, StoreID, EntryID) 'release the rdo object
180:                End If
190:            End If
200:        Else
210:            If objItem.IsRecurring = True Then

                    'only bother if this item is a master if the recurrence state is olApptMaster
220:                If objItem.RecurrenceState = Microsoft.Office.Interop.Outlook.OlRecurrenceState.olApptMaster Then
230:                    Dim objRecur As Object = Nothing
240:                    Dim objOccurItem As Object = Nothing
250:                    Dim dateStartDate As Date
260:                    Dim dateEndDate As Date
                        ' The loop walks one day at a time from the pattern start to the pattern
                        ' end and asks GetOccurrence for each date. On a day with no occurrence
                        ' the error is swallowed and objOccurItem stays Nothing. Example: a
                        ' pattern from the 1st at 09:00 to the 5th at 10:00 gives a DateDiff of 4
                        ' days, so intCount runs from 0 to 4 and tries five dates, the 1st through
                        ' the 5th, each at 09:00. Only patterns with an end date and more than one
                        ' occurrence are expanded.
                        Dim intTotalOccurences As Integer
                        ' Pass 0 keeps the pattern start date, and every later pass adds one day
                        ' before the lookup. Unless tpoFieldsToUseForRecurringItemMasterMode is 2,
                        ' the master's data is read once and passed to every occurrence. If the
                        ' setting is 2, or the read fails, Nothing is passed and each occurrence
                        ' keeps its own fields.
                        Dim intCount As Integer
                        'this item is a master
                        'unlike desktop appointments, we can report occurences individually. So we need to get every occurence
                        'and find an unreported occurrence
270:                    On Error Resume Next
280:                    objRecur = objItem.GetRecurrencePattern
290:                    Err.Clear()
300:                    On Error GoTo ErrorHandler
310:                    If Not objRecur Is Nothing Then
320:                        If objRecur.NoEndDate = False Then
330:                            dateStartDate = New Date(Year(objRecur.PatternStartDate), Month(objRecur.PatternStartDate), DateAndTime.Day(objRecur.PatternStartDate), Hour(objRecur.StartTime), Minute(objRecur.StartTime), 0)
340:                            dateEndDate = New Date(Year(objRecur.PatternEndDate), Month(objRecur.PatternEndDate), DateAndTime.Day(objRecur.PatternEndDate), Hour(objRecur.EndTime), Minute(objRecur.EndTime), 0)


360:                            intTotalOccurences = DateDiff(DateInterval.Day, dateStartDate, dateEndDate, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1)


370:                            If objRecur.Occurrences > 1 Then
                                    'changed to give users option to chose to read recurring item master from first instance or from master item
                                    'default is from first instance
380:                                If objGlobalSettings.GeneralSettings.GetValue("tpoFieldsToUseForRecurringItemMasterMode", VariantType.Integer) <> 2 Then
390:                                    objOutlookDataToReport = GetOutlookDataClass(objItem)
400:                                    If objOutlookDataToReport.ReadDataFromRDOItem(objItem) = False Then
410:                                        objOutlookDataToReport = Nothing
420:                                    End If
430:                                End If

                                    'now we can get the details of each instance

450:                                For intCount = 0 To intTotalOccurences Step 1
460:                                    objOccurItem = Nothing

470:                                    If intCount > 0 Then
480:                                        dateStartDate = DateAdd(DateInterval.Day, 1, dateStartDate)
490:                                    End If

500:                                    On Error Resume Next
510:                                    objOccurItem = objRecur.GetOccurrence(dateStartDate)
520:                                    Err.Clear()

530:                                    If Not objOccurItem Is Nothing Then
540:                                        ReportItemToDB2_RDO(objOccurItem, True, objOutlookDataToReport, StoreID, EntryID)
550:                                    End If

560:                                Next

570:                                objOccurItem = Nothing

580:                            End If

590:                        End If
600:                    End If
610:                    objRecur = Nothing
620:                End If
630:            Else
640:                ReportItemToDB2_RDO(objItem, False, Nothing, StoreID, EntryID)
650:            End If
660:        End If
670:    End If

680:    ReleaseCOM(objItem)
690:    objItem = Nothing
700:    objOutlookDataToReport = Nothing

710:    Exit Function
ErrorHandler:
720:    subGlobalErrorHandler(Err, Erl, "ReportItemToDB_RDO", "")
    End Function

    ''' <summary>
    ''' Copies the master's project, activity, custom fields and custom list values onto an
    ''' occurrence, both into objDataOccurence and into the item's user properties, and then saves
    ''' the item. With tpoFieldsToUseForRecurringItemMasterMode 0, the master's values overwrite the
    ''' occurrence's, and custom values that are Nothing are skipped. With 1, only values that are
    ''' blank or Nothing on the occurrence are filled. For example, an occurrence with project 'A'
    ''' and an empty activity keeps 'A' and takes the master's activity. Any other setting only
    ''' applies DefaultBillableHoursRDO. If UserProperties can't be read, the sub returns without
    ''' saving.
    ''' </summary>
    Public Sub saveMasterDataToOccurrenceRDO(ByRef objItem As Object, objDataMaster As Object, objDataOccurence As Object)
10:     On Error GoTo ErrorHandler

20:     Dim objItemUserProperties As Object = Nothing

        'sets userfields of occurence item from master item
30:     On Error Resume Next
40:     objItemUserProperties = objItem.UserProperties
50:     If Err.Number <> 0 Then Exit Sub
60:     On Error GoTo ErrorHandler

        'set billable value
70:     DefaultBillableHoursRDO(objItem, objItemUserProperties)

80:     If objGlobalSettings.GeneralSettings.GetValue("tpoFieldsToUseForRecurringItemMasterMode", VariantType.Integer) = 0 Then

            'all
90:         objDataOccurence.ProjectValue = objDataMaster.ProjectValue
100:        objDataOccurence.ActivityValue = objDataMaster.ActivityValue

            'Master always takes precedence in terms of project, activity, billable hours and custom fields, so we force overwite
110:        objDataOccurence.dicCustomFields = objDataMaster.dicCustomFields

120:        subSetUserDefinedFieldValueRDO(objItemUserProperties, "ProjectValue", objDataMaster.ProjectValue, VariantType.String, False, False)
130:        subSetUserDefinedFieldValueRDO(objItemUserProperties, "ActivityValue", objDataMaster.ActivityValue, VariantType.String, False, False)

            'now write custom field too
140:        Dim objCustomField As cCustomField
150:        Dim varCFValue As Object = Nothing

160:        For Each objCustomField In objGlobalSettings.objCustomFields.dicList.Values
170:            If objDataMaster.dicCustomFields.ContainsKey(objCustomField.Name) = True Then
180:                varCFValue = objDataMaster.dicCustomFields.Item(objCustomField.Name)

190:                If Not varCFValue Is Nothing Then

200:                    subSetUserDefinedFieldValueRDO(objItemUserProperties, objCustomField.Name, varCFValue, GetCustomFieldDataType(objCustomField.Name), False, False)

210:                End If

220:            End If
230:        Next

            'update the custom list fields
240:        Dim objCustomList As cCustomList

250:        For Each objCustomList In objGlobalSettings.objCustomLists.DicList.Values
260:            If objDataMaster.dicCustomFields.ContainsKey(objCustomList.Name) = True Then
270:                varCFValue = objDataMaster.dicCustomFields.Item(objCustomList.Name)

280:                If Not varCFValue Is Nothing Then

290:                    subSetUserDefinedFieldValueRDO(objItemUserProperties, objCustomList.Name, varCFValue, VariantType.String, False, False)

300:                End If

310:            End If
320:        Next


330:    ElseIf objGlobalSettings.GeneralSettings.GetValue("tpoFieldsToUseForRecurringItemMasterMode", VariantType.Integer) = 1 Then

340:        If Trim(objDataOccurence.ProjectValue) = "" Then
350:            objDataOccurence.ProjectValue = objDataMaster.ProjectValue
360:            subSetUserDefinedFieldValueRDO(objItemUserProperties, "ProjectValue", objDataMaster.ProjectValue, VariantType.String, False, False)
370:        End If


380:        If Trim(objDataOccurence.ActivityValue) = "" Then
390:            objDataOccurence.ActivityValue = objDataMaster.ActivityValue
400:            subSetUserDefinedFieldValueRDO(objItemUserProperties, "ActivityValue", objDataMaster.ActivityValue, VariantType.String, False, False)
410:        End If

            'custom fields
420:        Dim objCustomField As cCustomField
430:        Dim blnSetCFValue As Boolean = False
440:        Dim varCFCurrentValue As Object = Nothing


450:        For Each objCustomField In objGlobalSettings.objCustomFields.dicList.Values
460:            If objDataOccurence.dicCustomFields.ContainsKey(objCustomField.Name) = True Then
470:                varCFCurrentValue = objDataOccurence.dicCustomFields.Item(objCustomField.Name)
480:                blnSetCFValue = False

490:                If Not varCFCurrentValue Is Nothing Then
                        'run only if no value
500:                    If Trim(varCFCurrentValue) = "" Then
510:                        blnSetCFValue = True
520:                    End If
530:                Else
540:                    blnSetCFValue = True
550:                End If

560:                If blnSetCFValue Then

                        'masters takes precendences
570:                    varCFCurrentValue = objDataMaster.dicCustomFields.Item(objCustomField.Name)
580:                    subSetUserDefinedFieldValueRDO(objItemUserProperties, objCustomField.Name, varCFCurrentValue, GetCustomFieldDataType(objCustomField.Name), False, False)
590:                    objDataOccurence.dicCustomFields.Item(objCustomField.Name) = varCFCurrentValue

600:                End If
610:            End If
620:        Next

            'Update custom lists
630:        Dim objCustomList As cCustomList
640:        For Each objCustomList In objGlobalSettings.objCustomLists.DicList.Values
650:            If objDataOccurence.dicCustomFields.ContainsKey(objCustomList.Name) = True Then
660:                varCFCurrentValue = objDataOccurence.dicCustomFields.Item(objCustomList.Name)
670:                blnSetCFValue = False

680:                If Not varCFCurrentValue Is Nothing Then
                        'run only if no value
690:                    If Trim(varCFCurrentValue) = "" Then
700:                        blnSetCFValue = True
710:                    End If
720:                Else
730:                    blnSetCFValue = True
740:                End If

750:                If blnSetCFValue Then

                        'masters takes precendences
760:                    varCFCurrentValue = objDataMaster.dicCustomFields.Item(objCustomList.Name)
770:                    subSetUserDefinedFieldValueRDO(objItemUserProperties, objCustomList.Name, varCFCurrentValue, VariantType.String, False, False)
780:                    objDataOccurence.dicCustomFields.Item(objCustomList.Name) = varCFCurrentValue

790:                End If
800:            End If
810:        Next
820:    End If

830:    On Error Resume Next
840:    objItem.Save()
850:    Err.Clear()

860:    Exit Sub
ErrorHandler:
870:    subGlobalErrorHandler(Err, Erl, "saveMasterDataToOccurrenceRDO", "")

    End Sub


    ''' <summary>
    ''' Reads one item's time data, saves it back to the item, and posts it to the database. With
    ''' master data, the item takes the master's fields through saveMasterDataToOccurrenceRDO;
    ''' otherwise it only gets default billable hours. Three checks then run in order: expired
    ''' project, expired activity, minimum work time. The first failure shows a message and exits. A
    ''' database ID of '0' also exits, without a message. A ReportID of '0' marks a new record: the
    ''' item takes the database ID and the 'reports' notifications are sent. Example: database ID
    ''' '57' writes 'PUBLISH|57|EntryID|StoreID|' to a temp file.
    ''' </summary>
    Public Function ReportItemToDB2_RDO(ByRef ouiItem As Object, Optional ByVal blnRecurring As Boolean = False, Optional ByVal objDataMaster As Object = Nothing, Optional ByVal StoreID As String = "", Optional ByVal EntryID As String = "") As Boolean
10:     On Error GoTo ErrorHandler
20:     Dim objOutlookDataToReport As Object = Nothing
30:     Dim strTimeSheetID As String = ""
50:     Dim strProject As String = ""
60:     Dim strActivity As String = ""
80:     Dim objItemUserProperties As Object = Nothing

90:     On Error GoTo ErrorHandler

100:    If Not ouiItem Is Nothing Then

110:        On Error Resume Next
120:        objOutlookDataToReport = GetOutlookDataClass(ouiItem)
130:        Err.Clear()
140:        On Error GoTo ErrorHandler
150:        If Not objOutlookDataToReport Is Nothing Then

160:            If objOutlookDataToReport.ReadDataFromRDOItem(ouiItem) = True Then

170:                objItemUserProperties = ouiItem.UserProperties

180:                On Error GoTo ErrorHandler

190:                If blnRecurring = True And Not objDataMaster Is Nothing Then
200:                    saveMasterDataToOccurrenceRDO(ouiItem, objDataMaster, objOutlookDataToReport)
210:                Else
220:                    On Error Resume Next
230:                    DefaultBillableHoursRDO(ouiItem, objItemUserProperties)

240:                    ouiItem.save()
250:                    Err.Clear()
260:                End If

270:                On Error GoTo ErrorHandler
280:                strProject = fNZ(objOutlookDataToReport.ProjectValue, VariantType.Char, False)
290:                strActivity = fNZ(objOutlookDataToReport.ActivityValue, VariantType.Char, False)

300:                If IsExpiredProject(strProject) Then
310:                    subSendMessage("The tagged project '" & strProject & "' has expired!" & vbNewLine & "Please tag a different project to this item and repost again.", False)
320:                    Exit Function
330:                End If

340:                If IsExpiredTask(strProject, strActivity) Then
350:                    subSendMessage("The tagged activity '" & strActivity & "' has expired!" & vbNewLine & "Please tag a different activity to this item and repost again.", False)
360:                    Exit Function
370:                End If

380:                If Not IsMinimumWorkTimeValid(objOutlookDataToReport) Then
390:                    subSendMessage("The work time for this item does not meet the minimum work time specified by the manager" & vbNewLine & "Please ammend the work time and repost again!", False)
400:                    Exit Function
410:                End If

420:                strTimeSheetID = objOutlookDataToReport.ReportID


430:                Dim strDBTimeSheetID As String
440:                Dim blnGenerateNewID As Boolean = False

450:                strDBTimeSheetID = objOutlookDataToReport.AddUpdateRecordToTable(strTimeSheetID)

460:                If strDBTimeSheetID = "0" Then Exit Function

470:                If strTimeSheetID = "0" Then
480:                    strTimeSheetID = strDBTimeSheetID
490:                    blnGenerateNewID = True
500:                    objOutlookDataToReport.ReportID = strDBTimeSheetID
510:                End If

520:                If blnGenerateNewID = True Then
                        'send email to managers if email notification setting is configured
530:                    SendEmailNotificationToManagerWhenMemberReports(objOutlookDataToReport)
540:                    SendEmailNotificationToCoordinatorWhenMemberReports(objOutlookDataToReport)

550:                Else
560:                    SendEmailNotificationToManagerWhenMemberUpdates(objOutlookDataToReport)
                        'send coordinator email
570:                    SendEmailNotificationToCoordinatorWhenMemberUpdates(objOutlookDataToReport)

580:                End If

590:                Dim strTempFileText As String = ""
600:                Dim strTempFileName As String = GetTempFullFilePath()

610:                strTempFileText = "PUBLISH|" & strTimeSheetID & "|" & EntryID & "|" & StoreID & "|"

620:                My.Computer.FileSystem.WriteAllText(strTempFileName, strTempFileText, False)

630:                subSendMessage("PUBLISH|" & strTempFileName & "|", False)
640:                subSendMessage("Successully published/updated to database with TimeSheet ID " & strTimeSheetID, False)
650:            End If
660:        End If
670:    End If

680:    ReleaseCOM(objItemUserProperties)
690:    ReleaseCOM(ouiItem)

        'clear object here
720:    ouiItem = Nothing
730:    objOutlookDataToReport = Nothing
740:    objItemUserProperties = Nothing

750:    Exit Function
ErrorHandler:
760:    subGlobalErrorHandler(Err, Erl, "ReportItemToDB2_RDO", "")
    End Function

    ''' <summary>
    ''' Chooses the data class by searching the upper-cased MessageClass for substrings. Anything
    ''' containing 'IPM.TASK' gets cTaskData, so a class such as 'IPM.TASKREQUEST' counts as well.
    ''' Appointment classes and the OLE class string get cAppointmentData. Anything else gives
    ''' Nothing, including an item whose MessageClass can't be read. Callers treat Nothing as an
    ''' item they cannot report or withdraw and skip it.
    ''' </summary>
    Private Function GetOutlookDataClass(ByVal ouiItem As Object) As Object
30:     Dim strMessageClass As String

40:     GetOutlookDataClass = Nothing

50:     On Error Resume Next

60:     strMessageClass = UCase(ouiItem.MessageClass)
70:     Err.Clear()

80:     On Error GoTo ErrorHandler

90:     If InStr(strMessageClass, "IPM.TASK") > 0 Then
100:        GetOutlookDataClass = New cTaskData

120:    ElseIf InStr(strMessageClass, "IPM.APPOINTMENT") > 0 Or InStr(strMessageClass, "IPM.OLE.CLASS.{00061055-0000-0000-C000-000000000046}") > 0 Then
130:        GetOutlookDataClass = New cAppointmentData

150:    Else
160:        GetOutlookDataClass = Nothing

170:    End If

190:    Exit Function
ErrorHandler:
200:    subGlobalErrorHandler(Err, Erl, "GetOutlookDataClass", "")

    End Function


    ''' <summary>
    ''' Calls subShutdownRdoSession and subShutdownRedemption, clears RedemptionLoaded, closes the
    ''' progress dialog, and then ends the process with End, so nothing after the call runs. Resume
    ''' Next is set first, so a failing shutdown step cannot stop End from being reached.
    ''' </summary>
    Public Sub subEnd()
        On Error Resume Next
        subShutdownRdoSession()
        subShutdownRedemption()
110:    RedemptionLoaded = Nothing

10:     EndProgressDialog()

20:     On Error Resume Next
30:     Err.Clear()
40:     End
    End Sub

    ''' <summary>
    ''' Removes at most one trailing slash or backslash, so 'a/b/' becomes 'a/b' and 'a//' becomes
    ''' 'a/'. Only repeated calls strip more.
    ''' </summary>
    Public Function fncClearEndSlash(ByVal strPath As String) As String
10:     On Error Resume Next
20:     If Right(strPath, 1) = "/" Or Right(strPath, 1) = "\" Then
30:         fncClearEndSlash = Left(strPath, Len(strPath) - 1)
40:     Else
50:         fncClearEndSlash = strPath
60:     End If
70:     Err.Clear()
    End Function

    ''' <summary>
    ''' Values are written under HKEY_CURRENT_USER at Software\PeldeNor\TTO. An empty section writes
    ''' at that root, and failures are ignored.
    ''' </summary>
    Public Sub WriteSettingToRegistry(ByVal strSection As String, ByVal strFieldName As String, _
        ByVal strValue As String)

10:     On Error Resume Next
20:     Dim strFullPath As String

30:     If strSection = "" Then
40:         strFullPath = "Software\PeldeNor\TTO"
50:     Else
60:         strFullPath = "Software\PeldeNor\TTO\" & strSection
70:     End If

80:     mRegistry.WriteToRegistry(RegistryHive.CurrentUser, strFullPath, strFieldName, strValue)
90:     Err.Clear()

100:    Exit Sub
ErrorHandler:
110:    subGlobalErrorHandler(Err, Erl, "WriteSettingToRegistry", "")

    End Sub

    ''' <summary>
    ''' Reads from the same per-user key that WriteSettingToRegistry writes to, and an empty section
    ''' means the key itself. A missing value, an empty value and a read that throws all return
    ''' byDefaultVal. So when a default is given, a stored empty string reads back as that default.
    ''' For example, Main's intOutlookVersion read gets '0' in all three cases.
    ''' </summary>
    Public Function ReadSettingFromRegistry(ByVal strSection As String, _
        ByVal strFieldName As String, Optional ByVal byDefaultVal As String = "") As String
10:     Dim strFullPath As String

30:     If strSection = "" Then
40:         strFullPath = "Software\PeldeNor\TTO"
50:     Else
60:         strFullPath = "Software\PeldeNor\TTO\" & strSection
70:     End If

80:     On Error Resume Next
90:     Dim strReadValue As String = mRegistry.ReadFromRegistry(RegistryHive.CurrentUser, strFullPath, _
            strFieldName, "")

100:    If strReadValue = "" Then strReadValue = byDefaultVal

110:    ReadSettingFromRegistry = strReadValue
120:    Err.Clear()

130:    Exit Function
ErrorHandler:
140:    subGlobalErrorHandler(Err, Erl, "ReadSettingFromRegistry", "")
    End Function

    ''' <summary>
    ''' Fetches the item the same way ReportItemToDB_RDO does. A non-task item, or any item given a
    ''' start time, is passed to RemoveRecordFromTable as recurring, and a recurring item with a
    ''' start time is first narrowed to that occurrence. Only a non-empty numeric ReportID is
    ''' withdrawn, and only status 1 counts as success. Example: status 1 with blnDeleteOutlookItem
    ''' True writes 'WITHDRAW|1|EntryID|StoreID|-1|', since CInt(True) is -1, and managers and
    ''' coordinators are notified. In every other case the function returns False.
    ''' </summary>
    Private Function WithdrawReportedItemRDO(ByVal EntryID As String, StoreID As String, strStartTime As String, Optional ByVal blnDeleteOutlookItem As Boolean = False) As Boolean
10:     Dim objOutlookDataToRead As Object
20:     Dim objItem As Object = Nothing
30:     Dim strTimesheetID As String
40:     Dim intWithDrawStatus As Integer = -1
50:     Dim dateStartTime As Date
60:     Dim blnRecurring As Boolean
70:     Dim blnSuccess As Boolean = False

80:     On Error GoTo ErrorHandler

90:     If strStartTime <> "" Then
100:        dateStartTime = GetCuluturedDate(strStartTime)
110:    End If

120:    On Error Resume Next
130:    objItem = objRdoSession.GetMessageFromID(EntryID, StoreID)
140:    Err.Clear()
150:    On Error GoTo ErrorHandler

160:    On Error GoTo ErrorHandler

170:    If Not objItem Is Nothing Then
180:        If InStr(UCase(objItem.MessageClass), "IPM.TASK") = 0 Then
                'this item is an occurrence
190:            blnRecurring = True
200:        Else
210:            blnRecurring = False
220:        End If

230:        If strStartTime <> "" Then
240:            blnRecurring = True
250:            If objItem.IsRecurring = True Then
260:                objItem = GetOccurenceAppointmentOnly(objItem, dateStartTime)
270:            End If
280:        End If

290:        objOutlookDataToRead = GetOutlookDataClass(objItem)

300:        If Not objOutlookDataToRead Is Nothing Then

310:            If objOutlookDataToRead.ReadDataFromRDOItem(objItem) = True Then
320:                strTimesheetID = objOutlookDataToRead.ReportID

330:                If strTimesheetID <> "" And IsNumeric(strTimesheetID) Then

340:                    intWithDrawStatus = RemoveRecordFromTable(strTimesheetID, blnRecurring)

350:                    If intWithDrawStatus = 1 Then
360:                        blnSuccess = True
370:                        Dim strTempFileText As String = ""
380:                        Dim strTempFileName As String = GetTempFullFilePath()

390:                        strTempFileText = "WITHDRAW|" & intWithDrawStatus & "|" & EntryID & "|" & StoreID & "|" & CInt(blnDeleteOutlookItem) & "|"

400:                        My.Computer.FileSystem.WriteAllText(strTempFileName, strTempFileText, False)


410:                        subSendMessage("WITHDRAW|" & strTempFileName & "|", False)
420:                        SendEmailNotificationToManagerWhenReportIsWithdrawn(objOutlookDataToRead)
430:                        SendEmailNotificationToCoordinatorWhenReportIsWithdrawn(objOutlookDataToRead)

440:                    Else
450:                        blnSuccess = False
460:                    End If
470:                End If
480:            End If
490:        End If
500:    End If

510:    objItem = Nothing
520:    objOutlookDataToRead = Nothing
530:    Return blnSuccess

540:    Exit Function
ErrorHandler:
550:    subGlobalErrorHandler(Err, Erl, "Main.WithdrawReportedItemRDO", "")
    End Function

    ''' <summary>
    ''' Copies each project's ColorCode from the global project list onto the matching project in
    ''' MyProjectsTasks, matched by ListName. Projects missing from the global list are left as they
    ''' are. It does nothing when AddProjectColorCodes is 0 or intOutlookVersion is below 12. If
    ''' objGlobalSettings is Nothing, it is created and loaded here, and it stays set for later
    ''' callers.
    ''' </summary>
    Public Sub UpdateProjectCodesToLocalSettings(ByRef MyProjectsTasks As cTasksPerProjectList)

10:     On Error GoTo ErrorHandler

20:     If objMySettings.AddProjectColorCodes = 0 Then Exit Sub

30:     Dim objTasksPerProject As cTasksPerProject
40:     Dim objProject As cProject

50:     If objGlobalSettings Is Nothing Then
60:         objGlobalSettings = New cDBSettings
70:         objGlobalSettings.LoadGlobalSettings(False)
80:     End If

90:     If Not objGlobalSettings Is Nothing Then

            'you don't need to do this if you don't have access to DBSettings

            'just get the project color codes for any projects the user changed colorcodes for on the web
100:        If intOutlookVersion >= 12 Then
110:            For Each objTasksPerProject In MyProjectsTasks.dicList.Values
120:                If objGlobalSettings.Projects.dicList.ContainsKey(objTasksPerProject.Project.ListName) Then
130:                    objProject = objGlobalSettings.Projects.dicList(objTasksPerProject.Project.ListName)
140:                    objTasksPerProject.Project.intColorCode = objProject.ColorCode
150:                End If
160:            Next

170:        End If

180:    End If

190:    objTasksPerProject = Nothing
200:    objProject = Nothing

210:    Exit Sub
ErrorHandler:
230:    subGlobalErrorHandler(Err, Erl, "Main.UpdateProjectCodesToLocalSettings", "")
    End Sub

End Module
