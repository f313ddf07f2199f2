' Builds and dispatches the program's notification emails through Outlook. Each public Send
' routine gathers what its message needs. The event notices first check that their template is
' switched on in objGlobalSettings.MessageTemplates and look up a recipient in
' objGlobalSettings.Members. The report-request routines skip that check, and two of them take the
' recipients as a parameter. All of them funnel into EmailNotificationManager. It fetches the
' template body and subject for the enNotification value and fills their placeholders, then
' creates an Outlook mail item and either displays it or sends it. Errors go to
' subGlobalErrorHandler, and the numeric line labels let Erl report the failing line.
Option Explicit On
Imports Outlook = Microsoft.Office.Interop.Outlook

''' <summary>
''' The module declares no fields of its own. Everything it shares lives in globals used here:
''' objGlobalSettings, oua, objRedemption and strCurrentUserName.
''' </summary>
Public Module mNotifications
''' <summary>
''' Returns the text before the first semicolon, which becomes the To address. Example: "A;B;C"
''' gives InStr 2 and Left(…, 1) = "A". With no semicolon the whole string is returned. A leading
''' semicolon gives an empty To.
''' </summary>
Private Function GetToEmailPortion(ByVal strEmails As String) As String
10:            On Error GoTo L0
20:
30:
40:            Dim X As Integer : X = InStr(strEmails, ";")
50:            Dim S As String : S = strEmails
60:            If X > 0 Then
70:                S = Left(strEmails, X - 1)
80:            End If
90:            GetToEmailPortion = S
100:           Exit Function
' Reached only on a runtime error. The function value was never assigned on this path, so callers
' get Nothing after the handler runs.
L0:
110:           subGlobalErrorHandler(Err, Erl, "Notifications.GetToEmailPortion", "")
End Function
''' <summary>
''' Returns everything after the first semicolon, which becomes the BCC list. Example: "A;B;C" has
''' length 5 and X = 2, so Mid from 3 for 3 characters gives "B;C". With no semicolon the result is
''' "". Together with GetToEmailPortion this splits one recipient string into one visible address
''' plus blind copies.
''' </summary>
Private Function GetBCCEmailsPortion(ByVal strEmails As String) As String
10:            On Error GoTo L0
20:            Dim S As String : S = ""
30:
40:            Dim X As Integer : X = InStr(strEmails, ";")
50:            If X > 0 Then
60:                S = Mid(strEmails, X + 1, Len(strEmails) - X)
70:            End If
80:            GetBCCEmailsPortion = S
90:            Exit Function
' On error the handler runs and the function returns Nothing, because its value was not yet set.
L0:
100:           subGlobalErrorHandler(Err, Erl, "Notifications.GetBCCEmailsPortion", "")
End Function
''' <summary>
''' Every notification passes through here. intNotificationName selects both the template body and
''' the subject. Report-driven notices pass the reported item in objReportedItem, and list-driven
''' notices pass dicList. strUserAddress may hold several semicolon-separated addresses: the first
''' goes to To, the rest to BCC. blnInstant True sends the mail, and False only displays it for the
''' user to review.
''' </summary>
Public Sub EmailNotificationManager(ByVal intNotificationName As enNotification, _
                                    ByVal strUserAddress As String, _
                                    Optional ByVal objReportedItem As Object = Nothing, _
                                    Optional ByVal dicList As Dictionary(Of String, String) = Nothing, _
                                    Optional ByVal blnInstant As Boolean = True)
10:            On Error GoTo L1
20:            '   This function is the core of the email system. Every possible email that can be delivered
30:            '   will start off here, whatever the case maybe.
40:            '   IMPORTANT VARIABLES:
50:            '       intNotificationName - used to control the message subject and content
60:            Dim strEmailContent As String : strEmailContent = GetEmailTemplate(intNotificationName)
70:            Dim strEmailSubject As String : strEmailSubject = GetEmailNotificationSubject(intNotificationName)
80:            strEmailContent = ReplacePlaceHolderVariables(intNotificationName, strEmailContent, objReportedItem, dicList)
90:            strEmailSubject = ReplacePlaceHolderVariables(intNotificationName, strEmailSubject, objReportedItem, dicList)

               'Got to be careful as we do not want every email to be displayed/sent instantly. Only a few
               'we know should be instant, therefore the blnInstant was created to control that.

100:           On Error Resume Next
110:           Dim objItem As Outlook.MailItem : objItem = oua.CreateItem(Outlook.OlItemType.olMailItem)
               Dim objOutlookEmail As Object
120:           If Not objItem Is Nothing Then
130:               With objItem
140:                   If OutlookVersion() >= 10 Then
150:                       .BodyFormat = Outlook.OlBodyFormat.olFormatHTML
160:                   End If
170:                   objItem.HTMLBody = strEmailContent
180:                   .Subject = strEmailSubject
190:                   .To = GetToEmailPortion(strUserAddress)
200:                   .BCC = GetBCCEmailsPortion(strUserAddress)
210:               End With

                   'This is an overiding function. If the blnInstant setting is turned off
                   'then we ONLY display the email message, nothing else.
220:               If blnInstant = False Then
230:                   If DisplayOutgoingMailRDO(objItem) = False Then
240:                       objItem.Display()
250:                   End If
260:               Else
270:                   If SendOutgoingMailRDO(objItem) = False Then
280:                       If funcStartRedemption() = True Then
290:                           objOutlookEmail = GetSafeObject(objItem)
300:                           If Not objOutlookEmail Is Nothing Then
310:                               With objOutlookEmail
320:                                   On Error Resume Next
330:                                   .send()
340:                                   Err.Clear()
350:                               End With
360:                           Else
370:                               objItem.Send()
380:                           End If
390:                       End If
400:                   Else
410:                       objItem.Send()
420:                   End If
430:                   On Error Resume Next
440:                   If objRedemption Is Nothing Then Call funcStartRedemption()
450:                   If objRedemption Is Nothing = False Then
460:                       objRedemption.DeliverNow()
470:                   End If
480:                   Err.Clear()
490:                   ClickSendReceiveButtonInOutlook()
500:               End If
510:           End If
' Both the normal path and the error handler end here. The mail item references are released
' before the Sub exits.
L0:
520:           objOutlookEmail = Nothing
530:           objItem = Nothing
540:           Exit Sub
L1:
550:           subGlobalErrorHandler(Err, Erl, "Notifications.EmailNotificationManager", "")
560:           Resume L0
End Sub
Private Function GetEmailTemplate(ByVal intNotificationName As enNotification) As String
10:            Dim strEmailTemplate As String : strEmailTemplate = ""
20:            On Error GoTo L0
30:            Select Case intNotificationName
                   ' The case labels numbered 25 to 28 sit out of sequence but still follow their
                   ' own Case lines, so Erl still points at the right statement.
                   ' EmailMembersToReportWhenOverdue reads the tpoPrintTemplate entry.
                   Case enNotification.EmailManagerWhenMemberReports
40:                    strEmailTemplate = objGlobalSettings.MessageTemplates.GetValue("tpoNotifyManagerWhenMemberReports")
50:                Case enNotification.EmailCoordinatorWhenMemberReports
60:                    strEmailTemplate = objGlobalSettings.MessageTemplates.GetValue("tpoNotifyCoordinatorWhenMemberReports")
70:                Case enNotification.EmailMembersWhenNewProjectsAreAdded
80:                    strEmailTemplate = objGlobalSettings.MessageTemplates.GetValue("tpoNotifyMembersWhenNewProjectsAdded")
90:                Case enNotification.EmailMembersWhenNewTasksAreAdded
100:                   strEmailTemplate = objGlobalSettings.MessageTemplates.GetValue("tpoNotifyMembersWhenNewTasksAdded")
110:               Case enNotification.EmailManagerWhenAssignedProject
120:                   strEmailTemplate = objGlobalSettings.MessageTemplates.GetValue("tpoNotifyManagerWhenAssignedProject")
130:               Case enNotification.EmailCoordintatorWhenAssignedTask
140:                   strEmailTemplate = objGlobalSettings.MessageTemplates.GetValue("tpoNotifyCoordintorWhenAssignedTask")
150:               Case enNotification.EmailManagerWhenReportIsWithdrawn
160:                   strEmailTemplate = objGlobalSettings.MessageTemplates.GetValue("tpoNotifyManagerWhenReportIsWithdrawn")
170:               Case enNotification.EmailCoordinatorWhenReportIsWithdrawn
180:                   strEmailTemplate = objGlobalSettings.MessageTemplates.GetValue("tpoNotifyCoordinatorWhenReportIsWithdrawn")
190:               Case enNotification.EmailMembersToReportOnProject
200:                   strEmailTemplate = objGlobalSettings.MessageTemplates.GetValue("tpoNotifyMembersToReportOnProject")
210:               Case enNotification.EmailMembersToReportOnTask
220:                   strEmailTemplate = objGlobalSettings.MessageTemplates.GetValue("tpoNotifyMembersToReportOnTask")
230:               Case enNotification.EmailMemberToReport
240:                   strEmailTemplate = objGlobalSettings.MessageTemplates.GetValue("tpoNotifyMemberToReport")
250:               Case enNotification.EmailManagerWhenMemberUpdates
260:                   strEmailTemplate = objGlobalSettings.MessageTemplates.GetValue("tpoNotifyManagerWhenMemberUpdates")
270:               Case enNotification.EmailCoordinatorWhenMemberUpdates
280:                   strEmailTemplate = objGlobalSettings.MessageTemplates.GetValue("tpoNotifyCoordinatorWhenMemberUpdates")
25:                Case enNotification.EmailMemberWhenReportIsApproved
26:                    strEmailTemplate = objGlobalSettings.MessageTemplates.GetValue("tpoNotifyMemberWhenApproved")
27:                Case enNotification.EmailMemberWhenReportIsDeclined
28:                    strEmailTemplate = objGlobalSettings.MessageTemplates.GetValue("tpoNotifyMemberWhenDecline")
290:               Case enNotification.EmailMembersToReportWhenOverdue
300:                   strEmailTemplate = objGlobalSettings.MessageTemplates.GetValue("tpoPrintTemplate")
310:           End Select
320:           Return strEmailTemplate
' If GetValue raises, the handler runs and the function falls off its end, returning Nothing
' instead of a template.
L0:
340:           subGlobalErrorHandler(Err, Erl, "Notifications.GetEmailTemplate", "")
End Function
''' <summary>
''' Parallel to GetEmailTemplate, but each key carries a Subject suffix. An unmatched value yields
''' "". That includes EmailMembersToReportWhenOverdue, which has no case here.
''' </summary>
Private Function GetEmailNotificationSubject(ByVal intNotificationName As enNotification) As String
10:            Dim strEmailSubject As String : strEmailSubject = ""
20:            On Error GoTo L0
30:            Select Case intNotificationName
                   ' The two withdrawal notices read the ReportDeletedSubject keys, while their
                   ' bodies come from the ReportIsWithdrawn keys.
                   Case enNotification.EmailManagerWhenMemberReports
40:                    strEmailSubject = objGlobalSettings.MessageTemplates.GetValue("tpoNotifyManagerWhenMemberReportsSubject")
50:                Case enNotification.EmailCoordinatorWhenMemberReports
60:                    strEmailSubject = objGlobalSettings.MessageTemplates.GetValue("tpoNotifyCoordinatorWhenMemberReportsSubject")
70:                Case enNotification.EmailMembersWhenNewProjectsAreAdded
80:                    strEmailSubject = objGlobalSettings.MessageTemplates.GetValue("tpoNotifyMembersWhenNewProjectsAddedSubject")
90:                Case enNotification.EmailMembersWhenNewTasksAreAdded
100:                   strEmailSubject = objGlobalSettings.MessageTemplates.GetValue("tpoNotifyMembersWhenNewTasksAddedSubject")
110:               Case enNotification.EmailManagerWhenAssignedProject
120:                   strEmailSubject = objGlobalSettings.MessageTemplates.GetValue("tpoNotifyManagerWhenAssignedProjectSubject")
130:               Case enNotification.EmailCoordintatorWhenAssignedTask
140:                   strEmailSubject = objGlobalSettings.MessageTemplates.GetValue("tpoNotifyCoordintorWhenAssignedTaskSubject")
150:               Case enNotification.EmailManagerWhenReportIsWithdrawn
160:                   strEmailSubject = objGlobalSettings.MessageTemplates.GetValue("tpoNotifyManagerWhenReportDeletedSubject")
170:               Case enNotification.EmailCoordinatorWhenReportIsWithdrawn
180:                   strEmailSubject = objGlobalSettings.MessageTemplates.GetValue("tpoNotifyCoordinatorWhenReportDeletedSubject")
190:               Case enNotification.EmailMembersToReportOnProject
200:                   strEmailSubject = objGlobalSettings.MessageTemplates.GetValue("tpoNotifyMembersToReportOnProjectSubject")
210:               Case enNotification.EmailMembersToReportOnTask
220:                   strEmailSubject = objGlobalSettings.MessageTemplates.GetValue("tpoNotifyMembersToReportOnTaskSubject")
230:               Case enNotification.EmailMemberToReport
240:                   strEmailSubject = objGlobalSettings.MessageTemplates.GetValue("tpoNotifyMemberToReportSubject")
250:               Case enNotification.EmailManagerWhenMemberUpdates
260:                   strEmailSubject = objGlobalSettings.MessageTemplates.GetValue("tpoNotifyManagerWhenMemberUpdatesSubject")
270:               Case enNotification.EmailCoordinatorWhenMemberUpdates
280:                   strEmailSubject = objGlobalSettings.MessageTemplates.GetValue("tpoNotifyCoordinatorWhenMemberUpdatesSubject")
25:                Case enNotification.EmailMemberWhenReportIsApproved
26:                    strEmailSubject = objGlobalSettings.MessageTemplates.GetValue("tpoNotifyMemberWhenApprovedSubject")
27:                Case enNotification.EmailMemberWhenReportIsDeclined
28:                    strEmailSubject = objGlobalSettings.MessageTemplates.GetValue("tpoNotifyMemberWhenDeclineSubject")
290:           End Select
300:           Return strEmailSubject
' Reaching this label means the lookup failed, and the function returns Nothing after logging.
L0:
320:           subGlobalErrorHandler(Err, Erl, "Notifications.GetEmailNotificationSubject", "")
End Function
''' <summary>
''' Chooses how placeholders are filled. Report-driven notices delegate to the reported object, and
''' list-driven notices use dictionary token replacement. The same routine runs separately on the
''' body and on the subject, so both get identical substitutions.
''' </summary>
Private Function ReplacePlaceHolderVariables(ByVal intNotificationName As enNotification, _
                                             ByVal strRawContent As String, _
                                             Optional ByVal objReportedItem As Object = Nothing, _
                                             Optional ByVal dicList As Dictionary(Of String, String) = Nothing) As String
10:            On Error GoTo L1
20:            Dim strContent As String : strContent = ""
               ' strContent starts empty. A value that matches neither group therefore returns "",
               ' after the message box names the unhandled value.
               Select Case intNotificationName
                   ' These eight notices carry a reported item: the time sheet from the manager
                   ' and coordinator routines, or objData from the approval and decline routines.
                   ' Their text is filled by that object's SubstituePlaceHolders.
                   Case enNotification.EmailManagerWhenMemberReports, enNotification.EmailCoordinatorWhenMemberReports, _
                           enNotification.EmailManagerWhenReportIsWithdrawn, enNotification.EmailCoordinatorWhenReportIsWithdrawn, _
                           enNotification.EmailManagerWhenMemberUpdates, enNotification.EmailCoordinatorWhenMemberUpdates, _
                           enNotification.EmailMemberWhenReportIsApproved, enNotification.EmailMemberWhenReportIsDeclined
40:                    strContent = ProcessReportedOutlookItem(strRawContent, objReportedItem)
50:                Case enNotification.EmailMembersWhenNewProjectsAreAdded, enNotification.EmailMembersWhenNewTasksAreAdded, _
                           enNotification.EmailManagerWhenAssignedProject, enNotification.EmailCoordintatorWhenAssignedTask, _
                           enNotification.EmailMembersToReportOnProject, enNotification.EmailMembersToReportOnTask, _
                           enNotification.EmailMemberToReport
60:                    strContent = ReplaceContentWithDictionary(strRawContent, dicList)
70:                Case Else
80:                    MsgBox("NOT TRAPPED " & intNotificationName)
90:            End Select
100:           ReplacePlaceHolderVariables = strContent
L0:
110:           Exit Function
' After logging, Resume L0 exits without assigning the result, so the caller receives Nothing.
L1:
120:           subGlobalErrorHandler(Err, Erl, "Notifications.ReplacePlaceHolderVariables", "")
130:           Resume L0
End Function
''' <summary>
''' Late-bound call. objReportedItem must expose a SubstituePlaceHolders method taking the raw text.
''' If it does not, or the object is Nothing, the handler runs and Nothing is returned.
''' </summary>
Public Function ProcessReportedOutlookItem(ByVal strRawContent As String, _
                                           ByVal objReportedItem As Object) As String
10:            On Error GoTo L1
20:
30:            Dim strContent As String : strContent = objReportedItem.SubstituePlaceHolders(strRawContent)
40:            ProcessReportedOutlookItem = strContent
' Normal exit with the substituted text already assigned.
L0:
50:            Exit Function
' The error path resumes at L0 with the result unset, so it returns Nothing.
L1:
60:            subGlobalErrorHandler(Err, Erl, "Notifications.ProcessReportedOutlookItem", "")
70:            Resume L0
End Function
''' <summary>
''' Replaces every occurrence of each dictionary key with its value. Each replacement works on the
''' output of the previous one. Example: with PRO_ADMIN mapped to "Ann", "By PRO_ADMIN" becomes "By
''' Ann". VB Replace compares case-sensitively by default, so tokens must match the template's case
''' exactly.
''' </summary>
Public Function ReplaceContentWithDictionary(ByVal strContent As String, _
                                             ByVal dicList As Dictionary(Of String, String)) As String
10:            On Error GoTo L0
20:
30:
40:            Dim strCopy As String : strCopy = strContent
               ' Declared as Object, so each key reaches Replace and the dictionary indexer
               ' through late binding. The keys are always Strings from the Dictionary(Of String,
               ' String).
               Dim objItem As Object
50:            For Each objItem In dicList.Keys
60:                strCopy = Replace(strCopy, objItem, dicList(objItem))
70:            Next
80:            ReplaceContentWithDictionary = strCopy
90:            Exit Function
' Reached if dicList is Nothing or a replacement fails. The result is then Nothing, not the
' unmodified content.
L0:
100:           subGlobalErrorHandler(Err, Erl, "Notifications.ReplaceContentWithDictionary", "")
End Function
''' <summary>
''' Notifies the manager of the time sheet's project when a member reports. Each guard must pass in
''' turn: template enabled, project name present, project found, manager name read, manager known in
''' Members, and a non-empty email. Any failed guard ends quietly without sending.
''' </summary>
Public Sub SendEmailNotificationToManagerWhenMemberReports(ByVal objTimeSheet As Object)
10:            On Error GoTo L0
20:
30:
               ' Filled only when GetProjectObjectFromName finds the project by name, and released
               ' before exit.
               Dim objProject As cProject
               ' Taken from Members.dicList, keyed by the manager's name string, and only after
               ' ContainsKey confirms the key exists.
               Dim objMember As cMember
40:            Dim strProject As String : strProject = fNZ(objTimeSheet.ProjectValue, VariantType.Char, False)
50:            Dim strManager As String : strManager = ""
60:            If objGlobalSettings.MessageTemplates.IsChecked("tpoNotifyManagerWhenMemberReports") Then
70:                If strProject <> "" Then
80:                    objProject = GetProjectObjectFromName(strProject)
90:                    If Not objProject Is Nothing Then
100:                       On Error Resume Next
110:                       strManager = fNZ(objProject.Manager, VariantType.Char, False)
120:                       Err.Clear()
130:                       On Error GoTo L0
140:                       If strManager <> "" Then
150:                           If objGlobalSettings.Members.dicList.ContainsKey(strManager) = True Then
160:                               objMember = objGlobalSettings.Members.dicList.Item(strManager)
170:                               If objMember.Email <> "" Then
180:                                   EmailNotificationManager(enNotification.EmailManagerWhenMemberReports, objMember.Email, objTimeSheet)
190:                               End If
200:                           End If
210:                       End If
220:                   End If
230:               End If
240:           End If
250:           objProject = Nothing
260:           objMember = Nothing
270:           Exit Sub
' Errors outside the suppressed manager read end here. Nothing is sent, and the locals are not
' cleared on this path.
L0:
280:           subGlobalErrorHandler(Err, Erl, "Notifications.SendEmailNotificationToManagerWhenMemberReports", "")
End Sub
''' <summary>
''' Same guard chain as the member-report notice, but checks the tpoNotifyManagerWhenMemberUpdates
''' switch and sends EmailManagerWhenMemberUpdates. The time sheet is passed as the reported item,
''' so its own placeholder substitution fills the text.
''' </summary>
Public Sub SendEmailNotificationToManagerWhenMemberUpdates(ByVal objTimeSheet As Object)
10:            On Error GoTo L0
20:
30:
               ' Holds the project looked up by name, or Nothing when the name is not found, which
               ' stops the chain.
               Dim objProject As cProject
               ' Set only after the manager name is confirmed as a Members key.
               Dim objMember As cMember
40:            Dim strProject As String : strProject = fNZ(objTimeSheet.ProjectValue, VariantType.Char, False)
50:            Dim strManager As String : strManager = ""
60:            If objGlobalSettings.MessageTemplates.IsChecked("tpoNotifyManagerWhenMemberUpdates") Then
70:                If strProject <> "" Then
80:                    objProject = GetProjectObjectFromName(strProject)
90:                    If Not objProject Is Nothing Then
100:                       On Error Resume Next
110:                       strManager = fNZ(objProject.Manager, VariantType.Char, False)
120:                       Err.Clear()
130:                       On Error GoTo L0
140:                       If strManager <> "" Then
150:                           If objGlobalSettings.Members.dicList.ContainsKey(strManager) = True Then
160:                               objMember = objGlobalSettings.Members.dicList.Item(strManager)
170:                               If objMember.Email <> "" Then
180:                                   EmailNotificationManager(enNotification.EmailManagerWhenMemberUpdates, objMember.Email, objTimeSheet)
190:                               End If
200:                           End If
210:                       End If
220:                   End If
230:               End If
240:           End If
250:           objProject = Nothing
260:           objMember = Nothing
270:           Exit Sub
' Logs and exits. No notification goes out once an error is trapped.
L0:
280:           subGlobalErrorHandler(Err, Erl, "Notifications.SendEmailNotificationToManagerWhenMemberUpdates", "")
End Sub

''' <summary>
''' Notifies the coordinator of the time sheet's task when a report is withdrawn. It needs both a
''' project and an activity name to find the task through GetTaskObjectFromName. Reading the
''' coordinator is wrapped in Resume Next, so a failing property just leaves the name empty and
''' stops the send.
''' </summary>
Public Sub SendEmailNotificationToCoordinatorWhenReportIsWithdrawn(ByVal objTimeSheet As Object)
10:            On Error GoTo L0
20:
30:
               ' Resolved from Members.dicList by the coordinator's name.
               Dim objMember As cMember
               ' A task is identified by the pair of project and activity names, not by the
               ' activity alone.
               Dim objTask As cTask
40:            Dim strProject As String : strProject = fNZ(objTimeSheet.ProjectValue, VariantType.Char, False)
50:            Dim strActivity As String : strActivity = fNZ(objTimeSheet.ActivityValue, VariantType.Char, False)
60:            Dim strCoordinator As String : strCoordinator = ""
70:            If objGlobalSettings.MessageTemplates.IsChecked("tpoNotifyCoordinatorWhenReportIsWithdrawn") Then
80:                If strProject <> "" And strActivity <> "" Then
90:                    objTask = GetTaskObjectFromName(strProject, strActivity)
100:                   If Not objTask Is Nothing Then
110:                       On Error Resume Next
120:                       strCoordinator = fNZ(objTask.Coordinator, VariantType.Char, False)
130:                       Err.Clear()
140:                       On Error GoTo L0
150:                       If strCoordinator <> "" Then
160:                           If objGlobalSettings.Members.dicList.ContainsKey(strCoordinator) = True Then
170:                               objMember = objGlobalSettings.Members.dicList.Item(strCoordinator)
180:                               If objMember.Email <> "" Then
190:                                   EmailNotificationManager(enNotification.EmailCoordinatorWhenReportIsWithdrawn, objMember.Email, objTimeSheet)
200:                               End If
210:                           End If
220:                       End If
230:                   End If
240:               End If
250:           End If
260:           objTask = Nothing
270:           objMember = Nothing
280:           Exit Sub
' Logs and exits without sending.
L0:
290:           subGlobalErrorHandler(Err, Erl, "Notifications.SendEmailNotificationToCoordinatorWhenReportIsWithdrawn", "")
End Sub

''' <summary>
''' Manager counterpart of the withdrawal notice. It resolves the manager through the project named
''' on the time sheet and sends EmailManagerWhenReportIsWithdrawn with the time sheet as the
''' reported item.
''' </summary>
Public Sub SendEmailNotificationToManagerWhenReportIsWithdrawn(ByVal objTimeSheet As Object)
10:            On Error GoTo L0
20:
30:
               ' Assigned only after ContainsKey succeeds, so the Item lookup cannot miss.
               Dim objMember As cMember
               ' Holds Nothing when GetProjectObjectFromName finds no match, which ends the
               ' routine without mail.
               Dim objProject As cProject
40:            Dim strProject As String : strProject = fNZ(objTimeSheet.ProjectValue, VariantType.Char, False)
50:            Dim strManager As String : strManager = ""
60:            If objGlobalSettings.MessageTemplates.IsChecked("tpoNotifyManagerWhenReportIsWithdrawn") Then
70:                If strProject <> "" Then
80:                    objProject = GetProjectObjectFromName(strProject)
90:                    If Not objProject Is Nothing Then
100:                       On Error Resume Next
110:                       strManager = fNZ(objProject.Manager, VariantType.Char, False)
120:                       Err.Clear()
130:                       On Error GoTo L0
140:                       If strManager <> "" Then
150:                           If objGlobalSettings.Members.dicList.ContainsKey(strManager) = True Then
160:                               objMember = objGlobalSettings.Members.dicList.Item(strManager)
170:                               If objMember.Email <> "" Then
180:                                   EmailNotificationManager(enNotification.EmailManagerWhenReportIsWithdrawn, objMember.Email, objTimeSheet)
190:                               End If
200:                           End If
210:                       End If
220:                   End If
230:               End If
240:           End If
250:           objProject = Nothing
260:           objMember = Nothing
270:           Exit Sub
' Logs and exits. Locals are left for the garbage collector on this path.
L0:
280:           subGlobalErrorHandler(Err, Erl, "Notifications.SendEmailNotificationToManagerWhenReportIsWithdrawn", "")
End Sub
''' <summary>
''' Notifies the task coordinator when a member reports. It uses the same project-plus-activity
''' lookup as the withdrawal routine and is gated by tpoNotifyCoordinatorWhenMemberReports.
''' </summary>
Public Sub SendEmailNotificationToCoordinatorWhenMemberReports(ByVal objTimeSheet As Object)
10:            On Error GoTo L0
20:
30:
               ' Looked up by the coordinator's name, and skipped if the name is empty or unknown.
               Dim objMember As cMember
               ' Nothing when no task matches the project and activity pair.
               Dim objTask As cTask
40:            Dim strProject As String : strProject = fNZ(objTimeSheet.ProjectValue, VariantType.Char, False)
50:            Dim strActivity As String : strActivity = fNZ(objTimeSheet.ActivityValue, VariantType.Char, False)
60:            Dim strCoordinator As String : strCoordinator = ""
70:            If objGlobalSettings.MessageTemplates.IsChecked("tpoNotifyCoordinatorWhenMemberReports") Then
80:                If strProject <> "" And strActivity <> "" Then
90:                    objTask = GetTaskObjectFromName(strProject, strActivity)
100:                   If Not objTask Is Nothing Then
110:                       On Error Resume Next
120:                       strCoordinator = fNZ(objTask.Coordinator, VariantType.Char, False)
130:                       Err.Clear()
140:                       On Error GoTo L0
150:                       If strCoordinator <> "" Then
160:                           If objGlobalSettings.Members.dicList.ContainsKey(strCoordinator) = True Then
170:                               objMember = objGlobalSettings.Members.dicList.Item(strCoordinator)
180:                               If objMember.Email <> "" Then
190:                                   EmailNotificationManager(enNotification.EmailCoordinatorWhenMemberReports, objMember.Email, objTimeSheet)
200:                               End If
210:                           End If
220:                       End If
230:                   End If
240:               End If
250:           End If
260:           objTask = Nothing
270:           objMember = Nothing
280:           Exit Sub
' Logs the error with its line label and exits.
L0:
290:           subGlobalErrorHandler(Err, Erl, "Notifications.SendEmailNotificationToCoordinatorWhenMemberReports", "")
End Sub

Public Sub SendEmailNotificationToCoordinatorWhenMemberUpdates(ByVal objTimeSheet As Object)
10:            On Error GoTo L0
20:
30:
               ' Set from Members.dicList once the coordinator name is found there.
               Dim objMember As cMember
               ' Found by project and activity name, since both must be non-empty to search.
               Dim objTask As cTask
40:            Dim strProject As String : strProject = fNZ(objTimeSheet.ProjectValue, VariantType.Char, False)
50:            Dim strActivity As String : strActivity = fNZ(objTimeSheet.ActivityValue, VariantType.Char, False)
60:            Dim strCoordinator As String : strCoordinator = ""
70:            If objGlobalSettings.MessageTemplates.IsChecked("tpoNotifyCoordinatorWhenMemberReports") Then
80:                If strProject <> "" And strActivity <> "" Then
90:                    objTask = GetTaskObjectFromName(strProject, strActivity)
100:                   If Not objTask Is Nothing Then
110:                       On Error Resume Next
120:                       strCoordinator = fNZ(objTask.Coordinator, VariantType.Char, False)
130:                       Err.Clear()
140:                       On Error GoTo L0
150:                       If strCoordinator <> "" Then
160:                           If objGlobalSettings.Members.dicList.ContainsKey(strCoordinator) = True Then
170:                               objMember = objGlobalSettings.Members.dicList.Item(strCoordinator)
180:                               If objMember.Email <> "" Then
190:                                   EmailNotificationManager(enNotification.EmailCoordinatorWhenMemberUpdates, objMember.Email, objTimeSheet)
200:                               End If
210:                           End If
220:                       End If
230:                   End If
240:               End If
250:           End If
260:           objTask = Nothing
270:           objMember = Nothing
280:           Exit Sub
' Logs and exits without sending.
L0:
290:           subGlobalErrorHandler(Err, Erl, "Notifications.SendEmailNotificationToCoordinatorWhenMemberUpdates", "")
End Sub

''' <summary>
''' Announces new projects to all members. strNewProjects is the list text, with lines separated by
''' vbNewLine. Recipients come from Members.AllEmails(True) as one semicolon-joined string.
''' EmailNotificationManager then puts the first address in To and the rest in BCC.
''' </summary>
Public Sub SendEmailNotificationToMembersWhenNewProjectsAdded(ByVal strNewProjects As String)
10:            On Error GoTo L0
20:            Dim strMembers As String : strMembers = ""
30:            Dim dicList As New Dictionary(Of String, String)
40:            If objGlobalSettings.MessageTemplates.IsChecked("tpoNotifyMembersWhenNewProjectsAdded") Then
50:                If strNewProjects <> "" Then
60:                    strMembers = objGlobalSettings.Members.AllEmails(True)
70:                    If strMembers <> "" Then
80:                        With dicList
90:                            .Add("PRO_ADMIN", strCurrentUserName)
100:                           .Add("PRO_NEW_PROJECTS", Replace(strNewProjects, vbNewLine, "<BR>"))
110:                           .Add("PRO_NOW", Now)
120:                       End With
                           ' No reported item is passed, so EmailMembersWhenNewProjectsAreAdded
                           ' takes the dictionary path. PRO_NEW_PROJECTS has its line breaks
                           ' turned into <BR> so each project shows on its own line in the HTML
                           ' body, and PRO_NOW holds Now converted to a String.
                           EmailNotificationManager(enNotification.EmailMembersWhenNewProjectsAreAdded, strMembers, , dicList)
130:                   End If
140:               End If
150:           End If
160:           dicList = Nothing
170:           Exit Sub
L0:
180:           subGlobalErrorHandler(Err, Erl, "Notifications.SendEmailNotificationToMembersWhenNewProjectsAdded", "")
End Sub
''' <summary>
''' Same flow as the new-projects notice, for tasks. It checks the tpoNotifyMembersWhenNewTasksAdded
''' switch and fills PRO_NEW_TASKS instead of PRO_NEW_PROJECTS.
''' </summary>
Public Sub SendEmailNotificationToMembersWhenNewTasksAdded(ByVal strNewTasks As String)
10:            On Error GoTo L0
20:            Dim strMembers As String : strMembers = ""
30:            Dim dicList As New Dictionary(Of String, String)
40:            If objGlobalSettings.MessageTemplates.IsChecked("tpoNotifyMembersWhenNewTasksAdded") Then
50:                If strNewTasks <> "" Then
60:                    strMembers = objGlobalSettings.Members.AllEmails(True)
70:                    If strMembers <> "" Then
80:                        With dicList
90:                            .Add("PRO_ADMIN", strCurrentUserName)
100:                           .Add("PRO_NEW_TASKS", Replace(strNewTasks, vbNewLine, "<BR>"))
110:                           .Add("PRO_NOW", Now)
120:                       End With
                           ' The empty third argument leaves objReportedItem as Nothing.
                           ' ReplacePlaceHolderVariables uses dicList for this notification
                           ' anyway.
                           EmailNotificationManager(enNotification.EmailMembersWhenNewTasksAreAdded, strMembers, , dicList)
130:                   End If
140:               End If
150:           End If
160:           dicList = Nothing
170:           Exit Sub
' Logs and exits without sending.
L0:
180:           subGlobalErrorHandler(Err, Erl, "Notifications.SendEmailNotificationToMembersWhenNewTasksAdded", "")
End Sub
''' <summary>
''' Tells a project's manager about the assignment. The manager name is read from the project under
''' Resume Next and must be a Members key. The project's activity list is then pulled from
''' AllTasksProjects when present. PRO_ALL_ACTIVITIES stays "" if the project has no entry there.
''' </summary>
Public Sub SendEmailNotificationToManagerWhenAssignedProject(ByVal objProject As cProject)
10:            On Error GoTo L0
20:
30:            Dim objMember As cMember
               ' Filled with PRO_ tokens only once the member has an email. A New Dictionary is
               ' created on every call, so Add never meets a duplicate key.
               Dim dicList As New Dictionary(Of String, String)
40:
50:            Dim objList As cSingleList
               ' Defaults to "" so PRO_ALL_ACTIVITIES is still added when no task list exists for
               ' the project.
               Dim strList As String : strList = ""
60:            Dim strManager As String : strManager = ""
70:            If objGlobalSettings.MessageTemplates.IsChecked("tpoNotifyManagerWhenAssignedProject") Then
80:                If Not objProject Is Nothing Then
90:                    On Error Resume Next
100:                   strManager = fNZ(objProject.Manager, VariantType.Char, False)
110:                   Err.Clear()
120:                   On Error GoTo L0
130:                   If strManager <> "" Then
140:                       If objGlobalSettings.Members.dicList.ContainsKey(strManager) = True Then
150:                           objMember = objGlobalSettings.Members.dicList.Item(strManager)
160:                           If objGlobalSettings.AllTasksProjects.ContainsKey(objProject.Project) Then
170:                               objList = objGlobalSettings.AllTasksProjects.Item(objProject.Project)
180:                               If objList Is Nothing = False Then
190:                                   strList = objList.ToText
200:                               End If
210:                               objList = Nothing
220:                           End If
230:                           If objMember.Email <> "" Then
240:                               With dicList
250:                                   .Add("PRO_MANAGER", strManager)
260:                                   .Add("PRO_PROJECT", objProject.Project)
270:                                   .Add("PRO_PROJECT_RATE", objProject.Rate)
280:                                   .Add("PRO_ADMIN", strCurrentUserName)
290:                                   .Add("PRO_ALL_ACTIVITIES", strList)
300:                                   .Add("PRO_NOW", Now)
310:                               End With
                               ' Passes the manager's own email, so there is no BCC unless that
                               ' field holds semicolons. PRO_PROJECT_RATE receives objProject.Rate
                               ' converted to a String on Add.
                               EmailNotificationManager(enNotification.EmailManagerWhenAssignedProject, objMember.Email, , dicList)
320:                           End If
330:                       End If
340:                   End If
350:               End If
360:           End If

370:           objMember = Nothing
380:           dicList = Nothing
390:           Exit Sub
' Logs and exits. A failure such as reading objProject.Project ends the routine before any mail.
L0:
400:           subGlobalErrorHandler(Err, Erl, "Notifications.SendEmailNotificationToManagerWhenAssignedProject", "")
End Sub
''' <summary>
''' Tells a task's coordinator about the assignment. The coordinator must resolve to a Members entry
''' with an email. The parent project's manager and name are looked up with errors suppressed. When
''' that lookup fails, PRO_MANAGER and PRO_PROJECT are sent as "" rather than blocking the notice.
''' </summary>
Public Sub SendEmailNotificationToCoordinatorWhenAssignedTask(ByVal objTask As cTask)
10:            On Error GoTo L0
20:
30:            Dim objMember As cMember
               ' Fresh per call, so the eight Add calls below cannot collide with earlier keys.
               Dim dicList As New Dictionary(Of String, String)
40:
50:            Dim objProject As cProject
               ' Starts empty and stays empty unless the parent project is found in
               ' Projects.dicList.
               Dim strManager As String : strManager = ""
60:            Dim strProject As String : strProject = ""
70:            Dim strCoordinator As String : strCoordinator = ""
80:            Dim strTaskProject As String : strTaskProject = ""
90:            If objGlobalSettings.MessageTemplates.IsChecked("tpoNotifyCoordintorWhenAssignedTask") Then
100:               If Not objTask Is Nothing Then
110:                   On Error Resume Next
120:                   strCoordinator = fNZ(objTask.Coordinator, VariantType.Char, False)
130:                   Err.Clear()
140:                   On Error GoTo L0
150:                   If strCoordinator <> "" Then
160:                       If objGlobalSettings.Members.dicList.ContainsKey(strCoordinator) = True Then
170:                           objMember = objGlobalSettings.Members.dicList.Item(strCoordinator)
                           'ON THE RARE CHANCE THAT THERE IS A PROBLEM WITH THE COORDINATOR, HOPEFULLY WE SHOULD WORK OUT THE OTHER STHINGS
180:                           On Error Resume Next
190:                           strTaskProject = objTask.Project
200:                           Err.Clear()
210:                           If strTaskProject <> "" Then
220:                               If objGlobalSettings.Projects.dicList.ContainsKey(strTaskProject) = True Then
230:                                   objProject = objGlobalSettings.Projects.dicList.Item(strTaskProject)
240:                                   If objProject Is Nothing = False Then
250:                                       strManager = fNZ(objProject.Manager, VariantType.Char, False)
260:                                       strProject = fNZ(objProject.Project, VariantType.Char, False)
270:                                   End If
280:                                   objProject = Nothing
290:                               End If
300:                           End If
310:                           On Error GoTo L0
320:                           If objMember.Email <> "" Then
330:                               With dicList
340:                                   .Add("PRO_MANAGER", strManager)
350:                                   .Add("PRO_PROJECT", strProject)
360:                                   .Add("PRO_ACTIVITY", fNZ(objTask.TaskName, VariantType.Char, False))
370:                                   .Add("PRO_ACTIVITY_RATE", objTask.Rate)
380:                                   .Add("PRO_COORDINATOR", fNZ(objTask.Coordinator, VariantType.Char, False))
390:                                   .Add("PRO_ADMIN", strCurrentUserName)
400:                                   .Add("PRO_ACTIVITY_DUE_DATE", fNZ(objTask.DueDate, VariantType.Char, False))
410:                                   .Add("PRO_NOW", Now)
420:                               End With
                               ' The third argument is skipped, so dicList supplies every
                               ' placeholder. PRO_ACTIVITY_DUE_DATE and PRO_NOW are stored as
                               ' strings.
                               EmailNotificationManager(enNotification.EmailCoordintatorWhenAssignedTask, objMember.Email, , dicList)
430:                           End If
440:                       End If
450:                   End If
460:               End If
470:           End If
480:           objProject = Nothing
490:           objMember = Nothing
500:           dicList = Nothing
510:           Exit Sub
' Logs and exits. Errors inside the suppressed project lookup never reach here.
L0:
520:           subGlobalErrorHandler(Err, Erl, "Notifications.SendEmailNotificationToCoordinatorWhenAssignedTask", "")
End Sub


''' <summary>
''' The approver's choice between sending and showing the mail comes from GeneralSettings.
''' blnDisplay starts True, which means send, and becomes False when tpoAuditDisplayApprovedEmail is
''' non-zero. Example: a setting of 1 gives blnDisplay False, so the mail opens for review instead
''' of being sent. objData is passed as the reported item and fills its own placeholders.
''' </summary>
Public Sub SendEmailNotificationToMemberWhenApproved(ByVal objData As Object)
    'NOTIFY MEMBER, WHEN ADMIN APPROVES REPORT.
    '	1. CHECK IF THE EMAIL TEMPLATE IS ENABLED
    '	2. MAKE SURE THAT WE ACTUALLY HAVE THE OBJECTS
    '	3. GET THE NAME OF THE PERSON WHO SUBMITTED THE REPORT
    '	4. MAKE SURE WE HAVE A VALID MEMBER IN LIBRARY
    '	5. MAKE SURE WE HAVE AN EMAIL ADDRESS
    '	6. SEND
1:             On Error GoTo L0
2:             Dim objMember As cMember
3:             Dim strMember As String : strMember = ""
4:
5:             Dim blnDisplay As Boolean : blnDisplay = True
6:             If objGlobalSettings.MessageTemplates.IsChecked("tpoNotifyMemberWhenApproved") Then
7:                 If Not objData Is Nothing Then
8:                     strMember = fNZ(objData.ReportedBy, VariantType.Char, False)
9:                 End If
10:                On Error GoTo L0
11:                If strMember <> "" Then
12:                    If objGlobalSettings.Members.dicList.ContainsKey(strMember) = True Then
13:                        On Error Resume Next
14:                        objMember = objGlobalSettings.Members.dicList.Item(strMember)
15:                        Err.Clear()
16:                        On Error GoTo L0
17:                        Dim strEmail As String : strEmail = ""
18:                        strEmail = Trim(fNZ(objMember.Email, VariantType.Char, False))
19:                        If strEmail <> "" Then
20:                            If objGlobalSettings.GeneralSettings.GetValue("tpoAuditDisplayApprovedEmail", VariantType.Integer) <> 0 Then
21:                                blnDisplay = False
22:                            End If
23:                            EmailNotificationManager(enNotification.EmailMemberWhenReportIsApproved, objMember.Email, objData, , blnDisplay)
24:                        End If
25:                    End If
26:                End If
27:            End If
28:            objMember = Nothing
29:            Exit Sub
' Reached when an error escapes the Resume Next region, for example if objMember was never set and
' its Email is read. Nothing is sent.
L0:
30:            subGlobalErrorHandler(Err, Erl, "Notifications.SendEmailNotificationToMemberWhenApproved", "")
End Sub

''' <summary>
''' Mirrors the approval notice for declined reports. It is gated by tpoNotifyMemberWhenDecline and
''' uses tpoAuditDisplayDeclinedEmail to decide between display (non-zero) and send (zero). The
''' member is found by the ReportedBy name on objData, and the email must be non-blank after
''' trimming.
''' </summary>
Public Sub SendEmailNotificationToMemberWhenDeclined(ByVal objData As Object)
    'NOTIFY MEMBER, WHEN ADMIN DECLINES THEIR REPORT.
    '	1. CHECK IF EMAIL NOTIFICATION TEMPLATE IS ENABLED
    '	2. MAKE SURE WE ACTUALLY HAVE THE OBJECTS
    '	3. MAKE SURE WE HAVE A USER NAME
    '	4. IF THE VAR IS GREATER THAN 0, MAKE SURE THAT THERE IS A VALID NAME
    '		IN THE LIBRARY
    '	5. MAKE SURE WE HAVE A VALID EMAIL ADDRESS
    '	6. SEND
1:             On Error GoTo L0
2:
3:             Dim objMember As cMember : Dim strMember As String : strMember = ""
4:
5:             Dim blnDisplay As Boolean : blnDisplay = True
6:             If objGlobalSettings.MessageTemplates.IsChecked("tpoNotifyMemberWhenDecline") Then
7:                 If Not objData Is Nothing Then
8:                     strMember = fNZ(objData.ReportedBy, VariantType.Char, False)
9:                 End If
10:                If strMember <> "" Then
11:                    If objGlobalSettings.Members.dicList.ContainsKey(strMember) = True Then
12:                        On Error Resume Next
13:                        objMember = objGlobalSettings.Members.dicList.Item(strMember)
14:                        Err.Clear()
15:                        On Error GoTo L0
16:                        Dim strEmail As String : strEmail = ""
17:                        strEmail = Trim(fNZ(objMember.Email, VariantType.Char, False))
18:                        If strEmail <> "" Then
19:                            If objGlobalSettings.GeneralSettings.GetValue("tpoAuditDisplayDeclinedEmail", VariantType.Integer) <> 0 Then
20:                                blnDisplay = False
21:                            End If
22:                            EmailNotificationManager(enNotification.EmailMemberWhenReportIsDeclined, objMember.Email, objData, , blnDisplay)
23:                        End If
24:                    End If
25:                End If
26:            End If
27:            objMember = Nothing
28:            Exit Sub
' Logs and exits without sending.
L0:
29:            subGlobalErrorHandler(Err, Erl, "Notifications.SendEmailNotificationToMemberWhenDeclined", "")
End Sub

''' <summary>
''' Asks the given members to report on a project. No MessageTemplates switch is checked here, so
''' the request goes out whenever the project name and strMembers are both non-empty. strMembers is
''' split into To and BCC like any other recipient string.
''' </summary>
Public Sub SendEmailToMembersToRequestReportOnAProject(ByVal objProject As cProject, _
                                                       ByVal strMembers As String)
10:            On Error GoTo L0
20:            Dim dicList As New Dictionary(Of String, String)
30:
40:            Dim objList As cSingleList
               ' Holds the project's activity list as text, or "" when AllTasksProjects has no
               ' entry for it.
               Dim strList As String : strList = ""
50:
60:            Dim strProject As String : strProject = ""
70:            Dim blnEdit As Boolean : blnEdit = True
80:            If Not objProject Is Nothing Then
90:                On Error Resume Next
100:               strProject = fNZ(objProject.Project, VariantType.Char, False)
110:               Err.Clear()
120:               On Error GoTo L0
130:               If strProject <> "" Then
140:                   If objGlobalSettings.AllTasksProjects.ContainsKey(strProject) Then
150:                       objList = objGlobalSettings.AllTasksProjects.Item(strProject)
160:                       If objList Is Nothing = False Then
170:                           strList = objList.ToText
180:                       End If
190:                       objList = Nothing
200:                   End If
210:                   If strMembers <> "" Then
220:                       With dicList
230:                           .Add("PRO_MANAGER", fNZ(objProject.Manager, VariantType.Char, False))
240:                           .Add("PRO_PROJECT", fNZ(objProject.Project, VariantType.Char, False))
250:                           .Add("PRO_PROJECT_RATE", fNZ(objProject.Rate, VariantType.Char, False))
260:                           .Add("PRO_ADMIN", strCurrentUserName)
270:                           .Add("PRO_ALL_ACTIVITIES", strList)
280:                           .Add("PRO_NOW", Now)
290:                       End With
                           ' blnEdit True means send at once. A non-zero
                           ' tpoAllowEditOfEmailToReport turns it False, so the request opens for
                           ' editing before the user sends it.
                           If objGlobalSettings.GeneralSettings.GetValue("tpoAllowEditOfEmailToReport", VariantType.Integer) <> 0 Then
300:                           blnEdit = False
310:                       End If
320:                       EmailNotificationManager(enNotification.EmailMembersToReportOnProject, strMembers, , dicList, blnEdit)
330:                   End If
340:               End If
350:           End If
360:           objList = Nothing
370:           dicList = Nothing
380:           Exit Sub
' Logs and exits. A failure building the dictionary means no request is sent.
L0:
390:           subGlobalErrorHandler(Err, Erl, "Notifications.SendEmailToMembersToRequestReportOnAProject", "")
End Sub
''' <summary>
''' Asks members to report on a task. The parent project is optional: when the task's project is not
''' in Projects.dicList, the manager, project and rate tokens are added as "". Each token key is
''' therefore always present for replacement.
''' </summary>
Public Sub SendEmailToMembersToRequestReportOnATask(ByVal objTask As cTask, _
                                                    ByVal strMembers As String)
10:            On Error GoTo L0
20:
30:            Dim dicList As New Dictionary(Of String, String)
40:            Dim objProject As cProject = Nothing
50:
60:            Dim blnEdit As Boolean : blnEdit = True
70:            Dim strThisProject As String : strThisProject = ""
80:            If Not objTask Is Nothing Then
90:                On Error Resume Next
100:               strThisProject = fNZ(objTask.Project, VariantType.Char, False)
110:               Err.Clear()
120:               On Error GoTo L0
130:               If strThisProject <> "" Then
140:                   If objGlobalSettings.Projects.dicList.ContainsKey(strThisProject) = True Then
150:                       objProject = objGlobalSettings.Projects.dicList.Item(strThisProject)
160:                   End If
170:               End If

180:               If strMembers <> "" Then
190:                   With dicList
200:                       If Not objProject Is Nothing Then
210:                           .Add("PRO_MANAGER", fNZ(objProject.Manager, VariantType.Char, False))
220:                           .Add("PRO_PROJECT", fNZ(objProject.Project, VariantType.Char, False))
230:                           .Add("PRO_PROJECT_RATE", fNZ(objProject.Rate, VariantType.Char, False))
240:                       Else
250:                           .Add("PRO_MANAGER", "")
260:                           .Add("PRO_PROJECT", "")
270:                           .Add("PRO_PROJECT_RATE", "")
280:                       End If

290:                       .Add("PRO_ACTIVITY", fNZ(objTask.TaskName, VariantType.Char, False))
300:                       .Add("PRO_ACTIVITY_RATE", fNZ(objTask.Rate, VariantType.Char, False))
310:                       .Add("PRO_COORDINATOR", fNZ(objTask.Coordinator, VariantType.Char, False))
320:                       .Add("PRO_ADMIN", strCurrentUserName)
330:                       .Add("PRO_ACTIVITY_DUE_DATE", fNZ(objTask.DueDate, VariantType.Char, False))
340:                       .Add("PRO_NOW", Now)
350:                   End With
                       ' Shares the tpoAllowEditOfEmailToReport setting with the project and
                       ' single-member requests, so one switch controls whether all three open for
                       ' editing.
                       If objGlobalSettings.GeneralSettings.GetValue("tpoAllowEditOfEmailToReport", VariantType.Integer) <> 0 Then
360:                       blnEdit = False
370:                   End If
380:                   EmailNotificationManager(enNotification.EmailMembersToReportOnTask, strMembers, , dicList, blnEdit)
390:               End If
400:           End If
410:           objProject = Nothing
420:           dicList = Nothing
430:           Exit Sub
' Logs and exits without sending.
L0:
440:           subGlobalErrorHandler(Err, Erl, "Notifications.SendEmailToMembersToRequestReportOnATask", "")
End Sub
''' <summary>
''' Asks a single member, found by name in Members.dicList, to report. It needs a non-empty stored
''' email and fills only PRO_ADMIN, PRO_MEMBER and PRO_NOW. An empty or unknown name ends the
''' routine without mail.
''' </summary>
Public Sub SendEmailToMemberToReport(ByVal strMember As String)
10:            On Error GoTo L0
20:
30:            Dim dicList As New Dictionary(Of String, String)
40:
50:
60:            Dim objMember As cMember
               ' True sends immediately. It is flipped to False below when editing before sending
               ' is allowed.
               Dim blnEdit As Boolean : blnEdit = True
70:            If strMember <> "" Then
80:                If objGlobalSettings.Members.dicList.ContainsKey(strMember) = True Then
90:                    objMember = objGlobalSettings.Members.dicList.Item(strMember)
100:                   If objMember.Email <> "" Then
110:                       With dicList
120:                           .Add("PRO_ADMIN", strCurrentUserName)
130:                           .Add("PRO_MEMBER", objMember.Name)
140:                           .Add("PRO_NOW", Now)
150:                       End With
                           ' A non-zero setting makes EmailNotificationManager display the request
                           ' instead of sending it.
                           If objGlobalSettings.GeneralSettings.GetValue("tpoAllowEditOfEmailToReport", VariantType.Integer) <> 0 Then
160:                           blnEdit = False
170:                       End If
180:                       EmailNotificationManager(enNotification.EmailMemberToReport, objMember.Email, , dicList, blnEdit)
190:                   End If
200:               End If
210:           End If
220:           dicList = Nothing
230:           Exit Sub
' Logs the error with its line label. The request is not sent.
L0:
240:           subGlobalErrorHandler(Err, Erl, "Notifications.SendEmailToMemberToReport", "")
End Sub

End Module
