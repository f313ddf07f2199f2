' Builds templated HTML e-mail notifications for timesheet events and sends or displays them
' through Outlook. The public routines work out who should receive each message: a project
' manager, a task coordinator, the member who reported, all members, or a list the caller passes
' in. They also gather placeholder values and then call EmailNotificationManager. That routine
' looks up the body and subject templates for the notification kind. It fills their placeholders
' either through the reported item's own substitution method or from a key/value dictionary. It
' then creates an Outlook mail item and splits the address string into To and BCC. Finally it
' either displays the message for editing or sends it, trying Redemption first and falling back to
' Outlook. Errors go to the global error handler instead of propagating, so a failed lookup at any
' step means no mail.
Imports PeldeNor.TeamTimeSheetCommon.mRedemption
Imports Microsoft.Office.Interop.Outlook
Imports System.Reflection
Imports PeldeNor.TeamTimeSheetCommon.mGlobalVariables

''' <summary>
''' All state used here is declared outside this module and shared with the rest of the program: the
''' Outlook application object, the Redemption object, the global settings and the current user
''' name.
''' </summary>
Public Module mNotifications

#Region "EmailNotification"
    ''' <summary>
    ''' Returns the text before the first semicolon, or the whole string when there is none. For
    ''' "a@x;b@y;c@z", InStr gives 4 and Left takes 3 characters, so the result is "a@x". A leading
    ''' semicolon gives an empty To.
    ''' </summary>
    Private Function GetToEmailPortion(strEmails As String) As String
10:     On Error GoTo L0
20:
        ' This processes the following string of email addresses
        ' firstposition of the ";" is the "to" and the rest is BCC
30:
        Dim strToEmail As String, intPos As Integer
40:     intPos = InStr(strEmails, ";")
50:     strToEmail = strEmails
60:     If intPos > 0 Then
70:         strToEmail = Left(strEmails, intPos - 1)
80:     End If
90:     GetToEmailPortion = strToEmail
100:    Exit Function

' On error the handler runs and the function returns Nothing instead of an address.
L0:
110:    subGlobalErrorHandler(Err, Erl, "Notifications.GetToEmailPortion", "")
    End Function

    ''' <summary>
    ''' Returns everything after the first semicolon, or "" when there is none. For "a@x;b@y;c@z"
    ''' (length 11), intPos is 4 and Mid takes 7 characters from position 5, giving "b@y;c@z".
    ''' Together with GetToEmailPortion, the first address is visible and all later ones are hidden
    ''' from each other.
    ''' </summary>
    Private Function GetBCCEmailsPortion(strEmails As String) As String
10:     On Error GoTo L0
20:     Dim strBCCEmailPortion As String = "", intPos As Integer
        ' This processes the following string of email addresses
        ' firstposition of the ";" is the "to" and the rest is BCC
30:
40:     intPos = InStr(strEmails, ";")
50:     If intPos > 0 Then
60:         strBCCEmailPortion = Mid(strEmails, intPos + 1, Len(strEmails) - intPos)
70:     End If
80:     GetBCCEmailsPortion = strBCCEmailPortion
90:     Exit Function

' On error the handler runs and Nothing is returned, which leaves the BCC field unset.
L0:
100:    subGlobalErrorHandler(Err, Erl, "Notifications.GetBCCEmailsPortion", "")
    End Function


    ''' <summary>
    ''' Central send path used by every notification routine here. strUserAddress is a semicolon
    ''' list whose first entry becomes To and the rest BCC. objReportedItem supplies placeholders
    ''' for item-based kinds, and dicList supplies them for list-based kinds. blnInstant True sends
    ''' immediately, while False only displays the message so the user can edit it.
    ''' </summary>
    Public Sub EmailNotificationManager(intNotificationName As enNotification, strUserAddress As String, Optional objReportedItem As Object = Nothing, Optional dicList As Generic.Dictionary(Of String, String) = Nothing, Optional blnInstant As Boolean = True)
10:     On Error GoTo L1
20:
30:
40:
50:
60:     Dim strEmailBody As String = GetEmailTemplate(intNotificationName)
70:     Dim strSubject As String = GetEmailNotificationSubject(intNotificationName)
80:     strEmailBody = ReplacePlaceHolderVariables(intNotificationName, strEmailBody, objReportedItem, dicList)
90:     strSubject = ReplacePlaceHolderVariables(intNotificationName, strSubject, objReportedItem, dicList)
100:    On Error Resume Next
        ' Strange that even when not sending the AV scan still happens
105:    If oua Is Nothing Then oua = New Microsoft.Office.Interop.Outlook.Application
110:    Dim oMail As MailItem = oua.CreateItem(OlItemType.olMailItem)
        ' Late-bound Redemption wrapper around oMail. It is used only when the Redemption send
        ' helper fails.
        Dim objSafeItem As Object
        ' Result of the Redemption display or send helper. False selects the fallback route.
        Dim blnRes As Boolean

120:    If Not oMail Is Nothing Then
130:        With oMail
140:            If intOutlookVersion >= 10 Then
                    ' Outlook 2002 and later only
150:                .BodyFormat = OlBodyFormat.olFormatHTML
160:            End If
170:            oMail.HTMLBody = strEmailBody
180:            .Subject = strSubject
190:            .To = GetToEmailPortion(strUserAddress)
200:            .BCC = GetBCCEmailsPortion(strUserAddress)
210:        End With

220:        If blnInstant = False Then
230:            blnRes = DisplayOutgoingMailRDO(oMail)
                ' Display mode ends here. DeliverNow and the Send/Receive click below run only in
                ' the instant branch.
                If blnRes = False Then
                    ' falls back to old method is cannot process with redemption
240:                oMail.Display()
250:            End If
260:        Else
270:            blnRes = SendOutgoingMailRDO(oMail)
                ' Fallback chain after the Redemption send helper fails. If Redemption starts and
                ' yields a safe wrapper, the wrapper sends. If no wrapper is returned, the Outlook
                ' item sends directly. If Redemption cannot be started, this branch sends nothing
                ' further. Because Resume Next is active from the template stage onward, send
                ' errors here are skipped without reaching the handler.
                If blnRes = False Then
                    ' sends anyway - tries with redemption first?
280:                If funcStartRedemption() Then
290:                    objSafeItem = GetSafeObject(oMail)
300:                    If objSafeItem IsNot Nothing Then
310:                        With objSafeItem
                                ' in case cannot send it with RDO, then sends it with Outlook
320:                            On Error Resume Next
330:                            .send()
340:                            Err.Clear()
350:                        End With
360:                    Else
370:                        oMail.Send()
380:                    End If
390:                End If
400:            Else
410:                oMail.Send()
420:            End If

                ' to remove the sent item from the outlook outbox, this is required nonetheless the obj or not - weird !!!
430:            On Error Resume Next
440:            If objRedemption Is Nothing Then funcStartRedemption()
450:            If objRedemption IsNot Nothing Then
460:                objRedemption.DeliverNow()
470:            End If
480:            Err.Clear()
490:            ClickSendReceiveButtonInOutlook()
500:        End If
510:    End If

' Reached both on normal completion and through Resume after the handler, so the mail references
' are always released.
L0:
520:    objSafeItem = Nothing
530:    oMail = Nothing
540:    Exit Sub

' Only errors raised before error handling switches to Resume Next land here: template lookup and
' placeholder substitution. After the handler, execution resumes at the cleanup label and no mail
' is created.
L1:
550:    subGlobalErrorHandler(Err, Erl, "Notifications.EmailNotificationManager", "")
560:    Resume L0
    End Sub

    ''' <summary>
    ''' Maps a notification kind to the message-template setting that holds its HTML body. For most
    ''' automatic kinds, this key is also the one the calling routine passes to IsChecked, so one
    ''' setting acts as both the on/off switch and the body. Kinds not listed return "". On error
    ''' the handler runs and the result is Nothing.
    ''' </summary>
    Private Function GetEmailTemplate(intNotificationName As enNotification) As String
10:     Dim strTemplate As String = ""
20:     On Error GoTo L0
30:     Select Case intNotificationName
            Case enNotification.EmailManagerWhenMemberReports
                ' Member reported something; sent to Manager (1)
40:             strTemplate = objGlobalSettings.MessageTemplates.GetValue("tpoNotifyManagerWhenMemberReports")
50:
            ' Only used when the task has a coordinator member with an e-mail address, as resolved
            ' by the coordinator routines.
            Case enNotification.EmailCoordinatorWhenMemberReports
                ' Member reports on a task. Send to Coordinator if any
60:             strTemplate = objGlobalSettings.MessageTemplates.GetValue("tpoNotifyCoordinatorWhenMemberReports")
70:
            ' The body is expected to use TTO_ADMIN, TTO_NEW_PROJECTS and TTO_NOW, the keys filled
            ' by SendEmailNotificationToMembersWhenNewProjectsAdded.
            Case enNotification.EmailMembersWhenNewProjectsAreAdded
                ' New project added to the list of projects available
80:             strTemplate = objGlobalSettings.MessageTemplates.GetValue("tpoNotifyMembersWhenNewProjectsAdded")
90:
            ' The setting key uses "Activities" while the enum uses "Tasks". The same key is
            ' checked in SendEmailNotificationToMembersWhenNewTasksAdded.
            Case enNotification.EmailMembersWhenNewTasksAreAdded
                ' New task added to the list of tasks available
100:            strTemplate = objGlobalSettings.MessageTemplates.GetValue("tpoNotifyMembersWhenNewActivitiesAdded")
110:
            ' The body is filled from the dictionary built in
            ' SendEmailNotificationToManagerWhenAssignedProject, including TTO_PROJECT_RATE and
            ' TTO_ALL_ACTIVITIES.
            Case enNotification.EmailManagerWhenAssignedProject
120:            strTemplate = objGlobalSettings.MessageTemplates.GetValue("tpoNotifyManagerWhenAssignedProject")
130:
            ' The enum member and setting key are spelled as they stand ("Coordintator",
            ' "Coordintor"). They must match exactly or the lookup returns no template.
            Case enNotification.EmailCoordintatorWhenAssignedTask
140:            strTemplate = objGlobalSettings.MessageTemplates.GetValue("tpoNotifyCoordintorWhenAssignedActivity")
150:
            Case enNotification.EmailManagerWhenReportIsWithdrawn
                ' Someone withdrew a report; send to Manager (1)
160:            strTemplate = objGlobalSettings.MessageTemplates.GetValue("tpoNotifyManagerWhenReportIsWithdrawn")
170:
            Case enNotification.EmailCoordinatorWhenReportIsWithdrawn
                ' Someone withdrew a report; Send to Coordinator if any
180:            strTemplate = objGlobalSettings.MessageTemplates.GetValue("tpoNotifyCoordinatorWhenReportIsWithdrawn")
190:
            ' Manual request to report. The recipient list comes from the caller, and the message
            ' may be displayed for editing instead of sent.
            Case enNotification.EmailMembersToReportOnProject
200:            strTemplate = objGlobalSettings.MessageTemplates.GetValue("tpoNotifyMembersToReportOnProject")
210:
            ' Its dictionary also carries task values such as TTO_ACTIVITY and
            ' TTO_ACTIVITY_DUE_DATE.
            Case enNotification.EmailMembersToReportOnTask
220:            strTemplate = objGlobalSettings.MessageTemplates.GetValue("tpoNotifyMembersToReportOnActivity")
230:
            ' Single-member request. TTO_MEMBER is filled with the member's Name.
            Case enNotification.EmailMemberToReport
240:            strTemplate = objGlobalSettings.MessageTemplates.GetValue("tpoNotifyMemberToReport")
250:
            Case enNotification.EmailManagerWhenMemberUpdates
                ' Member updates something; sent to Manager (1)
260:            strTemplate = objGlobalSettings.MessageTemplates.GetValue("tpoNotifyManagerWhenMemberUpdates")
270:
            Case enNotification.EmailCoordinatorWhenMemberUpdates
                ' Member updates a task. Send to Coordinator if any
280:            strTemplate = objGlobalSettings.MessageTemplates.GetValue("tpoNotifyCoordinatorWhenMemberUpdates")
25:
            ' The body is filled by the approved report object's own substitution method rather
            ' than a dictionary.
            Case enNotification.EmailMemberWhenReportIsApproved
26:             strTemplate = objGlobalSettings.MessageTemplates.GetValue("tpoNotifyMemberWhenApproved")
27:
            ' The setting key ends in "Decline", not "Declined". The IsChecked call in the sender
            ' uses the same key.
            Case enNotification.EmailMemberWhenReportIsDeclined
28:             strTemplate = objGlobalSettings.MessageTemplates.GetValue("tpoNotifyMemberWhenDecline")
290:
            ' Reuses the print template setting as the body for this kind.
            Case enNotification.EmailMembersToReportWhenOverdue
300:            strTemplate = objGlobalSettings.MessageTemplates.GetValue("tpoPrintTemplate")
310:
        End Select
320:    GetEmailTemplate = strTemplate
330:    Exit Function
' The handler runs and the function returns Nothing, which the placeholder step then receives as
' its raw content.
L0:
340:    subGlobalErrorHandler(Err, Erl, "Notifications.GetEmailTemplate", "")
    End Function

    ''' <summary>
    ''' Maps a notification kind to the message-template setting holding its subject line. Keys
    ''' follow the body key plus "Subject", though several differ from the body keys, for example
    ''' "ReportDeleted" for the withdrawn kinds and "Tasks" instead of "Activities". Kinds not
    ''' listed return "".
    ''' </summary>
    Private Function GetEmailNotificationSubject(intNotificationName As enNotification) As String
10:     Dim strSubject As String = ""
20:     On Error GoTo L0
30:     Select Case intNotificationName
            Case enNotification.EmailManagerWhenMemberReports
40:             strSubject = objGlobalSettings.MessageTemplates.GetValue("tpoNotifyManagerWhenMemberReportsSubject")
50:
            Case enNotification.EmailCoordinatorWhenMemberReports
60:             strSubject = objGlobalSettings.MessageTemplates.GetValue("tpoNotifyCoordinatorWhenMemberReportsSubject")
70:
            Case enNotification.EmailMembersWhenNewProjectsAreAdded
80:             strSubject = objGlobalSettings.MessageTemplates.GetValue("tpoNotifyMembersWhenNewProjectsAddedSubject")
90:
            Case enNotification.EmailMembersWhenNewTasksAreAdded
100:            strSubject = objGlobalSettings.MessageTemplates.GetValue("tpoNotifyMembersWhenNewTasksAddedSubject")
110:
            Case enNotification.EmailManagerWhenAssignedProject
120:            strSubject = objGlobalSettings.MessageTemplates.GetValue("tpoNotifyManagerWhenAssignedProjectSubject")
130:
            Case enNotification.EmailCoordintatorWhenAssignedTask
140:            strSubject = objGlobalSettings.MessageTemplates.GetValue("tpoNotifyCoordintorWhenAssignedTaskSubject")
150:
            ' The subject key says "ReportDeleted" although the kind and body key say "Withdrawn".
            Case enNotification.EmailManagerWhenReportIsWithdrawn
160:            strSubject = objGlobalSettings.MessageTemplates.GetValue("tpoNotifyManagerWhenReportDeletedSubject")
170:
            Case enNotification.EmailCoordinatorWhenReportIsWithdrawn
180:            strSubject = objGlobalSettings.MessageTemplates.GetValue("tpoNotifyCoordinatorWhenReportDeletedSubject")
190:
            Case enNotification.EmailMembersToReportOnProject
200:            strSubject = objGlobalSettings.MessageTemplates.GetValue("tpoNotifyMembersToReportOnProjectSubject")
210:
            Case enNotification.EmailMembersToReportOnTask
220:            strSubject = objGlobalSettings.MessageTemplates.GetValue("tpoNotifyMembersToReportOnTaskSubject")
230:
            Case enNotification.EmailMemberToReport
240:            strSubject = objGlobalSettings.MessageTemplates.GetValue("tpoNotifyMemberToReportSubject")
250:
            Case enNotification.EmailManagerWhenMemberUpdates
260:            strSubject = objGlobalSettings.MessageTemplates.GetValue("tpoNotifyManagerWhenMemberUpdatesSubject")
270:
            Case enNotification.EmailCoordinatorWhenMemberUpdates
280:            strSubject = objGlobalSettings.MessageTemplates.GetValue("tpoNotifyCoordinatorWhenMemberUpdatesSubject")
25:
            Case enNotification.EmailMemberWhenReportIsApproved
26:             strSubject = objGlobalSettings.MessageTemplates.GetValue("tpoNotifyMemberWhenApprovedSubject")
27:
            Case enNotification.EmailMemberWhenReportIsDeclined
28:             strSubject = objGlobalSettings.MessageTemplates.GetValue("tpoNotifyMemberWhenDeclineSubject")
290:
        End Select
300:    Return strSubject
' The handler runs and the function returns Nothing because Return was never reached.
L0:
320:    subGlobalErrorHandler(Err, Erl, "Notifications.GetEmailNotificationSubject", "")
    End Function

    ''' <summary>
    ''' Picks the substitution strategy by notification kind. EmailNotificationManager calls it
    ''' twice, once for the body and once for the subject, with the same item and dictionary.
    ''' </summary>
    Private Function ReplacePlaceHolderVariables(intNotificationName As enNotification, strRawContent As String, Optional objReportedItem As Object = Nothing, Optional dicList As Generic.Dictionary(Of String, String) = Nothing) As String
10:     On Error GoTo L1
20:     Dim strMessage As String = ""
        Select Case intNotificationName
            ' Kinds tied to a timesheet entry delegate to that entry object, so objReportedItem
            ' must be supplied for them.
            Case enNotification.EmailManagerWhenMemberReports,
                 enNotification.EmailCoordinatorWhenMemberReports,
                 enNotification.EmailManagerWhenReportIsWithdrawn,
                 enNotification.EmailCoordinatorWhenReportIsWithdrawn,
                 enNotification.EmailManagerWhenMemberUpdates,
                 enNotification.EmailCoordinatorWhenMemberUpdates,
                 enNotification.EmailMemberWhenReportIsApproved,
                 enNotification.EmailMemberWhenReportIsDeclined
40:             strMessage = ProcessReportedOutlookItem(strRawContent, objReportedItem)
50:
            ' Kinds built from settings data use the caller's dictionary, so dicList must be
            ' supplied for them.
            Case enNotification.EmailMembersWhenNewProjectsAreAdded,
                 enNotification.EmailMembersWhenNewTasksAreAdded,
                 enNotification.EmailManagerWhenAssignedProject,
                 enNotification.EmailCoordintatorWhenAssignedTask,
                 enNotification.EmailMembersToReportOnProject,
                 enNotification.EmailMembersToReportOnTask,
                 enNotification.EmailMemberToReport
60:             strMessage = ReplaceContentWithDictionary(strRawContent, dicList)
70:
            ' Any other kind shows a message box with its numeric value and leaves the result as
            ' "".
            Case Else
80:             MsgBox("NOT TRAPPED " & CStr(intNotificationName))
90:
        End Select
100:    ReplacePlaceHolderVariables = strMessage
' Shared exit for normal return and for Resume after the handler.
L0:
110:    Exit Function

' After an error the result stays unassigned, so Nothing is returned.
L1:
120:    subGlobalErrorHandler(Err, Erl, "Notifications.ReplacePlaceHolderVariables", "")
130:    Resume L0
    End Function

    ''' <summary>
    ''' Calls SubstituePlaceHolders late-bound on whatever object was reported. If the object is
    ''' Nothing or lacks that method, the call raises, the handler runs and the function returns
    ''' Nothing.
    ''' </summary>
    Public Function ProcessReportedOutlookItem(strRawContent As String, objReportedItem As Object) As String
10:     On Error GoTo L1
20:
        Dim strMessage As String
30:     strMessage = objReportedItem.SubstituePlaceHolders(strRawContent)
40:     ProcessReportedOutlookItem = strMessage
L0:
50:     Exit Function

' Logs through the global handler, then resumes at the exit label without a result.
L1:
60:     subGlobalErrorHandler(Err, Erl, "Notifications.ProcessReportedOutlookItem", "")
70:     Resume L0
    End Function

    ''' <summary>
    ''' Replaces every occurrence of each key with its value, one key after another in the
    ''' dictionary's enumeration order. Replace uses its default binary compare, so keys match
    ''' case-sensitively. Because each pass works on the output of the previous one, a value that
    ''' contains a later key's text is replaced too. With {"TTO_ADMIN": "Ann"} and content "By
    ''' TTO_ADMIN", the result is "By Ann". A Nothing dictionary raises, and the function returns
    ''' Nothing.
    ''' </summary>
    Public Function ReplaceContentWithDictionary(strContent As String, dicList As Generic.Dictionary(Of String, String)) As String
10:     On Error GoTo L0
20:
        Dim strMessage As String
        ' Declared as Object and converted with CStr each time, although the keys are already
        ' strings.
        Dim vKey As Object
30:
40:     strMessage = strContent
50:     For Each vKey In dicList.Keys
60:         strMessage = Replace(strMessage, CStr(vKey), dicList(CStr(vKey)))
70:     Next vKey
80:     ReplaceContentWithDictionary = strMessage
90:     Exit Function

' The handler runs and the function returns Nothing, so the mail body or subject ends up empty.
L0:
100:    subGlobalErrorHandler(Err, Erl, "Notifications.ReplaceContentWithDictionary", "")
    End Function

    ''' <summary>
    ''' Notifies the manager of the entry's project when the member-reports template is enabled. The
    ''' chain runs: the entry's ProjectValue, then the project object by name, then its Manager
    ''' code, then the member in Members.dicList, then that member's Email. A blank or missing link
    ''' at any step ends the routine silently. objTimeSheet is late bound and is also passed on for
    ''' placeholder substitution.
    ''' </summary>
    Public Sub SendEmailNotificationToManagerWhenMemberReports(ByVal objTimeSheet As Object)
10:     On Error GoTo L0
20:
        Dim objProject As cProject, strProject As String, strManagerCode As String, objManager As cMember
30:
40:     strProject = fNZ(objTimeSheet.ProjectValue, vbChar, False)
50:     strManagerCode = ""
60:     If objGlobalSettings.MessageTemplates.IsChecked("tpoNotifyManagerWhenMemberReports") Then
70:         If strProject <> "" Then
80:             objProject = GetProjectObjectFromName(strProject)
90:             If objProject IsNot Nothing Then
100:                On Error Resume Next
110:                strManagerCode = fNZ(objProject.Manager, vbChar, False)
120:                Err.Clear()
130:                On Error GoTo L0
140:                If strManagerCode <> "" Then
150:                    If objGlobalSettings.Members.dicList.ContainsKey(strManagerCode) Then
160:                        objManager = objGlobalSettings.Members.dicList(strManagerCode)
170:                        If objManager.Email <> "" Then
180:                            EmailNotificationManager(enNotification.EmailManagerWhenMemberReports, objManager.Email, objTimeSheet)
190:                        End If
200:                    End If
210:                End If
220:            End If
230:        End If
240:    End If
250:    objProject = Nothing
260:    objManager = Nothing
270:    Exit Sub
' Any error in the lookup chain or the send stops the routine after logging.
L0:
280:    subGlobalErrorHandler(Err, Erl, "Notifications.SendEmailNotificationToManagerWhenMemberReports", "")
    End Sub

    ''' <summary>
    ''' Same manager lookup chain as the member-reports routine, but it is gated by and sends the
    ''' member-updates template.
    ''' </summary>
    Public Sub SendEmailNotificationToManagerWhenMemberUpdates(ByVal objTimeSheet As Object)
10:     On Error GoTo L0
20:
        Dim objProject As cProject, strProject As String, strManagerCode As String, objManager As cMember
30:
40:     strProject = fNZ(objTimeSheet.ProjectValue, vbChar, False)
50:     strManagerCode = ""
60:     If objGlobalSettings.MessageTemplates.IsChecked("tpoNotifyManagerWhenMemberUpdates") Then
70:         If strProject <> "" Then
80:             objProject = GetProjectObjectFromName(strProject)
90:             If objProject IsNot Nothing Then
100:                On Error Resume Next
110:                strManagerCode = fNZ(objProject.Manager, vbChar, False)
120:                Err.Clear()
130:                On Error GoTo L0
140:                If strManagerCode <> "" Then
150:                    If objGlobalSettings.Members.dicList.ContainsKey(strManagerCode) Then
160:                        objManager = objGlobalSettings.Members.dicList(strManagerCode)
170:                        If objManager.Email <> "" Then
180:                            EmailNotificationManager(enNotification.EmailManagerWhenMemberUpdates, objManager.Email, objTimeSheet)
190:                        End If
200:                    End If
210:                End If
220:            End If
230:        End If
240:    End If
250:    objProject = Nothing
260:    objManager = Nothing
270:    Exit Sub
' Errors are logged and nothing is sent.
L0:
280:    subGlobalErrorHandler(Err, Erl, "Notifications.SendEmailNotificationToManagerWhenMemberUpdates", "")
    End Sub

    ''' <summary>
    ''' Requires both project and activity names. The task found from them supplies the coordinator
    ''' code, which must map to a member with an e-mail address. The manager is not involved in this
    ''' routine.
    ''' </summary>
    Public Sub SendEmailNotificationToCoordinatorWhenReportIsWithdrawn(ByVal objTimeSheet As Object)
10:     On Error GoTo L0
20:
        ' strMemberCode holds the coordinator's code, looked up in Members.dicList.
        Dim objMember As cMember, strMemberCode As String, objTask As cTask
30:
40:     Dim strProject As String = fNZ(objTimeSheet.ProjectValue, vbChar, False)
50:     Dim strActivity As String = fNZ(objTimeSheet.ActivityValue, vbChar, False)
60:     strMemberCode = ""
70:     If objGlobalSettings.MessageTemplates.IsChecked("tpoNotifyCoordinatorWhenReportIsWithdrawn") Then
80:         If strProject <> "" And strActivity <> "" Then
90:             objTask = GetTaskObjectFromName(strProject, strActivity)
100:            If objTask IsNot Nothing Then
110:                On Error Resume Next
120:                strMemberCode = fNZ(objTask.Coordinator, vbChar, False)
130:                Err.Clear()
140:                On Error GoTo L0
150:                If strMemberCode <> "" Then
160:                    If objGlobalSettings.Members.dicList.ContainsKey(strMemberCode) Then
170:                        objMember = objGlobalSettings.Members.dicList(strMemberCode)
180:                        If objMember.Email <> "" Then
190:                            EmailNotificationManager(enNotification.EmailCoordinatorWhenReportIsWithdrawn, objMember.Email, objTimeSheet)
200:                        End If
210:                    End If
220:                End If
230:            End If
240:        End If
250:    End If
260:    objTask = Nothing
270:    objMember = Nothing
280:    Exit Sub
' Errors are logged and no mail is sent.
L0:
290:    subGlobalErrorHandler(Err, Erl, "Notifications.SendEmailNotificationToCoordinatorWhenReportIsWithdrawn", "")
    End Sub

    ''' <summary>
    ''' Resolves the manager from the entry's project, as the member-reports routine does. The body
    ''' is then filled from the withdrawn entry object.
    ''' </summary>
    Public Sub SendEmailNotificationToManagerWhenReportIsWithdrawn(ByVal objTimeSheet As Object)
10:     On Error GoTo L0
20:
        Dim objMember As cMember, strMemberCode As String, objProject As cProject
30:
40:     Dim strProject As String = fNZ(objTimeSheet.ProjectValue, vbChar, False)
50:     strMemberCode = ""
60:     If objGlobalSettings.MessageTemplates.IsChecked("tpoNotifyManagerWhenReportIsWithdrawn") Then
70:         If strProject <> "" Then
80:             objProject = GetProjectObjectFromName(strProject)
90:             If objProject IsNot Nothing Then
100:                On Error Resume Next
110:                strMemberCode = fNZ(objProject.Manager, vbChar, False)
120:                Err.Clear()
130:                On Error GoTo L0
140:                If strMemberCode <> "" Then
150:                    If objGlobalSettings.Members.dicList.ContainsKey(strMemberCode) Then
160:                        objMember = objGlobalSettings.Members.dicList(strMemberCode)
170:                        If objMember.Email <> "" Then
180:                            EmailNotificationManager(enNotification.EmailManagerWhenReportIsWithdrawn, objMember.Email, objTimeSheet)
190:                        End If
200:                    End If
210:                End If
220:            End If
230:        End If
240:    End If
250:    objProject = Nothing
260:    objMember = Nothing
270:    Exit Sub
' Errors are logged and nothing is sent.
L0:
280:    subGlobalErrorHandler(Err, Erl, "Notifications.SendEmailNotificationToManagerWhenReportIsWithdrawn", "")
    End Sub

    ''' <summary>
    ''' Coordinator counterpart of the manager member-reports notice. The project plus activity pair
    ''' must identify a task whose Coordinator is a known member with an e-mail address.
    ''' </summary>
    Public Sub SendEmailNotificationToCoordinatorWhenMemberReports(ByVal objTimeSheet As Object)
10:     On Error GoTo L0
20:
        Dim objMember As cMember, strMemberCode As String, objTask As cTask
30:
40:     Dim strProject As String = fNZ(objTimeSheet.ProjectValue, vbChar, False)
50:     Dim strActivity As String = fNZ(objTimeSheet.ActivityValue, vbChar, False)
60:     strMemberCode = ""
70:     If objGlobalSettings.MessageTemplates.IsChecked("tpoNotifyCoordinatorWhenMemberReports") Then
80:         If strProject <> "" And strActivity <> "" Then
90:             objTask = GetTaskObjectFromName(strProject, strActivity)
100:            If objTask IsNot Nothing Then
110:                On Error Resume Next
120:                strMemberCode = fNZ(objTask.Coordinator, vbChar, False)
130:                Err.Clear()
140:                On Error GoTo L0
150:                If strMemberCode <> "" Then
160:                    If objGlobalSettings.Members.dicList.ContainsKey(strMemberCode) Then
170:                        objMember = objGlobalSettings.Members.dicList(strMemberCode)
180:                        If objMember.Email <> "" Then
190:                            EmailNotificationManager(enNotification.EmailCoordinatorWhenMemberReports, objMember.Email, objTimeSheet)
200:                        End If
210:                    End If
220:                End If
230:            End If
240:        End If
250:    End If
260:    objTask = Nothing
270:    objMember = Nothing
280:    Exit Sub
' Errors are logged with this handler's label text and nothing is sent.
L0:
290:    subGlobalErrorHandler(Err, Erl, "Notifications.SendEmailNotificationToManagerWhenMemberReports", "")
    End Sub

    ''' <summary>
    ''' Sends the coordinator member-updates template. It is enabled by the
    ''' "tpoNotifyCoordinatorWhenMemberReports" setting, so that one switch governs both coordinator
    ''' notices.
    ''' </summary>
    Public Sub SendEmailNotificationToCoordinatorWhenMemberUpdates(ByVal objTimeSheet As Object)
10:     On Error GoTo L0
20:
        Dim objMember As cMember, strMemberCode As String, objTask As cTask
30:
40:     Dim strProject As String = fNZ(objTimeSheet.ProjectValue, vbChar, False)
50:     Dim strActivity As String = fNZ(objTimeSheet.ActivityValue, vbChar, False)
60:     strMemberCode = ""
70:     If objGlobalSettings.MessageTemplates.IsChecked("tpoNotifyCoordinatorWhenMemberReports") Then
80:         If strProject <> "" And strActivity <> "" Then
90:             objTask = GetTaskObjectFromName(strProject, strActivity)
100:            If objTask IsNot Nothing Then
110:                On Error Resume Next
120:                strMemberCode = fNZ(objTask.Coordinator, vbChar, False)
130:                Err.Clear()
140:                On Error GoTo L0
150:                If strMemberCode <> "" Then
160:                    If objGlobalSettings.Members.dicList.ContainsKey(strMemberCode) Then
170:                        objMember = objGlobalSettings.Members.dicList(strMemberCode)
180:                        If objMember.Email <> "" Then
190:                            EmailNotificationManager(enNotification.EmailCoordinatorWhenMemberUpdates, objMember.Email, objTimeSheet)
200:                        End If
210:                    End If
220:                End If
230:            End If
240:        End If
250:    End If
260:    objTask = Nothing
270:    objMember = Nothing
280:    Exit Sub
' Errors are logged and nothing is sent.
L0:
290:    subGlobalErrorHandler(Err, Erl, "Notifications.SendEmailNotificationToCoordinatorWhenMemberUpdates", "")
    End Sub

    ''' <summary>
    ''' Announces newly added projects to all members. strNewProjects is a vbCrLf-separated list,
    ''' and the notice is skipped when it is empty or no member addresses are returned.
    ''' </summary>
    Public Sub SendEmailNotificationToMembersWhenNewProjectsAdded(strNewProjects As String)
10:     On Error GoTo L0
20:     Dim strEmails As String = ""
30:     Dim dicList As New Generic.Dictionary(Of String, String)
40:     If objGlobalSettings.MessageTemplates.IsChecked("tpoNotifyMembersWhenNewProjectsAdded") Then
50:         If strNewProjects <> "" Then
60:             strEmails = objGlobalSettings.Members.AllEmails(True)
70:             If strEmails <> "" Then
80:                 With dicList
90:                     .Add("TTO_ADMIN", strCurrentUserName)
100:                    .Add("TTO_NEW_PROJECTS", Replace(strNewProjects, vbCrLf, "<BR>"))
110:                    .Add("TTO_NOW", Now())
120:                End With
                    ' The line breaks were turned into HTML breaks above because the body is HTML.
                    ' For example, "Alpha" & vbCrLf & "Beta" becomes "Alpha<BR>Beta". TTO_NOW
                    ' holds Now() converted to text with the current culture's date format.
                    EmailNotificationManager(enNotification.EmailMembersWhenNewProjectsAreAdded, strEmails, , dicList)
130:            End If
140:        End If
150:    End If
160:    dicList = Nothing
170:    Exit Sub
' Errors are logged and no announcement goes out.
L0:
180:    subGlobalErrorHandler(Err, Erl, "Notifications.SendEmailNotificationToMembersWhenNewProjectsAdded", "")
    End Sub


    ''' <summary>
    ''' Task counterpart of the new-projects announcement. The list of tasks goes into TTO_NEW_TASKS
    ''' with line breaks turned into &lt;BR&gt;.
    ''' </summary>
    Public Sub SendEmailNotificationToMembersWhenNewTasksAdded(strNewTasks As String)
10:     On Error GoTo L0
20:     Dim strEmails As String = ""
30:     Dim dicList As New Generic.Dictionary(Of String, String)
40:     If objGlobalSettings.MessageTemplates.IsChecked("tpoNotifyMembersWhenNewActivitiesAdded") Then
50:         If strNewTasks <> "" Then
60:             strEmails = objGlobalSettings.Members.AllEmails(True)
70:             If strEmails <> "" Then
80:                 With dicList
90:                     .Add("TTO_ADMIN", strCurrentUserName)
100:                    .Add("TTO_NEW_TASKS", Replace(strNewTasks, vbCrLf, "<BR>"))
110:                    .Add("TTO_NOW", Now())
120:                End With
                    ' All members are addressed through one string. EmailNotificationManager puts
                    ' the first address in To and every other address in BCC.
                    EmailNotificationManager(enNotification.EmailMembersWhenNewTasksAreAdded, strEmails, , dicList)
130:            End If
140:        End If
150:    End If
160:    dicList = Nothing
170:    Exit Sub
' Errors are logged and no announcement goes out.
L0:
180:    subGlobalErrorHandler(Err, Erl, "Notifications.SendEmailNotificationToMembersWhenNewTasksAdded", "")
    End Sub


    ''' <summary>
    ''' Tells a project's manager they were assigned. The manager code must be a known member. The
    ''' project's task list, if AllTasksProjects has an entry under the project name, is rendered
    ''' with ToText into TTO_ALL_ACTIVITIES. With no entry, that placeholder becomes "".
    ''' </summary>
    Public Sub SendEmailNotificationToManagerWhenAssignedProject(objProject As cProject)
10:     On Error GoTo L0
20:
        Dim objMember As cMember
30:     Dim dicList As New Generic.Dictionary(Of String, String)
40:
        ' Task list for this project, taken from AllTasksProjects, which is keyed by project name.
        Dim objList As cSingleList
50:     Dim strListOfTasks As String = ""
60:     Dim strMember As String = ""
70:     If objGlobalSettings.MessageTemplates.IsChecked("tpoNotifyManagerWhenAssignedProject") Then
80:         If Not objProject Is Nothing Then
90:             On Error Resume Next
100:            strMember = fNZ(objProject.Manager, vbChar, False)
110:            Err.Clear()
120:            On Error GoTo L0
130:            If strMember <> "" Then
140:                If objGlobalSettings.Members.dicList.ContainsKey(strMember) Then
150:                    objMember = objGlobalSettings.Members.dicList(strMember)
160:                    If objGlobalSettings.AllTasksProjects.ContainsKey(objProject.Project) Then
170:                        objList = objGlobalSettings.AllTasksProjects(objProject.Project)
180:                        If Not objList Is Nothing Then
190:                            strListOfTasks = objList.ToText
200:                        End If
210:                        objList = Nothing
220:                    End If
230:                    If objMember.Email <> "" Then
240:                        With dicList
250:                            .Add("TTO_MANAGER", strMember)
260:                            .Add("TTO_PROJECT", objProject.Project)
270:                            .Add("TTO_PROJECT_RATE", CStr(objProject.Rate))
280:                            .Add("TTO_ADMIN", strCurrentUserName)
290:                            .Add("TTO_ALL_ACTIVITIES", strListOfTasks)
300:                            .Add("TTO_NOW", Now())
310:                        End With
                        ' Rate is converted with CStr, so it uses the current culture's number
                        ' format.
                        EmailNotificationManager(enNotification.EmailManagerWhenAssignedProject, objMember.Email, , dicList)
320:                    End If
330:                End If
340:            End If
350:        End If
360:    End If
370:    objMember = Nothing
380:    dicList = Nothing
390:    Exit Sub

' Errors are logged and nothing is sent.
L0:
400:    subGlobalErrorHandler(Err, Erl, "Notifications.SendEmailNotificationToManagerWhenAssignedProject", "")
    End Sub


    ''' <summary>
    ''' Tells a task's coordinator they were assigned. Manager and project names come from the
    ''' task's linked project in Projects.dicList. They are read under Resume Next, so a missing
    ''' link or property leaves them "" while the mail still goes out.
    ''' </summary>
    Public Sub SendEmailNotificationToCoordinatorWhenAssignedTask(ByVal objTask As cTask)
10:     On Error GoTo L0
20:
        Dim objMember As cMember
30:     Dim dicList As New Generic.Dictionary(Of String, String)
40:
        ' Linked project, used only to read its Manager and Project name for the placeholders.
        Dim objProject As cProject
50:     Dim strManager As String = ""
60:     Dim strProject As String = ""
70:     Dim strCoordinator As String = ""
80:     Dim strlinkedproject As String = ""
90:     If objGlobalSettings.MessageTemplates.IsChecked("tpoNotifyCoordintorWhenAssignedActivity") Then
100:        If Not objTask Is Nothing Then
110:            On Error Resume Next
120:            strCoordinator = fNZ(objTask.Coordinator, vbChar, False)
130:            Err.Clear()
140:            On Error GoTo L0
150:            If strCoordinator <> "" Then
160:                If objGlobalSettings.Members.dicList.ContainsKey(strCoordinator) Then
170:                    objMember = objGlobalSettings.Members.dicList(strCoordinator)
180:                    On Error Resume Next
190:                    strlinkedproject = objTask.Project
200:                    Err.Clear()
210:                    If strlinkedproject <> "" Then
220:                        If objGlobalSettings.Projects.dicList.ContainsKey(strlinkedproject) Then
230:                            objProject = objGlobalSettings.Projects.dicList(strlinkedproject)
240:                            If Not objProject Is Nothing Then
250:                                strManager = fNZ(objProject.Manager, vbChar, False)
260:                                strProject = fNZ(objProject.Project, vbChar, False)
270:                            End If
280:                            objProject = Nothing
290:                        End If
300:                    End If
310:                    On Error GoTo L0
320:                    If objMember.Email <> "" Then
330:                        With dicList
340:                            .Add("TTO_MANAGER", strManager)
350:                            .Add("TTO_PROJECT", strProject)
360:                            .Add("TTO_ACTIVITY", fNZ(objTask.ActivityName, vbChar, False))
370:                            .Add("TTO_ACTIVITY_RATE", CStr(objTask.Rate))
380:                            .Add("TTO_COORDINATOR", fNZ(objTask.Coordinator, vbChar, False))
390:                            .Add("TTO_ADMIN", strCurrentUserName)
400:                            .Add("TTO_ACTIVITY_DUE_DATE", fNZ(objTask.DueDate, vbChar, False))
410:                            .Add("TTO_NOW", Now())
420:                        End With
                        ' Every TTO_ key is added even when empty, so the template never keeps a
                        ' raw placeholder for a missing project.
                        EmailNotificationManager(enNotification.EmailCoordintatorWhenAssignedTask, objMember.Email, , dicList)
430:                    End If
440:                End If
450:            End If
460:        End If
470:    End If
480:    objProject = Nothing
490:    objMember = Nothing
500:    dicList = Nothing
510:    Exit Sub

' Errors are logged and nothing is sent.
L0:
520:    subGlobalErrorHandler(Err, Erl, "Notifications.SendEmailNotificationToCoordinatorWhenAssignedTask", "")
    End Sub


    ''' <summary>
    ''' Notifies the member named in ReportedBy on the approved object, read late bound and trimmed.
    ''' When GeneralSettings tpoAuditDisplayApprovedEmail is nonzero, the message is displayed for
    ''' review instead of sent. The object itself is passed on so its own substitution fills the
    ''' template.
    ''' </summary>
    Public Sub SendEmailNotificationToMemberWhenApproved(objData As Object)
1:      On Error GoTo L0
2:
        ' Stays Nothing if the dictionary read fails under Resume Next, in which case the Email
        ' access below raises and the handler runs.
        Dim objMember As cMember
3:      Dim strMember As String = ""
4:
5:      Dim blnInstant As Boolean = True
6:      If objGlobalSettings.MessageTemplates.IsChecked("tpoNotifyMemberWhenApproved") Then
7:          If objData IsNot Nothing Then
8:              strMember = Trim(fNZ(objData.ReportedBy, vbChar, False))
9:          End If
10:         On Error GoTo L0
11:         If strMember <> "" Then
12:             If objGlobalSettings.Members.dicList.ContainsKey(strMember) Then
13:                 On Error Resume Next
14:                 objMember = objGlobalSettings.Members.dicList.Item(strMember)
15:                 Err.Clear()
16:                 On Error GoTo L0
17:                 Dim strEmail As String = ""
18:                 strEmail = Trim(fNZ(objMember.Email, vbChar, False))
19:                 If strEmail <> "" Then
20:                     If objGlobalSettings.GeneralSettings.GetValue("tpoAuditDisplayApprovedEmail", vbInteger) <> 0 Then
21:                         blnInstant = False
22:                     End If
23:                     EmailNotificationManager(enNotification.EmailMemberWhenReportIsApproved, objMember.Email, objData, , blnInstant)
24:                 End If
25:             End If
26:         End If
27:     End If
28:     objMember = Nothing
29:     Exit Sub
' Errors are logged and no mail is sent or shown.
L0:
30:     subGlobalErrorHandler(Err, Erl, "Notifications.SendEmailNotificationToMemberWhenApproved", "")
    End Sub

    ''' <summary>
    ''' Decline counterpart of the approval notice. It uses tpoAuditDisplayDeclinedEmail to choose
    ''' between displaying and sending. The trimmed address is used only for the emptiness test, and
    ''' the member's Email as stored is what is passed on.
    ''' </summary>
    Public Sub SendEmailNotificationToMemberWhenDeclined(objData As Object)
1:      On Error GoTo L0
2:
        Dim objMember As cMember
3:      Dim strMember As String = ""
4:
5:      Dim blnInstant As Boolean = True
6:      If objGlobalSettings.MessageTemplates.IsChecked("tpoNotifyMemberWhenDecline") Then
7:          If objData IsNot Nothing Then
8:              strMember = Trim(fNZ(objData.ReportedBy, vbChar, False))
9:          End If
10:         If strMember <> "" Then
11:             If objGlobalSettings.Members.dicList.ContainsKey(strMember) Then
12:                 On Error Resume Next
13:                 objMember = objGlobalSettings.Members.dicList.Item(strMember)
14:                 Err.Clear()
15:                 On Error GoTo L0
16:                 Dim strEmail As String = ""
17:                 strEmail = Trim(fNZ(objMember.Email, vbChar, False))
18:                 If strEmail <> "" Then
19:                     If objGlobalSettings.GeneralSettings.GetValue("tpoAuditDisplayDeclinedEmail", vbInteger) <> 0 Then
20:                         blnInstant = False
21:                     End If
22:                     EmailNotificationManager(enNotification.EmailMemberWhenReportIsDeclined, objMember.Email, objData, , blnInstant)
23:                 End If
24:             End If
25:         End If
26:     End If
27:     objMember = Nothing
28:     Exit Sub
' Errors are logged and no mail is sent or shown.
L0:
29:     subGlobalErrorHandler(Err, Erl, "Notifications.SendEmailNotificationToMemberWhenDeclined", "")
    End Sub


    ''' <summary>
    ''' Manual request for the listed members to report on a project. Unlike the automatic notices,
    ''' it is not gated by IsChecked. strMembers goes straight to EmailNotificationManager, so its
    ''' first semicolon-separated entry becomes To and the rest BCC. A nonzero
    ''' tpoAllowEditOfEmailToReport opens the mail for editing instead of sending.
    ''' </summary>
    Public Sub SendEmailToMembersToRequestReportOnAProject(objProject As cProject, strMembers As String)
10:     On Error GoTo L0
20:     Dim dicList As New Generic.Dictionary(Of String, String)
30:
40:     Dim objList As cSingleList
        ' Rendered task list for the project, or "" when AllTasksProjects has no entry for it.
        Dim strListOfTasks As String = ""
50:
60:     Dim blnInstantMode As Boolean
        Dim strProject As String = ""
70:     blnInstantMode = True
80:     If Not objProject Is Nothing Then
90:         On Error Resume Next
100:        strProject = fNZ(objProject.Project, vbChar, False)
110:        Err.Clear()
120:        On Error GoTo L0
130:        If strProject <> "" Then
140:            If objGlobalSettings.AllTasksProjects.ContainsKey(strProject) Then
150:                objList = objGlobalSettings.AllTasksProjects(strProject)
160:                If Not objList Is Nothing Then
170:                    strListOfTasks = objList.ToText
180:                End If
190:                objList = Nothing
200:            End If
210:            If strMembers <> "" Then
220:                With dicList
230:                    .Add("TTO_MANAGER", fNZ(objProject.Manager, vbChar, False))
240:                    .Add("TTO_PROJECT", fNZ(objProject.Project, vbChar, False))
250:                    .Add("TTO_PROJECT_RATE", fNZ(objProject.Rate, vbChar, False))
260:                    .Add("TTO_ADMIN", strCurrentUserName)
270:                    .Add("TTO_ALL_ACTIVITIES", strListOfTasks)
280:                    .Add("TTO_NOW", Now())
290:                End With
                ' The project name must be non-empty for this point to be reached. A blank
                ' strMembers skips sending altogether.
                If objGlobalSettings.GeneralSettings.GetValue("tpoAllowEditOfEmailToReport", vbInteger) <> 0 Then
300:                    blnInstantMode = False
310:                End If
320:                EmailNotificationManager(enNotification.EmailMembersToReportOnProject, strMembers, , dicList, blnInstantMode)
330:            End If
340:        End If
350:    End If
360:    objList = Nothing
370:    dicList = Nothing
380:    Exit Sub
' Errors are logged and no request is sent.
L0:
390:    subGlobalErrorHandler(Err, Erl, "Notifications.SendEmailToMembersToRequestReportOnAProject", "")
    End Sub


    ''' <summary>
    ''' Manual request to report on a task, also without an IsChecked gate. When the task's project
    ''' is missing from Projects.dicList, the project placeholders are still added as empty strings,
    ''' so the template shows blanks rather than raw keys. The task values come from the late-bound
    ''' properties of objTask.
    ''' </summary>
    Public Sub SendEmailToMembersToRequestReportOnATask(objTask As cTask, strMembers As String)
10:     On Error GoTo L0
20:     Dim objMember As cMember = Nothing
30:     Dim dicList As New Generic.Dictionary(Of String, String)
40:     Dim objProject As cProject = Nothing
50:
60:     Dim blnInstantMode As Boolean = True
70:     Dim strProject As String = ""
80:     If Not objTask Is Nothing Then
90:         On Error Resume Next
100:        strProject = fNZ(objTask.Project, vbChar, False)
110:        Err.Clear()
120:        On Error GoTo L0
130:        If strProject <> "" Then
140:            If objGlobalSettings.Projects.dicList.ContainsKey(strProject) Then
150:                objProject = objGlobalSettings.Projects.dicList.Item(strProject)
160:            End If
170:        End If
180:        If strMembers <> "" Then
190:            With dicList
200:                If Not objProject Is Nothing Then
210:                    .Add("TTO_MANAGER", fNZ(objProject.Manager, vbChar, False))
220:                    .Add("TTO_PROJECT", fNZ(objProject.Project, vbChar, False))
230:                    .Add("TTO_PROJECT_RATE", fNZ(objProject.Rate, vbChar, False))
240:                Else
250:                    .Add("TTO_MANAGER", "")
260:                    .Add("TTO_PROJECT", "")
270:                    .Add("TTO_PROJECT_RATE", "")
280:                End If
290:                .Add("TTO_ACTIVITY", fNZ(objTask.ActivityName, vbChar, False))
300:                .Add("TTO_ACTIVITY_RATE", fNZ(objTask.Rate, vbChar, False))
310:                .Add("TTO_COORDINATOR", fNZ(objTask.Coordinator, vbChar, False))
320:                .Add("TTO_ADMIN", strCurrentUserName)
330:                .Add("TTO_ACTIVITY_DUE_DATE", fNZ(objTask.DueDate, vbChar, False))
340:                .Add("TTO_NOW", Now())
350:            End With
            ' The same tpoAllowEditOfEmailToReport setting as the project request decides whether
            ' the user gets to edit before sending.
            If objGlobalSettings.GeneralSettings.GetValue("tpoAllowEditOfEmailToReport", vbInteger) <> 0 Then
360:                blnInstantMode = False
370:            End If
380:            EmailNotificationManager(enNotification.EmailMembersToReportOnTask, strMembers, , dicList, blnInstantMode)
390:        End If
400:    End If
410:    objProject = Nothing
420:    dicList = Nothing
430:    Exit Sub
' Errors are logged and no request is sent.
L0:
440:    subGlobalErrorHandler(Err, Erl, "Notifications.SendEmailToMembersToRequestReportOnATask", "")
    End Sub


    ''' <summary>
    ''' Asks one member, looked up by code in Members.dicList, to report. The message is addressed
    ''' only to that member's Email. The dictionary supplies TTO_ADMIN, TTO_MEMBER and TTO_NOW, and
    ''' no IsChecked gate applies.
    ''' </summary>
    Public Sub SendEmailToMemberToReport(strMember As String)
10:     On Error GoTo L0
20:
30:     Dim dicList As New Generic.Dictionary(Of String, String)
40:
50:
60:     Dim objMember As cMember
        Dim blnInstantMode As Boolean = True
70:     If strMember <> "" Then
80:         If objGlobalSettings.Members.dicList.ContainsKey(strMember) Then
90:             objMember = objGlobalSettings.Members.dicList.Item(strMember)
100:            If objMember.Email <> "" Then
110:                With dicList
120:                    .Add("TTO_ADMIN", strCurrentUserName)
130:                    .Add("TTO_MEMBER", objMember.Name)
140:                    .Add("TTO_NOW", Now())
150:                End With
                ' A nonzero setting switches from sending to displaying, letting the user edit the
                ' request first.
                If objGlobalSettings.GeneralSettings.GetValue("tpoAllowEditOfEmailToReport", vbInteger) <> 0 Then
160:                    blnInstantMode = False
170:                End If
180:                EmailNotificationManager(enNotification.EmailMemberToReport, objMember.Email, , dicList, blnInstantMode)
190:            End If
200:        End If
210:    End If
220:    dicList = Nothing
230:    Exit Sub
' Errors are logged and no request is sent.
L0:
240:    subGlobalErrorHandler(Err, Erl, "Notifications.SendEmailToMemberToReport", "")
    End Sub

#End Region


End Module
