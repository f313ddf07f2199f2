' Rebuilds an existing ticket as an Outlook post item so it can be edited. Once
' FromSharePointTicket returns True, a new item of the ticket message class is created in the
' Tickets draft folder. The fetched ticket fields go into its user properties, and a copy of its
' HTML body is rewritten so image links point at the list site. Custom-list, parent/child list and
' custom-field values are copied only when the selected list's mappings contain their prefixed
' key. When the ticket has attachments, they are downloaded and re-added, inline images by content
' ID and the rest as ordinary attachments. The item is then saved and displayed, and errors go to
' one shared handler.
Option Explicit On
Imports Microsoft.Office.Interop

Partial Public Class cDataEmpty

    'Property fields of a ticket

#Region "Ticket Property Variables"


#End Region

    ''' <summary>
    ''' Returns nothing; its result is a draft post item shown to the user. Each Previous property
    ''' gets the same value as its current one here. Every date property, plus its string twin made
    ''' by DateToString, is written only when IsValidDate accepts the date, so an invalid date
    ''' leaves the property unset. PrefixCodeIDS adds 100000000 to the ID: prefix ABC with TicketID
    ''' 42 gives ABC-100000042, while PrefixCodeID gives ABC-42. The rewritten strPreviousBody
    ''' reaches the item only inside the attachments branch; otherwise HTMLBody stays the unmodified
    ''' strLocalBody.
    ''' </summary>
    Public Sub GetEditedPostItemTicketFromSharePoint()
10:     On Error GoTo PROC_ERR
20:     Dim ouiDraftTicketPostItem As Outlook.PostItem = Nothing
30:     Dim blnHasAttachments As Boolean = False
40:     Dim strPreviousBody As String = ""
50:     Dim strNewTicketNew As String = ""
60:     Dim strOldTicketNew As String = ""
70:     Dim fdrDraftFolder As Microsoft.Office.Interop.Outlook.MAPIFolder = Nothing
80:     Dim retProperty As Microsoft.Office.Interop.Outlook.UserProperties = Nothing

90:     If FromSharePointTicket(TicketID, blnHasAttachments) = True Then

100:        fdrDraftFolder = mOutlookCode.GetTITDraftFolder(mOutlookCode.eDraftFolder.Tickets)
110:        If fdrDraftFolder Is Nothing = True Then mCommonCodes.subSendMessage("Error Code: 6001 - Could not get reference to the Issue Tracker Draft folder") : Exit Sub

120:        ouiDraftTicketPostItem = fdrDraftFolder.Items.Add(TIT_TICKET_MESSAGE_CLASSS)

130:        If Not ouiDraftTicketPostItem Is Nothing Then
140:            ouiDraftTicketPostItem.Subject = strLocalSubject
150:            ouiDraftTicketPostItem.HTMLBody = strLocalBody

160:            retProperty = ouiDraftTicketPostItem.UserProperties

170:            mOutlookCode.subSetUserDefinedFieldValue(retProperty, "Ticket.Mode", mSharePoint.eTicketMode.EditTicket, VariantType.Integer, False, False)
180:            mOutlookCode.subSetUserDefinedFieldValue(retProperty, "Ticket.ID", TicketID, VariantType.String, False, False)
190:            strNewTicketNew = objSelectedConfigureList.PrefixCode & "-" & CStr(TicketID + 100000000L)
200:            strOldTicketNew = objSelectedConfigureList.PrefixCode & "-" & CStr(TicketID)
210:            mOutlookCode.subSetUserDefinedFieldValue(retProperty, "Ticket.PrefixCodeIDS", strNewTicketNew, VariantType.String, False, False)
220:            mOutlookCode.subSetUserDefinedFieldValue(retProperty, "Ticket.PrefixCodeID", strOldTicketNew, VariantType.String, False, False)

230:            mOutlookCode.subSetUserDefinedFieldValue(retProperty, "Ticket.ProblemCategory", strLocalProblemCategory, VariantType.String, False, False)
240:            mOutlookCode.subSetUserDefinedFieldValue(retProperty, "Ticket.ProblemType", strLocalProblemType, VariantType.String, False, False)

250:            mOutlookCode.subSetUserDefinedFieldValue(retProperty, "Ticket.CallerEmail", strLocalCallerEmail, VariantType.String, False, False)
260:            mOutlookCode.subSetUserDefinedFieldValue(retProperty, "Ticket.CallerName", strLocalCallerName, VariantType.String, False, False)
270:            mOutlookCode.subSetUserDefinedFieldValue(retProperty, "Ticket.CallerPhone", strLocalCallerContactNumber, VariantType.String, False, False)
280:            mOutlookCode.subSetUserDefinedFieldValue(retProperty, "Ticket.CallerMobile", strLocalCallerMobile, VariantType.String, False, False)

290:            mOutlookCode.subSetUserDefinedFieldValue(retProperty, "Ticket.CallerCompany", strLocalCallerCompanyName, VariantType.String, False, False)
300:            mOutlookCode.subSetUserDefinedFieldValue(retProperty, "Ticket.CallerAddress", strLocalCallerAddress, VariantType.String, False, False)

310:            mOutlookCode.subSetUserDefinedFieldValue(retProperty, "Ticket.Technicians", strTechnicianNames, VariantType.String, False, False)
320:            If objTechnicians Is Nothing = False Then
330:                mOutlookCode.subSetUserDefinedFieldValue(retProperty, "Ticket.Technicians2", objTechnicians.ToNameEmailList, VariantType.String, False, False)
340:            End If
350:            mOutlookCode.subSetUserDefinedFieldValue(retProperty, "Ticket.PreviousTechnicians", strTechnicianNames, VariantType.String, False, False)
360:            mOutlookCode.subSetUserDefinedFieldValue(retProperty, "Ticket.ServiceLevel", strLocalServiceLevel, VariantType.String, False, False)
370:            mOutlookCode.subSetUserDefinedFieldValue(retProperty, "Ticket.PreviousServiceLevel", strLocalServiceLevel, VariantType.String, False, False)
380:            mOutlookCode.subSetUserDefinedFieldValue(retProperty, "Ticket.Status", strLocalProblemStatus, VariantType.String, False, False)
390:            mOutlookCode.subSetUserDefinedFieldValue(retProperty, "Ticket.TotalTimeSpent", intLocalTotalTimeSpent, VariantType.String, False, False)
400:            mOutlookCode.subSetUserDefinedFieldValue(retProperty, "Ticket.Rate", intLocalRate, VariantType.String, False, False)
410:            mOutlookCode.subSetUserDefinedFieldValue(retProperty, "Ticket.Resolved", CInt(blnLocalMarkResolved), VariantType.Boolean, False, False)
420:            mOutlookCode.subSetUserDefinedFieldValue(retProperty, "Ticket.PreviousResolved", CInt(blnLocalMarkResolved), VariantType.Boolean, False, False)

430:            mOutlookCode.subSetUserDefinedFieldValue(retProperty, "Ticket.SharePointListKey", mVariables.GetKeyName(objSelectedConfigureList.ListSiteURL, objSelectedConfigureList.ListName), VariantType.String, False, False)
440:            mOutlookCode.subSetUserDefinedFieldValue(retProperty, "Ticket.Author", strLocalAuthor, VariantType.String, False, False)
450:            mOutlookCode.subSetUserDefinedFieldValue(retProperty, "Ticket.Editor", strLocalModifiedBy, VariantType.String, False, False)

460:            If mFileHandling.IsValidDate(ModifiedDate) Then
470:                mOutlookCode.subSetUserDefinedFieldValue(retProperty, "Ticket.Modified", ModifiedDate, VariantType.Date, False, False)
480:            End If
490:            If mFileHandling.IsValidDate(CreatedDate) Then
500:                mOutlookCode.subSetUserDefinedFieldValue(retProperty, "Ticket.CreatedOn", CreatedDate, VariantType.Date, False, False)
510:            End If

520:            If mFileHandling.IsValidDate(CompletedDate) Then
530:                mOutlookCode.subSetUserDefinedFieldValue(retProperty, "Ticket.CompletedOn", CompletedDate, VariantType.Date, False, False)
540:                mOutlookCode.subSetUserDefinedFieldValue(retProperty, "Ticket.CompletedOnS", DateToString(CompletedDate), VariantType.String, False, False)
550:            End If

560:            mOutlookCode.subSetUserDefinedFieldValue(retProperty, "Ticket.CompletedBy", strLocalCompletedBy, VariantType.String, False, False)

570:            If mFileHandling.IsValidDate(DueDate) Then
580:                mOutlookCode.subSetUserDefinedFieldValue(retProperty, "Ticket.DueDate", DueDate, VariantType.Date, False, False)
590:                mOutlookCode.subSetUserDefinedFieldValue(retProperty, "Ticket.DueDateS", DateToString(DueDate), VariantType.String, False, False)
600:                mOutlookCode.subSetUserDefinedFieldValue(retProperty, "Ticket.PreviousDueDate", DueDate, VariantType.Date, False, False)
610:            End If

620:            If mFileHandling.IsValidDate(ResponseDate) Then
630:                mOutlookCode.subSetUserDefinedFieldValue(retProperty, "Ticket.ResponseDate", ResponseDate, VariantType.Date, False, False)
640:                mOutlookCode.subSetUserDefinedFieldValue(retProperty, "Ticket.ResponseDateS", DateToString(ResponseDate), VariantType.String, False, False)
650:                mOutlookCode.subSetUserDefinedFieldValue(retProperty, "Ticket.PreviousResponseDate", ResponseDate, VariantType.Date, False, False)
660:            End If

670:            If mFileHandling.IsValidDate(ReceivedTime) Then
680:                mOutlookCode.subSetUserDefinedFieldValue(retProperty, "Ticket.ReceivedTime", ReceivedTime, VariantType.Date, False, False)
690:                mOutlookCode.subSetUserDefinedFieldValue(retProperty, "Ticket.ReceivedTimeS", DateToString(ReceivedTime), VariantType.String, False, False)
700:            End If

710:            If mFileHandling.IsValidDate(FirstResponseTime) Then
720:                mOutlookCode.subSetUserDefinedFieldValue(retProperty, "Ticket.FirstResponseTime", FirstResponseTime, VariantType.Date, False, False)
730:                mOutlookCode.subSetUserDefinedFieldValue(retProperty, "Ticket.FirstResponseTimeS", DateToString(FirstResponseTime), VariantType.String, False, False)
740:            End If

750:            mOutlookCode.subSetUserDefinedFieldValue(retProperty, "Ticket.Rejected", CInt(blnLocalRejected), VariantType.Boolean, False, False)
760:            mOutlookCode.subSetUserDefinedFieldValue(retProperty, "Ticket.PreviousRejected", CInt(blnLocalRejected), VariantType.Boolean, False, False)

770:            mOutlookCode.subSetUserDefinedFieldValue(retProperty, "Ticket.Importance", strLocalImportance, VariantType.String, False, False)

            'Creation of new ticket HTML body after diferentiating the images in the body
780:            strPreviousBody = strLocalBody
            'Update image links from the sharepoint body
790:            strPreviousBody = mFileHandling.ReplaceSiteAssetsImage(strPreviousBody, fncClearEndSlash(objSelectedConfigureList.ListSiteURL) & "/SiteAssets/Lists/")
800:            strPreviousBody = mFileHandling.ReplaceSharedDocumentsImage(strPreviousBody, fncClearEndSlash(objSelectedConfigureList.ListSiteURL) & "/Shared%20Documents/")

#Region "Save Custom List"
810:            Dim ouiList As cSingleList = Nothing
820:            Dim isActive As Boolean = False
830:            Dim objNameValuePair As cNameValuePair
840:            Dim strKey As String = ""
            ' Holds the parsed value of a Date/Time custom field. GetCuluturedDate converts the
            ' stored FieldValue, and the result is written as a DateToString string only when
            ' IsValidDate accepts it, so an unparseable value is skipped. It is reset to Nothing
            ' before that loop, which for a DateTime means its default value. Keys are built by
            ' prefixing names. A custom list named Region is checked in the mappings as CL_Region
            ' and looked up in dicCustomFields with the name trimmed. Parent lists use CLP_, and a
            ' child list's CLC_ key is read only when ChildName is not empty.
            Dim stmDate As DateTime

            'Update the ticket properties with custom list values
850:            For Each ouiList In objTeamSettings.objCustomLists.DicList.Values
860:                isActive = True
870:                If objSelectedConfigureList.Mappings.dicList.ContainsKey("CL_" & ouiList.ListName) = False Then
880:                    isActive = False
890:                End If
900:                If isActive = True Then
910:                    strKey = "CL_" & Trim(ouiList.ListName)
920:                    If dicCustomFields.ContainsKey(Trim(strKey)) = True Then
930:                        objNameValuePair = dicCustomFields.Item(Trim(strKey))
940:                        mOutlookCode.subSetUserDefinedFieldValue(retProperty, mOutlookCode.GetTITCustomFieldName(ouiList.ListName), CStr(objNameValuePair.FieldValue), VariantType.String, False, False)
950:                    End If
960:                End If
970:            Next

            'Update the ticket properties with parent list values
980:            For Each ouiList In objTeamSettings.objParentLists.DicList.Values
990:                isActive = True
1000:               If objSelectedConfigureList.Mappings.dicList.ContainsKey("CLP_" & ouiList.ListName) = False Then
1010:                   isActive = False
1020:               End If
1030:               If isActive = True Then
1040:                   strKey = "CLP_" & ouiList.ListName
1050:                   If dicCustomFields.ContainsKey(strKey) = True Then
1060:                       objNameValuePair = dicCustomFields.Item(strKey)
1070:                       mOutlookCode.subSetUserDefinedFieldValue(retProperty, mOutlookCode.GetTITCustomFieldName(ouiList.ListName), CStr(objNameValuePair.FieldValue), VariantType.String, False, False)
1080:                   End If
                    'Update the ticket properties with child list values
1090:                   If objSelectedConfigureList.Mappings.dicList.ContainsKey("CLC_" & ouiList.ChildName) = True Then
1100:                       If ouiList.ChildName <> "" Then
1110:                           strKey = "CLC_" & ouiList.ChildName
1120:                           If dicCustomFields.ContainsKey(strKey) = True Then
1130:                               objNameValuePair = dicCustomFields.Item(strKey)
1140:                               mOutlookCode.subSetUserDefinedFieldValue(retProperty, mOutlookCode.GetTITCustomFieldName(ouiList.ChildName), CStr(objNameValuePair.FieldValue), VariantType.String, False, False)
1150:                           End If
1160:                       End If
1170:                   End If
1180:               End If
1190:           Next
#End Region

#Region "Save Custom Fields"
1200:           stmDate = Nothing
1210:           Dim objCustomField As cCustomField
1220:           For Each objCustomField In objTeamSettings.objCustomFields.dicList.Values
1230:               isActive = True
1240:               If objSelectedConfigureList.Mappings.dicList.ContainsKey("CF_" & objCustomField.Name) = False Then
1250:                   isActive = False
1260:               End If
1270:               If isActive = True Then
1280:                   strKey = "CF_" & objCustomField.Name
1290:                   If dicCustomFields.ContainsKey(strKey) = True Then
1300:                       objNameValuePair = dicCustomFields.Item(strKey)
1310:                       If objNameValuePair Is Nothing = False Then
1320:                           If objCustomField.Type = "Date/Time" Then
1330:                               stmDate = GetCuluturedDate(objNameValuePair.FieldValue)
1340:                               If mFileHandling.IsValidDate(stmDate) Then
1350:                                   mOutlookCode.subSetUserDefinedFieldValue(retProperty, mOutlookCode.GetTITCustomFieldName(objCustomField.Name), DateToString(stmDate), VariantType.String, False, False)
1360:                               End If
1370:                           Else
1380:                               mOutlookCode.subSetUserDefinedFieldValue(retProperty,
                                                    mOutlookCode.GetTITCustomFieldName(objCustomField.Name), CStr(objNameValuePair.FieldValue), VariantType.String, False, False)
1390:                           End If
1400:                       End If
1410:                   End If
1420:               End If
1430:           Next
#End Region
#Region "Reinsert Attachments"

1440:           If blnHasAttachments = True Then
1450:               Dim intCIDIndex As Integer = 0
1460:               Dim strMessageData As String = ""
1470:               Dim strCID As String = ""

                'Reattach new attachments as new before saving the ticket
1480:               Dim aSharePointAttachment As SharePointAttachment
1490:               Dim colNewAttachments As Dictionary(Of String, SharePointAttachment)
1500:               colNewAttachments = mVariables.objSharePoint.GetAttachmentsFromListItem(TicketID, True, strMessageData)

1510:               If colNewAttachments Is Nothing = False Then
1520:                   If colNewAttachments.Count > 0 Then
1530:                       For Each aSharePointAttachment In colNewAttachments.Values
1540:                           strCID = fncGetFileName(aSharePointAttachment.FileLocalPath)
1550:                           If My.Computer.FileSystem.FileExists(aSharePointAttachment.FileLocalPath) = True Then
1560:                               intCIDIndex = InStr(strLocalBody, strCID & Chr(34))
1570:                               If intCIDIndex <> 0 Then
1580:                                   strPreviousBody = Trim(AppendHTMLBodyWithCIDImage(strPreviousBody, strCID, "cid:" & strCID))
1590:                                   If strPreviousBody = "" Then strPreviousBody = strLocalBody
1600:                               End If
1610:                           End If
1620:                       Next

1630:                       ouiDraftTicketPostItem.HTMLBody = strPreviousBody
1640:                       Dim lngAttCount As Integer = 0
1650:                       Dim newAttPost As Outlook.Attachment = Nothing
1660:                       Dim newAttachmentsPost As Outlook.Attachments = Nothing

1670:                       For Each aSharePointAttachment In colNewAttachments.Values
1680:                           strCID = fncGetFileName(aSharePointAttachment.FileLocalPath)
1690:                           If My.Computer.FileSystem.FileExists(aSharePointAttachment.FileLocalPath) = True Then
1700:                               intCIDIndex = InStr(strLocalBody, strCID & Chr(34))
1710:                               If intCIDIndex = 0 Then
1720:                                   On Error Resume Next
1730:                                   If newAttachmentsPost Is Nothing Then
1740:                                       On Error Resume Next
1750:                                       newAttPost = ouiDraftTicketPostItem.Attachments.Add(aSharePointAttachment.FileLocalPath)
1760:                                       newAttachmentsPost = ouiDraftTicketPostItem.Attachments
1770:                                   Else
1780:                                       newAttPost = newAttachmentsPost.Add(aSharePointAttachment.FileLocalPath)
1790:                                   End If
1800:                                   ReleaseCOM(newAttPost)
1810:                                   newAttPost = Nothing

1820:                                   Err.Clear()
1830:                               Else
1840:                                   AttachImageWithCIDToOutlookItem(ouiDraftTicketPostItem,
                                                                    aSharePointAttachment.FileLocalPath, strCID)
1850:                                   lngAttCount = lngAttCount + 1
1860:                               End If
1870:                           End If
1880:                       Next
                        ' Errors are ignored while the attachments collection is released; it
                        ' stays Nothing when every file was missing or inline, and ReleaseCOM
                        ' receives it either way. In the loop above, a file counts as inline when
                        ' the original strLocalBody contains its file name followed by a double
                        ' quote, such as img1.png" in a src attribute. Such files are attached
                        ' with their content ID and counted. The rest become plain attachments
                        ' with errors suppressed, so one bad file does not stop the others.
                        ' Afterwards the item is saved if unsaved. Only when an inline image was
                        ' attached is it passed through MoveToDraftAndBackToOpenFolder, whose
                        ' non-null result replaces the item reference.
                        On Error Resume Next
1890:                       ReleaseCOM(newAttachmentsPost)
1900:                       newAttachmentsPost = Nothing

1910:                       On Error GoTo PROC_ERR

1920:                       If ouiDraftTicketPostItem.Saved = False Then
1930:                           ouiDraftTicketPostItem.Save()
1940:                       End If

1950:                       If lngAttCount > 0 Then
                            'Move the open item to the open item folder only after saving new images added in mail item
                            ' to make those images saved as attachments
1960:                           Dim objTemp As Object = Nothing
1970:                           objTemp =
                                MoveToDraftAndBackToOpenFolder(
                                    ouiDraftTicketPostItem)
1980:                           If Not objTemp Is Nothing Then
1990:                               ouiDraftTicketPostItem = CType(objTemp, Outlook.PostItem)
2000:                           End If
2010:                           objTemp = Nothing
2020:                       End If
2030:                   End If
2040:               End If

2050:           End If

            'Display the item for editing
2060:           On Error GoTo PROC_ERR
2070:           ouiDraftTicketPostItem.Display()
#End Region

#Region "Display Screen & Release COM objects & free memorty"
2080:           ReleaseCOM(retProperty)
2090:           retProperty = Nothing
2100:           ReleaseCOM(ouiDraftTicketPostItem)
2110:           ouiDraftTicketPostItem = Nothing
#End Region

2120:       Else
2130:           mCommonCodes.subSendMessage("Error Code: 6003 - ouiDraftTicketPostItem is nothing")
2140:       End If
2150:   Else
2160:       mCommonCodes.subSendMessage("Error Code: 6004 - Could not retreive ticket information on ID = " & TicketID & "from the site")
2170:   End If
2180:   Exit Sub
' Any error raised while On Error GoTo PROC_ERR is active lands here, including failures in the
' fetch, folder lookup, property writes, Save or Display. subGlobalErrorHandler receives the Err
' object, Erl (the last numbered label reached) and a routine name string. Paths that end without
' an error report through subSendMessage instead. A missing draft folder gives 6001 and leaves at
' once, and a Nothing post item gives 6003. A False result from FromSharePointTicket gives 6004,
' with the ticket ID in the text.
PROC_ERR:
2190:   subGlobalErrorHandler(Err, Erl, "cDataEmpty.GetEditedPostItemTicketFromSharePoint_ORDIGINAL", "")
    End Sub
End Class
