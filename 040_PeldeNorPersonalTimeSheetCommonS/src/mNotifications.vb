' Builds and sends manager notification emails about a member's timesheet report through Outlook.
' Each public SendEmailNotificationToManager... routine checks its notification setting, resolves
' the project's manager to an email address, then calls EmailNotificationManager. That routine
' takes a template and subject chosen by notification kind and has the reported item fill their
' placeholders. It then creates an Outlook mail item and either displays it or sends it at once,
' preferring the RDO helpers and falling back to the plain Outlook object model.
Option Strict Off
Option Explicit On

Imports Microsoft.Office.Core
Imports Microsoft.Office.Interop

Public Module mNotifications
    ''' <summary>
    ''' Returns the text before the first ";" (the To part of a combined "To;BCC..." string), or the
    ''' whole input when there is no ";".
    ''' </summary>
    Private Function GetToEmailPortion(ByVal strEmails As String) As String
        On Error GoTo L0

'Get the To Emails from the mixed list
Dim x As Integer, strTo As String


        ' InStr is 1-based and returns 0 when ";" is absent, so Left(strEmails, x - 1) drops the
        ' separator itself.
        x = InStr(strEmails, ";")

        strTo = strEmails
        If x > 0 Then
            strTo = Left(strEmails, x - 1)
        End If

        GetToEmailPortion = strTo

        Exit Function
L0:
        subGlobalErrorHandler(Err, Erl(), "Notifications.GetToEmailPortion")
    End Function

    ''' <summary>
    ''' Returns everything after the first ";" as the BCC list, or "" when there is no ";". For
    ''' "A;B;C", x = 2 and Len = 5, so Mid$ reads 3 characters from position 3, giving "B;C".
    ''' </summary>
    Private Function GetBCCEmailsPortion(ByVal strEmails As String) As String
        On Error GoTo L0

'Get the BCC Emails from the mixed list
Dim strBCC As String = "", x As Integer

        x = InStr(strEmails, ";")

        If x > 0 Then
            strBCC = Mid$(strEmails, x + 1, Len(strEmails) - x)
        End If

        GetBCCEmailsPortion = strBCC

        Exit Function
L0:
        subGlobalErrorHandler(Err, Erl(), "Notifications.GetBCCEmailsPortion")
    End Function


    ''' <summary>
    ''' Builds, fills and delivers one notification email. strUserAddress may carry BCC recipients
    ''' after the first ";". blnInstant = False only shows the message for the user to send, while
    ''' True sends it and then pushes the outbox.
    ''' </summary>
    Public Sub EmailNotificationManager(ByVal intNotificationName As enNotification, ByVal strUserAddress As String, Optional ByVal objReportedItem As Object = Nothing, Optional ByVal dicList As Generic.Dictionary(Of String, String) = Nothing, Optional ByVal blnInstant As Boolean = True)
        On Error GoTo L1

Dim objItem As Outlook.MailItem
Dim objItemRdo As Object
Dim strTemplate As String = GetEmailTemplate(intNotificationName)
Dim strSubject As String = GetEmailNotificationSubject(intNotificationName)

        ' Body and subject go through the same placeholder substitution. For notification kinds
        ' that ReplacePlaceHolderVariables does not handle, both come back empty.
        strTemplate = ReplacePlaceHolderVariables(intNotificationName, strTemplate, objReportedItem, dicList)
        strSubject = ReplacePlaceHolderVariables(intNotificationName, strSubject, objReportedItem, dicList)


        ' From here on, errors are skipped instead of going to L1, so a failure while creating or
        ' sending the item produces no error report and simply falls through to the cleanup at L0.
        On Error Resume Next
        objItem = oua.CreateItem(Outlook.OlItemType.olMailItem)
        If Not objItem Is Nothing Then
            With objItem

                ' HTML body format is set only when OutlookVersion() reports 10 or higher. The
                ' HTMLBody is assigned either way.
                If OutlookVersion() >= 10 Then
                    .BodyFormat = Outlook.OlBodyFormat.olFormatHTML

                End If

                objItem.HTMLBody = strTemplate
                .Subject = strSubject
                .To = GetToEmailPortion(strUserAddress)
                .BCC = GetBCCEmailsPortion(strUserAddress)
            End With

            If Not blnInstant Then
                ' The RDO display helper is tried first. Outlook's own Display is used only when
                ' that helper returns False.
                If Not DisplayOutgoingMailRDO(objItem) Then
                    objItem.Display()
                End If
            Else
                ' When the RDO send helper fails, a safe wrapper of the item is requested after
                ' starting the RDO library. If no wrapper is obtained, the plain Outlook Send is
                ' used.
                If Not SendOutgoingMailRDO(objItem) Then
                    If funcStartRedemption() Then
                        objItemRdo = GetSafeObject(objItem)
                        If Not objItemRdo Is Nothing Then
                            With objItemRdo
                                On Error Resume Next
                                .send()
                                Err.Clear()
                            End With
                        Else
                            objItem.Send()
                        End If
                    End If
                Else
                    objItem.Send()
                End If
                ' After an instant send, the RDO library is started if needed and asked to deliver
                ' now. Outlook's send/receive is then triggered so the message leaves the outbox
                ' without waiting for the next scheduled cycle.
                On Error Resume Next
                If objRedemption Is Nothing Then funcStartRedemption()
                If Not objRedemption Is Nothing Then
                    objRedemption.DeliverNow()
                End If
                Err.Clear()
                ClickSendReceiveButtonInOutlook()
            End If
        End If

' Shared exit for the normal path and for the L1 handler (via Resume L0), so both COM references
' are released on every exit.
L0:
        objItemRdo = Nothing
        objItem = Nothing

        Exit Sub

L1:
        subGlobalErrorHandler(Err, Erl(), "Notifications.EmailNotificationManager")
        Resume L0
    End Sub

    ''' <summary>
    ''' Picks the body template from the message template settings by notification kind. Any kind
    ''' not listed gets the "tpoPrintTemplate" template.
    ''' </summary>
    Private Function GetEmailTemplate(ByVal intNotificationName As enNotification) As String
        On Error GoTo L0

Dim strContent As String


        Select Case intNotificationName
            Case enNotification.EmailManagerWhenMemberReports
                strContent = objMySettings.MessageTemplates.GetValue("tpoNotifyManagerWhenMemberReports")
            Case enNotification.EmailManagerWhenReportIsWithdrawn
                strContent = objMySettings.MessageTemplates.GetValue("tpoNotifyManagerWhenReportIsWithdrawn")
            Case enNotification.EmailManagerWhenMemberUpdates
                strContent = objMySettings.MessageTemplates.GetValue("tpoNotifyManagerWhenMemberUpdates")
            Case Else
                strContent = objMySettings.MessageTemplates.GetValue("tpoPrintTemplate")
        End Select

        GetEmailTemplate = strContent

        Exit Function
L0:
        subGlobalErrorHandler(Err, Erl(), "Notifications.GetEmailTemplate")
    End Function

    ''' <summary>
    ''' Picks the subject text from the message template settings. Kinds not listed return "". The
    ''' withdrawn notification reads the "...ReportDeletedSubject" key.
    ''' </summary>
    Private Function GetEmailNotificationSubject(ByVal intNotificationName As enNotification) As String
        Dim strSubject As String = ""
        On Error GoTo L0


        Select Case intNotificationName
            Case enNotification.EmailManagerWhenMemberReports
                strSubject = objMySettings.MessageTemplates.GetValue("tpoNotifyManagerWhenMemberReportsSubject")
            Case enNotification.EmailManagerWhenReportIsWithdrawn
                strSubject = objMySettings.MessageTemplates.GetValue("tpoNotifyManagerWhenReportDeletedSubject")
            Case enNotification.EmailManagerWhenMemberUpdates
                strSubject = objMySettings.MessageTemplates.GetValue("tpoNotifyManagerWhenMemberUpdatesSubject")
        End Select

        Return strSubject

L0:
        subGlobalErrorHandler(Err, Erl(), "Notifications.GetEmailNotificationSubject")
    End Function

    ''' <summary>
    ''' Sends all three manager notification kinds to ProcessReportedOutlookItem. Any other kind
    ''' shows a message box and returns "", because strContent keeps its initial value.
    ''' </summary>
    Private Function ReplacePlaceHolderVariables(ByVal intNotificationName As enNotification, ByVal strRawContent As String, Optional ByVal objReportedItem As Object = Nothing, Optional ByVal dicList As Generic.Dictionary(Of String, String) = Nothing) As String
        On Error GoTo L1

        Dim strContent As String = ""

        Select Case intNotificationName
            Case enNotification.EmailManagerWhenMemberReports, _
            enNotification.EmailManagerWhenReportIsWithdrawn, _
            enNotification.EmailManagerWhenMemberUpdates
                strContent = ProcessReportedOutlookItem(strRawContent, objReportedItem)

            Case Else
                MsgBox("NOT TRAPPED " & intNotificationName)
        End Select


        Return strContent
L0:
        Exit Function
L1:
        subGlobalErrorHandler(Err, Erl(), "Notifications.ReplacePlaceHolderVariables")
        Resume L0
    End Function

    ''' <summary>
    ''' Placeholder filling is delegated to the reported item itself through a late-bound
    ''' SubstituePlaceHolders call, which Option Strict Off allows. If that member is missing or
    ''' objReportedItem is Nothing, the error handler runs and the result is Nothing.
    ''' </summary>
    Public Function ProcessReportedOutlookItem(ByVal strRawContent As String, ByVal objReportedItem As Object) As String
        On Error GoTo L1

        Dim strResult As String = objReportedItem.SubstituePlaceHolders(strRawContent)
        ProcessReportedOutlookItem = strResult
L0:
        Exit Function
L1:
        subGlobalErrorHandler(Err, Erl(), "Notifications.ProcessReportedOutlookItem")
        Resume L0
    End Function

    ''' <summary>
    ''' Replaces each dictionary key found in strContent with its value: all occurrences (count -1),
    ''' case-sensitive (Binary compare), in key enumeration order. A later key can also match text
    ''' inserted by an earlier value. A Nothing dictionary raises an error that goes to the handler.
    ''' </summary>
    Public Function ReplaceContentWithDictionary(ByVal strContent As String, ByVal dicList As Generic.Dictionary(Of String, String)) As String
        On Error GoTo L0

Dim strToReturn As String = strContent, o As Object


        For Each o In dicList.Keys
            strToReturn = Replace(strToReturn, o, dicList(o), , -1, CompareMethod.Binary)
        Next

        ReplaceContentWithDictionary = strToReturn

        Exit Function
L0: subGlobalErrorHandler(Err, Erl(), "Notifications.ReplaceContentWithDictionary")
    End Function

    ''' <summary>
    ''' Emails the project's manager after a member reports a timesheet, unless the setting is
    ''' NoNotifications. The chain stops quietly when the project name is empty, the project is not
    ''' found, the manager name is empty, the manager is not in the members list, or the manager has
    ''' no email.
    ''' </summary>
    Public Sub SendEmailNotificationToManagerWhenMemberReports(ByVal objTimeSheet As Object)
        On Error GoTo L0

Dim objProject As cProject
Dim objManager As cMember
Dim strProjectName As String = fNZ(objTimeSheet.ProjectValue, VariantType.Char, False), strManagerName As String = ""


        If objMySettings.intNotifyManagerWhenMemberReports <> enManagerNotificationMethod.NoNotifications Then
            If strProjectName <> "" Then
                objProject = GetProjectObjectFromName(strProjectName)
                If Not objProject Is Nothing Then
                    ' Reading the manager is wrapped in Resume Next so that a failure leaves
                    ' strManagerName as "" and the routine ends without a notification. Normal
                    ' error handling is restored right after.
                    On Error Resume Next
                    strManagerName = fNZ(objProject.Manager, VariantType.Char, False)
                    Err.Clear()
                    On Error GoTo L0
                    If strManagerName <> "" Then
                        If objMySettings.Members.dicList.ContainsKey(strManagerName) Then
                            objManager = objMySettings.Members.dicList(strManagerName)
                            If objManager.Email <> "" Then
                                ' Only the manager's address is passed, so the BCC part is empty.
                                ' blnInstant defaults to True, so the message is sent immediately.
                                EmailNotificationManager(enNotification.EmailManagerWhenMemberReports, objManager.Email, objTimeSheet)
                            End If
                        End If
                    End If
                End If
            End If
        End If

        objProject = Nothing
        objManager = Nothing

        Exit Sub
L0:
        subGlobalErrorHandler(Err, Erl(), "Notifications.SendEmailNotificationToManagerWhenMemberReports")
    End Sub

    ''' <summary>
    ''' Same lookup chain as the member-reports routine, gated by intNotifyManagerWhenMemberUpdates
    ''' and sending the member-updates notification.
    ''' </summary>
    Public Sub SendEmailNotificationToManagerWhenMemberUpdates(ByVal objTimeSheet As Object)
        On Error GoTo L0

Dim objProject As cProject
Dim objManager As cMember
Dim strProjectName As String = fNZ(objTimeSheet.ProjectValue, VariantType.Char, False), strManagerName As String = ""


        If objMySettings.intNotifyManagerWhenMemberUpdates <> enManagerNotificationMethod.NoNotifications Then
            If strProjectName <> "" Then
                objProject = GetProjectObjectFromName(strProjectName)
                If Not objProject Is Nothing Then
                    On Error Resume Next
                    strManagerName = fNZ(objProject.Manager, VariantType.Char, False)
                    Err.Clear()
                    On Error GoTo L0
                    If strManagerName <> "" Then
                        If objMySettings.Members.dicList.ContainsKey(strManagerName) Then
                            objManager = objMySettings.Members.dicList(strManagerName)
                            If objManager.Email <> "" Then
                                EmailNotificationManager(enNotification.EmailManagerWhenMemberUpdates, objManager.Email, objTimeSheet)
                            End If
                        End If
                    End If
                End If
            End If
        End If

        objProject = Nothing
        objManager = Nothing

        Exit Sub
L0:
        subGlobalErrorHandler(Err, Erl(), "Notifications.SendEmailNotificationToManagerWhenMemberUpdates")
    End Sub

    ''' <summary>
    ''' Same lookup chain, gated by the intNotifyManagerWhenMemberDeletes setting and sending the
    ''' report-withdrawn notification.
    ''' </summary>
    Public Sub SendEmailNotificationToManagerWhenReportIsWithdrawn(ByVal objTimeSheet As Object)
        On Error GoTo L0

Dim objProject As cProject
Dim objManager As cMember
Dim strProjectName As String = fNZ(objTimeSheet.ProjectValue, VariantType.Char, False), strManagerName As String = ""


        If objMySettings.intNotifyManagerWhenMemberDeletes <> enManagerNotificationMethod.NoNotifications Then
            If strProjectName <> "" Then
                objProject = GetProjectObjectFromName(strProjectName)
                If Not objProject Is Nothing Then
                    On Error Resume Next
                    strManagerName = fNZ(objProject.Manager, VariantType.Char, False)
                    Err.Clear()
                    On Error GoTo L0
                    If strManagerName <> "" Then
                        If objMySettings.Members.dicList.ContainsKey(strManagerName) Then
                            objManager = objMySettings.Members.dicList(strManagerName)
                            If objManager.Email <> "" Then
                                EmailNotificationManager(enNotification.EmailManagerWhenReportIsWithdrawn, objManager.Email, objTimeSheet)
                            End If
                        End If
                    End If
                End If
            End If
        End If

        objProject = Nothing
        objManager = Nothing

        Exit Sub
L0:
        subGlobalErrorHandler(Err, Erl(), "Notifications.SendEmailNotificationToManagerWhenReportIsWithdrawn")
    End Sub
End Module
