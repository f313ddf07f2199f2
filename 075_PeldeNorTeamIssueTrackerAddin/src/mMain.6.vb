' Turns Outlook items into help-desk ticket forms and offers a few shell commands for the add-in.
' A ticket is created as a post item of the custom ticket message class in the tickets draft
' folder. Its fields are written as user properties through subSetUserDefinedFieldValue, and the
' item is then shown to the user. The email-driven path first reads sender data through the RDO
' session in mRedemption, which must start successfully before any RDO call. Team-wide defaults
' come from the shared objTeamSettings object, and each routine sends errors to modErrorHandling
' along with its numbered line label.
Imports Microsoft.Office.Interop
Imports System.Reflection
Imports PeldeNor.TeamIssueTrackerHelper
Imports PeldeNor.TeamIssueTrackerHelper.mVariables
Imports PeldeNor.TeamIssueTrackerHelper.mOutlookCode
Imports PeldeNor.TeamIssueTrackerHelper.mTicketCode
Imports PeldeNor.TeamIssueTrackerHelper.mOutGoingEmails
Imports PeldeNor.TeamIssueTrackerHelper.mTasksCode
Imports PeldeNor.TeamIssueTrackerHelper.mSharePointDBCalls
Imports PeldeNor.TeamIssueTrackerHelper.mSharePointDBSchema
Imports PeldeNor.TeamIssueTrackerHelper.mPickContactsFromGAL
Imports Microsoft.Win32
Imports PeldeNor.TeamIssueTrackerHelper.mSharePoint
Imports PeldeNor.TeamIssueTrackerHelper.mCollaborationDocuments
Imports PeldeNor.TeamIssueTrackerHelper.mContacts
Imports PeldeNor.TeamIssueTrackerHelper.mGlobalFunctions
Imports PeldeNor.TeamIssueTrackerHelper.mFolderFiles
Imports PeldeNor.TeamIssueTrackerHelper.mCommonCodes
Imports PeldeNor.TeamIssueTrackerHelper.mLanguages
Imports PeldeNor.TeamIssueTrackerHelper.cTranslation
Imports PeldeNor.TeamIssueTrackerHelper.mGenericBodyAttachmentCopy
Imports vb = Microsoft.VisualBasic
Imports Outlook = Microsoft.Office.Interop.Outlook
Imports System.Windows.Interop
Imports Microsoft.Office.Interop.Outlook
Imports AddinExpress.OL
Imports AddinExpress.MSO

Partial Public Module mMain

    ''' <summary>
    ''' Builds a ticket from an email. The caller address is the first Reply-To SMTP address only if
    ''' reply recipients exist and intTakeCallerInfoFromReplyTo is nonzero; otherwise it is the
    ''' sender address. A looked-up contact replaces an empty name or address, or one containing
    ''' "/cn=recipients/cn". Technicians are merged from the default problem type (when both
    ''' defaults are set and intAutoAssignTechsProblem is on) and from the caller's company. Each
    ''' list is split on "/" and deduplicated by dictionary key, so "ann/bob" plus "bob/cy" yields
    ''' three entries. CONST_SELF is added when intAssignSelf is set, and due and response dates are
    ''' skipped when their schedule setting is 2.
    ''' </summary>
    Public Sub RaiseTicketFromEmail(objEmail As Object, SharePointListKey As String)
10:         On Error GoTo ErrorHandler
20:         Dim objRdoMail As Object = Nothing
30:         Dim objTicket As Outlook.PostItem = Nothing
40:         Dim objUserProperties As Outlook.UserProperties = Nothing
50:         Dim objContact As cContact = Nothing
60:         Dim strCallerEmail As String = ""
70:         Dim strCallerName As String = ""
80:         Dim blnHasCIDImages As Boolean
90:         Dim strEntryID As String = ""
100:        Dim strStoreID As String = ""
110:        Dim dtReceivedTime As Date
120:        Dim strSubject As String = ""
130:        Dim objAddressEntry As Object = Nothing
140:        If Not mRedemption.StartRdoSession() Then Exit Sub
150:        On Error Resume Next
160:        objRdoMail = mRedemption.objRdoSession.GetRDOObjectFromOutlookObject(objEmail)
170:        Err.Clear()
180:        On Error GoTo ErrorHandler
190:        If objRdoMail IsNot Nothing Then
200:            strCallerName = objRdoMail.SenderName
210:            If objRdoMail.ReplyRecipients.Count > 0 Then
220:                If objTeamSettings.intTakeCallerInfoFromReplyTo <> 0 Then
230:                    strCallerEmail = objRdoMail.ReplyRecipients(1).AddressEntry.SMTPAddress
240:                Else
250:                    strCallerEmail = objRdoMail.SenderEmailAddress
260:                End If
270:            Else
280:                strCallerEmail = objRdoMail.SenderEmailAddress
290:            End If
300:            strSubject = objRdoMail.Subject
310:            If strCallerEmail <> "" Then
320:                objAddressEntry = mRedemption.GetRDOAddressEntryFromSenderMail(strCallerEmail)
330:            Else
340:                objAddressEntry = objRdoMail.Sender
350:            End If
360:            If objAddressEntry IsNot Nothing Then
370:                objContact = GetContactInfoFromRDOAddressEntry(objAddressEntry)
380:            End If
390:            objAddressEntry = Nothing
400:            If strCallerEmail = "" Or InStr(LCase(strCallerEmail), "/cn=recipients/cn") > 0 Then
410:                If objContact IsNot Nothing Then
420:                    strCallerEmail = objContact.Email
430:                End If
440:            End If
450:            If strCallerName = "" Or InStr(LCase(strCallerName), "/cn=recipients/cn") > 0 Then
460:                If objContact IsNot Nothing Then
470:                    strCallerName = objContact.FullName
480:                End If
490:            End If
500:            If objTeamSettings.intProcessFromCompaniesListOnly <> 0 Then
510:                If objTeamSettings.dicCompanies.dicList.Count > 0 Then
520:                    If strCallerEmail <> "" Then
530:                        If Not IsEmailFromExistingDomain(strCallerEmail) Then
540:                            mPipes.PopupMessage(LANG_DOMAIN_NOT_ALLOWED, PRODUCTNAME)
550:                            GoTo CleanUp
570:                        End If
580:                    End If
590:                End If
600:            End If
610:        End If
620:        Dim objTechnicians As New cSingleList
630:        Dim objDraftFolder As Outlook.MAPIFolder = Nothing
640:        objDraftFolder = GetTITDraftFolder(eDraftFolder.Tickets)
650:        If objDraftFolder IsNot Nothing Then
660:            objTicket = CType(objDraftFolder.Items.Add(TIT_TICKET_MESSAGE_CLASSS), Outlook.PostItem)
670:            objUserProperties = objTicket.UserProperties
680:            objTicket.Subject = strSubject
690:            subSetUserDefinedFieldValue(objUserProperties, "Ticket.Mode", eTicketMode.FromEmail, VariantType.Integer, False, False)
700:            subSetUserDefinedFieldValue(objUserProperties, "Ticket.SharePointListKey", SharePointListKey, VariantType.String, False, False)
710:            subSetUserDefinedFieldValue(objUserProperties, "Ticket.CallerEmail", strCallerEmail, VariantType.String, False, False)
720:            subSetUserDefinedFieldValue(objUserProperties, "Ticket.CallerName", strCallerName, VariantType.String, False, False)
730:            strEntryID = objEmail.EntryID
740:            strStoreID = objEmail.Parent.StoreID
750:            dtReceivedTime = objEmail.ReceivedTime
760:            subSetUserDefinedFieldValue(objUserProperties, "Ticket.ProblemCategory", objTeamSettings.strDefaultProblemCategory, VariantType.String, False, False)
770:            subSetUserDefinedFieldValue(objUserProperties, "Ticket.ProblemType", objTeamSettings.strDefaultProblemType, VariantType.String, False, False)
780:            If objTeamSettings.strDefaultProblemCategory <> "" And objTeamSettings.strDefaultProblemType <> "" Then
790:                If objTeamSettings.intAutoAssignTechsProblem <> 0 Then
800:                    Dim strDefaultTechnicians As String = ""
810:                    strDefaultTechnicians = GetDefaultTechnicianForProblemType(objTeamSettings.strDefaultProblemCategory, objTeamSettings.strDefaultProblemType)
820:                    Dim arrDefaultTechnicians As Object
830:                    arrDefaultTechnicians = Split(strDefaultTechnicians, "/")
840:                    For Each strTechnician As String In arrDefaultTechnicians
850:                        If strTechnician <> "" Then
860:                            If Not objTechnicians.dicList.ContainsKey(strTechnician) Then
870:                                objTechnicians.dicList.Add(strTechnician, strTechnician)
880:                            End If
890:                        End If
900:                    Next
910:                End If
920:            End If
930:            subSetUserDefinedFieldValue(objUserProperties, "Ticket.Status", objTeamSettings.strDefaultProblemStatus, VariantType.String, False, False)
940:            If objTeamSettings.intDueDateSchedule <> 2 Then
950:                Dim dtDueDate As Date
960:                dtDueDate = GetDueDateAsPerPersonalChoice()
970:                subSetUserDefinedFieldValue(objUserProperties, "Ticket.DueDate", dtDueDate, VariantType.Date, False, False)
980:                subSetUserDefinedFieldValue(objUserProperties, "Ticket.DueDateS", DateToString(dtDueDate), VariantType.Date, False, False)
990:            End If
1000:           If objTeamSettings.intResponseDateSchedule <> 2 Then
1010:               Dim dtResponseDate As Date
1020:               dtResponseDate = GetResponseDateAsPerPersonalChoice()
1030:               subSetUserDefinedFieldValue(objUserProperties, "Ticket.ResponseDate", dtResponseDate, VariantType.Date, False, False)
1040:               subSetUserDefinedFieldValue(objUserProperties, "Ticket.ResponseDateS", DateToString(dtResponseDate), VariantType.String, False, False)
1050:           End If
1060:           subSetUserDefinedFieldValue(objUserProperties, "Ticket.OriginEmailStoreID", strStoreID, VariantType.String, False, False)
1070:           subSetUserDefinedFieldValue(objUserProperties, "Ticket.OriginEmailEntryID", strEntryID, VariantType.String, False, False)
1080:           subSetUserDefinedFieldValue(objUserProperties, "Ticket.ReceivedTimeS", DateToString(dtReceivedTime), VariantType.String, False, False)
1090:           subSetUserDefinedFieldValue(objUserProperties, "Ticket.ReceivedTime", dtReceivedTime, VariantType.Date, False, False)
1100:           If objContact IsNot Nothing Then
1110:               subSetUserDefinedFieldValue(objUserProperties, "Ticket.CallerAddress", objContact.BusinessAddress, VariantType.String, False, False)
1120:               subSetUserDefinedFieldValue(objUserProperties, "Ticket.CallerPhone", objContact.BusinessTelephoneNumber, VariantType.String, False, False)
1130:               subSetUserDefinedFieldValue(objUserProperties, "Ticket.CallerMobile", objContact.MobileTelephoneNumber, VariantType.String, False, False)
1140:               subSetUserDefinedFieldValue(objUserProperties, "Ticket.CallerCompany", objContact.Company, VariantType.String, False, False)
1150:               If objContact.Company <> "" Then
1160:                   If objTeamSettings.intAutoAssignTechsCompany <> 0 Then
1170:                       If objTeamSettings.dicCompanies.dicList.ContainsKey(objContact.Company) Then
1180:                           On Error Resume Next
1190:                           Dim objCompany As cCompany
1200:                           objCompany = objTeamSettings.dicCompanies.dicList(objContact.Company)
1210:                           Err.Clear()
1220:                           On Error GoTo ErrorHandler
1230:                           If objCompany IsNot Nothing Then
1240:                               If objCompany.Technicians <> "" Then
1250:                                   Dim arrCompanyTechnicians As Object
1260:                                   arrCompanyTechnicians = Split(objCompany.Technicians, "/")
1270:                                   For Each strCompanyTechnician As String In arrCompanyTechnicians
1280:                                       If strCompanyTechnician <> "" Then
1290:                                           If Not objTechnicians.dicList.ContainsKey(strCompanyTechnician) Then
1300:                                               objTechnicians.dicList.Add(strCompanyTechnician, strCompanyTechnician)
1310:                                           End If
1320:                                       End If
1330:                                   Next
1340:                               End If
1350:                           End If
1360:                           objCompany = Nothing
1370:                       End If
1380:                   End If
1390:               End If
1400:           End If
1410:           If objTeamSettings.intAssignSelf <> 0 Then
1420:               objTechnicians.dicList.Add(CONST_SELF, CONST_SELF)
1430:           End If
1440:           subSetUserDefinedFieldValue(objUserProperties, "Ticket.Technicians", objTechnicians.ToText("/"), VariantType.String, False, False)
1450:           CopyHTMLCIDImagesFromItemToItem(objEmail, objTicket, True, typHTMLBodyCopy.copyBOF, "", False, "", "", blnHasCIDImages)
1460:           If blnHasCIDImages Then
1470:               Dim objMovedTicket As Outlook.PostItem = Nothing
1480:               objTicket.Save()
1490:               objMovedTicket = MoveToDraftAndBackToOpenFolder(objTicket)
1500:               objMovedTicket.Display()
1510:               mRedemption.ReleaseCOM(objMovedTicket)
1520:               objMovedTicket = Nothing
1530:           Else
1540:               objTicket.Display()
1550:           End If
1560:           mRedemption.ReleaseCOM(objUserProperties)
1570:           objUserProperties = Nothing
1580:           mRedemption.ReleaseCOM(objTicket)
1590:           objTicket = Nothing
1600:           mRedemption.ReleaseCOM(objRdoMail)
1610:       End If
' Reached after normal completion, or from the domain check when intProcessFromCompaniesListOnly
' is set, the companies list is nonempty and the caller's domain is not in it. On that early path
' the popup has been shown and no ticket item was added to the draft folder. If wrapping the email
' as an RDO object failed, that error was cleared, and a ticket with empty caller and subject
' fields was still created before arriving here. When the copied body held CID images, the item
' displayed was the one returned by MoveToDraftAndBackToOpenFolder after a save, not the original
' item.
CleanUp:
1620:       objDraftFolder = Nothing
1630:       objRdoMail = Nothing
1640:       objContact = Nothing
1650:       objAddressEntry = Nothing
1660:       Exit Sub
' Any untrapped error jumps here, bypassing CleanUp, and is reported with Err, the numbered label
' from Erl and the name StandardTB.RaiseTicketFromEmail, which is the string to search for in
' error reports.
ErrorHandler:
1670:       modErrorHandling.subGlobalErrorHandler(Err, Erl, "StandardTB.RaiseTicketFromEmail", "")
    End Sub

    ''' <summary>
    ''' Opens a blank ticket for manual entry. It is a new item of the ticket message class in the
    ''' tickets draft folder, with an empty HTML body, mode NewTicket, and the received time taken
    ''' from the current clock in both string and date form. Nothing happens when the draft folder
    ''' cannot be found. Now is read twice, so the string and date fields can differ by the time
    ''' between the two calls.
    ''' </summary>
    Public Sub subGenerateNewEmptyTicket()
10:         On Error GoTo ErrorHandler
20:         Dim objTicket As Outlook.PostItem = Nothing
30:         Dim objUserProperties As Outlook.UserProperties = Nothing
40:         Dim objDraftFolder As Outlook.MAPIFolder = Nothing
50:         objDraftFolder = GetTITDraftFolder(eDraftFolder.Tickets)
60:         If objDraftFolder IsNot Nothing Then
70:             objTicket = CType(objDraftFolder.Items.Add(TIT_TICKET_MESSAGE_CLASSS), Outlook.PostItem)
80:             objUserProperties = objTicket.UserProperties
90:             objTicket.HTMLBody = ""
100:            subSetUserDefinedFieldValue(objUserProperties, "Ticket.Mode", eTicketMode.NewTicket, VariantType.Integer, False, False)
110:            subSetUserDefinedFieldValue(objUserProperties, "Ticket.ReceivedTimeS", DateToString(Now), VariantType.String, False, False)
120:            subSetUserDefinedFieldValue(objUserProperties, "Ticket.ReceivedTime", Now, VariantType.Date, False, False)
130:            objTicket.Display()
140:            mRedemption.ReleaseCOM(objUserProperties)
150:            objUserProperties = Nothing
160:            mRedemption.ReleaseCOM(objTicket)
170:            objTicket = Nothing
180:        End If
190:        Exit Sub
' Errors are reported with the numbered label from Erl under the name
' StandardTB.subGenerateNewEmptyTicket.
ErrorHandler:
200:        modErrorHandling.subGlobalErrorHandler(Err, Erl, "StandardTB.subGenerateNewEmptyTicket", "")
    End Sub

    ''' <summary>
    ''' Switches the active Outlook explorer to the requested draft folder, and does nothing when
    ''' GetTITDraftFolder returns Nothing. Failures while fetching the explorer or selecting the
    ''' folder are ignored under Resume Next, for example when Outlook has no open explorer window,
    ''' so the call returns quietly. The explorer reference is released explicitly only when
    ''' intOutlookVersion is above 14; for lower versions it is only set to Nothing.
    ''' </summary>
    Public Sub NavigateToDraftFolder(DraftFolder As eDraftFolder)
10:         On Error GoTo ErrorHandler
20:         Dim objExplorer As Object = Nothing
40:         Dim objFolder As Outlook.MAPIFolder = Nothing
50:         objFolder = GetTITDraftFolder(DraftFolder)
60:         If objFolder IsNot Nothing Then
70:             On Error Resume Next
80:             objExplorer = oua.ActiveExplorer()
90:             objExplorer.SelectFolder(objFolder)
100:            Err.Clear()
110:        End If
130:        objFolder = Nothing
140:        If intOutlookVersion > 14 Then mRedemption.ReleaseCOM(objExplorer)
150:        objExplorer = Nothing
160:        Exit Sub
' Only errors raised outside the Resume Next block, such as one from GetTITDraftFolder, arrive
' here under the name StandardTB.NavigateToDraftFolder.
ErrorHandler:
170:        modErrorHandling.subGlobalErrorHandler(Err, Erl, "StandardTB.NavigateToDraftFolder", "")
    End Sub

    ''' <summary>
    ''' Terminates the add-in's companion executables by process name, one
    ''' mFileHandling.KillAllProcesses call per name in the order listed. An error from any call
    ''' jumps to the handler, so the names after it are not processed.
    ''' </summary>
    Public Sub subKillAllTITProcesses()
10:         On Error GoTo ErrorHandler
20:         mFileHandling.KillAllProcesses("PeldeNor.TeamIssueTrackerClient")
30:         mFileHandling.KillAllProcesses("PeldeNor.TeamIssueTrackerAdmin")
40:         mFileHandling.KillAllProcesses("PeldeNor.TeamIssueTrackerOLAPManager")
50:         mFileHandling.KillAllProcesses("PeldeNor.TeamIssueTrackerOLAPStatistics")
60:         mFileHandling.KillAllProcesses("PeldeNor.TeamIssueTrackerProcess")
70:         Exit Sub
' Reported under StandardTB.subKillAllTITProcesses with the label of the call that failed.
ErrorHandler:
80:         modErrorHandling.subGlobalErrorHandler(Err, Erl, "StandardTB.subKillAllTITProcesses", "")
    End Sub

#Region "TIT Statusbar Code"
    ''' <summary>
    ''' Identifies sections of the admin settings. Values are implicit ordinals from 0
    ''' (SharePointSettingsList) to 16 (OutgoingAccount), so inserting or reordering members shifts
    ''' every later value, and any integer stored or passed elsewhere would then select a different
    ''' section.
    ''' </summary>
    Public Enum eAdminSections
        SharePointSettingsList
        OtherSettings
        ClientSettingsConnection
        SyncMode
        ProblemsList
        StausesList
        CustomLists
        TemplatesManager
        NotificationOptions
        MappingKB
        TechniciansList
        CustomFields
        ReplyTemplates
        ParentChildLists
        ServiceLevel
        CompaniesList
        OutgoingAccount

    End Enum
#End Region

    ''' <summary>
    ''' OpenTicketToEdit is 0 and AddToTicket is 1 by declaration order, so adding a member before
    ''' them changes the value each one carries.
    ''' </summary>
    Public Enum enTicketOpenAdd
        OpenTicketToEdit
        AddToTicket
    End Enum

End Module
