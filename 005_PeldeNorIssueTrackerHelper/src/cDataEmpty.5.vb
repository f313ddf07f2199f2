' Rebuilds an existing SharePoint ticket as a local Outlook message file that can be opened for
' editing. FromSharePointTicket must return True first, after which a Redemption session creates a
' message of the ticket message class at a temporary .msg path. The subject, the HTML body and a
' long run of Ticket.* user properties are copied from this object's fields. Dates are written
' only when IsValidDate accepts them, and CL_ and CF_ custom values only when the selected list's
' Mappings holds the matching key. When forced writing is set, attachments whose local files exist
' are added: those the body names are embedded by cid and the rest are attached. The draft is then
' saved and released, and its path is announced through subSendMessage.
Imports PeldeNor.IssueTrackerHelper.mSharePoint
Imports Microsoft.SharePoint.Client


Partial Public Class cDataEmpty

    ''' <summary>
    ''' Gets the edited  postem ticket from share point.
    ''' </summary>

    Public Sub GetEditedPostItemTicketFromSharePoint()

10:     On Error GoTo HandleError

20:     Dim ouiDraftTicketPostItem As Object = Nothing
30:     Dim blnIsForcedWriting As Boolean = False
40:     Dim otherTicketBody As String = ""
50:     Dim strOldPrefixCodeIDS As String = ""
60:     Dim strOldPrefixCodeID As String = ""
70:     Dim strLocalTempPath As String = mCommonCodes.fncClearEndSlash(mFileHandling.fncGetTempPath())
        ' The same path is used twice. The CreateMessageFromMsgFile call builds the draft from it,
        ' and the final subSendMessage sends it as the middle part of a pipe-delimited message,
        ' for example 2|<temp folder>\<7 random characters>.msg|, so the receiver can locate the
        ' saved draft. The folder comes from fncGetTempPath, and its end slash is passed through
        ' fncClearEndSlash before one backslash is added, so a single separator sits between the
        ' folder and the file name. The random seven-character name keeps each call's file apart
        ' from other files in the shared temp folder.
        Dim strLocalMessageFileName As String = strLocalTempPath & "\" & GenerateRandomString(7) & ".msg"


80:     If Me.FromSharePointTicket(Me.TicketID, blnIsForcedWriting) = True Then

90:         ouiDraftTicketPostItem = mRedemption.objRdoSession.CreateMessageFromMsgFile(strLocalMessageFileName, TIT_TICKET_MESSAGE_CLASSS)

100:        If ouiDraftTicketPostItem IsNot Nothing Then

110:            ouiDraftTicketPostItem.Subject = strLocalSubject
120:            ouiDraftTicketPostItem.HTMLBody = strLocalBody

130:            Call mOutlookCode.subSetUserDefinedFieldValueRDO(ouiDraftTicketPostItem, "Ticket.Mode", eTicketMode.EditTicket, VariantType.Integer, False, False)
140:            Call mOutlookCode.subSetUserDefinedFieldValueRDO(ouiDraftTicketPostItem, "Ticket.ID", Me.TicketID, VariantType.String, False, False)
150:            strOldPrefixCodeIDS = objSelectedConfigureList.PrefixCode & "-" & (Me.TicketID + 100000000L)
160:            strOldPrefixCodeID = objSelectedConfigureList.PrefixCode & "-" & Me.TicketID
170:            Call mOutlookCode.subSetUserDefinedFieldValueRDO(ouiDraftTicketPostItem, "Ticket.PrefixCodeIDS", strOldPrefixCodeIDS, VariantType.String, False, False)
180:            Call mOutlookCode.subSetUserDefinedFieldValueRDO(ouiDraftTicketPostItem, "Ticket.PrefixCodeID", strOldPrefixCodeID, VariantType.String, False, False)
190:            Call mOutlookCode.subSetUserDefinedFieldValueRDO(ouiDraftTicketPostItem, "Ticket.ProblemCategory", Me.strLocalProblemCategory, VariantType.String, False, False)
200:            Call mOutlookCode.subSetUserDefinedFieldValueRDO(ouiDraftTicketPostItem, "Ticket.ProblemType", Me.strLocalProblemType, VariantType.String, False, False)
210:            Call mOutlookCode.subSetUserDefinedFieldValueRDO(ouiDraftTicketPostItem, "Ticket.CallerEmail", Me.strLocalCallerEmail, VariantType.String, False, False)
220:            Call mOutlookCode.subSetUserDefinedFieldValueRDO(ouiDraftTicketPostItem, "Ticket.CallerName", Me.strLocalCallerName, VariantType.String, False, False)
230:            Call mOutlookCode.subSetUserDefinedFieldValueRDO(ouiDraftTicketPostItem, "Ticket.CallerPhone", Me.strLocalCallerContactNumber, VariantType.String, False, False)
240:            Call mOutlookCode.subSetUserDefinedFieldValueRDO(ouiDraftTicketPostItem, "Ticket.CallerMobile", Me.strLocalCallerMobile, VariantType.String, False, False)
250:            Call mOutlookCode.subSetUserDefinedFieldValueRDO(ouiDraftTicketPostItem, "Ticket.CallerCompany", Me.strLocalCallerCompanyName, VariantType.String, False, False)
260:            Call mOutlookCode.subSetUserDefinedFieldValueRDO(ouiDraftTicketPostItem, "Ticket.CallerAddress", Me.strLocalCallerAddress, VariantType.String, False, False)
270:            Call mOutlookCode.subSetUserDefinedFieldValueRDO(ouiDraftTicketPostItem, "Ticket.AssociatedUsers", Me.strLocalAssociatedUsers, VariantType.String, False, False)
280:            Call mOutlookCode.subSetUserDefinedFieldValueRDO(ouiDraftTicketPostItem, "Ticket.Technicians", Me.strTechnicianNames, VariantType.String, False, False)
290:            If Me.objTechnicians IsNot Nothing Then
300:                Call mOutlookCode.subSetUserDefinedFieldValueRDO(ouiDraftTicketPostItem, "Ticket.Technicians2", Me.objTechnicians.ToNameEmailList, VariantType.String, False, False)
310:            End If
320:            Call mOutlookCode.subSetUserDefinedFieldValueRDO(ouiDraftTicketPostItem, "Ticket.PreviousTechnicians", Me.strTechnicianNames, VariantType.String, False, False)
330:            Call mOutlookCode.subSetUserDefinedFieldValueRDO(ouiDraftTicketPostItem, "Ticket.ServiceLevel", Me.strLocalServiceLevel, VariantType.String, False, False)
340:            Call mOutlookCode.subSetUserDefinedFieldValueRDO(ouiDraftTicketPostItem, "Ticket.PreviousServiceLevel", Me.strLocalServiceLevel, VariantType.String, False, False)
350:            Call mOutlookCode.subSetUserDefinedFieldValueRDO(ouiDraftTicketPostItem, "Ticket.Status", Me.strLocalProblemStatus, VariantType.String, False, False)
360:            Call mOutlookCode.subSetUserDefinedFieldValueRDO(ouiDraftTicketPostItem, "Ticket.TotalTimeSpent", Me.intLocalTotalTimeSpent, VariantType.String, False, False)
370:            Call mOutlookCode.subSetUserDefinedFieldValueRDO(ouiDraftTicketPostItem, "Ticket.Rate", Me.intLocalRate, VariantType.String, False, False)
380:            Call mOutlookCode.subSetUserDefinedFieldValueRDO(ouiDraftTicketPostItem, "Ticket.Resolved", CInt(Me.blnLocalMarkResolved), VariantType.Boolean, False, False)
390:            Call mOutlookCode.subSetUserDefinedFieldValueRDO(ouiDraftTicketPostItem, "Ticket.PreviousResolved", CInt(Me.blnLocalMarkResolved), VariantType.Boolean, False, False)
400:            Call mOutlookCode.subSetUserDefinedFieldValueRDO(ouiDraftTicketPostItem, "Ticket.SharePointListKey", GetKeyName(objSelectedConfigureList.ListSiteURL, objSelectedConfigureList.ListName), VariantType.String, False, False)
410:            Call mOutlookCode.subSetUserDefinedFieldValueRDO(ouiDraftTicketPostItem, "Ticket.Author", Me.strLocalAuthor, VariantType.String, False, False)
420:            Call mOutlookCode.subSetUserDefinedFieldValueRDO(ouiDraftTicketPostItem, "Ticket.Editor", Me.strLocalModifiedBy, VariantType.String, False, False)

430:            If IsValidDate(Me.ModifiedDate) = True Then
440:                Call mOutlookCode.subSetUserDefinedFieldValueRDO(ouiDraftTicketPostItem, "Ticket.Modified", Me.ModifiedDate, VariantType.Date, False, False)
450:            End If
460:            If IsValidDate(Me.CreatedDate) = True Then
470:                Call mOutlookCode.subSetUserDefinedFieldValueRDO(ouiDraftTicketPostItem, "Ticket.CreatedOn", Me.CreatedDate, VariantType.Date, False, False)
480:            End If
490:            If IsValidDate(Me.CompletedDate) = True Then
500:                Call mOutlookCode.subSetUserDefinedFieldValueRDO(ouiDraftTicketPostItem, "Ticket.CompletedOn", Me.CompletedDate, VariantType.Date, False, False)
510:                Call mOutlookCode.subSetUserDefinedFieldValueRDO(ouiDraftTicketPostItem, "Ticket.CompletedOnS", DateToString(Me.CompletedDate), VariantType.String, False, False)
520:            End If
530:            Call mOutlookCode.subSetUserDefinedFieldValueRDO(ouiDraftTicketPostItem, "Ticket.CompletedBy", Me.strLocalCompletedBy, VariantType.String, False, False)
540:            If IsValidDate(Me.DueDate) = True Then
550:                Call mOutlookCode.subSetUserDefinedFieldValueRDO(ouiDraftTicketPostItem, "Ticket.DueDate", Me.DueDate, VariantType.Date, False, False)
560:                Call mOutlookCode.subSetUserDefinedFieldValueRDO(ouiDraftTicketPostItem, "Ticket.DueDateS", DateToString(Me.DueDate), VariantType.String, False, False)
570:                Call mOutlookCode.subSetUserDefinedFieldValueRDO(ouiDraftTicketPostItem, "Ticket.PreviousDueDate", Me.DueDate, VariantType.Date, False, False)
580:            End If
590:            If IsValidDate(Me.ResponseDate) = True Then
600:                Call mOutlookCode.subSetUserDefinedFieldValueRDO(ouiDraftTicketPostItem, "Ticket.ResponseDate", Me.ResponseDate, VariantType.Date, False, False)
610:                Call mOutlookCode.subSetUserDefinedFieldValueRDO(ouiDraftTicketPostItem, "Ticket.ResponseDateS", DateToString(Me.ResponseDate), VariantType.String, False, False)
620:                Call mOutlookCode.subSetUserDefinedFieldValueRDO(ouiDraftTicketPostItem, "Ticket.PreviousResponseDate", Me.ResponseDate, VariantType.Date, False, False)
630:            End If
640:            If IsValidDate(Me.ReceivedTime) = True Then
650:                Call mOutlookCode.subSetUserDefinedFieldValueRDO(ouiDraftTicketPostItem, "Ticket.ReceivedTime", Me.ReceivedTime, VariantType.Date, False, False)
660:                Call mOutlookCode.subSetUserDefinedFieldValueRDO(ouiDraftTicketPostItem, "Ticket.ReceivedTimeS", DateToString(Me.ReceivedTime), VariantType.String, False, False)
670:            End If
680:            If IsValidDate(Me.FirstResponseTime) = True Then
690:                Call mOutlookCode.subSetUserDefinedFieldValueRDO(ouiDraftTicketPostItem, "Ticket.FirstResponseTime", Me.FirstResponseTime, VariantType.Date, False, False)
700:                Call mOutlookCode.subSetUserDefinedFieldValueRDO(ouiDraftTicketPostItem, "Ticket.FirstResponseTimeS", DateToString(Me.FirstResponseTime), VariantType.String, False, False)
710:            End If
720:            Call mOutlookCode.subSetUserDefinedFieldValueRDO(ouiDraftTicketPostItem, "Ticket.Rejected", CInt(Me.blnLocalRejected), VariantType.Boolean, False, False)
730:            Call mOutlookCode.subSetUserDefinedFieldValueRDO(ouiDraftTicketPostItem, "Ticket.PreviousRejected", CInt(Me.blnLocalRejected), VariantType.Boolean, False, False)
740:            Call mOutlookCode.subSetUserDefinedFieldValueRDO(ouiDraftTicketPostItem, "Ticket.Importance", Me.strLocalImportance, VariantType.String, False, False)
750:            otherTicketBody = Me.strLocalBody
760:            otherTicketBody = mFileHandling.ReplaceSiteAssetsImage(otherTicketBody, mCommonCodes.fncClearEndSlash(objSelectedConfigureList.ListSiteURL) & "/SiteAssets/Lists/")
770:            otherTicketBody = mFileHandling.ReplaceSharedDocumentsImage(otherTicketBody, mCommonCodes.fncClearEndSlash(objSelectedConfigureList.ListSiteURL) & "/Shared%20Documents/")

780:            Dim ouSingleList As cSingleList = Nothing
790:            Dim blnIsToBeAdded As Boolean = False
800:            Dim objCustomValue As cNameValuePair
810:            Dim strFieldNameTmp As String = ""

                ' Adding the new "CL_"
820:            For Each ouSingleList In objTeamSettings.objCustomLists.DicList.Values
830:                blnIsToBeAdded = True
840:                If objSelectedConfigureList.Mappings.dicList.ContainsKey("CL_" & ouSingleList.ListName) = False Then
850:                    blnIsToBeAdded = False
860:                End If
870:                If blnIsToBeAdded = True Then
880:                    strFieldNameTmp = "CL_" & Trim(ouSingleList.ListName)
890:                    If Me.dicCustomFields.ContainsKey(Trim(strFieldNameTmp)) Then
900:                        objCustomValue = dicCustomFields.Item(Trim(strFieldNameTmp))
910:                        Call mOutlookCode.subSetUserDefinedFieldValueRDO(ouiDraftTicketPostItem, mOutlookCode.GetTITCustomFieldName(ouSingleList.ListName), CStr(objCustomValue.FieldValue), VariantType.String, False, False)
920:                    End If
930:                End If
940:            Next ouSingleList

950:            Dim valueAsDate As DateTime = Date.MinValue
970:            For Each cf As cCustomField In objTeamSettings.objCustomFields.dicList.Values

980:                blnIsToBeAdded = True
990:                If objSelectedConfigureList.Mappings.dicList.ContainsKey("CF_" & cf.Name) = False Then
1000:                   blnIsToBeAdded = False
1010:               End If
1020:               If blnIsToBeAdded = True Then
1030:                   strFieldNameTmp = "CF_" & cf.Name
1040:                   If Me.dicCustomFields.ContainsKey(strFieldNameTmp) Then
1050:                       objCustomValue = dicCustomFields.Item(strFieldNameTmp)
1060:                       If objCustomValue IsNot Nothing Then
1070:                           If cf.Type = "Date/Time" Then
1080:                               valueAsDate = mFileHandling.GetCuluturedDate(objCustomValue.FieldValue)
1090:                               If IsValidDate(valueAsDate) = True Then
1100:                                   Call mOutlookCode.subSetUserDefinedFieldValueRDO(ouiDraftTicketPostItem, mOutlookCode.GetTITCustomFieldName(cf.Name), mGlobalFunctions.DateToString(valueAsDate), VariantType.String, False, False)
1110:                               End If
1120:                           Else
1130:                               Call mOutlookCode.subSetUserDefinedFieldValueRDO(ouiDraftTicketPostItem, mOutlookCode.GetTITCustomFieldName(cf.Name), CStr(objCustomValue.FieldValue), VariantType.String, False, False)
1140:                           End If
1150:                       End If
1160:                   End If
1170:               End If
1180:           Next

1190:           If blnIsForcedWriting = True Then

1200:               Dim index As Integer = 0
1210:               Dim strErrorText As String = ""
1220:               Dim strImageName As String = ""
1230:               Dim objSharePointAttachment As SharePointAttachment
1240:               Dim dicAttachmentList As Dictionary(Of String, SharePointAttachment)
1250:               Dim objConn As cSharePointConnection = Nothing

1260:               objConn = mSharePoint.ConnectToSharePointListCommonCode(mSharePoint.OperationMode.TicketMode, False)
1270:               If objConn IsNot Nothing Then
1280:                   dicAttachmentList = objConn.GetAttachmentsFromListItem(Me.TicketID, True, strErrorText)
1290:                   If dicAttachmentList IsNot Nothing Then
1300:                       If dicAttachmentList.Count > 0 Then

1310:                           For Each objSharePointAttachment In dicAttachmentList.Values
1320:                               strImageName = mFileHandling.fncGetFileName(objSharePointAttachment.FileLocalPath)
1330:                               If My.Computer.FileSystem.FileExists(objSharePointAttachment.FileLocalPath) Then
1340:                                   index = InStr(Me.strLocalBody, strImageName & Chr(34))
1350:                                   If index <> 0 Then
1360:                                       otherTicketBody = Trim(mDownloadFilesFromWWW.AppendHTMLBodyWithCIDImage(otherTicketBody, strImageName, "cid:" & strImageName))
1370:                                       If otherTicketBody = "" Then otherTicketBody = Me.strLocalBody
1380:                                   End If
1390:                               End If
1400:                           Next
1410:                           ouiDraftTicketPostItem.HTMLBody = otherTicketBody

1420:                           Dim intAttachmentCounter As Integer = 0
1430:                           Dim objAttachmentLocal As Object = Nothing
1440:                           Dim objAttachmentsLocal As Object = Nothing

1450:                           For Each objSharePointAttachment In dicAttachmentList.Values
1460:                               strImageName = mFileHandling.fncGetFileName(objSharePointAttachment.FileLocalPath)
1470:                               If My.Computer.FileSystem.FileExists(objSharePointAttachment.FileLocalPath) Then
1480:                                   index = InStr(Me.strLocalBody, strImageName & Chr(34))
1490:                                   If index = 0 Then

1500:                                       On Error Resume Next
1510:                                       If objAttachmentsLocal Is Nothing Then
1520:                                           On Error Resume Next

1530:                                           objAttachmentLocal = ouiDraftTicketPostItem.Attachments.Add(objSharePointAttachment.FileLocalPath)
1540:                                           objAttachmentsLocal = ouiDraftTicketPostItem.Attachments
1550:                                       Else
1560:                                           objAttachmentLocal = objAttachmentsLocal.Add(objSharePointAttachment.FileLocalPath)
1570:                                       End If
1580:                                       Call mRedemption.ReleaseCOM(objAttachmentLocal)
1590:                                       objAttachmentLocal = Nothing
1600:                                       Err.Clear()

1610:                                   Else
1620:                                       Call mReplyToTickets.AttachImageWithCIDToOutlookItem(ouiDraftTicketPostItem, objSharePointAttachment.FileLocalPath, strImageName)
1630:                                       intAttachmentCounter = intAttachmentCounter + 1

1640:                                   End If
1650:                               End If
1660:                           Next

                                ' Use this "objAttachmentsLocal" local variable otherwise it will throw off an error at the moment the ouiDraftTicketPostitem is saved!!!!!
1670:                           On Error Resume Next
1680:                           Call mRedemption.ReleaseCOM(objAttachmentsLocal)
1690:                           objAttachmentsLocal = Nothing
1700:                           If ouiDraftTicketPostItem.Saved = False Then
1710:                               Call ouiDraftTicketPostItem.Save()
1720:                           End If
1730:                       End If
1740:                   End If
1750:               End If
1760:           End If

1770:           On Error GoTo HandleError
1780:           On Error Resume Next
1790:           Call ouiDraftTicketPostItem.Save()
1800:           Call mRedemption.ReleaseCOM(ouiDraftTicketPostItem)
1810:           ouiDraftTicketPostItem = Nothing
1820:           Call mCommonCodes.subSendMessage(CStr(2) & "|" & strLocalMessageFileName & "|")

1830:       Else
1840:           Call mCommonCodes.subSendMessage("Error Code: 6003 - ouiDraftTicketPostItem is nothing")
1850:       End If
1860:   Else

1870:       Call mCommonCodes.subSendMessage("Error Code: 6004 - Could not retreive ticket information on ID = " & Me.TicketID & "from the site")
1880:   End If
1890:   Exit Sub

' Errors reach this point only while On Error GoTo HandleError is active. The On Error Resume Next
' blocks around adding attachments, releasing the attachments collection and the final save
' swallow their errors instead of sending them here. Erl passes the numeric label of the failing
' statement to the global handler. A statement with no label, such as the file-name line, reports
' the nearest label before it. Exit Sub above keeps normal runs from falling into this block.
' Because no Resume follows, an error routed here ends the method without saving the draft,
' releasing it or sending the path message.
HandleError:

1900:   Call modErrorHandling.subGlobalErrorHandler(Err, Erl, "cDataEmpty.GetEditedPostItemTicketFromSharePoint_ORDIGINAL", "")

    End Sub

End Class
