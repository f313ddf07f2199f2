' Loads a draft post item into this ticket object and turns it into a dictionary of column values
' for a SharePoint list, keyed by the mapped field names. The first phase reads the item's
' Ticket.* properties through GetFieldValueFromItemRDO into the strLocal*, Previous* and related
' members. It also gathers custom list and custom field values into dicCustomFields, builds the
' HTML body and copies attachments into dicAttachments. The second phase walks the mappings of
' objSelectedConfigureList, writes dicList entries and fills objCaller. The Previous* values from
' phase one are compared with the current ones to add reset and status entries, so phase one must
' finish first.
Partial Public Class cDataEmpty

    ''' <summary>
    ''' Members are assigned in place, so a property that is not read keeps whatever the object held
    ''' before. For DueDate and ResponseDate, a non-empty string companion (Ticket.DueDateS,
    ''' Ticket.ResponseDateS) means the typed date is taken as it is. Otherwise the typed date is
    ''' kept only when it is not the zero time and passes IsValidDate; if not, the member is left
    ''' unchanged. ReceivedTime is read only outside EditTicket mode, and only when its string
    ''' companion is non-empty. For TimeSpent, a non-zero TimeSpent of 1.5 with a TotalTimeSpent of
    ''' 3 is written as the string of 4.5; a TimeSpent of 0 writes just 3.
    ''' </summary>
    Public Function FromDraftPostItem(ByVal ouiPostItem As Object) As Integer
10:     On Error GoTo ErrorHandler

20:     Dim dtmPostDate As Date
30:     Dim strDateValue As String = ""
        ' Used while scanning the team's custom lists. A list is read from the item only when the
        ' selected configuration maps a field named "CL_" plus its ListName. Its value is fetched
        ' under the property name that GetTITCustomFieldName builds from that ListName.
        Dim objCustomField As cSingleList
        ' Each name/value pair that is not blank becomes one of these, with trimmed text. It is
        ' added to dicCustomFields under its name only if that name is not already there, so the
        ' first value stored wins. Custom lists are gathered before custom fields, so when both
        ' share a name the list value is kept. In the mapping loop a pair matches a mapping whose
        ' OutlookField is "CL_" or "CF_" followed by its FieldName.
        Dim objCustomList As cNameValuePair
        ' Holds the thread header that is added only when the TicketID read through fncNZ comes
        ' out as 0. The header carries the caller name and dtmPostDate, which falls back to Now()
        ' when it fails IsValidDate. InsertNewReplyBodyToCaseBody then merges the header into the
        ' case body.
        Dim strBodyToAdd As String
        ' Technicians2 takes priority. When it is non-empty it is parsed with FromTicketString2.
        ' Only when it is empty is the Technicians property read and parsed with FromTicketString.
        ' Both parsers belong to objTeamSettings.dicTechnicians, and strTechnicianNames is taken
        ' from whichever result is kept.
        Dim strTechnicians2 As String
        ' This variable is reused by both custom loops. Unlike custom lists, every custom field
        ' defined in objTeamSettings is read, whether or not a mapping refers to it. A field of
        ' type "Date/Time" with a non-empty value passes through StringToDate before the blank
        ' check, and the result is stored back into this string variable.
        Dim strLocalCustomFieldName As String
        ' Both the name and the value are tested after Trim, so a value made only of spaces counts
        ' as blank and no pair is stored for it. Stored pairs keep the trimmed text.
        Dim strLocalCustomFieldValue As String
        ' Starts as the case body from GetCaseBodyOptimizedForSharePoint and gains the thread
        ' header for a new ticket. It is written unchanged to dicList when an HTMLBody mapping is
        ' met. Attachments are copied into dicAttachments separately from the body text.
        Dim strHTMLBody As String
        ' Holds the limited form of a custom value. Lookups in the team's custom fields and custom
        ' lists use the full mapping name, prefix included, as the key. A "Text" custom field, or
        ' a custom list found under that key, goes through Get250CharactersLimitValue. Other
        ' custom field types are stored trimmed but not cut.
        Dim strTextValue As String

40:     Me.TicketID = fncNZ(GetFieldValueFromItemRDO(ouiPostItem, "Ticket.ID", VariantType.String, False), VariantType.Integer)
50:     Me.strLocalSubject = ouiPostItem.Subject
60:     Me.TicketMode = GetFieldValueFromItemRDO(ouiPostItem, "Ticket.Mode", VariantType.Integer, False)
70:     strDateValue = GetFieldValueFromItemRDO(ouiPostItem, "Ticket.DueDateS", VariantType.String, False)

90:     If strDateValue <> "" Then
100:        Me.DueDate = GetFieldValueFromItemRDO(ouiPostItem, "Ticket.DueDate", VariantType.Date, False)
110:    Else
120:        Dim dtmDueDate As Date
130:        dtmDueDate = GetFieldValueFromItemRDO(ouiPostItem, "Ticket.DueDate", VariantType.Date, False)
140:        If dtmDueDate <> #12:00:00 AM# And IsValidDate(dtmDueDate) Then
150:            Me.DueDate = dtmDueDate
160:        End If
170:    End If
180:    Me.PreviousDueDate = GetFieldValueFromItemRDO(ouiPostItem, "Ticket.PreviousDueDate", VariantType.Date, False)
190:    Me.strPreviousServiceLevel = GetFieldValueFromItemRDO(ouiPostItem, "Ticket.PreviousServiceLevel", VariantType.String, False)

200:    strDateValue = GetFieldValueFromItemRDO(ouiPostItem, "Ticket.ResponseDateS", VariantType.String, False)

210:    If strDateValue <> "" Then
220:        Me.ResponseDate = GetFieldValueFromItemRDO(ouiPostItem, "Ticket.ResponseDate", VariantType.Date, False)
230:    Else
240:        Dim dtmResponseDate As Date
250:        dtmResponseDate = GetFieldValueFromItemRDO(ouiPostItem, "Ticket.ResponseDate", VariantType.Date, False)
260:        If dtmResponseDate <> #12:00:00 AM# And IsValidDate(dtmResponseDate) Then
270:            Me.ResponseDate = dtmResponseDate
280:        End If
290:    End If
300:    Me.PreviousRespondByDate = GetFieldValueFromItemRDO(ouiPostItem, "Ticket.PreviousResponseDate", VariantType.Date, False)
310:    If Me.TicketMode <> eTicketMode.EditTicket Then
320:        Dim strReceivedTime As String
330:        strReceivedTime = GetFieldValueFromItemRDO(ouiPostItem, "Ticket.ReceivedTimeS", VariantType.String, False)
340:        If strReceivedTime <> "" Then
350:            Me.ReceivedTime = GetFieldValueFromItemRDO(ouiPostItem, "Ticket.ReceivedTime", VariantType.Date, False)
360:        End If
370:    End If

380:    Me.strLocalProblemCategory = GetFieldValueFromItemRDO(ouiPostItem, "Ticket.ProblemCategory", VariantType.String, False)
390:    Me.strLocalProblemType = GetFieldValueFromItemRDO(ouiPostItem, "Ticket.ProblemType", VariantType.String, False)
400:    Me.strLocalCallerEmail = GetFieldValueFromItemRDO(ouiPostItem, "Ticket.CallerEmail", VariantType.String, False)
410:    Me.strLocalCallerName = GetFieldValueFromItemRDO(ouiPostItem, "Ticket.CallerName", VariantType.String, False)
420:    Me.strLocalCallerContactNumber = GetFieldValueFromItemRDO(ouiPostItem, "Ticket.CallerPhone", VariantType.String, False)
430:    Me.strLocalCallerMobile = GetFieldValueFromItemRDO(ouiPostItem, "Ticket.CallerMobile", VariantType.String, False)
440:    Me.strLocalCallerCompanyName = GetFieldValueFromItemRDO(ouiPostItem, "Ticket.CallerCompany", VariantType.String, False)
450:    Me.strLocalCallerAddress = GetFieldValueFromItemRDO(ouiPostItem, "Ticket.CallerAddress", VariantType.String, False)
460:    Me.strLocalImportance = GetFieldValueFromItemRDO(ouiPostItem, "Ticket.Importance", VariantType.String, False)
        ' This value is only held on the object. The CompletedBy column is written in the Resolved
        ' branch, and only when the resolved flag differs from Ticket.PreviousResolved and
        ' CompletedBy is mapped. A newly resolved ticket gets OutlookCurrentUserName and a
        ' reopened one gets an empty string. The same change sets ResolvedDate to Now() on
        ' resolve, and sets ProblemStatus to the team's resolved or reopened status when that
        ' status is not blank. Resolved itself is written as CInt of the flag, which gives -1 for
        ' True and 0 for False.
        Me.strLocalCompletedBy = GetFieldValueFromItemRDO(ouiPostItem, "Ticket.CompletedBy", VariantType.String, False)
470:    Me.strLocalAssociatedUsers = GetFieldValueFromItemRDO(ouiPostItem, "Ticket.AssociatedUsers", VariantType.String, False)
480:    strTechnicians2 = ""
490:    strTechnicians2 = GetFieldValueFromItemRDO(ouiPostItem, "Ticket.Technicians2", VariantType.String, False)
500:    If strTechnicians2 = "" Then
510:        strTechnicians2 = GetFieldValueFromItemRDO(ouiPostItem, "Ticket.Technicians", VariantType.String, False)
520:        Me.objTechnicians = objTeamSettings.dicTechnicians.FromTicketString(strTechnicians2)
530:    Else
540:        Me.objTechnicians = objTeamSettings.dicTechnicians.FromTicketString2(strTechnicians2)
550:    End If
560:    If Me.objTechnicians Is Nothing Then
            ' When parsing yields Nothing, an empty cTechnicians is used, so the Names read below
            ' and the AssignTo branch always have an object to work with.
            Me.objTechnicians = New cTechnicians
        End If
570:    Me.strTechnicianNames = Me.objTechnicians.Names
580:    Me.strPreviousTechnicianNames = GetFieldValueFromItemRDO(ouiPostItem, "Ticket.PreviousTechnicians", VariantType.String, False)
590:    Me.strLocalServiceLevel = GetFieldValueFromItemRDO(ouiPostItem, "Ticket.ServiceLevel", VariantType.String, False)
600:    Me.strLocalProblemStatus = GetFieldValueFromItemRDO(ouiPostItem, "Ticket.Status", VariantType.String, False)
610:    Me.intLocalTimeSpent = fncNZ(GetFieldValueFromItemRDO(ouiPostItem, "Ticket.TimeSpent", VariantType.String, False), VariantType.Double)
620:    Me.intLocalTotalTimeSpent = fncNZ(GetFieldValueFromItemRDO(ouiPostItem, "Ticket.TotalTimeSpent", VariantType.String, False), VariantType.Double)
630:    Me.intLocalRate = fncNZ(GetFieldValueFromItemRDO(ouiPostItem, "Ticket.Rate", VariantType.String, False), VariantType.Double)
640:    Me.blnLocalMarkResolved = GetFieldValueFromItemRDO(ouiPostItem, "Ticket.Resolved", VariantType.Boolean, False)
650:    Me.blnPreviousMarkResolvedState = GetFieldValueFromItemRDO(ouiPostItem, "Ticket.PreviousResolved", VariantType.Boolean, False)
660:    If objTeamSettings.intAllowRejectWorkflow Then
670:        Me.blnLocalRejected = GetFieldValueFromItemRDO(ouiPostItem, "Ticket.Rejected", VariantType.Boolean, False)
680:        Me.blnPreviousRejected = GetFieldValueFromItemRDO(ouiPostItem, "Ticket.PreviousRejected", VariantType.Boolean, False)
690:    End If

710:    strLocalCustomFieldName = ""

720:    strLocalCustomFieldValue = ""

740:    For Each objCustomField In objTeamSettings.objCustomLists.DicList.Values
750:        If objSelectedConfigureList.Mappings.dicList.ContainsKey("CL_" & objCustomField.ListName) Then
760:            strLocalCustomFieldName = objCustomField.ListName
770:            strLocalCustomFieldValue = GetFieldValueFromItemRDO(ouiPostItem, GetTITCustomFieldName(objCustomField.ListName), VariantType.String, False)
780:            If Trim(strLocalCustomFieldName) <> "" And Trim(strLocalCustomFieldValue) <> "" Then
790:                objCustomList = New cNameValuePair
800:                objCustomList.FieldName = Trim(strLocalCustomFieldName)
810:                objCustomList.FieldValue = Trim(strLocalCustomFieldValue)
820:                If Not dicCustomFields.ContainsKey(objCustomList.FieldName) Then
830:                    dicCustomFields.Add(objCustomList.FieldName, objCustomList)
840:                End If
850:            End If
860:        End If
870:    Next

1140:   For Each objSetField In objTeamSettings.objCustomFields.dicList.Values
1150:       strLocalCustomFieldName = objSetField.Name
1160:       strLocalCustomFieldValue = GetFieldValueFromItemRDO(ouiPostItem, GetTITCustomFieldName(objSetField.Name), VariantType.String, False)
1170:       If objSetField.Type = "Date/Time" Then
1180:           If strLocalCustomFieldValue <> "" Then
1190:               strLocalCustomFieldValue = StringToDate(strLocalCustomFieldValue)
1200:           End If
1210:       End If
1220:       If Trim(strLocalCustomFieldName) <> "" And Trim(strLocalCustomFieldValue) <> "" Then
1230:           objCustomList = New cNameValuePair
1240:           objCustomList.FieldName = Trim(strLocalCustomFieldName)
1250:           objCustomList.FieldValue = Trim(strLocalCustomFieldValue)
1260:           If Not dicCustomFields.ContainsKey(objCustomList.FieldName) Then
1270:               dicCustomFields.Add(objCustomList.FieldName, objCustomList)
1280:           End If
1290:       End If
1300:   Next

1310:   strHTMLBody = ""

1320:   Dim strAttachments As String

1340:   strHTMLBody = GetCaseBodyOptimizedForSharePoint(ouiPostItem, 0)
1330:   strAttachments = CopyAttachmentsToTicket(ouiPostItem, dicAttachments, False)

1350:   If Me.TicketID = 0 Then
1360:       If Not IsValidDate(dtmPostDate) Then
1370:           dtmPostDate = Now()
1380:       End If
1390:       strBodyToAdd = GetEmailThreadHeader(strLocalCallerName, "", dtmPostDate, EmailThreadEntries.Original_Message, "")
1400:       strHTMLBody = InsertNewReplyBodyToCaseBody(strBodyToAdd, strHTMLBody)
1410:   End If

1420:   strTextValue = ""
1430:   For Each objMapping In objSelectedConfigureList.Mappings.dicList.Values
1440:       If Not objMapping Is Nothing Then
1450:           If objMapping.OutlookField = "SenderName" Then
1460:               objCaller.FullName = strLocalCallerName
1470:               If objSelectedConfigureList.intSharePointDataTypeForCaller = 0 Then
1480:                   If strLocalCallerEmail <> "" Then
1490:                       Dim lngCallerSPID As Integer = 0
1500:                       lngCallerSPID = GetSharePointUserIDFromEmail(strLocalCallerEmail)
1510:                       If lngCallerSPID > 0 Then
1520:                           Dim newCallerLookupValue As New Microsoft.SharePoint.Client.FieldUserValue
1530:                           newCallerLookupValue.LookupId = lngCallerSPID
1540:                           SharePointCallerUser.Add(newCallerLookupValue)
1550:                       End If
1560:                   End If
1570:                   If dicList.ContainsKey(objMapping.OutlookField) Then
                            ' For a person-type caller column (intSharePointDataTypeForCaller =
                            ' 0), the entry is replaced with the SharePointCallerUser collection.
                            ' This happens even when the email is blank or no user ID above 0 is
                            ' found. The collection is only appended to here, never cleared, so it
                            ' may be empty or still hold entries added earlier. objCaller.FullName
                            ' is set for both column types.
                            dicList.Remove(objMapping.OutlookField)
                        End If
1580:                   dicList.Add(objMapping.OutlookField, SharePointCallerUser)
1590:               Else
1600:                   If strLocalCallerName <> "" Then
1610:                       If dicList.ContainsKey(objMapping.OutlookField) Then
                                ' For a text caller column, a blank name leaves any existing entry
                                ' in place. A non-empty name replaces the entry and is also kept
                                ' in SharePointCallerText. The name does not pass through
                                ' Get250CharactersLimitValue.
                                dicList.Remove(objMapping.OutlookField)
                            End If
1620:                       SharePointCallerText = strLocalCallerName
1630:                       dicList.Add(objMapping.OutlookField, strLocalCallerName)
1640:                   End If
1650:               End If
1660:           ElseIf objMapping.OutlookField = "SenderEmailAddress" Then
1670:               If strLocalCallerEmail <> "" Then
1680:                   objCaller.Email = strLocalCallerEmail
1690:                   strLocalCallerEmail = Get250CharactersLimitValue(strLocalCallerEmail)
1700:                   If dicList.ContainsKey(objMapping.OutlookField) Then
                            ' objCaller.Email receives the full address, and then
                            ' strLocalCallerEmail itself is overwritten by its limited form before
                            ' it is stored. Because the member changes in place, a SenderName
                            ' mapping visited later in this loop looks up the SharePoint user with
                            ' the limited address. A blank email adds nothing and leaves any
                            ' existing entry untouched.
                            dicList.Remove(objMapping.OutlookField)
                        End If
1710:                   dicList.Add(objMapping.OutlookField, strLocalCallerEmail)
1720:               End If
1730:           ElseIf objMapping.OutlookField = "AssociatedUsers" Then
1740:               If strLocalAssociatedUsers <> "" Then
1750:                   If dicList.ContainsKey(objMapping.OutlookField) Then
                            ' Associated users are stored as read, with no length limit, and only
                            ' when the value is non-empty.
                            dicList.Remove(objMapping.OutlookField)
                        End If
1760:                   dicList.Add(objMapping.OutlookField, strLocalAssociatedUsers)
1770:               End If
1780:           ElseIf objMapping.OutlookField = "Subject" Then
1790:               If strLocalSubject <> "" Then
1800:                   strLocalSubject = Get250CharactersLimitValue(strLocalSubject)
1810:                   If dicList.ContainsKey(objMapping.OutlookField) Then
                            ' The subject is limited in place, so after the loop strLocalSubject
                            ' on this object holds the limited text. A blank subject writes
                            ' nothing.
                            dicList.Remove(objMapping.OutlookField)
                        End If
1820:                   dicList.Add(objMapping.OutlookField, strLocalSubject)
1830:               End If
1840:           ElseIf objMapping.OutlookField = "SenderContactNumber" Then
1850:               If dicList.ContainsKey(objMapping.OutlookField) Then
                        ' From here through SenderAddress, the entry is removed first and then
                        ' always written. A blank item value therefore sends an empty string and
                        ' clears the column. A non-empty value is also copied to objCaller,
                        ' without the limit, before it is limited for dicList.
                        dicList.Remove(objMapping.OutlookField)
                    End If
1860:               If strLocalCallerContactNumber <> "" Then
1870:                   objCaller.BusinessPhone = strLocalCallerContactNumber
1880:                   strLocalCallerContactNumber = Get250CharactersLimitValue(strLocalCallerContactNumber)
1890:                   dicList.Add(objMapping.OutlookField, strLocalCallerContactNumber)
1900:               Else
1910:                   dicList.Add(objMapping.OutlookField, "")
1920:               End If
1930:           ElseIf objMapping.OutlookField = "SenderCompanyName" Then
1940:               If dicList.ContainsKey(objMapping.OutlookField) Then
                        ' This follows the phone branch. A company name longer than the limit
                        ' keeps its full text in objCaller.Company, while dicList and
                        ' strLocalCallerCompanyName get the limited text.
                        dicList.Remove(objMapping.OutlookField)
                    End If
1950:               If strLocalCallerCompanyName <> "" Then
1960:                   objCaller.Company = strLocalCallerCompanyName
1970:                   strLocalCallerCompanyName = Get250CharactersLimitValue(strLocalCallerCompanyName)
1980:                   dicList.Add(objMapping.OutlookField, strLocalCallerCompanyName)
1990:               Else
2000:                   dicList.Add(objMapping.OutlookField, "")
2010:               End If
2020:           ElseIf objMapping.OutlookField = "SenderMobile" Then
2030:               If dicList.ContainsKey(objMapping.OutlookField) Then
                        ' A blank mobile number overwrites any earlier entry with an empty string
                        ' and leaves objCaller.Mobile unchanged.
                        dicList.Remove(objMapping.OutlookField)
                    End If
2040:               If strLocalCallerMobile <> "" Then
2050:                   objCaller.Mobile = strLocalCallerMobile
2060:                   strLocalCallerMobile = Get250CharactersLimitValue(strLocalCallerMobile)
2070:                   dicList.Add(objMapping.OutlookField, strLocalCallerMobile)
2080:               Else
2090:                   dicList.Add(objMapping.OutlookField, "")
2100:               End If
2110:           ElseIf objMapping.OutlookField = "SenderAddress" Then
2120:               If dicList.ContainsKey(objMapping.OutlookField) Then
                        ' Apart from ProblemStatus, the branches after this one add without
                        ' removing first, so they expect the key to be absent from dicList.
                        ' ProblemStatus adds only when the key is missing, so a status already
                        ' written earlier in the loop by the Resolved or Rejected branch is kept.
                        ' A changed, non-blank ServiceLevel adds both SLA breach reset entries. A
                        ' DueDate or ResponseDate that differs from its Previous value adds the
                        ' matching lapse reset. Rejected is written only in EditTicket mode, and
                        ' its flags are read only when intAllowRejectWorkflow is set.
                        dicList.Remove(objMapping.OutlookField)
                    End If
2130:               If strLocalCallerAddress <> "" Then
2140:                   objCaller.Address = strLocalCallerAddress
2150:                   strLocalCallerAddress = Get250CharactersLimitValue(strLocalCallerAddress)
2160:                   dicList.Add(objMapping.OutlookField, strLocalCallerAddress)
2170:               Else
2180:                   dicList.Add(objMapping.OutlookField, "")
2190:               End If
2200:           ElseIf objMapping.OutlookField = "ServiceLevel" Then
2210:               If strLocalServiceLevel <> "" Then
2220:                   strLocalServiceLevel = Get250CharactersLimitValue(strLocalServiceLevel)
2230:                   dicList.Add(objMapping.OutlookField, strLocalServiceLevel)
2240:               Else
2250:                   dicList.Add(objMapping.OutlookField, "")
2260:               End If

2270:               If strPreviousServiceLevel <> strLocalServiceLevel And strLocalServiceLevel <> "" Then
2280:                   AddResetSLABreachDueTimeTrackingToDictionary(dicList)
2290:                   AddResetSLABreachResponseTimeTrackingToDictionary(dicList)
2300:               End If
2310:           ElseIf objMapping.OutlookField = "Importance" Then

2320:               If strLocalImportance <> "" Then
2330:                   strLocalImportance = Get250CharactersLimitValue(strLocalImportance)
2340:                   dicList.Add(objMapping.OutlookField, strLocalImportance)
2350:               Else
2360:                   dicList.Add(objMapping.OutlookField, "")
2370:               End If
2380:           ElseIf objMapping.OutlookField = "ProblemCategory" Then

2390:               If strLocalProblemCategory <> "" Then
2400:                   strLocalProblemCategory = Get250CharactersLimitValue(strLocalProblemCategory)
2410:                   dicList.Add(objMapping.OutlookField, strLocalProblemCategory)
2420:               Else
2430:                   dicList.Add(objMapping.OutlookField, "")
2440:               End If
2450:           ElseIf objMapping.OutlookField = "ProblemType" Then

2460:               If strLocalProblemType <> "" Then
2470:                   strLocalProblemType = Get250CharactersLimitValue(strLocalProblemType)
2480:                   dicList.Add(objMapping.OutlookField, strLocalProblemType)
2490:               Else
2500:                   dicList.Add(objMapping.OutlookField, "")
2510:               End If
2520:           ElseIf objMapping.OutlookField = "ProblemStatus" Then
2530:               If Not dicList.ContainsKey(objMapping.OutlookField) Then
2540:                   If strLocalProblemStatus <> "" Then
2550:                       strLocalProblemStatus = Get250CharactersLimitValue(strLocalProblemStatus)
2560:                       dicList.Add(objMapping.OutlookField, strLocalProblemStatus)
2570:                   Else
2580:                       dicList.Add(objMapping.OutlookField, "")
2590:                   End If
2600:               End If
2610:           ElseIf objMapping.OutlookField = "TimeSpent" Then
2620:               If intLocalTimeSpent <> 0 Then
2630:                   dicList.Add(objMapping.OutlookField, CStr(intLocalTimeSpent + intLocalTotalTimeSpent))
2640:               Else
2650:                   dicList.Add(objMapping.OutlookField, CStr(intLocalTotalTimeSpent))
2660:               End If
2670:           ElseIf objMapping.OutlookField = "AssignTo" Then
2680:               If objTechnicians Is Nothing Then
                        ' For a person-type technician column, SharePointTechnicianUsers is
                        ' refreshed from GetSharePointUsers only when at least one technician is
                        ' present. With none, whatever that member already held is written. A text
                        ' column gets ToSharePointNames instead.
                        objTechnicians = New cTechnicians
                    End If
2690:               If objSelectedConfigureList.intSharePointDataTypeForTechnician = 0 Then
2700:                   If objTechnicians.dicList.Count > 0 Then
2710:                       SharePointTechnicianUsers = objTechnicians.GetSharePointUsers
2720:                   End If
2730:                   dicList.Add(objMapping.OutlookField, SharePointTechnicianUsers)
2740:               Else
2750:                   SharePointTechniciansText = objTechnicians.ToSharePointNames
2760:                   dicList.Add(objMapping.OutlookField, SharePointTechniciansText)
2770:               End If
2780:           ElseIf objMapping.OutlookField = "DueDate" Then
2790:               If IsValidDate(Me.DueDate) Then
2800:                   dicList.Add(objMapping.OutlookField, Me.DueDate)
2810:               Else
2820:                   dicList.Add(objMapping.OutlookField, "")
2830:               End If
2840:               If Me.PreviousDueDate <> Me.DueDate Then
2850:                   AddResetDueDateLapsedTrackingToDictionary(dicList)
2860:               End If
2870:           ElseIf objMapping.OutlookField = "ResponseDate" Then
2880:               If IsValidDate(Me.ResponseDate) Then
2890:                   dicList.Add(objMapping.OutlookField, Me.ResponseDate)
2900:               Else
2910:                   dicList.Add(objMapping.OutlookField, "")
2920:               End If
2930:               If Me.PreviousRespondByDate <> Me.ResponseDate Then
2940:                   AddResetRespondByDateLapsedTrackingToDictionary(dicList)
2950:               End If
2960:           ElseIf objMapping.OutlookField = "Rate" Then
2970:               dicList.Add(objMapping.OutlookField, intLocalRate)
2980:           ElseIf objMapping.OutlookField = "Resolved" Then
2990:               dicList.Add(objMapping.OutlookField, CInt(blnLocalMarkResolved))
3000:               If Me.blnPreviousMarkResolvedState <> Me.blnLocalMarkResolved Then
3010:                   If blnLocalMarkResolved Then
3020:                       If objSelectedConfigureList.Mappings.dicList.ContainsKey("ResolvedDate") Then
3030:                           If dicList.ContainsKey("ResolvedDate") Then dicList.Remove("ResolvedDate")
3040:                           dicList.Add("ResolvedDate", Now())
3050:                       End If
3060:                       If Trim(objTeamSettings.strStatusForResolvedTicket) <> "" Then
3070:                           If objSelectedConfigureList.Mappings.dicList.ContainsKey("ProblemStatus") Then
3080:                               If dicList.ContainsKey("ProblemStatus") Then dicList.Remove("ProblemStatus")
3090:                               dicList.Add("ProblemStatus", Trim(objTeamSettings.strStatusForResolvedTicket))
3100:                           End If
3110:                       End If
30201:                      If objSelectedConfigureList.Mappings.dicList.ContainsKey("CompletedBy") Then
30301:                          If dicList.ContainsKey("CompletedBy") Then dicList.Remove("CompletedBy")
30401:                          dicList.Add("CompletedBy", OutlookCurrentUserName)
30501:                      End If

3120:                   Else
3130:                       If Trim(objTeamSettings.strStatusForReopenedTicket) <> "" Then
3140:                           If objSelectedConfigureList.Mappings.dicList.ContainsKey("ProblemStatus") Then
3150:                               If dicList.ContainsKey("ProblemStatus") Then dicList.Remove("ProblemStatus")
3160:                               dicList.Add("ProblemStatus", Trim(objTeamSettings.strStatusForReopenedTicket))
3170:                           End If
3180:                       End If
30202:                      If objSelectedConfigureList.Mappings.dicList.ContainsKey("CompletedBy") Then
30302:                          If dicList.ContainsKey("CompletedBy") Then dicList.Remove("CompletedBy")
30402:                          dicList.Add("CompletedBy", "")
30502:                      End If
3190:                   End If
3200:               End If
3210:           ElseIf objMapping.OutlookField = "Rejected" Then
3220:               If Me.TicketMode = eTicketMode.EditTicket Then
3230:                   dicList.Add(objMapping.OutlookField, CInt(blnLocalRejected))
3240:                   If Me.blnPreviousRejected <> Me.blnLocalRejected Then
3250:                       If blnLocalRejected Then
3260:                           If Trim(objTeamSettings.strStatusForRejectedTicket) <> "" Then
3270:                               If objSelectedConfigureList.Mappings.dicList.ContainsKey("ProblemStatus") Then
3280:                                   If dicList.ContainsKey("ProblemStatus") Then dicList.Remove("ProblemStatus")
3290:                                   dicList.Add("ProblemStatus", Trim(objTeamSettings.strStatusForRejectedTicket))
3300:                               End If
3310:                           End If
3320:                       End If
3330:                   End If
3340:               End If
3350:           ElseIf objMapping.OutlookField = "HTMLBody" Then
3360:               dicList.Add(objMapping.OutlookField, strHTMLBody)
3370:           Else
3380:               If dicCustomFields IsNot Nothing Then
3390:                   If dicCustomFields.Count > 0 Then
3400:                       Dim strOutlookField As String
3410:                       Dim blnCustomFieldFound As Boolean = False
3420:                       For Each objCustomList In dicCustomFields.Values
3430:                           blnCustomFieldFound = False
3440:                           strOutlookField = "CL_" & objCustomList.FieldName
3450:                           If objMapping.OutlookField = strOutlookField Then
3460:                               blnCustomFieldFound = True
3470:                           Else
3480:                               strOutlookField = "CF_" & objCustomList.FieldName
3490:                               If objMapping.OutlookField = strOutlookField Then
3500:                                   blnCustomFieldFound = True

3610:                               End If
3620:                           End If
3630:                           If blnCustomFieldFound Then
3640:                               If Trim(objCustomList.FieldValue) <> "" Then
3650:                                   If objTeamSettings.objCustomFields.dicList.ContainsKey(objMapping.OutlookField) Then
3660:                                       If objTeamSettings.objCustomFields.dicList(objMapping.OutlookField).Type = "Text" Then
3670:                                           strTextValue = Get250CharactersLimitValue(Trim(objCustomList.FieldValue))
3680:                                           dicList.Add(objMapping.OutlookField, strTextValue)
3690:                                       Else
3700:                                           dicList.Add(objMapping.OutlookField, Trim(objCustomList.FieldValue))
3710:                                       End If
3720:                                   Else
                                            ' This path is reached when the mapping name is not a
                                            ' known custom field. A name found among the team's
                                            ' custom lists is limited before it is stored, and any
                                            ' other name is stored with the value as held in the
                                            ' pair. A mapping that no pair in dicCustomFields
                                            ' matches writes no entry at all.
                                            If objTeamSettings.objCustomLists.DicList.ContainsKey(objMapping.OutlookField) Then
3730:                                           strTextValue = Get250CharactersLimitValue(Trim(objCustomList.FieldValue))
3740:                                           dicList.Add(objMapping.OutlookField, strTextValue)
3750:                                       Else
3760:                                           dicList.Add(objMapping.OutlookField, objCustomList.FieldValue)
3770:                                       End If
                                        End If
3780:                               Else
3790:                                   dicList.Add(objMapping.OutlookField, "")
3800:                               End If
3810:                           End If
3820:                       Next
3830:                   End If
3840:               End If
3850:           End If
3860:       End If
3870:   Next
3880:   Exit Function
' Any runtime error in either phase jumps here and is passed to subGlobalErrorHandler together
' with Erl, the numbered line where it occurred. Execution does not resume, so the members and
' dicList keep whatever was set before the failure.
ErrorHandler:
3890:   Call subGlobalErrorHandler(Err, Erl, "TicketData.FromDraftPostItem", "")
    End Function

End Class
