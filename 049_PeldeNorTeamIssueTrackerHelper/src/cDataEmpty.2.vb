' Loads one SharePoint list item by ID, maps its fields into local ticket state, and exposes
' helpers that build text, save-dialog filters, PDF output and a queue of field updates.
' FromSharePointTicket fetches the item, copies each mapped column into dicList under its
' OutlookField key, then calls PopulateToLocalVariables. That method spreads dicList into typed
' locals, keeps other mapped keys in dicCustomFields, and finally calls LoadSupervisors, which
' depends on objTechnicians being set first. AddFieldValuePair builds dicFieldsToUpdate
' separately. Errors go to subGlobalErrorHandler, then Resume PROC_EXIT, so a failing function
' returns its type's default value.
Imports FarPoint.Win.Spread
Imports Microsoft.SharePoint.Client

Partial Public Class cDataEmpty

    ''' <summary>
    ''' Maps an extension to a "description|pattern" pair in the format file dialog filters use,
    ''' ignoring case through UCase; for example "docx" gives "Word Document 2007-2013
    ''' (*.docx)|*.docx". An extension not listed returns an empty string.
    ''' </summary>
    Private Function GetSaveFilter(ByVal Ext As String) As String
        On Error GoTo PROC_ERR

        Dim strFilter As String
        strFilter = ""

        Select Case UCase(Ext)

            Case "PDF"
                strFilter = "PDF files (*.pdf)|*.pdf"
            Case "XPS"
                strFilter = "XPS files (*.xps)|*.xps"
            Case "MHT"
                strFilter = "MHT files (*.mht)|*.mht"
            Case "DOC"
                strFilter = "Word Document 97-2003 (*.doc)|*.doc"
            Case "DOCX"
                strFilter = "Word Document 2007-2013 (*.docx)|*.docx"
            Case "RTF"
                strFilter = "Rich Text files (*.rtf)|*.rtf"
            Case "ODT"
                strFilter = "Open Office Document (*.odt)|*.odt"
        End Select

        GetSaveFilter = strFilter
PROC_EXIT:
        Exit Function

PROC_ERR:
        ' An error here skips the assignment at the end, so the function returns Nothing rather
        ' than an empty string.
        subGlobalErrorHandler(Err, Erl, "EmptyTicketData.GetSaveFilter", "")
        Resume PROC_EXIT
    End Function

    ''' <summary>
    ''' Only sheet 0 is printed, and its PrintInfo is replaced each time, so any print settings that
    ''' sheet already had are lost.
    ''' </summary>
    Private Sub saveToPDF(ByRef fps As FarPoint.Win.Spread.FpSpread, ByVal strOutputFile As String)
        On Error GoTo PROC_ERR
        ' This replaces the GoTo handler for the rest of the procedure, so a failing line below is
        ' skipped and the print call still runs without a report.
        On Error Resume Next
        Dim pi As New FarPoint.Win.Spread.PrintInfo

        pi.PrintToPdf = True
        ' Both PDF enums are set to their members with value zero.
        pi.PdfWriteMode = CType(0, FarPoint.Win.Spread.PdfWriteMode)
        pi.PdfWriteTo = CType(0, FarPoint.Win.Spread.PdfWriteTo)
        pi.PdfFileName = strOutputFile
        ' The PDF settings must be attached to the sheet before PrintSheet, because printing reads
        ' them from the sheet.
        fps.Sheets(0).PrintInfo = pi

        fps.PrintSheet(0)

PROC_EXIT:
        Exit Sub

PROC_ERR:
        subGlobalErrorHandler(Err, Erl, "EmptyTicketData.saveToPDF", "")
        Resume PROC_EXIT
    End Sub

    ''' <summary>
    ''' dicCustomFields is rebuilt on every call, but a named local whose key is missing from
    ''' dicList keeps its earlier value. LoadSupervisors runs only when dicList has entries.
    ''' </summary>
    Public Sub PopulateToLocalVariables()
        On Error GoTo PROC_ERR

        Dim strFieldName As String
        Dim strFieldValue As String

        strFieldValue = ""
        dicCustomFields = New Dictionary(Of String, cNameValuePair)
        If dicList.Count > 0 Then
            For Each strFieldName In dicList.Keys
                If strFieldName = "SenderName" Then
                    ' When the caller is stored as a user field (type 0), the value is resolved to
                    ' a name and the user ID is returned ByRef. Otherwise the raw value is used as
                    ' the name.
                    If objSelectedConfigureList.intSharePointDataTypeForCaller = 0 Then
                        Dim intSharePointUserID As Integer = 0
                        strLocalCallerName = GetSharePointUserNameFromUserID(dicList("SenderName"), strFieldValue, intSharePointUserID)
                        strLocalCallerSharePointUserID = CStr(intSharePointUserID)
                    Else

                        Dim strCallerName As Object = Nothing
                        strCallerName = dicList("SenderName")
                        If strCallerName IsNot Nothing Then
                            ' A multi-value field arrives as a String array, and only its first
                            ' element is kept.
                            If TypeOf (strCallerName) Is String() Then
                                strLocalCallerName = strCallerName(0)
                            Else
                                strLocalCallerName = strCallerName
                            End If
                        End If
                    End If

                ElseIf strFieldName = "SenderEmailAddress" Then
                    strLocalCallerEmail = dicList("SenderEmailAddress")
                ElseIf strFieldName = "SenderContactNumber" Then
                    strLocalCallerContactNumber = dicList("SenderContactNumber")
                ElseIf strFieldName = "SenderCompanyName" Then
                    strLocalCallerCompanyName = dicList("SenderCompanyName")

                ElseIf strFieldName = "ProblemCategory" Then
                    strLocalProblemCategory = dicList("ProblemCategory")
                ElseIf strFieldName = "ProblemType" Then
                    strLocalProblemType = dicList("ProblemType")
                ElseIf strFieldName = "ProblemStatus" Then
                    strLocalProblemStatus = dicList("ProblemStatus")
                ElseIf strFieldName = "TimeSpent" Then
                    ' TimeSpent and Rate both go through GetValidDoubleValue rather than being
                    ' assigned directly like the other fields.
                    intLocalTotalTimeSpent = GetValidDoubleValue(dicList("TimeSpent"))

                ElseIf strFieldName = "AssignTo" Then

                    Dim objAssignedTo As Object
                    objAssignedTo = dicList("AssignTo")
                    ' The technician data type chooses how AssignTo is parsed, either as a user
                    ' field (0) or as a plain value.
                    If objSelectedConfigureList.intSharePointDataTypeForTechnician = 0 Then
                        objTechnicians = objTeamSettings.dicTechnicians.FromSharePointUserField(objAssignedTo)
                    Else
                        objTechnicians = objTeamSettings.dicTechnicians.FromSharePointPlainField(objAssignedTo)
                    End If

                    ' After this block objTechnicians is never Nothing. strTechnicianNames is
                    ' refreshed only when parsing produced technicians, so otherwise it keeps its
                    ' old value.
                    If objTechnicians IsNot Nothing Then
                        strTechnicianNames = objTechnicians.Names()
                    Else
                        objTechnicians = New cTechnicians
                    End If

                ElseIf strFieldName = "DueDate" Then
                    DueDate = dicList("DueDate")

                ElseIf strFieldName = "Subject" Then
                    strLocalSubject = dicList("Subject")
                ElseIf strFieldName = "HTMLBody" Then
                    strLocalBody = dicList("HTMLBody")
                ElseIf strFieldName = "Resolved" Then
                    blnLocalMarkResolved = dicList("Resolved")
                ElseIf strFieldName = "Rejected" Then
                    blnLocalRejected = dicList("Rejected")
                ElseIf strFieldName = "Rate" Then
                    intLocalRate = GetValidDoubleValue(dicList("Rate"))

                ElseIf strFieldName = "SenderMobile" Then
                    strLocalCallerMobile = dicList("SenderMobile")

                ElseIf strFieldName = "SenderAddress" Then
                    strLocalCallerAddress = dicList("SenderAddress")

                ElseIf strFieldName = "ServiceLevel" Then
                    strLocalServiceLevel = dicList("ServiceLevel")

                ElseIf strFieldName = "ResponseDate" Then
                    ResponseDate = dicList("ResponseDate")
                ElseIf strFieldName = "ReceivedTime" Then
                    ' Resume Next stays in effect until the procedure ends. Errors in any later
                    ' loop pass and in LoadSupervisors are then skipped instead of reaching
                    ' PROC_ERR, and which keys come later depends on dicList's order.
                    On Error Resume Next
                    ReceivedTime = dicList("ReceivedTime")
                    Err.Clear()

                ElseIf strFieldName = "FirstResponseTime" Then
                    FirstResponseTime = dicList("FirstResponseTime")
                ElseIf strFieldName = "Importance" Then
                    strLocalImportance = dicList("Importance")
                ElseIf strFieldName = "ResolvedDate" Then
                    CompletedDate = dicList("ResolvedDate")

                ElseIf strFieldName = "CompletedBy" Then
                    strLocalCompletedBy = dicList("CompletedBy")

                Else
                    ' Unrecognised keys are kept only if they are keys of the selected list's
                    ' Mappings, so anything else in dicList is dropped.
                    If objSelectedConfigureList.Mappings.dicList.ContainsKey(strFieldName) Then
                        Dim oVar As New cNameValuePair
                        oVar.FieldName = strFieldName
                        oVar.FieldValue = dicList(strFieldName)
                        If Not dicCustomFields.ContainsKey(strFieldName) Then
                            dicCustomFields.Add(strFieldName, oVar)
                        End If
                    End If
                End If
            Next
            ' Must run after the loop, because the specific-supervisor option reads
            ' objTechnicians, which the AssignTo branch sets.
            LoadSupervisors()


        End If
PROC_EXIT:
        Exit Sub
PROC_ERR:
        subGlobalErrorHandler(Err, Erl, "EmptyTicketData.PopulateToLocalVariables", "")
        Resume PROC_EXIT

    End Sub


    ''' <summary>
    ''' Returns early once Supervisors has any entries, so the first successful load persists across
    ''' calls. A nonzero option builds the list from the team's strSLASupervisors string. Option 0
    ''' asks the assigned technicians instead. An empty list replaces Nothing at the end.
    ''' </summary>
    Private Sub LoadSupervisors()
        On Error GoTo PROC_ERR
        If Supervisors IsNot Nothing Then
            If Supervisors.dicList.Count > 0 Then
                Exit Sub
            End If
        End If
        If objTeamSettings.intSupervisorsOptionToUse <> 0 Then
            Dim strSupervisors As String = ""
            strSupervisors = objTeamSettings.strSLASupervisors

            If strSupervisors <> "" Then
                Supervisors = objTeamSettings.dicTechnicians.GetSupervisorsCommon(strSupervisors)
            End If

        Else
            If objTechnicians IsNot Nothing Then
                Supervisors = objTechnicians.GetSupervisorsSpecific()
            End If
        End If
        If Supervisors Is Nothing Then
            Supervisors = New cTechnicians
        End If

PROC_EXIT:
        Exit Sub
PROC_ERR:
        subGlobalErrorHandler(Err, Erl, "EmptyTicketData.LoadSupervisors", "")
        Resume PROC_EXIT
    End Sub

    ''' <summary>
    ''' The return value is blnAuthenticated, not whether the item was found: an authenticated query
    ''' with no rows still returns True. False comes back early when there is no selected list or it
    ''' has no mappings. HasAttachments is an out value and is set only when the item loads.
    ''' </summary>
    Public Function FromSharePointTicket(ByVal intTicketID As Integer, Optional ByRef HasAttachments As Boolean = False) As Boolean
        On Error GoTo PROC_ERR
        Dim blnAuthenticated As Boolean
        Dim strFields As New List(Of String)
        Dim varList As IEnumerable(Of ListItem) = Nothing
        Dim strQuery As String
        Dim dic As Dictionary(Of String, Object)
        Dim objValue As Object
        Dim objMapping As cMapping

        Dim objListItem As ListItem = Nothing


        ' Runs before the checks below, which read objSelectedConfigureList and its Mappings.
        Call ConnectToSharePointListCommonCode(OperationMode.TicketMode)
        If objSelectedConfigureList Is Nothing Then
            subSendMessage("Error Code: 404 objSelectedConfigureList is nothing")
            Return False
        End If
        If objSelectedConfigureList.Mappings.dicList.Count = 0 Then
            subSendMessage("Error Code: 405 objSelectedConfigureList.Mappings.dicList.Count = 0")
            Return False
        End If

        ' These six system columns are always requested in addition to the mapped ones, because
        ' the item-loading code reads Attachments, Created, Modified, Author and Editor directly.
        strFields.Add("ID")
        strFields.Add("Created")
        strFields.Add("Modified")
        strFields.Add("Author")
        strFields.Add("Editor")
        strFields.Add("Attachments")
        For Each objMapping In objSelectedConfigureList.Mappings.dicList.Values
            strFields.Add(objMapping.SharePointField)
        Next

        ' A CAML equality query on the ID counter column. For ticket 42 it reads
        ' <Query><Where><Eq><FieldRef Name="ID" /><Value
        ' Type="Counter">42</Value></Eq></Where></Query>.
        strQuery = "<Query><Where><Eq>"
        strQuery = strQuery & "<FieldRef Name=""ID"" />"
        strQuery = strQuery & "<Value Type=""Counter"">" & intTicketID.ToString & "</Value>"
        strQuery = strQuery & "</Eq></Where></Query>"
        If objSharePoint.ServerPath <> "" Then

            varList = objSharePoint.GetListItems(strFields, strQuery, blnAuthenticated)
            If blnAuthenticated Then
                If varList IsNot Nothing Then
                    If varList.Count > 0 Then
                        ' IDs are unique in a list, so only the first returned item is used.
                        objListItem = varList(0)

                        dic = objListItem.FieldValues
                        If dic.Count > 0 Then
                            TicketID = intTicketID
                            HasAttachments = objListItem.Item("Attachments")
                            CreatedDate = objListItem.Item("Created")
                            ModifiedDate = objListItem.Item("Modified")
                            ' Author and Editor are user lookup values, and LookupValue takes
                            ' their display text through late binding.
                            strLocalModifiedBy = objListItem.Item("Editor").LookupValue
                            strLocalAuthor = objListItem.Item("Author").LookupValue
                            ' For each returned column, the mappings are scanned until the first
                            ' one with a matching SharePointField. Its value is stored under that
                            ' mapping's OutlookField. Keys already in dicList are not overwritten,
                            ' so existing values win over fetched ones.
                            For Each strFieldName As String In dic.Keys

                                For Each objMapping In objSelectedConfigureList.Mappings.dicList.Values
                                    If strFieldName = objMapping.SharePointField Then
                                        objValue = dic(strFieldName)
                                        If Not dicList.ContainsKey(objMapping.OutlookField) Then
                                            dicList.Add(objMapping.OutlookField, objValue)
                                        End If
                                        Exit For
                                    End If
                                Next

                            Next
                            ' Runs only when the item returned at least one field value.
                            PopulateToLocalVariables()
                        End If
                    End If

                Else
                    subSendMessage("Error Code: 406 varList is nothing")
                End If
            Else
                subSendMessage("Error Code: 407 blnAuthenticated =" & blnAuthenticated)
            End If

        Else
            subSendMessage("Error Code: 408 objSharePoint.ServerPath is empty")

        End If
        ' TicketID is set whenever the early checks passed, even when the server path was empty or
        ' the query failed.
        TicketID = intTicketID
        FromSharePointTicket = blnAuthenticated
PROC_EXIT:
        Exit Function

PROC_ERR:
        subGlobalErrorHandler(Err, Erl, "EmptyTicketData.FromSharePointTicket", "")
        Resume PROC_EXIT
    End Function

    ''' <summary>
    ''' Builds a plain-text summary with CRLF line breaks and a ticket link. The Mobile and Phone
    ''' lines appear only when those values are non-empty.
    ''' </summary>
    Public Function ToTaskAppointmentBody() As String
        On Error GoTo PROC_ERR
        Dim strTicketURL As String
        Dim strBody As String
        strTicketURL = GetTicketURLToEmbedToMail(TicketID, objSelectedConfigureList.ListSiteURL, objSelectedConfigureList.ListName)
        strBody = "Helpdesk Ticket #" & strLocalPrefixCodeTicketID & vbCrLf
        strBody = strBody & "Ticket URL:" & strTicketURL & vbCrLf & vbCrLf

        strBody = strBody & "Caller: " & strLocalCallerName & vbCrLf
        strBody = strBody & "Email: " & strLocalCallerEmail & vbCrLf
        If strLocalCallerMobile <> "" Then strBody = strBody & "Mobile: " & strLocalCallerMobile & vbCrLf
        If strLocalCallerContactNumber <> "" Then strBody = strBody & "Phone: " & strLocalCallerContactNumber & vbCrLf

        strBody = strBody & "Problem Cateory : " & strLocalProblemCategory & vbCrLf
        strBody = strBody & "Problem Type : " & strLocalProblemType & vbCrLf
        strBody = strBody & "Status : " & strLocalProblemStatus & vbCrLf & vbCrLf

        strBody = strBody & "Issue Description:" & vbCrLf & "---------------------" & vbCrLf & strLocalIssueDescription

        ToTaskAppointmentBody = strBody
PROC_EXIT:
        Exit Function

PROC_ERR:
        subGlobalErrorHandler(Err, Erl, "EmptyTicketData.ToTaskAppointmentBody", "")
        Resume PROC_EXIT
    End Function

    ''' <summary>
    ''' Queues a value in dicFieldsToUpdate under strFieldName, and exits for DBNull input. A Date
    ''' value is kept only if IsValidDate accepts it. A non-Date value is rejected for the listed
    ''' date fields and for tagged custom fields of type "Date/Time". The two related-cases fields
    ''' are rejected when blank.
    ''' </summary>
    Private Sub AddFieldValuePair(ByVal strFieldName As String, ByVal strFieldValue As Object, ByVal OutlookFieldname As String)
        Dim blnValid As Boolean = True
        Dim objValuePair As cNameValuePair

        On Error GoTo PROC_ERR
        If IsDBNull(strFieldValue) Then Exit Sub
        If IsDBNull(strFieldName) Then Exit Sub


        If TypeOf (strFieldValue) Is Date Then
            blnValid = IsValidDate(CDate(strFieldValue))
        Else
            Select Case OutlookFieldname
                Case "DeferredDeliveryTime", "ReminderTime", "ReceivedTime", "ExpiryTime", "SentOn", "LastModificationTime", "CreationTime", "DueDate", "ResolvedDate", "ResponseDate"
                    blnValid = False
                Case "OtherCasesFromTheSameCaller", "OtherCasesRelatedToSameAsset"
                    If Trim(strFieldValue) = "" Then blnValid = False
                Case Else
                    Dim strRawFieldname As String = ""
                    strRawFieldname = StripCustomFieldsTag(OutlookFieldname)

                    ' Only a tagged custom field name changes when the tag is stripped, so
                    ' untagged names skip the custom-field type check.
                    If strRawFieldname <> OutlookFieldname Then
                        If objTeamSettings.objCustomFields.dicList.ContainsKey(strRawFieldname) Then
                            Dim clsC As cCustomField
                            clsC = objTeamSettings.objCustomFields.dicList(strRawFieldname)

                            If clsC.Type = "Date/Time" Then
                                blnValid = False
                            End If

                        End If
                    End If
            End Select
        End If
        If blnValid Then
            ' A repeated field name appends rather than replaces. For example, existing "A" plus
            ' "B" under OutlookFieldname "X" becomes "A<BR><BR><B>X:</B> B", and an empty
            ' OutlookFieldname leaves out the bold label.
            If dicFieldsToUpdate.ContainsKey(strFieldName) Then
                objValuePair = dicFieldsToUpdate(strFieldName)
                If OutlookFieldname <> "" Then
                    objValuePair.FieldValue = objValuePair.FieldValue & "<BR><BR><B>" & OutlookFieldname & ":</B> " & strFieldValue
                Else
                    objValuePair.FieldValue = objValuePair.FieldValue & "<BR><BR>" & strFieldValue
                End If
            Else
                objValuePair = New cNameValuePair
                With objValuePair
                    .FieldName = strFieldName
                    .FieldValue = strFieldValue
                End With
                dicFieldsToUpdate.Add(strFieldName, objValuePair)
            End If
        End If
PROC_EXIT:
        Exit Sub

PROC_ERR:
        subGlobalErrorHandler(Err, Erl, "EmptyTicketData.AddFieldValuePair", "")
        Resume PROC_EXIT
    End Sub


End Class
