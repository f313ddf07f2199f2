' Serves one part of the ticket form: it takes the domain from an email string, builds the field
' list for related tickets, assigns technicians, calls per-technician calendar and task helpers,
' and composes reply drafts to the caller or to associated users. The technician and reply
' handlers share state held elsewhere in the partial class: AssignedTechnicians, objFields,
' objTeamSettings, TicketID and the data object returned by GetTicketDataObject. Each reply
' routine needs a TicketID above zero and otherwise only shows a popup. Most routines carry
' numbered line labels so that Erl() tells subGlobalErrorHandler which step failed, alongside the
' routine name string.
#Region "Imports"
Imports System.Data.SqlClient
Imports Microsoft.Office.Interop
Imports Microsoft.Office.Interop.Outlook
Imports Microsoft.Office.Core
Imports AddinExpress.MSO
Imports PeldeNor.IssueTrackerHelper
Imports System.Runtime.InteropServices
#End Region

Partial Public Class adxTicketForm
    Inherits AddinExpress.OL.ADXOlForm

#Region "Search and Open Ticket"
    ''' <summary>
    ''' Returns the trimmed text after the first "@", or an empty string when there is none. InStr
    ''' is 1-based, so for a 9-character string with "@" at position 4, Right takes 9 - 4 = 5
    ''' characters. With two "@" signs, everything after the first one is kept, including the second
    ''' "@". Under Resume Next a failing step leaves strDomain as it was instead of raising.
    ''' </summary>
    Public Function GetDomainNameFromEmail(ByVal strEmail As String) As String
10:
        On Error Resume Next
20:
        Dim intPos As Integer = 0
30:
        Dim strDomain As String = ""
40:
        intPos = InStr(strEmail, "@")
50:
        If intPos > 0 Then
60:
            strDomain = Strings.Right(strEmail, Len(strEmail) - intPos)
70:
        End If
80:
        ' Clears any error swallowed by Resume Next so it does not stay in the Err object the
        ' caller sees.
        Err.Clear()
90:
        Return Trim(strDomain)
    End Function
#End Region

#Region "Relations Tab"
    ''' <summary>
    ''' Builds the column list in a fixed order. "ID", "Attachments" and "Created" are used as they
    ''' are, and four names are mapped through GetSharePointFieldName. If a mapping call fails, the
    ''' handler logs it and the function ends without reaching Return, so the caller gets Nothing
    ''' rather than a partial list.
    ''' </summary>
    Private Function SelectedFields() As List(Of String)
10:
        Dim Fields As New List(Of String)
        Dim strField As String = ""
20:
        On Error GoTo ErrorHandler
30:
        Fields.Add("ID")
40:
        Fields.Add("Attachments")
50:
        Fields.Add(GetSharePointFieldName("Subject"))
60:
        Fields.Add(GetSharePointFieldName("AssignTo"))
70:
        Fields.Add(GetSharePointFieldName("DueDate"))
80:
        Fields.Add(GetSharePointFieldName("Resolved"))
90:
        Fields.Add("Created")
100:
        Return Fields
ErrorHandler:
120:
        subGlobalErrorHandler(Err, Erl(), "TicketForm.SelectedFields", "")
    End Function

    Private Sub cboCasesRelatedTab_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboCasesRelatedTab.SelectedIndexChanged
        If blnJustLoaded Then Exit Sub

    End Sub

    ''' <summary>
    ''' Reads a ticket ID from the Tag of the single selected row in lvCallerCases. With no row or
    ''' several rows selected, or with a Tag that is not numeric, the ID stays 0 and the guarded
    ''' block is skipped.
    ''' </summary>
    Private Sub OpenTicket()
10:
        On Error GoTo ErrorHandler
20:
        If lvCallerCases.SelectedItems.Count = 1 Then
30:
            Dim lvi As ListViewItem = lvCallerCases.SelectedItems.Item(0)
40:
            If lvi IsNot Nothing Then
50:
                Dim intTicketID As Integer = 0
60:
                ' IsNumeric guards the implicit conversion of the Object Tag to Integer, so text
                ' or an empty Tag cannot raise a cast error here.
                If IsNumeric(lvi.Tag) Then
70:
                    intTicketID = lvi.Tag
80:
                End If
90:
                If intTicketID > 0 Then
100:

110:

                End If
120:
            End If
130:
        End If
140:
        Exit Sub
ErrorHandler:
150:
        subGlobalErrorHandler(Err, Erl(), "adxTicketForm.OpenTicket", "")
    End Sub

    ''' <summary>
    ''' A double-click goes to OpenTicket, which checks the selection count itself.
    ''' </summary>
    Private Sub lvCallerCases_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvCallerCases.DoubleClick
        OpenTicket()
    End Sub
#End Region

#Region "Tab Page Click"
    ''' <summary>
    ''' Each tab change calls LoadDataInFormTab with the page that has just been selected.
    ''' </summary>
    Private Sub tabMain_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tabMain.SelectedIndexChanged
        LoadDataInFormTab(tabMain.SelectedTab)
    End Sub
#End Region

#Region "Choice of Technicians"
    ''' <summary>
    ''' Shows frmChooseAgents seeded with the names already in lbTechnicians. On OK with a non-empty
    ''' result, the list box and AssignedTechnicians are filled from the returned names; an empty
    ''' result only calls RemoveExistingTechsFromList. In both OK cases the Technicians and
    ''' Technicians2 user fields are written to objFields, and Status is written too when anyone is
    ''' assigned. Cancel changes nothing.
    ''' </summary>
    Private Sub cmdChooseTechniciansFromList_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdChooseTechniciansFromList.Click
10:
        On Error GoTo ErrorHandler
20:
        Dim strTechnicians As String
30:
        Dim CurrentTechs As cSingleList
        CurrentTechs = New cSingleList
40:
        Dim strTech As String
50:
60:
        If lbTechnicians.Items.Count > 0 Then
70:
            ' For Each assigns every item to a String variable, so each list box item must convert
            ' to String. Duplicates are dropped because the dictionary uses the name as both key
            ' and value.
            For Each strTech In lbTechnicians.Items
80:
                If CurrentTechs.dicList.ContainsKey(strTech) = False Then
90:
                    CurrentTechs.dicList.Add(strTech, strTech)
100:
                End If
110:
            Next
120:
        End If
130:
        Dim objDlgResult As DialogResult = DialogResult.Cancel
140:
        Dim frmFormForm As New frmChooseAgents
150:
        frmFormForm.TechniciansList = CurrentTechs
160:
        ' ShowDialog blocks until the dialog closes, and only DialogResult.OK leads to any change.
        objDlgResult = frmFormForm.ShowDialog
170:
        If objDlgResult = DialogResult.OK Then
180:
            If Not frmFormForm Is Nothing Then
190:
                strTechnicians = frmFormForm.strTechnicians
200:
                If strTechnicians <> "" Then
210:
                    Dim newTechs As cSingleList = New cSingleList
220:
                    ' FromString parses the dialog string into newTechs. If it yields no entries,
                    ' the list box and assignments stay as they were, but the user fields below
                    ' are still rewritten from the current AssignedTechnicians.
                    newTechs.FromString(strTechnicians)
230:
                    If newTechs.dicList.Count > 0 Then
240:
                        ' RemoveExistingTechsFromList runs before any chosen name is added, so the
                        ' Contains check below tests against the list that this call leaves.
                        RemoveExistingTechsFromList()
250:
                        CurrentTechs.dicList.Clear()
260:
                        Dim strTech2 As String
270:
                        For Each strTech2 In newTechs.dicList.Values
280:
                            If lbTechnicians.Items.Contains(strTech2) = False Then
290:
                                lbTechnicians.Items.Add(strTech2)
300:
                            End If
310:
                            ' Every chosen name appears in the list box, but it enters
                            ' AssignedTechnicians only when objTeamSettings.dicTechnicians holds
                            ' its lower-cased form. The entry is stored under the lower-cased
                            ' cTechnician.Name, so later key checks depend on lower case.
                            If AssignedTechnicians.dicList.ContainsKey(LCase(strTech2)) = False Then
320:

330:
                                If objTeamSettings.dicTechnicians.dicList.ContainsKey(LCase(strTech2)) Then
340:
                                    Dim objTec As cTechnician = objTeamSettings.dicTechnicians.dicList.Item(LCase(strTech2))
350:
                                    AssignedTechnicians.dicList.Add(LCase(objTec.Name), objTec)
360:
                                End If
370:
                            End If
380:
                        Next
390:
                    End If
400:
                Else
410:
                    RemoveExistingTechsFromList()
420:
                End If
430:
                ' Technicians receives the assigned names and Technicians2 receives the
                ' name-and-email form. Both are written even when AssignedTechnicians is empty.
                subSetUserDefinedFieldValue(objFields, "Ticket.Technicians", AssignedTechnicians.Names, VariantType.String, False, False)
440:
                subSetUserDefinedFieldValue(objFields, "Ticket.Technicians2", AssignedTechnicians.ToNameEmailList, VariantType.String, False, False)
450:
                ' Status moves to the team's status for newly assigned cases only when at least
                ' one technician is assigned; an empty assignment leaves it untouched.
                If AssignedTechnicians.dicList.Count > 0 Then
460:
                    subSetUserDefinedFieldValue(objFields, "Ticket.Status", objTeamSettings.strStatusForNewlyAssignedCase, VariantType.String, False, False)
470:
                End If
480:
            End If
490:
        End If
500:
        frmFormForm = Nothing
510:
        Exit Sub
ErrorHandler:
520:
        subGlobalErrorHandler(Err, Erl(), "adxTicketForm.cmdChooseTechniciansFromList_Click", "")
    End Sub

    ''' <summary>
    ''' Calls AddDueDateAppointmentInTechnicianPersonalCalendar once per assigned technician,
    ''' passing the prefix text box value, the current ticket data and the trimmed technician name.
    ''' Nothing is called when AssignedTechnicians is Nothing or empty, or when GetTicketDataObject
    ''' returns Nothing.
    ''' </summary>
    Private Sub cbAddDueDateTechnician_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbAddDueDateTechnician.Click
10:
        On Error GoTo ErrorHandler
20:
        If AssignedTechnicians Is Nothing Then
            Exit Sub
        End If
30:
        If AssignedTechnicians.dicList.Count > 0 Then
40:
            Dim dic As cDataEmpty = Nothing
50:
            dic = GetTicketDataObject()
60:
            If dic IsNot Nothing Then
70:
                Dim objTec As IssueTrackerHelper.cTechnician
                For Each objTec In AssignedTechnicians.dicList.Values
80:
                    AddDueDateAppointmentInTechnicianPersonalCalendar(txtPrefix.Text, dic, Trim(objTec.Name), True)
90:
                Next
100:
            End If
110:
            dic = Nothing
120:
        End If
130:
        Exit Sub
ErrorHandler:
140:
        subGlobalErrorHandler(Err, Erl(), "adxTicketForm.cbAddDueDateTechnician.Click", "")
    End Sub

    ''' <summary>
    ''' Uses the same guards and loop as the due-date handler, but calls AddTaskInTechnicianMailbox
    ''' once per assigned technician.
    ''' </summary>
    Private Sub cbAddTaskTechnician_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbAddTaskTechnician.Click
10:
        On Error GoTo ErrorHandler
20:
        If AssignedTechnicians Is Nothing Then
            Exit Sub
        End If
30:
        If AssignedTechnicians.dicList.Count > 0 Then
40:
            Dim dic As cDataEmpty = Nothing
50:
            dic = GetTicketDataObject()
60:
            If dic IsNot Nothing Then
70:
                Dim objTec As cTechnician
                For Each objTec In AssignedTechnicians.dicList.Values
80:
                    AddTaskInTechnicianMailbox(txtPrefix.Text, dic, Trim(objTec.Name), True)
90:
                Next
100:
            End If
110:
            dic = Nothing
120:
        End If
130:
        Exit Sub
ErrorHandler:
140:
        subGlobalErrorHandler(Err, Erl(), "adxTicketForm.cbAddTaskTechnician.Click", "")
    End Sub
#End Region

#Region "Reply to Associated Users Fields"
    ''' <summary>
    ''' Builds an HTML draft whose only recipients are the ticket's associated users in CC. Its body
    ''' comes from the TemplateEmailReply template filled by ReplacePlaceHolderVariables. When the
    ''' associated-users text is blank no item is created. With TicketID at 0 the user gets the
    ''' feature-after-raise message instead.
    ''' </summary>
    Private Sub ReplyToAssociatedUsers()
10:
        On Error GoTo ErrorHandler
20:
        If TicketID > 0 Then
30:
            Dim dicData As cDataEmpty = Nothing
40:
            dicData = GetTicketDataObject()
50:
            If dicData IsNot Nothing Then
60:
                Dim strCaseID As String = ""
70:
                strCaseID = GetPrefixCodeAndID(TicketID, objSelectedConfigureList.PrefixCode, True)
80:
                Dim subject As String = "Re: " & dicData.strLocalSubject
90:
                If InStr(subject, "") = 0 Then
100:
                    subject &= strCaseID
110:
                End If
                Dim strCC As String = ""
                strCC = Trim(dicData.strLocalAssociatedUsers)
130:
                If strCC <> "" Then
140:
                    Dim objNewMail As Object = oua.CreateItem(OlItemType.olMailItem)
150:
                    With objNewMail
160:
                        .BodyFormat = OlBodyFormat.olFormatHTML
170:
                        .HTMLBody = dicData.ReplacePlaceHolderVariables(objTeamSettings.ReplyTemplates.GetValue("TemplateEmailReply"))
180:
                        .Subject = subject
                        .CC = strCC
200:
                        ' intAccountOutgoingMails picks the sender. A value of 1 uses the team's
                        ' common account when one is set, 2 uses the ticket's stored "To" value
                        ' when it is present and non-empty, and any other value leaves Outlook's
                        ' default sender.
                        If objTeamSettings.intAccountOutgoingMails = 1 Then
210:
                            If objTeamSettings.strCommonAccount <> "" Then
220:
                                .SentOnBehalfOfName = objTeamSettings.strCommonAccount
230:
                            End If
240:
                        ElseIf objTeamSettings.intAccountOutgoingMails = 2 Then
250:
                            If dicData.dicList.ContainsKey("To") Then
260:
                                Dim strSentOnBehalfOfName As String = ""
270:
                                strSentOnBehalfOfName = dicData.dicList("To")
280:
                                If strSentOnBehalfOfName <> "" Then
290:
                                    .SentOnBehalfOfName = strSentOnBehalfOfName
300:
                                End If
310:
                            End If
320:
                        End If
330:
                        ' Display opens the draft for the user to edit and send; nothing is sent
                        ' by this code.
                        .Display()
340:
                    End With
                End If
350:
            End If
360:
            dicData = Nothing
370:
        Else
380:
            PopupMessage(LANG_FEATURE_WORK_AFTER_TICKET_RAISED, "PeldeNor Issue Tracker")
390:
        End If
400:
        Exit Sub
ErrorHandler:
410:
        subGlobalErrorHandler(Err, Erl(), "adxTicketForm.ReplyToAssociatedUsers", "")
    End Sub

    ''' <summary>
    ''' Opens a reply to the caller's email address, with the associated users in CC when there are
    ''' any; no draft is made when the caller email is empty. After the template body is set, the
    ''' False branch replaces it with GetHeaderReply's output. The True branch passes the mail and
    ''' an inline header to SetEmailWithTicketBodyFromID.
    ''' </summary>
    Private Sub ReplyToCaller(ByVal blnIncludeCaseInfo As Boolean)
10:
        On Error GoTo ErrorHandler
20:
        If TicketID > 0 Then
30:
            Dim dic As cDataEmpty = Nothing
40:
            dic = GetTicketDataObject()
50:
            If dic IsNot Nothing Then
60:
                Dim strCaseID As String = ""
70:
                strCaseID = GetPrefixCodeAndID(TicketID, objSelectedConfigureList.PrefixCode, True)
80:
                Dim Subject As String = "Re: " & dic.strLocalSubject
90:
                ' The case ID is appended directly after the subject only when the subject does
                ' not already contain it, so a subject that already includes the ID is left as it
                ' is. An empty case ID makes InStr return 1, so nothing is appended.
                If InStr(Subject, strCaseID) = 0 Then
100:
                    Subject &= strCaseID
110:
                End If
120:
                Dim strRecipient As String = dic.strLocalCallerEmail
130:
                Dim strCC As String = ""
140:
                strCC = dic.strLocalAssociatedUsers
150:
                If strRecipient <> "" Then
160:
                    Dim HTMLBody As String = ""
170:
                    Dim objNewMailItem As Object = Nothing
180:
                    Dim objNewMail As Object = oua.CreateItem(OlItemType.olMailItem)
190:
                    With objNewMail
200:
                        .BodyFormat = OlBodyFormat.olFormatHTML
210:
                        .HTMLBody = dic.ReplacePlaceHolderVariables(objTeamSettings.ReplyTemplates.GetValue("TemplateEmailReply"))
220:
                        .Subject = Subject
230:
                        .To = strRecipient
240:
                        If strCC <> "" Then
250:
                            .CC = strCC
260:
                        End If
270:
                        If objTeamSettings.intAccountOutgoingMails = 1 Then
280:
                            If objTeamSettings.strCommonAccount <> "" Then
290:
                                .SentOnBehalfOfName = objTeamSettings.strCommonAccount
300:
                            End If
310:
                        ElseIf objTeamSettings.intAccountOutgoingMails = 2 Then
320:
                            If dic.dicList.ContainsKey("To") Then
330:
                                Dim strSentOnBehalfOfName As String = ""
340:
                                strSentOnBehalfOfName = dic.dicList("To")
350:
                                If strSentOnBehalfOfName <> "" Then
360:
                                    .SentOnBehalfOfName = strSentOnBehalfOfName
370:
                                End If
380:
                            End If
390:
                        End If
400:
                        If blnIncludeCaseInfo Then
410:
                            HTMLBody = GetHeaderReplyInline(dic.strLocalCallerName, False)
420:
                            objNewMailItem = SetEmailWithTicketBodyFromID(objNewMail, TicketID, HTMLBody)
430:
                        Else
440:
                            HTMLBody = GetHeaderReply(dic.strLocalCallerName, True)
450:
                            .HTMLBody = HTMLBody
460:
                        End If
470:
                        ' When SetEmailWithTicketBodyFromID returns an item, that item is
                        ' displayed instead of objNewMail. A Nothing result, and the False branch,
                        ' fall back to displaying objNewMail.
                        If Not objNewMailItem Is Nothing Then
480:
                            objNewMailItem.Display()
490:
                        Else
500:
                            .Display()
510:
                        End If
520:
                    End With
                End If
530:
            End If
540:
            dic = Nothing
550:
        Else
560:
            PopupMessage(LANG_FEATURE_WORK_AFTER_TICKET_RAISED, "PeldeNor Issue Tracker")
570:
        End If
580:
        Exit Sub
ErrorHandler:
590:
        subGlobalErrorHandler(Err, Erl(), "adxTicketForm.ReplyToCaller", "")
    End Sub

    ''' <summary>
    ''' Follows the same flow as ReplyToCaller without the header branch. The draft keeps the
    ''' TemplateEmailReply body, filled by ReplacePlaceHolderVariables2 rather than
    ''' ReplacePlaceHolderVariables, and it is always displayed directly.
    ''' </summary>
    Private Sub ReplyToCallerUsingTemplate()
10:
        On Error GoTo ErrorHandler
20:
        If TicketID > 0 Then
30:
            Dim dic As cDataEmpty = Nothing
40:
            dic = GetTicketDataObject()
50:
            If dic IsNot Nothing Then
60:
                Dim strCaseID As String = ""
70:
                strCaseID = GetPrefixCodeAndID(TicketID, objSelectedConfigureList.PrefixCode, True)
80:
                Dim Subject As String = "Re: " & dic.strLocalSubject
90:
                If InStr(Subject, strCaseID) = 0 Then
100:
                    Subject &= strCaseID
110:
                End If
120:
                Dim strRecipient As String = dic.strLocalCallerEmail
                Dim strCC As String = ""
                strCC = dic.strLocalAssociatedUsers
130:
                If strRecipient <> "" Then
140:
                    Dim objNewMail As Object = oua.CreateItem(OlItemType.olMailItem)
150:
                    With objNewMail
160:
                        .BodyFormat = OlBodyFormat.olFormatHTML
170:
                        .HTMLBody = dic.ReplacePlaceHolderVariables2(objTeamSettings.ReplyTemplates.GetValue("TemplateEmailReply"))
180:
                        .Subject = Subject
190:
                        .To = strRecipient
                        If strCC <> "" Then
                            .CC = strCC
                        End If
200:
                        If objTeamSettings.intAccountOutgoingMails = 1 Then
210:
                            If objTeamSettings.strCommonAccount <> "" Then
220:
                                .SentOnBehalfOfName = objTeamSettings.strCommonAccount
230:
                            End If
240:
                        ElseIf objTeamSettings.intAccountOutgoingMails = 2 Then
250:
                            If dic.dicList.ContainsKey("To") Then
260:
                                Dim strSentOnBehalfOfName As String = ""
270:
                                strSentOnBehalfOfName = dic.dicList("To")
280:
                                If strSentOnBehalfOfName <> "" Then
290:
                                    .SentOnBehalfOfName = strSentOnBehalfOfName
300:
                                End If
310:
                            End If
320:
                        End If
330:
                        .Display()
340:
                    End With
                End If
350:
            End If
360:
            dic = Nothing
370:
        Else
380:
            PopupMessage(LANG_FEATURE_WORK_AFTER_TICKET_RAISED, "PeldeNor Issue Tracker")
390:
        End If
400:
        Exit Sub
ErrorHandler:
410:
        subGlobalErrorHandler(Err, Erl(), "adxTicketForm.ReplyToCallerUsingTemplate", "")
    End Sub

    ''' <summary>
    ''' The Email Caller button uses the template-based reply, not ReplyToCaller.
    ''' </summary>
    Private Sub cbEmailCaller_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbEmailCaller.Click
        ReplyToCallerUsingTemplate()
    End Sub
#End Region

End Class
