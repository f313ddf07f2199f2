' Reads values out of an Outlook item into the class-level dicList, keyed by the OutlookField of
' each mapping in objSelectedConfigureList, and then shapes them for a SharePoint ticket. Each
' field value is resolved through the same fallback chain: GetSafeFieldValue first, then
' GetOutlookValueFromObjectModel, then GetFieldValueFromItem, and last a lookup in the item's
' ItemProperties. FromMailItem reads only the fixed mail fields picked out by IsStaticMailFields.
' FromItem reads every field that is not specific to the issue tracker and then calls
' PopulateToLocalVariables. It then rewrites the sender and subject entries from the strLocal
' values, adds technicians by caller company, and fills the tracker-only fields. Errors go to
' subGlobalErrorHandler together with Erl, which is why every statement keeps its numeric line
' label.
Option Strict Off
Option Explicit On

Imports PeldeNor.Core.SP
Imports Microsoft.Office.Interop.Outlook
Imports Microsoft.SharePoint.Client

Partial Public Class cDataEmpty


    ''' <summary>
    ''' Adds to dicList only the mapped fields that IsStaticMailFields accepts, using the same
    ''' four-step fallback as FromItem. Nothing happens when there are no mappings or when
    ''' GetSafeObject returns Nothing. A value that is still DBNull after every step is left out
    ''' rather than stored as an empty string.
    ''' </summary>
    Public Sub FromMailItem(ByRef ouiItem As Object)


10:         On Error GoTo Error_Handler
20:
40:
50:
60:         If objSelectedConfigureList.Mappings.dicList.Count > 0 Then
70:             Dim objConfigureMapping As cMapping


            ' Used only by the last fallback, which looks up a named property on the raw item when
            ' the earlier lookups return DBNull.
            Dim objFieldProperty As Microsoft.Office.Interop.Outlook.ItemProperty
            ' Reset to "" for each mapping, so a lookup that sets nothing leaves an empty string.
            ' DBNull is the marker that a step found no value and the next step should run.
            Dim objFieldValue As Object
            ' The item as returned by GetSafeObject, which is what GetSafeFieldValue reads. The
            ' later fallbacks work on the original ouiItem instead.
            Dim objItem As Object = Nothing

80:             objItem = GetSafeObject(ouiItem)

90:             If objItem IsNot Nothing Then
100:                For Each objConfigureMapping In objSelectedConfigureList.Mappings.dicList.Values
                    ' Limits this pass to the ten fixed mail fields. For example, a mapping for
                    ' "Subject" is skipped here and is only picked up by FromItem.
                    If IsStaticMailFields(objConfigureMapping.OutlookField) = True Then
110:                        objFieldValue = ""


120:                        If objConfigureMapping IsNot Nothing Then
130:                            If IsIssueTrackerSpecificField(objConfigureMapping.OutlookField) = False Then

140:                                If GetSafeFieldValue(objItem, objConfigureMapping.OutlookField, objFieldValue, TicketID) = False Then
150:                                    objFieldValue = GetOutlookValueFromObjectModel(ouiItem, objConfigureMapping.OutlookField)
160:                                    If IsDBNull(objFieldValue) Or Trim(objFieldValue) = "" Then
170:                                        objFieldValue = GetFieldValueFromItem(ouiItem, objConfigureMapping.OutlookField, VariantType.String, False)


180:                                        If IsDBNull(objFieldValue) Then

190:                                            On Error Resume Next



200:                                            objFieldProperty = ouiItem.ItemProperties.Item(objConfigureMapping.OutlookField)



210:                                            Err.Clear()


220:                                            objFieldValue = ""

230:                                            If objFieldProperty IsNot Nothing Then
240:                                                On Error Resume Next

250:                                                objFieldValue = objFieldProperty.Value
260:                                            End If
270:                                        End If
280:                                    End If
290:                                End If
300:                                If IsDBNull(objFieldValue) = False Then
310:                                    dicList.Add(objConfigureMapping.OutlookField, objFieldValue)
340:                                End If

350:                            End If
360:                        End If
                    End If
370:                Next

380:            End If
390:            objConfigureMapping = Nothing
410:        End If

420:        Exit Sub
' Passes the error and its numbered line to the shared handler, then the sub ends. Entries already
' added to dicList for earlier mappings stay in place.
Error_Handler:
430:        subGlobalErrorHandler(Err, Erl, "TicketData.FromMailItem", "")
    End Sub

    ''' <summary>
    ''' Returns True only for the six sender field names listed below, and False for any other
    ''' string. On an error it returns its default of False.
    ''' </summary>
    Private Function IsSenderFields(ByVal strField As String) As Boolean

10:         On Error GoTo Error_Handler
20:

30:         Select Case strField
            ' Only exact matches of these six names set the result. Everything else leaves the
            ' function value at its default of False.
            Case "SenderName", "SenderMobile", "SenderAddress", "SenderContactNumber", "SenderCompanyName", "SenderEmailAddress"
40:                 IsSenderFields = True
50:         End Select

60:         Exit Function
' Reports the failure through the shared handler, and the function then returns whatever result
' has already been set.
Error_Handler:
80:         subGlobalErrorHandler(Err, Erl, "TicketData.IsSenderFields", "")
    End Function
    ''' <summary>
    ''' Fills dicList for every configured mapping and returns the ticket number read from the
    ''' item's "TicketID" field. The first pass stores each field that is not specific to the
    ''' tracker, writing "" in place of DBNull so every such key is present. After
    ''' PopulateToLocalVariables, a second pass replaces the sender and subject entries and adds the
    ''' tracker-only keys. When no mappings exist, only TicketID is read and returned.
    ''' </summary>
    Public Function FromItem(ByRef ouiItem As Object) As Integer


10:         On Error GoTo Error_Handler
20:
30:
40:
50:

70:         Dim objConfigureMapping As cMapping
        ' Holds the result of the last-resort ItemProperties lookup. That lookup runs under On
        ' Error Resume Next, so a missing property does not reach Error_Handler.
        Dim objFieldProperty As Microsoft.Office.Interop.Outlook.ItemProperty
        ' Reset to "" for each mapping. DBNull after all four lookups is stored as "" so the key
        ' is never missing.
        Dim objFieldValue As Object
        ' Depends only on TicketID. A value of 0 gives False, and any other value, for example 42,
        ' gives True; the flag is then passed to CopyAttachmentsToTicket.
        Dim blnAttachmentFound As Boolean = False

80:         TicketID = fncNZ(GetFieldValueFromItem(ouiItem, "TicketID", VariantType.String, False), VariantType.Integer)

90:         If objSelectedConfigureList.Mappings.dicList.Count > 0 Then

100:            Dim objItem As Object
110:            objItem = GetSafeObject(ouiItem)

120:            If objItem IsNot Nothing Then


130:                For Each objConfigureMapping In objSelectedConfigureList.Mappings.dicList.Values


140:                    objFieldValue = ""

150:                    If objConfigureMapping IsNot Nothing Then

160:                        If IsIssueTrackerSpecificField(objConfigureMapping.OutlookField) = False Then

170:                            If GetSafeFieldValue(objItem, objConfigureMapping.OutlookField, objFieldValue, TicketID) = False Then
180:                                objFieldValue = GetOutlookValueFromObjectModel(ouiItem, objConfigureMapping.OutlookField)
190:                                If IsDBNull(objFieldValue) Or Trim(objFieldValue) = "" Then
200:                                    objFieldValue = GetFieldValueFromItem(ouiItem, objConfigureMapping.OutlookField, VariantType.String, False)

210:                                    If IsDBNull(objFieldValue) Then

220:                                        On Error Resume Next
230:                                        objFieldProperty = ouiItem.ItemProperties.Item(objConfigureMapping.OutlookField)
240:                                        Err.Clear()

250:                                        objFieldValue = ""

260:                                        If objFieldProperty IsNot Nothing Then
270:                                            On Error Resume Next

280:                                            objFieldValue = objFieldProperty.Value
290:                                        End If
300:                                    End If
310:                                End If
320:                            End If


330:                            If IsDBNull(objFieldValue) = False Then
340:                                dicList.Add(objConfigureMapping.OutlookField, objFieldValue)
350:                            Else
360:                                dicList.Add(objConfigureMapping.OutlookField, "")
370:                            End If

380:                        End If
390:                    End If
400:                Next
410:
420:                If TicketID = 0 Then
430:                    blnAttachmentFound = False
440:                Else
450:                    blnAttachmentFound = True
460:                End If

470:                CopyAttachmentsToTicket(objItem, dicAttachments, blnAttachmentFound)

480:                objItem = Nothing
490:            End If
            ' Runs after the first pass has filled dicList and before any of the strLocal values
            ' are read below. Moving it later would let the company check and the second pass see
            ' values not yet refreshed from dicList. It sits outside the objItem check, so it also
            ' runs when GetSafeObject returned Nothing.
            PopulateToLocalVariables()

500:            If dicList.ContainsKey("SenderCompanyName") = True Then
510:                If strLocalCallerCompanyName <> "" Then
520:                    If objTeamSettings.intAutoAssignTechsCompany <> Nothing Then
530:                        If objTeamSettings.dicCompanies.dicList.ContainsKey(strLocalCallerCompanyName) = True Then

540:                            Dim objCompany As cCompany

550:                            On Error Resume Next
560:                            objCompany = objTeamSettings.dicCompanies.dicList.Item(strLocalCallerCompanyName)
570:                            Err.Clear()
580:                            On Error GoTo Error_Handler

590:                            If objCompany IsNot Nothing Then
600:                                If objCompany.Technicians <> "" Then
610:                                    Dim arrTechnicians As Object
620:
630:                                    arrTechnicians = Split(objCompany.Technicians, "/")

                                ' Company technicians are stored as one string divided by "/" and
                                ' are matched in lower case. For example, "Ann/BOB/" gives the
                                ' keys "ann" and "bob", and the empty piece after the trailing
                                ' slash is skipped.
                                Dim strTechnician As String
                                ' The ContainsKey test guards the Add on the next lines, so a
                                ' technician named twice, or one already in objTechnicians, is not
                                ' added a second time.
                                Dim objTechnician As cTechnician
640:                                    For Each strTechnician In arrTechnicians
650:                                        If strTechnician <> "" Then
660:                                            If objTechnicians.dicList.ContainsKey(LCase(strTechnician)) = False Then
670:                                                objTechnician = objTechnicians.dicList.Item(LCase(strTechnician))
680:                                                objTechnicians.dicList.Add(LCase(strTechnician), objTechnician)
690:                                            End If
700:                                        End If
710:                                    Next
720:                                End If
730:                            End If

740:                            objCompany = Nothing

750:                        End If
760:                    End If
770:                End If
780:            End If
790:
800:            For Each objConfigureMapping In objSelectedConfigureList.Mappings.dicList.Values

810:                If objConfigureMapping IsNot Nothing Then


820:                    If dicList.ContainsKey(objConfigureMapping.OutlookField) = True Then

830:                        If objConfigureMapping.OutlookField = "SenderName" Then


840:                            objCaller.FullName = strLocalCallerName

850:                            If objSelectedConfigureList.intSharePointDataTypeForCaller = 0 Then

860:                                If strLocalCallerEmail <> "" Then
870:                                    Dim intSPUserID As Integer = 0

880:                                    intSPUserID = GetSharePointUserIDFromEmail(strLocalCallerEmail)

890:                                    If intSPUserID > 0 Then
900:                                        Dim fvUserVal As FieldUserValue = New FieldUserValue
910:                                        fvUserVal.LookupId = intSPUserID
920:                                        SharePointCallerUser.Add(fvUserVal)
930:                                    End If
940:                                End If


950:                                dicList.Remove(objConfigureMapping.OutlookField)
960:                                dicList.Add(objConfigureMapping.OutlookField, SharePointCallerUser)
970:                            Else


980:                                If strLocalCallerName <> "" Then
990:                                    SharePointCallerText = strLocalCallerName

1000:                                   dicList.Remove(objConfigureMapping.OutlookField)
1010:                                   dicList.Add(objConfigureMapping.OutlookField, strLocalCallerName)
1020:                               End If
1030:                           End If

1040:                       ElseIf objConfigureMapping.OutlookField = "SenderEmailAddress" Then
1050:                           If strLocalCallerEmail <> "" Then
1060:                               objCaller.Email = strLocalCallerEmail
1070:                               strLocalCallerEmail = Get250CharactersLimitValue(strLocalCallerEmail)
1080:                               dicList.Remove(objConfigureMapping.OutlookField)
1090:                               dicList.Add(objConfigureMapping.OutlookField, strLocalCallerEmail)
1100:                           End If
1110:                       ElseIf objConfigureMapping.OutlookField = "Subject" Then
1120:                           If strLocalSubject <> "" Then


1130:                               strLocalSubject = Get250CharactersLimitValue(strLocalSubject)

1140:                               dicList.Remove(objConfigureMapping.OutlookField)
1150:                               dicList.Add(objConfigureMapping.OutlookField, strLocalSubject)
1160:                           End If
1170:                       ElseIf objConfigureMapping.OutlookField = "SenderContactNumber" Then
1180:                           If strLocalCallerContactNumber <> "" Then
1190:                               objCaller.BusinessPhone = strLocalCallerContactNumber

1200:                               strLocalCallerContactNumber = Get250CharactersLimitValue(strLocalCallerContactNumber)
1210:                               dicList.Remove(objConfigureMapping.OutlookField)
1220:                               dicList.Add(objConfigureMapping.OutlookField, strLocalCallerContactNumber)
1230:                           End If
1240:                       ElseIf objConfigureMapping.OutlookField = "SenderCompanyName" Then
1250:                           If strLocalCallerCompanyName <> "" Then
1260:                               objCaller.Company = strLocalCallerCompanyName

1270:                               strLocalCallerCompanyName = Get250CharactersLimitValue(strLocalCallerCompanyName)
1280:                               dicList.Remove(objConfigureMapping.OutlookField)
1290:                               dicList.Add(objConfigureMapping.OutlookField, strLocalCallerCompanyName)
1300:                           End If

1310:                       End If
1320:                   Else

1330:                       If objConfigureMapping.OutlookField = "ProblemCategory" Then
1340:                           If strLocalProblemCategory <> "" Then
1350:                               strLocalProblemCategory = Get250CharactersLimitValue(strLocalProblemCategory)
1360:                               dicList.Add(objConfigureMapping.OutlookField, strLocalProblemCategory)
1370:                           Else
1380:                               dicList.Add(objConfigureMapping.OutlookField, "")
1390:                           End If

1400:                       ElseIf objConfigureMapping.OutlookField = "ProblemType" Then
1410:                           If strLocalProblemType <> "" Then
1420:                               strLocalProblemType = Get250CharactersLimitValue(strLocalProblemType)
1430:                               dicList.Add(objConfigureMapping.OutlookField, strLocalProblemType)
1440:                           Else
1450:                               dicList.Add(objConfigureMapping.OutlookField, "")
1460:                           End If
1470:                       ElseIf objConfigureMapping.OutlookField = "ProblemStatus" Then
1480:                           If strLocalProblemStatus <> "" Then
1490:                               strLocalProblemStatus = Get250CharactersLimitValue(strLocalProblemStatus)
1500:                               dicList.Add(objConfigureMapping.OutlookField, strLocalProblemStatus)
1510:                           Else
1520:                               dicList.Add(objConfigureMapping.OutlookField, "")
1530:                           End If
1540:                       ElseIf objConfigureMapping.OutlookField = "Importance" Then
1550:                           If strLocalImportance <> "" Then
1560:                               strLocalImportance = Get250CharactersLimitValue(strLocalImportance)
1570:                               dicList.Add(objConfigureMapping.OutlookField, strLocalImportance)
1580:                           Else
1590:                               dicList.Add(objConfigureMapping.OutlookField, "")
1600:                           End If
1610:                       ElseIf objConfigureMapping.OutlookField = "ServiceLevel" Then
1620:                           If strLocalServiceLevel <> "" Then
1630:                               strLocalServiceLevel = Get250CharactersLimitValue(strLocalServiceLevel)
1640:                               dicList.Add(objConfigureMapping.OutlookField, strLocalServiceLevel)
1650:                           Else
1660:                               dicList.Add(objConfigureMapping.OutlookField, "")
1670:                           End If
1680:                       ElseIf objConfigureMapping.OutlookField = "AssignTo" Then

                        ' Makes sure objTechnicians exists even when the company auto-assign block
                        ' did not run. The calls to GetSharePointUsers and ToSharePointNames below
                        ' depend on it.
                        If objTechnicians Is Nothing Then
                            ' A new, empty collection makes ToSharePointNames run on no
                            ' technicians. With user-type columns (data type 0), the Count check
                            ' then leaves SharePointTechnicianUsers unchanged before it is added.
                            objTechnicians = New cTechnicians
                        End If

1690:                           If objSelectedConfigureList.intSharePointDataTypeForTechnician = 0 Then
1700:                               If objTechnicians.dicList.Count > 0 Then
1710:                                   SharePointTechnicianUsers = objTechnicians.GetSharePointUsers
1720:                               End If
1730:                               dicList.Add(objConfigureMapping.OutlookField, SharePointTechnicianUsers)
1740:                           Else
1750:                               SharePointTechniciansText = objTechnicians.ToSharePointNames()
1760:                               dicList.Add(objConfigureMapping.OutlookField, SharePointTechniciansText)
1770:                           End If
1780:                       ElseIf objConfigureMapping.OutlookField = "DueDate" Then

1790:                           If IsValidDate(DueDate) = True Then
1800:                               dicList.Add(objConfigureMapping.OutlookField, DueDate)
1810:                           Else
1820:                               dicList.Add(objConfigureMapping.OutlookField, "")

1830:                           End If

1840:                       ElseIf objConfigureMapping.OutlookField = "ResponseDate" Then
1850:                           If IsValidDate(ResponseDate) = True Then
1860:                               dicList.Add(objConfigureMapping.OutlookField, ResponseDate)
1870:                           Else
1880:                               dicList.Add(objConfigureMapping.OutlookField, "")

1890:                           End If


1900:                       End If

1910:                   End If

1920:               End If

1930:           Next
1940:           objConfigureMapping = Nothing
1950:
1960:       End If
1970:       Return TicketID
1980:       Exit Function
' Reports through the shared handler, using the name "TicketData.LoadFromItem". Because the error
' path never reaches Return TicketID, the function returns the Integer default of 0, and dicList
' keeps whatever entries were already added.
Error_Handler:
1990:       subGlobalErrorHandler(Err, Erl, "TicketData.LoadFromItem", "")


    End Function

    ''' <summary>
    ''' Tests whether a field name is one of ten fixed Outlook mail fields. FromMailItem uses it as
    ''' a filter, and any other name, or a failure inside the function, yields False.
    ''' </summary>
    Private Function IsStaticMailFields(ByVal strField As String) As Boolean
10:         On Error GoTo Error_Handler

20:         Dim blnTrue As Boolean = False

30:         Select Case strField
            ' The match is against this exact list of ten names, so "CC" returns True while
            ' "Subject" or "SenderName" returns False.
            Case "ReceivedTime", "ConversationTopic", "SentOn", "CompletedBy", "ReplyRecipientNames", "Categories", "CC", "BCC", "To", "BillingInformation" ' Populate the Static Outlook fields which will be used across all forms.
40:                 blnTrue = True
110:        End Select

120:        IsStaticMailFields = blnTrue
        ' Stops the function before it reaches Error_Handler, so the handler runs only when a real
        ' error occurs.
        Exit Function
' On an error the shared handler is called, and IsStaticMailFields keeps its default False because
' the assignment above it was not reached.
Error_Handler:
140:        subGlobalErrorHandler(Err, Erl, "TicketData.IsStaticMailFields", "")
    End Function
End Class
