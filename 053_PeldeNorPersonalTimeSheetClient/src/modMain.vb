Imports PeldeNor.PersonalTimeSheetCommon

''' <summary>
''' The Client program the add-in starts (its Main, found nowhere for this line: written after the
''' team line's Client, 084, for this database line). The command line is "action||name||email",
''' with "*" for spaces. A numeric action is a Client section of eAdminSections (report lapsed
''' items, check for updates); a text action "mode|StoreID|EntryID;Start,...[|delete]" reports the
''' items to the time sheet database (mode 0) or withdraws them (mode 2).
''' </summary>
Public Module modMain

    Public Const TOOLBARNAME As String = "Personal TimeSheet Client Process"

    ' the default folders mLocalSetting searches (Outlook's olFolderTasks and olFolderCalendar)
    Public Const olTasks As Integer = 13
    Public Const olCalendar As Integer = 9

    ''' <summary>The modes of the add-in's text actions (mActions.ReportToDB / WithReportFromDB).</summary>
    Public Enum enActionMode
        ReportItems = 0
        WithdrawItem = 2
    End Enum

    <STAThread>
    Public Sub Main()
10:     On Error GoTo ErrorHandler
        Dim strCommandLine As String
        Dim varCommands As Object
        Dim strAction As String

20:     System.Windows.Forms.Application.EnableVisualStyles()
30:     strCommandLine = Command()
40:     If strCommandLine = "" Then Exit Sub
50:     strCommandLine = Replace(strCommandLine, "*", " ")

60:     varCommands = Split(strCommandLine, "||")
70:     strAction = varCommands(0)
80:     strCurrentUserName = DecodeValue(fNZ(varCommands(1), VariantType.Char, False))
90:     strCurrentUserEmail = DecodeValue(fNZ(varCommands(2), VariantType.Char, False))

100:    Bit64App = IsOutlook64Bit()
110:    intOutlookVersion = ReadSettingFromRegistry("", "intOutlookVersion", "0")

120:    StartRdoSession(False)
130:    funcStartRedemption()

140:    objMySettings = New cMySettings
150:    objMySettings.ReadSettings(True)
160:    objGlobalSettings = New cDBSettings

170:    If objGlobalSettings.LoadGlobalSettings(False) Then
180:        If IsNumeric(strAction) Then
190:            Select Case CInt(strAction)
                    Case eAdminSections.eReportedLapsedItemsAutomatically
200:                    If objMySettings.ReportIemsOnDueDateLapsedAutomatically <> 0 Then AutoReportOverdueItems()
                    Case eAdminSections.eCheckUpdate
210:                    subCheckUpgrade(True)
                End Select
            Else
220:            RunItemAction(strAction)
            End If
        Else
230:        subSendMessage(GetDatabaseName() & " is Offline or Not Accessible at this point! Check 'Projects Data Source' for more information")
        End If

240:    subEnd()
250:    Exit Sub
ErrorHandler:
260:    subGlobalErrorHandler(Err, Erl, "Main", "")
    End Sub

    ''' <summary>
    ''' "mode|StoreID|EntryID;Start,EntryID;Start[|delete]": each item is reported, or withdrawn.
    ''' </summary>
    Public Sub RunItemAction(ByVal strAction As String)
10:     On Error GoTo ErrorHandler
        Dim varProcess As Object
        Dim strStoreID As String
        Dim varItem As Object
        Dim varParts As Object
        Dim strStart As String

20:     varProcess = Split(strAction, "|")
30:     strStoreID = varProcess(1)

40:     For Each varItem In Split(varProcess(2), ",")
50:         varParts = Split(varItem, ";")
60:         If Trim(varParts(0)) = "" Then Continue For
70:         strStart = ""
80:         If UBound(varParts) >= 1 Then strStart = varParts(1)
90:         If CInt(varProcess(0)) = enActionMode.WithdrawItem Then
100:            WithdrawReportedItemRDO(strStoreID, varParts(0), strStart, UBound(varProcess) >= 3 AndAlso Val(varProcess(3)) <> 0)
            Else
110:            ReportItemToDB_RDO(strStoreID, varParts(0), strStart)
            End If
        Next

120:    Exit Sub
ErrorHandler:
130:    subGlobalErrorHandler(Err, Erl, "Main.RunItemAction", "")
    End Sub

    ''' <summary>
    ''' Reports one Outlook item (an occurrence when a start time is given) to the database.
    ''' </summary>
    Public Function ReportItemToDB_RDO(ByVal StoreID As String, EntryID As String, Optional ByVal strStartTime As String = "") As Boolean
10:     On Error GoTo ErrorHandler

20:     Dim objItem As Object = Nothing

30:     On Error Resume Next
40:     objItem = objRdoSession.GetMessageFromID(EntryID, StoreID)
50:     Err.Clear()
60:     On Error GoTo ErrorHandler

70:     If objItem Is Nothing Then Exit Function

80:     If strStartTime <> "" And InStr(UCase(objItem.MessageClass), "IPM.TASK") = 0 Then
            ' an occurrence of a recurring appointment
90:         objItem = GetOccurenceAppointmentOnly(objItem, GetCuluturedDate(strStartTime))
        End If

100:    If Not objItem Is Nothing Then
110:        ReportItemToDB_RDO = ReportItemToDB2_RDO(objItem, StoreID, EntryID)
        End If

120:    objItem = Nothing
130:    Exit Function
ErrorHandler:
140:    subGlobalErrorHandler(Err, Erl, "ReportItemToDB_RDO", "")
    End Function

    ''' <summary>
    ''' Reads the item's time sheet values, writes them to the database (a new row, or the item's
    ''' reported row again), notifies the manager, and tells the add-in (pipe) which report ID to tag
    ''' on the item.
    ''' </summary>
    Public Function ReportItemToDB2_RDO(ByRef ouiItem As Object, Optional ByVal StoreID As String = "", Optional ByVal EntryID As String = "") As Boolean
10:     On Error GoTo ErrorHandler
        Dim objOutlookDataToReport As Object
        Dim strTimeSheetID As String
        Dim strDBTimeSheetID As String
        Dim blnNewReport As Boolean

20:     objOutlookDataToReport = GetOutlookDataClass(ouiItem)
30:     If objOutlookDataToReport Is Nothing Then Exit Function
40:     If objOutlookDataToReport.ReadDataFromRDOItem(ouiItem) = False Then Exit Function

50:     On Error Resume Next
60:     DefaultBillableHoursRDO(ouiItem, ouiItem.UserProperties)
70:     ouiItem.Save()
80:     Err.Clear()
90:     On Error GoTo ErrorHandler

100:    If Not IsMinimumWorkTimeValid(objOutlookDataToReport) Then
110:        subSendMessage("The work time for this item does not meet the minimum work time specified by the manager" & vbNewLine & "Please ammend the work time and repost again!")
120:        Exit Function
        End If

130:    strTimeSheetID = objOutlookDataToReport.ReportID
140:    strDBTimeSheetID = CStr(objOutlookDataToReport.AddUpdateRecordToTable(strTimeSheetID))
150:    If Val(strDBTimeSheetID) = 0 Then Exit Function

160:    blnNewReport = (Val(strTimeSheetID) = 0)
170:    If blnNewReport Then
180:        strTimeSheetID = strDBTimeSheetID
190:        objOutlookDataToReport.ReportID = strDBTimeSheetID
200:        SendEmailNotificationToManagerWhenMemberReports(objOutlookDataToReport)
        Else
210:        SendEmailNotificationToManagerWhenMemberUpdates(objOutlookDataToReport)
        End If

        ' the add-in tags the item: "PUBLISH|id|EntryID|StoreID|" in a file it is told of
        Dim strTempFileName As String = GetTempFullFilePath()
220:    My.Computer.FileSystem.WriteAllText(strTempFileName, "PUBLISH|" & strTimeSheetID & "|" & EntryID & "|" & StoreID & "|", False)
230:    subSendMessage("PUBLISH|" & strTempFileName & "|")
240:    subSendMessage("Successully published/updated to database with TimeSheet ID " & strTimeSheetID)

250:    ReportItemToDB2_RDO = True
260:    objOutlookDataToReport = Nothing
270:    Exit Function
ErrorHandler:
280:    subGlobalErrorHandler(Err, Erl, "ReportItemToDB2_RDO", "")
    End Function

    ''' <summary>
    ''' Removes the item's reported row from the database, notifies the manager, and tells the add-in
    ''' to clear the item's tags (and delete it when asked): "WITHDRAW|id|EntryID|StoreID|delete".
    ''' </summary>
    Public Sub WithdrawReportedItemRDO(ByVal StoreID As String, ByVal EntryID As String, ByVal strStartTime As String, ByVal blnDeleteItem As Boolean)
10:     On Error GoTo ErrorHandler
        Dim objItem As Object = Nothing
        Dim objData As Object
        Dim strReportID As String

20:     On Error Resume Next
30:     objItem = objRdoSession.GetMessageFromID(EntryID, StoreID)
40:     Err.Clear()
50:     On Error GoTo ErrorHandler
60:     If objItem Is Nothing Then Exit Sub
70:     If strStartTime <> "" And InStr(UCase(objItem.MessageClass), "IPM.TASK") = 0 Then
80:         objItem = GetOccurenceAppointmentOnly(objItem, GetCuluturedDate(strStartTime))
90:         If objItem Is Nothing Then Exit Sub
        End If

100:    objData = GetOutlookDataClass(objItem)
110:    If objData Is Nothing Then Exit Sub
120:    If objData.ReadDataFromRDOItem(objItem) = False Then Exit Sub
130:    strReportID = objData.ReportID
140:    If Val(strReportID) = 0 Then Exit Sub

150:    If RemoveRecordFromTable(strReportID, TypeOf objData Is cAppointmentData) > 0 Then
160:        SendEmailNotificationToManagerWhenReportIsWithdrawn(objData)
            Dim strTempFileName As String = GetTempFullFilePath()
170:        My.Computer.FileSystem.WriteAllText(strTempFileName, "WITHDRAW|" & strReportID & "|" & EntryID & "|" & StoreID & "|" & blnDeleteItem, False)
180:        subSendMessage("WITHDRAW|" & strTempFileName & "|")
        End If

190:    Exit Sub
ErrorHandler:
200:    subGlobalErrorHandler(Err, Erl, "WithdrawReportedItemRDO", "")
    End Sub

    ''' <summary>The time sheet class of an Outlook item: a task or an appointment, else Nothing.</summary>
    Private Function GetOutlookDataClass(ByVal ouiItem As Object) As Object
10:     On Error GoTo ErrorHandler
        Dim strMessageClass As String = ""

20:     On Error Resume Next
30:     strMessageClass = UCase(ouiItem.MessageClass)
40:     Err.Clear()
50:     On Error GoTo ErrorHandler

60:     If InStr(strMessageClass, "IPM.TASK") > 0 Then
70:         Return New cTaskData
80:     ElseIf InStr(strMessageClass, "IPM.APPOINTMENT") > 0 Or InStr(strMessageClass, "IPM.OLE.CLASS.{00061055-0000-0000-C000-000000000046}") > 0 Then
90:         Return New cAppointmentData
        End If
100:    Return Nothing
ErrorHandler:
110:    subGlobalErrorHandler(Err, Erl, "GetOutlookDataClass", "")
    End Function

    ''' <summary>Releases the database connection and the Outlook sessions before the program ends.</summary>
    Sub subEnd()
        On Error Resume Next
        adcConnection = Nothing
        Call EndProgressDialog()
        subShutdownRdoSession()
        subShutdownRedemption()
        objGlobalSettings = Nothing
        objMySettings = Nothing
        Err.Clear()
    End Sub

End Module
