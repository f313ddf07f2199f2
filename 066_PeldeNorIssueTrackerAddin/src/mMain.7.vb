' Turns Outlook items into issue-tracker tickets and supports the related toolbar actions. A
' received email, or nothing at all, becomes a new ticket PostItem in the draft folder returned by
' GetTITDraftFolder. The ticket's details are stored as user properties through
' subSetUserDefinedFieldValue. RaiseTicketFromEmail needs StartRdoSession to succeed first so that
' the shared objRdoSession can wrap the email, and it reads its options from the shared
' objTeamSettings. Other routines move the active explorer to a draft folder and end the helper
' processes. Each routine sends runtime errors, with the numeric line label from Erl, to
' subGlobalErrorHandler.
Imports PeldeNor.IssueTrackerHelper
Imports Outlook = Microsoft.Office.Interop.Outlook

Partial Public Module mMain
    ''' <summary>
    ''' Works out the caller from the RDO copy of the email. The reply-to address is used only if
    ''' the setting asks for it and a reply recipient exists; otherwise the sender address is used.
    ''' An empty address, or one containing "/cn=recipients/cn" (Exchange form), is replaced from
    ''' the resolved contact. If the RDO wrap fails, olItem is Nothing and a ticket is still built,
    ''' with empty caller, subject and associated users. Technician names from the problem-type
    ''' default and from the company are merged into oSingleList without duplicates. For example,
    ''' "A//B" and "B/C" give A, B and C, because empty pieces are skipped.
    ''' </summary>
    Public Sub RaiseTicketFromEmail(ByVal objEmail As Object, ByVal SharePointListKey As String)
        ' Is False until the CopyHTMLCIDImagesFromItemToItem call. Its value after that call
        ' decides whether the ticket is saved and moved before display, or only displayed.
        Dim bolHasErrors As Boolean   ' declared here, EXPLICITELY created in CopyHTMLCIDImagesFromItemToItem
10:     On Error GoTo ErrorHandler
20:     Dim olItem As Object = Nothing
30:     Dim olTicket As Outlook.PostItem = Nothing
40:     Dim olTicketUserProperties As Outlook.UserProperties = Nothing
50:     Dim oContact As cContact = Nothing
60:     Dim strCallerEmail As String = ""
70:     Dim strCallerName As String = ""
80:     Dim strAssociatedUsers As String = ""
100:    Dim strOriginEmailEntryID As String = ""
110:    Dim strOriginEmailStoreID As String = ""
120:    Dim dReceivedTime As Date
130:    Dim strSubject As String = ""
140:    Dim oRDOAddEntry As Object = Nothing

150:    If StartRdoSession() = False Then Exit Sub

160:    On Error Resume Next

170:    olItem = objRdoSession.GetRDOObjectFromOutlookObject(objEmail)

180:    Err.Clear()

190:    On Error GoTo ErrorHandler

200:    If olItem IsNot Nothing Then
210:        If objTeamSettings.intAssumeCCRecipientsAsAssociatedUsers Then
220:            GetCCUsers(olItem, strAssociatedUsers)
230:        End If
240:        strCallerName = olItem.SenderName
250:        If (olItem.ReplyRecipients.Count > 0) Then
260:            If objTeamSettings.intTakeCallerInfoFromReplyTo Then
270:                strCallerEmail = olItem.ReplyRecipients(1).AddressEntry.SMTPAddress
280:            Else
290:                strCallerEmail = olItem.SenderEmailAddress
300:            End If
310:        Else
320:            strCallerEmail = olItem.SenderEmailAddress
330:        End If

340:        strSubject = olItem.Subject

350:        If strCallerEmail <> "" Then
360:            oRDOAddEntry = GetRDOAddressEntryFromSenderMail(strCallerEmail)
370:        Else
380:            oRDOAddEntry = olItem.Sender ' Here we will be with a EX , SMTP AddressEntry
390:        End If

400:        If oRDOAddEntry IsNot Nothing Then
410:            oContact = GetContactInfoFromRDOAddressEntry(oRDOAddEntry)
420:        End If

430:        oRDOAddEntry = Nothing

            ' Test fo determine if from email is invalid
440:        If strCallerEmail = "" Or InStr(LCase(strCallerEmail), "/cn=recipients/cn") > 0 Then
450:            If oContact IsNot Nothing Then
460:                strCallerEmail = oContact.Email
470:            End If
480:        End If

            ' Test fo determine if from name is invalid
490:        If strCallerName = "" Or InStr(LCase(strCallerName), "/cn=recipients/cn") > 0 Then
500:            If oContact IsNot Nothing Then
510:                strCallerName = oContact.FullName
520:            End If
530:        End If

540:        If objTeamSettings.intProcessFromCompaniesListOnly Then
550:            If objTeamSettings.dicCompanies.dicList.Count > 0 Then
560:                If strCallerEmail <> "" Then
570:                    If IsEmailFromExistingDomain(strCallerEmail) = False Then
580:                        PopupMessage(LANG_DOMAIN_NOT_ALLOWED, "PeldeNor Issue Tracker")
590:                        GoTo CleanUp
610:                    End If
620:                End If
630:            End If
640:        End If
650:    End If

660:    Dim oSingleList As New cSingleList

670:    Dim oDraftFolder As Outlook.MAPIFolder = Nothing
680:    oDraftFolder = GetTITDraftFolder(eDraftFolder.TITDrft)
690:    If oDraftFolder IsNot Nothing Then
700:        olTicket = oDraftFolder.Items.Add(TIT_TICKET_MESSAGE_CLASSS)
710:        olTicketUserProperties = olTicket.UserProperties ' Gets the user fields
720:        olTicket.Subject = strSubject
730:        subSetUserDefinedFieldValue(olTicketUserProperties, "Ticket.Mode", eTicketMode.RaisedFromEmail, VariantType.Integer, False, False)
740:        subSetUserDefinedFieldValue(olTicketUserProperties, "Ticket.SharePointListKey", SharePointListKey, VariantType.String, False, False)
750:        subSetUserDefinedFieldValue(olTicketUserProperties, "Ticket.CallerEmail", strCallerEmail, VariantType.String, False, False)
760:        subSetUserDefinedFieldValue(olTicketUserProperties, "Ticket.CallerName", strCallerName, VariantType.String, False, False)
770:        subSetUserDefinedFieldValue(olTicketUserProperties, "Ticket.AssociatedUsers", strAssociatedUsers, VariantType.String, False, False)
780:        subSetUserDefinedFieldValue(olTicketUserProperties, "Ticket.Status", objTeamSettings.strStatusForNewCase, VariantType.String, False, False)

790:        strOriginEmailEntryID = objEmail.EntryID
800:        strOriginEmailStoreID = objEmail.Parent.StoreID
810:        dReceivedTime = objEmail.ReceivedTime

820:        subSetUserDefinedFieldValue(olTicketUserProperties, "Ticket.ProblemCategory", objTeamSettings.strDefaultProblemCategory, VariantType.String, False, False)
830:        subSetUserDefinedFieldValue(olTicketUserProperties, "Ticket.ProblemType", objTeamSettings.strDefaultProblemType, VariantType.String, False, False)
840:        If objTeamSettings.strDefaultProblemCategory <> "" And objTeamSettings.strDefaultProblemType <> "" Then
850:            If objTeamSettings.intAutoAssignTechsProblem Then
860:                Dim strTech As String = ""
870:                strTech = GetDefaultTechnicianForProblemType(objTeamSettings.strDefaultProblemCategory, objTeamSettings.strDefaultProblemType)
890:                Dim vTechnicians As Object = Split(strTech, "/")
900:                For Each strOneTech As String In vTechnicians
910:                    If strOneTech <> "" Then
920:                        If Not oSingleList.dicList.ContainsKey(strOneTech) Then
930:                            oSingleList.dicList.Add(strOneTech, strOneTech)
940:                        End If
950:                    End If
960:                Next
970:            End If
980:        End If

990:        subSetUserDefinedFieldValue(olTicketUserProperties, "Ticket.Status", objTeamSettings.strStatusForNewCase, VariantType.String, False, False) ' Must Set Because Above method
1000:       If objTeamSettings.intDueDateSchedule <> 2 Then
1010:           Dim dDefaultDueDate As Date
1020:           dDefaultDueDate = GetDueDateAsPerPersonalChoice()
1030:           subSetUserDefinedFieldValue(olTicketUserProperties, "Ticket.DueDate", dDefaultDueDate, VariantType.Date, False, False)
1040:           subSetUserDefinedFieldValue(olTicketUserProperties, "Ticket.DueDateS", DateToString(dDefaultDueDate), VariantType.String, False, False)
1050:       End If
1060:       If objTeamSettings.intResponseDateSchedule <> 2 Then
1070:           Dim dDefaultResponseDate As Date
1080:           dDefaultResponseDate = GetResponseDateAsPerPersonalChoice()
1090:           subSetUserDefinedFieldValue(olTicketUserProperties, "Ticket.ResponseDate", dDefaultResponseDate, VariantType.Date, False, False)
1100:           subSetUserDefinedFieldValue(olTicketUserProperties, "Ticket.ResponseDateS", DateToString(dDefaultResponseDate), VariantType.String, False, False)
1110:       End If
1120:       subSetUserDefinedFieldValue(olTicketUserProperties, "Ticket.OriginEmailStoreID", strOriginEmailStoreID, VariantType.String, False, False)
1130:       subSetUserDefinedFieldValue(olTicketUserProperties, "Ticket.OriginEmailEntryID", strOriginEmailEntryID, VariantType.String, False, False)
1140:       subSetUserDefinedFieldValue(olTicketUserProperties, "Ticket.ReceivedTimeS", DateToString(dReceivedTime), VariantType.String, False, False)
1150:       subSetUserDefinedFieldValue(olTicketUserProperties, "Ticket.ReceivedTime", dReceivedTime, VariantType.Date, False, False)

1160:       If oContact IsNot Nothing Then
1170:           Dim strTel, strMobile As String
1190:           strTel = oContact.BusinessTelephoneNumber
1200:           strMobile = oContact.MobileTelephoneNumber
1210:           subSetUserDefinedFieldValue(olTicketUserProperties, "Ticket.CallerAddress", oContact.BusinessAddress, VariantType.String, False, False)
1220:           subSetUserDefinedFieldValue(olTicketUserProperties, "Ticket.CallerPhone", strTel, VariantType.String, False, False)
1230:           subSetUserDefinedFieldValue(olTicketUserProperties, "Ticket.CallerMobile", strMobile, VariantType.String, False, False)
1240:           subSetUserDefinedFieldValue(olTicketUserProperties, "Ticket.CallerCompany", oContact.Company, VariantType.String, False, False)
1250:           If oContact.Company <> "" Then
1260:               If objTeamSettings.intAutoAssignTechsCompany Then
1270:                   If objTeamSettings.dicCompanies.dicList.ContainsKey(oContact.Company) Then
1280:                       On Error Resume Next
1300:                       Dim oCpy As cCompany = objTeamSettings.dicCompanies.dicList(oContact.Company)
1310:                       Err.Clear()
1320:                       On Error GoTo ErrorHandler
1330:                       If oCpy IsNot Nothing Then
1340:                           If oCpy.Technicians <> "" Then
1360:                               Dim vTechnicians As Object = Split(oCpy.Technicians, "/")
1370:                               For Each strOneTech As String In vTechnicians
1380:                                   If strOneTech <> "" Then
1390:                                       If Not oSingleList.dicList.ContainsKey(strOneTech) Then
1400:                                           oSingleList.dicList.Add(strOneTech, strOneTech)
1410:                                       End If
1420:                                   End If
1430:                               Next
1440:                           End If
1450:                       End If
1460:                       oCpy = Nothing
1470:                   End If
1480:               End If
1490:           End If
1500:       End If

1510:       If objTeamSettings.intAssignSelf Then ' Assign self
1520:           oSingleList.dicList.Add(CONST_SELF, CONST_SELF)
1530:       End If

1540:       subSetUserDefinedFieldValue(olTicketUserProperties, "Ticket.Technicians", oSingleList.ToString2("/"), VariantType.String, False, False)

1550:       If oSingleList.dicList.Count > 0 Then
1560:           subSetUserDefinedFieldValue(olTicketUserProperties, "Ticket.Status", objTeamSettings.strStatusForNewlyAssignedCase, VariantType.String, False, False)
1570:       End If

1580:       CopyHTMLCIDImagesFromItemToItem(objEmail, olTicket, True, typHTMLBodyCopy.eRemoveImages, "", False, "", "", bolHasErrors)

1590:       If bolHasErrors Then ' If process went OK
1600:           Dim olOpenDraft As Outlook.PostItem = Nothing
1610:           olTicket.Save()
1620:           olOpenDraft = MoveToDraftAndBackToOpenFolder(olTicket)
1630:           If olOpenDraft IsNot Nothing Then
1640:               olOpenDraft.Display()
1650:               ReleaseCOM(olOpenDraft)
1660:               olOpenDraft = Nothing
1670:           Else
1680:               olTicket.Display()
1690:           End If
1700:       Else    ' If process encountered errors
1710:           olTicket.Display()
1720:       End If

1730:       ReleaseCOM(olTicketUserProperties)
1740:       olTicketUserProperties = Nothing
1750:       ReleaseCOM(olTicket)
1760:       olTicket = Nothing
1770:       ReleaseCOM(olItem)
1780:   End If

' Reached by falling through or from the company-domain check. On the domain path no ticket has
' been created, so only the local references are cleared here. The explicit COM releases happen
' inside the draft-folder branch.
CleanUp:
1790:   oDraftFolder = Nothing
1800:   olItem = Nothing
1810:   oContact = Nothing
1820:   oRDOAddEntry = Nothing

1830:   Exit Sub
' Erl passes the last numeric label reached, such as 700 when Items.Add fails, so the labels must
' stay numeric and unique for the report to point at the right step. The sub ends after the
' report.
ErrorHandler:
1840:   subGlobalErrorHandler(Err, Erl, "StandardTB.RaiseTicketFromEmail", "")
    End Sub

    ''' <summary>
    ''' Opens a blank ticket in the draft folder with mode NewEmpty, an empty HTML body and the
    ''' new-case status. The current time is stored both as a string and as a Date, the same pair of
    ''' fields the email path fills from ReceivedTime. The SharePoint list key is written only when
    ''' it is non-empty, so with the default argument that property is never created. If
    ''' GetTITDraftFolder returns Nothing, no ticket appears and no message is shown. The ticket is
    ''' displayed before its COM references are released, so the open inspector keeps working on the
    ''' item.
    ''' </summary>
    Public Sub subGenerateNewEmptyTicket(Optional ByVal SharePointList As String = "")
10:     On Error GoTo ErrorHandler

20:     Dim olTicket As Outlook.PostItem = Nothing
30:     Dim olTicketUserProperties As Outlook.UserProperties = Nothing
40:     Dim olFolder As Outlook.MAPIFolder = Nothing

50:     olFolder = GetTITDraftFolder(eDraftFolder.TITDrft)
60:     If olFolder IsNot Nothing Then
70:         olTicket = olFolder.Items.Add(TIT_TICKET_MESSAGE_CLASSS)
80:         olTicketUserProperties = olTicket.UserProperties ' Gets the user fields
90:         olTicket.HTMLBody = ""
100:        subSetUserDefinedFieldValue(olTicketUserProperties, "Ticket.Mode", eTicketMode.NewEmpty, VariantType.Integer, False, False)
110:        subSetUserDefinedFieldValue(olTicketUserProperties, "Ticket.ReceivedTimeS", DateToString(Now), VariantType.String, False, False)
120:        subSetUserDefinedFieldValue(olTicketUserProperties, "Ticket.ReceivedTime", Now, VariantType.Date, False, False)
130:        subSetUserDefinedFieldValue(olTicketUserProperties, "Ticket.Status", objTeamSettings.strStatusForNewCase, VariantType.String, False, False)
140:        If SharePointList <> "" Then
150:            subSetUserDefinedFieldValue(olTicketUserProperties, "Ticket.SharePointListKey", SharePointList, VariantType.String, False, False)
160:        End If
170:        olTicket.Display()

180:        ReleaseCOM(olTicketUserProperties)
190:        olTicketUserProperties = Nothing
200:        ReleaseCOM(olTicket)
210:        olTicket = Nothing
220:    End If

230:    Exit Sub
' Reports the failing numeric label under this routine's name and ends the sub without releasing
' the ticket references.
ErrorHandler:
240:    subGlobalErrorHandler(Err, Erl, "StandardTB.subGenerateNewEmptyTicket", "")
    End Sub

    ''' <summary>
    ''' Selects the requested draft folder in the active explorer. Resume Next covers the case where
    ''' no explorer is open: ActiveExplorer is then Nothing, the SelectFolder call raises an error,
    ''' and Err.Clear discards it, so the request is silently ignored. The explorer reference is
    ''' passed to ReleaseCOM only when intOutlookVersion is above 14; on lower versions it is just
    ''' set to Nothing. If GetTITDraftFolder returns Nothing, olExp stays Nothing and nothing is
    ''' selected.
    ''' </summary>
    Public Sub NavigateToDraftFolder(ByVal DraftFolder As eDraftFolder)

10:     On Error GoTo ErrorHandler

20:     Dim olExp As Object = Nothing '  Outlook.Explorer 
40:     Dim oDraftFolder As Outlook.MAPIFolder = Nothing

50:     oDraftFolder = GetTITDraftFolder(DraftFolder)
60:     If oDraftFolder IsNot Nothing Then
70:         On Error Resume Next
80:         olExp = oua.ActiveExplorer
90:         olExp.SelectFolder(oDraftFolder)
100:        Err.Clear()
110:    End If

130:    oDraftFolder = Nothing

140:    If intOutlookVersion > 14 Then ReleaseCOM(olExp)
150:    olExp = Nothing

160:    Exit Sub
' Runs only for errors raised outside the Resume Next section, such as a failure inside
' GetTITDraftFolder.
ErrorHandler:
170:    subGlobalErrorHandler(Err, Erl, "StandardTB.NavigateToDraftFolder", "")

    End Sub

    ''' <summary>
    ''' Calls KillAllProcesses for four fixed helper process names, in the order shown. Because the
    ''' handler exits the sub, an error while ending one name leaves the names after it running.
    ''' </summary>
    Public Sub subKillAllTITProcesses()
10:     On Error GoTo ErrorHandler
30:     KillAllProcesses("PeldeNor.IssueTrackerAdmin")
40:     KillAllProcesses("PeldeNor.IssueTrackerOLAPManager")
50:     KillAllProcesses("PeldeNor.IssueTrackerOLAPStatistics")
60:     KillAllProcesses("PeldeNor.IssueTrackerProcess")
70:     Exit Sub
' Reports which KillAllProcesses call failed through the Erl label (30 to 60).
ErrorHandler:
80:     subGlobalErrorHandler(Err, Erl, "StandardTB.subKillAllTITProcesses", "")
    End Sub

End Module
