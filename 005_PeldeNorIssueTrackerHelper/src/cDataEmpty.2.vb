' Converts ticket data between a SharePoint list item and this class's local fields, and renders
' it for export and for task or appointment bodies. FromSharePointTicket fetches one list item by
' ID and copies each mapped SharePoint field into dicList under its Outlook field name. It then
' calls PopulateToLocalVariables, which routes known keys into typed locals, keeps other mapped
' keys as custom fields and then calls LoadSupervisors. ToTaskAppointmentBody reads the locals
' filled along that path, so its text is only meaningful after a load. GetSaveFilter and saveToPDF
' support writing a spread sheet out to a file, and most routines report errors through
' subGlobalErrorHandler with their name and the failing line label.
Imports Microsoft.SharePoint.Client
Imports FarPoint.Win.Spread

Partial Public Class cDataEmpty

    ''' <summary>
    ''' Maps a file extension to a "description|pattern" string in the format used by the .NET file
    ''' dialog Filter property. The match ignores case through UCase, so "docx" gives "Word Document
    ''' 2007-2013 (*.docx)|*.docx". An extension not listed gives an empty string, so callers must
    ''' handle a blank filter.
    ''' </summary>
    Private Function GetSaveFilter(Ext As String) As String
10:     Dim strFilter As String = ""
20:     On Error GoTo OnError
30:     Select Case UCase(Ext)
            ' Each Case pairs one display label with one wildcard pattern; a new format needs both
            ' halves separated by the pipe.
            Case "PDF"
40:             strFilter = "PDF files (*.pdf)|*.pdf"
50:         Case "XPS"
60:             strFilter = "XPS files (*.xps)|*.xps"
70:         Case "MHT"
80:             strFilter = "MHT files (*.mht)|*.mht"
90:         Case "DOC"
100:            strFilter = "Word Document 97-2003 (*.doc)|*.doc"
110:        Case "DOCX"
120:            strFilter = "Word Document 2007-2013 (*.docx)|*.docx"
130:        Case "RTF"
140:            strFilter = "Rich Text files (*.rtf)|*.rtf"
150:        Case "ODT"
160:            strFilter = "Open Office Document (*.odt)|*.odt"
170:    End Select
180:    GetSaveFilter = strFilter
190:    Exit Function
' On an error the function returns its default value, Nothing, because the result is only assigned
' at label 180.
OnError:
200:    Call subGlobalErrorHandler(Err, Erl, "EmptyTicketData.GetSaveFilter", "")
    End Function

    ''' <summary>
    ''' Prints sheet 0 of the spread straight to a PDF file by replacing that sheet's PrintInfo with
    ''' one set for PDF output. PdfWriteMode.New is used for the file named by strOutputFile. Only
    ''' the first sheet is printed.
    ''' </summary>
    Private Sub saveToPDF(ByRef fps As FpSpread, strOutputFile As String)
10:     On Error GoTo OnError
        ' This second statement replaces the GoTo handler, so from here any error in building or
        ' printing is passed over and the next step runs.
        On Error Resume Next
20:     Dim objPrintInfo As New PrintInfo
30:     objPrintInfo.PrintToPdf = True
40:     objPrintInfo.PdfWriteMode = PdfWriteMode.[New]
50:     objPrintInfo.PdfWriteTo = PdfWriteTo.File
60:     objPrintInfo.PdfFileName = strOutputFile
70:     fps.Sheets(0).PrintInfo = objPrintInfo
80:     fps.PrintSheet(0)
90:     Exit Sub
' Kept as the routine's error label; it reports through the shared handler with this routine's
' name.
OnError:
100:    Call subGlobalErrorHandler(Err, Erl, "EmptyTicketData.saveToPDF", "")
    End Sub

    ''' <summary>
    ''' Copies the raw values in dicList into the typed local fields, matching each key against a
    ''' fixed set of Outlook field names. SenderName is resolved as a SharePoint user ID when the
    ''' configured caller column is Person or Group; otherwise a plain string or the first element
    ''' of a string array is taken. AssignTo is parsed into objTechnicians by either the user-field
    ''' or plain-field parser; when parsing gives Nothing, an empty cTechnicians is stored instead,
    ''' so later code never sees Nothing there. Keys not matched are kept in dicCustomFields only
    ''' when the selected list has a mapping for them, and the first value for a key wins.
    ''' dicCustomFields is rebuilt on every call. LoadSupervisors runs only when dicList has
    ''' entries. An error in the ReceivedTime assignment is ignored and cleared, and that Resume
    ''' Next handler stays active for the rest of the loop.
    ''' </summary>
    Public Sub PopulateToLocalVariables()
10:     On Error GoTo OnError
20:     Dim strKey As String
30:     Dim strName As String = ""
40:     Dim objNameValuePair As cNameValuePair
50:     dicCustomFields = New Dictionary(Of String, cNameValuePair)
60:     If dicList.Count > 0 Then
70:         For Each strKey In dicList.Keys
80:             If strKey = "SenderName" Then
90:                 If objSelectedConfigureList.intSharePointDataTypeForCaller = eSharePointDataType.ePersonOrGroup Then
100:                    Dim intSPCallerUserID As Integer = 0
110:                    strLocalCallerName = GetSharePointUserNameFromUserID(dicList("SenderName"), strName, intSPCallerUserID)
120:                    strLocalCallerSharePointUserID = intSPCallerUserID
130:                Else
140:                    Dim objLocalCallerName As Object = Nothing
150:                    objLocalCallerName = dicList("SenderName")
160:                    If objLocalCallerName IsNot Nothing Then
170:                        If TypeOf (objLocalCallerName) Is String() Then
180:                            strLocalCallerName = objLocalCallerName(0)
190:                        Else
200:                            strLocalCallerName = objLocalCallerName
210:                        End If
220:                    End If
230:                End If
240:            ElseIf strKey = "AssociatedUsers" Then
250:                strLocalAssociatedUsers = dicList("AssociatedUsers")
260:            ElseIf strKey = "SenderEmailAddress" Then
270:                strLocalCallerEmail = dicList("SenderEmailAddress")
280:            ElseIf strKey = "SenderContactNumber" Then
290:                strLocalCallerContactNumber = dicList("SenderContactNumber")
300:            ElseIf strKey = "SenderCompanyName" Then
310:                strLocalCallerCompanyName = dicList("SenderCompanyName")
320:            ElseIf strKey = "ProblemCategory" Then
330:                strLocalProblemCategory = dicList("ProblemCategory")
340:            ElseIf strKey = "ProblemType" Then
350:                strLocalProblemType = dicList("ProblemType")
360:            ElseIf strKey = "ProblemStatus" Then
370:                strLocalProblemStatus = dicList("ProblemStatus")
380:            ElseIf strKey = "TimeSpent" Then
390:                intLocalTotalTimeSpent = GetValidDoubleValue(dicList("TimeSpent"))
400:            ElseIf strKey = "AssignTo" Then
410:                Dim objLocalAssignTo = dicList("AssignTo")
420:                If objSelectedConfigureList.intSharePointDataTypeForTechnician = eSharePointDataType.ePersonOrGroup Then
430:                    objTechnicians = objTeamSettings.dicTechnicians.FromSharePointUserField(objLocalAssignTo)
440:                Else
450:                    objTechnicians = objTeamSettings.dicTechnicians.FromSharePointPlainField(objLocalAssignTo)
460:                End If
470:                If Not objTechnicians Is Nothing Then
480:                    strTechnicianNames = objTechnicians.Names
490:                Else
500:                    objTechnicians = New cTechnicians
510:                End If
520:            ElseIf strKey = "DueDate" Then
530:                DueDate = dicList("DueDate")
540:            ElseIf strKey = "Subject" Then
550:                strLocalSubject = dicList("Subject")
560:            ElseIf strKey = "HTMLBody" Then
570:                strLocalBody = dicList("HTMLBody")
580:            ElseIf strKey = "Resolved" Then
590:                blnLocalMarkResolved = dicList("Resolved")
600:            ElseIf strKey = "Rejected" Then
610:                blnLocalRejected = dicList("Rejected")
620:            ElseIf strKey = "Rate" Then
630:                intLocalRate = GetValidDoubleValue(dicList("Rate"))
640:            ElseIf strKey = "SenderMobile" Then
650:                strLocalCallerMobile = dicList("SenderMobile")
660:            ElseIf strKey = "SenderAddress" Then
670:                strLocalCallerAddress = dicList("SenderAddress")
680:            ElseIf strKey = "ServiceLevel" Then
690:                strLocalServiceLevel = dicList("ServiceLevel")
700:            ElseIf strKey = "ResponseDate" Then
710:                ResponseDate = dicList("ResponseDate")
720:            ElseIf strKey = "ReceivedTime" Then
730:                On Error Resume Next
740:                ReceivedTime = dicList("ReceivedTime")
750:                Err.Clear()
760:            ElseIf strKey = "FirstResponseTime" Then
770:                FirstResponseTime = dicList("FirstResponseTime")
780:            ElseIf strKey = "Importance" Then
790:                strLocalImportance = dicList("Importance")
800:            ElseIf strKey = "ResolvedDate" Then
810:                CompletedDate = dicList("ResolvedDate")
820:            ElseIf strKey = "CompletedBy" Then
830:                strLocalCompletedBy = dicList("CompletedBy")
840:            Else 'Custom fields
850:                If objSelectedConfigureList.Mappings.dicList.ContainsKey(strKey) Then
860:                    objNameValuePair = New cNameValuePair
870:                    objNameValuePair.FieldName = strKey
880:                    objNameValuePair.FieldValue = dicList(strKey)
890:                    If Not dicCustomFields.ContainsKey(strKey) Then
900:                        dicCustomFields.Add(strKey, objNameValuePair)
910:                    End If
920:                End If
930:            End If
940:        Next
950:        Call LoadSupervisors()
960:    End If
970:    Exit Sub
' Reached from any error raised before the ReceivedTime key is handled; the remaining fields keep
' whatever values they had.
OnError:
980:    Call subGlobalErrorHandler(Err, Erl, "EmptyTicketData.PopulateToLocalVariables", "")
    End Sub

    ''' <summary>
    ''' Fills Supervisors once. It returns early when Supervisors already holds entries, so repeated
    ''' loads do not rebuild it. With the common option, the names in strSLASupervisors are looked
    ''' up in the team technicians, and an empty string leaves Supervisors unset. With the Specific
    ''' option, the supervisors come from the technicians assigned to this ticket, which is why
    ''' AssignTo must be parsed before this runs.
    ''' </summary>
    Private Sub LoadSupervisors()
10:     On Error GoTo OnError
20:     If Supervisors IsNot Nothing Then
30:         If Supervisors.dicList.Count > 0 Then Exit Sub
40:     End If
50:     If objTeamSettings.intSupervisorsOptionToUse <> eTeamSupervisorsOptionToUse.Specific Then
            'Common
60:         Dim strSupervisors As String = ""
70:         strSupervisors = objTeamSettings.strSLASupervisors
80:         If strSupervisors <> "" Then
90:             Supervisors = objTeamSettings.dicTechnicians.GetSupervisorsCommon(strSupervisors)
100:        End If
110:    Else
            'Specific
120:        If objTechnicians IsNot Nothing Then
130:            Supervisors = objTechnicians.GetSupervisorsSpecific()
140:        End If
150:    End If
160:    If Supervisors Is Nothing Then
            ' Falls back to an empty collection so callers can read Supervisors.dicList without a
            ' Nothing check.
            Supervisors = New cTechnicians
        End If
170:    Exit Sub
' On an error Supervisors may remain Nothing, because the fallback above is skipped.
OnError:
180:    Call subGlobalErrorHandler(Err, Erl, "EmptyTicketData.LoadSupervisors", "")
    End Sub

    ''' <summary>
    ''' Loads one ticket by its SharePoint ID and returns whether the connection authenticated, not
    ''' whether an item was found. For example, an authenticated query that matches no item still
    ''' returns True, with only TicketID set. The early exits return False. HasAttachments is
    ''' written back to the caller only when the item has field values.
    ''' </summary>
    Public Function FromSharePointTicket(intTicketID As Integer, Optional ByRef HasAttachments As Boolean = False) As Boolean
10:     On Error GoTo OnError
20:     Dim arrFieldstoRetriveAndCompare As New List(Of String)
30:     Dim varList As List(Of ListItem) = Nothing
40:     Dim strQuery As String
50:     Dim objfieldValue As Object
60:     Dim blnAuthenticated, blnConnectionReady As Boolean
70:     Dim objMapping As cMapping
80:     Dim li As ListItem = Nothing
90:     Dim objSharePoint As cSharePointConnection = Nothing
100:    objSharePoint = ConnectToSharePointListCommonCode(OperationMode.TicketMode, False)
        ' A failed connection returns False before any field is touched.
        If objSharePoint Is Nothing Then Exit Function
110:    If objSelectedConfigureList Is Nothing Then
            ' The field list and the value mapping below both depend on the selected list
            ' configuration.
            subSendMessage("Error Code: 404 objSelectedConfigureList is nothing") : Exit Function
        End If
120:    If objSelectedConfigureList.Mappings.dicList.Count = 0 Then
            ' Without mappings no ticket fields could be copied, so the load stops here.
            subSendMessage("Error Code: 405 objSelectedConfigureList.Mappings.dicList.Count = 0") : Exit Function
        End If
130:    arrFieldstoRetriveAndCompare.Add("ID")
140:    arrFieldstoRetriveAndCompare.Add("Created")
150:    arrFieldstoRetriveAndCompare.Add("Modified")
160:    arrFieldstoRetriveAndCompare.Add("Author")
170:    arrFieldstoRetriveAndCompare.Add("Editor")
180:    arrFieldstoRetriveAndCompare.Add("Attachments")
190:    For Each objMapping In objSelectedConfigureList.Mappings.dicList.Values
200:        arrFieldstoRetriveAndCompare.Add(objMapping.SharePointField)
210:    Next
220:    strQuery = "<Query><Where><Eq>"
230:    strQuery += "<FieldRef Name=""ID"" />"
240:    strQuery += "<Value Type=""Counter"">" & CStr(intTicketID) & "</Value>"
250:    strQuery += "</Eq></Where></Query>"
260:    If objSharePoint.ServerPath <> "" Then
270:        varList = objSharePoint.GetListItems2(arrFieldstoRetriveAndCompare, strQuery, blnAuthenticated, blnConnectionReady, True)
280:        If blnAuthenticated Then
290:            If varList IsNot Nothing Then
300:                If varList.Count > 0 Then
310:                    li = varList.Item(0)
330:                    Dim dicSharePointValues As Dictionary(Of String, Object) = li.FieldValues
340:                    If dicSharePointValues.Count > 0 Then
                            ' The item's built-in columns are read by their internal names, which
                            ' were requested explicitly alongside the mapped fields. Author and
                            ' Editor are user lookups, so their LookupValue is kept.
                            TicketID = intTicketID
350:                        HasAttachments = li.Item("Attachments")
360:                        CreatedDate = li.Item("Created")
370:                        ModifiedDate = li.Item("Modified")
380:                        strLocalModifiedBy = li.Item("Editor").LookupValue
390:                        strLocalAuthor = li.Item("Author").LookupValue
400:                        For Each strInternalName As String In dicSharePointValues.Keys
410:                            For Each objMapping In objSelectedConfigureList.Mappings.dicList.Values
420:                                If strInternalName = objMapping.SharePointField Then
430:                                    objfieldValue = dicSharePointValues(strInternalName)
                                        ' An existing key in dicList is not overwritten, so values
                                        ' already present win over the ones just fetched. The
                                        ' inner loop stops at the first mapping that uses this
                                        ' SharePoint field.
                                        If dicList.ContainsKey(objMapping.OutlookField) = False Then
440:                                        dicList.Add(objMapping.OutlookField, objfieldValue)
                                        End If
450:                                    Exit For
460:                                End If
470:                            Next
480:                        Next
490:                        Call PopulateToLocalVariables()
500:                    End If
510:                End If
                Else
                    ' Reached when the query result is Nothing; an empty result list produces no
                    ' message.
                    subSendMessage("Error Code: 406 varList is nothing")
520:            End If
            Else
                ' blnAuthenticated is False here, so the function returns False after setting
                ' TicketID.
                subSendMessage("Error Code: 407 blnAuthenticated =" & blnAuthenticated)
530:        End If
        Else
            ' No server path means no query is attempted and the function returns False.
            subSendMessage("Error Code: 408 objSharePoint.ServerPath is empty")
540:    End If
550:    TicketID = intTicketID
560:    Return blnAuthenticated
570:    Exit Function
' After an error the function returns False, since the Return statement is not reached.
OnError:
580:    Call subGlobalErrorHandler(Err, Erl, "EmptyTicketData.FromSharePointTicket", "")
    End Function

    ''' <summary>
    ''' Builds a plain-text body with CRLF line breaks for a task or appointment, from the caller,
    ''' problem and status fields and the issue description. It relies on the locals filled by
    ''' PopulateToLocalVariables, and on strLocalPrefixCodeTicketID for the heading.
    ''' </summary>
    Public Function ToTaskAppointmentBody() As String
10:     'EWS: Task/Appointment Body
20:     On Error GoTo OnError
30:     Dim strBody As String
        ' The link is built from TicketID together with the selected list's site URL and name, so
        ' both must be set before this is called.
        Dim strTicketURLToEmbedToMail As String
        strTicketURLToEmbedToMail = GetTicketURLToEmbedToMail(TicketID, objSelectedConfigureList.ListSiteURL, objSelectedConfigureList.ListName)
40:     strBody = "Helpdesk Ticket #" & strLocalPrefixCodeTicketID & "" & vbCrLf
50:     strBody = strBody & "Ticket URL:" & strTicketURLToEmbedToMail & vbCrLf & vbCrLf

60:     strBody = strBody & "Caller: " & strLocalCallerName & vbCrLf
70:     strBody = strBody & "Email: " & strLocalCallerEmail & vbCrLf
80:     If strLocalCallerMobile <> "" Then
            ' Optional contact lines are left out when blank; an empty mobile number yields no
            ' "Mobile:" line at all.
            strBody = strBody & "Mobile: " & strLocalCallerMobile & vbCrLf
        End If
90:     If strLocalCallerContactNumber <> "" Then
            ' The phone line follows the same rule, so a caller with neither number gets only the
            ' name and email lines.
            strBody = strBody & "Phone: " & strLocalCallerContactNumber & vbCrLf
        End If
100:    strBody = strBody & "Problem Cateory : " & strLocalProblemCategory & vbCrLf
110:    strBody = strBody & "Problem Type : " & strLocalProblemType & vbCrLf
120:    strBody = strBody & "Status : " & strLocalProblemStatus & vbCrLf & vbCrLf

130:    strBody = strBody & "Issue Description:" & vbCrLf & "---------------------" & vbCrLf & strLocalIssueDescription

140:    Return strBody
150:    Exit Function
' On an error the function returns Nothing rather than a partial body.
OnError:
160:    Call subGlobalErrorHandler(Err, Erl, "EmptyTicketData.ToTaskAppointmentBody", "")
    End Function
End Class
