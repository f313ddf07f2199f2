' Reads a command line that names either a settings or search section or a batch of Outlook items,
' then opens the matching dialog or reports or withdraws those items against SharePoint. Main must
' first fill the module globals (objMySettings, objGlobalSettings, the objRdoSession started by
' StartRdoSession, the user name and email) that every later routine reads. To report,
' ReportItemToDB_RDO opens each item by entry and store ID and turns a recurring master into its
' occurrences. It passes each one to ReportItemToDB2_RDO, which picks a data class through
' GetOutlookDataClass, checks the item, sends it and writes a PUBLISH result file whose path goes
' out through subSendMessage. Withdrawal in WithdrawReportedItemRDO follows the same path with a
' WITHDRAW file, and blnAppointmentMode is the shared flag these routines set for non-task items.
Imports PeldeNor.TeamTimeSheetCommonSP

Module modMain
    Public Const TOOLBARNAME As String = "Team TimeSheet Client Process (SP)"

    ''' <summary>
    ''' Holds the section most recently passed to subLoadSection, set before any dialog for it
    ''' opens.
    ''' </summary>
    Public iAdminSections As eAdminSections

    ''' <summary>
    ''' Command() gives everything after the executable name, and an empty one ends at once. Each
    ''' '*' becomes a space, and the text splits on '||': field 0 is the command, fields 1 and 2 the
    ''' encoded user name and email. Those two are read under Resume Next, so they may be missing. A
    ''' numeric command is taken as an eAdminSections value. Any other text is an action string
    ''' 'mode|storeID|entries|flag'. For example, 'M|S|e1;t1,e2|1' gives store S, entry e1 with
    ''' start t1 and entry e2 with no start. UpdateTimeSheetConfigSettings runs without the progress
    ''' dialog.
    ''' </summary>
    <STAThread()>
    Public Sub Main()
10:     On Error GoTo Error_Handler
20:     Dim iSelection As eAdminSections
30:     Dim strCmd As String
40:     Dim blnClientProcessOnly As Boolean = False
50:     Dim vParam As Object
60:     Dim strCmdAsPassInParams As String = ""

70:     Application.EnableVisualStyles()

80:     strCmdAsPassInParams = Command()
90:     If strCmdAsPassInParams = "" Then Exit Sub

100:    strCmdAsPassInParams = Replace(strCmdAsPassInParams, "*", " ")
110:    vParam = Split(strCmdAsPassInParams, "||")

120:    strCmd = vParam(0)
130:    On Error Resume Next
140:    strCurrentUserName = DecodeValue(fNZ(vParam(1), VariantType.Char, False))
150:    strCurrentUserEmail = DecodeValue(fNZ(vParam(2), VariantType.Char, False))

300:    objMySettings = New cMySettings
310:    objMySettings.ReadSettings()


160:    If IsNumeric(strCmd) Then
170:        iSelection = strCmd
180:        If iSelection = eAdminSections.UpdateTimeSheetConfigSettings Then
190:            blnClientProcessOnly = True
200:        End If
210:    End If

220:    On Error GoTo Error_Handler


230:    Bit64App = IsOutlook64Bit()

240:    If Not blnClientProcessOnly Then
250:        showProgressDialog()
260:    End If

270:    IsAdminMode = False
        ' Read from HKCU\Software\PeldeNor\TTS. A missing or empty value gives "0".
        intOutlookVersion = ReadSettingFromRegistry("", "intOutlookVersion", "0")

280:    StartRdoSession(False)
290:    funcStartRedemption()

        ' Sets the protocols that the process-wide ServicePointManager allows, before global
        ' settings load and before any SharePoint request is made, so those later connections can
        ' use TLS 1.0 to 1.2.
        Net.ServicePointManager.SecurityProtocol = Net.SecurityProtocolType.Tls Or Net.SecurityProtocolType.Tls11 Or Net.SecurityProtocolType.Tls12

320:    objGlobalSettings = New cDBSettings
330:    Dim blnPauseProgress As Boolean = False

340:    If Trim(objMySettings.SharePointSettingsSiteURL) = "" Then
350:        EndProgressDialog()
360:        Call subLoadSection(eAdminSections.ManagerSettings)
370:        blnPauseProgress = True
380:    End If

390:    If IsNumeric(strCmd) Then
400:        iSelection = strCmd
410:        If blnPauseProgress Then
420:            If iSelection = eAdminSections.ManagerSettings Then
430:                subEnd()
440:            End If
450:        End If
460:        If iSelection = eAdminSections.BasicSettingsMember Or iSelection = eAdminSections.ManagerSettings Then
470:            EndProgressDialog()
480:            Call subLoadSection(iSelection)
490:            subEnd()
500:            Exit Sub
510:        End If
520:        If iSelection = eAdminSections.ManagerSettings Then
530:            EndProgressDialog()
540:            Call subLoadSection(iSelection)
550:            subEnd()
560:            Exit Sub
570:        End If
580:    End If

590:    If Not objGlobalSettings.LoadGlobalSettings Then
600:        subEnd()
610:    End If

620:    If blnEval Then
630:        Call AddCurrentUserToGlobalMembersList()
640:        If IsNumeric(strCmd) Then
650:            iSelection = strCmd
660:            If iSelection = eAdminSections.AutoUpgradeCheck Then
670:                Call subCheckUpgrade(True)
680:            ElseIf iSelection = eAdminSections.ReportOverdue Then
690:                If objMySettings.ReportIemsOnDueDateLapsedAutomatically Then
                        ' ReportOverdue does work only when the user's own setting allows
                        ' automatic reporting; otherwise this selection just falls through to the
                        ' common shutdown.
                        Call AutoReportOverdueItems()
700:                End If
710:            ElseIf iSelection = eAdminSections.UpdateProjects Or iSelection = eAdminSections.UpdateTimeSheetConfigSettings Then
720:                Dim blnSynched As Boolean = mDataStructure.SynchNonCustomizableSettingsFromDBToLocal(True, True)
730:                subSendMessage(0, False)
740:                If iSelection = eAdminSections.UpdateProjects Then
750:                    If blnSynched Then
760:                        If objMySettings.ShowConfirmationWhenSyncSuccess Then
770:                            subSendMessage("Successfully synchronized projects and other Team TimeSheet settings from the Project Data Source!", False)
780:                        End If
790:                    End If
800:                End If
810:            Else
820:
830:                objUISettings = New cUISettings
840:                EndProgressDialog()
850:                subLoadSection(iSelection)
860:            End If
870:        Else
880:            If strCmd <> "" Then
890:
900:
910:
920:
930:
940:
950:
960:
970:
980:                Dim blnSynched As Boolean = mDataStructure.SynchNonCustomizableSettingsFromDBToLocal(True, True)
990:                subSendMessage(0, False)
1000:               Dim vTmp = Split(strCmd, "|")
                    ' vEntries is the comma-separated third field of the action string, and each
                    ' entry is 'entryID;startTime'.
                    Dim vEntries
                    ' The store ID is the second field and applies to every entry in the batch.
                    Dim strStoreID As String
1010:               Dim strMode As enActionMode = vTmp(0)
1020:               strStoreID = vTmp(1)
1030:               If strMode = enActionMode.WithdrawItems Then
1040:                   Dim blnDeleteOutlookItemAts As Boolean = CBool(CInt(vTmp(3)))
1050:                   vEntries = Split(vTmp(2), ",")
                        ' One entry of the batch, split on ';' into entry ID and optional
                        ' occurrence start time.
                        Dim vx
                        ' An entry whose ID is empty is skipped rather than sent to
                        ' WithdrawReportedItemRDO.
                        Dim strCurrentItemEntryID As String
                        ' A missing start-time part raises an error that the Resume Next swallows,
                        ' so the entry is still withdrawn.
                        Dim strCurrentItemEntryStartTime As String
1060:                   For Each vx In vEntries
1070:                       vTmp = Split(vx, ";")
1080:                       On Error Resume Next
1090:                       strCurrentItemEntryID = vTmp(0)
1100:                       strCurrentItemEntryStartTime = vTmp(1)
1110:                       Err.Clear()
1120:                       If strCurrentItemEntryID <> "" Then
1130:                           Call WithdrawReportedItemRDO(strCurrentItemEntryID, strStoreID, strCurrentItemEntryStartTime, blnDeleteOutlookItemAts)
1140:                       End If
1150:                   Next
1160:               Else
1170:                   vEntries = Split(vTmp(2), ",")
                        ' Every mode other than WithdrawItems reports. Only the first entry is
                        ' passed to VerifyIfListMapped, because of the Exit For. That item's type
                        ' therefore decides which field-mapping check applies to the whole batch,
                        ' and a refusal stops every entry.
                        Dim vx
                        ' The start time is optional per entry. Without it, ReportItemToDB_RDO
                        ' reports a plain item or expands a recurring master.
                        Dim strCurrentItemEntryStartTime As String
1180:                   Dim blnContinue As Boolean = True
1190:                   For Each vx In vEntries
1200:                       vTmp = Split(vx, ";")
1210:                       blnContinue = VerifyIfListMapped(strStoreID, vTmp(0))
1220:                       Exit For
1230:                   Next
1240:                   If blnContinue Then
1250:                       For Each vx In vEntries
1260:                           vTmp = Split(vx, ";")
1270:                           On Error Resume Next
1280:                           strCurrentItemEntryStartTime = vTmp(1)
1290:                           Err.Clear()
1300:                           Call ReportItemToDB_RDO(strStoreID, vTmp(0), strCurrentItemEntryStartTime)
1310:                       Next
1320:                   End If
1330:               End If
1340:           End If
1350:       End If
1360:   End If
1370:   EndProgressDialog()
1380:   subEnd()
1390:   Exit Sub

' Any error not trapped above goes to subGlobalErrorHandler with Erl, and Main then ends without
' the EndProgressDialog and subEnd calls of the normal path.
Error_Handler:
1400:   subGlobalErrorHandler(Err, Erl, "Main", "")


    End Sub

    ''' <summary>
    ''' Returns True unless the item loads and its type's mandatory fields are not all mapped, in
    ''' which case the user gets a message naming them. It also returns True when there is no
    ''' session or the item cannot be found, so such entries are not refused here. Any message class
    ''' without IPM.TASK counts as an appointment and sets the global blnAppointmentMode. The flag
    ''' is only ever set to True in this function.
    ''' </summary>
    Public Function VerifyIfListMapped(ByVal StoreID As String, ByVal EntryID As String) As Boolean
10:     On Error GoTo Error_Handler

20:     Dim objItem As Object = Nothing
30:     Dim blnContinue As Boolean = True
40:     If Not objRdoSession Is Nothing Then
50:         On Error Resume Next
60:         objItem = objRdoSession.GetMessageFromID(EntryID, StoreID)
70:         Err.Clear()
80:         On Error GoTo Error_Handler
90:         If Not objItem Is Nothing Then

100:            If InStr(UCase(objItem.MessageClass), "IPM.TASK") = 0 Then
110:                blnAppointmentMode = True
120:            End If
130:            Dim strUnMappedFields As String
140:            If Not blnAppointmentMode Then
150:                strUnMappedFields = UnMappedFields(objGlobalSettings.MappingTasks)
160:                If strUnMappedFields <> "" Then
170:                    subSendMessage("Reporting of the selected task items cannot proceed because your administrator had not mapped one or more of the mandatory fields between Outlook Task and SharePoint list yet!" & vbCrLf & vbCrLf & "Mandatory Field(s) not mapped: " & strUnMappedFields & vbCrLf & "Suggestion: Goto 'Team TimeSheet Manager > Task Fields Mappings'" & vbCrLf & vbCrLf & "Please contact your administrator.", False)
180:                    blnContinue = False
190:                End If
200:            Else
210:                strUnMappedFields = UnMappedFields(objGlobalSettings.MappingAppointments)
220:                If strUnMappedFields <> "" Then
230:                    subSendMessage("Reporting of the selected appointment items cannot proceed because your administrator had not mapped one or more of the mandatory fields between Outlook Appointment and SharePoint list yet!" & vbCrLf & vbCrLf & "Mandatory Field(s) not mapped: " & strUnMappedFields & vbCrLf & "Suggestion: Goto 'Team TimeSheet Manager > Appointment Fields Mappings'" & vbCrLf & vbCrLf & "Please contact your administrator!", False)
240:                    blnContinue = False
250:                End If
260:            End If
270:        End If
280:    End If

290:    Return blnContinue
300:    Exit Function

' After the handler the function ends without assigning a result, so it returns False and Main
' skips reporting the batch.
Error_Handler:

310:    subGlobalErrorHandler(Err, Erl, "VerifyIfListMapped", "")
    End Function

    ''' <summary>
    ''' Runs the action for one section. Synch_Upgrade starts a non-forced upgrade check and opens
    ''' no form. The two search sections open frmSearch in the matching mode, and every other value
    ''' opens frmManagerSettings. A form is shown modally and TopMost, so the caller waits until it
    ''' is closed.
    ''' </summary>
    Public Sub subLoadSection(iLocalAdminSections As eAdminSections)
10:     On Error GoTo Error_Handler

20:     Dim objForm = Nothing

30:     iAdminSections = iLocalAdminSections
40:     Select Case iLocalAdminSections
            ' subCheckUpgrade gets False here, while Main's AutoUpgradeCheck path passes True.
            Case eAdminSections.Synch_Upgrade
50:             Call subCheckUpgrade(False)
60:         Case Else
70:             Select Case iLocalAdminSections
                    ' Both search sections share frmSearch, and SearchMode picks what it lists.
                    Case eAdminSections.SearchReportedItems
80:                     objForm = New frmSearch
90:                     objForm.SearchMode = enSearchMode.ReportedItems
100:                Case eAdminSections.SearchReportableItems
110:                    objForm = New frmSearch
120:                    objForm.SearchMode = enSearchMode.ReportableItems
160:                Case Else
170:                    objForm = New frmManagerSettings
180:            End Select

190:            If Not objForm Is Nothing Then
200:                objForm.TopMost = True
210:                objForm.ShowDialog()
220:                objForm = Nothing
230:            End If
240:    End Select

250:    Exit Sub

Error_Handler:

260:    subGlobalErrorHandler(Err, Erl, "Main.subLoadSection", "")

    End Sub


    ''' <summary>
    ''' Opens the item and chooses what to report. When a start time is given, only a recurring
    ''' non-task item is reported, as the single occurrence at that time, passed with blnRecurring
    ''' True but no master data. Without a start time, a non-recurring item is reported as it is. A
    ''' recurring master is reported only if its pattern has an end date and more than one
    ''' occurrence. Each day from pattern start to pattern end is then probed. Example: start on day
    ''' D at 09:00, end on D+4 gives iDayCount 4, so GetOccurrence is tried at 09:00 on D, D+1, ...,
    ''' D+4, and days without an occurrence are skipped.
    ''' </summary>
    Public Function ReportItemToDB_RDO(StoreID As String, EntryID As String, Optional strStartTime As String = "") As Boolean

10:     On Error GoTo Error_Handler

20:     Dim ouiItem = Nothing
30:     Dim objDataMaster As Object = Nothing
        Dim blnRecurring As Boolean
40:     Dim datStartTime As Date

50:     If strStartTime <> "" Then
60:         datStartTime = GetCuluturedDate(strStartTime)
70:     End If

80:     On Error Resume Next
90:     ouiItem = objRdoSession.GetMessageFromID(EntryID, StoreID)
100:    Err.Clear()
150:    If Not ouiItem Is Nothing Then
160:        If strStartTime <> "" Then
170:            If InStr(UCase(ouiItem.MessageClass), "IPM.TASK") = 0 Then
180:                blnAppointmentMode = True
190:                If ouiItem.IsRecurring = True Then
200:                    ouiItem = GetOccurenceAppointmentOnly(ouiItem, datStartTime)
210:                    ReportItemToDB2_RDO(ouiItem, True, , StoreID, EntryID)
220:                End If
230:            End If
240:        Else
250:            If ouiItem.IsRecurring = True Then
260:                If ouiItem.RecurrenceState = Microsoft.Office.Interop.Outlook.OlRecurrenceState.olApptMaster Then
270:                    Dim objRpt = Nothing
280:                    Dim objOccurrence = Nothing
290:                    Dim dtaCurrentDate As Date
300:                    Dim iDayCount As Integer
                        ' Joins the pattern's start date with the occurrence start time, with
                        ' seconds at zero, because GetOccurrence looks occurrences up by their
                        ' start.
                        Dim dtaStartDate As Date
                        ' Joins the pattern's end date and end time. It is used only to count the
                        ' days to probe.
                        Dim dtaEndDate As Date
310:                    On Error Resume Next
320:                    objRpt = ouiItem.GetRecurrencePattern
330:                    Err.Clear()
340:                    On Error GoTo Error_Handler
350:                    If Not objRpt Is Nothing Then
360:                        If objRpt.NoEndDate = False Then
370:                            dtaStartDate = New Date(Year(objRpt.PatternStartDate), Month(objRpt.PatternStartDate), DateAndTime.Day(objRpt.PatternStartDate), Hour(objRpt.StartTime), Minute(objRpt.StartTime), 0)
380:                            dtaEndDate = New Date(Year(objRpt.PatternEndDate), Month(objRpt.PatternEndDate), DateAndTime.Day(objRpt.PatternEndDate), Hour(objRpt.EndTime), Minute(objRpt.EndTime), 0)
390:
400:                            iDayCount = DateDiff(DateInterval.Day, dtaStartDate, dtaEndDate)
410:                            If objRpt.Occurrences > 1 Then
420:                                If objGlobalSettings.GeneralSettings.GetValue("tpoFieldsToUseForRecurringItemMasterMode", VariantType.Integer) <> 2 Then
                                        ' The master's data is read only when
                                        ' tpoFieldsToUseForRecurringItemMasterMode is not 2. With
                                        ' 2, objDataMaster stays Nothing, and each occurrence is
                                        ' reported with its own values and no merge.
                                        On Error Resume Next
430:                                    objDataMaster = GetOutlookDataClass(ouiItem)
                                        Err.Clear()
                                        On Error GoTo Error_Handler
                                        ' If the master cannot be read, objDataMaster is cleared,
                                        ' giving the same outcome as mode 2 for every occurrence.
                                        If Not objDataMaster Is Nothing Then
440:                                        If objDataMaster.ReadDataFromRDOItem(ouiItem) = False Then
450:                                            objDataMaster = Nothing
460:                                        End If
                                        End If
470:                                End If
480:
490:                                For objh As Integer = 0 To iDayCount
500:                                    objOccurrence = Nothing
510:                                    If objh > 0 Then
520:                                        dtaStartDate = DateAdd(DateInterval.Day, 1, dtaStartDate)
530:                                    End If
540:                                    On Error Resume Next
550:                                    objOccurrence = objRpt.GetOccurrence(dtaStartDate)
560:                                    Err.Clear()
570:                                    If Not objOccurrence Is Nothing Then
580:                                        Call ReportItemToDB2_RDO(objOccurrence, True, objDataMaster, StoreID, EntryID)
590:                                    End If
600:                                Next
610:                                objOccurrence = Nothing
620:                            End If
630:                        End If
640:                    End If
650:                    objRpt = Nothing
660:                End If
670:            Else
680:                Call ReportItemToDB2_RDO(ouiItem, , , StoreID, EntryID)
690:            End If
700:        End If
710:    End If
730:    ouiItem = Nothing
740:    objDataMaster = Nothing

750:    Exit Function

' Errors end the report for this item and every remaining occurrence.
Error_Handler:

760:    subGlobalErrorHandler(Err, Erl, "ReportItemToDB", "")

    End Function

    ''' <summary>
    ''' Merges the master's tagging into one occurrence according to
    ''' tpoFieldsToUseForRecurringItemMasterMode. Mode 0 overwrites project, activity and every
    ''' custom field and list the master holds. Mode 1 fills only those that are Nothing or blank on
    ''' the occurrence. Any other value only applies DefaultBillableHoursRDO before the save. Values
    ''' go both to the item's user properties and to objDataOccurence, so the SharePoint submit that
    ''' follows sees the merged data. If UserProperties cannot be read, it returns with no change.
    ''' </summary>
    Public Sub saveMasterDataToOccurrenceRDO(ByRef objItem As Object, ByVal objDataMaster As Object, ByVal objDataOccurence As Object)

10:     On Error GoTo Error_Handler

20:     Dim objUserProperties As Object = Nothing
30:     On Error Resume Next
40:     objUserProperties = objItem.UserProperties

50:     If Err.Number <> 0 Then Exit Sub

60:     On Error GoTo Error_Handler
70:     Call DefaultBillableHoursRDO(objItem, objUserProperties)

        ' Custom fields are written with the type from GetCustomFieldDataType, while custom lists
        ' are always written as String.
        Dim objCF As cCustomField
80:     If objGlobalSettings.GeneralSettings.GetValue("tpoFieldsToUseForRecurringItemMasterMode", VariantType.Integer) = 0 Then

90:         objDataOccurence.ProjectValue = objDataMaster.ProjectValue
100:        objDataOccurence.ActivityValue = objDataMaster.ActivityValue

110:        objDataOccurence.dicCustomFields = objDataMaster.dicCustomFields

120:        Call subSetUserDefinedFieldValueRDO(objUserProperties, "ProjectValue", objDataMaster.ProjectValue, VariantType.String, False, False)
130:        Call subSetUserDefinedFieldValueRDO(objUserProperties, "ActivityValue", objDataMaster.ActivityValue, VariantType.String, False, False)

140:        Dim varTmp
150:        varTmp = Nothing
160:        For Each objCF In objGlobalSettings.objCustomFields.dicList.Values
170:            If objDataMaster.dicCustomFields.ContainsKey(objCF.Name) = True Then
180:                varTmp = objDataMaster.dicCustomFields.Item(objCF.Name)
190:                If Not varTmp Is Nothing Then
200:                    Call subSetUserDefinedFieldValueRDO(objUserProperties, objCF.Name, varTmp, GetCustomFieldDataType(objCF.Name), False, False)
210:                End If
220:            End If
230:        Next

240:        Dim objCL As cCustomList
250:        For Each objCL In objGlobalSettings.objCustomLists.DicList.Values
260:            If objDataMaster.dicCustomFields.ContainsKey(objCL.Name) = True Then
270:                varTmp = objDataMaster.dicCustomFields.Item(objCL.Name)
280:                If Not varTmp Is Nothing Then
290:                    Call subSetUserDefinedFieldValueRDO(objUserProperties, objCL.Name, varTmp, VariantType.String, False, False)
300:                End If
310:            End If
320:        Next
330:    ElseIf objGlobalSettings.GeneralSettings.GetValue("tpoFieldsToUseForRecurringItemMasterMode", VariantType.Integer) = 1 Then

340:        If Trim(objDataOccurence.ProjectValue) = "" Then
350:            objDataOccurence.ProjectValue = objDataMaster.ProjectValue
360:            Call subSetUserDefinedFieldValueRDO(objUserProperties, "ProjectValue", objDataMaster.ProjectValue, VariantType.String, False, False)
370:        End If
380:        If Trim(objDataOccurence.ActivityValue) = "" Then
390:            objDataOccurence.ActivityValue = objDataMaster.ActivityValue
400:            Call subSetUserDefinedFieldValueRDO(objUserProperties, "ActivityValue", objDataMaster.ActivityValue, VariantType.String, False, False)
410:        End If

420:        Dim varTmp
430:        Dim blnContinue As Boolean = False

440:        varTmp = Nothing
450:        For Each objCF In objGlobalSettings.objCustomFields.dicList.Values
460:            If objDataOccurence.dicCustomFields.ContainsKey(objCF.Name) = True Then
470:                varTmp = objDataOccurence.dicCustomFields.Item(objCF.Name)
480:                blnContinue = False
490:                If Not varTmp Is Nothing Then
500:                    If Trim(CStr(varTmp)) = "" Then
510:                        blnContinue = True
520:                    End If
530:                Else
540:                    blnContinue = True
550:                End If
560:                If blnContinue Then
570:                    varTmp = objDataMaster.dicCustomFields.Item(objCF.Name)
580:                    Call subSetUserDefinedFieldValueRDO(objUserProperties, objCF.Name, varTmp, GetCustomFieldDataType(objCF.Name), False, False)
590:                    objDataOccurence.dicCustomFields.Item(objCF.Name) = varTmp
600:                End If
610:            End If
620:        Next

630:        Dim objCL As cCustomList
640:        For Each objCL In objGlobalSettings.objCustomLists.DicList.Values
650:            If objDataOccurence.dicCustomFields.ContainsKey(objCL.Name) = True Then
660:                varTmp = objDataOccurence.dicCustomFields.Item(objCL.Name)
670:                blnContinue = False
680:                If Not varTmp Is Nothing Then
690:                    If Trim(CStr(varTmp)) = "" Then
700:                        blnContinue = True
710:                    End If
720:                Else
730:                    blnContinue = True
740:                End If
750:                If blnContinue Then
760:                    varTmp = objDataMaster.dicCustomFields.Item(objCL.Name)
770:                    Call subSetUserDefinedFieldValueRDO(objUserProperties, objCL.Name, varTmp, VariantType.String, False, False)
780:                    objDataOccurence.dicCustomFields.Item(objCL.Name) = varTmp
790:                End If
800:            End If
810:        Next
820:    End If

830:    On Error Resume Next
840:    objItem.Save()

850:    Err.Clear()

860:    Exit Sub

' An error here is reported, and ReportItemToDB2_RDO goes on to validate and submit with whatever
' was merged.
Error_Handler:

870:    subGlobalErrorHandler(Err, Erl, "saveMasterDataToOccurrenceRDO", "")

    End Sub

    ''' <summary>
    ''' Reports one item: it reads the data and merges the master or applies default billable hours.
    ''' It then stops with a message if the project or activity has expired or the work time is
    ''' below the minimum. A ReportID above 0 is updated and anything else is added. If an update
    ''' returns a different positive ID, it counts as a new report, and strURL keeps the old
    ''' report's URL. Example: ID 12 updated and returning 15 writes 'PUBLISH|15|E|S|-1|url of
    ''' 15|url of 12|', because CInt(True) is -1. Returning 12 writes 'PUBLISH|12|E|S|0|||' and
    ''' sends update notices. The caller's reference is cleared because ouiItem is ByRef.
    ''' </summary>
    Public Function ReportItemToDB2_RDO(ByRef ouiItem As Object, Optional blnRecurring As Boolean = False, Optional ByVal objDataMaster As Object = Nothing, Optional StoreID As String = "", Optional EntryID As String = "") As Boolean

10:     On Error GoTo Error_Handler

20:     Dim objDataOccurence As Object = Nothing
30:     Dim intReportID As Integer = 0
40:     Dim blnNewReport As Boolean
50:     Dim strNewProject As String = ""
60:     Dim strNewActivity As String = ""
70:
80:     Dim strURL As String = ""
90:     Dim strURLFile As String = ""
100:    Dim objUserProperties As Object = Nothing
110:    If Not ouiItem Is Nothing Then
120:        On Error Resume Next
130:        objDataOccurence = GetOutlookDataClass(ouiItem)

140:        Err.Clear()
150:        On Error GoTo Error_Handler


160:        If Not objDataOccurence Is Nothing Then
170:            If objDataOccurence.ReadDataFromRDOItem(ouiItem) = True Then
                    ' If the item's user properties cannot be read, the function returns before
                    ' any save, check or SharePoint call.
                    On Error Resume Next
180:                objUserProperties = ouiItem.UserProperties
                    If Err.Number <> 0 Then Exit Function
190:                On Error GoTo Error_Handler

200:                If blnRecurring = True And Not objDataMaster Is Nothing Then
210:                    Call saveMasterDataToOccurrenceRDO(ouiItem, objDataMaster, objDataOccurence)
220:                Else
230:                    On Error Resume Next
240:                    DefaultBillableHoursRDO(ouiItem, objUserProperties)

250:                    ouiItem.save()

260:                    Err.Clear()

270:                End If
280:                On Error GoTo Error_Handler

290:                Dim strProject As String = fNZ(objDataOccurence.ProjectValue, VariantType.Char, False)
300:                Dim strActivity As String = fNZ(objDataOccurence.ActivityValue, VariantType.Char, False)

310:                If IsExpiredProject(strProject) Then
320:                    subSendMessage("The tagged project '" & strProject & "' has expired!" & vbCrLf & "Please tag a different project to this item and repost again.", False)
330:                    Exit Function
340:                End If
350:                If IsExpiredTask(strProject, strActivity) Then
360:                    subSendMessage("The tagged activity '" & strActivity & "' has expired!" & vbCrLf & "Please tag a different activity to this item and repost again.", False)
370:                    Exit Function
380:                End If
390:                If IsMinimumWorkTimeValid(objDataOccurence) = False Then
400:                    subSendMessage("The work time for this item does not meet the minimum work time specified by the manager" & vbCrLf & "Please ammend the work time and repost again!", False)
410:                    Exit Function
420:                End If

430:                intReportID = objDataOccurence.ReportID
440:                Dim intReturnedReportID As Integer = 0
450:                If intReportID > 0 Then
460:                    blnNewReport = False
470:                    intReturnedReportID = objDataOccurence.ToSharePoint(SharePointActionMode.Update, intReportID)
480:                    If intReturnedReportID > 0 And intReturnedReportID <> intReportID Then
490:                        strURL = GetReportURL(intReportID)
500:                        intReportID = intReturnedReportID
510:                        blnNewReport = True
520:                        objDataOccurence.ReportID = intReturnedReportID
530:                    End If
540:                Else
550:                    intReturnedReportID = objDataOccurence.ToSharePoint(SharePointActionMode.Add, intReportID)
560:                    objDataOccurence.ReportID = intReturnedReportID
570:                    If intReturnedReportID > 0 Then blnNewReport = True
580:                End If

590:                If intReportID = 0 Then
600:                    intReportID = intReturnedReportID
610:                End If
620:                If blnNewReport Then
630:                    strURLFile = GetReportURL(intReportID)
640:                End If

650:                If blnNewReport = True Then
660:                    SendEmailNotificationToManagerWhenMemberReports(objDataOccurence)
670:                    SendEmailNotificationToCoordinatorWhenMemberReports(objDataOccurence)
680:                Else
690:                    SendEmailNotificationToManagerWhenMemberUpdates(objDataOccurence)
700:                    SendEmailNotificationToCoordinatorWhenMemberUpdates(objDataOccurence)
710:                End If

720:                Dim strResult As String = ""
730:                Dim strTempFullFile As String = GetTempFullFilePath()
740:                strResult = "PUBLISH" & "|" & intReportID & "|" & EntryID & "|" & StoreID & "|" & CInt(blnNewReport) & "|" & strURLFile & "|" & strURL & "|"
750:                My.Computer.FileSystem.WriteAllText(strTempFullFile, strResult, False)
760:                subSendMessage("PUBLISH|" & strTempFullFile & "|", False)
770:                subSendMessage("Successully published to SharePoint with TimeSheet ID " & intReportID, False)
780:            End If
790:        End If
800:    End If

810:    ouiItem = Nothing
820:    objDataOccurence = Nothing

830:    Exit Function

' Errors end this item's report. No result file or confirmation is sent unless they were already
' sent before the error.
Error_Handler:

840:    subGlobalErrorHandler(Err, Erl, "ReportItemToDB2", "")

    End Function

    ''' <summary>
    ''' Picks the data class from the upper-cased message class by substring. A class with IPM.TASK
    ''' gives cTaskData, and one with IPM.APPOINTMENT or the listed OLE class gives
    ''' cAppointmentData. Anything else gives Nothing, and callers then skip the item. If the class
    ''' cannot be read, strClass stays Nothing, InStr finds nothing, and the result is Nothing.
    ''' Example: 'IPM.Task.Custom' becomes 'IPM.TASK.CUSTOM', which contains IPM.TASK, so it gets
    ''' cTaskData.
    ''' </summary>
    Private Function GetOutlookDataClass(ouiItem As Object) As Object

10:
20:
30:     Dim strClass As String
40:     Dim objDataClass As Object = Nothing
50:     On Error Resume Next
60:     strClass = UCase(ouiItem.MessageClass)

70:     Err.Clear()
80:     On Error GoTo Error_Handler

90:     If InStr(strClass, "IPM.TASK") > 0 Then
100:        Dim objData As New cTaskData
110:        objDataClass = objData
120:    ElseIf InStr(strClass, "IPM.APPOINTMENT") > 0 Or InStr(strClass, "IPM.OLE.CLASS.{00061055-0000-0000-C000-000000000046}") > 0 Then
130:        Dim objData As New cAppointmentData
140:        objDataClass = objData
150:    Else
160:        objDataClass = Nothing
170:    End If

180:    Return objDataClass
190:    Exit Function

' After the handler the function returns Nothing.
Error_Handler:

200:    Call subGlobalErrorHandler(Err, Erl, "GetOutlookDataClass", "")

    End Function

    ''' <summary>
    ''' Drops exactly one trailing '/' or '\': 'a/b/' gives 'a/b' and 'a//' gives 'a/'. Empty input
    ''' comes back unchanged, because Right returns an empty string.
    ''' </summary>
    Public Function fncClearEndSlash(strPath As String) As String

10:     On Error Resume Next

20:     If Right(strPath, 1) = "/" Or Right(strPath, 1) = "\" Then
30:         fncClearEndSlash = Left(strPath, Len(strPath) - 1)
40:     Else
50:         fncClearEndSlash = strPath
60:     End If
70:     Err.Clear()
    End Function

    ''' <summary>
    ''' Writes under HKCU\Software\PeldeNor\TTS, or its subkey strSection. Errors are suppressed
    ''' throughout, so a failed write goes unreported.
    ''' </summary>
    Public Sub WriteSettingToRegistry(strSection As String, strFieldName As String, strValue As String)

10:     On Error Resume Next

20:     Dim strUseSection As String

30:     If strSection = "" Then
40:         strUseSection = "Software\PeldeNor\TTS"
50:     Else
60:         strUseSection = "Software\PeldeNor\TTS\" & strSection
70:     End If
80:     WriteToRegistry(Microsoft.Win32.RegistryHive.CurrentUser, strUseSection, strFieldName, strValue)
90:     Err.Clear()
100:    Exit Sub
Error_Handler:
110:    subGlobalErrorHandler(Err, Erl, "WriteSettingToRegistry", "")
    End Sub

    ''' <summary>
    ''' Reads from HKCU under the same key layout that WriteSettingToRegistry writes. A failed read
    ''' leaves strRetval as Nothing, which equals "" in VB string comparison. A stored empty value
    ''' looks the same, so either case gives byDefaultVal.
    ''' </summary>
    Public Function ReadSettingFromRegistry(strSection As String, strFieldName As String, Optional byDefaultVal As String = "") As String

10:     Dim strUseSection As String
20:     Dim strRetval As String

30:     If strSection = "" Then
40:         strUseSection = "Software\PeldeNor\TTS"
50:     Else
60:         strUseSection = "Software\PeldeNor\TTS\" & strSection
70:     End If
80:     On Error Resume Next
90:     strRetval = ReadFromRegistry(Microsoft.Win32.RegistryHive.CurrentUser, strUseSection, strFieldName, "")
100:    If strRetval = "" Then strRetval = byDefaultVal
110:    ReadSettingFromRegistry = strRetval

120:    Err.Clear()
130:    Exit Function
Error_Handler:
140:    Call subGlobalErrorHandler(Err, Erl, "ReadSettingFromRegistry", "")

    End Function

    ''' <summary>
    ''' Withdraws one reported item. With a start time, a recurring item is first narrowed to that
    ''' occurrence, and a non-recurring item is used as it is. Only items whose data reads back a
    ''' ReportID above 0 are sent for withdrawal. On success it writes
    ''' 'WITHDRAW|id|entry|store|flag|url|' to a temp file, sends its path, and then notifies
    ''' manager and coordinator. blnDeleteOutlookItem does not touch the item here and only travels
    ''' as the flag: -1 for True, 0 for False. Returns whether SharePoint confirmed the withdrawal.
    ''' </summary>
    Private Function WithdrawReportedItemRDO(EntryID As String, StoreID As String, strStartTime As String, Optional blnDeleteOutlookItem As Boolean = False) As Boolean

10:     Dim objDataOccurence
20:     Dim objOLItem = Nothing
30:     Dim intReportID As Integer = 0
40:     Dim blnWithdrawnSuccess As Boolean
50:     Dim strURL As String
60:     Dim datStartTime As Date
70:
80:     On Error GoTo Error_Handler

90:     If strStartTime <> "" Then
100:        datStartTime = GetCuluturedDate(strStartTime)
110:    End If

120:    On Error Resume Next
130:    objOLItem = objRdoSession.GetMessageFromID(EntryID, StoreID)
140:    Err.Clear()
150:    If Not objOLItem Is Nothing Then
160:        If InStr(UCase(objOLItem.MessageClass), "IPM.TASK") = 0 Then
170:
180:        Else
190:
200:        End If

210:        If strStartTime <> "" Then
220:
230:            If objOLItem.IsRecurring = True Then
240:                objOLItem = GetOccurenceAppointmentOnly(objOLItem, datStartTime)
250:            End If
260:        End If
270:        On Error Resume Next
280:        objDataOccurence = GetOutlookDataClass(objOLItem)

290:        Err.Clear()
300:        On Error GoTo Error_Handler

310:        If Not objDataOccurence Is Nothing Then
320:            If objDataOccurence.ReadDataFromRDOItem(objOLItem) = True Then
330:                intReportID = objDataOccurence.ReportID
340:                If intReportID > 0 Then
350:                    blnWithdrawnSuccess = objDataOccurence.ToSharePoint(SharePointActionMode.Withdraw, intReportID)
360:                    If blnWithdrawnSuccess Then
370:                        strURL = GetReportURL(intReportID)

380:                        Dim strResult As String = ""

390:                        Dim strTempFullFile As String = GetTempFullFilePath()
400:                        strResult = "WITHDRAW" & "|" & intReportID & "|" & EntryID & "|" & StoreID & "|" & CInt(blnDeleteOutlookItem) & "|" & strURL & "|"
410:                        My.Computer.FileSystem.WriteAllText(strTempFullFile, strResult, False)
420:                        subSendMessage("WITHDRAW|" & strTempFullFile & "|", False)

430:                        Call SendEmailNotificationToManagerWhenReportIsWithdrawn(objDataOccurence)
440:                        Call SendEmailNotificationToCoordinatorWhenReportIsWithdrawn(objDataOccurence)
450:                    End If
460:                End If
470:            End If
480:        End If
490:    End If

500:    objOLItem = Nothing
510:    objDataOccurence = Nothing

520:    Return blnWithdrawnSuccess
530:    Exit Function

' After the handler the function returns False, and Main's loop goes on to the next entry.
Error_Handler:

540:    subGlobalErrorHandler(Err, Erl, "Main.WithdrawReportedItem", "")

    End Function

    ''' <summary>
    ''' When the user's AddProjectColorCodes option is on, copies ColorCode from the global project
    ''' list onto each project in MyProjectsTasks, matching by ListName and changing those objects
    ''' in place. Global settings are created and loaded here if Main has not done so. Codes are
    ''' copied only when OutlookVersion() is 12 or higher, and projects missing from the global list
    ''' keep their current code.
    ''' </summary>
    Public Sub UpdateProjectCodesToLocalSettings(ByRef MyProjectsTasks As cTasksPerProjectList)

10:     On Error GoTo Error_Handler
20:     If objMySettings.AddProjectColorCodes Then

30:         Dim objtpp As cTasksPerProject
40:         Dim objPR As cProject
50:         If objGlobalSettings Is Nothing Then
60:             objGlobalSettings = New cDBSettings
70:             objGlobalSettings.LoadGlobalSettings()
80:         End If
90:         If Not objGlobalSettings Is Nothing Then
100:            If OutlookVersion() >= 12 Then
110:                For Each objtpp In MyProjectsTasks.dicList.Values
120:                    If objGlobalSettings.Projects.dicList.ContainsKey(objtpp.Project.ListName) Then
130:                        objPR = objGlobalSettings.Projects.dicList.Item(objtpp.Project.ListName)
140:                        objtpp.Project.intColorCode = objPR.ColorCode
150:                    End If
160:                Next
170:            End If
180:        End If
190:        objtpp = Nothing
200:        objPR = Nothing
210:    End If

220:    Exit Sub
Error_Handler:
230:    Call subGlobalErrorHandler(Err, Erl, "Main.UpdateProjectCodesToLocalSettings", "")
    End Sub

End Module
