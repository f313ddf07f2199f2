' Loads a draft ticket from an Outlook post item into this object's fields and then builds the
' field dictionary that is written to the selected SharePoint list. The first phase reads each
' ticket property from the item through mRedemption.GetFieldValueFromItem. It also gathers custom
' list, parent/child list and custom field values into dicCustomFields, copies attachments and
' prepares the HTML body. The second phase walks objSelectedConfigureList.Mappings and, for each
' mapped Outlook field, adds a value to dicList and updates objCaller, sometimes also adding
' tracking-reset entries. The mapping loop reads only what the first phase stored, so the two
' phases must keep this order.
Imports Microsoft.VisualBasic.ApplicationServices
Imports Microsoft.Win32
Imports System.Net.Mail
Imports System.Drawing.Drawing2D
Imports System.Drawing.Imaging
Imports System.Data.SqlClient


Partial Public Class cDataEmpty

    ''' <summary>
    ''' Results go into instance state (the ticket fields, objTechnicians, objCaller,
    ''' dicCustomFields and dicList), not into the Integer result, which this body never assigns.
    ''' Within the mapping loop, ProblemStatus is only added when dicList lacks it, while a Resolved
    ''' or Rejected state change removes it and adds the team's status. So the configured status
    ''' wins whichever of the two mappings the loop reaches first. For example, if Resolved changes
    ''' from False to True and strStatusForResolvedTicket is "Closed", dicList ends with
    ''' ProblemStatus = "Closed", even when the item's own status was "Open".
    ''' </summary>
    Public Function FromDraftPostItem(ByVal ouiPostItem As Microsoft.Office.Interop.Outlook.PostItem) As Integer

        ' Holds the raw technician string. Ticket.Technicians2 is tried first and parsed with
        ' FromTicketString2. Only when it comes back empty is the older Ticket.Technicians read
        ' and parsed with FromTicketString, so an item that carries both always uses the newer
        ' format. Whichever parser runs, a Nothing result is replaced by an empty cTechnicians.
        ' That keeps objTechnicians.Names here, and later dicList.Count and GetSharePointUsers
        ' under AssignTo, from failing on a missing list. When the list is empty, the AssignTo
        ' mapping still adds SharePointTechnicianUsers unchanged rather than a new collection.
        Dim strTechnicianList As String
        ' Loop variable shared by the custom-list loop and the parent-list loop. A custom list is
        ' read only if the mappings contain "CL_" plus its ListName. A parent list can add two
        ' entries: its ListName when "CLP_" plus that name is mapped, and its ChildName when
        ' "CLC_" plus the child name is mapped. In both cases the item field to read comes from
        ' GetTITCustomFieldName applied to the plain list or child name, without the prefix. An
        ' unmapped list is skipped entirely, so its value never reaches dicCustomFields.
        Dim objCustomList As cSingleList
        ' Reused as the entry name in all three collection loops. It is reset to empty beforehand
        ' and is always set from the current list, child or field before use, so no value carries
        ' over between iterations. The name is trimmed before it becomes a key, and the pair is
        ' only stored when both the trimmed name and the trimmed value are non-empty. A list whose
        ' name is blank therefore never produces an entry, even when the item holds a value for
        ' it.
        Dim strLocalCustomListName As String
        ' Reused as the value read for each list, child or custom field. For a custom field whose
        ' Type is "Date/Time", a non-empty value is passed through mGlobalFunctions.StringToDate
        ' and the result is assigned back to this String, so the value stored in the dictionary is
        ' that converted result rendered as text. An empty date value skips the conversion and is
        ' then dropped by the non-empty check. Values are trimmed before they are stored, so one
        ' made only of spaces counts as empty and is left out.
        Dim strLocalCustomListValue As String
        ' Holds each collected name/value pair, added to dicCustomFields keyed by the trimmed
        ' name. Because a key is added only when it is absent, the first source wins. The order is
        ' custom lists, then each parent list with its child, then custom fields. So a custom list
        ' and a custom field both named "Region" leave only the list value. The mapping loop
        ' reuses this variable to scan dicCustomFields, comparing the mapping's OutlookField with
        ' "CL_", "CF_", "CLP_" and "CLC_" plus the pair's FieldName. A match adds the value; a
        ' blank value adds "".
        Dim objNameValuePair As cNameValuePair
        ' Body text for the HTMLBody mapping, reset to empty first so a missing safe object still
        ' yields "". It is filled by GetCaseBodyOptimizedForSharePoint from the safe object. When
        ' TicketID is 0, which is the new-ticket case after fncNZ, a thread header is built from
        ' the caller name and a sent time and merged in with InsertNewReplyBodyToCaseBody. An
        ' existing ticket keeps the body exactly as returned. Attachments are copied into
        ' dicAttachments from the same object before the body is read, and only when that object
        ' is not Nothing.
        Dim strLocalHTML As String
        ' Sent time used only for the new-ticket thread header, passed with
        ' EmailThreadEntries.Original_Message. This method assigns it no value from the post item
        ' before the IsValidDate check. Whenever that check rejects it, Now is used instead, so
        ' the header carries the time of this load rather than a time read from the item. To show
        ' a real sent time, a value would have to be assigned to this variable before that check
        ' runs.
        Dim dtEmailSentDateTime As DateTime
        ' Object returned by mRedemption.GetSafeObject for the post item, declared as Object so
        ' the calls on it bind late. Both CopyAttachmentsToTicket and
        ' GetCaseBodyOptimizedForSharePoint work on this object, not on ouiPostItem. The reference
        ' is set to Nothing as soon as the body is built, so it is not held past that block. If
        ' GetSafeObject returns Nothing, both attachments and the body are skipped and HTMLBody
        ' receives "".
        Dim objPostContent As Object
        ' Value written for a matched custom entry. When the mapping's OutlookField, including its
        ' prefix, is a key in objCustomFields.dicList and that field's Type is "Text", or when it
        ' is a key in objCustomLists.DicList, the trimmed value is passed through
        ' Get250CharactersLimitValue. Other custom field types get the trimmed value unchanged.
        ' Keys found in neither dictionary get the untrimmed FieldValue. The same helper is
        ' applied to the caller, subject, service level, importance, category, type and status
        ' strings before they are stored.
        Dim strLocalControlValue As String
        ' Gate for ReceivedTime, read only when TicketMode is not EditTicket, so editing never
        ' overwrites the stored received time. The same pattern is used for DueDate and
        ' ResponseDate through strLocalDueDate: the string companion field (the name ending in
        ' "S") is read first. The typed date is fetched only when that companion is non-empty,
        ' which leaves the current value untouched for a ticket without one. DueDate and
        ' ResponseDate are then compared with their Previous values, and any difference adds the
        ' lapsed-tracking reset entries to dicList.
        Dim strLocalReceivedDateTime As String

10:     On Error GoTo ErrorHandler
20:
30:     Dim strLocalDueDate As String = ""
40:     TicketID = fncNZ(mRedemption.GetFieldValueFromItem(ouiPostItem, "Ticket.ID", VariantType.String, False), VariantType.Integer)
50:     strLocalSubject = ouiPostItem.Subject
60:     TicketMode = mRedemption.GetFieldValueFromItem(ouiPostItem, "Ticket.Mode", VariantType.Integer, False)
        '******************************************************
70:     strLocalDueDate = mRedemption.GetFieldValueFromItem(ouiPostItem, "Ticket.DueDateS", VariantType.String, False)
80:     If strLocalDueDate <> "" Then
90:         DueDate = mRedemption.GetFieldValueFromItem(ouiPostItem, "Ticket.DueDate", VariantType.Date, False)
100:    End If
110:    PreviousDueDate = mRedemption.GetFieldValueFromItem(ouiPostItem, "Ticket.PreviousDueDate", VariantType.Date, False)
120:    strPreviousServiceLevel = mRedemption.GetFieldValueFromItem(ouiPostItem, "Ticket.PreviousServiceLevel", VariantType.String, False)
130:    strLocalDueDate = mRedemption.GetFieldValueFromItem(ouiPostItem, "Ticket.ResponseDateS", VariantType.String, False)
140:    If strLocalDueDate <> "" Then
150:        ResponseDate = mRedemption.GetFieldValueFromItem(ouiPostItem, "Ticket.ResponseDate", VariantType.Date, False)
160:    End If
170:    PreviousRespondByDate = mRedemption.GetFieldValueFromItem(ouiPostItem, "Ticket.PreviousResponseDate", VariantType.Date, False)
180:    If TicketMode <> eTicketMode.EditTicket Then
190:
200:        strLocalReceivedDateTime = mRedemption.GetFieldValueFromItem(ouiPostItem, "Ticket.ReceivedTimeS", VariantType.String, False)
210:        If strLocalReceivedDateTime <> "" Then
220:            ReceivedTime = mRedemption.GetFieldValueFromItem(ouiPostItem, "Ticket.ReceivedTime", VariantType.Date, False)
230:        End If
240:    End If
250:    strLocalProblemCategory = mRedemption.GetFieldValueFromItem(ouiPostItem, "Ticket.ProblemCategory", VariantType.String, False)
260:    strLocalProblemType = mRedemption.GetFieldValueFromItem(ouiPostItem, "Ticket.ProblemType", VariantType.String, False)
270:    strLocalCallerEmail = mRedemption.GetFieldValueFromItem(ouiPostItem, "Ticket.CallerEmail", VariantType.String, False)
280:    strLocalCallerName = mRedemption.GetFieldValueFromItem(ouiPostItem, "Ticket.CallerName", VariantType.String, False)
290:    strLocalCallerContactNumber = mRedemption.GetFieldValueFromItem(ouiPostItem, "Ticket.CallerPhone", VariantType.String, False)
300:    strLocalCallerMobile = mRedemption.GetFieldValueFromItem(ouiPostItem, "Ticket.CallerMobile", VariantType.String, False)
310:    strLocalCallerCompanyName = mRedemption.GetFieldValueFromItem(ouiPostItem, "Ticket.CallerCompany", VariantType.String, False)
320:    strLocalCallerAddress = mRedemption.GetFieldValueFromItem(ouiPostItem, "Ticket.CallerAddress", VariantType.String, False)
330:    strLocalImportance = mRedemption.GetFieldValueFromItem(ouiPostItem, "Ticket.Importance", VariantType.String, False)
        '******************************************************
        'Force update of technician data
340:    strTechnicianList = ""
350:    strTechnicianList = mRedemption.GetFieldValueFromItem(ouiPostItem, "Ticket.Technicians2", VariantType.String, False)
360:    If strTechnicianList = "" Then
370:        strTechnicianList = mRedemption.GetFieldValueFromItem(ouiPostItem, "Ticket.Technicians", VariantType.String, False)
380:        objTechnicians = objTeamSettings.dicTechnicians.FromTicketString(strTechnicianList)
390:    Else
400:        objTechnicians = objTeamSettings.dicTechnicians.FromTicketString2(strTechnicianList)
410:    End If
420:    If objTechnicians Is Nothing Then objTechnicians = New cTechnicians
430:    strTechnicianNames = objTechnicians.Names
440:    strPreviousTechnicianNames = mRedemption.GetFieldValueFromItem(ouiPostItem, "Ticket.PreviousTechnicians", VariantType.String, False)
        '******************************************************
450:    strLocalServiceLevel = mRedemption.GetFieldValueFromItem(ouiPostItem, "Ticket.ServiceLevel", VariantType.String, False)
460:    strLocalProblemStatus = mRedemption.GetFieldValueFromItem(ouiPostItem, "Ticket.Status", VariantType.String, False)
470:    intLocalTimeSpent = fncNZ(mRedemption.GetFieldValueFromItem(ouiPostItem, "Ticket.TimeSpent", VariantType.String, False), VariantType.Double)
480:    intLocalTotalTimeSpent = fncNZ(mRedemption.GetFieldValueFromItem(ouiPostItem, "Ticket.TotalTimeSpent", VariantType.String, False), VariantType.Double)
490:    intLocalRate = fncNZ(mRedemption.GetFieldValueFromItem(ouiPostItem, "Ticket.Rate", VariantType.String, False), VariantType.Double)
500:    blnLocalMarkResolved = mRedemption.GetFieldValueFromItem(ouiPostItem, "Ticket.Resolved", VariantType.Boolean, False)
510:    blnPreviousMarkResolvedState = mRedemption.GetFieldValueFromItem(ouiPostItem, "Ticket.PreviousResolved", VariantType.Boolean, False)
520:    If objTeamSettings.intAllowRejectWorkflow Then
530:        blnLocalRejected = mRedemption.GetFieldValueFromItem(ouiPostItem, "Ticket.Rejected", VariantType.Boolean, False)
540:        blnPreviousRejected = mRedemption.GetFieldValueFromItem(ouiPostItem, "Ticket.PreviousRejected", VariantType.Boolean, False)
550:    End If
560:
570:    strLocalCustomListName = ""
580:    strLocalCustomListValue = ""
590:    '******************************************************
600:    For Each objCustomList In objTeamSettings.objCustomLists.DicList.Values
610:        If objSelectedConfigureList.Mappings.dicList.ContainsKey("CL_" & objCustomList.ListName) = True Then
620:            strLocalCustomListName = objCustomList.ListName
630:            strLocalCustomListValue = mRedemption.GetFieldValueFromItem(ouiPostItem, GetTITCustomFieldName(objCustomList.ListName), VariantType.String, False)
640:            If Trim(strLocalCustomListName) <> "" And Trim(strLocalCustomListValue) <> "" Then
650:                objNameValuePair = New cNameValuePair
660:                objNameValuePair.FieldName = Trim(strLocalCustomListName)
670:                objNameValuePair.FieldValue = Trim(strLocalCustomListValue)
680:                If dicCustomFields.ContainsKey(objNameValuePair.FieldName) = False Then
690:                    dicCustomFields.Add(objNameValuePair.FieldName, objNameValuePair)
700:                End If
710:            End If
720:        End If
730:    Next
740:    For Each objCustomList In objTeamSettings.objParentLists.DicList.Values
750:        If objSelectedConfigureList.Mappings.dicList.ContainsKey("CLP_" & objCustomList.ListName) = True Then
760:            strLocalCustomListName = objCustomList.ListName
770:            strLocalCustomListValue = mRedemption.GetFieldValueFromItem(ouiPostItem, GetTITCustomFieldName(objCustomList.ListName), VariantType.String, False)
780:            If Trim(strLocalCustomListName) <> "" And Trim(strLocalCustomListValue) <> "" Then
790:                objNameValuePair = New cNameValuePair
800:                objNameValuePair.FieldName = Trim(strLocalCustomListName)
810:                objNameValuePair.FieldValue = Trim(strLocalCustomListValue)
820:                If dicCustomFields.ContainsKey(objNameValuePair.FieldName) = False Then
830:                    dicCustomFields.Add(objNameValuePair.FieldName, objNameValuePair)
840:                End If
850:            End If
860:        End If
870:        If objSelectedConfigureList.Mappings.dicList.ContainsKey("CLC_" & objCustomList.ChildName) = True Then
880:            strLocalCustomListName = objCustomList.ChildName
890:            strLocalCustomListValue = mRedemption.GetFieldValueFromItem(ouiPostItem, GetTITCustomFieldName(objCustomList.ChildName), VariantType.String, False)
900:            If Trim(strLocalCustomListName) <> "" And Trim(strLocalCustomListValue) <> "" Then
910:                objNameValuePair = New cNameValuePair
920:                objNameValuePair.FieldName = Trim(strLocalCustomListName)
930:                objNameValuePair.FieldValue = Trim(strLocalCustomListValue)
940:                If dicCustomFields.ContainsKey(objNameValuePair.FieldName) = False Then
950:                    dicCustomFields.Add(objNameValuePair.FieldName, objNameValuePair)
960:                End If
970:            End If
980:        End If
990:    Next
        '******************************************************
1000:   For Each objCustomField In objTeamSettings.objCustomFields.dicList.Values
1010:       strLocalCustomListName = objCustomField.Name
1020:       strLocalCustomListValue = mRedemption.GetFieldValueFromItem(ouiPostItem, GetTITCustomFieldName(objCustomField.Name), VariantType.String, False)
1030:       If objCustomField.Type = "Date/Time" Then
1040:           If strLocalCustomListValue <> "" Then
1050:               strLocalCustomListValue = mGlobalFunctions.StringToDate(strLocalCustomListValue)
1060:           End If
1070:       End If
1080:       If Trim(strLocalCustomListName) <> "" And Trim(strLocalCustomListValue) <> "" Then
1090:           objNameValuePair = New cNameValuePair
1100:           objNameValuePair.FieldName = Trim(strLocalCustomListName)
1110:           objNameValuePair.FieldValue = Trim(strLocalCustomListValue)
1120:           If dicCustomFields.ContainsKey(objNameValuePair.FieldName) = False Then
1130:               dicCustomFields.Add(objNameValuePair.FieldName, objNameValuePair)
1140:           End If
1150:       End If
1160:   Next
1170:   strLocalHTML = ""
1180:   '******************************************************
1190:   'Body content settings
1200:   objPostContent = mRedemption.GetSafeObject(ouiPostItem)
1210:   If Not objPostContent Is Nothing Then
1220:       CopyAttachmentsToTicket(objPostContent, dicAttachments, False)
1230:       strLocalHTML = GetCaseBodyOptimizedForSharePoint(objPostContent, 0)
            '******************************************************
1240:       If TicketID = 0 Then
                '******************************************************
                'New Case
1250:           If IsValidDate(dtEmailSentDateTime) = False Then
1260:               dtEmailSentDateTime = Now
1270:           End If
1280:           Dim strLocalThreadHeader As String = GetEmailThreadHeader(strLocalCallerName, "", dtEmailSentDateTime, EmailThreadEntries.Original_Message, "", "")
1290:           strLocalHTML = InsertNewReplyBodyToCaseBody(strLocalThreadHeader, strLocalHTML)
1300:       End If
1310:       objPostContent = Nothing
1320:   End If
1330:   strLocalControlValue = ""
1340:   For Each objMapping In objSelectedConfigureList.Mappings.dicList.Values
1350:       If Not objMapping Is Nothing Then
                '******************************************************
1360:           If objMapping.OutlookField = "SenderName" Then
1370:               objCaller.FullName = strLocalCallerName
1380:               If objSelectedConfigureList.intSharePointDataTypeForCaller = 0 Then
1390:                   If strLocalCallerEmail <> "" Then
1400:                       Dim intLocalUserID As Integer = 0
1410:                       intLocalUserID = GetSharePointUserIDFromEmail(strLocalCallerEmail)
1420:                       If intLocalUserID > 0 Then
1430:                           Dim oFieldUserValue As New Microsoft.SharePoint.Client.FieldUserValue
1440:                           oFieldUserValue.LookupId = intLocalUserID
1450:                           SharePointCallerUser.Add(oFieldUserValue)
1460:                       End If
1470:                   End If
1480:                   If dicList.ContainsKey(objMapping.OutlookField) Then dicList.Remove(objMapping.OutlookField)
1490:                   dicList.Add(objMapping.OutlookField, SharePointCallerUser)
1500:               Else
1510:                   If strLocalCallerName <> "" Then
1520:                       If dicList.ContainsKey(objMapping.OutlookField) Then dicList.Remove(objMapping.OutlookField)
1530:                       SharePointCallerText = strLocalCallerName
1540:                       dicList.Add(objMapping.OutlookField, strLocalCallerName)
1550:                   End If
1560:               End If
                    '******************************************************
1570:           ElseIf objMapping.OutlookField = "SenderEmailAddress" Then
1580:               If strLocalCallerEmail <> "" Then
1590:                   objCaller.Email = strLocalCallerEmail
1600:                   strLocalCallerEmail = Get250CharactersLimitValue(strLocalCallerEmail)
1610:                   If dicList.ContainsKey(objMapping.OutlookField) Then dicList.Remove(objMapping.OutlookField)
1620:                   dicList.Add(objMapping.OutlookField, strLocalCallerEmail)
1630:               End If
                    '******************************************************
1640:           ElseIf objMapping.OutlookField = "Subject" Then
1650:               If strLocalSubject <> "" Then
1660:                   strLocalSubject = Get250CharactersLimitValue(strLocalSubject)
1670:                   If dicList.ContainsKey(objMapping.OutlookField) Then dicList.Remove(objMapping.OutlookField)
1680:                   dicList.Add(objMapping.OutlookField, strLocalSubject)
1690:               End If
                    '******************************************************
1700:           ElseIf objMapping.OutlookField = "SenderContactNumber" Then
1710:               If dicList.ContainsKey(objMapping.OutlookField) Then dicList.Remove(objMapping.OutlookField)
1720:               If strLocalCallerContactNumber <> "" Then
1730:                   objCaller.BusinessPhone = strLocalCallerContactNumber
1740:                   strLocalCallerContactNumber = Get250CharactersLimitValue(strLocalCallerContactNumber)
1750:                   dicList.Add(objMapping.OutlookField, strLocalCallerContactNumber)
1760:               Else
1770:                   dicList.Add(objMapping.OutlookField, "")
1780:               End If
                    '******************************************************
1790:           ElseIf objMapping.OutlookField = "SenderCompanyName" Then
1800:               If dicList.ContainsKey(objMapping.OutlookField) Then dicList.Remove(objMapping.OutlookField)
1810:               If strLocalCallerCompanyName <> "" Then
1820:                   objCaller.Company = strLocalCallerCompanyName
1830:                   strLocalCallerCompanyName = Get250CharactersLimitValue(strLocalCallerCompanyName)
1840:                   dicList.Add(objMapping.OutlookField, strLocalCallerCompanyName)
1850:               Else
1860:                   dicList.Add(objMapping.OutlookField, "")
1870:               End If
                    '******************************************************
1880:           ElseIf objMapping.OutlookField = "SenderMobile" Then
1890:               If dicList.ContainsKey(objMapping.OutlookField) Then dicList.Remove(objMapping.OutlookField)
1900:               If strLocalCallerMobile <> "" Then
1910:                   objCaller.Mobile = strLocalCallerMobile
1920:                   strLocalCallerMobile = Get250CharactersLimitValue(strLocalCallerMobile)
1930:                   dicList.Add(objMapping.OutlookField, strLocalCallerMobile)
1940:               Else
1950:                   dicList.Add(objMapping.OutlookField, "")
1960:               End If
                    '******************************************************
1970:           ElseIf objMapping.OutlookField = "SenderAddress" Then
1980:               If dicList.ContainsKey(objMapping.OutlookField) Then dicList.Remove(objMapping.OutlookField)
1990:               If strLocalCallerAddress <> "" Then
2000:                   objCaller.Address = strLocalCallerAddress
2010:                   strLocalCallerAddress = Get250CharactersLimitValue(strLocalCallerAddress)
2020:                   dicList.Add(objMapping.OutlookField, strLocalCallerAddress)
2030:               Else
2040:                   dicList.Add(objMapping.OutlookField, "")
2050:               End If
                    '******************************************************
2060:           ElseIf objMapping.OutlookField = "ServiceLevel" Then
2070:               If strLocalServiceLevel <> "" Then
2080:                   strLocalServiceLevel = Get250CharactersLimitValue(strLocalServiceLevel)
2090:                   dicList.Add(objMapping.OutlookField, strLocalServiceLevel)
2100:               Else
2110:                   dicList.Add(objMapping.OutlookField, "")
2120:               End If
2130:               If strPreviousServiceLevel <> strLocalServiceLevel And strLocalServiceLevel <> "" Then
2140:                   AddResetSLABreachDueTimeTrackingToDictionary(dicList)
2150:                   AddResetSLABreachResponseTimeTrackingToDictionary(dicList)
2160:               End If
                    '******************************************************
2170:           ElseIf objMapping.OutlookField = "Importance" Then
2180:               If strLocalImportance <> "" Then
2190:                   strLocalImportance = Get250CharactersLimitValue(strLocalImportance)
2200:                   dicList.Add(objMapping.OutlookField, strLocalImportance)
2210:               Else
2220:                   dicList.Add(objMapping.OutlookField, "")
2230:               End If
                    '******************************************************
2240:           ElseIf objMapping.OutlookField = "ProblemCategory" Then
2250:               If strLocalProblemCategory <> "" Then
2260:                   strLocalProblemCategory = Get250CharactersLimitValue(strLocalProblemCategory)
2270:                   dicList.Add(objMapping.OutlookField, strLocalProblemCategory)
2280:               Else
2290:                   dicList.Add(objMapping.OutlookField, "")
2300:               End If
2310:           ElseIf objMapping.OutlookField = "ProblemType" Then
2320:               If strLocalProblemType <> "" Then
2330:                   strLocalProblemType = Get250CharactersLimitValue(strLocalProblemType)
2340:                   dicList.Add(objMapping.OutlookField, strLocalProblemType)
2350:               Else
2360:                   dicList.Add(objMapping.OutlookField, "")
2370:               End If
                    '******************************************************
2380:           ElseIf objMapping.OutlookField = "ProblemStatus" Then
2390:               If dicList.ContainsKey(objMapping.OutlookField) = False Then
2400:                   If strLocalProblemStatus <> "" Then
2410:                       strLocalProblemStatus = Get250CharactersLimitValue(strLocalProblemStatus)
2420:                       dicList.Add(objMapping.OutlookField, strLocalProblemStatus)
2430:                   Else
2440:                       dicList.Add(objMapping.OutlookField, "")
2450:                   End If
2460:               End If
                    '******************************************************
2470:           ElseIf objMapping.OutlookField = "TimeSpent" Then
2480:               If intLocalTimeSpent <> 0 Then
2490:                   dicList.Add(objMapping.OutlookField, CStr(intLocalTimeSpent + intLocalTotalTimeSpent))
2500:               Else
2510:                   dicList.Add(objMapping.OutlookField, CStr(intLocalTotalTimeSpent))
2520:               End If
                    '******************************************************
2530:           ElseIf objMapping.OutlookField = "AssignTo" Then
2540:               If objTechnicians Is Nothing Then objTechnicians = New cTechnicians
2550:               If objSelectedConfigureList.intSharePointDataTypeForTechnician = 0 Then
2560:                   If objTechnicians.dicList.Count > 0 Then
2570:                       SharePointTechnicianUsers = objTechnicians.GetSharePointUsers
2580:                   End If
2590:                   dicList.Add(objMapping.OutlookField, SharePointTechnicianUsers)
2600:               Else
2610:                   SharePointTechniciansText = objTechnicians.ToSharePointNames
2620:                   dicList.Add(objMapping.OutlookField, SharePointTechniciansText)
2630:               End If
                    '******************************************************
2640:           ElseIf objMapping.OutlookField = "DueDate" Then
2650:               If IsValidDate(DueDate) = True Then
2660:                   dicList.Add(objMapping.OutlookField, DueDate)
2670:               Else
2680:                   dicList.Add(objMapping.OutlookField, "")
2690:               End If
2700:               If PreviousDueDate <> DueDate Then
2710:                   AddResetDueDateLapsedTrackingToDictionary(dicList)
2720:               End If
2730:           ElseIf objMapping.OutlookField = "ResponseDate" Then
2740:               If IsValidDate(ResponseDate) = True Then
2750:                   dicList.Add(objMapping.OutlookField, ResponseDate)
2760:               Else
2770:                   dicList.Add(objMapping.OutlookField, "")
2780:               End If
2790:               If PreviousRespondByDate <> ResponseDate Then
2800:                   AddResetRespondByDateLapsedTrackingToDictionary(dicList)
2810:               End If
                    '******************************************************
2820:           ElseIf objMapping.OutlookField = "Rate" Then
2830:               dicList.Add(objMapping.OutlookField, intLocalRate)
                    '******************************************************
2840:           ElseIf objMapping.OutlookField = "Resolved" Then
2850:               dicList.Add(objMapping.OutlookField, CInt(blnLocalMarkResolved))
2860:               If blnPreviousMarkResolvedState <> blnLocalMarkResolved Then
2870:                   If blnLocalMarkResolved Then
2880:                       If objSelectedConfigureList.Mappings.dicList.ContainsKey("ResolvedDate") = True Then
2890:                           If dicList.ContainsKey("ResolvedDate") Then dicList.Remove("ResolvedDate")
2900:                           dicList.Add("ResolvedDate", Now)
2910:                       End If
2920:                       If Trim(objTeamSettings.strStatusForResolvedTicket) <> "" Then
2930:                           If objSelectedConfigureList.Mappings.dicList.ContainsKey("ProblemStatus") = True Then
2940:                               If dicList.ContainsKey("ProblemStatus") Then dicList.Remove("ProblemStatus")
2950:                               dicList.Add("ProblemStatus", Trim(objTeamSettings.strStatusForResolvedTicket))
2960:                           End If
2970:                       End If
2980:                   Else
2990:                       If Trim(objTeamSettings.strStatusForReopenedTicket) <> "" Then
3000:                           If objSelectedConfigureList.Mappings.dicList.ContainsKey("ProblemStatus") = True Then
3010:                               If dicList.ContainsKey("ProblemStatus") Then dicList.Remove("ProblemStatus")
3020:                               dicList.Add("ProblemStatus", Trim(objTeamSettings.strStatusForReopenedTicket))
3030:                           End If
3040:                       End If
3050:                   End If
3060:               End If
                    '******************************************************
3070:           ElseIf objMapping.OutlookField = "Rejected" Then
3080:               If TicketMode = eTicketMode.EditTicket Then
3090:                   dicList.Add(objMapping.OutlookField, CInt(blnLocalRejected))
3100:                   If blnPreviousRejected <> blnLocalRejected Then
3110:                       If blnLocalRejected Then
3120:                           If Trim(objTeamSettings.strStatusForRejectedTicket) <> "" Then
3130:                               If objSelectedConfigureList.Mappings.dicList.ContainsKey("ProblemStatus") = True Then
3140:                                   If dicList.ContainsKey("ProblemStatus") Then dicList.Remove("ProblemStatus")
3150:                                   dicList.Add("ProblemStatus", Trim(objTeamSettings.strStatusForRejectedTicket))
3160:                               End If
3170:                           End If
3180:                       End If
3190:                   End If
3200:               End If
3210:           ElseIf objMapping.OutlookField = "HTMLBody" Then
3220:               dicList.Add(objMapping.OutlookField, strLocalHTML)
3230:           Else
3240:               If Not dicCustomFields Is Nothing Then
3250:                   If dicCustomFields.Count > 0 Then
3260:                       Dim strLocalValueToCheck As String
3270:                       Dim blnCaseFound As Boolean = False
3280:                       For Each objNameValuePair In dicCustomFields.Values
3290:                           blnCaseFound = False
3300:                           strLocalValueToCheck = "CL_" & objNameValuePair.FieldName
3310:                           If objMapping.OutlookField = strLocalValueToCheck Then
3320:                               blnCaseFound = True
3330:                           Else
3340:                               strLocalValueToCheck = "CF_" & objNameValuePair.FieldName
3350:                               If objMapping.OutlookField = strLocalValueToCheck Then
3360:                                   blnCaseFound = True
3370:                               Else
3380:                                   strLocalValueToCheck = "CLP_" & objNameValuePair.FieldName
3390:                                   If objMapping.OutlookField = strLocalValueToCheck Then
3400:                                       blnCaseFound = True
3410:                                   Else
3420:                                       strLocalValueToCheck = "CLC_" & objNameValuePair.FieldName
3430:                                       If objMapping.OutlookField = strLocalValueToCheck Then
3440:                                           blnCaseFound = True
3450:                                       End If
3460:                                   End If
3470:                               End If
3480:                           End If
3490:                           If blnCaseFound = True Then
3500:                               If Trim(objNameValuePair.FieldValue) <> "" Then
3510:                                   If objTeamSettings.objCustomFields.dicList.ContainsKey(objMapping.OutlookField) = True Then
3520:                                       If objTeamSettings.objCustomFields.dicList(objMapping.OutlookField).Type = "Text" Then
3530:                                           strLocalControlValue = Get250CharactersLimitValue(Trim(objNameValuePair.FieldValue))
3540:                                           dicList.Add(objMapping.OutlookField, strLocalControlValue)
3550:                                       Else
3560:                                           dicList.Add(objMapping.OutlookField, Trim(objNameValuePair.FieldValue))
3570:                                       End If
3580:                                   ElseIf objTeamSettings.objCustomLists.DicList.ContainsKey(objMapping.OutlookField) = True Then
3590:                                       strLocalControlValue = Get250CharactersLimitValue(Trim(objNameValuePair.FieldValue))
3600:                                       dicList.Add(objMapping.OutlookField, strLocalControlValue)
3610:                                   Else
3620:                                       dicList.Add(objMapping.OutlookField, objNameValuePair.FieldValue)
3630:                                   End If
3640:                               Else
3650:                                   dicList.Add(objMapping.OutlookField, "")
3660:                               End If
3670:                           End If
3680:                       Next
3690:                   End If
3700:               End If
3710:           End If
3720:       End If
3730:   Next
3740:   Exit Function

' Every failure in the numbered statements jumps here through On Error GoTo. The numeric line
' labels give Erl a value, so the handler receives the number of the statement that failed along
' with Err and the name "TicketData.FromDraftPostItem". Work done before the failure is not rolled
' back. Fields already read, pairs already in dicCustomFields and entries already in dicList stay
' as they were. When adding a statement, give it its own label so an error on it reports a
' distinct position.
ErrorHandler:
3750:   Call modErrorHandling.subGlobalErrorHandler(Err, Erl, "TicketData.FromDraftPostItem", "")

    End Function

End Class
