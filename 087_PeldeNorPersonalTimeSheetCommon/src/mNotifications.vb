' Sends Outlook email notifications to a project's manager when a time sheet is reported, updated
' or withdrawn. Each public Send sub reads the project name from the time sheet, finds that
' project's manager in the global member list, and passes the manager's address to
' EmailNotificationManager along with the time sheet itself. EmailNotificationManager gets the
' body template and the subject for the notification kind from the global message templates. It
' has the time sheet fill in their placeholders and builds a MailItem through the shared Outlook
' application object. The address string is split at its first semicolon into To and BCC, and the
' message is then either shown for editing or sent and pushed out through Redemption and a
' send/receive.
Imports Outlook = Microsoft.Office.Interop.Outlook

''' <summary>
''' The module declares no fields of its own and relies on shared objects such as oua,
''' objGlobalSettings, objMySettings and objRedemption.
''' </summary>
Public Module mNotifications

    ''' <summary>
    ''' Returns everything before the first semicolon, or the whole string when there is none; for
    ''' "a@x;b@y;c@z" that is "a@x", and for ";b@y" it is an empty string.
    ''' </summary>
    Private Function GetToEmailPortion(strEmails As String) As String
10:     On Error GoTo PROC_ERR

20:     Dim strResult As String
30:     Dim intPos As Integer

40:     intPos = InStr(strEmails, ";")

50:     strResult = strEmails

60:     If intPos > 0 Then
70:         strResult = Left(strEmails, intPos - 1)
80:     End If

90:     GetToEmailPortion = strResult

PROC_EXIT:
100:    Exit Function
PROC_ERR:
110:    subGlobalErrorHandler(Err, Erl, "Notifications.GetToEmailPortion", "")
    End Function

    ''' <summary>
    ''' Returns everything after the first semicolon as the BCC list, or an empty string when there
    ''' is no semicolon; for "a@x;b@y;c@z" the semicolon is at 4, so Mid starts at 5 and takes 11 -
    ''' 4 = 7 characters, giving "b@y;c@z", while "a@x;" gives an empty string.
    ''' </summary>
    Private Function GetBCCEmailsPortion(strEmails As String) As String
10:     On Error GoTo PROC_ERR

20:     Dim strResult As String = ""
30:     Dim intPos As Integer

40:     intPos = InStr(strEmails, ";")

50:     If intPos > 0 Then
60:         strResult = Mid(strEmails, intPos + 1, Len(strEmails) - intPos)
70:     End If

80:     GetBCCEmailsPortion = strResult

PROC_EXIT:
90:     Exit Function
PROC_ERR:
100:    subGlobalErrorHandler(Err, Erl, "Notifications.GetBCCEmailsPortion", "")
    End Function

    ''' <summary>
    ''' Builds and dispatches one notification mail. With blnInstant True, the default, it sends at
    ''' once; with False it leaves the message for the user to review. For the three manager kinds,
    ''' objReportedItem must expose SubstituePlaceHolders, because both body and subject are filled
    ''' from it.
    ''' </summary>
    Public Sub EmailNotificationManager(intNotificationName As enNotification, strUserAddress As String, Optional objReportedItem As Object = Nothing, Optional dicList As Dictionary(Of String, String) = Nothing, Optional blnInstant As Boolean = True)
10:     On Error GoTo PROC_ERR

20:     Dim strEmailMessage As String
30:     Dim objMessage As Outlook.MailItem
40:     Dim strSubject As String
50:     Dim objTemp As Object

        ' - Retrieve the Message Template
60:     strEmailMessage = GetEmailTemplate(intNotificationName)

        ' - Get Subject
70:     strSubject = GetEmailNotificationSubject(intNotificationName)

        ' - Replace Variables
80:     strEmailMessage = ReplacePlaceHolderVariables(intNotificationName, strEmailMessage, objReportedItem, dicList)

        ' - Replace Variables - Subject
90:     strSubject = ReplacePlaceHolderVariables(intNotificationName, strSubject, objReportedItem, dicList)

        ' - Email Object
100:    On Error Resume Next
110:    objMessage = oua.CreateItem(Outlook.OlItemType.olMailItem)
120:    If Not objMessage Is Nothing Then

130:        With objMessage
                ' - Set Body of email
140:            If intOutlookVersion >= 10 Then
150:                .BodyFormat = Outlook.OlBodyFormat.olFormatHTML
160:            End If
170:            objMessage.HTMLBody = strEmailMessage

                ' - Set the Subject
180:            .Subject = strSubject

                ' - Set recipients
190:            .To = GetToEmailPortion(strUserAddress)
200:            .BCC = GetBCCEmailsPortion(strUserAddress)
210:        End With

220:        If Not blnInstant Then
230:            If DisplayOutgoingMailRDO(objMessage) = False Then
240:                objMessage.Display()
250:            End If
260:        Else
270:            If SendOutgoingMailRDO(objMessage) = False Then
280:                If funcStartRedemption() Then
290:                    objTemp = GetSafeObject(objMessage)
300:                    If Not objTemp Is Nothing Then
310:                        With objTemp
320:                            On Error Resume Next
330:                            .send()
340:                            Err.Clear()
350:                        End With
360:                    Else
370:                        objMessage.Send()
380:                    End If
390:                End If
400:            Else
410:                objMessage.Send()
420:            End If

430:            On Error Resume Next
440:            If objRedemption Is Nothing Then funcStartRedemption()
450:            If Not objRedemption Is Nothing Then
460:                objRedemption.DeliverNow()
470:            End If
480:            Err.Clear()
490:            ClickSendReceiveButtonInOutlook()
500:        End If
510:    End If

' Reached on the normal path and after PROC_ERR; drops the references to the COM mail objects.
PROC_EXIT:
520:    objTemp = Nothing
530:    objMessage = Nothing
540:    Exit Sub
' Only errors raised before the On Error Resume Next that precedes CreateItem arrive here. Later
' failures are passed over silently, including a CreateItem that yields Nothing and so skips the
' whole send.
PROC_ERR:
550:    subGlobalErrorHandler(Err, Erl, "Notifications.EmailNotificationManager", "")
560:    Resume PROC_EXIT
    End Sub

    ''' <summary>
    ''' There is no Case Else, so any other notification kind yields an empty template and therefore
    ''' an empty HTML body.
    ''' </summary>
    Private Function GetEmailTemplate(intNotificationName As enNotification) As String
        ' * FUNCTION: GetEmailTemplate
        ' *
        ' * PURPOSE: Returning the Message Template based on the notification name
        ' *
        ' * PARAMETERS: intNotificationName - Notification Name
        ' *
        ' * RETURNS: Function returns the Message Template
        ' *
        ' * CREATED: 15 16, 2010
        ' *
        ' * MODIFIED: 15 16, 2010 - Function created
        ' *
10:     Dim strTemplate As String = ""

20:     On Error GoTo PROC_ERR

30:     Select Case intNotificationName
            Case enNotification.EmailManagerWhenMemberReports
40:             strTemplate = objGlobalSettings.MessageTemplates.GetValue("tpoNotifyManagerWhenMemberReports")
150:
            Case enNotification.EmailManagerWhenReportIsWithdrawn
160:            strTemplate = objGlobalSettings.MessageTemplates.GetValue("tpoNotifyManagerWhenReportIsWithdrawn")
250:
            Case enNotification.EmailManagerWhenMemberUpdates
260:            strTemplate = objGlobalSettings.MessageTemplates.GetValue("tpoNotifyManagerWhenMemberUpdates")

310:    End Select

320:    GetEmailTemplate = strTemplate

PROC_EXIT:
330:    Exit Function
PROC_ERR:
340:    subGlobalErrorHandler(Err, Erl, "Notifications.GetEmailTemplate", "")
    End Function

    ''' <summary>
    ''' Picks the subject text for the notification kind from the same global message-template
    ''' store; the result still holds placeholders that EmailNotificationManager replaces from the
    ''' reported item.
    ''' </summary>
    Private Function GetEmailNotificationSubject(intNotificationName As enNotification) As String
10:     Dim strSubject As String = ""

20:     On Error GoTo PROC_ERR

30:     Select Case intNotificationName
            Case enNotification.EmailManagerWhenMemberReports
40:             strSubject = objGlobalSettings.MessageTemplates.GetValue("tpoNotifyManagerWhenMemberReportsSubject")
150:
            ' The withdrawn case reads the tpoNotifyManagerWhenReportDeletedSubject key, so the
            ' settings must hold the subject under that name.
            Case enNotification.EmailManagerWhenReportIsWithdrawn
160:            strSubject = objGlobalSettings.MessageTemplates.GetValue("tpoNotifyManagerWhenReportDeletedSubject")
250:
            Case enNotification.EmailManagerWhenMemberUpdates
260:            strSubject = objGlobalSettings.MessageTemplates.GetValue("tpoNotifyManagerWhenMemberUpdatesSubject")

            ' Any kind not listed above takes its subject from the tpoPrintTemplate entry.
            Case Else
                strSubject = objGlobalSettings.MessageTemplates.GetValue("tpoPrintTemplate")

290:    End Select

300:    GetEmailNotificationSubject = strSubject

PROC_EXIT:
310:    Exit Function
PROC_ERR:
320:    subGlobalErrorHandler(Err, Erl, "Notifications.GetEmailNotificationSubject", "")
    End Function

    ''' <summary>
    ''' For the three manager notifications, the content is handed to ProcessReportedOutlookItem;
    ''' any other kind shows a message box and returns an empty string. EmailNotificationManager
    ''' calls this once for the body and once for the subject, so an unhandled kind shows the box
    ''' twice.
    ''' </summary>
    Private Function ReplacePlaceHolderVariables(intNotificationName As enNotification, strRawContent As String, Optional objReportedItem As Object = Nothing, Optional dicList As Dictionary(Of String, String) = Nothing) As String
10:     On Error GoTo PROC_ERR

20:     Dim strContent As String = ""

30:     Select Case intNotificationName
            Case enNotification.EmailManagerWhenMemberReports, enNotification.EmailManagerWhenReportIsWithdrawn, enNotification.EmailManagerWhenMemberUpdates
40:             strContent = ProcessReportedOutlookItem(strRawContent, objReportedItem)
70:
            Case Else
80:             MsgBox("NOT TRAPPED " & CStr(intNotificationName))

90:     End Select

100:    ReplacePlaceHolderVariables = strContent

PROC_EXIT:
110:    Exit Function
PROC_ERR:
120:    subGlobalErrorHandler(Err, Erl, "Notifications.ReplacePlaceHolderVariables", "")
130:    Resume PROC_EXIT
    End Function

    ''' <summary>
    ''' Makes a late-bound call on objReportedItem, so any object with a SubstituePlaceHolders
    ''' method that takes a string will work, such as the time sheet passed by the Send subs. If the
    ''' object is Nothing or lacks that method, the error is logged and the function returns
    ''' Nothing, since the result was never assigned.
    ''' </summary>
    Public Function ProcessReportedOutlookItem(strRawContent As String, objReportedItem As Object) As String
10:     On Error GoTo PROC_ERR

        ' ******************************************************************************
        ' * FUNCTION: ProcessReportedOutlookItem
        ' *
        ' * PURPOSE: Replacing Placeholder variables
        ' *
        ' * PARAMETERS: strRawContent - Raw Content
        ' *             objReportedItem - Object which need to be processed
        ' *
        ' * RETURNS: Function returns the Modified Content
        ' *
        ' * CREATED: 15 16, 2010
        ' *
        ' * MODIFIED: 15 16, 2010 - Function created
        ' *
        ' ******************************************************************************
20:     Dim strResult As String
30:     strResult = objReportedItem.SubstituePlaceHolders(strRawContent)
40:     ProcessReportedOutlookItem = strResult

PROC_EXIT:
50:     Exit Function
PROC_ERR:
60:     subGlobalErrorHandler(Err, Erl, "Notifications.ProcessReportedOutlookItem", "")
70:     Resume PROC_EXIT
    End Function

    ''' <summary>
    ''' Applies each key-to-value replacement in turn over the accumulated text, so a value inserted
    ''' for an earlier key can itself be matched by a later key, and the dictionary's enumeration
    ''' order matters. For example, "Dear [Name]" with [Name] mapped to Ann gives "Dear Ann". A
    ''' Nothing dictionary fails in the loop and goes to the handler.
    ''' </summary>
    Public Function ReplaceContentWithDictionary(strContent As String, dicList As Dictionary(Of String, String)) As String
10:     On Error GoTo PROC_ERR

20:     Dim strTempContent As String
30:     Dim strKey As Object

40:     strTempContent = strContent

50:     For Each strKey In dicList.Keys
60:         strTempContent = Replace(strTempContent, strKey, dicList(strKey))
70:     Next
80:     ReplaceContentWithDictionary = strTempContent

PROC_EXIT:
90:     Exit Function
PROC_ERR:
100:    subGlobalErrorHandler(Err, Erl, "Notifications.ReplaceContentWithDictionary", "")
    End Function

    ''' <summary>
    ''' Notifies the project manager when a member reports a time sheet, but only if
    ''' intNotifyManagerWhenMemberReports is nonzero. Every lookup step must succeed: the project by
    ''' name, its manager, the manager's key in the global member dictionary, and a non-empty email.
    ''' If any step fails, the sub ends without sending. The Manager read is wrapped in On Error
    ''' Resume Next, so a failing property just leaves the name empty.
    ''' </summary>
    Public Sub SendEmailNotificationToManagerWhenMemberReports(objTimeSheet As Object)
10:     On Error GoTo PROC_ERR

20:     Dim strProject As String
30:     Dim strManager As String
        ' Both objects are held only during the lookup and are cleared in PROC_EXIT.
        Dim objProject As cProject
        Dim objMember As cMember

40:     strProject = fNZ(objTimeSheet.ProjectValue, VariantType.Char, False)
50:     strManager = ""

60:     If objMySettings.intNotifyManagerWhenMemberReports Then
70:         If strProject <> "" Then
80:             objProject = GetProjectObjectFromName(strProject)
90:             If Not objProject Is Nothing Then
100:                On Error Resume Next
110:                strManager = fNZ(objProject.Manager, VariantType.Char, False)
120:                Err.Clear()
130:                On Error GoTo PROC_ERR
140:                If strManager <> "" Then
150:                    If objGlobalSettings.Members.dicList.ContainsKey(strManager) Then
160:                        objMember = objGlobalSettings.Members.dicList(strManager)

170:                        If objMember.Email <> "" Then

180:                            EmailNotificationManager(enNotification.EmailManagerWhenMemberReports, objMember.Email, objTimeSheet)

190:                        End If
200:                    End If
210:                End If
220:            End If
230:        End If
240:    End If

PROC_EXIT:
250:    objProject = Nothing
260:    objMember = Nothing
270:    Exit Sub
PROC_ERR:
280:    subGlobalErrorHandler(Err, Erl, "Notifications.SendEmailNotificationToManagerWhenMemberReports", "")
    End Sub

    ''' <summary>
    ''' Follows the same lookup chain as the reports case, gated by
    ''' intNotifyManagerWhenMemberUpdates and sending the EmailManagerWhenMemberUpdates kind with
    ''' the time sheet as the placeholder source.
    ''' </summary>
    Public Sub SendEmailNotificationToManagerWhenMemberUpdates(objTimeSheet As Object)
10:     On Error GoTo PROC_ERR

20:     Dim strProject As String
30:     Dim strManager As String
        Dim objProject As cProject
        Dim objMember As cMember

40:     strProject = fNZ(objTimeSheet.ProjectValue, VariantType.Char, False)
50:     strManager = ""

60:     If objMySettings.intNotifyManagerWhenMemberUpdates Then
70:         If strProject <> "" Then
80:             objProject = GetProjectObjectFromName(strProject)
90:             If Not objProject Is Nothing Then
100:                On Error Resume Next
110:                strManager = fNZ(objProject.Manager, VariantType.Char, False)
120:                Err.Clear()
130:                On Error GoTo PROC_ERR
140:                If strManager <> "" Then
150:                    If objGlobalSettings.Members.dicList.ContainsKey(strManager) Then
160:                        objMember = objGlobalSettings.Members.dicList(strManager)

170:                        If objMember.Email <> "" Then

180:                            EmailNotificationManager(enNotification.EmailManagerWhenMemberUpdates, objMember.Email, objTimeSheet)

190:                        End If
200:                    End If
210:                End If
220:            End If
230:        End If
240:    End If

PROC_EXIT:
250:    objProject = Nothing
260:    objMember = Nothing
270:    Exit Sub
PROC_ERR:
280:    subGlobalErrorHandler(Err, Erl, "Notifications.SendEmailNotificationToManagerWhenMemberUpdates", "")
    End Sub

    ''' <summary>
    ''' Follows the same lookup chain again; the gate here is the intNotifyManagerWhenMemberDeletes
    ''' setting, while the kind sent is EmailManagerWhenReportIsWithdrawn.
    ''' </summary>
    Public Sub SendEmailNotificationToManagerWhenReportIsWithdrawn(objTimeSheet As Object)
10:     On Error GoTo PROC_ERR

20:     Dim strProject As String
30:     Dim strManager As String
        Dim objMember As cMember
        Dim objProject As cProject

40:     strProject = fNZ(objTimeSheet.ProjectValue, VariantType.Char, False)
50:     strManager = ""

60:     If objMySettings.intNotifyManagerWhenMemberDeletes Then
70:         If strProject <> "" Then
80:             objProject = GetProjectObjectFromName(strProject)
90:             If Not objProject Is Nothing Then
100:                On Error Resume Next
110:                strManager = fNZ(objProject.Manager, VariantType.Char, False)
120:                Err.Clear()
130:                On Error GoTo PROC_ERR
140:                If strManager <> "" Then
150:                    If objGlobalSettings.Members.dicList.ContainsKey(strManager) Then
160:                        objMember = objGlobalSettings.Members.dicList(strManager)

170:                        If objMember.Email <> "" Then

180:                            EmailNotificationManager(enNotification.EmailManagerWhenReportIsWithdrawn, objMember.Email, objTimeSheet)

190:                        End If
200:                    End If
210:                End If
220:            End If
230:        End If
240:    End If

PROC_EXIT:
250:    objProject = Nothing
260:    objMember = Nothing
270:    Exit Sub
PROC_ERR:
280:    subGlobalErrorHandler(Err, Erl, "Notifications.SendEmailNotificationToManagerWhenReportIsWithdrawn", "")
    End Sub


End Module
