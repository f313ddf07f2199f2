' Rebuilds a SharePoint ticket as an Outlook post item that opens for editing.
' FromSharePointTicket first loads the ticket into class state such as TicketID, the strLocal
' values and the dates, and the method then copies that state into named "Ticket." fields with
' SetFieldValueToItem. Custom list, parent/child list and custom field values are copied next, but
' only those the selected list's Mappings contain. The body's image paths are rewritten, and any
' downloaded attachments are embedded inline by CID or added as plain files. The item is then
' saved, displayed and its COM reference released.
Imports Microsoft.Office.Interop.Outlook
Imports Microsoft.SharePoint.Client

Partial Public Class cDataEmpty

    ''' <summary>
    ''' If the ticket does not load, nothing is created; if the Tickets draft folder is missing, a
    ''' message is shown and the method exits. For prefix "HD" and TicketID 42, PrefixCodeIDS
    ''' becomes "HD-100000042" and PrefixCodeID "HD-42". Each date field, with its "S" string and
    ''' "Previous" copies, is written only when IsValidDate passes. An attachment counts as inline
    ''' when the original body holds its file name followed by a double quote. Inline files get cid:
    ''' references and are attached after a save. Every other file becomes an ordinary attachment.
    ''' After the On Error Resume Next, later errors no longer jump to Err_Handler.
    ''' </summary>
    Public Function GetEditedPostItemTicketFromSharePoint_11() As PostItem
10:     On Error GoTo Err_Handler

20:     Dim objNewPostItem As PostItem = Nothing
30:     Dim blnAttachmentExists As Boolean = False
40:     Dim strLocalBodyHTML As String = ""
50:     Dim strLocalPrefixIDS As String = ""
60:     Dim strLocalPrefixID As String = ""
70:     Dim objDraftFolder As MAPIFolder = Nothing


80:     If FromSharePointTicket(TicketID, blnAttachmentExists) Then

90:         objDraftFolder = mOutlookCode.GetTITDraftFolder(eDraftFolder.Tickets)
100:        If objDraftFolder Is Nothing Then subSendMessage("Could not get reference to the Issue Tracker Draft folder") : Exit Function
110:        objNewPostItem = objDraftFolder.Items.Add(TIT_TICKET_MESSAGE_CLASSS)
120:        If objNewPostItem IsNot Nothing Then

130:            With objNewPostItem
140:                .Subject = strLocalSubject
150:                SetFieldValueToItem(objNewPostItem, "Ticket.Mode", mSharePoint.eTicketMode.EditTicket, VariantType.Integer, False, False)
160:                SetFieldValueToItem(objNewPostItem, "Ticket.ID", TicketID, VariantType.String, False, False)
170:                strLocalPrefixIDS = objSelectedConfigureList.PrefixCode & "-" & CStr(TicketID + 100000000L)
180:                strLocalPrefixID = objSelectedConfigureList.PrefixCode & "-" & CStr(TicketID)
190:                SetFieldValueToItem(objNewPostItem, "Ticket.PrefixCodeIDS", strLocalPrefixIDS, VariantType.String, False, False)
200:                SetFieldValueToItem(objNewPostItem, "Ticket.PrefixCodeID", strLocalPrefixID, VariantType.String, False, False)
210:                SetFieldValueToItem(objNewPostItem, "Ticket.ProblemCategory", strLocalProblemCategory, VariantType.String, False, False)
220:                SetFieldValueToItem(objNewPostItem, "Ticket.ProblemType", strLocalProblemType, VariantType.String, False, False)
230:                SetFieldValueToItem(objNewPostItem, "Ticket.CallerEmail", strLocalCallerEmail, VariantType.String, False, False)
240:                SetFieldValueToItem(objNewPostItem, "Ticket.CallerName", strLocalCallerName, VariantType.String, False, False)
250:                SetFieldValueToItem(objNewPostItem, "Ticket.CallerPhone", strLocalCallerContactNumber, VariantType.String, False, False)
260:                SetFieldValueToItem(objNewPostItem, "Ticket.CallerMobile", strLocalCallerMobile, VariantType.String, False, False)
270:                SetFieldValueToItem(objNewPostItem, "Ticket.CallerCompany", strLocalCallerCompanyName, VariantType.String, False, False)
280:                SetFieldValueToItem(objNewPostItem, "Ticket.CallerAddress", strLocalCallerAddress, VariantType.String, False, False)
290:                SetFieldValueToItem(objNewPostItem, "Ticket.Technicians", strTechnicianNames, VariantType.String, False, False)
300:                SetFieldValueToItem(objNewPostItem, "Ticket.PreviousTechnicians", strTechnicianNames, VariantType.String, False, False)
310:                SetFieldValueToItem(objNewPostItem, "Ticket.ServiceLevel", strLocalServiceLevel, VariantType.String, False, False)
320:                SetFieldValueToItem(objNewPostItem, "Ticket.PreviousServiceLevel", strLocalServiceLevel, VariantType.String, False, False)
330:                SetFieldValueToItem(objNewPostItem, "Ticket.Status", strLocalProblemStatus, VariantType.String, False, False)
340:                SetFieldValueToItem(objNewPostItem, "Ticket.TotalTimeSpent", intLocalTotalTimeSpent, VariantType.String, False, False)
350:                SetFieldValueToItem(objNewPostItem, "Ticket.Rate", intLocalRate, VariantType.String, False, False)
360:                SetFieldValueToItem(objNewPostItem, "Ticket.Resolved", CInt(blnLocalMarkResolved), VariantType.Boolean, False, False)
370:                SetFieldValueToItem(objNewPostItem, "Ticket.PreviousResolved", CInt(blnLocalMarkResolved), VariantType.Boolean, False, False)
380:                SetFieldValueToItem(objNewPostItem, "Ticket.SharePointListKey", GetKeyName(objSelectedConfigureList.ListSiteURL, objSelectedConfigureList.ListName), VariantType.String, False, False)

390:                SetFieldValueToItem(objNewPostItem, "Ticket.Author", strLocalAuthor, VariantType.String, False, False)
400:                SetFieldValueToItem(objNewPostItem, "Ticket.Editor", strLocalModifiedBy, VariantType.String, False, False)
410:                If IsValidDate(ModifiedDate) Then
420:                    SetFieldValueToItem(objNewPostItem, "Ticket.Modified", ModifiedDate, VariantType.Date, False, False)
430:                End If
440:                If IsValidDate(CreatedDate) Then
450:                    SetFieldValueToItem(objNewPostItem, "Ticket.CreatedOn", CreatedDate, VariantType.Date, False, False)
460:                End If
470:                If IsValidDate(CompletedDate) Then
480:                    SetFieldValueToItem(objNewPostItem, "Ticket.CompletedOn", CompletedDate, VariantType.Date, False, False)
490:                    SetFieldValueToItem(objNewPostItem, "Ticket.CompletedOnS", DateToString(CompletedDate), VariantType.String, False, False)
500:                End If
510:                SetFieldValueToItem(objNewPostItem, "Ticket.CompletedBy", strLocalCompletedBy, VariantType.String, False, False)
520:                If IsValidDate(DueDate) Then
530:                    SetFieldValueToItem(objNewPostItem, "Ticket.DueDate", DueDate, VariantType.Date, False, False)
540:                    SetFieldValueToItem(objNewPostItem, "Ticket.DueDateS", DateToString(DueDate), VariantType.String, False, False)
550:                    SetFieldValueToItem(objNewPostItem, "Ticket.PreviousDueDate", DueDate, VariantType.Date, False, False)
560:                End If
570:                If IsValidDate(ResponseDate) Then
580:                    SetFieldValueToItem(objNewPostItem, "Ticket.ResponseDate", ResponseDate, VariantType.Date, False, False)
590:                    SetFieldValueToItem(objNewPostItem, "Ticket.ResponseDateS", DateToString(ResponseDate), VariantType.String, False, False)
600:                    SetFieldValueToItem(objNewPostItem, "Ticket.PreviousResponseDate", ResponseDate, VariantType.Date, False, False)
610:                End If
620:                If IsValidDate(ReceivedTime) Then
630:                    SetFieldValueToItem(objNewPostItem, "Ticket.ReceivedTime", ReceivedTime, VariantType.Date, False, False)
640:                    SetFieldValueToItem(objNewPostItem, "Ticket.ReceivedTimeS", DateToString(ReceivedTime), VariantType.String, False, False)
650:                End If
660:                If IsValidDate(FirstResponseTime) Then
670:                    SetFieldValueToItem(objNewPostItem, "Ticket.FirstResponseTime", FirstResponseTime, VariantType.Date, False, False)
680:                    SetFieldValueToItem(objNewPostItem, "Ticket.FirstResponseTimeS", DateToString(FirstResponseTime), VariantType.String, False, False)
690:                End If
700:                SetFieldValueToItem(objNewPostItem, "Ticket.Rejected", CInt(blnLocalRejected), VariantType.Boolean, False, False)
710:                SetFieldValueToItem(objNewPostItem, "Ticket.PreviousRejected", CInt(blnLocalRejected), VariantType.Boolean, False, False)
720:                SetFieldValueToItem(objNewPostItem, "Ticket.Importance", strLocalImportance, VariantType.String, False, False)

730:                .HTMLBody = strLocalBody

740:                strLocalBodyHTML = strLocalBody

750:                strLocalBodyHTML = ReplaceSiteAssetsImage(strLocalBodyHTML, fncClearEndSlash(objSelectedConfigureList.ListSiteURL) & "/SiteAssets/Lists/")
760:                strLocalBodyHTML = ReplaceSharedDocumentsImage(strLocalBodyHTML, fncClearEndSlash(objSelectedConfigureList.ListSiteURL) & "/Shared%20Documents/")

770:                Dim objSingleList As cSingleList = Nothing
780:                Dim blnAddField As Boolean = False
790:                Dim objCustomField As cNameValuePair
800:                Dim strCustomFieldName As String = ""

810:                For Each objSingleList In objTeamSettings.objCustomLists.DicList.Values

820:                    blnAddField = True

830:                    If Not objSelectedConfigureList.Mappings.dicList.ContainsKey("CL_" & objSingleList.ListName) Then
840:                        blnAddField = False
850:                    End If

860:                    If blnAddField Then
870:                        strCustomFieldName = "CL_" & Trim(objSingleList.ListName)
880:                        If dicCustomFields.ContainsKey(Trim(strCustomFieldName)) Then
890:                            objCustomField = dicCustomFields.Item(Trim(strCustomFieldName))
900:                            SetFieldValueToItem(objNewPostItem, GetTITCustomFieldName(objSingleList.ListName), CStr(objCustomField.FieldValue), VariantType.String, False, False)
910:                        End If
920:                    End If
930:                Next

940:                For Each objSingleList In objTeamSettings.objParentLists.DicList.Values

950:                    blnAddField = True

960:                    If Not objSelectedConfigureList.Mappings.dicList.ContainsKey("CLP_" & objSingleList.ListName) Then
970:                        blnAddField = False
980:                    End If

990:                    If blnAddField Then
1000:                       strCustomFieldName = "CLP_" & objSingleList.ListName
1010:                       If dicCustomFields.ContainsKey(strCustomFieldName) Then
1020:                           objCustomField = dicCustomFields.Item(strCustomFieldName)
1030:                           SetFieldValueToItem(objNewPostItem, GetTITCustomFieldName(objSingleList.ListName), CStr(objCustomField.FieldValue), VariantType.String, False, False)
1040:                       End If

1050:                       If objSelectedConfigureList.Mappings.dicList.ContainsKey("CLC_" & objSingleList.ChildName) Then
1060:                           If objSingleList.ChildName <> "" Then
1070:                               strCustomFieldName = "CLC_" & objSingleList.ChildName
1080:                               If dicCustomFields.ContainsKey(strCustomFieldName) Then
1090:                                   objCustomField = dicCustomFields.Item(strCustomFieldName)
1100:                                   SetFieldValueToItem(objNewPostItem, GetTITCustomFieldName(objSingleList.ChildName), CStr(objCustomField.FieldValue), VariantType.String, False, False)
1110:                               End If
1120:                           End If
1130:                       End If
1140:                   End If

1150:               Next

1160:               Dim dtLocalDate As Date = Nothing

1170:               Dim objCustomFieldDefinition As cCustomField


1180:               For Each objCustomFieldDefinition In objTeamSettings.objCustomFields.dicList.Values

1190:                   blnAddField = True

1200:                   If Not objSelectedConfigureList.Mappings.dicList.ContainsKey("CF_" & objCustomFieldDefinition.Name) Then
1210:                       blnAddField = False
1220:                   End If

1230:                   If blnAddField Then
1240:                       strCustomFieldName = "CF_" & objCustomFieldDefinition.Name
1250:                       If dicCustomFields.ContainsKey(strCustomFieldName) Then
1260:                           objCustomField = dicCustomFields.Item(strCustomFieldName)
1270:                           If objCustomField IsNot Nothing Then
1280:                               If objCustomFieldDefinition.Type = "Date/Time" Then
1290:                                   dtLocalDate = GetCuluturedDate(objCustomField.FieldValue)
1300:                                   If IsValidDate(dtLocalDate) Then
1310:                                       SetFieldValueToItem(objNewPostItem, GetTITCustomFieldName(objCustomFieldDefinition.Name), DateToString(dtLocalDate), VariantType.String, False, False)
1320:                                   End If
1330:                               Else
1340:                                   SetFieldValueToItem(objNewPostItem, GetTITCustomFieldName(objCustomFieldDefinition.Name), CStr(objCustomField.FieldValue), VariantType.String, False, False)
1350:                               End If
1360:                           End If
1370:                       End If
1380:                   End If


1390:               Next
1400:           End With

1410:           If blnAttachmentExists Then
1420:               Dim intNextLocation As Integer = 0
1430:               Dim strImageFolder As String = ""
1440:               Dim strFileName As String = ""
1450:               Dim objListItem As SharePointAttachment

1470:               Dim dicListAttachments As Dictionary(Of String, SharePointAttachment) = objSharePoint.GetAttachmentsFromListItem(TicketID, True, strImageFolder)

1480:               If dicListAttachments IsNot Nothing Then
1490:                   If dicListAttachments.Count > 0 Then

1500:                       For Each objListItem In dicListAttachments.Values
1510:                           strFileName = fncGetFileName(objListItem.FileLocalPath)

1520:                           If My.Computer.FileSystem.FileExists(objListItem.FileLocalPath) Then

1530:                               intNextLocation = InStr(strLocalBody, strFileName & Chr(34))
1540:                               If intNextLocation <> 0 Then
1550:                                   strLocalBodyHTML = Trim(AppendHTMLBodyWithCIDImage(strLocalBodyHTML, strFileName, "cid:" & strFileName))
1560:                                   If strLocalBodyHTML = "" Then strLocalBodyHTML = strLocalBody
1570:                               End If
1580:                           End If
1590:                       Next

1600:                       objNewPostItem.HTMLBody = strLocalBodyHTML

1610:                       Dim intCountAttachment As Integer = 0

1620:                       For Each objListItem In dicListAttachments.Values
1630:                           strFileName = fncGetFileName(objListItem.FileLocalPath)

1640:                           If My.Computer.FileSystem.FileExists(objListItem.FileLocalPath) Then
1650:                               intNextLocation = InStr(strLocalBody, strFileName & Chr(34))
1660:                               If intNextLocation = 0 Then
1670:                                   objNewPostItem.Attachments.Add(objListItem.FileLocalPath)
1680:                               Else
1690:                                   On Error Resume Next
1700:                                   objNewPostItem.Save()
1710:                                   Err.Clear()
1720:                                   AttachImageWithCIDToOutlookItem(objNewPostItem, objListItem.FileLocalPath, strFileName)
1730:                                   intCountAttachment = intCountAttachment + 1
1740:                               End If
1750:                           End If
1760:                       Next

1770:                       If objNewPostItem.Saved = False Then
1780:                           objNewPostItem.Save()
1790:                       End If

1800:                       If intCountAttachment > 0 Then
1810:                           objNewPostItem = MoveToDraftAndBackToOpenFolder(objNewPostItem)
1820:                       End If
1830:                   End If
1840:               End If
1850:           End If

1860:           SetFieldValueToItem(objNewPostItem, "Ticket.Importance", strLocalImportance, VariantType.String, False, True)
1870:           objNewPostItem.Save()
1880:           objNewPostItem.Display()
1890:           ReleaseCOM(objNewPostItem)
1900:           objNewPostItem = Nothing
1910:       End If

1920:   End If

1930:   Exit Function

' The failure goes to subGlobalErrorHandler under the name
' "cDataEmpty.GetEditedPostItemTicketFromSharePoint". Erl supplies the numeric label of the
' statement that failed, so new statements need their own numeric labels to be located in reports.
' The handler then falls through to End Function, so no item is returned after an error.
Err_Handler:
1940:   subGlobalErrorHandler(Err, Erl, "cDataEmpty.GetEditedPostItemTicketFromSharePoint", "")

    End Function

End Class
